''' <summary>
''' Configuração dos terminais de picking (comando "6.4" do back office): recebe a ligação à base de
''' dados, que passa a ser a usada pelas classes desta parte (Variaveis.sConnectionString), e o
''' ficheiro INI, que entrega ao frmSistema. Abre frmSistema e frmUtilizadores.
''' </summary>
Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Config file path received by the constructor; it is handed to each frmSistema opened from
    ''' CmdSistema_Click.
    ''' </summary>
    Private mConfigFile As String = String.Empty

    Friend WithEvents panelHeader As Panel
    Friend WithEvents LblTitulo As Label
    Friend WithEvents CmdSistema As Button
    Friend WithEvents CmdUtilizadores As Button

    ''' <summary>
    ''' The connection string is assigned before any control exists; cl_Utilizadores reads
    ''' Variaveis.sConnectionString on every call, so the most recently assigned value is the one
    ''' its methods use.
    ''' </summary>
    Public Sub New(ByVal sConnectionString As String, ByVal sConfigFile As String)
        Variaveis.sConnectionString = sConnectionString
        mConfigFile = sConfigFile

        Me.panelHeader = New Panel
        Me.LblTitulo = New Label
        Me.CmdSistema = New Button
        Me.CmdUtilizadores = New Button
        Me.SuspendLayout()

        Me.panelHeader.BackColor = Color.White
        Me.panelHeader.Dock = DockStyle.Top
        Me.panelHeader.Height = 40
        Me.panelHeader.Controls.Add(Me.LblTitulo)

        Me.LblTitulo.AutoSize = True
        Me.LblTitulo.Font = New Font("Segoe UI", 9.75!)
        Me.LblTitulo.Location = New Point(12, 11)
        Me.LblTitulo.Text = "Configuração dos Terminais"

        Me.CmdSistema.BackColor = Color.FromArgb(66, 131, 222)
        Me.CmdSistema.FlatStyle = FlatStyle.Flat
        Me.CmdSistema.ForeColor = Color.White
        ' The header is 40 pixels high, so the first button at y = 56 leaves a 16-pixel gap; the
        ' second, at y = 106, sits 10 pixels below the first one's 40-pixel height.
        Me.CmdSistema.Location = New Point(12, 56)
        Me.CmdSistema.Size = New Size(200, 40)
        Me.CmdSistema.Text = "Configuração de Sistema"

        Me.CmdUtilizadores.BackColor = Color.FromArgb(66, 131, 222)
        Me.CmdUtilizadores.FlatStyle = FlatStyle.Flat
        Me.CmdUtilizadores.ForeColor = Color.White
        Me.CmdUtilizadores.Location = New Point(12, 106)
        Me.CmdUtilizadores.Size = New Size(200, 40)
        Me.CmdUtilizadores.Text = "Utilizadores"

        Me.BackColor = Color.White
        Me.ClientSize = New Size(600, 400)
        Me.Controls.Add(Me.CmdUtilizadores)
        Me.Controls.Add(Me.CmdSistema)
        Me.Controls.Add(Me.panelHeader)
        Me.Text = "Configuração dos Terminais"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Each click opens a new non-modal frmSistema owned by Me.TopLevelControl, so several can be
    ''' open at once.
    ''' </summary>
    Private Sub CmdSistema_Click(sender As Object, e As EventArgs) Handles CmdSistema.Click
        Dim frm As New frmSistema
        frm.sConfigFile = mConfigFile
        frm.Show(Me.TopLevelControl)
    End Sub

    Private Sub CmdUtilizadores_Click(sender As Object, e As EventArgs) Handles CmdUtilizadores.Click
        Dim frm As New frmUtilizadores
        frm.Show(Me.TopLevelControl)
    End Sub

End Class
