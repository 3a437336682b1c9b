''' <summary>
''' Portuguese texts of the Syncfusion controls, handed to LocalizationProvider when the program
''' starts. Names it does not know get Nothing, so the control keeps its own text.
''' </summary>
Public Class Localizer
    Implements Syncfusion.Windows.Forms.ILocalizationProvider

    Public Function GetLocalizedString(culture As System.Globalization.CultureInfo, name As String, obj As Object) As String Implements Syncfusion.Windows.Forms.ILocalizationProvider.GetLocalizedString
        Select Case name
            Case "GroupDropAreaText"
                Return "Arraste para aqui o cabeçalho de uma coluna para agrupar por essa coluna."
            Case "CaptionText"
                Return "{RecordCount} Registos"
            Case Else
                Return Nothing
        End Select
    End Function

End Class
