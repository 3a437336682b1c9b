<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditDataInventarios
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEditDataInventarios))
        Me.SuperToolTip1 = New Syncfusion.Windows.Forms.Tools.SuperToolTip(Me)
        Me.PnlComandos = New System.Windows.Forms.Panel()
        Me.CmdConfirma = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdCancelar = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdAnular = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.CmdSair = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.dtpZerar = New Syncfusion.Windows.Forms.Tools.DateTimePickerAdv()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.dtpAcertar = New Syncfusion.Windows.Forms.Tools.DateTimePickerAdv()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PnlComandos.SuspendLayout()
        CType(Me.dtpZerar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpAcertar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SuperToolTip1
        '
        Me.SuperToolTip1.MetroColor = System.Drawing.Color.FromArgb(CType(CType(17, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(218, Byte), Integer))
        '
        'PnlComandos
        '
        Me.PnlComandos.Controls.Add(Me.CmdConfirma)
        Me.PnlComandos.Controls.Add(Me.CmdCancelar)
        Me.PnlComandos.Controls.Add(Me.CmdAnular)
        Me.PnlComandos.Controls.Add(Me.CmdSair)
        Me.PnlComandos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlComandos.Location = New System.Drawing.Point(0, 164)
        Me.PnlComandos.Name = "PnlComandos"
        Me.PnlComandos.Size = New System.Drawing.Size(420, 50)
        Me.PnlComandos.TabIndex = 4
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
        Me.CmdConfirma.TabIndex = 5
        Me.CmdConfirma.Text = "Confirma"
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
        Me.CmdCancelar.TabIndex = 6
        Me.CmdCancelar.Text = "Cancela"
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
        Me.CmdAnular.Visible = False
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
        Me.CmdSair.Visible = False
        '
        'dtpZerar
        '
        Me.dtpZerar.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.dtpZerar.BorderColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.dtpZerar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dtpZerar.CalendarSize = New System.Drawing.Size(189, 176)
        Me.dtpZerar.CalendarTitleBackColor = System.Drawing.Color.White
        Me.dtpZerar.Checked = False
        Me.dtpZerar.DropDownImage = Nothing
        Me.dtpZerar.DropDownNormalColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.dtpZerar.DropDownPressedColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.dtpZerar.DropDownSelectedColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.dtpZerar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpZerar.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpZerar.Location = New System.Drawing.Point(275, 47)
        Me.dtpZerar.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.dtpZerar.MinValue = New Date(CType(0, Long))
        Me.dtpZerar.Name = "dtpZerar"
        Me.dtpZerar.ShowCheckBox = False
        Me.dtpZerar.Size = New System.Drawing.Size(106, 20)
        Me.dtpZerar.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.dtpZerar.TabIndex = 1
        Me.dtpZerar.Value = New Date(2020, 8, 19, 17, 9, 58, 375)
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(26, 48)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(223, 15)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Data dos documentos que Zeram Stock"
        '
        'dtpAcertar
        '
        Me.dtpAcertar.Border3DStyle = System.Windows.Forms.Border3DStyle.Flat
        Me.dtpAcertar.BorderColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.dtpAcertar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dtpAcertar.CalendarSize = New System.Drawing.Size(189, 176)
        Me.dtpAcertar.CalendarTitleBackColor = System.Drawing.Color.White
        Me.dtpAcertar.Checked = False
        Me.dtpAcertar.DropDownImage = Nothing
        Me.dtpAcertar.DropDownNormalColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.dtpAcertar.DropDownPressedColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.dtpAcertar.DropDownSelectedColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.dtpAcertar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpAcertar.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpAcertar.Location = New System.Drawing.Point(275, 91)
        Me.dtpAcertar.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.dtpAcertar.MinValue = New Date(CType(0, Long))
        Me.dtpAcertar.Name = "dtpAcertar"
        Me.dtpAcertar.ShowCheckBox = False
        Me.dtpAcertar.Size = New System.Drawing.Size(106, 20)
        Me.dtpAcertar.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.dtpAcertar.TabIndex = 3
        Me.dtpAcertar.Value = New Date(2020, 8, 19, 17, 9, 58, 375)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(26, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(232, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Data dos documentos que Acertam Stock"
        '
        'FrmEditDataInventarios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 214)
        Me.ControlBox = False
        Me.Controls.Add(Me.dtpAcertar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dtpZerar)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.PnlComandos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "FrmEditDataInventarios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data documentos de Inventário"
        Me.PnlComandos.ResumeLayout(False)
        CType(Me.dtpZerar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpAcertar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SuperToolTip1 As Syncfusion.Windows.Forms.Tools.SuperToolTip
    Friend WithEvents PnlComandos As Panel
    Friend WithEvents CmdConfirma As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdCancelar As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdAnular As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents CmdSair As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents dtpAcertar As Syncfusion.Windows.Forms.Tools.DateTimePickerAdv
    Friend WithEvents Label1 As Label
    Friend WithEvents dtpZerar As Syncfusion.Windows.Forms.Tools.DateTimePickerAdv
    Friend WithEvents Label19 As Label
End Class
