Imports Syncfusion.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.panel7 = New System.Windows.Forms.Panel()
        Me.LblVersao = New System.Windows.Forms.Label()
        Me.labelVersion = New System.Windows.Forms.Label()
        Me.button1 = New System.Windows.Forms.Button()
        Me.lblNomeVersao = New System.Windows.Forms.Label()
        Me.ilGroupBarLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBarAdv1 = New Syncfusion.Windows.Forms.Tools.StatusBarAdv()
        Me.StatusBarAdvPanel3 = New Syncfusion.Windows.Forms.Tools.StatusBarAdvPanel()
        Me.StatusBarAdvPanel2 = New Syncfusion.Windows.Forms.Tools.StatusBarAdvPanel()
        Me.StatusBarAdvPanel1 = New Syncfusion.Windows.Forms.Tools.StatusBarAdvPanel()
        Me.StatusBarAdvPanel4 = New Syncfusion.Windows.Forms.Tools.StatusBarAdvPanel()
        Me.StatusBarAdvPanel5 = New Syncfusion.Windows.Forms.Tools.StatusBarAdvPanel()
        Me.pnlCommands = New System.Windows.Forms.Panel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlSubCommands = New System.Windows.Forms.Panel()
        Me.btBase = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.st_NomeCliente = New Syncfusion.Windows.Forms.Tools.StatusBarAdvPanel()
        Me.panel7.SuspendLayout()
        CType(Me.StatusBarAdv1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusBarAdv1.SuspendLayout()
        CType(Me.StatusBarAdvPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarAdvPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarAdvPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarAdvPanel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarAdvPanel5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubCommands.SuspendLayout()
        CType(Me.st_NomeCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panel7
        '
        Me.panel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel7.Controls.Add(Me.LblVersao)
        Me.panel7.Controls.Add(Me.labelVersion)
        Me.panel7.Controls.Add(Me.button1)
        Me.panel7.Controls.Add(Me.lblNomeVersao)
        Me.panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel7.Location = New System.Drawing.Point(0, 0)
        Me.panel7.Name = "panel7"
        Me.panel7.Size = New System.Drawing.Size(1506, 57)
        Me.panel7.TabIndex = 0
        '
        'LblVersao
        '
        Me.LblVersao.AutoSize = True
        Me.LblVersao.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.LblVersao.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVersao.ForeColor = System.Drawing.Color.White
        Me.LblVersao.Location = New System.Drawing.Point(110, 30)
        Me.LblVersao.Name = "LblVersao"
        Me.LblVersao.Size = New System.Drawing.Size(113, 13)
        Me.LblVersao.TabIndex = 100
        Me.LblVersao.Text = "Gestão de Armazens"
        Me.LblVersao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labelVersion
        '
        Me.labelVersion.AutoSize = True
        Me.labelVersion.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.labelVersion.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelVersion.ForeColor = System.Drawing.Color.LightGray
        Me.labelVersion.Location = New System.Drawing.Point(146, 33)
        Me.labelVersion.Name = "labelVersion"
        Me.labelVersion.Size = New System.Drawing.Size(0, 15)
        Me.labelVersion.TabIndex = 99
        Me.labelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'button1
        '
        Me.button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.button1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.button1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.button1.Image = CType(resources.GetObject("button1.Image"), System.Drawing.Image)
        Me.button1.Location = New System.Drawing.Point(44, 0)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(56, 53)
        Me.button1.TabIndex = 98
        Me.button1.UseVisualStyleBackColor = False
        '
        'lblNomeVersao
        '
        Me.lblNomeVersao.AutoSize = True
        Me.lblNomeVersao.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.lblNomeVersao.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomeVersao.ForeColor = System.Drawing.Color.White
        Me.lblNomeVersao.Location = New System.Drawing.Point(110, 9)
        Me.lblNomeVersao.Name = "lblNomeVersao"
        Me.lblNomeVersao.Size = New System.Drawing.Size(159, 21)
        Me.lblNomeVersao.TabIndex = 1
        Me.lblNomeVersao.Text = "Gestão de Armazens"
        Me.lblNomeVersao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ilGroupBarLarge
        '
        Me.ilGroupBarLarge.ImageStream = CType(resources.GetObject("ilGroupBarLarge.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilGroupBarLarge.TransparentColor = System.Drawing.Color.Transparent
        Me.ilGroupBarLarge.Images.SetKeyName(0, "")
        Me.ilGroupBarLarge.Images.SetKeyName(1, "")
        Me.ilGroupBarLarge.Images.SetKeyName(2, "")
        Me.ilGroupBarLarge.Images.SetKeyName(3, "")
        Me.ilGroupBarLarge.Images.SetKeyName(4, "")
        Me.ilGroupBarLarge.Images.SetKeyName(5, "")
        Me.ilGroupBarLarge.Images.SetKeyName(6, "")
        Me.ilGroupBarLarge.Images.SetKeyName(7, "")
        Me.ilGroupBarLarge.Images.SetKeyName(8, "")
        Me.ilGroupBarLarge.Images.SetKeyName(9, "")
        Me.ilGroupBarLarge.Images.SetKeyName(10, "")
        Me.ilGroupBarLarge.Images.SetKeyName(11, "")
        Me.ilGroupBarLarge.Images.SetKeyName(12, "")
        Me.ilGroupBarLarge.Images.SetKeyName(13, "")
        Me.ilGroupBarLarge.Images.SetKeyName(14, "")
        Me.ilGroupBarLarge.Images.SetKeyName(15, "")
        Me.ilGroupBarLarge.Images.SetKeyName(16, "")
        Me.ilGroupBarLarge.Images.SetKeyName(17, "")
        Me.ilGroupBarLarge.Images.SetKeyName(18, "")
        Me.ilGroupBarLarge.Images.SetKeyName(19, "")
        Me.ilGroupBarLarge.Images.SetKeyName(20, "")
        Me.ilGroupBarLarge.Images.SetKeyName(21, "")
        Me.ilGroupBarLarge.Images.SetKeyName(22, "")
        Me.ilGroupBarLarge.Images.SetKeyName(23, "")
        Me.ilGroupBarLarge.Images.SetKeyName(24, "")
        Me.ilGroupBarLarge.Images.SetKeyName(25, "")
        Me.ilGroupBarLarge.Images.SetKeyName(26, "")
        Me.ilGroupBarLarge.Images.SetKeyName(27, "")
        '
        'StatusBarAdv1
        '
        Me.StatusBarAdv1.AutoSize = True
        Me.StatusBarAdv1.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(77, Byte), Integer))
        Me.StatusBarAdv1.BeforeTouchSize = New System.Drawing.Size(1506, 27)
        Me.StatusBarAdv1.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.StatusBarAdv1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusBarAdv1.Controls.Add(Me.StatusBarAdvPanel3)
        Me.StatusBarAdv1.Controls.Add(Me.StatusBarAdvPanel2)
        Me.StatusBarAdv1.Controls.Add(Me.StatusBarAdvPanel1)
        Me.StatusBarAdv1.Controls.Add(Me.StatusBarAdvPanel4)
        Me.StatusBarAdv1.Controls.Add(Me.StatusBarAdvPanel5)
        Me.StatusBarAdv1.CustomLayoutBounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        Me.StatusBarAdv1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBarAdv1.Location = New System.Drawing.Point(0, 690)
        Me.StatusBarAdv1.Name = "StatusBarAdv1"
        Me.StatusBarAdv1.Padding = New System.Windows.Forms.Padding(3)
        Me.StatusBarAdv1.Size = New System.Drawing.Size(1506, 27)
        Me.StatusBarAdv1.Spacing = New System.Drawing.Size(2, 2)
        Me.StatusBarAdv1.TabIndex = 1
        '
        'StatusBarAdvPanel3
        '
        Me.StatusBarAdvPanel3.BeforeTouchSize = New System.Drawing.Size(50, 22)
        Me.StatusBarAdvPanel3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusBarAdvPanel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.StatusBarAdvPanel3.ForeColor = System.Drawing.Color.White
        Me.StatusBarAdvPanel3.Location = New System.Drawing.Point(0, 2)
        Me.StatusBarAdvPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBarAdvPanel3.Name = "StatusBarAdvPanel3"
        Me.StatusBarAdvPanel3.Size = New System.Drawing.Size(50, 22)
        Me.StatusBarAdvPanel3.TabIndex = 0
        Me.StatusBarAdvPanel3.Text = Nothing
        '
        'StatusBarAdvPanel2
        '
        Me.StatusBarAdvPanel2.BeforeTouchSize = New System.Drawing.Size(22, 22)
        Me.StatusBarAdvPanel2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusBarAdvPanel2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.StatusBarAdvPanel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.StatusBarAdvPanel2.ForeColor = System.Drawing.Color.White
        Me.StatusBarAdvPanel2.Icon = CType(resources.GetObject("StatusBarAdvPanel2.Icon"), System.Drawing.Icon)
        Me.StatusBarAdvPanel2.Location = New System.Drawing.Point(52, 2)
        Me.StatusBarAdvPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBarAdvPanel2.Name = "StatusBarAdvPanel2"
        Me.StatusBarAdvPanel2.Size = New System.Drawing.Size(22, 22)
        Me.StatusBarAdvPanel2.SizeToContent = True
        Me.StatusBarAdvPanel2.TabIndex = 1
        Me.StatusBarAdvPanel2.Text = Nothing
        '
        'StatusBarAdvPanel1
        '
        Me.StatusBarAdvPanel1.BeforeTouchSize = New System.Drawing.Size(239, 22)
        Me.StatusBarAdvPanel1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusBarAdvPanel1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.StatusBarAdvPanel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBarAdvPanel1.ForeColor = System.Drawing.Color.White
        Me.StatusBarAdvPanel1.Location = New System.Drawing.Point(76, 2)
        Me.StatusBarAdvPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBarAdvPanel1.Name = "StatusBarAdvPanel1"
        Me.StatusBarAdvPanel1.Size = New System.Drawing.Size(239, 22)
        Me.StatusBarAdvPanel1.TabIndex = 0
        Me.StatusBarAdvPanel1.Text = "© Copyright 2005 - 2022 LorveNo, Lda"
        Me.StatusBarAdvPanel1.ToolTip = "visite o website LorveNo"
        '
        'StatusBarAdvPanel4
        '
        Me.StatusBarAdvPanel4.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.StatusBarAdvPanel4.AutoSize = True
        Me.StatusBarAdvPanel4.BeforeTouchSize = New System.Drawing.Size(91, 22)
        Me.StatusBarAdvPanel4.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.StatusBarAdvPanel4.BorderSingle = System.Windows.Forms.ButtonBorderStyle.None
        Me.StatusBarAdvPanel4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusBarAdvPanel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBarAdvPanel4.ForeColor = System.Drawing.Color.White
        Me.StatusBarAdvPanel4.Location = New System.Drawing.Point(317, 2)
        Me.StatusBarAdvPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBarAdvPanel4.Name = "StatusBarAdvPanel4"
        Me.StatusBarAdvPanel4.Size = New System.Drawing.Size(91, 22)
        Me.StatusBarAdvPanel4.SizeToContent = True
        Me.StatusBarAdvPanel4.TabIndex = 0
        Me.StatusBarAdvPanel4.Text = "Licenciado a {0}"
        '
        'StatusBarAdvPanel5
        '
        Me.StatusBarAdvPanel5.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.StatusBarAdvPanel5.AutoSize = True
        Me.StatusBarAdvPanel5.BeforeTouchSize = New System.Drawing.Size(77, 22)
        Me.StatusBarAdvPanel5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusBarAdvPanel5.CausesValidation = False
        Me.StatusBarAdvPanel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBarAdvPanel5.ForeColor = System.Drawing.Color.White
        Me.StatusBarAdvPanel5.Location = New System.Drawing.Point(410, 2)
        Me.StatusBarAdvPanel5.Margin = New System.Windows.Forms.Padding(0)
        Me.StatusBarAdvPanel5.Name = "StatusBarAdvPanel5"
        Me.StatusBarAdvPanel5.Size = New System.Drawing.Size(77, 22)
        Me.StatusBarAdvPanel5.SizeToContent = True
        Me.StatusBarAdvPanel5.TabIndex = 0
        Me.StatusBarAdvPanel5.Text = "Válido até {0}"
        Me.StatusBarAdvPanel5.ToolTip = "visite o website LorveNo"
        '
        'pnlCommands
        '
        Me.pnlCommands.AutoScroll = True
        Me.pnlCommands.BackColor = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(103, Byte), Integer), CType(CType(103, Byte), Integer))
        Me.pnlCommands.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCommands.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlCommands.Location = New System.Drawing.Point(0, 57)
        Me.pnlCommands.Name = "pnlCommands"
        Me.pnlCommands.Size = New System.Drawing.Size(147, 633)
        Me.pnlCommands.TabIndex = 2
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "Configure alt 3.png")
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.ImageList2.Images.SetKeyName(0, "settings-cogwheel-inside-black-square_icon-icons.com_72558.png")
        Me.ImageList2.Images.SetKeyName(1, "Diagnosticos.png")
        Me.ImageList2.Images.SetKeyName(2, "taskboardminimono_105759 - Cópia.png")
        Me.ImageList2.Images.SetKeyName(3, "iconfinder_business-08_4639315 - Cópia.png")
        Me.ImageList2.Images.SetKeyName(4, "search-circular-symbol_icon-icons.com_53800 copia.png")
        Me.ImageList2.Images.SetKeyName(5, "inventory_flow_32px.png")
        '
        'pnlSubCommands
        '
        Me.pnlSubCommands.AutoScroll = True
        Me.pnlSubCommands.BackColor = System.Drawing.Color.White
        Me.pnlSubCommands.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSubCommands.Controls.Add(Me.btBase)
        Me.pnlSubCommands.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSubCommands.Location = New System.Drawing.Point(147, 57)
        Me.pnlSubCommands.Name = "pnlSubCommands"
        Me.pnlSubCommands.Size = New System.Drawing.Size(199, 633)
        Me.pnlSubCommands.TabIndex = 3
        Me.pnlSubCommands.Visible = False
        '
        'btBase
        '
        Me.btBase.BackColor = System.Drawing.SystemColors.Control
        Me.btBase.BeforeTouchSize = New System.Drawing.Size(197, 51)
        Me.btBase.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btBase.FlatAppearance.BorderSize = 0
        Me.btBase.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btBase.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.btBase.Location = New System.Drawing.Point(0, 580)
        Me.btBase.Name = "btBase"
        Me.btBase.Size = New System.Drawing.Size(197, 51)
        Me.btBase.TabIndex = 7
        Me.btBase.Text = "btBase"
        Me.btBase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btBase.Visible = False
        '
        'pnlBody
        '
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Location = New System.Drawing.Point(346, 57)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(1160, 633)
        Me.pnlBody.TabIndex = 4
        '
        'st_NomeCliente
        '
        Me.st_NomeCliente.BeforeTouchSize = New System.Drawing.Size(100, 16)
        Me.st_NomeCliente.Location = New System.Drawing.Point(0, 0)
        Me.st_NomeCliente.Margin = New System.Windows.Forms.Padding(0)
        Me.st_NomeCliente.Name = "st_NomeCliente"
        Me.st_NomeCliente.Size = New System.Drawing.Size(100, 16)
        Me.st_NomeCliente.TabIndex = 0
        Me.st_NomeCliente.Text = Nothing
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1506, 717)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlSubCommands)
        Me.Controls.Add(Me.pnlCommands)
        Me.Controls.Add(Me.StatusBarAdv1)
        Me.Controls.Add(Me.panel7)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LorveNo-Gestão de Armazens"
        Me.panel7.ResumeLayout(False)
        Me.panel7.PerformLayout()
        CType(Me.StatusBarAdv1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusBarAdv1.ResumeLayout(False)
        Me.StatusBarAdv1.PerformLayout()
        CType(Me.StatusBarAdvPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarAdvPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarAdvPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarAdvPanel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarAdvPanel5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubCommands.ResumeLayout(False)
        CType(Me.st_NomeCliente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Private WithEvents panel7 As System.Windows.Forms.Panel
	Private WithEvents labelVersion As System.Windows.Forms.Label
	Private WithEvents button1 As System.Windows.Forms.Button
	Private WithEvents lblNomeVersao As System.Windows.Forms.Label
    Private WithEvents ilGroupBarLarge As System.Windows.Forms.ImageList
    Friend WithEvents StatusBarAdv1 As Syncfusion.Windows.Forms.Tools.StatusBarAdv
    Private WithEvents pnlCommands As System.Windows.Forms.Panel
    Friend WithEvents StatusBarAdvPanel1 As Syncfusion.Windows.Forms.Tools.StatusBarAdvPanel
    Friend WithEvents StatusBarAdvPanel2 As Syncfusion.Windows.Forms.Tools.StatusBarAdvPanel
    Friend WithEvents StatusBarAdvPanel3 As Syncfusion.Windows.Forms.Tools.StatusBarAdvPanel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Private WithEvents pnlSubCommands As System.Windows.Forms.Panel
    Friend WithEvents btBase As ButtonAdv
    Friend WithEvents pnlBody As Panel
    Private WithEvents LblVersao As Label
    Friend WithEvents st_NomeCliente As Tools.StatusBarAdvPanel
    Friend WithEvents StatusBarAdvPanel4 As Tools.StatusBarAdvPanel
    Friend WithEvents StatusBarAdvPanel5 As Tools.StatusBarAdvPanel
End Class
