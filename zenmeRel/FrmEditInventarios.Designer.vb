<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditInventarios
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
        Dim MetroColorTable1 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable2 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable3 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable4 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable5 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable6 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Me.txtDescricao = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PnlComandos = New System.Windows.Forms.Panel()
        Me.CmdConfirma = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdCancelar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdAnular = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdSair = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.txtDataCriacao = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.txtDataFecho = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtLocalizacaoIni = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtLocalizacaoFin = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtQntMinimaFin = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtQntMinimaIni = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtValMinimoFin = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtValMinimoIni = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.dtpNaoContadosDesde = New Syncfusion.Windows.Forms.Tools.DateTimePickerAdv()
        Me.chkbxArtSemCtrlStock = New Syncfusion.Windows.Forms.Tools.CheckBoxAdv()
        Me.chkbxArtInativos = New Syncfusion.Windows.Forms.Tools.CheckBoxAdv()
        Me.mcbxArmazens = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.mcbxGrupos = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.mcbxFamilias = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.mcbxSubFamilias = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.mcbxArtIni = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.mcbxArtFin = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.gradientPanel5 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cbxTipo = New Syncfusion.Windows.Forms.Tools.ComboBoxAdv()
        Me.SuperToolTip1 = New Syncfusion.Windows.Forms.Tools.SuperToolTip(Me)
        CType(Me.txtDescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlComandos.SuspendLayout()
        CType(Me.txtDataCriacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDataFecho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLocalizacaoIni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLocalizacaoFin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtQntMinimaFin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtQntMinimaIni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValMinimoFin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValMinimoIni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpNaoContadosDesde, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkbxArtSemCtrlStock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkbxArtInativos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxArmazens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxGrupos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxFamilias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxSubFamilias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxArtIni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxArtFin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.gradientPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbxTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDescricao
        '
        Me.txtDescricao.BeforeTouchSize = New System.Drawing.Size(181, 21)
        Me.txtDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricao.Location = New System.Drawing.Point(119, 23)
        Me.txtDescricao.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtDescricao.Name = "txtDescricao"
        Me.txtDescricao.Size = New System.Drawing.Size(411, 21)
        Me.txtDescricao.Style = Syncfusion.Windows.Forms.Tools.TextBoxExt.theme.[Default]
        Me.txtDescricao.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(25, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Tipo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(303, 57)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Data Criação"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(303, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Data Fecho"
        '
        'PnlComandos
        '
        Me.PnlComandos.Controls.Add(Me.CmdConfirma)
        Me.PnlComandos.Controls.Add(Me.CmdCancelar)
        Me.PnlComandos.Controls.Add(Me.CmdAnular)
        Me.PnlComandos.Controls.Add(Me.CmdSair)
        Me.PnlComandos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlComandos.Location = New System.Drawing.Point(0, 396)
        Me.PnlComandos.Name = "PnlComandos"
        Me.PnlComandos.Size = New System.Drawing.Size(555, 50)
        Me.PnlComandos.TabIndex = 38
        '
        'CmdConfirma
        '
        Me.CmdConfirma.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.CmdConfirma.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.CmdConfirma.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdConfirma.ForeColor = System.Drawing.Color.White
        Me.CmdConfirma.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdConfirma.IsBackStageButton = False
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
        Me.CmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelar.ForeColor = System.Drawing.Color.White
        Me.CmdCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdCancelar.IsBackStageButton = False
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
        Me.CmdAnular.IsBackStageButton = False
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
        Me.CmdSair.IsBackStageButton = False
        Me.CmdSair.Location = New System.Drawing.Point(308, 7)
        Me.CmdSair.Name = "CmdSair"
        Me.CmdSair.Size = New System.Drawing.Size(90, 36)
        Me.CmdSair.TabIndex = 42
        Me.CmdSair.Text = "Sair"
        '
        'txtDataCriacao
        '
        Me.txtDataCriacao.BeforeTouchSize = New System.Drawing.Size(181, 21)
        Me.txtDataCriacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataCriacao.Location = New System.Drawing.Point(409, 52)
        Me.txtDataCriacao.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtDataCriacao.Name = "txtDataCriacao"
        Me.txtDataCriacao.Size = New System.Drawing.Size(121, 21)
        Me.txtDataCriacao.Style = Syncfusion.Windows.Forms.Tools.TextBoxExt.theme.[Default]
        Me.txtDataCriacao.TabIndex = 7
        '
        'txtDataFecho
        '
        Me.txtDataFecho.BeforeTouchSize = New System.Drawing.Size(181, 21)
        Me.txtDataFecho.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataFecho.Location = New System.Drawing.Point(409, 81)
        Me.txtDataFecho.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtDataFecho.Name = "txtDataFecho"
        Me.txtDataFecho.Size = New System.Drawing.Size(121, 21)
        Me.txtDataFecho.Style = Syncfusion.Windows.Forms.Tools.TextBoxExt.theme.[Default]
        Me.txtDataFecho.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(25, 57)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 15)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Armazém"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(25, 179)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 15)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Grupo"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(25, 205)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 15)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Familia"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(25, 231)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(74, 15)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Sub-Familia"
        '
        'txtLocalizacaoIni
        '
        Me.txtLocalizacaoIni.BeforeTouchSize = New System.Drawing.Size(181, 21)
        Me.txtLocalizacaoIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocalizacaoIni.Location = New System.Drawing.Point(119, 271)
        Me.txtLocalizacaoIni.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtLocalizacaoIni.Name = "txtLocalizacaoIni"
        Me.txtLocalizacaoIni.Size = New System.Drawing.Size(181, 21)
        Me.txtLocalizacaoIni.Style = Syncfusion.Windows.Forms.Tools.TextBoxExt.theme.[Default]
        Me.txtLocalizacaoIni.TabIndex = 24
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(25, 275)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 15)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Localização"
        '
        'txtLocalizacaoFin
        '
        Me.txtLocalizacaoFin.BeforeTouchSize = New System.Drawing.Size(181, 21)
        Me.txtLocalizacaoFin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocalizacaoFin.Location = New System.Drawing.Point(349, 271)
        Me.txtLocalizacaoFin.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtLocalizacaoFin.Name = "txtLocalizacaoFin"
        Me.txtLocalizacaoFin.Size = New System.Drawing.Size(181, 21)
        Me.txtLocalizacaoFin.Style = Syncfusion.Windows.Forms.Tools.TextBoxExt.theme.[Default]
        Me.txtLocalizacaoFin.TabIndex = 26
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(314, 275)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(14, 15)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "a"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(314, 300)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(14, 15)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "a"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(25, 300)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 15)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "Artigo"
        '
        'txtQntMinimaFin
        '
        Me.txtQntMinimaFin.BeforeTouchSize = New System.Drawing.Size(181, 21)
        Me.txtQntMinimaFin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQntMinimaFin.Location = New System.Drawing.Point(349, 324)
        Me.txtQntMinimaFin.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtQntMinimaFin.Name = "txtQntMinimaFin"
        Me.txtQntMinimaFin.Size = New System.Drawing.Size(181, 21)
        Me.txtQntMinimaFin.Style = Syncfusion.Windows.Forms.Tools.TextBoxExt.theme.[Default]
        Me.txtQntMinimaFin.TabIndex = 34
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(314, 326)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(14, 15)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "a"
        '
        'txtQntMinimaIni
        '
        Me.txtQntMinimaIni.BeforeTouchSize = New System.Drawing.Size(181, 21)
        Me.txtQntMinimaIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQntMinimaIni.Location = New System.Drawing.Point(119, 324)
        Me.txtQntMinimaIni.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtQntMinimaIni.Name = "txtQntMinimaIni"
        Me.txtQntMinimaIni.Size = New System.Drawing.Size(181, 21)
        Me.txtQntMinimaIni.Style = Syncfusion.Windows.Forms.Tools.TextBoxExt.theme.[Default]
        Me.txtQntMinimaIni.TabIndex = 32
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(25, 326)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 15)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Quant. minima"
        '
        'txtValMinimoFin
        '
        Me.txtValMinimoFin.BeforeTouchSize = New System.Drawing.Size(181, 21)
        Me.txtValMinimoFin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValMinimoFin.Location = New System.Drawing.Point(349, 349)
        Me.txtValMinimoFin.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtValMinimoFin.Name = "txtValMinimoFin"
        Me.txtValMinimoFin.Size = New System.Drawing.Size(181, 21)
        Me.txtValMinimoFin.Style = Syncfusion.Windows.Forms.Tools.TextBoxExt.theme.[Default]
        Me.txtValMinimoFin.TabIndex = 38
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(314, 350)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(14, 15)
        Me.Label17.TabIndex = 37
        Me.Label17.Text = "a"
        '
        'txtValMinimoIni
        '
        Me.txtValMinimoIni.BeforeTouchSize = New System.Drawing.Size(181, 21)
        Me.txtValMinimoIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValMinimoIni.Location = New System.Drawing.Point(119, 349)
        Me.txtValMinimoIni.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtValMinimoIni.Name = "txtValMinimoIni"
        Me.txtValMinimoIni.Size = New System.Drawing.Size(181, 21)
        Me.txtValMinimoIni.Style = Syncfusion.Windows.Forms.Tools.TextBoxExt.theme.[Default]
        Me.txtValMinimoIni.TabIndex = 36
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(25, 350)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 15)
        Me.Label18.TabIndex = 35
        Me.Label18.Text = "Valor minimo"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(262, 179)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(158, 15)
        Me.Label19.TabIndex = 19
        Me.Label19.Text = "Artigos não contados desde"
        Me.Label19.Visible = False
        '
        'dtpNaoContadosDesde
        '
        Me.dtpNaoContadosDesde.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.dtpNaoContadosDesde.BorderColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.dtpNaoContadosDesde.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dtpNaoContadosDesde.CalendarSize = New System.Drawing.Size(189, 176)
        Me.dtpNaoContadosDesde.CalendarTitleBackColor = System.Drawing.Color.White
        Me.dtpNaoContadosDesde.Checked = False
        Me.dtpNaoContadosDesde.DropDownImage = Nothing
        Me.dtpNaoContadosDesde.DropDownNormalColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.dtpNaoContadosDesde.DropDownPressedColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.dtpNaoContadosDesde.DropDownSelectedColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.dtpNaoContadosDesde.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpNaoContadosDesde.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpNaoContadosDesde.Location = New System.Drawing.Point(424, 177)
        Me.dtpNaoContadosDesde.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.dtpNaoContadosDesde.MinValue = New Date(CType(0, Long))
        Me.dtpNaoContadosDesde.Name = "dtpNaoContadosDesde"
        Me.dtpNaoContadosDesde.Size = New System.Drawing.Size(106, 20)
        Me.dtpNaoContadosDesde.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.dtpNaoContadosDesde.TabIndex = 20
        Me.dtpNaoContadosDesde.Value = New Date(2020, 8, 19, 17, 9, 58, 375)
        Me.dtpNaoContadosDesde.Visible = False
        '
        'chkbxArtSemCtrlStock
        '
        Me.chkbxArtSemCtrlStock.BeforeTouchSize = New System.Drawing.Size(212, 21)
        Me.chkbxArtSemCtrlStock.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkbxArtSemCtrlStock.Location = New System.Drawing.Point(262, 203)
        Me.chkbxArtSemCtrlStock.MetroColor = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.chkbxArtSemCtrlStock.Name = "chkbxArtSemCtrlStock"
        Me.chkbxArtSemCtrlStock.Size = New System.Drawing.Size(212, 21)
        Me.chkbxArtSemCtrlStock.Style = Syncfusion.Windows.Forms.Tools.CheckBoxAdvStyle.Metro
        Me.chkbxArtSemCtrlStock.TabIndex = 21
        Me.chkbxArtSemCtrlStock.Text = "Artigos sem controlo de stock"
        Me.chkbxArtSemCtrlStock.ThemesEnabled = False
        '
        'chkbxArtInativos
        '
        Me.chkbxArtInativos.BeforeTouchSize = New System.Drawing.Size(212, 21)
        Me.chkbxArtInativos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkbxArtInativos.Location = New System.Drawing.Point(262, 230)
        Me.chkbxArtInativos.MetroColor = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.chkbxArtInativos.Name = "chkbxArtInativos"
        Me.chkbxArtInativos.Size = New System.Drawing.Size(212, 21)
        Me.chkbxArtInativos.Style = Syncfusion.Windows.Forms.Tools.CheckBoxAdvStyle.Metro
        Me.chkbxArtInativos.TabIndex = 22
        Me.chkbxArtInativos.Text = "Artigos inativos"
        Me.chkbxArtInativos.ThemesEnabled = False
        '
        'mcbxArmazens
        '
        Me.mcbxArmazens.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxArmazens.BackColor = System.Drawing.Color.White
        Me.mcbxArmazens.BeforeTouchSize = New System.Drawing.Size(142, 23)
        Me.mcbxArmazens.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.[Default]
        Me.mcbxArmazens.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxArmazens.Location = New System.Drawing.Point(119, 52)
        Me.mcbxArmazens.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxArmazens.Name = "mcbxArmazens"
        MetroColorTable1.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable1.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable1.ArrowInActive = System.Drawing.Color.White
        MetroColorTable1.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable1.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable1.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable1.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable1.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable1.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable1.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable1.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable1.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable1.ThumbInActive = System.Drawing.Color.White
        MetroColorTable1.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable1.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable1.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable1.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable1.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxArmazens.ScrollMetroColorTable = MetroColorTable1
        Me.mcbxArmazens.Size = New System.Drawing.Size(142, 23)
        Me.mcbxArmazens.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxArmazens.TabIndex = 3
        '
        'mcbxGrupos
        '
        Me.mcbxGrupos.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxGrupos.BackColor = System.Drawing.Color.White
        Me.mcbxGrupos.BeforeTouchSize = New System.Drawing.Size(121, 23)
        Me.mcbxGrupos.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.[Default]
        Me.mcbxGrupos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxGrupos.Location = New System.Drawing.Point(119, 177)
        Me.mcbxGrupos.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxGrupos.Name = "mcbxGrupos"
        MetroColorTable2.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable2.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable2.ArrowInActive = System.Drawing.Color.White
        MetroColorTable2.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable2.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable2.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable2.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable2.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable2.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable2.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable2.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable2.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable2.ThumbInActive = System.Drawing.Color.White
        MetroColorTable2.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable2.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable2.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable2.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable2.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxGrupos.ScrollMetroColorTable = MetroColorTable2
        Me.mcbxGrupos.Size = New System.Drawing.Size(121, 23)
        Me.mcbxGrupos.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxGrupos.TabIndex = 14
        '
        'mcbxFamilias
        '
        Me.mcbxFamilias.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxFamilias.BackColor = System.Drawing.Color.White
        Me.mcbxFamilias.BeforeTouchSize = New System.Drawing.Size(121, 23)
        Me.mcbxFamilias.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.[Default]
        Me.mcbxFamilias.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxFamilias.Location = New System.Drawing.Point(119, 203)
        Me.mcbxFamilias.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxFamilias.Name = "mcbxFamilias"
        MetroColorTable3.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable3.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable3.ArrowInActive = System.Drawing.Color.White
        MetroColorTable3.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable3.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable3.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable3.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable3.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable3.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable3.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable3.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable3.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable3.ThumbInActive = System.Drawing.Color.White
        MetroColorTable3.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable3.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable3.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable3.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable3.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxFamilias.ScrollMetroColorTable = MetroColorTable3
        Me.mcbxFamilias.Size = New System.Drawing.Size(121, 23)
        Me.mcbxFamilias.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxFamilias.TabIndex = 16
        '
        'mcbxSubFamilias
        '
        Me.mcbxSubFamilias.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxSubFamilias.BackColor = System.Drawing.Color.White
        Me.mcbxSubFamilias.BeforeTouchSize = New System.Drawing.Size(121, 23)
        Me.mcbxSubFamilias.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.[Default]
        Me.mcbxSubFamilias.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxSubFamilias.Location = New System.Drawing.Point(119, 229)
        Me.mcbxSubFamilias.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxSubFamilias.Name = "mcbxSubFamilias"
        MetroColorTable4.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable4.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable4.ArrowInActive = System.Drawing.Color.White
        MetroColorTable4.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable4.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable4.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable4.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable4.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable4.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable4.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable4.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable4.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable4.ThumbInActive = System.Drawing.Color.White
        MetroColorTable4.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable4.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable4.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable4.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable4.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxSubFamilias.ScrollMetroColorTable = MetroColorTable4
        Me.mcbxSubFamilias.Size = New System.Drawing.Size(121, 23)
        Me.mcbxSubFamilias.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxSubFamilias.TabIndex = 18
        '
        'mcbxArtIni
        '
        Me.mcbxArtIni.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxArtIni.BackColor = System.Drawing.Color.White
        Me.mcbxArtIni.BeforeTouchSize = New System.Drawing.Size(181, 23)
        Me.mcbxArtIni.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.[Default]
        Me.mcbxArtIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxArtIni.Location = New System.Drawing.Point(119, 296)
        Me.mcbxArtIni.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxArtIni.Name = "mcbxArtIni"
        MetroColorTable5.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable5.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable5.ArrowInActive = System.Drawing.Color.White
        MetroColorTable5.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable5.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable5.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable5.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable5.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable5.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable5.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable5.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable5.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable5.ThumbInActive = System.Drawing.Color.White
        MetroColorTable5.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable5.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable5.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable5.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable5.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxArtIni.ScrollMetroColorTable = MetroColorTable5
        Me.mcbxArtIni.Size = New System.Drawing.Size(181, 23)
        Me.mcbxArtIni.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxArtIni.TabIndex = 28
        '
        'mcbxArtFin
        '
        Me.mcbxArtFin.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxArtFin.BackColor = System.Drawing.Color.White
        Me.mcbxArtFin.BeforeTouchSize = New System.Drawing.Size(181, 23)
        Me.mcbxArtFin.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.[Default]
        Me.mcbxArtFin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxArtFin.Location = New System.Drawing.Point(349, 296)
        Me.mcbxArtFin.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxArtFin.Name = "mcbxArtFin"
        MetroColorTable6.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable6.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable6.ArrowInActive = System.Drawing.Color.White
        MetroColorTable6.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable6.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable6.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable6.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable6.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable6.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable6.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable6.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable6.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable6.ThumbInActive = System.Drawing.Color.White
        MetroColorTable6.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable6.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable6.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable6.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable6.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxArtFin.ScrollMetroColorTable = MetroColorTable6
        Me.mcbxArtFin.Size = New System.Drawing.Size(181, 23)
        Me.mcbxArtFin.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxArtFin.TabIndex = 30
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.gradientPanel5)
        Me.Panel1.Location = New System.Drawing.Point(22, 135)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(508, 27)
        Me.Panel1.TabIndex = 10
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label20.Location = New System.Drawing.Point(0, 8)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(157, 16)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Gama de Artigos a incluir"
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
        Me.gradientPanel5.Size = New System.Drawing.Size(508, 3)
        Me.gradientPanel5.TabIndex = 12
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(25, 23)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(62, 15)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Descrição"
        '
        'cbxTipo
        '
        Me.cbxTipo.BackColor = System.Drawing.Color.White
        Me.cbxTipo.BeforeTouchSize = New System.Drawing.Size(142, 23)
        Me.cbxTipo.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.[Default]
        Me.cbxTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxTipo.Location = New System.Drawing.Point(119, 81)
        Me.cbxTipo.Name = "cbxTipo"
        Me.cbxTipo.Size = New System.Drawing.Size(142, 23)
        Me.cbxTipo.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.cbxTipo.TabIndex = 5
        '
        'SuperToolTip1
        '
        Me.SuperToolTip1.MetroColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(218, Byte), Integer))
        '
        'FrmEditInventarios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 446)
        Me.Controls.Add(Me.cbxTipo)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.mcbxArtFin)
        Me.Controls.Add(Me.mcbxArtIni)
        Me.Controls.Add(Me.mcbxSubFamilias)
        Me.Controls.Add(Me.mcbxFamilias)
        Me.Controls.Add(Me.mcbxGrupos)
        Me.Controls.Add(Me.mcbxArmazens)
        Me.Controls.Add(Me.chkbxArtInativos)
        Me.Controls.Add(Me.chkbxArtSemCtrlStock)
        Me.Controls.Add(Me.dtpNaoContadosDesde)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtValMinimoFin)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtValMinimoIni)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtQntMinimaFin)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtQntMinimaIni)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.txtLocalizacaoFin)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtLocalizacaoIni)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtDataFecho)
        Me.Controls.Add(Me.txtDataCriacao)
        Me.Controls.Add(Me.PnlComandos)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDescricao)
        Me.Controls.Add(Me.Label21)
        Me.KeyPreview = True
        Me.Name = "FrmEditInventarios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preparações de Inventários"
        CType(Me.txtDescricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlComandos.ResumeLayout(False)
        CType(Me.txtDataCriacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDataFecho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLocalizacaoIni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLocalizacaoFin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtQntMinimaFin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtQntMinimaIni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValMinimoFin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValMinimoIni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpNaoContadosDesde, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkbxArtSemCtrlStock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkbxArtInativos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxArmazens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxGrupos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxFamilias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxSubFamilias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxArtIni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxArtFin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.gradientPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbxTipo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDescricao As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PnlComandos As System.Windows.Forms.Panel
    Friend WithEvents CmdConfirma As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdCancelar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdAnular As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdSair As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents txtDataCriacao As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents txtDataFecho As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtLocalizacaoIni As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtLocalizacaoFin As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtQntMinimaFin As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtQntMinimaIni As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtValMinimoFin As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtValMinimoIni As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents dtpNaoContadosDesde As Syncfusion.Windows.Forms.Tools.DateTimePickerAdv
    Friend WithEvents chkbxArtSemCtrlStock As Syncfusion.Windows.Forms.Tools.CheckBoxAdv
    Friend WithEvents chkbxArtInativos As Syncfusion.Windows.Forms.Tools.CheckBoxAdv
    Friend WithEvents mcbxArmazens As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents mcbxGrupos As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents mcbxFamilias As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents mcbxSubFamilias As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents mcbxArtIni As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents mcbxArtFin As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents Label20 As System.Windows.Forms.Label

    Private WithEvents gradientPanel5 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cbxTipo As Syncfusion.Windows.Forms.Tools.ComboBoxAdv
    Friend WithEvents SuperToolTip1 As Syncfusion.Windows.Forms.Tools.SuperToolTip
End Class
