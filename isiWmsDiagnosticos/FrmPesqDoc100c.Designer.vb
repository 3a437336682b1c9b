<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPesqDoc100c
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
        Me.pnlComandos = New System.Windows.Forms.Panel()
        Me.PnlBotoes = New System.Windows.Forms.Panel()
        Me.BtPesquisar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.LblTipo = New System.Windows.Forms.Label()
        Me.TxtTipo = New System.Windows.Forms.TextBox()
        Me.LblSerie = New System.Windows.Forms.Label()
        Me.TxtSerie = New System.Windows.Forms.TextBox()
        Me.LblNumero = New System.Windows.Forms.Label()
        Me.TxtNumero = New System.Windows.Forms.TextBox()
        Me.LblAno = New System.Windows.Forms.Label()
        Me.TxtAno = New System.Windows.Forms.TextBox()
        Me.LblCliente = New System.Windows.Forms.Label()
        Me.TxtCliente = New System.Windows.Forms.TextBox()
        Me.LblResultado = New System.Windows.Forms.Label()
        Me.gridGroupingControl1 = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.panelHeader.SuspendLayout()
        Me.pnlComandos.SuspendLayout()
        Me.PnlBotoes.SuspendLayout()
        CType(Me.gridGroupingControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelHeader
        '
        Me.panelHeader.BackColor = System.Drawing.Color.White
        Me.panelHeader.Controls.Add(Me.LblTitulo)
        Me.panelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelHeader.Location = New System.Drawing.Point(0, 0)
        Me.panelHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.panelHeader.Name = "panelHeader"
        Me.panelHeader.Size = New System.Drawing.Size(1000, 36)
        Me.panelHeader.TabIndex = 0
        '
        'LblTitulo
        '
        Me.LblTitulo.AutoSize = True
        Me.LblTitulo.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitulo.Location = New System.Drawing.Point(21, 9)
        Me.LblTitulo.Name = "LblTitulo"
        Me.LblTitulo.TabIndex = 1
        Me.LblTitulo.Text = "Pesquisa de Documentos Sage 100c"
        '
        'pnlComandos
        '
        Me.pnlComandos.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlComandos.Controls.Add(Me.PnlBotoes)
        Me.pnlComandos.Controls.Add(Me.LblTipo)
        Me.pnlComandos.Controls.Add(Me.TxtTipo)
        Me.pnlComandos.Controls.Add(Me.LblSerie)
        Me.pnlComandos.Controls.Add(Me.TxtSerie)
        Me.pnlComandos.Controls.Add(Me.LblNumero)
        Me.pnlComandos.Controls.Add(Me.TxtNumero)
        Me.pnlComandos.Controls.Add(Me.LblAno)
        Me.pnlComandos.Controls.Add(Me.TxtAno)
        Me.pnlComandos.Controls.Add(Me.LblCliente)
        Me.pnlComandos.Controls.Add(Me.TxtCliente)
        Me.pnlComandos.Controls.Add(Me.LblResultado)
        Me.pnlComandos.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlComandos.Location = New System.Drawing.Point(0, 36)
        Me.pnlComandos.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlComandos.Name = "pnlComandos"
        Me.pnlComandos.Size = New System.Drawing.Size(1000, 60)
        Me.pnlComandos.TabIndex = 1
        '
        'PnlBotoes
        '
        Me.PnlBotoes.Controls.Add(Me.BtPesquisar)
        Me.PnlBotoes.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlBotoes.Location = New System.Drawing.Point(906, 0)
        Me.PnlBotoes.Name = "PnlBotoes"
        Me.PnlBotoes.Size = New System.Drawing.Size(94, 60)
        Me.PnlBotoes.TabIndex = 10
        '
        'BtPesquisar
        '
        Me.BtPesquisar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtPesquisar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtPesquisar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtPesquisar.ForeColor = System.Drawing.Color.White
        Me.BtPesquisar.IsBackStageButton = False
        Me.BtPesquisar.Location = New System.Drawing.Point(4, 0)
        Me.BtPesquisar.Name = "BtPesquisar"
        Me.BtPesquisar.Size = New System.Drawing.Size(90, 36)
        Me.BtPesquisar.TabIndex = 20
        Me.BtPesquisar.Text = "Pesquisar"
        '
        'LblTipo
        '
        Me.LblTipo.AutoSize = True
        Me.LblTipo.Location = New System.Drawing.Point(12, 4)
        Me.LblTipo.Name = "LblTipo"
        Me.LblTipo.Text = "Tipo"
        '
        'TxtTipo
        '
        Me.TxtTipo.Location = New System.Drawing.Point(12, 22)
        Me.TxtTipo.Name = "TxtTipo"
        Me.TxtTipo.Size = New System.Drawing.Size(60, 20)
        Me.TxtTipo.TabIndex = 0
        '
        'LblSerie
        '
        Me.LblSerie.AutoSize = True
        Me.LblSerie.Location = New System.Drawing.Point(84, 4)
        Me.LblSerie.Name = "LblSerie"
        Me.LblSerie.Text = "Série"
        '
        'TxtSerie
        '
        Me.TxtSerie.Location = New System.Drawing.Point(84, 22)
        Me.TxtSerie.Name = "TxtSerie"
        Me.TxtSerie.Size = New System.Drawing.Size(60, 20)
        Me.TxtSerie.TabIndex = 1
        '
        'LblNumero
        '
        Me.LblNumero.AutoSize = True
        Me.LblNumero.Location = New System.Drawing.Point(156, 4)
        Me.LblNumero.Name = "LblNumero"
        Me.LblNumero.Text = "Número"
        '
        'TxtNumero
        '
        Me.TxtNumero.Location = New System.Drawing.Point(156, 22)
        Me.TxtNumero.Name = "TxtNumero"
        Me.TxtNumero.Size = New System.Drawing.Size(60, 20)
        Me.TxtNumero.TabIndex = 2
        '
        'LblAno
        '
        Me.LblAno.AutoSize = True
        Me.LblAno.Location = New System.Drawing.Point(228, 4)
        Me.LblAno.Name = "LblAno"
        Me.LblAno.Text = "Ano"
        '
        'TxtAno
        '
        Me.TxtAno.Location = New System.Drawing.Point(228, 22)
        Me.TxtAno.Name = "TxtAno"
        Me.TxtAno.Size = New System.Drawing.Size(60, 20)
        Me.TxtAno.TabIndex = 3
        '
        'LblCliente
        '
        Me.LblCliente.AutoSize = True
        Me.LblCliente.Location = New System.Drawing.Point(300, 4)
        Me.LblCliente.Name = "LblCliente"
        Me.LblCliente.Text = "Cliente"
        '
        'TxtCliente
        '
        Me.TxtCliente.Location = New System.Drawing.Point(300, 22)
        Me.TxtCliente.Name = "TxtCliente"
        Me.TxtCliente.Size = New System.Drawing.Size(160, 20)
        Me.TxtCliente.TabIndex = 4
        '
        'LblResultado
        '
        Me.LblResultado.Location = New System.Drawing.Point(472, 25)
        Me.LblResultado.Name = "LblResultado"
        Me.LblResultado.Size = New System.Drawing.Size(300, 20)
        '
        'gridGroupingControl1
        '
        Me.gridGroupingControl1.BackColor = System.Drawing.SystemColors.Window
        Me.gridGroupingControl1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridGroupingControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridGroupingControl1.GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.Office2010Blue
        Me.gridGroupingControl1.Location = New System.Drawing.Point(0, 96)
        Me.gridGroupingControl1.Name = "gridGroupingControl1"
        Me.gridGroupingControl1.Size = New System.Drawing.Size(1000, 504)
        Me.gridGroupingControl1.TabIndex = 2
        Me.gridGroupingControl1.Text = "gridGroupingControl1"
        '
        'FrmPesqDoc100c
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.gridGroupingControl1)
        Me.Controls.Add(Me.pnlComandos)
        Me.Controls.Add(Me.panelHeader)
        Me.Name = "FrmPesqDoc100c"
        Me.Text = "Pesquisa de Documentos Sage 100c"
        Me.panelHeader.ResumeLayout(False)
        Me.panelHeader.PerformLayout()
        Me.pnlComandos.ResumeLayout(False)
        Me.pnlComandos.PerformLayout()
        Me.PnlBotoes.ResumeLayout(False)
        CType(Me.gridGroupingControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents panelHeader As System.Windows.Forms.Panel
    Private WithEvents LblTitulo As System.Windows.Forms.Label
    Private WithEvents pnlComandos As System.Windows.Forms.Panel
    Private WithEvents PnlBotoes As System.Windows.Forms.Panel
    Friend WithEvents BtPesquisar As Syncfusion.Windows.Forms.ButtonAdv
    Private WithEvents LblTipo As System.Windows.Forms.Label
    Friend WithEvents TxtTipo As System.Windows.Forms.TextBox
    Private WithEvents LblSerie As System.Windows.Forms.Label
    Friend WithEvents TxtSerie As System.Windows.Forms.TextBox
    Private WithEvents LblNumero As System.Windows.Forms.Label
    Friend WithEvents TxtNumero As System.Windows.Forms.TextBox
    Private WithEvents LblAno As System.Windows.Forms.Label
    Friend WithEvents TxtAno As System.Windows.Forms.TextBox
    Private WithEvents LblCliente As System.Windows.Forms.Label
    Friend WithEvents TxtCliente As System.Windows.Forms.TextBox
    Friend WithEvents LblResultado As System.Windows.Forms.Label
    Private WithEvents gridGroupingControl1 As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
End Class
