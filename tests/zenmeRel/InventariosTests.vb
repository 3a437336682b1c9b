' zenmeRel: inventory preparation screens and the generation of ERP stock documents,
' on the SQL Server stand-in with the ERP sample rows (stubs/Sage100c/empresa.sql).
<Xunit.Collection("InvHelpDb")>
Public Class InventariosTests
    Implements IDisposable

    ' The program is written for Portuguese settings (dates typed dd-MM-yyyy are read back with CDate).
    Private ReadOnly mCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    ''' <summary>
    ''' The mCultura initializer runs before this body. The field therefore holds the thread's
    ''' previous culture before pt-PT replaces it.
    ''' </summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-PT")
    End Sub

    ''' <summary>
    ''' xUnit disposes the class instance after each test. Restoring the culture stops pt-PT leaking
    ''' into later tests on the same thread.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = mCultura
    End Sub

    ''' <summary>
    ''' Criacao is an ISO-style timestamp for creation. Hoje is in dd-MM-yyyy, the form that CDate
    ''' reads back under pt-PT. It is passed as both generation dates.
    ''' </summary>
    Private Const Criacao As String = "2026-06-30 10:00:00"
    Private Const Hoje As String = "30-06-2026"

    ' New catalog with the ERP rows, the inventory tables (Inventarios' constructor) and a parameter row:
    ' surplus and adjustment ACE, breakage ACS, initial II; GeraSimetricos 1.
    Private Shared Function NovaBase(Optional maxLinhas As Integer = 200, Optional pelaDiferenca As Integer = 0, Optional tpAcerto As String = "ACE") As String
        Dim cat As String = SqlStandIn.NewCatalog()
        SqlStandIn.UseHelpDb(cat)
        Dim cs As String = SqlStandIn.ConnectionString(cat)
        ' Constructing Inventarios creates the inventory tables. The instance itself is not used.
        Dim inv As New zenmeRel.Inventarios(cs, "")
        ' The arguments follow the column order of InventarioParam. tpAcerto is the adjustment
        ' type, maxLinhas is MaxLinInventario, then ValorizacaoAcerto 0, GeraSimetricos 1 and
        ' GeraPelaDiferenca.
        zenmeRel.InvHelpDb.InventarioParamSave("II", 1, "S01", tpAcerto, 1, "S01", "ACE", 1, "S01", "ACS", 1, "S01", maxLinhas, 0, 1, pelaDiferenca)
        Return cs
    End Function

    Private Shared Function C(Of T As System.Windows.Forms.Control)(f As System.Windows.Forms.Control, nome As String) As T
        ' Find searches all descendants. If no control has the name, index 0 of the empty array
        ' throws, which fails the test.
        Return CType(f.Controls.Find(nome, True)(0), T)
    End Function

    ' Raises the button's Click (PerformClick is ignored while a closed dialog has left the form disabled).
    Private Shared Sub Clica(f As System.Windows.Forms.Control, nome As String)
        ' OnClick is Protected on Control, so it is reached by reflection. It raises Click
        ' directly, skipping the checks PerformClick makes first.
        GetType(System.Windows.Forms.Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C(Of System.Windows.Forms.Button)(f, nome), {EventArgs.Empty})
    End Sub

    ' Runs acao; each modal window it opens (the program's dialogs and message boxes) is handed in turn
    ' to the next step. A modal window with no step left is closed and makes the test fail.
    Private Shared Sub Conduz(acao As Action, ParamArray passos() As Action(Of System.Windows.Forms.Form))
        ' Steps are used in the order given. The first modal window gets the first step, and so
        ' on.
        Dim fila As New Queue(Of Action(Of System.Windows.Forms.Form))(passos)
        ' The timer ticks every 200 ms while a window stays open, so vistos keeps the same window
        ' from taking a second step.
        Dim vistos As New List(Of System.Windows.Forms.Form)
        Dim sobras As New List(Of String)
        Dim traco As New List(Of String)
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        ' The WinForms timer ticks on the UI thread. The message loop of each ShowDialog opened
        ' inside acao keeps dispatching these ticks, even though acao is still running.
        AddHandler t.Tick, Sub()
                               For Each f As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                   If f.Modal AndAlso f.Visible AndAlso Not vistos.Contains(f) Then
                                       vistos.Add(f)
                                       traco.Add(f.Name & ":" & f.Text)
                                       ' Posted, so the step (and any modal window it opens) runs outside this tick.
                                       Dim passo As Action(Of System.Windows.Forms.Form) = Fecha
                                       ' With no step left, the window is closed with Fecha and
                                       ' its title is kept. The assertion after acao then fails.
                                       If fila.Count > 0 Then passo = fila.Dequeue() Else sobras.Add(f.Text)
                                       f.BeginInvoke(New System.Windows.Forms.MethodInvoker(Sub() passo(f)))
                                       ' Only one window is handled per tick. A window opened by
                                       ' that step is found on a later tick.
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            acao()
        Finally
            t.Stop()
            t.Dispose()
        End Try
        ' The assertion fails on surplus windows and on unused steps. Its message lists every
        ' window seen, as Name:Text.
        Xunit.Assert.True(sobras.Count = 0 AndAlso fila.Count = 0, String.Join(" | ", traco))
    End Sub

    ' Message box step: presses the button whose text is resposta (Yes/Sim, No/Não) or closes the box.
    Private Shared Function Responde(resposta As String) As Action(Of System.Windows.Forms.Form)
        Return Sub(f)
                   For Each b As System.Windows.Forms.Button In f.Controls.OfType(Of System.Windows.Forms.Button)()
                       ' The "&" mnemonic markers are removed before matching. An empty resposta
                       ' matches any text, so Fecha presses the first button directly in
                       ' f.Controls.
                       If b.Text.Replace("&", "").StartsWith(resposta, StringComparison.OrdinalIgnoreCase) Then b.PerformClick() : Return
                   Next
                   ' The window is closed only when no button directly on it matches. Buttons
                   ' inside panels are not searched.
                   f.Close()
               End Sub
    End Function

    ''' <summary>
    ''' Fecha is Responde(""), so it presses a window's first button rather than simply closing it.
    ''' </summary>
    Private Shared ReadOnly Fecha As Action(Of System.Windows.Forms.Form) = Sub(f) Responde("")(f)

    ' zenmeRel.FrmEditInventarios step: description, warehouse (the other filters at their defaults), "Gravar".
    Private Shared Function Preenche(descr As String, armazem As String) As Action(Of System.Windows.Forms.Form)
        Return Sub(f)
                   C(Of System.Windows.Forms.Control)(f, "txtDescricao").Text = descr
                   ' Setting Text selects the warehouse by its code.
                   C(Of System.Windows.Forms.Control)(f, "mcbxArmazens").Text = armazem
                   Clica(f, "CmdConfirma")
               End Sub
    End Function

    Private Shared Function NovaPreparacao(cs As String, armazem As String) As Integer
        Dim id As Integer
        ' The new header's Id comes back through the last argument.
        zenmeRel.InvHelpDb.InventarioPrepHdrInsert(Criacao, "Prep " & armazem, armazem, 1, "", id)
        ' The filter is SQL text built around the warehouse code. It keeps only stock-controlled,
        ' active articles. The test requires that no rows come back.
        Dim dt As DataTable = zenmeRel.InvHelpDb.InventarioPrepLnsCreatePreparacao(id, "ARM.ARMAZEM='" & armazem & "' AND ART.CTRSTOCK=-1 AND ART.INACTIVO=0", Criacao)
        Xunit.Assert.Equal(0, dt.Rows.Count)
        Return id
    End Function

    ' Counts through the program's own path (PreparacaoActualizarDesdeGrid with Tipo 2: the grid's
    ' EXISTENC is the counted quantity).
    Private Shared Sub Conta(cs As String, id As Integer, ParamArray artQtd() As Object)
        Dim dt As New DataTable
        ' The columns are untyped, so each value, EXISTENC included, is stored as text.
        For Each col As String In {"ARTIGO", "CODLOTE", "VOSSLOTE", "NUMSER", "ARMAZEM", "EXISTENC"}
            dt.Columns.Add(col)
        Next
        ' artQtd holds pairs of article and quantity. An odd length would throw at i + 1.
        For i As Integer = 0 To artQtd.Length - 1 Step 2
            ' Lot and serial are left empty and the warehouse is always A1, so only plain article
            ' lines are counted this way.
            dt.Rows.Add(artQtd(i), "", "", "", "A1", artQtd(i + 1))
        Next
        Using g As New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
            g.DataSource = dt
            ' The grid is only the carrier of dt. Using disposes it after the update.
            Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, New zenmeRel.Inventarios(cs, "").PreparacaoActualizarDesdeGrid(id, 2, g).Tipo)
        End Using
    End Sub

    ' ERP documents created, as "TPDOC:lines", by type and number.
    Private Shared Function Docs(cs As String) As String
        Dim l As New List(Of String)
        ' Lines are matched to their header on type, series, number and year. Ordering by type,
        ' then number, makes the string stable, for example "ACE:1 ACE:1 ACS:1 ACS:1". With no
        ' documents, the result is "".
        For Each r As DataRow In SqlStandIn.Query(cs, "SELECT C.TPDOC, C.SERIE, C.NNUMDOC, C.ANO, (SELECT COUNT(0) FROM DOCGCLIN L WHERE L.TPDOCUM=C.TPDOC AND L.SERIE=C.SERIE AND L.NNUMDOC=C.NNUMDOC AND L.ANO=C.ANO) AS N FROM DOCGCCAB C WHERE C.TPDOC IN ('II','ACE','ACS') ORDER BY C.TPDOC, C.NNUMDOC").Rows
            l.Add(r("TPDOC").ToString & ":" & r("N").ToString)
        Next
        Return String.Join(" ", l)
    End Function

    Private Shared Function Stock(cs As String, ParamArray artigos() As String) As String
        ' Each EXISTENC goes through CDbl and ToString under pt-PT, so whole quantities print as
        ' "990". An article with no ARTARM row in A1 throws at Rows(0).
        Return String.Join(" ", artigos.Select(Function(a) CDbl(SqlStandIn.Query(cs, "SELECT EXISTENC FROM ARTARM WHERE ARMAZEM='A1' AND ARTIGO=@a", "@a", a).Rows(0)(0)).ToString))
    End Function

    Private Shared Function Fechada(id As Integer) As Boolean
        ' This query goes through InvHelpDb's own connection, not a connection string.
        Return Not IsDBNull(zenmeRel.InvHelpDb.InventarioPrepHdrGenericQuery("Id=@Id", "", New System.Data.SqlClient.SqlParameter("@Id", id)).Rows(0)("DataFecho"))
    End Function

    <Xunit.Fact>
    Public Sub ListaCriaPreparacaoEGeraInventario()
        Dim cs As String = NovaBase()
        ' The A2 preparation makes the list start with one record. It must still be open after A1
        ' is generated.
        Dim antiga As Integer = NovaPreparacao(cs, "A2")
        Dim id As Integer
        Using frm As New zenmeRel.FrmViewInventarios(cs)
            frm.Show()
            Dim g = C(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(frm, "gridGroupingControl1")
            Xunit.Assert.Equal(1, g.Table.Records.Count)
            ' Preenche handles the edit form. Fecha then answers the one box shown after saving.
            Conduz(Sub() Clica(frm, "BtNovo"), Preenche("Inventário A1", "A1"), Fecha)
            Xunit.Assert.Equal(2, g.Table.Records.Count)
            ' The new preparation is the second record in the list.
            id = CInt(g.Table.Records(1).GetValue("Id"))
        End Using
        ' A001, A002 (serial SN0001), A003, L001 lots LT01 and LT02; S001 has no stock control.
        Dim lns As DataTable = zenmeRel.InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=@Id", "Artigo, Lote", New System.Data.SqlClient.SqlParameter("@Id", id))
        Xunit.Assert.Equal("A001 A002 A003 L001 L001", String.Join(" ", lns.Rows.Cast(Of DataRow).Select(Function(r) r("Artigo").ToString)))
        ' In Artigo, Lote order, A002's 1 is its serial in stock, and L001's 20 and 10 are its two
        ' lots.
        Xunit.Assert.Equal({1000.0, 1, 2, 20, 10}, lns.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("ArmExistencia"))).ToArray())

        ' Only A001 and A003 get counts. The A002 and L001 lines stay uncounted.
        Conta(cs, id, "A001", 990, "A003", 5)
        Dim frmpg As New zenmeRel.FrmViewProgress
        frmpg.SetFases("2", "Gerar Inventário")
        frmpg.Show()
        ' Type 1 with GeraPelaDiferenca 0 is used here, while GeraPorTipo pairs type 1 with 1.
        ' Here each counted article gets a breakage line for its whole stock and an entry line for
        ' its count: two lines per document.
        Dim res As velvovoKernel2022S.Result = New zenmeRel.Inventarios(cs, "").PreparacaoGerarInventario(id, 1, Hoje, Hoje, frmpg)
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, res.Tipo)
        ' Zero and set: breakage of the current stock, then the counted quantities come in.
        Xunit.Assert.Equal("ACE:2 ACS:2", Docs(cs))
        Xunit.Assert.Equal("990 5", Stock(cs, "A001", "A003"))
        Xunit.Assert.True(Fechada(id))
        ' Generating A1 leaves the A2 preparation open.
        Xunit.Assert.False(Fechada(antiga))
        Dim pg = C(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(frmpg, "gridGroupingControl1")
        Dim fase = Function(n As String) pg.Table.Records.Cast(Of Syncfusion.Grouping.Record).First(Function(r) r.GetValue("Id").ToString = n)
        ' Five is the number of preparation lines, although only two were counted.
        Xunit.Assert.Equal("Preparados 5 artigos", fase("6").GetValue("Mensagem"))
        ' Phase 5's bar ends at 100.
        Xunit.Assert.Equal(100, CInt(fase("5").GetValue("ProgressBarStatus")))
        frmpg.Close()
    End Sub

    ' The start and end article are chosen apart: the preparation holds just the articles of the range.
    <Xunit.Fact>
    Public Sub PreparacaoDeUmIntervaloDeArtigos()
        Dim cs As String = NovaBase()
        Using frm As New zenmeRel.FrmViewInventarios(cs)
            frm.Show()
            Conduz(Sub() Clica(frm, "BtNovo"), Sub(f)
                                                   C(Of System.Windows.Forms.Control)(f, "txtDescricao").Text = "Intervalo"
                                                   C(Of System.Windows.Forms.Control)(f, "mcbxArmazens").Text = "A1"
                                                   ' SelectedValue is reached late-bound through CObj,
                                                   ' so the combo's type is not named.
                                                   CObj(C(Of System.Windows.Forms.Control)(f, "mcbxArtIni")).SelectedValue = "A002"
                                                   CObj(C(Of System.Windows.Forms.Control)(f, "mcbxArtFin")).SelectedValue = "A003"
                                                   Clica(f, "CmdConfirma")
                                               End Sub, Fecha)
        End Using
        ' The catalog is new, so its only preparation is this one and no header filter is needed.
        Dim lns As DataTable = SqlStandIn.Query(cs, "SELECT Artigo FROM isiPicking5_InventarioPrepLns ORDER BY Artigo")
        Xunit.Assert.Equal("A002 A003", String.Join(" ", lns.Rows.Cast(Of DataRow).Select(Function(r) r("Artigo").ToString)))
    End Sub

    ' "Artigos não contados desde" checked: the preparation holds the articles whose counting date is on or after it.
    <Xunit.Fact>
    Public Sub PreparacaoComDataDeContagem()
        Dim cs As String = NovaBase()
        ' Only A002 gets a counting date after the filter date. The other articles keep their own
        ' dates.
        SqlStandIn.Query(cs, "UPDATE ARTARM SET DATCONTG=@d WHERE ARMAZEM='A1' AND ARTIGO='A002'", "@d", New Date(2026, 3, 10))
        Using frm As New zenmeRel.FrmViewInventarios(cs)
            frm.Show()
            Conduz(Sub() Clica(frm, "BtNovo"), Sub(f)
                                                   ' Checked turns the filter on. Value then gives its
                                                   ' start date.
                                                   CObj(C(Of System.Windows.Forms.Control)(f, "dtpNaoContadosDesde")).Checked = True
                                                   CObj(C(Of System.Windows.Forms.Control)(f, "dtpNaoContadosDesde")).Value = New Date(2026, 3, 1)
                                                   Preenche("Contados desde", "A1")(f)
                                               End Sub, Sub(f)
                                                            f.Close()
                                                            ' The saved edit form stays open after its box is
                                                            ' closed. Hiding it ends its ShowDialog, so the
                                                            ' click returns.
                                                            System.Windows.Forms.Application.OpenForms.OfType(Of zenmeRel.FrmEditInventarios)().First().Hide()
                                                        End Sub)
        End Using
        Dim lns As DataTable = SqlStandIn.Query(cs, "SELECT Artigo FROM isiPicking5_InventarioPrepLns")
        Xunit.Assert.Equal("A002", String.Join(" ", lns.Rows.Cast(Of DataRow).Select(Function(r) r("Artigo").ToString)))
    End Sub

    ' The list shows afternoon creation and closing times on the 24-hour clock.
    <Xunit.Fact>
    Public Sub ListaMostraHorasDaTarde()
        Dim cs As String = NovaBase()
        Dim id As Integer
        zenmeRel.InvHelpDb.InventarioPrepHdrInsert("2026-06-30 15:30:00", "Tarde", "A1", 1, "", id)
        ' The update sets the closing time of the new header.
        zenmeRel.InvHelpDb.InventarioPrepHdrUpdate(id, "Tarde", "2026-07-01 16:45:00")
        Using frm As New zenmeRel.FrmViewInventarios(cs)
            frm.Show()
            Dim r = C(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(frm, "gridGroupingControl1").TableControl.Rows(0)
            ' The times are expected as 15 and 16, not 3 and 4, in dd/MM/yyyy HH:mm:ss form.
            Xunit.Assert.Equal("30/06/2026 15:30:00 01/07/2026 16:45:00", r.Cells("DataCriacao").FormattedValue & " " & r.Cells("DataFecho").FormattedValue)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub DuplicadosEdicaoEAnulacao()
        Dim cs As String = NovaBase()
        Dim aberta As Integer = NovaPreparacao(cs, "A1")
        Dim fechada As Integer = NovaPreparacao(cs, "A2")
        ' The A2 preparation is closed directly, with no generation.
        zenmeRel.InvHelpDb.InventarioPrepHdrMarcaFechado(fechada, "")
        ' DataFecho is kept to compare after editing.
        Dim fecho As Object = zenmeRel.InvHelpDb.InventarioPrepHdrGenericQuery("Id=@Id", "", New System.Data.SqlClient.SqlParameter("@Id", fechada)).Rows(0)("DataFecho")
        Dim duplicados As Integer = -1
        Using frm As New zenmeRel.FrmViewInventarios(cs)
            frm.Show()
            Dim g = C(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(frm, "gridGroupingControl1")
            ' A1's articles are in an open preparation: nothing is saved and the duplicates are listed.
            Conduz(Sub() Clica(frm, "BtNovo"), Preenche("Outra A1", "A1"), Responde("Yes"),
                   Sub(f)
                       duplicados = C(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(f, "gridGroupingControl1").Table.Records.Count
                       f.Close()
                       System.Windows.Forms.Application.OpenForms.OfType(Of zenmeRel.FrmEditInventarios)().First().Hide()
                   End Sub)
            Xunit.Assert.Equal(7, duplicados)
            ' Still two records: the new A1 preparation was not saved.
            Xunit.Assert.Equal(2, g.Table.Records.Count)
            ' Editing the closed one's description keeps it closed.
            g.Table.Records(1).SetSelected(True)
            ' There is no step after Confirma, so any box shown after this edit would fail Conduz.
            Conduz(Sub() Clica(frm, "BtEdit"), Sub(f)
                                                   C(Of System.Windows.Forms.Control)(f, "txtDescricao").Text = "Loja"
                                                   Clica(f, "CmdConfirma")
                                               End Sub)
            Dim hdr As DataRow = zenmeRel.InvHelpDb.InventarioPrepHdrGenericQuery("Id=@Id", "", New System.Data.SqlClient.SqlParameter("@Id", fechada)).Rows(0)
            Xunit.Assert.Equal("Loja", hdr("Descricao"))
            ' The two values are compared to the second, as formatted text.
            Xunit.Assert.Equal(CDate(fecho).ToString("yyyy-MM-dd HH:mm:ss"), CDate(hdr("DataFecho")).ToString("yyyy-MM-dd HH:mm:ss"))
            ' "Anular" removes an unused preparation with its lines.
            g.Table.Records(0).SetSelected(True)
            ' Anular needs no step after it. A confirmation box would make Conduz fail.
            Conduz(Sub() Clica(frm, "BtEdit"), Sub(f) Clica(f, "CmdAnular"))
            ' The list drops to the closed preparation alone.
            Xunit.Assert.Equal(1, g.Table.Records.Count)
        End Using
        ' The open preparation's lines are deleted along with its header.
        Xunit.Assert.Equal(0, zenmeRel.InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=@Id", "", New System.Data.SqlClient.SqlParameter("@Id", aberta)).Rows.Count)
    End Sub

    <Xunit.Fact>
    Public Sub ParametrosMostraEGrava()
        Dim cs As String = NovaBase(maxLinhas:=200, pelaDiferenca:=0)
        Using frm As New zenmeRel.FrmEditParametros(cs)
            frm.Show()
            ' DoEvents runs messages posted while the form shows, before the controls are read.
            System.Windows.Forms.Application.DoEvents()
            ' The combos and the check box are reached late-bound through CObj.
            Dim cb = Function(n As String) CObj(C(Of System.Windows.Forms.Control)(frm, n))
            Xunit.Assert.Equal("II", cb("mcbxInvIniTpDoc").SelectedValue.ToString)
            Xunit.Assert.Equal("ACS", cb("mcbxInvQueTpDoc").SelectedValue.ToString)
            Xunit.Assert.Equal("200", C(Of System.Windows.Forms.Control)(frm, "txtMaxLinhas").Text)
            Xunit.Assert.False(cb("chkbxGeraMovPelaDiferenca").Checked)
            C(Of System.Windows.Forms.Control)(frm, "txtMaxLinhas").Text = "50"
            cb("chkbxGeraMovPelaDiferenca").Checked = True
            cb("mcbxInvSobSector").SelectedValue = "S02"
            ' Fecha answers the box shown after saving.
            Conduz(Sub() Clica(frm, "CmdGravar"), Fecha)
        End Using
        Dim p As DataRow = zenmeRel.InvHelpDb.InventarioParamGenericQuery("", "").Rows(0)
        Xunit.Assert.Equal(50, CInt(p("MaxLinInventario")))
        Xunit.Assert.Equal(1, CInt(p("GeraPelaDiferenca")))
        ' GeraSimetricos was not touched on the screen and keeps the 1 from NovaBase.
        Xunit.Assert.Equal(1, CInt(p("GeraSimetricos")))
        Xunit.Assert.Equal("S02", p("SobraSector"))
        ' Untouched fields keep their saved values.
        Xunit.Assert.Equal("ACS", p("QuebraTpDoc"))
    End Sub

    ' Each inventory type on the same counts (A001 stock 1000 counted 990, A003 stock 2 counted 5).
    <Xunit.Theory>
    <Xunit.InlineData(0, 0, "II:2")>
    <Xunit.InlineData(1, 1, "ACE:1 ACS:1")>
    <Xunit.InlineData(2, 0, "ACS:2")>
    Public Sub GeraPorTipo(tipo As Integer, pelaDiferenca As Integer, esperado As String)
        ' A001 goes from 1000 to 990 and A003 from 2 to 5. Type 0 lists the counts, type 1 with
        ' GeraPelaDiferenca 1 moves the differences, and type 2 only breaks the current stock.
        Dim cs As String = NovaBase(pelaDiferenca:=pelaDiferenca)
        Dim id As Integer = NovaPreparacao(cs, "A1")
        Conta(cs, id, "A001", 990, "A003", 5)
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, New zenmeRel.Inventarios(cs, "").PreparacaoGerarInventario(id, tipo, Hoje, Hoje, Nothing).Tipo)
        Xunit.Assert.Equal(esperado, Docs(cs))
        Xunit.Assert.True(Fechada(id))
        ' q lists one document type's lines as ARTIGO=QUANT, ordered by article.
        Dim q = Function(tp As String) String.Join(" ", SqlStandIn.Query(cs, "SELECT ARTIGO, QUANT FROM DOCGCLIN WHERE TPDOCUM=@tp ORDER BY ARTIGO", "@tp", tp).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & "=" & CDbl(r(1)).ToString))
        Select Case tipo
            Case 0 : Xunit.Assert.Equal("A001=990 A003=5", q("II"))
            ' The differences: A003 gains 3 (5 - 2) in ACE, and A001 loses 10 (1000 - 990) in ACS.
            Case 1 : Xunit.Assert.Equal("A003=3", q("ACE")) : Xunit.Assert.Equal("A001=10", q("ACS"))
            ' Type 2 takes the whole current stock out: 1000 and 2.
            Case 2 : Xunit.Assert.Equal("A001=1000 A003=2", q("ACS"))
        End Select
        ' Lines are linked to their documents.
        Dim a001 As DataRow = zenmeRel.InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=@Id AND Artigo='A001'", "", New System.Data.SqlClient.SqlParameter("@Id", id)).Rows(0)
        ' The column that links A001 depends on the type: IdNxtInvTpDoc for II, IdNxtQueTpDoc for
        ' breakage. It holds the document type.
        Xunit.Assert.Equal(If(tipo = 0, "II", "ACS"), a001(If(tipo = 0, "IdNxtInvTpDoc", "IdNxtQueTpDoc")).ToString)
        ' QuantContagemDoc is 1000, the stock at generation, not the count of 990.
        Xunit.Assert.Equal(1000.0, CDbl(a001("QuantContagemDoc")))
    End Sub

    ' Line 1 is not counted and line 11 is: only line 11 is linked to the document, although "11," holds "1,".
    <Xunit.Fact>
    Public Sub LigaCadaLinhaSoAoSeuDocumento()
        Dim cs As String = NovaBase()
        Dim id As Integer
        ' The header is created with no lines.
        zenmeRel.InvHelpDb.InventarioPrepHdrInsert(Criacao, "Ligação", "A1", 0, "", id)
        ' In the new catalog, the single A003 line takes Id 1.
        Xunit.Assert.Equal(0, zenmeRel.InvHelpDb.InventarioPrepLnsCreatePreparacao(id, "ARM.ARMAZEM='A1' AND ARM.ARTIGO='A003'", Criacao).Rows.Count)
        ' Nine filler lines under Header_Id 0 take Ids 2 to 10. The A001 line that Conta adds
        ' therefore gets Id 11.
        For i As Integer = 2 To 10
            SqlStandIn.Query(cs, "INSERT INTO isiPicking5_InventarioPrepLns (Header_Id, Artigo, Armazem) VALUES (0, 'X', 'A1')")
        Next
        Conta(cs, id, "A001", 990)
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, New zenmeRel.Inventarios(cs, "").PreparacaoGerarInventario(id, 0, Hoje, Hoje, Nothing).Tipo)
        Dim lns As DataTable = zenmeRel.InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=@Id", "Id", New System.Data.SqlClient.SqlParameter("@Id", id))
        Xunit.Assert.Equal("1 A003 | 11 A001 II", String.Join(" | ", lns.Rows.Cast(Of DataRow).Select(Function(r) (r("Id").ToString & " " & r("Artigo").ToString & " " & r("IdNxtInvTpDoc").ToString).Trim())))
    End Sub

    <Xunit.Fact>
    Public Sub GeraEmLotesDeMaxLinhas()
        ' With one line per document, the two lines of each type are split into two documents.
        Dim cs As String = NovaBase(maxLinhas:=1)
        Dim id As Integer = NovaPreparacao(cs, "A1")
        Conta(cs, id, "A001", 990, "A003", 5)
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, New zenmeRel.Inventarios(cs, "").PreparacaoGerarInventario(id, 1, Hoje, Hoje, Nothing).Tipo)
        ' The same counts as in ListaCriaPreparacaoEGeraInventario gave "ACE:2 ACS:2" there.
        Xunit.Assert.Equal("ACE:1 ACE:1 ACS:1 ACS:1", Docs(cs))
    End Sub

    ' The adjustment document type does not exist in the ERP: its insert fails, the user is asked whether
    ' to go on and told the generation failed, and the breakage document already made is removed.
    <Xunit.Fact>
    Public Sub FalhaApagaDocumentosCriados()
        ' XXX is not an ERP document type, so the adjustment insert fails.
        Dim cs As String = NovaBase(tpAcerto:="XXX")
        Dim id As Integer = NovaPreparacao(cs, "A1")
        Conta(cs, id, "A001", 990)
        Dim frmpg As New zenmeRel.FrmViewProgress
        frmpg.SetFases("2", "Gerar Inventário")
        frmpg.Show()
        Dim res As velvovoKernel2022S.Result = Nothing
        Dim titulos As New List(Of String)
        ' regista wraps a step so it records the window's title first. CType turns the multi-line
        ' lambda into the Action type that Conduz takes.
        Dim regista = Function(r As Action(Of System.Windows.Forms.Form)) CType(Sub(f As System.Windows.Forms.Form)
                                                                titulos.Add(f.Text)
                                                                r(f)
                                                            End Sub, Action(Of System.Windows.Forms.Form))
        ' The first box is answered "No", and the second is closed with Fecha.
        Conduz(Sub() res = New zenmeRel.Inventarios(cs, "").PreparacaoGerarInventario(id, 1, Hoje, Hoje, frmpg), regista(Responde("No")), regista(Fecha))
        frmpg.Close()
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Fail, res.Tipo)
        ' Both boxes carry the progress phase's title.
        Xunit.Assert.Equal({"Gerar Inventário", "Gerar Inventário"}, titulos)
        ' No document is left, the breakage one included.
        Xunit.Assert.Equal("", Docs(cs))
        ' Stock is back at 1000, so the removal undid the breakage.
        Xunit.Assert.Equal("1000", Stock(cs, "A001"))
        Xunit.Assert.False(Fechada(id))
        ' None of the five lines has a DataGeracao, so the lines can be generated again.
        Xunit.Assert.Equal(5, zenmeRel.InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=@Id AND DataGeracao IS NULL", "", New System.Data.SqlClient.SqlParameter("@Id", id)).Rows.Count)
    End Sub

    ' Stock per kind of line: plain article from ARTARM, lot from ARTLOT (in - out), serial 1 when in stock;
    ' lines with no count are left out.
    <Xunit.Fact>
    Public Sub LinhasLoadExistenciasPorTipoDeLinha()
        Dim cs As String = NovaBase()
        Dim id As Integer = NovaPreparacao(cs, "A1")
        ' A003 is left out of the loop. It stays uncounted and has no line in doc.
        For Each r As DataRow In zenmeRel.InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=@Id AND Artigo<>'A003'", "", New System.Data.SqlClient.SqlParameter("@Id", id)).Rows
            ' Lot and serial come from the line, with NotNull mapping NULL to "". Each call gives
            ' the line a count.
            zenmeRel.InvHelpDb.InventarioPrepLnsAlteraArt(id, r("Artigo"), zenmeRel.InvHelpDb.NotNull(r("Lote"), ""), "", zenmeRel.InvHelpDb.NotNull(r("NumSerie"), ""), "", 0, "A1", 0, "", 1, Criacao)
        Next
        Dim doc As New velvovoGcoConnector2022S.VelvovoDocComercial
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, New zenmeRel.Inventarios(cs, "").PreparacaoLinhasLoad(id, doc, Nothing).Tipo)
        ' QuantidadeOriginal is the stock per kind of line. Lines are ordered by article and lot.
        Xunit.Assert.Equal("A001=1000 A002/SN0001=1 L001/LT01=20 L001/LT02=10",
                     String.Join(" ", doc.Lines.OrderBy(Function(l) l.Artigo & l.NossoLote).Select(Function(l) l.Artigo & If(l.NossoLote & l.NumeroSerie = "", "", "/" & l.NossoLote & l.NumeroSerie) & "=" & l.QuantidadeOriginal)))
    End Sub

    <Xunit.Fact>
    Public Sub ActualizaPreparacaoENaoContados()
        Dim cs As String = NovaBase()
        Dim id As Integer
        ' The header is created with no lines, so the count must add them.
        zenmeRel.InvHelpDb.InventarioPrepHdrInsert(Criacao, "Contagens", "A1", 1, "", id)
        Dim dt As New DataTable
        For Each col As String In {"ARTIGO", "CODLOTE", "VOSSLOTE", "NUMSER", "ARMAZEM", "EXISTENC"}
            dt.Columns.Add(col)
        Next
        dt.Rows.Add("A002", "", "", "", "A1", "40")
        dt.Rows.Add("L001", "LT01", "VL01", "", "A1", "20")
        Dim inv As New zenmeRel.Inventarios(cs, "")
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, inv.PreparacaoActualizarDesdeRecordSet(id, dt).Tipo)
        ' The second run updates the same lines rather than adding them again, so two lines
        ' remain.
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, inv.PreparacaoActualizarDesdeRecordSet(id, dt).Tipo)
        Dim lns As DataTable = zenmeRel.InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=@Id", "Artigo", New System.Data.SqlClient.SqlParameter("@Id", id))
        Xunit.Assert.Equal(2, lns.Rows.Count)
        ' A002 comes first by Artigo. Its PrCustoMedio of 4.5 is not in dt.
        Xunit.Assert.Equal(4.5, CDbl(lns.Rows(0)("PrCustoMedio")))
        ' VossoLote comes from the VOSSLOTE column.
        Xunit.Assert.Equal("VL01", lns.Rows(1)("VossoLote"))
        ' The line without lot or serial number that the count added takes a new average cost.
        Dim alterados As Integer
        ' "5,25" has a decimal comma, as in pt-PT. alterados comes back through the last argument.
        zenmeRel.InvHelpDb.InventarioPrepLnsAlteraPrecos(id, "A002", "", "", "5,25", alterados)
        Xunit.Assert.Equal(1, alterados)

        ' Uncounted articles become one new manual count, numbered after the last one.
        Using g As New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
            g.DataSource = dt
            ' False runs without the shipping option, so EmExpedicao stays 0. This is count 1.
            Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, inv.NaoContadosCriarDesdeGrid(g, "Não contados", False).Tipo)
            ' With the shipping option, what open picking documents (not counts) already picked is reported.
            SqlStandIn.Query(cs, "INSERT INTO isiPicking5_DocCab (Pic_Id, Estado, TpMov) VALUES ('P1', 0, 'S'), ('P2', 0, 'I'); INSERT INTO isiPicking5_DocLin (Pic_Id, Armazem, Artigo, Qtd_Pic) VALUES ('P1', 'A1', 'A002', 3), ('P2', 'A1', 'A002', 7)")
            Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.Success, inv.NaoContadosCriarDesdeGrid(g, "Não contados", True).Tipo)
        End Using
        Dim cm As DataTable = SqlStandIn.Query(cs, "SELECT IdContagem, Origem, Artigo, Unidade, Existencia, Contagem, EmExpedicao FROM isiPicking5_InventarioContManuais ORDER BY Id")
        ' Count 2 repeats both articles, and A002 carries EmExpedicao 3. L001's Existencia is 30
        ' although its grid row holds 20, so it is not the grid's EXISTENC.
        Xunit.Assert.Equal("1 NAOCONTADOS A002 UN 40 0 0|1 NAOCONTADOS L001 UN 30 0 0|2 NAOCONTADOS A002 UN 40 0 3|2 NAOCONTADOS L001 UN 30 0 0",
                     String.Join("|", cm.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) If(TypeOf v Is String, v, CDbl(v).ToString))))))
    End Sub

    ' A database made before the generation options existed gets them, with their defaults.
    <Xunit.Fact>
    Public Sub ConstrutorActualizaTabelasAntigas()
        Dim cat As String = SqlStandIn.NewCatalog()
        ' The connection string is set directly, with no ERP rows and no tables yet.
        zenmeRel.InvHelpDb.ConnectionString = SqlStandIn.ConnectionString(cat)
        ' These two calls make the older tables, without the columns checked below.
        zenmeRel.InvHelpDb.InventarioParamCreate()
        zenmeRel.InvHelpDb.InventarioPrepLnsCreate()
        Dim inv As New zenmeRel.Inventarios(zenmeRel.InvHelpDb.ConnectionString, "")
        ' "1=0" returns no rows, only the table's columns.
        Dim cols = zenmeRel.InvHelpDb.InventarioParamGenericQuery("1=0", "").Columns
        Xunit.Assert.True(cols.Contains("GeraSimetricos") AndAlso cols.Contains("GeraPelaDiferenca"))
        cols = zenmeRel.InvHelpDb.InventarioPrepLnsGenericQuery("1=0", "").Columns
        Xunit.Assert.True(cols.Contains("QuantContagemDoc") AndAlso cols.Contains("FlagGeracao") AndAlso cols.Contains("CriadoPorInvnt"))
        ' The constructor also creates the manual count and notes tables.
        Xunit.Assert.True(zenmeRel.InvHelpDb.InventarioContManuaisExists() AndAlso zenmeRel.InvHelpDb.InventarioContObservacoesExists())
    End Sub

End Class
