''' <summary>Outcome of an operation: its kind and a message for the user.</summary>
Public Class Result

    ' One enum for every part: the names differ between the files, the values are shared.
    Public Enum EnumResultType
        Ok = 0
        Info = 0
        Success = 0
        [Error] = 1
        erro = 1
        Fail = 1
        alerta = 2
    End Enum

    Public Property Tipo As EnumResultType = EnumResultType.Ok
    Public Property Mensagem As String = ""
    Public Property Erro As Exception

    Public Sub New()
    End Sub

    Public Sub New(tipo As EnumResultType, mensagem As String)
        Me.Tipo = tipo
        Me.Mensagem = mensagem
    End Sub

End Class
