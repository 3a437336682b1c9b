''' <summary>
''' Listas de escolha: mostra uma lista e devolve o código escolhido, ou "" se o utilizador desistir.
''' </summary>
Public Class cl_Listas

    ''' <summary>
    ''' Escolha de um utilizador de isiPicking5_Utilizadores; devolve o CodUtil escolhido ou "".
    ''' </summary>
    Public Function Utilizadores() As String
        Dim dt As DataTable = New cl_Utilizadores().Lista()
        Return Escolhe("Utilizadores", dt)
    End Function

    ' Mostra as linhas de dt numa grelha; devolve a primeira coluna da linha escolhida (OK ou
    ' duplo clique) ou "" (Cancelar / fechar).
    Private Function Escolhe(ByVal sTitulo As String, ByVal dt As DataTable) As String
        Dim sRet As String = String.Empty
        Dim frm As New Form
        Dim Grelha As New DataGridView
        Dim CmdOk As New Button
        Dim CmdCancelar As New Button

        frm.Text = sTitulo
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ClientSize = New Size(420, 360)
        frm.MinimizeBox = False
        frm.MaximizeBox = False
        frm.ShowInTaskbar = False

        Grelha.Name = "Grelha"
        Grelha.Location = New Point(8, 8)
        Grelha.Size = New Size(404, 306)
        Grelha.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Grelha.ReadOnly = True
        Grelha.AllowUserToAddRows = False
        Grelha.AllowUserToDeleteRows = False
        Grelha.MultiSelect = False
        Grelha.RowHeadersVisible = False
        Grelha.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Grelha.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Grelha.DataSource = dt

        CmdOk.Name = "CmdOk"
        CmdOk.Text = "OK"
        CmdOk.DialogResult = DialogResult.OK
        CmdOk.Location = New Point(256, 324)
        CmdOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        CmdCancelar.Name = "CmdCancelar"
        CmdCancelar.Text = "Cancelar"
        CmdCancelar.DialogResult = DialogResult.Cancel
        CmdCancelar.Location = New Point(337, 324)
        CmdCancelar.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

        AddHandler Grelha.CellDoubleClick, Sub(s, e)
                                               If e.RowIndex >= 0 Then frm.DialogResult = DialogResult.OK
                                           End Sub

        frm.Controls.Add(Grelha)
        frm.Controls.Add(CmdOk)
        frm.Controls.Add(CmdCancelar)
        frm.AcceptButton = CmdOk
        frm.CancelButton = CmdCancelar

        If frm.ShowDialog() = DialogResult.OK AndAlso Grelha.CurrentRow IsNot Nothing Then
            sRet = Grelha.CurrentRow.Cells(0).Value.ToString
        End If
        frm.Dispose()
        Return sRet
    End Function

End Class
