' Loads numbered settings 1 to 9 from MasterDB into the form's controls and writes them back under
' the same numbers on save. It also builds QR code text from the device connection fields plus SQL
' connection values read from the INI file named by sConfigFile. sConfigFile must therefore be set
' before the form loads, because Load calls limpaForm, which calls GeraQR. oDB is created in Load,
' and its progresso events update PB while Verifica_tabelas runs.
Imports velvovoKernel2022S

Public Class frmSistema

    ''' <summary>
    ''' Declared WithEvents so Progresso can handle oDB.progresso. It is created only in
    ''' frmSistema_Load, so every other handler depends on Load having run.
    ''' </summary>
    Dim WithEvents oDB As MasterDB
    Public ObjectoPai As Object
    ''' <summary>
    ''' The INI path GeraQR opens. Assign it before showing the form.
    ''' </summary>
    Public sConfigFile As String

    ''' <summary>
    ''' On OK, the chosen executable path goes into Tb_Localizacao, which CmdGravar_Click stores as
    ''' parameter 1. Cancel leaves the text unchanged.
    ''' </summary>
    Private Sub Bt_Lista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Lista.Click
        With Dialogo
            .Multiselect = False
            .InitialDirectory = CurDir()
            .Title = "Integrador"
            .FileName = ""
            .Filter = "Executavel (*.exe)|*.EXE"

            .CheckFileExists = True
            .CheckPathExists = True
            .FilterIndex = 1
            .RestoreDirectory = True
            .ReadOnlyChecked = True
            .ShowReadOnly = True

            Dim result As DialogResult = .ShowDialog()
            If result = DialogResult.OK Then
                Tb_Localizacao.Text = .FileName
            End If
        End With
    End Sub

    Private Sub Bt_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Start.Click
        ' Disabling the form blocks other clicks while Verifica_tabelas runs in this same call.
        ' Progress arrives through oDB events raised during the call.
        Me.Enabled = False
        PB.Minimum = 0
        PB.Value = 0
        PB.Visible = True

        oDB.Verifica_tabelas()
        Cb_Tabelas.Checked = True

        PB.Visible = False
        Me.Enabled = True
    End Sub

    Private Sub CmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancelar.Click
        Me.Close()
    End Sub

    Private Sub frmSistema_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This must come before limpaForm, which reads every parameter through oDB.
        oDB = New MasterDB
        limpaForm()
    End Sub

    Private Sub Progresso(ByVal iValor As Integer, ByVal iMaximo As Integer, ByVal sAccao As String) Handles oDB.progresso
        With PB
            .Minimum = 0
            ' Maximum is set before Value on each event, so each reported iValor is compared
            ' against the new iMaximo.
            .Maximum = iMaximo
            .Text = sAccao
            .Value = iValor
        End With
    End Sub

    ''' <summary>
    ''' Each parameter number maps to one control. CmdGravar_Click writes the same numbers back, so
    ''' any mapping change must be made in both places.
    ''' </summary>
    Private Sub limpaForm()
        Me.Tb_Localizacao.Text = oDB.Parametro_Get(1)
        Cb_Repor.Checked = False
        Cb_Tabelas.Checked = False
        Cb_Vistas.Checked = False
        Cb_Stored.Checked = False
        PB.Visible = False

        Tb_Endereco.Text = oDB.Parametro_Get(2)
        Tb_Porta.Text = oDB.Parametro_Get(3)
        Tb_Password.Text = oDB.Parametro_Get(4)
        ' Parameter 5 holds the text of Checked.ToString written on save, and TransformaEmBoolean
        ' turns it back into a checkbox state.
        cb_Encriptado.Checked = RotinasBase.TransformaEmBoolean(oDB.Parametro_Get(5))

        cb_Prioridade.Items.Clear()
        cb_Prioridade.Items.Add("Unidades")
        cb_Prioridade.Items.Add("Peso")
        ' Parameter 6 stores SelectedIndex, so 0 means Unidades and 1 means Peso. The items must
        ' keep this order.
        cb_Prioridade.SelectedIndex = RotinasBase.TransformaEmInteiro(oDB.Parametro_Get(6))
        cb_NossoLote.Checked = RotinasBase.TransformaEmBoolean(oDB.Parametro_Get(7))
        cb_DataValidade.Checked = RotinasBase.TransformaEmBoolean(oDB.Parametro_Get(8))

        ' Only the exact text "1" checks cb_LD. An empty value or any other text leaves it clear,
        ' which matches the "1"/"0" written on save.
        Select Case oDB.Parametro_Get(9)
            Case "1"
                cb_LD.Checked = True
            Case Else
                cb_LD.Checked = False
        End Select
        GeraQR()
    End Sub

    Private Sub GeraQR()
        Dim sAux As String = String.Empty
        Dim sMSSql As String = String.Empty
        Dim sMSBasedados As String = String.Empty
        Dim sMSUser As String = String.Empty
        Dim sMSPassword As String = String.Empty
        Dim sEncriptado As String = String.Empty

        ' The four connection values come from the "Ligação" section of the INI file.
        Dim obj As New isiKernel2022S.IniFile(sConfigFile)
        sMSSql = obj.Read("Servidor", "Ligação")
        sMSBasedados = obj.Read("Basedados", "Ligação")
        sMSUser = obj.Read("Utilizador", "Ligação")
        sMSPassword = obj.Read("PassWord", "Ligação")
        obj = Nothing


        If cb_Encriptado.Checked Then
            sEncriptado = "1"
        Else
            sEncriptado = "0"
        End If

        ' The QR text is eight fields joined by "|" in a fixed order: upper-cased address and
        ' port, the password as typed, the flag "1" or "0", then server, database, user and
        ' password from the INI. For example, address "abc", port "80", password "x" and encrypted
        ' give "ABC|80|x|1|" followed by the four INI values.
        sAux = UCase(Tb_Endereco.Text) + "|" + UCase(Tb_Porta.Text) + "|" + Tb_Password.Text + "|" + sEncriptado + "|"
        sAux = sAux + sMSSql + "|" + sMSBasedados + "|" + sMSUser + "|" + sMSPassword
        Qrcode.Symbology = Syncfusion.Windows.Forms.Barcode.BarcodeSymbolType.QRBarcode
        Qrcode.Text = sAux
        Qrcode.DisplayText = False
    End Sub


    ''' <summary>
    ''' Rebuilds the QR from the current field values after the user edits them.
    ''' </summary>
    Private Sub ButtonAdv1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdv1.Click
        GeraQR()
    End Sub

    Private Sub CmdGravar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGravar.Click
        ' Everything is stored as text, and the form closes after parameter 9.
        oDB.Parametro_Put(1, Me.Tb_Localizacao.Text.ToString)
        oDB.Parametro_Put(2, Tb_Endereco.Text.ToString)
        oDB.Parametro_Put(3, Tb_Porta.Text.ToString)
        oDB.Parametro_Put(4, Tb_Password.Text.ToString)
        oDB.Parametro_Put(5, cb_Encriptado.Checked.ToString)
        oDB.Parametro_Put(6, cb_Prioridade.SelectedIndex.ToString)
        oDB.Parametro_Put(7, cb_NossoLote.Checked.ToString)
        oDB.Parametro_Put(8, cb_DataValidade.Checked.ToString)
        If cb_LD.Checked Then
            oDB.Parametro_Put(9, "1")
        Else
            oDB.Parametro_Put(9, "0")
        End If
        Me.Close()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

    End Sub

    Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub

    Private Sub cb_LD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cb_LD.CheckedChanged

    End Sub
End Class
