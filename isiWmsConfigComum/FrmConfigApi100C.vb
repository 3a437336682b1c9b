''' <summary>
''' Edits the [API] section of the INI: the Sage 100c company, log and application paths, user,
''' password and module. Gravar writes every key and raises ConfigChanged.
''' </summary>
Public Class FrmConfigApi100C

    ''' <summary>
    ''' ConfigChanged carries no arguments, so a handler must read the INI again itself to get the
    ''' new values.
    ''' </summary>
    Public Event ConfigChanged()

    Private Const Seccao As String = "API"
    ''' <summary>
    ''' Both Load and Gravar open a new IniFile on this path, so each reads or writes the file as it
    ''' is at that moment, with no copy kept between them.
    ''' </summary>
    Private mConfigFile As String = String.Empty

    Public Sub New(ConfigFile As String)
        InitializeComponent()
        mConfigFile = ConfigFile
    End Sub

    Private Sub FrmConfigApi100C_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ini As New IniFile(mConfigFile)
        TxtEmpresa.Text = ini.Read("Empresa", Seccao)
        TxtPercursoLog.Text = ini.Read("PercursoLog", Seccao)
        TxtPercursoApp.Text = ini.Read("PercursoApp", Seccao)
        TxtUtilizador.Text = ini.Read("Utilizador", Seccao)
        TxtPassword.Text = ini.Read("PassWord", Seccao)
        TxtModulo.Text = ini.Read("Modulo", Seccao)
        LblMensagem.Text = ""
    End Sub

    ''' <summary>
    ''' Unlike the SQL Server screen, this writes without checking anything first. Every one of the
    ''' six keys is written, including empty boxes, and the handlers of ConfigChanged run after the
    ''' last write.
    ''' </summary>
    Private Sub BtGravar_Click(sender As Object, e As EventArgs) Handles BtGravar.Click
        Dim ini As New IniFile(mConfigFile)
        ini.Write("Empresa", TxtEmpresa.Text, Seccao)
        ini.Write("PercursoLog", TxtPercursoLog.Text, Seccao)
        ini.Write("PercursoApp", TxtPercursoApp.Text, Seccao)
        ini.Write("Utilizador", TxtUtilizador.Text, Seccao)
        ini.Write("PassWord", TxtPassword.Text, Seccao)
        ini.Write("Modulo", TxtModulo.Text, Seccao)
        LblMensagem.Text = "Configuração gravada."
        RaiseEvent ConfigChanged()
    End Sub

End Class
