<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditObsContagens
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEditObsContagens))
        Me.PnlComandos = New System.Windows.Forms.Panel()
        Me.BtGravar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.BtCancelar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.BtAnular = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.txtObs = New Syncfusion.Windows.Forms.Tools.TextBoxExt()
        Me.BtSair = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.PnlComandos.SuspendLayout()
        CType(Me.txtObs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlComandos
        '
        Me.PnlComandos.Controls.Add(Me.BtSair)
        Me.PnlComandos.Controls.Add(Me.BtAnular)
        Me.PnlComandos.Controls.Add(Me.BtGravar)
        Me.PnlComandos.Controls.Add(Me.BtCancelar)
        Me.PnlComandos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlComandos.Location = New System.Drawing.Point(0, 223)
        Me.PnlComandos.Name = "PnlComandos"
        Me.PnlComandos.Size = New System.Drawing.Size(750, 50)
        Me.PnlComandos.TabIndex = 45
        '
        'BtGravar
        '
        Me.BtGravar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtGravar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtGravar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtGravar.ForeColor = System.Drawing.Color.White
        Me.BtGravar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtGravar.IsBackStageButton = False
        Me.BtGravar.Location = New System.Drawing.Point(11, 7)
        Me.BtGravar.Name = "BtGravar"
        Me.BtGravar.Size = New System.Drawing.Size(90, 36)
        Me.BtGravar.TabIndex = 51
        Me.BtGravar.Text = "Gravar"
        '
        'BtCancelar
        '
        Me.BtCancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtCancelar.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtCancelar.ForeColor = System.Drawing.Color.White
        Me.BtCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtCancelar.IsBackStageButton = False
        Me.BtCancelar.Location = New System.Drawing.Point(203, 7)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(90, 36)
        Me.BtCancelar.TabIndex = 53
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtAnular
        '
        Me.BtAnular.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtAnular.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtAnular.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtAnular.ForeColor = System.Drawing.Color.White
        Me.BtAnular.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtAnular.IsBackStageButton = False
        Me.BtAnular.Location = New System.Drawing.Point(107, 7)
        Me.BtAnular.Name = "BtAnular"
        Me.BtAnular.Size = New System.Drawing.Size(90, 36)
        Me.BtAnular.TabIndex = 52
        Me.BtAnular.Text = "Anular"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 213)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(750, 10)
        Me.Panel1.TabIndex = 46
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(750, 10)
        Me.Panel2.TabIndex = 47
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 10)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(10, 203)
        Me.Panel3.TabIndex = 48
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(740, 10)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(10, 203)
        Me.Panel4.TabIndex = 49
        '
        'txtObs
        '
        Me.txtObs.BeforeTouchSize = New System.Drawing.Size(730, 203)
        Me.txtObs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtObs.Location = New System.Drawing.Point(10, 10)
        Me.txtObs.Metrocolor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.txtObs.Multiline = True
        Me.txtObs.Name = "txtObs"
        Me.txtObs.Size = New System.Drawing.Size(730, 203)
        Me.txtObs.TabIndex = 50
        '
        'BtSair
        '
        Me.BtSair.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(131, Byte), Integer), CType(CType(222, Byte), Integer))
        Me.BtSair.BeforeTouchSize = New System.Drawing.Size(90, 36)
        Me.BtSair.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtSair.ForeColor = System.Drawing.Color.White
        Me.BtSair.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtSair.IsBackStageButton = False
        Me.BtSair.Location = New System.Drawing.Point(299, 7)
        Me.BtSair.Name = "BtSair"
        Me.BtSair.Size = New System.Drawing.Size(90, 36)
        Me.BtSair.TabIndex = 54
        Me.BtSair.Text = "Sair"
        '
        'FrmEditObsContagens
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(750, 273)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtObs)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PnlComandos)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmEditObsContagens"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Observações de Contagens"
        Me.TopMost = True
        Me.PnlComandos.ResumeLayout(False)
        CType(Me.txtObs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PnlComandos As System.Windows.Forms.Panel
    Friend WithEvents BtAnular As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents BtGravar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents BtCancelar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents txtObs As Syncfusion.Windows.Forms.Tools.TextBoxExt
    Friend WithEvents BtSair As Syncfusion.Windows.Forms.ButtonAdv
End Class
