''' <summary>
''' Contagens de inventário (command "5.2"): the terminal counts not yet integrated, integrated into the
''' open preparation chosen above the grid. With the "CM" module the manual counts of that warehouse not
''' yet integrated go in as well.
''' </summary>
Public Class FrmInvContagens

#Region "Private Variables"

    ''' <summary>
    ''' This field is created only by the two-argument constructor. ContagensIntegrar relies on it
    ''' for the module check and for updating the preparation.
    ''' </summary>
    Private mInv As Inventarios = Nothing
    Private mLoading As Boolean = False
    ''' <summary>
    ''' The value is empty until ModulosLicenciados is set. ContagensIntegrar passes it to
    ''' ModuloLicContagensManuaisOk at integration time.
    ''' </summary>
    Private mModulosLicenciados As String = String.Empty

#End Region

#Region "Constructor(s)"

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ConnectionString As String, ConfigFile As String)
        InitializeComponent()
        InvHelpDb.ConnectionString = ConnectionString
        mInv = New Inventarios(ConnectionString, ConfigFile)
    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Form1 sets this after the form is visible, so it is read only when integrating.
    ''' </summary>
    Public Property ModulosLicenciados As String
        Get
            Return mModulosLicenciados
        End Get
        Set(value As String)
            mModulosLicenciados = value
        End Set
    End Property

#End Region

#Region "Grid Management"

    ''' <summary>
    ''' The preparations and the counts are reloaded each time the form becomes visible. Hiding the
    ''' form does nothing.
    ''' </summary>
    Private Sub FrmInvContagens_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Dim frm As Form = CType(sender, Form)
        If (frm.Visible = True) Then
            FrmPreparacoesLoad()
            GridDiagBuild()
        End If
    End Sub

    ''' <summary>
    ''' The open preparations are the header rows without RELACAO; the other rows are counts with no
    ''' preparation.
    ''' </summary>
    Private Sub FrmPreparacoesLoad()
        Try
            mLoading = True
            Dim dt As DataTable = InvHelpDb.InventarioContagensHeadersGet(0)
            ' Clone copies only the schema, so dtPrep keeps the Id, Descricao and Armazem columns
            ' used later. A DBNull RELACAO gives "" through ToString, so rows with a NULL RELACAO
            ' are kept just like rows with an empty one. ImportRow copies each row because a
            ' DataRow can belong to only one table.
            Dim dtPrep As DataTable = dt.Clone
            For Each dr As DataRow In dt.Rows
                If dr("RELACAO").ToString = "" Then dtPrep.ImportRow(dr)
            Next
            cbxPreparacao.DataSource = dtPrep
            cbxPreparacao.DisplayMember = "Descricao"
            cbxPreparacao.ValueMember = "Id"
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Contagens Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            mLoading = False
        End Try
    End Sub

    Private Sub cbxPreparacao_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxPreparacao.SelectedValueChanged
        If Not mLoading Then GridDiagBuild()
    End Sub

    ''' <summary>
    ''' Counts of the chosen preparation's warehouse, made for that preparation or for none (-1).
    ''' </summary>
    Private Sub GridDiagBuild()
        Try
            gridGroupingControl1.DataSource = Nothing
            ' All counts are loaded first and then narrowed in memory. With no preparation
            ' selected, the filter is skipped and every returned row is shown.
            Dim dt As DataTable = InvHelpDb.InventarioContagensGet(0)
            Dim drPrep As DataRowView = TryCast(cbxPreparacao.SelectedItem, DataRowView)
            If Not IsNothing(drPrep) Then
                ' Single quotes in the warehouse are doubled, so "A'1" becomes 'A''1' in the
                ' expression. For example, preparation 7 in warehouse A1 gives: Armazem='A1' AND
                ' (Preparacao_Id=7 OR Preparacao_Id=-1 OR Preparacao_Id IS NULL).
                dt.DefaultView.RowFilter = "Armazem='" & drPrep("Armazem").ToString.Replace("'", "''") & "' AND (Preparacao_Id=" & drPrep("Id").ToString & " OR Preparacao_Id=-1 OR Preparacao_Id IS NULL)"
                ' ToTable copies only the rows that pass the filter into a new table, so the
                ' grid's records, and the records ContagensIntegrar reads, are exactly those rows.
                dt = dt.DefaultView.ToTable
            End If

            gridGroupingControl1.DataSource = dt
            gridGroupingControl1.BrowseOnly = True
            ' Hidden columns stay in the bound table and can still be read with GetValue.
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("OBS")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Linha_Id")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Estado")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("TpMov")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("PrecoUnitario")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Qtd")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Contagem")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("UNBASE")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Preparacao_Id")

            ' Pic_Id, shown as "Contagem", identifies the count. ContagensIntegrar collects it to
            ' mark those counts as imported.
            gridGroupingControl1.TableDescriptor.Columns("Pic_Id").HeaderText = "Contagem"
            gridGroupingControl1.TableDescriptor.Columns("DataHora").Appearance.AnyRecordFieldCell.Format = "dd/MM/yyyy HH:mm:ss"
            gridGroupingControl1.TableDescriptor.Columns("DataHora").HeaderText = "Data Hora"
            gridGroupingControl1.TableDescriptor.Columns("DataHora").Width = 130
            gridGroupingControl1.TableDescriptor.Columns("Nome").Width = 250
            gridGroupingControl1.TableDescriptor.Columns("Qtd_Pic").HeaderText = "Qtd Contada"
            gridGroupingControl1.TableDescriptor.Columns("ContagemFinal").HeaderText = "Contagem Final"
            gridGroupingControl1.TableDescriptor.Columns("ExActual").HeaderText = "Existência Actual"

            gridGroupingControl1.TableOptions.ListBoxSelectionMode = SelectionMode.One
            gridGroupingControl1.Table.DefaultCaptionRowHeight = 25
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
            gridGroupingControl1.GridVisualStyles = GridVisualStyles.Metro
            gridGroupingControl1.GridOfficeScrollBars = OfficeScrollBars.Metro
            gridGroupingControl1.WantTabKey = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Contagens Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Integração"

    ''' <summary>
    ''' Integrates the rows the grid shows into the chosen preparation, with the progress window in its
    ''' phases 1 to 4, then reloads the grid (the integrated counts leave it).
    ''' </summary>
    Private Sub BtIntegrar_Click(sender As Object, e As EventArgs) Handles BtIntegrar.Click
        ' The selected row supplies both the preparation Id and its warehouse. The warehouse picks
        ' which manual counts join the integration.
        Dim drPrep As DataRowView = TryCast(cbxPreparacao.SelectedItem, DataRowView)
        If IsNothing(drPrep) Then
            lblMensagem.Text = "Escolha a preparação de inventário."
            Return
        End If

        Dim frmpg As New FrmViewProgress
        frmpg.SetFases("1", "Integração de contagens")
        frmpg.Show()
        ' ContagensIntegrar catches exceptions inside its Try and reports them in the Result, so
        ' the progress window is closed before any message is shown.
        Dim oResult As velvovoKernel2022S.Result = ContagensIntegrar(CInt(drPrep("Id")), drPrep("Armazem").ToString, frmpg)
        frmpg.Close()

        If oResult.Tipo <> velvovoKernel2022S.Result.EnumResultType.Success Then
            MessageBox.Show(oResult.Mensagem, "Integração de contagens", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            lblMensagem.Text = oResult.Mensagem
        End If
        ' The grid is rebuilt after a failure as well, so it shows whatever state the database
        ' reached.
        GridDiagBuild()
    End Sub

    ''' <summary>
    ''' The work runs in a fixed order. First the shown rows (and, with the module, the manual
    ''' counts) are aggregated into dtAgr. Next the preparation gets a line for each aggregate. Then
    ''' each counted quantity is written to its line. Only after every quantity is written are the
    ''' source counts marked. An exception or failed Result before the marking step leaves every
    ''' count unmarked, so the counts remain in the grid.
    ''' </summary>
    Private Function ContagensIntegrar(ByVal headerId As Integer, ByVal Armazem As String, ByVal frmpg As FrmViewProgress) As velvovoKernel2022S.Result
        Dim oResult As New velvovoKernel2022S.Result
        Dim lstContagens As New List(Of String)
        Dim lstManuais As New List(Of Integer)
        ' One timestamp is taken for the whole run and given to every line update. Its format
        ' sorts as text in time order.
        Dim sDataActual As String = Now.ToString("yyyy-MM-dd HH:mm:ss")

        Try
            frmpg.SetValue("1", 10, "")

            'agregar as contagens por artigo/lote/serie/armazem
            Dim dtAgr As DataTable = InvHelpDb.IntegracaoContagemBuild()
            ' FilteredRecords are the records the grid currently shows, including any filter the
            ' user applied, so hidden counts are not integrated.
            Dim enumer = gridGroupingControl1.Table.FilteredRecords.GetEnumerator
            While enumer.MoveNext
                Dim row = enumer.Current
                ContagemAgregar(dtAgr, row.GetValue("Artigo").ToString, row.GetValue("NossoLote").ToString, row.GetValue("VossoLote").ToString,
                                row.GetValue("NumeroSerie").ToString, row.GetValue("Armazem").ToString, row.GetValue("Unidade").ToString,
                                InvHelpDb.NotNull(row.GetValue("ContagemFinal"), 0.0), row.GetValue("DataHora"), InvHelpDb.NotNull(row.GetValue("ExActual"), 0.0))
                ' Each Pic_Id is kept once, because one count has many lines. For example, three
                ' lines of count 15 and two of count 16 give the list "15", "16".
                If Not lstContagens.Contains(row.GetValue("Pic_Id").ToString) Then lstContagens.Add(row.GetValue("Pic_Id").ToString)
            End While

            'contagens manuais ainda nao integradas (modulo CM)
            If mInv.ModuloLicContagensManuaisOk(mModulosLicenciados) Then
                ' Manual lines pass an empty VossoLote and serial number. They therefore merge
                ' only with terminal rows whose VossoLote and NumeroSerie are also empty. Their
                ' time comes from DataHoraLinha and their stock from Existencia.
                For Each dr As DataRow In InvHelpDb.InventarioContManuaisPorIntegrarGet(Armazem).Rows
                    ContagemAgregar(dtAgr, dr("Artigo").ToString, dr("Lote").ToString, "", "", dr("Armazem").ToString, dr("Unidade").ToString,
                                    InvHelpDb.NotNull(dr("ContagemFinal"), 0.0), dr("DataHoraLinha"), InvHelpDb.NotNull(dr("Existencia"), 0.0))
                    If Not lstManuais.Contains(CInt(dr("IdContagem"))) Then lstManuais.Add(CInt(dr("IdContagem")))
                Next
            End If
            frmpg.SetValue("2", 100, dtAgr.Rows.Count & " artigos")

            ' With nothing aggregated, the method returns before the preparation is touched, and
            ' no count is marked.
            If dtAgr.Rows.Count = 0 Then
                oResult.Mensagem = "Não há contagens para integrar."
                frmpg.SetValue("1", 100, "")
                Return oResult
            End If

            'artigos para a preparacao: as linhas que faltam entram com o custo medio e a existencia actual
            Dim dtArt As New DataTable
            ' These columns use the same names as the grid of FrmViewNaoContados. Columns added by
            ' name alone are String columns, so EXISTENC holds the stock as text.
            For Each col As String In {"ARTIGO", "CODLOTE", "VOSSLOTE", "NUMSER", "ARMAZEM", "EXISTENC"}
                dtArt.Columns.Add(col)
            Next
            For Each dr As DataRow In dtAgr.Rows
                dtArt.Rows.Add({dr("Artigo"), dr("Lote"), dr("VossoLote"), dr("NumSerie"), dr("Armazem"), dr("Existencia")})
            Next
            ' A failure from updating the preparation is returned as it is, before any quantity is
            ' written or any count is marked.
            oResult = mInv.PreparacaoActualizarDesdeRecordSet(headerId, dtArt)
            If oResult.Tipo <> velvovoKernel2022S.Result.EnumResultType.Success Then
                Return oResult
            End If

            'somar as quantidades contadas
            For Each dr As DataRow In dtAgr.Rows
                ' CDbl(dr("Contagem")) is the sum built by ContagemAgregar. DataHoraContagem holds
                ' the latest count time of that key, or "" when none had a time.
                InvHelpDb.InventarioPrepLnsAlteraArt(headerId, dr("Artigo").ToString, dr("Lote").ToString, dr("VossoLote").ToString, dr("NumSerie").ToString, "",
                                                    0, dr("Armazem").ToString, 0, sDataActual, CDbl(dr("Contagem")), dr("DataHoraContagem").ToString)
            Next
            frmpg.SetValue("3", 100, "")

            'marcar as contagens como importadas
            For Each sContagem As String In lstContagens
                InvHelpDb.InventarioContagemMarcaImportada(sContagem, headerId)
            Next
            For Each IdContagem As Integer In lstManuais
                InvHelpDb.InventarioContManuaisMarcaIntegrada(IdContagem, headerId)
            Next
            frmpg.SetValue("4", 100, "")
            frmpg.SetValue("1", 100, "OK")

            ' Terminal and manual counts are added together. For example, 2 terminal counts and 1
            ' manual count over 40 aggregated rows give "Integradas 3 contagens (40 artigos)."
            oResult.Mensagem = "Integradas " & (lstContagens.Count + lstManuais.Count) & " contagens (" & dtAgr.Rows.Count & " artigos)."

        Catch ex As Exception
            ' The fixed first line is followed by the exception text. The caller closes the
            ' progress window and shows this message.
            Dim msg As String = "Surgiram problemas na integração de contagens." & vbNewLine
            msg &= ex.Message
            oResult.Tipo = velvovoKernel2022S.Result.EnumResultType.Fail
            oResult.Mensagem = msg
        End Try

        Return oResult
    End Function

    ''' <summary>
    ''' Adds the quantity to the row of the same article, lot, serial number and warehouse, keeping the
    ''' latest count time.
    ''' </summary>
    Private Sub ContagemAgregar(ByVal dtAgr As DataTable, ByVal Artigo As String, ByVal Lote As String, ByVal VossoLote As String, ByVal NumSerie As String,
                                ByVal Armazem As String, ByVal Unidade As String, ByVal Quantidade As Double, ByVal DataHora As Object, ByVal Existencia As Double)
        Dim sDataHora As String = String.Empty
        ' A DBNull or Nothing time leaves sDataHora empty. An empty string never compares greater
        ' than a stored time, so it never replaces one.
        If Not IsDBNull(DataHora) AndAlso Not IsNothing(DataHora) Then sDataHora = CDate(DataHora).ToString("yyyy-MM-dd HH:mm:ss")

        For Each dr As DataRow In dtAgr.Rows
            ' The key is article, lot, VossoLote, serial number and warehouse. Unidade and
            ' Existencia are not part of the key, so the first row of a key keeps its unit and
            ' stock. For example, counts of 5 and 3 for the same article, lot and warehouse give
            ' one row with Contagem 8.
            If dr("Artigo").ToString = Artigo And dr("Lote").ToString = Lote And dr("VossoLote").ToString = VossoLote And
               dr("NumSerie").ToString = NumSerie And dr("Armazem").ToString = Armazem Then
                dr("Contagem") = CDbl(dr("Contagem")) + Quantidade
                ' The fixed-width "yyyy-MM-dd HH:mm:ss" text makes string order equal time order.
                ' For example, a 09:15 time on the same day replaces a stored 08:40.
                If String.Compare(sDataHora, dr("DataHoraContagem").ToString) > 0 Then dr("DataHoraContagem") = sDataHora
                Return
            End If
        Next
        ' The values are given in the column order of the table from IntegracaoContagemBuild. The
        ' fifth value is always "" here.
        dtAgr.Rows.Add({Artigo, Lote, VossoLote, NumSerie, "", Armazem, Unidade, Quantidade, sDataHora, Existencia})
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' The form neither exports nor prints by itself. The handler receives the grid, and a print
    ''' title with an empty image string.
    ''' </summary>
    Public Event ExportGridToExcel(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)
    Public Event PrintGrid(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal titulo As String, ByVal imagem As String)

    Private Sub BtExportar_Click(sender As Object, e As EventArgs) Handles BtExportar.Click
        RaiseEvent ExportGridToExcel(Me.gridGroupingControl1)
    End Sub

    Private Sub BtImprimir_Click(sender As Object, e As EventArgs) Handles BtImprimir.Click
        RaiseEvent PrintGrid(Me.gridGroupingControl1, "Contagens de Inventário", "")
    End Sub

#End Region

End Class
