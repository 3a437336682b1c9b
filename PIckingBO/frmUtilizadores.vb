Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports Syncfusion.Grouping
Imports System.ComponentModel


''' <summary>
''' Manages one user record together with the warehouses, virtual warehouses, operations/options and
''' document-chaining rows assigned to it. Load clears the form and fills both warehouse lists
''' unchecked. Leaving the code box runs Validating, which reads the user; if the user exists,
''' CarregaForm ticks the stored assignments and builds the operations tree. Confirm calls
''' PodeGravar, which writes the user row and then every assignment. The fields dtUser, dtDocNext
''' and myModoEdicao are set during load and validation and consumed when saving. myQueroSair lets
''' the form close without the code box blocking it, and bPodeCarregarComboTpdoc holds back the
''' cascading combos until the operations combo is bound.
''' </summary>
Public Class frmUtilizadores
    ''' <summary>
    ''' When set before the form is shown, Load puts this code in the code box and tabs out, so
    ''' Validating loads that user straight away.
    ''' </summary>
    Public myCodUtilizadorId As String = String.Empty
    ''' <summary>
    ''' Holds the table returned by Ler. In edit mode row 0 is overwritten; otherwise its empty
    ''' schema supplies the new row.
    ''' </summary>
    Dim dtUser As DataTable
    ''' <summary>
    ''' Bound to Grid_next. Bt_AddDoc adds rows to it, and PodeGravar hands the whole table to
    ''' DocNext_Put.
    ''' </summary>
    Dim dtDocNext As DataTable
    ''' <summary>
    ''' True only when Ler found the code; it decides whether PodeGravar updates row 0 or adds a new
    ''' row.
    ''' </summary>
    Dim myModoEdicao As Boolean = False
    ''' <summary>
    ''' While True, Validating never cancels, so an empty code box cannot block closing. LimpaForm
    ''' resets it.
    ''' </summary>
    Dim myQueroSair As Boolean = False
    Dim oUtilizador As New cl_Utilizadores
    ''' <summary>
    ''' Stays False until LimpaForm has bound cb_Operacoes. Binding fires SelectedIndexChanged, and
    ''' the guarded methods would otherwise read SelectedValue before any operation exists.
    ''' </summary>
    Dim bPodeCarregarComboTpdoc As Boolean = False

    Private Sub bt_Lista_Click(sender As Object, e As EventArgs) Handles bt_Lista.Click
        Dim sCodigo As String
        Dim Lista As New cl_Listas

        ' A non-empty result is a picked code. Sending TAB after selecting the box moves focus
        ' out, which fires Validating and loads that user.
        sCodigo = Lista.Utilizadores
        ' String comparison with "" is true for any non-empty text.
        If sCodigo > "" Then
            Me.tb_Codigo.Text = sCodigo
            Me.tb_Codigo.Select()
            SendKeys.Send("{TAB}")
        Else
            Me.tb_Codigo.Select()
        End If
        Lista = Nothing
    End Sub

    ''' <summary>
    ''' Assumes dtUser has at least one row. Validating calls it only after Rows.Count &gt; 0.
    ''' </summary>
    Private Sub CarregaForm()

        Me.Tb_Nome.Text = dtUser.Rows(0).Item("Nome")
        Me.Tb_Password.Text = dtUser.Rows(0).Item("Password")

        Dim myRes As Boolean = False
        'Atualizo os armazens a que esta associado
        Dim dtArmazens As DataTable
        ' Each list item text ends in "{" plus the warehouse code, as built in LimpaForm.
        ' Splitting on "{" puts the code at index 1, e.g. "Central ... {A1" gives "A1".
        dtArmazens = oUtilizador.ArmazensSelecionados(Me.tb_Codigo.Text.ToString)
        For Each DrArmazem As DataRow In dtArmazens.Rows
            myRes = RotinasBase.TransformaEmBoolean(DrArmazem.Item("valor"))
            For i As Integer = 0 To Me.CheckedListBox_Armazens.Items.Count - 1
                Dim myArray() As String
                myArray = Split(Me.CheckedListBox_Armazens.Items.Item(i).ToString, "{")
                If myArray(1) = DrArmazem.Item("Cod") Then
                    myRes = RotinasBase.TransformaEmBoolean(DrArmazem.Item("valor"))
                    If myRes Then
                        Me.CheckedListBox_Armazens.SetItemCheckState(i, CheckState.Checked)
                    Else
                        Me.CheckedListBox_Armazens.SetItemCheckState(i, CheckState.Unchecked)
                    End If
                    ' Stops at the first matching item. Items with no row in the result keep their
                    ' current check state.
                    Exit For
                End If
            Next
        Next

        myRes = False
        ' Same matching as above, but against the virtual-warehouse list.
        dtArmazens = oUtilizador.ArmazensVirtuaisSelecionados(Me.tb_Codigo.Text.ToString)
        For Each DrArmazem As DataRow In dtArmazens.Rows
            myRes = RotinasBase.TransformaEmBoolean(DrArmazem.Item("valor"))
            For i As Integer = 0 To Me.CheckedListBox_ArmazensVirtuais.Items.Count - 1
                Dim myArray() As String
                myArray = Split(Me.CheckedListBox_ArmazensVirtuais.Items.Item(i).ToString, "{")
                If myArray(1) = DrArmazem.Item("Cod") Then
                    myRes = RotinasBase.TransformaEmBoolean(DrArmazem.Item("valor"))
                    If myRes Then
                        Me.CheckedListBox_ArmazensVirtuais.SetItemCheckState(i, CheckState.Checked)
                    Else
                        Me.CheckedListBox_ArmazensVirtuais.SetItemCheckState(i, CheckState.Unchecked)
                    End If
                    Exit For
                End If
            Next
        Next

        'Atualizo as operações e opções
        Dim dtOper_Opcoes As DataTable
        Dim rootNode As TreeNode
        Dim SubNode As TreeNode
        Me.Tv_OperacoesOpcoes.Nodes.Clear()

        dtOper_Opcoes = oUtilizador.Operacoes_get(Me.tb_Codigo.Text.ToString, True)
        Me.Tv_OperacoesOpcoes.CheckBoxes = True
        For Each Dr As DataRow In dtOper_Opcoes.Rows()
            ' The node key becomes "OPE" plus the operation code (CodOper 3 gives "OPE3").
            ' PodeGravar later passes this key, as the node Name, to Operacoes_Put.
            rootNode = Me.Tv_OperacoesOpcoes.Nodes.Add("OPE" & Dr.Item("CodOper"), Dr.Item("Nome"))
            rootNode.Checked = RotinasBase.TransformaEmBoolean(Dr.Item("Valor"))
            ' One options query per operation row. Each option becomes a child node whose Name
            ' (opcKey) is what Opcoes_Put receives on save.
            Dim dtOpcoes As DataTable = oUtilizador.Opcoes_get(Me.tb_Codigo.Text.ToString, CInt(Dr.Item("CodOper")))
            For Each OpcoesDr As DataRow In dtOpcoes.Rows()
                SubNode = rootNode.Nodes.Add(OpcoesDr.Item("opcKey"), OpcoesDr.Item("Titulo"))
                SubNode.Checked = OpcoesDr.Item("Valor")
            Next
        Next

        ' Reloads the document grid for the code now in the box.
        carregaOpcoesNext()

    End Sub

    Private Sub frmUtilizadores_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview is set in Load, so Enter anywhere on the form moves focus as Tab does.
        ' SuppressKeyPress keeps the Enter from reaching the focused control.
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            'Faz o tab ao carregar no Enter
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub frmUtilizadores_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.KeyPreview = True

        ' LimpaForm empties tb_Codigo, so the preset code has to be applied after it.
        LimpaForm()
        ' Trim makes a code of only spaces count as empty.
        If myCodUtilizadorId.Trim > "" Then
            Me.tb_Codigo.Text = myCodUtilizadorId
            Me.tb_Codigo.Select()
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Restores the form for a new entry. It rebuilds both warehouse lists from the full catalogue
    ''' with every item unchecked, empties the tree and rebinds the document combos using an empty
    ''' code.
    ''' </summary>
    Private Sub LimpaForm()

        'Limpar todos os controles
        Me.tb_Codigo.Text = ""
        Me.Tb_Nome.Text = ""
        Me.Tb_Password.Text = ""

        'Limpo a checked da lista de armazens
        Me.CheckedListBox_Armazens.Items.Clear()
        Dim dtArmazens As DataTable
        dtArmazens = oUtilizador.ListaArmazens
        For Each DrArmazem As DataRow In dtArmazens.Rows
            ' Space(100) pushes the code out of view so only the name shows. The "{" separator is
            ' what CarregaForm and PodeGravar split on to recover the code.
            Me.CheckedListBox_Armazens.Items.Add(DrArmazem.Item("Nome") & Space(100) & "{" & DrArmazem.Item("Cod"), CheckState.Unchecked)
        Next

        'Limpo a lista de Armazens Virtuais
        Me.CheckedListBox_ArmazensVirtuais.Items.Clear()
        dtArmazens = oUtilizador.ListaArmazensVirtuais
        For Each DrArmazem As DataRow In dtArmazens.Rows
            Me.CheckedListBox_ArmazensVirtuais.Items.Add(DrArmazem.Item("Nome") & Space(100) & "{" & DrArmazem.Item("Cod"), CheckState.Unchecked)
        Next

        'Limpo o treeview
        Me.Tv_OperacoesOpcoes.Nodes.Clear()

        'Limpo a grelha dos documentos, que fica pronta para um utilizador novo
        carregaOpcoesNext()

        With Me.cb_Operacoes
            ' Setting DataSource fires SelectedIndexChanged while the flag is still False, so
            ' Actualiza_cbTipoDoc does nothing until the explicit call below.
            .DataSource = oUtilizador.Operacoes_get(Me.tb_Codigo.Text.ToString, False)
            .DisplayMember = "Nome"
            .ValueMember = "CodOper"
        End With

        bPodeCarregarComboTpdoc = True

        Actualiza_cbTipoDoc()


        'Alimento combo de documentos a importar
        With Me.Cb_OrSector
            ' Each sector combo is given its own call's result. Two combos bound to the same table
            ' instance would share one binding position and change selection together.
            .DataSource = oUtilizador.DocNext_Sectores_get()
            .DisplayMember = "Nome"
            .ValueMember = "Cod"
        End With


        With Me.Cb_DesSector
            .DataSource = oUtilizador.DocNext_Sectores_get()
            .DisplayMember = "Nome"
            .ValueMember = "Cod"
        End With
        ' Re-enables validation of the code box after an exit was cancelled or the form was
        ' reused.
        myQueroSair = False

    End Sub

    Private Sub CmdAnular_Click(sender As Object, e As EventArgs) Handles CmdAnular.Click

        ' DefaultButton2 makes No the default answer, so pressing Enter does not delete.
        If MsgBox("Confirma a anulação do utilizador ?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            oUtilizador.Apagar(Me.tb_Codigo.Text.ToString)
            LimpaForm()
            Me.Close()
        End If

    End Sub


    Private Sub CmdCancelar_Click(sender As Object, e As EventArgs) Handles CmdCancelar.Click
        LimpaForm()
        Me.tb_Codigo.Select()
    End Sub


    ''' <summary>
    ''' The form closes only when every write in PodeGravar succeeded. On False it stays open with
    ''' the entered data intact.
    ''' </summary>
    Private Sub CmdConfirma_Click(sender As Object, e As EventArgs) Handles CmdConfirma.Click

        If Me.PodeGravar Then
            LimpaForm()
            Me.Close()
        End If
    End Sub

    Private Sub CmdSair_Click(sender As Object, e As EventArgs) Handles CmdSair.Click
        ' Set before Close so the code box's Validating cannot cancel the close when the box is
        ' empty.
        myQueroSair = True
        Me.Close()
    End Sub

    Private Sub frmUtilizadores_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        ' Covers closes not started by CmdSair, and clears any earlier cancellation.
        myQueroSair = True
        e.Cancel = False
    End Sub

    ''' <summary>
    ''' Writes the user first; the assignments are written only if that succeeds. Each later step is
    ''' written as Call() And myResultado, so the call always runs. One failed warehouse write makes
    ''' the result False, yet the remaining items are still saved.
    ''' </summary>
    Private Function PodeGravar() As Boolean

        Dim myResultado As Boolean = False

        'Atribui os valores do form ao dtt
        If myModoEdicao Then
            'Modificar o registo existente
            dtUser.Rows(0).Item("Nome") = Me.Tb_Nome.Text.ToString
            dtUser.Rows(0).Item("Password") = Me.Tb_Password.Text.ToString
            ' Only the stored user code is uppercased. The other calls pass the code as typed.
            dtUser.Rows(0).Item("CodUtil") = Me.tb_Codigo.Text.ToUpper
        Else
            'Inserir novo registo
            Dim DrT As DataRow
            DrT = dtUser.NewRow
            DrT.Item("CodUtil") = Me.tb_Codigo.Text.ToUpper
            DrT.Item("Nome") = Me.Tb_Nome.Text.ToString
            DrT.Item("PassWord") = Me.Tb_Password.Text.ToString
            dtUser.Rows.Add(DrT)
        End If

        ' If this write fails, nothing else is saved and False is returned.
        myResultado = oUtilizador.Escrever(dtUser, Me.tb_Codigo.Text.ToString)

        'Grava as credenciais dos armazens para as quais tem acesso
        If myResultado Then
            For Each itemChecked As Object In Me.CheckedListBox_Armazens.Items
                Dim myArray() As String
                myArray = Split(itemChecked.ToString, "{")

                ' The check state is compared through its enum name, so Indeterminate counts as
                ' not checked.
                If Me.CheckedListBox_Armazens.GetItemCheckState(Me.CheckedListBox_Armazens.Items.IndexOf(itemChecked)).ToString = "Checked" Then
                    myResultado = oUtilizador.ArmazensGrava(Me.tb_Codigo.Text.ToString, myArray(1), True) And myResultado
                Else
                    myResultado = oUtilizador.ArmazensGrava(Me.tb_Codigo.Text.ToString, myArray(1), False) And myResultado
                End If
                myArray = Nothing
            Next

            For Each itemChecked As Object In Me.CheckedListBox_ArmazensVirtuais.Items
                Dim myArray() As String
                myArray = Split(itemChecked.ToString, "{")

                If Me.CheckedListBox_ArmazensVirtuais.GetItemCheckState(Me.CheckedListBox_ArmazensVirtuais.Items.IndexOf(itemChecked)).ToString = "Checked" Then
                    myResultado = oUtilizador.ArmazensVirtual_Grava(Me.tb_Codigo.Text.ToString, myArray(1), True) And myResultado
                Else
                    myResultado = oUtilizador.ArmazensVirtual_Grava(Me.tb_Codigo.Text.ToString, myArray(1), False) And myResultado
                End If
                myArray = Nothing
            Next

            'Guarda operações e opções
            For Each nodoOperacao As TreeNode In Me.Tv_OperacoesOpcoes.Nodes
                myResultado = oUtilizador.Operacoes_Put(Me.tb_Codigo.Text.ToString, nodoOperacao.Name, nodoOperacao.Checked) And myResultado
                For Each nodoOpcao As TreeNode In nodoOperacao.Nodes
                    myResultado = oUtilizador.Opcoes_Put(Me.tb_Codigo.Text.ToString, nodoOpcao.Name, nodoOpcao.Checked) And myResultado
                Next
            Next

            ' Rows added with Bt_AddDoc exist only in dtDocNext until this call stores the whole
            ' table.
            myResultado = oUtilizador.DocNext_Put(dtDocNext, Me.tb_Codigo.Text.ToString) And myResultado

        End If

        Return myResultado

    End Function

    Private Sub tb_Codigo_Validating(sender As Object, e As CancelEventArgs) Handles tb_Codigo.Validating

        ' Skips every check while the form is closing.
        If myQueroSair Then
            e.Cancel = False
            Exit Sub
        End If

        If Me.tb_Codigo.Text = "" Then
            ' An empty code keeps focus in the box.
            e.Cancel = True
        Else
            ' Read on every exit from the box. When no rows come back, the empty table is kept so
            ' PodeGravar can build the insert row from its schema.
            dtUser = oUtilizador.Ler(Me.tb_Codigo.Text.ToString)
            If dtUser.Rows.Count > 0 Then
                myModoEdicao = True
                CarregaForm()
            Else
                myModoEdicao = False
            End If
        End If

    End Sub

#Region "Operação, Documentos origem/destino"


    ''' <summary>
    ''' Binds the user's document-chaining rows to the grid. If DocNext_Get returns Nothing,
    ''' dtDocNext stays Nothing and the grid keeps its previous binding.
    ''' </summary>
    Private Sub carregaOpcoesNext()

        'Formata a grelha apra ela não apanhar filtros
        Variaveis.FormataGrelha(Me.Grid_next, False, False, False)
        dtDocNext = oUtilizador.DocNext_Get(Me.tb_Codigo.Text.ToString)
        If IsNothing(dtDocNext) Then Exit Sub

        With Me.Grid_next

            .DataSource = dtDocNext
            .AllowDrop = False
            .ShowGroupDropArea = False

            ' The key columns stay in the table for saving but are hidden from view.
            .TableDescriptor.VisibleColumns.Remove("User_Id")
            .TableDescriptor.VisibleColumns.Remove("Id")

            .TableDescriptor.Columns("Operacao").Width = 150
            .TableDescriptor.Columns("Operacao").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Or-Sector").Width = 75
            .TableDescriptor.Columns("Or-Sector").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Or-TpDoc").Width = 75
            .TableDescriptor.Columns("Or-TpDoc").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Or-Serie").Width = 75
            .TableDescriptor.Columns("Or-Serie").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center
            .TableDescriptor.Columns("De-Sector").Width = 75
            .TableDescriptor.Columns("De-Sector").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center
            .TableDescriptor.Columns("De-TpDoc").Width = 75
            .TableDescriptor.Columns("De-TpDoc").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center

        End With

    End Sub

    Private Sub cb_Operacoes_SelectedIndexChanged(sender As Object, e As EventArgs)
        If bPodeCarregarComboTpdoc Then Actualiza_cbTipoDoc()
    End Sub

    ''' <summary>
    ''' Both type combos receive the same list for the selected operation. Setting DataSource fires
    ''' their SelectedIndexChanged, which reloads the matching series combo, giving the chain
    ''' operation → type → series.
    ''' </summary>
    Private Sub Actualiza_cbTipoDoc()

        If bPodeCarregarComboTpdoc Then

            With Me.Cb_DesTpDoc
                ' Display and value members are set before DataSource, so the first binding
                ' already uses them.
                .DisplayMember = "Nome"
                .ValueMember = "Cod"
                .DataSource = oUtilizador.DocNext_TpDoc_get(Me.cb_Operacoes.SelectedValue.ToString)
            End With

            With Me.Cb_OrTpdoc
                .DisplayMember = "Nome"
                .ValueMember = "Cod"
                .DataSource = oUtilizador.DocNext_TpDoc_get(Me.cb_Operacoes.SelectedValue.ToString)
            End With
        End If

    End Sub

    Private Sub Actualiza_Or_cbSerie()
        If Not bPodeCarregarComboTpdoc Then Exit Sub

        With Me.Cb_OrSerie
            ' Reloads the origin series for the selected origin document type.
            .DataSource = oUtilizador.DocNext_Serie_get(Me.Cb_OrTpdoc.SelectedValue.ToString)
            .DisplayMember = "Nome"
            .ValueMember = "Cod"
        End With

    End Sub

    Private Sub Cb_OrTpdoc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb_OrTpdoc.SelectedIndexChanged
        Actualiza_Or_cbSerie()
    End Sub

    Private Sub Cb_DesTpDoc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb_DesTpDoc.SelectedIndexChanged

        Actualiza_De_cbSerie()

    End Sub

    Private Sub Actualiza_De_cbSerie()
        If Not bPodeCarregarComboTpdoc Then Exit Sub

        With Me.Cb_DesSerie
            ' Reloads the destination series for the selected destination document type.
            .DataSource = oUtilizador.DocNext_Serie_get(Me.Cb_DesTpDoc.SelectedValue.ToString)
            .DisplayMember = "Nome"
            .ValueMember = "Cod"
        End With

    End Sub


    ''' <summary>
    ''' Any combo without a selection makes SelectedValue.ToString throw, as does dtDocNext being
    ''' Nothing. The catch shows the message and no row is added.
    ''' </summary>
    Private Sub Bt_AddDoc_Click(sender As Object, e As EventArgs) Handles Bt_AddDoc.Click
        Try

            Dim dtrLinha As DataRow = dtDocNext.NewRow()

            dtrLinha.Item("User_Id") = Me.tb_Codigo.Text.ToString
            dtrLinha.Item("CodOper") = Me.cb_Operacoes.SelectedValue.ToString
            dtrLinha.Item("Or-Sector") = Me.Cb_OrSector.SelectedValue.ToString
            dtrLinha.Item("Or-TpDoc") = Me.Cb_OrTpdoc.SelectedValue.ToString
            dtrLinha.Item("Or-Serie") = Me.Cb_OrSerie.SelectedValue.ToString

            dtrLinha.Item("De-Sector") = Me.Cb_DesSector.SelectedValue.ToString
            dtrLinha.Item("De-TpDoc") = Me.Cb_DesTpDoc.SelectedValue.ToString
            dtrLinha.Item("De-Serie") = Me.Cb_DesSerie.SelectedValue.ToString

            dtrLinha.Item("CTB") = Me.Ch_Ctb.Checked
            dtrLinha.Item("Imprime") = Me.Ch_Imprime.Checked
            dtrLinha.Item("Finaliza") = Me.Ch_Finaliza.Checked

            ' The row is only staged here; it is stored on confirm through DocNext_Put.
            dtDocNext.Rows.Add(dtrLinha)

        Catch ex As Exception
            MsgBox("Escolha a operação e os documentos de origem e destino.", MsgBoxStyle.Exclamation)
        End Try

        ' Runs whether or not a row was added.
        Me.Grid_next.Refresh()

    End Sub

#End Region

    ''' <summary>
    ''' This is the handler wired to cb_Operacoes through its Handles clause. Actualiza_cbTipoDoc
    ''' still checks the flag itself.
    ''' </summary>
    Private Sub cb_Operacoes_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles cb_Operacoes.SelectedIndexChanged
        Actualiza_cbTipoDoc()
    End Sub

    Private Sub tb_Codigo_TextChanged(sender As Object, e As EventArgs) Handles tb_Codigo.TextChanged

    End Sub
End Class
