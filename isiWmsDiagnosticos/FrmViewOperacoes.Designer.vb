<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmViewOperacoes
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
        Me.BtActualizar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.BtImprimir = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.BtExportar = New Syncfusion.Windows.Forms.ButtonAdv()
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
        Me.LblTitulo.Text = "Operações do Integrador"
        '
        'pnlComandos
        '
        Me.pnlComandos.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.pnlComandos.Controls.Add(Me.PnlBotoes)
        Me.pnlComandos.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlComandos.Location = New System.Drawing.Point(0, 36)
        Me.pnlComandos.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlComandos.Name = "pnlComandos"
        Me.pnlComandos.Size = New System.Drawing.Size(1000, 36)
        Me.pnlComandos.TabIndex = 1
        '
        'PnlBotoes
        '
        Me.PnlBotoes.Controls.Add(Me.BtActualizar)
        Me.PnlBotoes.Controls.Add(Me.BtImprimir)
        Me.PnlBotoes.Controls.Add(Me.BtExportar)
        Me.PnlBotoes.Dock = System.Windows.Forms.DockStyle.Right
        Me.PnlBotoes.Location = New System.Drawing.Point(718, 0)
        Me.PnlBotoes.Name = "PnlBotoes"
        Me.PnlBotoes.Size = New System.Drawing.Size(282, 36)
        Me.PnlBotoes.TabIndex = 10
        '
        'BtActualizar
        '
        Me.BtActualizar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtActualizar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtActualizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtActualizar.ForeColor = System.Drawing.Color.White
        Me.BtActualizar.IsBackStageButton = False
        Me.BtActualizar.Location = New System.Drawing.Point(4, 0)
        Me.BtActualizar.Name = "BtActualizar"
        Me.BtActualizar.Size = New System.Drawing.Size(90, 36)
        Me.BtActualizar.TabIndex = 20
        Me.BtActualizar.Text = "Actualizar"
        '
        'BtImprimir
        '
        Me.BtImprimir.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtImprimir.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtImprimir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtImprimir.ForeColor = System.Drawing.Color.White
        Me.BtImprimir.IsBackStageButton = False
        Me.BtImprimir.Location = New System.Drawing.Point(98, 0)
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.Size = New System.Drawing.Size(90, 36)
        Me.BtImprimir.TabIndex = 21
        Me.BtImprimir.Text = "Imprimir"
        '
        'BtExportar
        '
        Me.BtExportar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtExportar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtExportar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtExportar.ForeColor = System.Drawing.Color.White
        Me.BtExportar.IsBackStageButton = False
        Me.BtExportar.Location = New System.Drawing.Point(192, 0)
        Me.BtExportar.Name = "BtExportar"
        Me.BtExportar.Size = New System.Drawing.Size(90, 36)
        Me.BtExportar.TabIndex = 22
        Me.BtExportar.Text = "Exportar"
        '
        'gridGroupingControl1
        '
        Me.gridGroupingControl1.BackColor = System.Drawing.SystemColors.Window
        Me.gridGroupingControl1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gridGroupingControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridGroupingControl1.GridVisualStyles = Syncfusion.Windows.Forms.GridVisualStyles.Office2010Blue
        Me.gridGroupingControl1.Location = New System.Drawing.Point(0, 72)
        Me.gridGroupingControl1.Name = "gridGroupingControl1"
        Me.gridGroupingControl1.Size = New System.Drawing.Size(1000, 528)
        Me.gridGroupingControl1.TabIndex = 2
        Me.gridGroupingControl1.Text = "gridGroupingControl1"
        '
        'FrmViewOperacoes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.gridGroupingControl1)
        Me.Controls.Add(Me.pnlComandos)
        Me.Controls.Add(Me.panelHeader)
        Me.Name = "FrmViewOperacoes"
        Me.Text = "Operações do Integrador"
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
    Friend WithEvents BtActualizar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents BtImprimir As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents BtExportar As Syncfusion.Windows.Forms.ButtonAdv
    Private WithEvents gridGroupingControl1 As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
End Class
