<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmInvContagens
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
        Me.panelContagHeader = New System.Windows.Forms.Panel()
        Me.label3 = New System.Windows.Forms.Label()
        Me.lblMensagem = New System.Windows.Forms.Label()
        Me.pnlContagComandos = New System.Windows.Forms.Panel()
        Me.PnlComandos = New System.Windows.Forms.Panel()
        Me.BtIntegrar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.BtImprimir = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.BtExportar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.PnlMargemDir = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblPreparacao = New System.Windows.Forms.Label()
        Me.cbxPreparacao = New System.Windows.Forms.ComboBox()
        Me.gridGroupingControl1 = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.panelContagHeader.SuspendLayout()
        Me.pnlContagComandos.SuspendLayout()
        Me.PnlComandos.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.gridGroupingControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panelContagHeader
        '
        Me.panelContagHeader.BackColor = System.Drawing.Color.White
        Me.panelContagHeader.Controls.Add(Me.lblMensagem)
        Me.panelContagHeader.Controls.Add(Me.label3)
        Me.panelContagHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelContagHeader.Location = New System.Drawing.Point(0, 0)
        Me.panelContagHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.panelContagHeader.Name = "panelContagHeader"
        Me.panelContagHeader.Size = New System.Drawing.Size(1233, 36)
        Me.panelContagHeader.TabIndex = 114
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.Location = New System.Drawing.Point(21, 9)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(200, 17)
        Me.label3.TabIndex = 1
        Me.label3.Text = "     Contagens de Inventário"
        '
        'lblMensagem
        '
        Me.lblMensagem.AutoSize = True
        Me.lblMensagem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMensagem.Location = New System.Drawing.Point(400, 10)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(0, 15)
        Me.lblMensagem.TabIndex = 2
        '
        'pnlContagComandos
        '
        Me.pnlContagComandos.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlContagComandos.Controls.Add(Me.PnlComandos)
        Me.pnlContagComandos.Controls.Add(Me.PnlMargemDir)
        Me.pnlContagComandos.Controls.Add(Me.Panel1)
        Me.pnlContagComandos.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlContagComandos.Location = New System.Drawing.Point(0, 36)
        Me.pnlContagComandos.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlContagComandos.Name = "pnlContagComandos"
        Me.pnlContagComandos.Size = New System.Drawing.Size(1233, 36)
        Me.pnlContagComandos.TabIndex = 119
        '
        'PnlComandos
        '
        Me.PnlComandos.Controls.Add(Me.BtIntegrar)
        Me.PnlComandos.Controls.Add(Me.BtImprimir)
        Me.PnlComandos.Controls.Add(Me.BtExportar)
        Me.PnlComandos.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlComandos.Location = New System.Drawing.Point(927, 0)
        Me.PnlComandos.Name = "PnlComandos"
        Me.PnlComandos.Size = New System.Drawing.Size(284, 36)
        Me.PnlComandos.TabIndex = 10
        '
        'BtIntegrar
        '
        Me.BtIntegrar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtIntegrar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtIntegrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtIntegrar.ForeColor = System.Drawing.Color.White
        Me.BtIntegrar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtIntegrar.IsBackStageButton = False
        Me.BtIntegrar.Location = New System.Drawing.Point(4, 0)
        Me.BtIntegrar.Name = "BtIntegrar"
        Me.BtIntegrar.Size = New System.Drawing.Size(90, 36)
        Me.BtIntegrar.TabIndex = 120
        Me.BtIntegrar.Text = "Integrar"
        '
        'BtImprimir
        '
        Me.BtImprimir.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtImprimir.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtImprimir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtImprimir.ForeColor = System.Drawing.Color.White
        Me.BtImprimir.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtImprimir.IsBackStageButton = False
        Me.BtImprimir.Location = New System.Drawing.Point(98, 0)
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
        Me.BtExportar.IsBackStageButton = False
        Me.BtExportar.Location = New System.Drawing.Point(192, 0)
        Me.BtExportar.Name = "BtExportar"
        Me.BtExportar.Size = New System.Drawing.Size(90, 36)
        Me.BtExportar.TabIndex = 122
        Me.BtExportar.Text = "Exportar"
        '
        'PnlMargemDir
        '
        Me.PnlMargemDir.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlMargemDir.Location = New System.Drawing.Point(1211, 0)
        Me.PnlMargemDir.Name = "PnlMargemDir"
        Me.PnlMargemDir.Size = New System.Drawing.Size(22, 36)
        Me.PnlMargemDir.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblPreparacao)
        Me.Panel1.Controls.Add(Me.cbxPreparacao)
        Me.Panel1.Location = New System.Drawing.Point(24, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 26)
        Me.Panel1.TabIndex = 8
        '
        'lblPreparacao
        '
        Me.lblPreparacao.AutoSize = True
        Me.lblPreparacao.Location = New System.Drawing.Point(0, 5)
        Me.lblPreparacao.Size = New System.Drawing.Size(70, 15)
        Me.lblPreparacao.Text = "Preparação"
        Me.lblPreparacao.Name = "lblPreparacao"
        Me.lblPreparacao.TabIndex = 0
        '
        'cbxPreparacao
        '
        Me.cbxPreparacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxPreparacao.FormattingEnabled = True
        Me.cbxPreparacao.Location = New System.Drawing.Point(75, 2)
        Me.cbxPreparacao.Size = New System.Drawing.Size(400, 21)
        Me.cbxPreparacao.Name = "cbxPreparacao"
        Me.cbxPreparacao.TabIndex = 1
        '
        'gridGroupingControl1
        '
        Me.gridGroupingControl1.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.gridGroupingControl1.BackColor = System.Drawing.SystemColors.Window
        Me.gridGroupingControl1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridGroupingControl1.ColorStyles = Syncfusion.Windows.Forms.ColorStyles.None
        Me.gridGroupingControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridGroupingControl1.GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.Office2010Blue
        Me.gridGroupingControl1.Location = New System.Drawing.Point(0, 72)
        Me.gridGroupingControl1.Name = "gridGroupingControl1"
        Me.gridGroupingControl1.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.MultiSelect
        Me.gridGroupingControl1.Size = New System.Drawing.Size(1233, 443)
        Me.gridGroupingControl1.TabIndex = 120
        Me.gridGroupingControl1.Text = "gridGroupingControl1"
        Me.gridGroupingControl1.UseRightToLeftCompatibleTextBox = True
        Me.gridGroupingControl1.VersionInfo = "15.2460.0.40"
        '
        'FrmInvContagens
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1233, 515)
        Me.Controls.Add(Me.gridGroupingControl1)
        Me.Controls.Add(Me.pnlContagComandos)
        Me.Controls.Add(Me.panelContagHeader)
        Me.Name = "FrmInvContagens"
        Me.Text = "FrmInvContagens"
        Me.panelContagHeader.ResumeLayout(False)
        Me.panelContagHeader.PerformLayout()
        Me.pnlContagComandos.ResumeLayout(False)
        Me.PnlComandos.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.gridGroupingControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents panelContagHeader As Panel
    Private WithEvents label3 As Label
    Private WithEvents lblMensagem As Label
    Private WithEvents pnlContagComandos As Panel
    Friend WithEvents PnlComandos As Panel
    Friend WithEvents BtIntegrar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents BtImprimir As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents BtExportar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents PnlMargemDir As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblPreparacao As Label
    Friend WithEvents cbxPreparacao As ComboBox
    Private WithEvents gridGroupingControl1 As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
End Class
