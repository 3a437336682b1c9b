<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfigSqlServer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panelHeader = New System.Windows.Forms.Panel()
        Me.LblTitulo = New System.Windows.Forms.Label()
        Me.LblServidor = New System.Windows.Forms.Label()
        Me.TxtServidor = New System.Windows.Forms.TextBox()
        Me.LblBasedados = New System.Windows.Forms.Label()
        Me.TxtBasedados = New System.Windows.Forms.TextBox()
        Me.LblUtilizador = New System.Windows.Forms.Label()
        Me.TxtUtilizador = New System.Windows.Forms.TextBox()
        Me.LblPassword = New System.Windows.Forms.Label()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.BtGravar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.LblMensagem = New System.Windows.Forms.Label()
        Me.panelHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelHeader
        '
        Me.panelHeader.BackColor = System.Drawing.Color.White
        Me.panelHeader.Controls.Add(Me.LblTitulo)
        Me.panelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelHeader.Location = New System.Drawing.Point(0, 0)
        Me.panelHeader.Name = "panelHeader"
        Me.panelHeader.Size = New System.Drawing.Size(520, 36)
        '
        'LblTitulo
        '
        Me.LblTitulo.AutoSize = True
        Me.LblTitulo.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LblTitulo.Location = New System.Drawing.Point(21, 9)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Text = "Ligação à Base de Dados SQL Server"
        '
        'LblServidor
        '
        Me.LblServidor.AutoSize = True
        Me.LblServidor.Location = New System.Drawing.Point(24, 60)
        Me.LblServidor.Name = "LblServidor"
        Me.LblServidor.Text = "Servidor"
        '
        'TxtServidor
        '
        Me.TxtServidor.Location = New System.Drawing.Point(140, 57)
        Me.TxtServidor.Name = "TxtServidor"
        Me.TxtServidor.Size = New System.Drawing.Size(300, 20)
        Me.TxtServidor.TabIndex = 0
        '
        'LblBasedados
        '
        Me.LblBasedados.AutoSize = True
        Me.LblBasedados.Location = New System.Drawing.Point(24, 90)
        Me.LblBasedados.Name = "LblBasedados"
        Me.LblBasedados.Text = "Base de dados"
        '
        'TxtBasedados
        '
        Me.TxtBasedados.Location = New System.Drawing.Point(140, 87)
        Me.TxtBasedados.Name = "TxtBasedados"
        Me.TxtBasedados.Size = New System.Drawing.Size(300, 20)
        Me.TxtBasedados.TabIndex = 1
        '
        'LblUtilizador
        '
        Me.LblUtilizador.AutoSize = True
        Me.LblUtilizador.Location = New System.Drawing.Point(24, 120)
        Me.LblUtilizador.Name = "LblUtilizador"
        Me.LblUtilizador.Text = "Utilizador"
        '
        'TxtUtilizador
        '
        Me.TxtUtilizador.Location = New System.Drawing.Point(140, 117)
        Me.TxtUtilizador.Name = "TxtUtilizador"
        Me.TxtUtilizador.Size = New System.Drawing.Size(300, 20)
        Me.TxtUtilizador.TabIndex = 2
        '
        'LblPassword
        '
        Me.LblPassword.AutoSize = True
        Me.LblPassword.Location = New System.Drawing.Point(24, 150)
        Me.LblPassword.Name = "LblPassword"
        Me.LblPassword.Text = "Password"
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(140, 147)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.Size = New System.Drawing.Size(300, 20)
        Me.TxtPassword.TabIndex = 3
        Me.TxtPassword.UseSystemPasswordChar = True
        '
        'BtGravar
        '
        Me.BtGravar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtGravar.BeforeTouchSize = New System.Drawing.Size(90, 30)
        Me.BtGravar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtGravar.ForeColor = System.Drawing.Color.White
        Me.BtGravar.Location = New System.Drawing.Point(350, 182)
        Me.BtGravar.Name = "BtGravar"
        Me.BtGravar.Size = New System.Drawing.Size(90, 30)
        Me.BtGravar.TabIndex = 4
        Me.BtGravar.Text = "Gravar"
        '
        'LblMensagem
        '
        Me.LblMensagem.Location = New System.Drawing.Point(24, 222)
        Me.LblMensagem.Name = "LblMensagem"
        Me.LblMensagem.Size = New System.Drawing.Size(470, 60)
        '
        'FrmConfigSqlServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(520, 300)
        Me.Controls.Add(Me.LblMensagem)
        Me.Controls.Add(Me.BtGravar)
        Me.Controls.Add(Me.TxtPassword)
        Me.Controls.Add(Me.LblPassword)
        Me.Controls.Add(Me.TxtUtilizador)
        Me.Controls.Add(Me.LblUtilizador)
        Me.Controls.Add(Me.TxtBasedados)
        Me.Controls.Add(Me.LblBasedados)
        Me.Controls.Add(Me.TxtServidor)
        Me.Controls.Add(Me.LblServidor)
        Me.Controls.Add(Me.panelHeader)
        Me.Name = "FrmConfigSqlServer"
        Me.Text = "Base de Dados"
        Me.panelHeader.ResumeLayout(False)
        Me.panelHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents panelHeader As System.Windows.Forms.Panel
    Private WithEvents LblTitulo As System.Windows.Forms.Label
    Private WithEvents LblServidor As System.Windows.Forms.Label
    Friend WithEvents TxtServidor As System.Windows.Forms.TextBox
    Private WithEvents LblBasedados As System.Windows.Forms.Label
    Friend WithEvents TxtBasedados As System.Windows.Forms.TextBox
    Private WithEvents LblUtilizador As System.Windows.Forms.Label
    Friend WithEvents TxtUtilizador As System.Windows.Forms.TextBox
    Private WithEvents LblPassword As System.Windows.Forms.Label
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents BtGravar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents LblMensagem As System.Windows.Forms.Label
End Class
