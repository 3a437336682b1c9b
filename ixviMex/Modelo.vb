''' <summary>
''' Plain data record for one print model, filled from a six-field ini value by
''' ParametrosImpressao.Load.
''' </summary>
Public Class Modelo
    Public Property Id As String
    Public Property TipoDocumento As String
    Public Property Serie As String
    Public Property NomeModelo As String
    Public Property Destino As String
    Public Property PrinterOrFolder As String
    Public Property NumeroVias As Integer
End Class
