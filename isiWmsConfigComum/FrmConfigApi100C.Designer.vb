<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfigApi100C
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
        Me.LblEmpresa = New System.Windows.Forms.Label()
        Me.TxtEmpresa = New System.Windows.Forms.TextBox()
        Me.LblPercursoLog = New System.Windows.Forms.Label()
        Me.TxtPercursoLog = New System.Windows.Forms.TextBox()
        Me.LblPercursoApp = New System.Windows.Forms.Label()
        Me.TxtPercursoApp = New System.Windows.Forms.TextBox()
        Me.LblUtilizador = New System.Windows.Forms.Label()
        Me.TxtUtilizador = New System.Windows.Forms.TextBox()
        Me.LblPassword = New System.Windows.Forms.Label()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.LblModulo = New System.Windows.Forms.Label()
        Me.TxtModulo = New System.Windows.Forms.TextBox()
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
        Me.panelHeader.Size = New System.Drawing.Size(560, 36)
        '
        'LblTitulo
        '
        Me.LblTitulo.AutoSize = True
        Me.LblTitulo.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LblTitulo.Location = New System.Drawing.Point(21, 9)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.Text = "API Sage 100c"
        '
        'LblEmpresa
        '
        Me.LblEmpresa.AutoSize = True
        Me.LblEmpresa.Location = New System.Drawing.Point(24, 60)
        Me.LblEmpresa.Name = "LblEmpresa"
        Me.LblEmpresa.Text = "Empresa"
        '
        'TxtEmpresa
        '
        Me.TxtEmpresa.Location = New System.Drawing.Point(160, 57)
        Me.TxtEmpresa.Name = "TxtEmpresa"
        Me.TxtEmpresa.Size = New System.Drawing.Size(320, 20)
        Me.TxtEmpresa.TabIndex = 0
        '
        'LblPercursoLog
        '
        Me.LblPercursoLog.AutoSize = True
        Me.LblPercursoLog.Location = New System.Drawing.Point(24, 90)
        Me.LblPercursoLog.Name = "LblPercursoLog"
        Me.LblPercursoLog.Text = "Percurso do log"
        '
        'TxtPercursoLog
        '
        Me.TxtPercursoLog.Location = New System.Drawing.Point(160, 87)
        Me.TxtPercursoLog.Name = "TxtPercursoLog"
        Me.TxtPercursoLog.Size = New System.Drawing.Size(320, 20)
        Me.TxtPercursoLog.TabIndex = 1
        '
        'LblPercursoApp
        '
        Me.LblPercursoApp.AutoSize = True
        Me.LblPercursoApp.Location = New System.Drawing.Point(24, 120)
        Me.LblPercursoApp.Name = "LblPercursoApp"
        Me.LblPercursoApp.Text = "Percurso da aplicação"
        '
        'TxtPercursoApp
        '
        Me.TxtPercursoApp.Location = New System.Drawing.Point(160, 117)
        Me.TxtPercursoApp.Name = "TxtPercursoApp"
        Me.TxtPercursoApp.Size = New System.Drawing.Size(320, 20)
        Me.TxtPercursoApp.TabIndex = 2
        '
        'LblUtilizador
        '
        Me.LblUtilizador.AutoSize = True
        Me.LblUtilizador.Location = New System.Drawing.Point(24, 150)
        Me.LblUtilizador.Name = "LblUtilizador"
        Me.LblUtilizador.Text = "Utilizador"
        '
        'TxtUtilizador
        '
        Me.TxtUtilizador.Location = New System.Drawing.Point(160, 147)
        Me.TxtUtilizador.Name = "TxtUtilizador"
        Me.TxtUtilizador.Size = New System.Drawing.Size(320, 20)
        Me.TxtUtilizador.TabIndex = 3
        '
        'LblPassword
        '
        Me.LblPassword.AutoSize = True
        Me.LblPassword.Location = New System.Drawing.Point(24, 180)
        Me.LblPassword.Name = "LblPassword"
        Me.LblPassword.Text = "Password"
        '
        'TxtPassword
        '
        Me.TxtPassword.Location = New System.Drawing.Point(160, 177)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.Size = New System.Drawing.Size(320, 20)
        Me.TxtPassword.TabIndex = 4
        Me.TxtPassword.UseSystemPasswordChar = True
        '
        'LblModulo
        '
        Me.LblModulo.AutoSize = True
        Me.LblModulo.Location = New System.Drawing.Point(24, 210)
        Me.LblModulo.Name = "LblModulo"
        Me.LblModulo.Text = "Módulo"
        '
        'TxtModulo
        '
        Me.TxtModulo.Location = New System.Drawing.Point(160, 207)
        Me.TxtModulo.Name = "TxtModulo"
        Me.TxtModulo.Size = New System.Drawing.Size(320, 20)
        Me.TxtModulo.TabIndex = 5
        '
        'BtGravar
        '
        Me.BtGravar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtGravar.BeforeTouchSize = New System.Drawing.Size(90, 30)
        Me.BtGravar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtGravar.ForeColor = System.Drawing.Color.White
        Me.BtGravar.Location = New System.Drawing.Point(390, 242)
        Me.BtGravar.Name = "BtGravar"
        Me.BtGravar.Size = New System.Drawing.Size(90, 30)
        Me.BtGravar.TabIndex = 6
        Me.BtGravar.Text = "Gravar"
        '
        'LblMensagem
        '
        Me.LblMensagem.Location = New System.Drawing.Point(24, 282)
        Me.LblMensagem.Name = "LblMensagem"
        Me.LblMensagem.Size = New System.Drawing.Size(456, 40)
        '
        'FrmConfigApi100C
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(560, 332)
        Me.Controls.Add(Me.LblMensagem)
        Me.Controls.Add(Me.BtGravar)
        Me.Controls.Add(Me.TxtEmpresa)
        Me.Controls.Add(Me.LblEmpresa)
        Me.Controls.Add(Me.TxtPercursoLog)
        Me.Controls.Add(Me.LblPercursoLog)
        Me.Controls.Add(Me.TxtPercursoApp)
        Me.Controls.Add(Me.LblPercursoApp)
        Me.Controls.Add(Me.TxtUtilizador)
        Me.Controls.Add(Me.LblUtilizador)
        Me.Controls.Add(Me.TxtPassword)
        Me.Controls.Add(Me.LblPassword)
        Me.Controls.Add(Me.TxtModulo)
        Me.Controls.Add(Me.LblModulo)
        Me.Controls.Add(Me.panelHeader)
        Me.Name = "FrmConfigApi100C"
        Me.Text = "API Sage 100c"
        Me.panelHeader.ResumeLayout(False)
        Me.panelHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents panelHeader As System.Windows.Forms.Panel
    Private WithEvents LblTitulo As System.Windows.Forms.Label
    Private WithEvents LblEmpresa As System.Windows.Forms.Label
    Friend WithEvents TxtEmpresa As System.Windows.Forms.TextBox
    Private WithEvents LblPercursoLog As System.Windows.Forms.Label
    Friend WithEvents TxtPercursoLog As System.Windows.Forms.TextBox
    Private WithEvents LblPercursoApp As System.Windows.Forms.Label
    Friend WithEvents TxtPercursoApp As System.Windows.Forms.TextBox
    Private WithEvents LblUtilizador As System.Windows.Forms.Label
    Friend WithEvents TxtUtilizador As System.Windows.Forms.TextBox
    Private WithEvents LblPassword As System.Windows.Forms.Label
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Private WithEvents LblModulo As System.Windows.Forms.Label
    Friend WithEvents TxtModulo As System.Windows.Forms.TextBox
    Friend WithEvents BtGravar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents LblMensagem As System.Windows.Forms.Label
End Class
