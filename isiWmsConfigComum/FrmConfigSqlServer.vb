''' <summary>
''' Edits the [Ligação] section of the INI (Servidor, Basedados, Utilizador, PassWord). Gravar
''' checks the connection first and saves only a connection that opens. Embedded in Form1 the
''' save raises DatabaseChanged; shown as the login dialog (Tag "Login") it closes instead, and
''' Form1's loop reads the INI again.
''' </summary>
Public Class FrmConfigSqlServer

    Public Event DatabaseChanged()

    Private Const Seccao As String = "Ligação"
    Private mConfigFile As String = String.Empty

    Public Sub New(ConfigFile As String)
        InitializeComponent()
        mConfigFile = ConfigFile
    End Sub

    Private Sub FrmConfigSqlServer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ini As New IniFile(mConfigFile)
        TxtServidor.Text = ini.Read("Servidor", Seccao)
        TxtBasedados.Text = ini.Read("Basedados", Seccao)
        TxtUtilizador.Text = ini.Read("Utilizador", Seccao)
        TxtPassword.Text = ini.Read("PassWord", Seccao)
        LblMensagem.Text = ""
    End Sub

    Private Sub BtGravar_Click(sender As Object, e As EventArgs) Handles BtGravar.Click
        Dim res As Result = HelpDb.SqlConnectionValidate(TxtServidor.Text, TxtBasedados.Text, TxtUtilizador.Text, TxtPassword.Text)
        If res.Tipo <> Result.EnumResultType.Success Then
            LblMensagem.ForeColor = Color.Firebrick
            LblMensagem.Text = res.Mensagem
            Return
        End If

        Dim ini As New IniFile(mConfigFile)
        ini.Write("Servidor", TxtServidor.Text, Seccao)
        ini.Write("Basedados", TxtBasedados.Text, Seccao)
        ini.Write("Utilizador", TxtUtilizador.Text, Seccao)
        ini.Write("PassWord", TxtPassword.Text, Seccao)
        LblMensagem.ForeColor = Color.DarkGreen
        LblMensagem.Text = "Ligação gravada."

        If "Login".Equals(Me.Tag) Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            RaiseEvent DatabaseChanged()
        End If
    End Sub

End Class
