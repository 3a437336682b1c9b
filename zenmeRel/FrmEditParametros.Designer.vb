<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditParametros
    Inherits System.Windows.Forms.Form

    'Windows Form overrides dispose to clean up the component list.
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
        Dim MetroColorTable7 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable8 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable9 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable10 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable11 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim MetroColorTable12 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEditParametros))
        Dim MetroColorTable13 As Syncfusion.Windows.Forms.MetroColorTable = New Syncfusion.Windows.Forms.MetroColorTable()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.gradientPanel5 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GradientPanel1 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GradientPanel2 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.mcbxInvIniTpDoc = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.mcbxInvIniSerie = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.mcbxInvIniSector = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GradientPanel3 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.mcbxInvAcSector = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.mcbxInvAcSerie = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.mcbxInvAcTpDoc = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.mcbxInvSobSector = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.mcbxInvSobSerie = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.mcbxInvSobTpDoc = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GradientPanel4 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.mcbxInvQueSector = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.mcbxInvQueSerie = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.mcbxInvQueTpDoc = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GradientPanel6 = New Syncfusion.Windows.Forms.Tools.GradientPanel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.PnlComandos = New System.Windows.Forms.Panel()
        Me.CmdGravar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdCancelar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.txtMaxLinhas = New Syncfusion.Windows.Forms.Tools.IntegerTextBox()
        Me.SuperToolTip1 = New Syncfusion.Windows.Forms.Tools.SuperToolTip(Me)
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.panelContagHeader = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.mcbxInvAcValorizacao = New Syncfusion.Windows.Forms.Tools.MultiColumnComboBox()
        Me.chkbxGeraMovimentos = New Syncfusion.Windows.Forms.Tools.CheckBoxAdv()
        Me.chkbxGeraMovPelaDiferenca = New Syncfusion.Windows.Forms.Tools.CheckBoxAdv()
        Me.Panel1.SuspendLayout()
        CType(Me.gradientPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.GradientPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.GradientPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvIniTpDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvIniSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvIniSector, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        CType(Me.GradientPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvAcSector, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvAcSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvAcTpDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvSobSector, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvSobSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvSobTpDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.GradientPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvQueSector, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvQueSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mcbxInvQueTpDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        CType(Me.GradientPanel6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlComandos.SuspendLayout()
        CType(Me.txtMaxLinhas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelContagHeader.SuspendLayout()
        CType(Me.mcbxInvAcValorizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkbxGeraMovimentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkbxGeraMovPelaDiferenca, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.gradientPanel5)
        Me.Panel1.Location = New System.Drawing.Point(12, 50)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(950, 27)
        Me.Panel1.TabIndex = 11
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label20.Location = New System.Drawing.Point(0, 8)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(103, 16)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Inventário Inicial"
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
        Me.gradientPanel5.Size = New System.Drawing.Size(950, 3)
        Me.gradientPanel5.TabIndex = 12
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.GradientPanel1)
        Me.Panel2.Location = New System.Drawing.Point(12, 210)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(950, 27)
        Me.Panel2.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(0, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Acerto de Inventário"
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
        Me.GradientPanel1.Size = New System.Drawing.Size(950, 3)
        Me.GradientPanel1.TabIndex = 12
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.GradientPanel2)
        Me.Panel3.Location = New System.Drawing.Point(15, 420)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(947, 27)
        Me.Panel3.TabIndex = 13
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.Location = New System.Drawing.Point(0, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Documentos"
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
        Me.GradientPanel2.Size = New System.Drawing.Size(947, 3)
        Me.GradientPanel2.TabIndex = 12
        '
        'mcbxInvIniTpDoc
        '
        Me.mcbxInvIniTpDoc.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvIniTpDoc.BackColor = System.Drawing.Color.White
        Me.mcbxInvIniTpDoc.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvIniTpDoc.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvIniTpDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvIniTpDoc.Location = New System.Drawing.Point(114, 96)
        Me.mcbxInvIniTpDoc.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvIniTpDoc.Name = "mcbxInvIniTpDoc"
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
        Me.mcbxInvIniTpDoc.ScrollMetroColorTable = MetroColorTable1
        Me.mcbxInvIniTpDoc.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvIniTpDoc.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvIniTpDoc.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(32, 101)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 15)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Documento"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(32, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 15)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Série"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(32, 158)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 15)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Sector"
        '
        'mcbxInvIniSerie
        '
        Me.mcbxInvIniSerie.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvIniSerie.BackColor = System.Drawing.Color.White
        Me.mcbxInvIniSerie.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvIniSerie.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvIniSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvIniSerie.Location = New System.Drawing.Point(114, 125)
        Me.mcbxInvIniSerie.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvIniSerie.Name = "mcbxInvIniSerie"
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
        Me.mcbxInvIniSerie.ScrollMetroColorTable = MetroColorTable2
        Me.mcbxInvIniSerie.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvIniSerie.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvIniSerie.TabIndex = 5
        '
        'mcbxInvIniSector
        '
        Me.mcbxInvIniSector.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvIniSector.BackColor = System.Drawing.Color.White
        Me.mcbxInvIniSector.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvIniSector.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvIniSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvIniSector.Location = New System.Drawing.Point(114, 154)
        Me.mcbxInvIniSector.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvIniSector.Name = "mcbxInvIniSector"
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
        Me.mcbxInvIniSector.ScrollMetroColorTable = MetroColorTable3
        Me.mcbxInvIniSector.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvIniSector.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvIniSector.TabIndex = 6
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.GradientPanel3)
        Me.Panel4.Location = New System.Drawing.Point(32, 253)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(300, 27)
        Me.Panel4.TabIndex = 21
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label5.Location = New System.Drawing.Point(0, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Acerto"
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
        Me.GradientPanel3.Size = New System.Drawing.Size(300, 3)
        Me.GradientPanel3.TabIndex = 12
        '
        'mcbxInvAcSector
        '
        Me.mcbxInvAcSector.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvAcSector.BackColor = System.Drawing.Color.White
        Me.mcbxInvAcSector.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvAcSector.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvAcSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvAcSector.Location = New System.Drawing.Point(114, 357)
        Me.mcbxInvAcSector.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvAcSector.Name = "mcbxInvAcSector"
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
        Me.mcbxInvAcSector.ScrollMetroColorTable = MetroColorTable4
        Me.mcbxInvAcSector.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvAcSector.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvAcSector.TabIndex = 9
        '
        'mcbxInvAcSerie
        '
        Me.mcbxInvAcSerie.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvAcSerie.BackColor = System.Drawing.Color.White
        Me.mcbxInvAcSerie.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvAcSerie.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvAcSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvAcSerie.Location = New System.Drawing.Point(114, 328)
        Me.mcbxInvAcSerie.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvAcSerie.Name = "mcbxInvAcSerie"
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
        Me.mcbxInvAcSerie.ScrollMetroColorTable = MetroColorTable5
        Me.mcbxInvAcSerie.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvAcSerie.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvAcSerie.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(32, 361)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 15)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Sector"
        '
        'mcbxInvAcTpDoc
        '
        Me.mcbxInvAcTpDoc.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvAcTpDoc.BackColor = System.Drawing.Color.White
        Me.mcbxInvAcTpDoc.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvAcTpDoc.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvAcTpDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvAcTpDoc.Location = New System.Drawing.Point(114, 299)
        Me.mcbxInvAcTpDoc.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvAcTpDoc.Name = "mcbxInvAcTpDoc"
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
        Me.mcbxInvAcTpDoc.ScrollMetroColorTable = MetroColorTable6
        Me.mcbxInvAcTpDoc.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvAcTpDoc.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvAcTpDoc.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(32, 304)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 15)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Documento"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(32, 332)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(36, 15)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Série"
        '
        'mcbxInvSobSector
        '
        Me.mcbxInvSobSector.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvSobSector.BackColor = System.Drawing.Color.White
        Me.mcbxInvSobSector.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvSobSector.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvSobSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvSobSector.Location = New System.Drawing.Point(425, 357)
        Me.mcbxInvSobSector.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvSobSector.Name = "mcbxInvSobSector"
        MetroColorTable7.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable7.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable7.ArrowInActive = System.Drawing.Color.White
        MetroColorTable7.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable7.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable7.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable7.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable7.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable7.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable7.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable7.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable7.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable7.ThumbInActive = System.Drawing.Color.White
        MetroColorTable7.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable7.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable7.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable7.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable7.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxInvSobSector.ScrollMetroColorTable = MetroColorTable7
        Me.mcbxInvSobSector.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvSobSector.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvSobSector.TabIndex = 12
        '
        'mcbxInvSobSerie
        '
        Me.mcbxInvSobSerie.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvSobSerie.BackColor = System.Drawing.Color.White
        Me.mcbxInvSobSerie.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvSobSerie.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvSobSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvSobSerie.Location = New System.Drawing.Point(425, 328)
        Me.mcbxInvSobSerie.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvSobSerie.Name = "mcbxInvSobSerie"
        MetroColorTable8.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable8.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable8.ArrowInActive = System.Drawing.Color.White
        MetroColorTable8.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable8.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable8.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable8.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable8.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable8.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable8.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable8.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable8.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable8.ThumbInActive = System.Drawing.Color.White
        MetroColorTable8.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable8.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable8.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable8.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable8.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxInvSobSerie.ScrollMetroColorTable = MetroColorTable8
        Me.mcbxInvSobSerie.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvSobSerie.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvSobSerie.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(343, 361)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(42, 15)
        Me.Label10.TabIndex = 32
        Me.Label10.Text = "Sector"
        '
        'mcbxInvSobTpDoc
        '
        Me.mcbxInvSobTpDoc.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvSobTpDoc.BackColor = System.Drawing.Color.White
        Me.mcbxInvSobTpDoc.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvSobTpDoc.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvSobTpDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvSobTpDoc.Location = New System.Drawing.Point(425, 299)
        Me.mcbxInvSobTpDoc.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvSobTpDoc.Name = "mcbxInvSobTpDoc"
        MetroColorTable9.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable9.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable9.ArrowInActive = System.Drawing.Color.White
        MetroColorTable9.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable9.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable9.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable9.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable9.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable9.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable9.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable9.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable9.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable9.ThumbInActive = System.Drawing.Color.White
        MetroColorTable9.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable9.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable9.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable9.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable9.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxInvSobTpDoc.ScrollMetroColorTable = MetroColorTable9
        Me.mcbxInvSobTpDoc.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvSobTpDoc.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvSobTpDoc.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(343, 304)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(71, 15)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Documento"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(343, 332)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(36, 15)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Série"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label13)
        Me.Panel5.Controls.Add(Me.GradientPanel4)
        Me.Panel5.Location = New System.Drawing.Point(343, 253)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(300, 27)
        Me.Panel5.TabIndex = 28
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label13.Location = New System.Drawing.Point(0, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 16)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "Sobras"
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
        Me.GradientPanel4.Size = New System.Drawing.Size(300, 3)
        Me.GradientPanel4.TabIndex = 12
        '
        'mcbxInvQueSector
        '
        Me.mcbxInvQueSector.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvQueSector.BackColor = System.Drawing.Color.White
        Me.mcbxInvQueSector.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvQueSector.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvQueSector.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvQueSector.Location = New System.Drawing.Point(744, 357)
        Me.mcbxInvQueSector.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvQueSector.Name = "mcbxInvQueSector"
        MetroColorTable10.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable10.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable10.ArrowInActive = System.Drawing.Color.White
        MetroColorTable10.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable10.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable10.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable10.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable10.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable10.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable10.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable10.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable10.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable10.ThumbInActive = System.Drawing.Color.White
        MetroColorTable10.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable10.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable10.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable10.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable10.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxInvQueSector.ScrollMetroColorTable = MetroColorTable10
        Me.mcbxInvQueSector.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvQueSector.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvQueSector.TabIndex = 15
        '
        'mcbxInvQueSerie
        '
        Me.mcbxInvQueSerie.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvQueSerie.BackColor = System.Drawing.Color.White
        Me.mcbxInvQueSerie.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvQueSerie.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvQueSerie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvQueSerie.Location = New System.Drawing.Point(744, 328)
        Me.mcbxInvQueSerie.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvQueSerie.Name = "mcbxInvQueSerie"
        MetroColorTable11.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable11.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable11.ArrowInActive = System.Drawing.Color.White
        MetroColorTable11.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable11.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable11.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable11.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable11.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable11.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable11.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable11.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable11.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable11.ThumbInActive = System.Drawing.Color.White
        MetroColorTable11.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable11.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable11.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable11.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable11.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxInvQueSerie.ScrollMetroColorTable = MetroColorTable11
        Me.mcbxInvQueSerie.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvQueSerie.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvQueSerie.TabIndex = 14
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(663, 361)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(42, 15)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "Sector"
        '
        'mcbxInvQueTpDoc
        '
        Me.mcbxInvQueTpDoc.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvQueTpDoc.BackColor = System.Drawing.Color.White
        Me.mcbxInvQueTpDoc.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvQueTpDoc.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvQueTpDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvQueTpDoc.Location = New System.Drawing.Point(744, 299)
        Me.mcbxInvQueTpDoc.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvQueTpDoc.Name = "mcbxInvQueTpDoc"
        MetroColorTable12.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable12.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable12.ArrowInActive = System.Drawing.Color.White
        MetroColorTable12.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable12.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable12.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable12.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable12.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable12.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable12.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable12.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable12.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable12.ThumbInActive = System.Drawing.Color.White
        MetroColorTable12.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable12.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable12.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable12.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable12.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxInvQueTpDoc.ScrollMetroColorTable = MetroColorTable12
        Me.mcbxInvQueTpDoc.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvQueTpDoc.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvQueTpDoc.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(663, 304)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(71, 15)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "Documento"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(663, 332)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(36, 15)
        Me.Label16.TabIndex = 38
        Me.Label16.Text = "Série"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label17)
        Me.Panel6.Controls.Add(Me.GradientPanel6)
        Me.Panel6.Location = New System.Drawing.Point(663, 253)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(300, 27)
        Me.Panel6.TabIndex = 35
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label17.Location = New System.Drawing.Point(0, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 16)
        Me.Label17.TabIndex = 11
        Me.Label17.Text = "Quebras"
        '
        'GradientPanel6
        '
        Me.GradientPanel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel6.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.GradientPanel6.BorderColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.GradientPanel6.BorderSides = System.Windows.Forms.Border3DSide.Top
        Me.GradientPanel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.GradientPanel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GradientPanel6.Location = New System.Drawing.Point(0, 24)
        Me.GradientPanel6.Name = "GradientPanel6"
        Me.GradientPanel6.Size = New System.Drawing.Size(300, 3)
        Me.GradientPanel6.TabIndex = 12
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(29, 464)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(74, 15)
        Me.Label21.TabIndex = 42
        Me.Label21.Text = "Máx. Linhas"
        '
        'PnlComandos
        '
        Me.PnlComandos.Controls.Add(Me.CmdGravar)
        Me.PnlComandos.Controls.Add(Me.CmdCancelar)
        Me.PnlComandos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlComandos.Location = New System.Drawing.Point(0, 500)
        Me.PnlComandos.Name = "PnlComandos"
        Me.PnlComandos.Size = New System.Drawing.Size(1002, 50)
        Me.PnlComandos.TabIndex = 44
        '
        'CmdGravar
        '
        Me.CmdGravar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.CmdGravar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.CmdGravar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdGravar.ForeColor = System.Drawing.Color.White
        Me.CmdGravar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdGravar.IsBackStageButton = False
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
        Me.CmdCancelar.IsBackStageButton = False
        Me.CmdCancelar.Location = New System.Drawing.Point(120, 7)
        Me.CmdCancelar.Name = "CmdCancelar"
        Me.CmdCancelar.Size = New System.Drawing.Size(90, 36)
        Me.CmdCancelar.TabIndex = 18
        Me.CmdCancelar.Text = "Cancelar"
        '
        'txtMaxLinhas
        '
        Me.txtMaxLinhas.BeforeTouchSize = New System.Drawing.Size(218, 21)
        Me.txtMaxLinhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.txtMaxLinhas.IntegerValue = CType(200, Long)
        Me.txtMaxLinhas.Location = New System.Drawing.Point(114, 461)
        Me.txtMaxLinhas.MaxValue = CType(9999, Long)
        Me.txtMaxLinhas.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtMaxLinhas.MinValue = CType(1, Long)
        Me.txtMaxLinhas.Name = "txtMaxLinhas"
        Me.txtMaxLinhas.NullString = ""
        Me.txtMaxLinhas.Size = New System.Drawing.Size(218, 21)
        Me.txtMaxLinhas.TabIndex = 16
        Me.txtMaxLinhas.Text = "200"
        '
        'SuperToolTip1
        '
        Me.SuperToolTip1.MetroColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(218, Byte), Integer))
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList1.Images.SetKeyName(0, "information 16x16.png")
        Me.imageList1.Images.SetKeyName(1, "Aviso 16x16.png")
        Me.imageList1.Images.SetKeyName(2, "Erro 16x16.png")
        Me.imageList1.Images.SetKeyName(3, "if_Info_Circle_Symbol_Information_Letter_1396823 16x16.png")
        Me.imageList1.Images.SetKeyName(4, "if_Error_381599 16x16.png")
        Me.imageList1.Images.SetKeyName(5, "if_weather_48_2682803 16x16.png")
        '
        'panelContagHeader
        '
        Me.panelContagHeader.BackColor = System.Drawing.Color.White
        Me.panelContagHeader.Controls.Add(Me.Label18)
        Me.panelContagHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelContagHeader.Location = New System.Drawing.Point(0, 0)
        Me.panelContagHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.panelContagHeader.Name = "panelContagHeader"
        Me.panelContagHeader.Size = New System.Drawing.Size(1002, 36)
        Me.panelContagHeader.TabIndex = 0
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label18.ImageIndex = 0
        Me.Label18.ImageList = Me.imageList1
        Me.Label18.Location = New System.Drawing.Point(21, 9)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(192, 17)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "     Configuração de Inventários"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(343, 464)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(64, 15)
        Me.Label19.TabIndex = 45
        Me.Label19.Text = "Val. Acerto"
        '
        'mcbxInvAcValorizacao
        '
        Me.mcbxInvAcValorizacao.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvAcValorizacao.BackColor = System.Drawing.Color.White
        Me.mcbxInvAcValorizacao.BeforeTouchSize = New System.Drawing.Size(218, 23)
        Me.mcbxInvAcValorizacao.FlatStyle = Syncfusion.Windows.Forms.Tools.ComboFlatStyle.Standard
        Me.mcbxInvAcValorizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mcbxInvAcValorizacao.Location = New System.Drawing.Point(425, 459)
        Me.mcbxInvAcValorizacao.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.mcbxInvAcValorizacao.MultiColumn = False
        Me.mcbxInvAcValorizacao.Name = "mcbxInvAcValorizacao"
        MetroColorTable13.ArrowChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable13.ArrowCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable13.ArrowInActive = System.Drawing.Color.White
        MetroColorTable13.ArrowNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable13.ArrowNormalBackGround = System.Drawing.Color.Empty
        MetroColorTable13.ArrowNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable13.ArrowPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable13.ArrowPushedBackGround = System.Drawing.Color.Empty
        MetroColorTable13.ArrowPushedBorderColor = System.Drawing.Color.Empty
        MetroColorTable13.ScrollerBackground = System.Drawing.Color.White
        MetroColorTable13.ThumbChecked = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        MetroColorTable13.ThumbCheckedBorderColor = System.Drawing.Color.Empty
        MetroColorTable13.ThumbInActive = System.Drawing.Color.White
        MetroColorTable13.ThumbNormal = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer), CType(CType(198, Byte), Integer))
        MetroColorTable13.ThumbNormalBorderColor = System.Drawing.Color.Empty
        MetroColorTable13.ThumbPushed = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(90, Byte), Integer))
        MetroColorTable13.ThumbPushedBorder = System.Drawing.Color.Empty
        MetroColorTable13.ThumbPushedBorderColor = System.Drawing.Color.Empty
        Me.mcbxInvAcValorizacao.ScrollMetroColorTable = MetroColorTable13
        Me.mcbxInvAcValorizacao.ShowColumnHeader = False
        Me.mcbxInvAcValorizacao.Size = New System.Drawing.Size(218, 23)
        Me.mcbxInvAcValorizacao.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.mcbxInvAcValorizacao.TabIndex = 46
        '
        'chkbxGeraMovimentos
        '
        Me.chkbxGeraMovimentos.BeforeTouchSize = New System.Drawing.Size(296, 21)
        Me.chkbxGeraMovimentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkbxGeraMovimentos.Location = New System.Drawing.Point(666, 460)
        Me.chkbxGeraMovimentos.MetroColor = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.chkbxGeraMovimentos.Name = "chkbxGeraMovimentos"
        Me.chkbxGeraMovimentos.Size = New System.Drawing.Size(296, 21)
        Me.chkbxGeraMovimentos.Style = Syncfusion.Windows.Forms.Tools.CheckBoxAdvStyle.Metro
        Me.chkbxGeraMovimentos.TabIndex = 47
        Me.chkbxGeraMovimentos.Text = "Gera movimentos em Contagem = Existência"
        Me.chkbxGeraMovimentos.ThemesEnabled = False
        '
        'chkbxGeraMovPelaDiferenca
        '
        Me.chkbxGeraMovPelaDiferenca.BeforeTouchSize = New System.Drawing.Size(296, 21)
        Me.chkbxGeraMovPelaDiferenca.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkbxGeraMovPelaDiferenca.Location = New System.Drawing.Point(24, 393)
        Me.chkbxGeraMovPelaDiferenca.MetroColor = System.Drawing.Color.FromArgb(CType(CType(88, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.chkbxGeraMovPelaDiferenca.Name = "chkbxGeraMovPelaDiferenca"
        Me.chkbxGeraMovPelaDiferenca.Size = New System.Drawing.Size(296, 21)
        Me.chkbxGeraMovPelaDiferenca.Style = Syncfusion.Windows.Forms.Tools.CheckBoxAdvStyle.Metro
        Me.chkbxGeraMovPelaDiferenca.TabIndex = 48
        Me.chkbxGeraMovPelaDiferenca.Text = "Gera movimentos pela diferença"
        Me.chkbxGeraMovPelaDiferenca.ThemesEnabled = False
        '
        'FrmEditParametros
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1002, 550)
        Me.Controls.Add(Me.chkbxGeraMovPelaDiferenca)
        Me.Controls.Add(Me.chkbxGeraMovimentos)
        Me.Controls.Add(Me.mcbxInvAcValorizacao)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.panelContagHeader)
        Me.Controls.Add(Me.txtMaxLinhas)
        Me.Controls.Add(Me.PnlComandos)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.mcbxInvQueSector)
        Me.Controls.Add(Me.mcbxInvQueSerie)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.mcbxInvQueTpDoc)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.mcbxInvSobSector)
        Me.Controls.Add(Me.mcbxInvSobSerie)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.mcbxInvSobTpDoc)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.mcbxInvAcSector)
        Me.Controls.Add(Me.mcbxInvAcSerie)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.mcbxInvAcTpDoc)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.mcbxInvIniSector)
        Me.Controls.Add(Me.mcbxInvIniSerie)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.mcbxInvIniTpDoc)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FrmEditParametros"
        Me.Text = "Parametros de Inventários"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.gradientPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.GradientPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.GradientPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvIniTpDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvIniSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvIniSector, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.GradientPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvAcSector, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvAcSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvAcTpDoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvSobSector, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvSobSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvSobTpDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.GradientPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvQueSector, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvQueSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mcbxInvQueTpDoc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.GradientPanel6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlComandos.ResumeLayout(False)
        CType(Me.txtMaxLinhas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelContagHeader.ResumeLayout(False)
        Me.panelContagHeader.PerformLayout()
        CType(Me.mcbxInvAcValorizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkbxGeraMovimentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkbxGeraMovPelaDiferenca, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Panel
    Private WithEvents Label20 As Label
    Private WithEvents gradientPanel5 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Panel2 As Panel
    Private WithEvents Label1 As Label
    Private WithEvents GradientPanel1 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Panel3 As Panel
    Private WithEvents Label2 As Label
    Private WithEvents GradientPanel2 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents mcbxInvIniTpDoc As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents mcbxInvIniSerie As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents mcbxInvIniSector As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Panel4 As Panel
    Private WithEvents Label5 As Label
    Private WithEvents GradientPanel3 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents mcbxInvAcSector As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents mcbxInvAcSerie As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents mcbxInvAcTpDoc As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents mcbxInvSobSector As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents mcbxInvSobSerie As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents mcbxInvSobTpDoc As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Panel5 As Panel
    Private WithEvents Label13 As Label
    Private WithEvents GradientPanel4 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents mcbxInvQueSector As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents mcbxInvQueSerie As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents mcbxInvQueTpDoc As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Panel6 As Panel
    Private WithEvents Label17 As Label
    Private WithEvents GradientPanel6 As Syncfusion.Windows.Forms.Tools.GradientPanel
    Friend WithEvents Label21 As Label
    Friend WithEvents PnlComandos As Panel
    Friend WithEvents CmdGravar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdCancelar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents txtMaxLinhas As Syncfusion.Windows.Forms.Tools.IntegerTextBox
    Friend WithEvents SuperToolTip1 As Syncfusion.Windows.Forms.Tools.SuperToolTip
    Private WithEvents imageList1 As ImageList
    Private WithEvents panelContagHeader As Panel
    Private WithEvents Label18 As Label
    Friend WithEvents mcbxInvAcValorizacao As Syncfusion.Windows.Forms.Tools.MultiColumnComboBox
    Friend WithEvents Label19 As Label
    Friend WithEvents chkbxGeraMovimentos As Syncfusion.Windows.Forms.Tools.CheckBoxAdv
    Friend WithEvents chkbxGeraMovPelaDiferenca As Syncfusion.Windows.Forms.Tools.CheckBoxAdv
End Class
