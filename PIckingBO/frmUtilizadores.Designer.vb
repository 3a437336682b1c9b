<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUtilizadores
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUtilizadores))
        Me.CheckedListBox_Armazens = New System.Windows.Forms.CheckedListBox()
        Me.bt_Lista = New System.Windows.Forms.Button()
        Me.PnlComandos = New System.Windows.Forms.Panel()
        Me.CmdConfirma = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdCancelar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdAnular = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdSair = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.panelContagHeader = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tb_Codigo = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Titulo_Codigo = New System.Windows.Forms.Label()
        Me.Tb_Nome = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tb_Password = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.gradientPanel5 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GradientPanel1 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.Tv_OperacoesOpcoes = New System.Windows.Forms.TreeView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GradientPanel2 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.Grid_next = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.TabNewDoc = New Syncfusion.Windows.Forms.Tools.TabControlAdv()
        Me.TabPageAdv1 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.cb_Operacoes = New System.Windows.Forms.ComboBox()
        Me.TabPageAdv2 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Cb_OrSerie = New System.Windows.Forms.ComboBox()
        Me.Cb_OrTpdoc = New System.Windows.Forms.ComboBox()
        Me.Cb_OrSector = New System.Windows.Forms.ComboBox()
        Me.TabPageAdv3 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.lb_desSerie = New System.Windows.Forms.Label()
        Me.lb_DesTpdoc = New System.Windows.Forms.Label()
        Me.lb_desSector = New System.Windows.Forms.Label()
        Me.Bt_AddDoc = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.Ch_Finaliza = New System.Windows.Forms.CheckBox()
        Me.Ch_Imprime = New System.Windows.Forms.CheckBox()
        Me.Ch_Ctb = New System.Windows.Forms.CheckBox()
        Me.Cb_DesSerie = New System.Windows.Forms.ComboBox()
        Me.Cb_DesTpDoc = New System.Windows.Forms.ComboBox()
        Me.Cb_DesSector = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GradientPanel3 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.CheckedListBox_ArmazensVirtuais = New System.Windows.Forms.CheckedListBox()
        Me.PnlComandos.SuspendLayout()
        Me.panelContagHeader.SuspendLayout()
        CType(Me.tb_Codigo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tb_Nome, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tb_Password, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.gradientPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.GradientPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.GradientPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Grid_next, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabNewDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabNewDoc.SuspendLayout()
        Me.TabPageAdv1.SuspendLayout()
        Me.TabPageAdv2.SuspendLayout()
        Me.TabPageAdv3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.GradientPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckedListBox_Armazens
        '
        Me.CheckedListBox_Armazens.FormattingEnabled = True
        Me.CheckedListBox_Armazens.Location = New System.Drawing.Point(12, 161)
        Me.CheckedListBox_Armazens.Name = "CheckedListBox_Armazens"
        Me.CheckedListBox_Armazens.Size = New System.Drawing.Size(225, 154)
        Me.CheckedListBox_Armazens.TabIndex = 6
        '
        'bt_Lista
        '
        Me.bt_Lista.CausesValidation = False
        Me.bt_Lista.Location = New System.Drawing.Point(224, 45)
        Me.bt_Lista.Name = "bt_Lista"
        Me.bt_Lista.Size = New System.Drawing.Size(23, 23)
        Me.bt_Lista.TabIndex = 12
        Me.bt_Lista.Text = "..."
        Me.bt_Lista.UseVisualStyleBackColor = True
        '
        'PnlComandos
        '
        Me.PnlComandos.CausesValidation = False
        Me.PnlComandos.Controls.Add(Me.CmdConfirma)
        Me.PnlComandos.Controls.Add(Me.CmdCancelar)
        Me.PnlComandos.Controls.Add(Me.CmdAnular)
        Me.PnlComandos.Controls.Add(Me.CmdSair)
        Me.PnlComandos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlComandos.Location = New System.Drawing.Point(0, 673)
        Me.PnlComandos.Name = "PnlComandos"
        Me.PnlComandos.Size = New System.Drawing.Size(948, 50)
        Me.PnlComandos.TabIndex = 40
        '
        'CmdConfirma
        '
        Me.CmdConfirma.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.CmdConfirma.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.CmdConfirma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdConfirma.ForeColor = System.Drawing.Color.White
        Me.CmdConfirma.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdConfirma.Location = New System.Drawing.Point(26, 7)
        Me.CmdConfirma.Name = "CmdConfirma"
        Me.CmdConfirma.Size = New System.Drawing.Size(90, 36)
        Me.CmdConfirma.TabIndex = 39
        Me.CmdConfirma.Text = "Gravar"
        '
        'CmdCancelar
        '
        Me.CmdCancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.CmdCancelar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.CmdCancelar.Enabled = False
        Me.CmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelar.ForeColor = System.Drawing.Color.White
        Me.CmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdCancelar.Location = New System.Drawing.Point(120, 7)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(90, 36)
        Me.CmdCancelar.TabIndex = 40
        Me.CmdCancelar.Text = "Cancelar"
        '
        'CmdAnular
        '
        Me.CmdAnular.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.CmdAnular.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.CmdAnular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAnular.ForeColor = System.Drawing.Color.White
        Me.CmdAnular.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAnular.Location = New System.Drawing.Point(214, 7)
        Me.CmdAnular.Name = "CmdAnular"
        Me.CmdAnular.Size = New System.Drawing.Size(90, 36)
        Me.CmdAnular.TabIndex = 41
        Me.CmdAnular.Text = "Anular"
        '
        'CmdSair
        '
        Me.CmdSair.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.CmdSair.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.CmdSair.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSair.ForeColor = System.Drawing.Color.White
        Me.CmdSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSair.Location = New System.Drawing.Point(308, 7)
        Me.CmdSair.Name = "CmdSair"
        Me.CmdSair.Size = New System.Drawing.Size(90, 36)
        Me.CmdSair.TabIndex = 42
        Me.CmdSair.Text = "Sair"
        '
        'panelContagHeader
        '
        Me.panelContagHeader.BackColor = System.Drawing.Color.White
        Me.panelContagHeader.Controls.Add(Me.Label18)
        Me.panelContagHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelContagHeader.Location = New System.Drawing.Point(0, 0)
        Me.panelContagHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.panelContagHeader.Name = "panelContagHeader"
        Me.panelContagHeader.Size = New System.Drawing.Size(948, 36)
        Me.panelContagHeader.TabIndex = 46
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Image = CType(resources.GetObject("Label18.Image"), System.Drawing.Image)
        Me.Label18.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.Location = New System.Drawing.Point(21, 9)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(185, 17)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "     Configuração de Utilizador"
        '
        'tb_Codigo
        '
        Me.tb_Codigo.BeforeTouchSize = New System.Drawing.Size(115, 21)
        Me.tb_Codigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_Codigo.Location = New System.Drawing.Point(103, 47)
        Me.tb_Codigo.MaxLength = 15
        Me.tb_Codigo.Name = "tb_Codigo"
        Me.tb_Codigo.Size = New System.Drawing.Size(115, 21)
        Me.tb_Codigo.TabIndex = 48
        '
        'Titulo_Codigo
        '
        Me.Titulo_Codigo.AutoSize = True
        Me.Titulo_Codigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Titulo_Codigo.Location = New System.Drawing.Point(9, 47)
        Me.Titulo_Codigo.Name = "Titulo_Codigo"
        Me.Titulo_Codigo.Size = New System.Drawing.Size(46, 15)
        Me.Titulo_Codigo.TabIndex = 47
        Me.Titulo_Codigo.Text = "Código"
        '
        'Tb_Nome
        '
        Me.Tb_Nome.BeforeTouchSize = New System.Drawing.Size(115, 21)
        Me.Tb_Nome.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Nome.Location = New System.Drawing.Point(103, 74)
        Me.Tb_Nome.MaxLength = 50
        Me.Tb_Nome.Name = "Tb_Nome"
        Me.Tb_Nome.Size = New System.Drawing.Size(411, 21)
        Me.Tb_Nome.TabIndex = 50
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 15)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Nome"
        '
        'Tb_Password
        '
        Me.Tb_Password.BeforeTouchSize = New System.Drawing.Size(115, 21)
        Me.Tb_Password.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tb_Password.Location = New System.Drawing.Point(103, 101)
        Me.Tb_Password.MaxLength = 15
        Me.Tb_Password.Name = "Tb_Password"
        Me.Tb_Password.Size = New System.Drawing.Size(115, 21)
        Me.Tb_Password.TabIndex = 52
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 101)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 15)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "Password"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.gradientPanel5)
        Me.Panel1.Location = New System.Drawing.Point(12, 128)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(206, 27)
        Me.Panel1.TabIndex = 53
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label20.Location = New System.Drawing.Point(0, 8)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(67, 16)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Armazens"
        '
        'gradientPanel5
        '
        Me.gradientPanel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.gradientPanel5.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.gradientPanel5.BorderColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.gradientPanel5.BorderSides = System.Windows.Forms.Border3DSide.Top
        Me.gradientPanel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.gradientPanel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gradientPanel5.Location = New System.Drawing.Point(0, 24)
        Me.gradientPanel5.Name = "gradientPanel5"
        Me.gradientPanel5.Size = New System.Drawing.Size(206, 3)
        Me.gradientPanel5.TabIndex = 12
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.GradientPanel1)
        Me.Panel2.Location = New System.Drawing.Point(485, 128)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(449, 27)
        Me.Panel2.TabIndex = 54
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label3.Location = New System.Drawing.Point(0, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(133, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Operações / Opções"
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
        Me.GradientPanel1.Size = New System.Drawing.Size(449, 3)
        Me.GradientPanel1.TabIndex = 12
        '
        'Tv_OperacoesOpcoes
        '
        Me.Tv_OperacoesOpcoes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tv_OperacoesOpcoes.Location = New System.Drawing.Point(485, 161)
        Me.Tv_OperacoesOpcoes.Name = "Tv_OperacoesOpcoes"
        Me.Tv_OperacoesOpcoes.Size = New System.Drawing.Size(449, 154)
        Me.Tv_OperacoesOpcoes.TabIndex = 57
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.GradientPanel2)
        Me.Panel3.Location = New System.Drawing.Point(12, 317)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(922, 27)
        Me.Panel3.TabIndex = 58
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label4.Location = New System.Drawing.Point(0, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(170, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Documentos Sage a utilizar"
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
        Me.GradientPanel2.Size = New System.Drawing.Size(922, 3)
        Me.GradientPanel2.TabIndex = 12
        '
        'Grid_next
        '
        Me.Grid_next.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.Grid_next.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Grid_next.BackColor = System.Drawing.SystemColors.Window
        Me.Grid_next.Location = New System.Drawing.Point(12, 347)
        Me.Grid_next.Name = "Grid_next"
        Me.Grid_next.ShowCurrentCellBorderBehavior = CType(4, Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder)
        Me.Grid_next.Size = New System.Drawing.Size(922, 180)
        Me.Grid_next.TabIndex = 59
        Me.Grid_next.Text = "GridGroupingControl1"
        Me.Grid_next.UseRightToLeftCompatibleTextBox = True
        Me.Grid_next.VersionInfo = "16.4460.0.42"
        '
        'TabNewDoc
        '
        Me.TabNewDoc.ActiveTabFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.TabNewDoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabNewDoc.BeforeTouchSize = New System.Drawing.Size(633, 117)
        Me.TabNewDoc.Controls.Add(Me.TabPageAdv1)
        Me.TabNewDoc.Controls.Add(Me.TabPageAdv2)
        Me.TabNewDoc.Controls.Add(Me.TabPageAdv3)
        Me.TabNewDoc.Location = New System.Drawing.Point(12, 540)
        Me.TabNewDoc.Name = "TabNewDoc"
        Me.TabNewDoc.Size = New System.Drawing.Size(633, 117)
        Me.TabNewDoc.TabIndex = 67
        Me.TabNewDoc.TabStyle = GetType(Syncfusion.Windows.Forms.Tools.TabRendererOffice2016Colorful)
        Me.TabNewDoc.ThemeName = "TabRendererOffice2016Colorful"
        '
        'TabPageAdv1
        '
        Me.TabPageAdv1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPageAdv1.Controls.Add(Me.cb_Operacoes)
        Me.TabPageAdv1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.TabPageAdv1.Image = Nothing
        Me.TabPageAdv1.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv1.Location = New System.Drawing.Point(1, 22)
        Me.TabPageAdv1.Name = "TabPageAdv1"
        Me.TabPageAdv1.ShowCloseButton = True
        Me.TabPageAdv1.Size = New System.Drawing.Size(630, 93)
        Me.TabPageAdv1.TabIndex = 1
        Me.TabPageAdv1.Text = "Operações"
        Me.TabPageAdv1.ThemesEnabled = False
        '
        'cb_Operacoes
        '
        Me.cb_Operacoes.FormattingEnabled = True
        Me.cb_Operacoes.Location = New System.Drawing.Point(3, 9)
        Me.cb_Operacoes.Name = "cb_Operacoes"
        Me.cb_Operacoes.Size = New System.Drawing.Size(190, 21)
        Me.cb_Operacoes.TabIndex = 61
        '
        'TabPageAdv2
        '
        Me.TabPageAdv2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPageAdv2.Controls.Add(Me.Label6)
        Me.TabPageAdv2.Controls.Add(Me.Label7)
        Me.TabPageAdv2.Controls.Add(Me.Label8)
        Me.TabPageAdv2.Controls.Add(Me.Cb_OrSerie)
        Me.TabPageAdv2.Controls.Add(Me.Cb_OrTpdoc)
        Me.TabPageAdv2.Controls.Add(Me.Cb_OrSector)
        Me.TabPageAdv2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.TabPageAdv2.Image = Nothing
        Me.TabPageAdv2.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv2.Location = New System.Drawing.Point(1, 22)
        Me.TabPageAdv2.Name = "TabPageAdv2"
        Me.TabPageAdv2.ShowCloseButton = True
        Me.TabPageAdv2.Size = New System.Drawing.Size(630, 93)
        Me.TabPageAdv2.TabIndex = 2
        Me.TabPageAdv2.Text = "Documentos Origem"
        Me.TabPageAdv2.ThemesEnabled = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 15)
        Me.Label6.TabIndex = 79
        Me.Label6.Text = "Serie"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(98, 15)
        Me.Label7.TabIndex = 78
        Me.Label7.Text = "Tipo Documento"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 15)
        Me.Label8.TabIndex = 77
        Me.Label8.Text = "Sector"
        '
        'Cb_OrSerie
        '
        Me.Cb_OrSerie.FormattingEnabled = True
        Me.Cb_OrSerie.Location = New System.Drawing.Point(107, 63)
        Me.Cb_OrSerie.Name = "Cb_OrSerie"
        Me.Cb_OrSerie.Size = New System.Drawing.Size(241, 21)
        Me.Cb_OrSerie.TabIndex = 66
        '
        'Cb_OrTpdoc
        '
        Me.Cb_OrTpdoc.FormattingEnabled = True
        Me.Cb_OrTpdoc.Location = New System.Drawing.Point(107, 36)
        Me.Cb_OrTpdoc.Name = "Cb_OrTpdoc"
        Me.Cb_OrTpdoc.Size = New System.Drawing.Size(241, 21)
        Me.Cb_OrTpdoc.TabIndex = 65
        '
        'Cb_OrSector
        '
        Me.Cb_OrSector.FormattingEnabled = True
        Me.Cb_OrSector.Location = New System.Drawing.Point(107, 9)
        Me.Cb_OrSector.Name = "Cb_OrSector"
        Me.Cb_OrSector.Size = New System.Drawing.Size(241, 21)
        Me.Cb_OrSector.TabIndex = 64
        '
        'TabPageAdv3
        '
        Me.TabPageAdv3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPageAdv3.Controls.Add(Me.lb_desSerie)
        Me.TabPageAdv3.Controls.Add(Me.lb_DesTpdoc)
        Me.TabPageAdv3.Controls.Add(Me.lb_desSector)
        Me.TabPageAdv3.Controls.Add(Me.Bt_AddDoc)
        Me.TabPageAdv3.Controls.Add(Me.Ch_Finaliza)
        Me.TabPageAdv3.Controls.Add(Me.Ch_Imprime)
        Me.TabPageAdv3.Controls.Add(Me.Ch_Ctb)
        Me.TabPageAdv3.Controls.Add(Me.Cb_DesSerie)
        Me.TabPageAdv3.Controls.Add(Me.Cb_DesTpDoc)
        Me.TabPageAdv3.Controls.Add(Me.Cb_DesSector)
        Me.TabPageAdv3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.TabPageAdv3.Image = Nothing
        Me.TabPageAdv3.ImageSize = New System.Drawing.Size(16, 16)
        Me.TabPageAdv3.Location = New System.Drawing.Point(1, 22)
        Me.TabPageAdv3.Name = "TabPageAdv3"
        Me.TabPageAdv3.ShowCloseButton = True
        Me.TabPageAdv3.Size = New System.Drawing.Size(630, 93)
        Me.TabPageAdv3.TabIndex = 3
        Me.TabPageAdv3.Text = "Documentos Destino"
        Me.TabPageAdv3.ThemesEnabled = False
        '
        'lb_desSerie
        '
        Me.lb_desSerie.AutoSize = True
        Me.lb_desSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_desSerie.Location = New System.Drawing.Point(8, 65)
        Me.lb_desSerie.Name = "lb_desSerie"
        Me.lb_desSerie.Size = New System.Drawing.Size(36, 15)
        Me.lb_desSerie.TabIndex = 76
        Me.lb_desSerie.Text = "Serie"
        '
        'lb_DesTpdoc
        '
        Me.lb_DesTpdoc.AutoSize = True
        Me.lb_DesTpdoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_DesTpdoc.Location = New System.Drawing.Point(8, 39)
        Me.lb_DesTpdoc.Name = "lb_DesTpdoc"
        Me.lb_DesTpdoc.Size = New System.Drawing.Size(98, 15)
        Me.lb_DesTpdoc.TabIndex = 75
        Me.lb_DesTpdoc.Text = "Tipo Documento"
        '
        'lb_desSector
        '
        Me.lb_desSector.AutoSize = True
        Me.lb_desSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_desSector.Location = New System.Drawing.Point(8, 11)
        Me.lb_desSector.Name = "lb_desSector"
        Me.lb_desSector.Size = New System.Drawing.Size(42, 15)
        Me.lb_desSector.TabIndex = 74
        Me.lb_desSector.Text = "Sector"
        '
        'Bt_AddDoc
        '
        Me.Bt_AddDoc.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.Bt_AddDoc.BeforeTouchSize = New System.Drawing.Size(101, 36)
        Me.Bt_AddDoc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bt_AddDoc.ForeColor = System.Drawing.Color.White
        Me.Bt_AddDoc.Image = CType(resources.GetObject("Bt_AddDoc.Image"), System.Drawing.Image)
        Me.Bt_AddDoc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt_AddDoc.Location = New System.Drawing.Point(526, 36)
        Me.Bt_AddDoc.Name = "Bt_AddDoc"
        Me.Bt_AddDoc.Size = New System.Drawing.Size(101, 36)
        Me.Bt_AddDoc.TabIndex = 73
        Me.Bt_AddDoc.Text = "Adicionar"
        Me.Bt_AddDoc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Ch_Finaliza
        '
        Me.Ch_Finaliza.AutoSize = True
        Me.Ch_Finaliza.Location = New System.Drawing.Point(362, 65)
        Me.Ch_Finaliza.Name = "Ch_Finaliza"
        Me.Ch_Finaliza.Size = New System.Drawing.Size(117, 17)
        Me.Ch_Finaliza.TabIndex = 72
        Me.Ch_Finaliza.Text = "Finaliza documento"
        Me.Ch_Finaliza.UseVisualStyleBackColor = True
        '
        'Ch_Imprime
        '
        Me.Ch_Imprime.AutoSize = True
        Me.Ch_Imprime.Location = New System.Drawing.Point(362, 38)
        Me.Ch_Imprime.Name = "Ch_Imprime"
        Me.Ch_Imprime.Size = New System.Drawing.Size(143, 17)
        Me.Ch_Imprime.TabIndex = 71
        Me.Ch_Imprime.Text = "Imprime após importação"
        Me.Ch_Imprime.UseVisualStyleBackColor = True
        '
        'Ch_Ctb
        '
        Me.Ch_Ctb.AutoSize = True
        Me.Ch_Ctb.Location = New System.Drawing.Point(362, 11)
        Me.Ch_Ctb.Name = "Ch_Ctb"
        Me.Ch_Ctb.Size = New System.Drawing.Size(139, 17)
        Me.Ch_Ctb.TabIndex = 70
        Me.Ch_Ctb.Text = "Ligação a contabilidade"
        Me.Ch_Ctb.UseVisualStyleBackColor = True
        '
        'Cb_DesSerie
        '
        Me.Cb_DesSerie.FormattingEnabled = True
        Me.Cb_DesSerie.Location = New System.Drawing.Point(107, 63)
        Me.Cb_DesSerie.Name = "Cb_DesSerie"
        Me.Cb_DesSerie.Size = New System.Drawing.Size(241, 21)
        Me.Cb_DesSerie.TabIndex = 69
        '
        'Cb_DesTpDoc
        '
        Me.Cb_DesTpDoc.FormattingEnabled = True
        Me.Cb_DesTpDoc.Location = New System.Drawing.Point(107, 36)
        Me.Cb_DesTpDoc.Name = "Cb_DesTpDoc"
        Me.Cb_DesTpDoc.Size = New System.Drawing.Size(241, 21)
        Me.Cb_DesTpDoc.TabIndex = 68
        '
        'Cb_DesSector
        '
        Me.Cb_DesSector.FormattingEnabled = True
        Me.Cb_DesSector.Location = New System.Drawing.Point(107, 9)
        Me.Cb_DesSector.Name = "Cb_DesSector"
        Me.Cb_DesSector.Size = New System.Drawing.Size(241, 21)
        Me.Cb_DesSector.TabIndex = 67
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.GradientPanel3)
        Me.Panel4.Location = New System.Drawing.Point(243, 128)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(206, 27)
        Me.Panel4.TabIndex = 69
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label5.Location = New System.Drawing.Point(0, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Armazens Virtuais"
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
        Me.GradientPanel3.Size = New System.Drawing.Size(206, 3)
        Me.GradientPanel3.TabIndex = 12
        '
        'CheckedListBox_ArmazensVirtuais
        '
        Me.CheckedListBox_ArmazensVirtuais.FormattingEnabled = True
        Me.CheckedListBox_ArmazensVirtuais.Location = New System.Drawing.Point(243, 161)
        Me.CheckedListBox_ArmazensVirtuais.Name = "CheckedListBox_ArmazensVirtuais"
        Me.CheckedListBox_ArmazensVirtuais.Size = New System.Drawing.Size(225, 154)
        Me.CheckedListBox_ArmazensVirtuais.TabIndex = 68
        '
        'frmUtilizadores
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(948, 723)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.CheckedListBox_ArmazensVirtuais)
        Me.Controls.Add(Me.TabNewDoc)
        Me.Controls.Add(Me.Grid_next)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Tv_OperacoesOpcoes)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Tb_Password)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Tb_Nome)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tb_Codigo)
        Me.Controls.Add(Me.Titulo_Codigo)
        Me.Controls.Add(Me.panelContagHeader)
        Me.Controls.Add(Me.PnlComandos)
        Me.Controls.Add(Me.bt_Lista)
        Me.Controls.Add(Me.CheckedListBox_Armazens)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUtilizadores"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.PnlComandos.ResumeLayout(False)
        Me.panelContagHeader.ResumeLayout(False)
        Me.panelContagHeader.PerformLayout()
        CType(Me.tb_Codigo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tb_Nome, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tb_Password, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.gradientPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.GradientPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.GradientPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Grid_next, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabNewDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabNewDoc.ResumeLayout(False)
        Me.TabPageAdv1.ResumeLayout(False)
        Me.TabPageAdv2.ResumeLayout(False)
        Me.TabPageAdv2.PerformLayout()
        Me.TabPageAdv3.ResumeLayout(False)
        Me.TabPageAdv3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.GradientPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckedListBox_Armazens As System.Windows.Forms.CheckedListBox
    Friend WithEvents bt_Lista As System.Windows.Forms.Button
    Friend WithEvents PnlComandos As System.Windows.Forms.Panel
    Friend WithEvents CmdConfirma As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdCancelar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdAnular As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdSair As Syncfusion.Windows.Forms.ButtonAdv
    Private WithEvents panelContagHeader As System.Windows.Forms.Panel
    Private WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents tb_Codigo As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Titulo_Codigo As System.Windows.Forms.Label
    Friend WithEvents Tb_Nome As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Tb_Password As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents Label20 As System.Windows.Forms.Label
    Private WithEvents gradientPanel5 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents GradientPanel1 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Tv_OperacoesOpcoes As System.Windows.Forms.TreeView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents GradientPanel2 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Grid_next As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents TabNewDoc As Syncfusion.Windows.Forms.Tools.TabControlAdv
    Friend WithEvents TabPageAdv1 As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents TabPageAdv2 As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents TabPageAdv3 As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents cb_Operacoes As System.Windows.Forms.ComboBox
    Friend WithEvents Cb_OrSerie As System.Windows.Forms.ComboBox
    Friend WithEvents Cb_OrTpdoc As System.Windows.Forms.ComboBox
    Friend WithEvents Cb_OrSector As System.Windows.Forms.ComboBox
    Friend WithEvents Bt_AddDoc As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents Ch_Finaliza As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_Imprime As System.Windows.Forms.CheckBox
    Friend WithEvents Ch_Ctb As System.Windows.Forms.CheckBox
    Friend WithEvents Cb_DesSerie As System.Windows.Forms.ComboBox
    Friend WithEvents Cb_DesTpDoc As System.Windows.Forms.ComboBox
    Friend WithEvents Cb_DesSector As System.Windows.Forms.ComboBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents GradientPanel3 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents CheckedListBox_ArmazensVirtuais As System.Windows.Forms.CheckedListBox
    Friend WithEvents lb_DesTpdoc As System.Windows.Forms.Label
    Friend WithEvents lb_desSector As System.Windows.Forms.Label
    Friend WithEvents lb_desSerie As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
