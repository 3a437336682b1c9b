' Stand-in for Geral.Licenca, the maker's licence check (not part of this repository).
' There is no licence here: VerificaLicenca always refuses and Mensagem says why.
Public Class Licenca

    Public Property Aplicacao As Enumerados.EnumAplicacao
    Public Property VersaoApp As String = ""

    Private mMensagem As String = ""
    Private mCliente As String = ""
    Private mDataValidade As Date = Date.MinValue
    Private mModulos As String = ""

    Public ReadOnly Property Mensagem As String
        Get
            Return mMensagem
        End Get
    End Property

    Public ReadOnly Property Cliente As String
        Get
            Return mCliente
        End Get
    End Property

    Public ReadOnly Property DataValidade As Date
        Get
            Return mDataValidade
        End Get
    End Property

    Public ReadOnly Property Modulos As String
        Get
            Return mModulos
        End Get
    End Property

    Public Function VerificaLicenca() As Boolean
        mMensagem = String.Format("Não existe uma licença válida para {0} versão {1}.", Aplicacao, VersaoApp)
        Return False
    End Function

    ' Fills the licensee, validity and modules from a valid licence; without one they stay empty.
    Public Sub Info()
    End Sub

End Class
