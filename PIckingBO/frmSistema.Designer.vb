<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSistema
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSistema))
        Me.panelContagHeader = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.PnlComandos = New System.Windows.Forms.Panel
        Me.CmdGravar = New Syncfusion.Windows.Forms.ButtonAdv
        Me.CmdCancelar = New Syncfusion.Windows.Forms.ButtonAdv
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.GradientPanel2 = New Syncfusion.Windows.Forms.Tools.GradientPanel
        Me.Label21 = New System.Windows.Forms.Label
        Me.Bt_Lista = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.GradientPanel1 = New Syncfusion.Windows.Forms.Tools.GradientPanel
        Me.Cb_Tabelas = New System.Windows.Forms.CheckBox
        Me.Cb_Vistas = New System.Windows.Forms.CheckBox
        Me.Cb_Stored = New System.Windows.Forms.CheckBox
        Me.PB = New Syncfusion.Windows.Forms.Tools.ProgressBarAdv
        Me.Bt_Start = New Syncfusion.Windows.Forms.ButtonAdv
        Me.Dialogo = New System.Windows.Forms.OpenFileDialog
        Me.Tb_Localizacao = New Syncfusion.Windows.Forms.Tools.TextBoxExt
        Me.Cb_Conteudo = New System.Windows.Forms.CheckBox
        Me.Cb_Repor = New System.Windows.Forms.CheckBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.GradientPanel3 = New Syncfusion.Windows.Forms.Tools.GradientPanel
        Me.Tb_Endereco = New Syncfusion.Windows.Forms.Tools.TextBoxExt
        Me.Label4 = New System.Windows.Forms.Label
        Me.Tb_Porta = New Syncfusion.Windows.Forms.Tools.TextBoxExt
        Me.Label5 = New System.Windows.Forms.Label
        Me.Tb_Password = New Syncfusion.Windows.Forms.Tools.TextBoxExt
        Me.Label6 = New System.Windows.Forms.Label
        Me.cb_Encriptado = New System.Windows.Forms.CheckBox
        Me.Qrcode = New Syncfusion.Windows.Forms.Barcode.SfBarcode
        Me.ButtonAdv1 = New Syncfusion.Windows.Forms.ButtonAdv
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.GradientPanel4 = New Syncfusion.Windows.Forms.Tools.GradientPanel
        Me.Label8 = New System.Windows.Forms.Label
        Me.cb_Prioridade = New System.Windows.Forms.ComboBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.GradientPanel5 = New Syncfusion.Windows.Forms.Tools.GradientPanel
        Me.cb_NossoLote = New System.Windows.Forms.CheckBox
        Me.cb_DataValidade = New System.Windows.Forms.CheckBox
        Me.cb_LD = New System.Windows.Forms.CheckBox
        Me.panelContagHeader.SuspendLayout()
        Me.PnlComandos.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.GradientPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.GradientPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tb_Localizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.GradientPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tb_Endereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tb_Porta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tb_Password, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.GradientPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.GradientPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelContagHeader
        '
        Me.panelContagHeader.BackColor = System.Drawing.Color.White
        Me.panelContagHeader.Controls.Add(Me.Label18)
        Me.panelContagHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelContagHeader.Location = New System.Drawing.Point(0, 0)
        Me.panelContagHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.panelContagHeader.Name = "panelContagHeader"
        Me.panelContagHeader.Size = New System.Drawing.Size(687, 36)
        Me.panelContagHeader.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Location = New System.Drawing.Point(21, 9)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(174, 17)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "     Configuração de Sistema"
        '
        'PnlComandos
        '
        Me.PnlComandos.Controls.Add(Me.CmdGravar)
        Me.PnlComandos.Controls.Add(Me.CmdCancelar)
        Me.PnlComandos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlComandos.Location = New System.Drawing.Point(0, 470)
        Me.PnlComandos.Name = "PnlComandos"
        Me.PnlComandos.Size = New System.Drawing.Size(687, 50)
        Me.PnlComandos.TabIndex = 45
        '
        'CmdGravar
        '
        Me.CmdGravar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.CmdGravar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.CmdGravar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdGravar.ForeColor = System.Drawing.Color.White
        Me.CmdGravar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdGravar.Location = New System.Drawing.Point(26, 7)
        Me.CmdGravar.Name = "CmdGravar"
        Me.CmdGravar.Size = New System.Drawing.Size(90, 36)
        Me.CmdGravar.TabIndex = 17
        Me.CmdGravar.Text = "Gravar"
        '
        'CmdCancelar
        '
        Me.CmdCancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.CmdCancelar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.CmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelar.ForeColor = System.Drawing.Color.White
        Me.CmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdCancelar.Location = New System.Drawing.Point(120, 7)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(90, 36)
        Me.CmdCancelar.TabIndex = 18
        Me.CmdCancelar.Text = "Cancelar"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.GradientPanel2)
        Me.Panel3.Location = New System.Drawing.Point(12, 39)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(666, 27)
        Me.Panel3.TabIndex = 46
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.Location = New System.Drawing.Point(0, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Configuração"
        '
        'GradientPanel2
        '
        Me.GradientPanel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel2.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.GradientPanel2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel2.BorderSides = System.Windows.Forms.Border3DSide.Top
        Me.GradientPanel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GradientPanel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GradientPanel2.Location = New System.Drawing.Point(0, 24)
        Me.GradientPanel2.Name = "GradientPanel2"
        Me.GradientPanel2.Size = New System.Drawing.Size(666, 3)
        Me.GradientPanel2.TabIndex = 12
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(13, 75)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(149, 15)
        Me.Label21.TabIndex = 48
        Me.Label21.Text = "Localização do Integrador"
        '
        'Bt_Lista
        '
        Me.Bt_Lista.Location = New System.Drawing.Point(653, 72)
        Me.Bt_Lista.Name = "Bt_Lista"
        Me.Bt_Lista.Size = New System.Drawing.Size(25, 21)
        Me.Bt_Lista.TabIndex = 49
        Me.Bt_Lista.Text = "..."
        Me.Bt_Lista.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.GradientPanel1)
        Me.Panel1.Location = New System.Drawing.Point(322, 123)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(167, 27)
        Me.Panel1.TabIndex = 50
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(0, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Configuração"
        '
        'GradientPanel1
        '
        Me.GradientPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel1.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.GradientPanel1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel1.BorderSides = System.Windows.Forms.Border3DSide.Top
        Me.GradientPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GradientPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GradientPanel1.Location = New System.Drawing.Point(0, 24)
        Me.GradientPanel1.Name = "GradientPanel1"
        Me.GradientPanel1.Size = New System.Drawing.Size(167, 3)
        Me.GradientPanel1.TabIndex = 12
        '
        'Cb_Tabelas
        '
        Me.Cb_Tabelas.AutoSize = True
        Me.Cb_Tabelas.Enabled = False
        Me.Cb_Tabelas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cb_Tabelas.Location = New System.Drawing.Point(229, 156)
        Me.Cb_Tabelas.Name = "Cb_Tabelas"
        Me.Cb_Tabelas.Size = New System.Drawing.Size(61, 17)
        Me.Cb_Tabelas.TabIndex = 51
        Me.Cb_Tabelas.Text = "Tabelas"
        Me.Cb_Tabelas.UseVisualStyleBackColor = False
        '
        'Cb_Vistas
        '
        Me.Cb_Vistas.AutoSize = True
        Me.Cb_Vistas.Enabled = False
        Me.Cb_Vistas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cb_Vistas.Location = New System.Drawing.Point(229, 171)
        Me.Cb_Vistas.Name = "Cb_Vistas"
        Me.Cb_Vistas.Size = New System.Drawing.Size(51, 17)
        Me.Cb_Vistas.TabIndex = 52
        Me.Cb_Vistas.Text = "Vistas"
        Me.Cb_Vistas.UseVisualStyleBackColor = False
        '
        'Cb_Stored
        '
        Me.Cb_Stored.AutoSize = True
        Me.Cb_Stored.Enabled = False
        Me.Cb_Stored.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cb_Stored.Location = New System.Drawing.Point(229, 187)
        Me.Cb_Stored.Name = "Cb_Stored"
        Me.Cb_Stored.Size = New System.Drawing.Size(54, 17)
        Me.Cb_Stored.TabIndex = 53
        Me.Cb_Stored.Text = "Stored"
        Me.Cb_Stored.UseVisualStyleBackColor = False
        '
        'PB
        '
        Me.PB.BackColor = System.Drawing.SystemColors.Window
        Me.PB.BackgroundStyle = Syncfusion.Windows.Forms.Tools.ProgressBarBackgroundStyles.VisualStudio2005
        Me.PB.BackMultipleColors = New System.Drawing.Color() {System.Drawing.Color.Empty}
        Me.PB.BackSegments = False
        Me.PB.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.PB.BorderSingle = System.Windows.Forms.ButtonBorderStyle.None
        Me.PB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PB.CustomText = ""
        Me.PB.CustomWaitingRender = False
        Me.PB.ForeColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.PB.ForegroundImage = Nothing
        Me.PB.ForeSegments = False
        Me.PB.Location = New System.Drawing.Point(120, 179)
        Me.PB.MultipleColors = New System.Drawing.Color() {System.Drawing.Color.Empty}
        Me.PB.Name = "PB"
        Me.PB.SegmentWidth = 12
        Me.PB.Size = New System.Drawing.Size(103, 36)
        Me.PB.TabIndex = 54
        Me.PB.Visible = False
        Me.PB.WaitingGradientWidth = 400
        '
        'Bt_Start
        '
        Me.Bt_Start.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Bt_Start.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.Bt_Start.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bt_Start.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Start.ForeColor = System.Drawing.Color.White
        Me.Bt_Start.Image = CType(resources.GetObject("Bt_Start.Image"), System.Drawing.Image)
        Me.Bt_Start.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_Start.Location = New System.Drawing.Point(16, 179)
        Me.Bt_Start.Name = "Bt_Start"
        Me.Bt_Start.Size = New System.Drawing.Size(90, 36)
        Me.Bt_Start.TabIndex = 55
        Me.Bt_Start.Text = "Iniciar"
        Me.Bt_Start.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Dialogo
        '
        Me.Dialogo.FileName = "OpenFileDialog1"
        '
        'Tb_Localizacao
        '
        Me.Tb_Localizacao.BeforeTouchSize = New System.Drawing.Size(139, 21)
        Me.Tb_Localizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Localizacao.Location = New System.Drawing.Point(168, 72)
        Me.Tb_Localizacao.Name = "Tb_Localizacao"
        Me.Tb_Localizacao.Size = New System.Drawing.Size(479, 21)
        Me.Tb_Localizacao.TabIndex = 56
        '
        'Cb_Conteudo
        '
        Me.Cb_Conteudo.AutoSize = True
        Me.Cb_Conteudo.Enabled = False
        Me.Cb_Conteudo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cb_Conteudo.Location = New System.Drawing.Point(229, 203)
        Me.Cb_Conteudo.Name = "Cb_Conteudo"
        Me.Cb_Conteudo.Size = New System.Drawing.Size(69, 17)
        Me.Cb_Conteudo.TabIndex = 57
        Me.Cb_Conteudo.Text = "Conteudo"
        Me.Cb_Conteudo.UseVisualStyleBackColor = False
        '
        'Cb_Repor
        '
        Me.Cb_Repor.AutoSize = True
        Me.Cb_Repor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cb_Repor.Location = New System.Drawing.Point(15, 156)
        Me.Cb_Repor.Name = "Cb_Repor"
        Me.Cb_Repor.Size = New System.Drawing.Size(210, 17)
        Me.Cb_Repor.TabIndex = 58
        Me.Cb_Repor.Text = "Repor conteudo das tabelas de sistema"
        Me.Cb_Repor.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.GradientPanel3)
        Me.Panel2.Location = New System.Drawing.Point(7, 289)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(671, 27)
        Me.Panel2.TabIndex = 59
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label3.Location = New System.Drawing.Point(0, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(234, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Configuração - MIS COMMUNICATOR"
        '
        'GradientPanel3
        '
        Me.GradientPanel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel3.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.GradientPanel3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel3.BorderSides = System.Windows.Forms.Border3DSide.Top
        Me.GradientPanel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GradientPanel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GradientPanel3.Location = New System.Drawing.Point(0, 24)
        Me.GradientPanel3.Name = "GradientPanel3"
        Me.GradientPanel3.Size = New System.Drawing.Size(671, 3)
        Me.GradientPanel3.TabIndex = 12
        '
        'Tb_Endereco
        '
        Me.Tb_Endereco.BeforeTouchSize = New System.Drawing.Size(139, 21)
        Me.Tb_Endereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Endereco.Location = New System.Drawing.Point(95, 325)
        Me.Tb_Endereco.Name = "Tb_Endereco"
        Me.Tb_Endereco.Size = New System.Drawing.Size(139, 21)
        Me.Tb_Endereco.TabIndex = 61
        Me.Tb_Endereco.Text = "192.168.201.50"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(13, 327)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 15)
        Me.Label4.TabIndex = 60
        Me.Label4.Text = "Endereço"
        '
        'Tb_Porta
        '
        Me.Tb_Porta.BeforeTouchSize = New System.Drawing.Size(139, 21)
        Me.Tb_Porta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Porta.Location = New System.Drawing.Point(95, 352)
        Me.Tb_Porta.Name = "Tb_Porta"
        Me.Tb_Porta.Size = New System.Drawing.Size(139, 21)
        Me.Tb_Porta.TabIndex = 63
        Me.Tb_Porta.Text = "192.168.201.50"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(13, 354)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 15)
        Me.Label5.TabIndex = 62
        Me.Label5.Text = "Porta"
        '
        'Tb_Password
        '
        Me.Tb_Password.BeforeTouchSize = New System.Drawing.Size(139, 21)
        Me.Tb_Password.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Password.Location = New System.Drawing.Point(95, 379)
        Me.Tb_Password.Name = "Tb_Password"
        Me.Tb_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Tb_Password.Size = New System.Drawing.Size(139, 21)
        Me.Tb_Password.TabIndex = 65
        Me.Tb_Password.Text = "192.168.201.50"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 381)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 15)
        Me.Label6.TabIndex = 64
        Me.Label6.Text = "Password"
        '
        'cb_Encriptado
        '
        Me.cb_Encriptado.AutoSize = True
        Me.cb_Encriptado.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cb_Encriptado.Location = New System.Drawing.Point(95, 406)
        Me.cb_Encriptado.Name = "cb_Encriptado"
        Me.cb_Encriptado.Size = New System.Drawing.Size(74, 17)
        Me.cb_Encriptado.TabIndex = 66
        Me.cb_Encriptado.Text = "Encriptado"
        Me.cb_Encriptado.UseVisualStyleBackColor = False
        '
        'Qrcode
        '
        Me.Qrcode.DarkBarColor = System.Drawing.Color.Black
        Me.Qrcode.DisplayText = True
        Me.Qrcode.LightBarColor = System.Drawing.Color.White
        Me.Qrcode.Location = New System.Drawing.Point(240, 323)
        Me.Qrcode.Margin = New System.Windows.Forms.Padding(4)
        Me.Qrcode.Name = "Qrcode"
        Me.Qrcode.Size = New System.Drawing.Size(120, 131)
        Me.Qrcode.Symbology = Syncfusion.Windows.Forms.Barcode.BarcodeSymbolType.QRBarcode
        Me.Qrcode.SymbologySettings = Nothing
        Me.Qrcode.TabIndex = 67
        Me.Qrcode.TextAlignment = Syncfusion.Windows.Forms.Barcode.BarcodeTextAlignment.Center
        Me.Qrcode.TextColor = System.Drawing.Color.Black
        Me.Qrcode.TextGapHeight = 0
        '
        'ButtonAdv1
        '
        Me.ButtonAdv1.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.ButtonAdv1.BeforeTouchSize = New System.Drawing.Size(90, 37)
        Me.ButtonAdv1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonAdv1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAdv1.ForeColor = System.Drawing.Color.White
        Me.ButtonAdv1.Image = CType(resources.GetObject("ButtonAdv1.Image"), System.Drawing.Image)
        Me.ButtonAdv1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonAdv1.Location = New System.Drawing.Point(95, 427)
        Me.ButtonAdv1.Name = "ButtonAdv1"
        Me.ButtonAdv1.Size = New System.Drawing.Size(90, 37)
        Me.ButtonAdv1.TabIndex = 68
        Me.ButtonAdv1.Text = "Gerar"
        Me.ButtonAdv1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label7)
        Me.Panel4.Controls.Add(Me.GradientPanel4)
        Me.Panel4.Location = New System.Drawing.Point(496, 123)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(182, 27)
        Me.Panel4.TabIndex = 69
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label7.Location = New System.Drawing.Point(0, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(148, 16)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Configuração - GS1-128"
        '
        'GradientPanel4
        '
        Me.GradientPanel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel4.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.GradientPanel4.BorderColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel4.BorderSides = System.Windows.Forms.Border3DSide.Top
        Me.GradientPanel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GradientPanel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GradientPanel4.Location = New System.Drawing.Point(0, 24)
        Me.GradientPanel4.Name = "GradientPanel4"
        Me.GradientPanel4.Size = New System.Drawing.Size(182, 3)
        Me.GradientPanel4.TabIndex = 12
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(494, 158)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 15)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Quantidade - Prioridade a"
        '
        'cb_Prioridade
        '
        Me.cb_Prioridade.FormattingEnabled = True
        Me.cb_Prioridade.Location = New System.Drawing.Point(499, 179)
        Me.cb_Prioridade.Name = "cb_Prioridade"
        Me.cb_Prioridade.Size = New System.Drawing.Size(180, 21)
        Me.cb_Prioridade.TabIndex = 71
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label9)
        Me.Panel5.Controls.Add(Me.GradientPanel5)
        Me.Panel5.Location = New System.Drawing.Point(12, 123)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(298, 27)
        Me.Panel5.TabIndex = 50
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label9.Location = New System.Drawing.Point(0, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(102, 16)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Base de Dados"
        '
        'GradientPanel5
        '
        Me.GradientPanel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel5.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.GradientPanel5.BorderColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel5.BorderSides = System.Windows.Forms.Border3DSide.Top
        Me.GradientPanel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GradientPanel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GradientPanel5.Location = New System.Drawing.Point(0, 24)
        Me.GradientPanel5.Name = "GradientPanel5"
        Me.GradientPanel5.Size = New System.Drawing.Size(298, 3)
        Me.GradientPanel5.TabIndex = 12
        '
        'cb_NossoLote
        '
        Me.cb_NossoLote.AutoSize = True
        Me.cb_NossoLote.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cb_NossoLote.Location = New System.Drawing.Point(322, 156)
        Me.cb_NossoLote.Name = "cb_NossoLote"
        Me.cb_NossoLote.Size = New System.Drawing.Size(135, 17)
        Me.cb_NossoLote.TabIndex = 51
        Me.cb_NossoLote.Text = "Nosso Lote = Cód. Lote"
        Me.cb_NossoLote.UseVisualStyleBackColor = False
        '
        'cb_DataValidade
        '
        Me.cb_DataValidade.AutoSize = True
        Me.cb_DataValidade.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cb_DataValidade.Location = New System.Drawing.Point(322, 182)
        Me.cb_DataValidade.Name = "cb_DataValidade"
        Me.cb_DataValidade.Size = New System.Drawing.Size(177, 17)
        Me.cb_DataValidade.TabIndex = 51
        Me.cb_DataValidade.Text = "Não considera Data de Validade"
        Me.cb_DataValidade.UseVisualStyleBackColor = False
        '
        'cb_LD
        '
        Me.cb_LD.AutoSize = True
        Me.cb_LD.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cb_LD.Location = New System.Drawing.Point(322, 208)
        Me.cb_LD.Name = "cb_LD"
        Me.cb_LD.Size = New System.Drawing.Size(336, 17)
        Me.cb_LD.TabIndex = 72
        Me.cb_LD.Text = "Não considera Lotes nem números de série (apenas codigo Artigo)"
        Me.cb_LD.UseVisualStyleBackColor = False
        '
        'frmSistema
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 520)
        Me.Controls.Add(Me.cb_LD)
        Me.Controls.Add(Me.cb_Prioridade)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Cb_Conteudo)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.ButtonAdv1)
        Me.Controls.Add(Me.Qrcode)
        Me.Controls.Add(Me.cb_Encriptado)
        Me.Controls.Add(Me.Tb_Password)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Tb_Porta)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Tb_Endereco)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Cb_Repor)
        Me.Controls.Add(Me.Tb_Localizacao)
        Me.Controls.Add(Me.Bt_Start)
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.Cb_Stored)
        Me.Controls.Add(Me.Cb_Vistas)
        Me.Controls.Add(Me.cb_DataValidade)
        Me.Controls.Add(Me.cb_NossoLote)
        Me.Controls.Add(Me.Cb_Tabelas)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Bt_Lista)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.PnlComandos)
        Me.Controls.Add(Me.panelContagHeader)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSistema"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.panelContagHeader.ResumeLayout(False)
        Me.panelContagHeader.PerformLayout()
        Me.PnlComandos.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.GradientPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.GradientPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tb_Localizacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.GradientPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tb_Endereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tb_Porta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tb_Password, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.GradientPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.GradientPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents panelContagHeader As System.Windows.Forms.Panel
    Private WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PnlComandos As System.Windows.Forms.Panel
    Friend WithEvents CmdGravar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdCancelar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents GradientPanel2 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Bt_Lista As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents GradientPanel1 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Cb_Tabelas As System.Windows.Forms.CheckBox
    Friend WithEvents Cb_Vistas As System.Windows.Forms.CheckBox
    Friend WithEvents Cb_Stored As System.Windows.Forms.CheckBox
    Friend WithEvents PB As Syncfusion.Windows.Forms.Tools.ProgressBarAdv
    Friend WithEvents Bt_Start As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents Dialogo As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Tb_Localizacao As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Cb_Conteudo As System.Windows.Forms.CheckBox
    Friend WithEvents Cb_Repor As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents GradientPanel3 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Tb_Endereco As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Tb_Porta As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Tb_Password As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cb_Encriptado As System.Windows.Forms.CheckBox
    Friend WithEvents Qrcode As Syncfusion.Windows.Forms.Barcode.SfBarcode
    Friend WithEvents ButtonAdv1 As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents GradientPanel4 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cb_Prioridade As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents GradientPanel5 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents cb_NossoLote As System.Windows.Forms.CheckBox
    Friend WithEvents cb_DataValidade As System.Windows.Forms.CheckBox
    Friend WithEvents cb_LD As System.Windows.Forms.CheckBox
End Class
