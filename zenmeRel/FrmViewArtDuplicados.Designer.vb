<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmViewArtDuplicados
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmViewArtDuplicados))
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.panelContagHeader = New System.Windows.Forms.Panel()
        Me.label3 = New System.Windows.Forms.Label()
        Me.pnlContagComandos = New System.Windows.Forms.Panel()
        Me.PnlRange = New System.Windows.Forms.Panel()
        Me.PnlComandos = New System.Windows.Forms.Panel()
        Me.BtNovo = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.BtEdit = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.BtImprimir = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.BtExportar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.PnlMargemDir = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gridGroupingControl1 = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.panelContagHeader.SuspendLayout()
        Me.pnlContagComandos.SuspendLayout()
        Me.PnlComandos.SuspendLayout()
        CType(Me.gridGroupingControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.panelContagHeader.Controls.Add(Me.label3)
        Me.panelContagHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelContagHeader.Location = New System.Drawing.Point(0, 0)
        Me.panelContagHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.panelContagHeader.Name = "panelContagHeader"
        Me.panelContagHeader.Size = New System.Drawing.Size(800, 36)
        Me.panelContagHeader.TabIndex = 115
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.label3.ImageIndex = 0
        Me.label3.ImageList = Me.imageList1
        Me.label3.Location = New System.Drawing.Point(21, 9)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(269, 17)
        Me.label3.TabIndex = 1
        Me.label3.Text = "     Artigos duplicados em outros Inventários"
        '
        'pnlContagComandos
        '
        Me.pnlContagComandos.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlContagComandos.Controls.Add(Me.PnlRange)
        Me.pnlContagComandos.Controls.Add(Me.PnlComandos)
        Me.pnlContagComandos.Controls.Add(Me.PnlMargemDir)
        Me.pnlContagComandos.Controls.Add(Me.Panel1)
        Me.pnlContagComandos.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlContagComandos.Location = New System.Drawing.Point(0, 36)
        Me.pnlContagComandos.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlContagComandos.Name = "pnlContagComandos"
        Me.pnlContagComandos.Size = New System.Drawing.Size(800, 36)
        Me.pnlContagComandos.TabIndex = 120
        '
        'PnlRange
        '
        Me.PnlRange.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlRange.Location = New System.Drawing.Point(331, 0)
        Me.PnlRange.Name = "PnlRange"
        Me.PnlRange.Size = New System.Drawing.Size(71, 36)
        Me.PnlRange.TabIndex = 11
        '
        'PnlComandos
        '
        Me.PnlComandos.Controls.Add(Me.BtNovo)
        Me.PnlComandos.Controls.Add(Me.BtEdit)
        Me.PnlComandos.Controls.Add(Me.BtImprimir)
        Me.PnlComandos.Controls.Add(Me.BtExportar)
        Me.PnlComandos.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlComandos.Location = New System.Drawing.Point(402, 0)
        Me.PnlComandos.Name = "PnlComandos"
        Me.PnlComandos.Size = New System.Drawing.Size(376, 36)
        Me.PnlComandos.TabIndex = 10
        '
        'BtNovo
        '
        Me.BtNovo.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtNovo.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtNovo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtNovo.ForeColor = System.Drawing.Color.White
        Me.BtNovo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtNovo.IsBackStageButton = false
        Me.BtNovo.Location = New System.Drawing.Point(98, 0)
        Me.BtNovo.Name = "BtNovo"
        Me.BtNovo.Size = New System.Drawing.Size(90, 36)
        Me.BtNovo.TabIndex = 123
        Me.BtNovo.Text = "Criar"
        Me.BtNovo.Visible = false
        '
        'BtEdit
        '
        Me.BtEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtEdit.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtEdit.ForeColor = System.Drawing.Color.White
        Me.BtEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtEdit.IsBackStageButton = false
        Me.BtEdit.Location = New System.Drawing.Point(4, 0)
        Me.BtEdit.Name = "BtEdit"
        Me.BtEdit.Size = New System.Drawing.Size(90, 36)
        Me.BtEdit.TabIndex = 122
        Me.BtEdit.Text = "Editar"
        Me.BtEdit.Visible = false
        '
        'BtImprimir
        '
        Me.BtImprimir.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtImprimir.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtImprimir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtImprimir.ForeColor = System.Drawing.Color.White
        Me.BtImprimir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtImprimir.IsBackStageButton = false
        Me.BtImprimir.Location = New System.Drawing.Point(193, 0)
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.Size = New System.Drawing.Size(90, 36)
        Me.BtImprimir.TabIndex = 121
        Me.BtImprimir.Text = "Imprimir"
        '
        'BtExportar
        '
        Me.BtExportar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtExportar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtExportar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtExportar.ForeColor = System.Drawing.Color.White
        Me.BtExportar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtExportar.IsBackStageButton = false
        Me.BtExportar.Location = New System.Drawing.Point(287, 0)
        Me.BtExportar.Name = "BtExportar"
        Me.BtExportar.Size = New System.Drawing.Size(90, 36)
        Me.BtExportar.TabIndex = 120
        Me.BtExportar.Text = "Exportar"
        '
        'PnlMargemDir
        '
        Me.PnlMargemDir.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlMargemDir.Location = New System.Drawing.Point(778, 0)
        Me.PnlMargemDir.Name = "PnlMargemDir"
        Me.PnlMargemDir.Size = New System.Drawing.Size(22, 36)
        Me.PnlMargemDir.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(24, 7)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(380, 22)
        Me.Panel1.TabIndex = 8
        '
        'gridGroupingControl1
        '
        Me.gridGroupingControl1.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.gridGroupingControl1.BackColor = System.Drawing.SystemColors.Window
        Me.gridGroupingControl1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridGroupingControl1.ColorStyles = Syncfusion.Windows.Forms.ColorStyles.[Default]
        Me.gridGroupingControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridGroupingControl1.GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.[Default]
        Me.gridGroupingControl1.Location = New System.Drawing.Point(0, 72)
        Me.gridGroupingControl1.Name = "gridGroupingControl1"
        Me.gridGroupingControl1.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Me.gridGroupingControl1.Size = New System.Drawing.Size(800, 378)
        Me.gridGroupingControl1.TabIndex = 121
        Me.gridGroupingControl1.Text = "gridGroupingControl1"
        Me.gridGroupingControl1.UseRightToLeftCompatibleTextBox = true
        Me.gridGroupingControl1.VersionInfo = "15.2460.0.40"
        '
        'FrmViewArtDuplicados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.gridGroupingControl1)
        Me.Controls.Add(Me.pnlContagComandos)
        Me.Controls.Add(Me.panelContagHeader)
        Me.Name = "FrmViewArtDuplicados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Duplicados"
        Me.panelContagHeader.ResumeLayout(false)
        Me.panelContagHeader.PerformLayout
        Me.pnlContagComandos.ResumeLayout(false)
        Me.PnlComandos.ResumeLayout(false)
        CType(Me.gridGroupingControl1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Private WithEvents imageList1 As System.Windows.Forms.ImageList
    Private WithEvents panelContagHeader As System.Windows.Forms.Panel
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents pnlContagComandos As System.Windows.Forms.Panel
    Friend WithEvents PnlRange As System.Windows.Forms.Panel
    Friend WithEvents PnlComandos As System.Windows.Forms.Panel
    Friend WithEvents BtNovo As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents BtEdit As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents BtImprimir As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents BtExportar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents PnlMargemDir As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Private WithEvents gridGroupingControl1 As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
End Class
