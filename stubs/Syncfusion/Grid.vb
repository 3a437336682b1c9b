' Stands in for the Syncfusion Windows Forms grid base (Syncfusion.Grid.Windows): cell styles, the grid model and
' the enumerations the grouping grid uses.
Namespace Global.Syncfusion.Windows.Forms.Grid

    Public Enum GridHorizontalAlignment
        Left
        Center
        Right
    End Enum

    Public Enum GridShowCurrentCellBorder
        [Default]
        AlwaysVisible
        WhenGridActive
        GrayWhenLostFocus
        FocusedWhenRowIsCurrent
        MultiSelect
        HideAlways
    End Enum

    Public Enum GridCellActivateAction
        None
        SetCurrent
        SelectAll
        PositionCaret
        DblClickOnCell
        ClickOnCell
    End Enum

    <Flags>
    Public Enum GridSelectionFlags
        None = 0
        Row = 1
        Column = 2
        Table = 4
        Cell = 8
        Multiple = 16
        Shift = 32
        Keyboard = 64
        AlphaBlend = 128
        Any = 15
        [Default] = 251
    End Enum

    ''' <summary>Names of the cell types a style's CellType can take.</summary>
    Public NotInheritable Class GridCellTypeName
        Private Sub New()
        End Sub
        Public Const TextBox As String = "TextBox"
        Public Const ComboBox As String = "ComboBox"
        Public Const ProgressBar As String = "ProgressBar"
    End Class

    ''' <summary>What a progress-bar cell draws: ProgressValue (0-100) as a bar from GradientStartColor to GradientEndColor.</summary>
    Public Class GridProgressBarInfo
        Public Property BackgroundStyle As Syncfusion.Windows.Forms.Tools.ProgressBarBackgroundStyles
        Public Property FontColor As Color = Color.Black
        Public Property GradientStartColor As Color = Color.SteelBlue
        Public Property GradientEndColor As Color = Color.SteelBlue
        Public Property TextShadow As Boolean
        Public Property ProgressStyle As Syncfusion.Windows.Forms.Tools.ProgressBarStyles

        Public Property ProgressValue As Integer

        Friend Function Clone() As GridProgressBarInfo
            Return DirectCast(MemberwiseClone(), GridProgressBarInfo)
        End Function
    End Class

    ''' <summary>The look of a cell. A column's style (Appearance.AnyRecordFieldCell) tells its grid when it changes.</summary>
    Public Class GridStyleInfo
        Friend Changed As Action
        Private mFormat As String = ""
        Private mShowButtons As Boolean = True
        Private mWrapText As Boolean = True
        Private mAlignment As GridHorizontalAlignment = GridHorizontalAlignment.Left
        Private mCellType As String = GridCellTypeName.TextBox
        Private mDataSource As Object
        Private mDisplayMember As String = ""
        Private mValueMember As String = ""
        Private mProgressBar As New GridProgressBarInfo()
        Private mText As String = ""

        Private Sub Notify()
            If Changed IsNot Nothing Then Changed()
        End Sub

        ''' <summary>.NET format string for the cell's value, e.g. "dd/MM/yyyy".</summary>
        Public Property Format As String
            Get
                Return mFormat
            End Get
            Set(value As String)
                mFormat = value
                Notify()
            End Set
        End Property

        Public Property ShowButtons As Boolean
            Get
                Return mShowButtons
            End Get
            Set(value As Boolean)
                mShowButtons = value
                Notify()
            End Set
        End Property

        Public Property WrapText As Boolean
            Get
                Return mWrapText
            End Get
            Set(value As Boolean)
                mWrapText = value
                Notify()
            End Set
        End Property

        Public Property HorizontalAlignment As GridHorizontalAlignment
            Get
                Return mAlignment
            End Get
            Set(value As GridHorizontalAlignment)
                mAlignment = value
                Notify()
            End Set
        End Property

        ''' <summary>A GridCellTypeName: ComboBox shows the DisplayMember of the DataSource row whose ValueMember
        ''' equals the value; ProgressBar draws ProgressBar.ProgressValue.</summary>
        Public Property CellType As String
            Get
                Return mCellType
            End Get
            Set(value As String)
                mCellType = value
                Notify()
            End Set
        End Property

        Public Property DataSource As Object
            Get
                Return mDataSource
            End Get
            Set(value As Object)
                mDataSource = value
                Notify()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return mDisplayMember
            End Get
            Set(value As String)
                mDisplayMember = value
                Notify()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return mValueMember
            End Get
            Set(value As String)
                mValueMember = value
                Notify()
            End Set
        End Property

        Public ReadOnly Property ProgressBar As GridProgressBarInfo
            Get
                Return mProgressBar
            End Get
        End Property

        ''' <summary>The text shown in the cell (in QueryCellStyleInfo: the value as formatted).</summary>
        Public Property Text As String
            Get
                Return mText
            End Get
            Set(value As String)
                mText = value
            End Set
        End Property

        Friend Function CloneStyle(Of T As {GridStyleInfo, New})() As T
            Dim c As T = DirectCast(MemberwiseClone(), T)
            c.Changed = Nothing
            c.mProgressBar = mProgressBar.Clone()
            Return c
        End Function
    End Class

    Public Class GridRowColSizeEventArgs
        Inherits EventArgs

        Public Sub New(index As Integer, size As Integer)
            Me.Index = index
            Me.Size = size
        End Sub

        Public ReadOnly Property Index As Integer
        Public Property Size As Integer
        Public Property Handled As Boolean
    End Class

    Public Delegate Sub GridRowColSizeEventHandler(sender As Object, e As GridRowColSizeEventArgs)

    Public Class GridModelOptions
        Friend Changed As Action
        Private mAlpha As Color = Color.FromArgb(64, 0, 120, 215)

        Public Property AlphaBlendSelectionColor As Color
            Get
                Return mAlpha
            End Get
            Set(value As Color)
                mAlpha = value
                If Changed IsNot Nothing Then Changed()
            End Set
        End Property
    End Class

    Public Class GridProperties
        ''' <summary>When True the printout draws a frame around the grid area.</summary>
        Public Property PrintFrame As Boolean = True
    End Class

    ''' <summary>Column widths by column index (0 is the row header).</summary>
    Public Class GridModelRowColSizeIndexer
        Private ReadOnly mWidth As Func(Of Integer, Integer)

        Friend Sub New(width As Func(Of Integer, Integer))
            mWidth = width
        End Sub

        ''' <summary>Sum of the widths of columns fromIndex to toIndex, both included.</summary>
        Public Function GetTotal(fromIndex As Integer, toIndex As Integer) As Integer
            Dim total As Integer = 0
            For i As Integer = fromIndex To toIndex
                total += mWidth(i)
            Next
            Return total
        End Function
    End Class

    ''' <summary>The model behind a grid: options, print properties, column widths and the QueryColWidth event,
    ''' asked for every column width each time the grid lays its columns out.</summary>
    Public Class GridModel
        Private mQueryColWidth As GridRowColSizeEventHandler
        Friend LayoutChanged As Action

        Friend Sub New(width As Func(Of Integer, Integer))
            ColWidths = New GridModelRowColSizeIndexer(width)
        End Sub

        Public ReadOnly Property Options As New GridModelOptions()
        Public ReadOnly Property Properties As New GridProperties()
        Public ReadOnly Property ColWidths As GridModelRowColSizeIndexer

        Public Custom Event QueryColWidth As GridRowColSizeEventHandler
            AddHandler(value As GridRowColSizeEventHandler)
                mQueryColWidth = DirectCast([Delegate].Combine(mQueryColWidth, value), GridRowColSizeEventHandler)
                If LayoutChanged IsNot Nothing Then LayoutChanged()
            End AddHandler
            RemoveHandler(value As GridRowColSizeEventHandler)
                mQueryColWidth = DirectCast([Delegate].Remove(mQueryColWidth, value), GridRowColSizeEventHandler)
                If LayoutChanged IsNot Nothing Then LayoutChanged()
            End RemoveHandler
            RaiseEvent(sender As Object, e As GridRowColSizeEventArgs)
                If mQueryColWidth IsNot Nothing Then mQueryColWidth(sender, e)
            End RaiseEvent
        End Event

        Friend Sub OnQueryColWidth(e As GridRowColSizeEventArgs)
            RaiseEvent QueryColWidth(Me, e)
        End Sub
    End Class

    Public NotInheritable Class GridUtil
        Private Sub New()
        End Sub

        Public Shared Function CenterPoint(r As Rectangle) As Point
            Return New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
        End Function
    End Class

End Namespace
