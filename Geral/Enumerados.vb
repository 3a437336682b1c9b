''' <summary>
''' Enumerados comuns às aplicações.
''' </summary>
Public Class Enumerados

    ''' <summary>Aplicação que pede a licença.</summary>
    Public Enum EnumAplicacao
        isiWMS
    End Enum

End Class
