' Stands in for the Syncfusion Windows Forms controls (Syncfusion.Shared.Base): ButtonAdv, MetroColorTable,
' LocalizationProvider and the style enumerations, on top of Windows Forms.
Namespace Global.Syncfusion.Windows.Forms

    Public Enum VisualStyle
        [Default]
        Office2007
        Office2010
        Metro
        Office2016Colorful
        Office2016White
    End Enum

    Public Enum ColorStyles
        [Default]
        None
        Office2016
    End Enum

    ''' <summary>FrmViewArtDuplicados picks a style by its number (12).</summary>
    Public Enum GridVisualStyles
        SystemTheme
        Office2007Blue
        Office2007Olive
        Office2007Black
        Office2003
        Office2010Blue
        Office2010Silver
        Office2010Black
        Metro
        Office2016White
        Office2016Black
        Office2016DarkGray
        Office2016Colorful
        [Default] = 15
        Blue = 16
    End Enum

    Public Enum OfficeScrollBars
        None
        Office2007
        Office2010
        Metro
        Office2016
    End Enum

    ''' <summary>Colours of the Metro scroll bars; kept only, the Windows Forms scroll bars draw themselves.</summary>
    Public Class MetroColorTable
        Public Property ArrowChecked As Color
        Public Property ArrowCheckedBorderColor As Color
        Public Property ArrowInActive As Color
        Public Property ArrowNormal As Color
        Public Property ArrowNormalBackGround As Color
        Public Property ArrowNormalBorderColor As Color
        Public Property ArrowPushed As Color
        Public Property ArrowPushedBackGround As Color
        Public Property ArrowPushedBorderColor As Color
        Public Property ScrollerBackground As Color
        Public Property ThumbChecked As Color
        Public Property ThumbCheckedBorderColor As Color
        Public Property ThumbInActive As Color
        Public Property ThumbNormal As Color
        Public Property ThumbNormalBorderColor As Color
        Public Property ThumbPushed As Color
        Public Property ThumbPushedBorder As Color
        Public Property ThumbPushedBorderColor As Color
    End Class

    ''' <summary>A Windows Forms button; the class name must stay ButtonAdv (Form1 tests TypeName).</summary>
    Public Class ButtonAdv
        Inherits System.Windows.Forms.Button

        Public Property BeforeTouchSize As Size
        Public Property IsBackStageButton As Boolean
        Public Property KeepFocusRectangle As Boolean = True

        Protected Overrides ReadOnly Property ShowFocusCues As Boolean
            Get
                Return KeepFocusRectangle AndAlso MyBase.ShowFocusCues
            End Get
        End Property
    End Class

    ''' <summary>Supplies the texts the controls show; the stand-in asks it through LocalizationProvider.GetText.</summary>
    Public Interface ILocalizationProvider
        Function GetLocalizedString(culture As System.Globalization.CultureInfo, name As String, obj As Object) As String
    End Interface

    Public NotInheritable Class LocalizationProvider
        Private Sub New()
        End Sub

        Public Shared Property Provider As ILocalizationProvider

        ''' <summary>The provider's text for name, or defaultText when there is no provider or it gives none.</summary>
        Friend Shared Function GetText(name As String, defaultText As String, obj As Object) As String
            If Provider IsNot Nothing Then
                Dim s As String = Provider.GetLocalizedString(System.Globalization.CultureInfo.CurrentUICulture, name, obj)
                If Not String.IsNullOrEmpty(s) Then Return s
            End If
            Return defaultText
        End Function
    End Class

End Namespace
