Imports System.Windows.Forms
Imports Xunit
Imports zenmeRel

' Part 004 (zenmeRel): inventory preparation screens and the generation of ERP stock documents,
' on the SQL Server stand-in with the ERP sample rows (stubs/Sage100c/empresa.sql).
<Collection("InvHelpDb")>
Public Class Part004Tests

    Private Const Criacao As String = "2026-06-30 10:00:00"
    Private Const Hoje As String = "30-06-2026"

    ' New catalog with the ERP rows, the inventory tables (Inventarios' constructor) and a parameter row:
    ' surplus and adjustment ACE, breakage ACS, initial II; GeraSimetricos 1.
    Private Shared Function NovaBase(Optional maxLinhas As Integer = 200, Optional pelaDiferenca As Integer = 0, Optional tpAcerto As String = "ACE") As String
        Dim cat As String = SqlStandIn.NewCatalog()
        SqlStandIn.UseHelpDb(cat)
        Dim cs As String = SqlStandIn.ConnectionString(cat)
        Dim inv As New Inventarios(cs, "")
        InvHelpDb.InventarioParamSave("II", 1, "S01", tpAcerto, 1, "S01", "ACE", 1, "S01", "ACS", 1, "S01", maxLinhas, 0, 1, pelaDiferenca)
        Return cs
    End Function

    Private Shared Function Sql(cs As String, q As String) As DataTable
        Dim dt As New DataTable
        Using da As New SqlClient.SqlDataAdapter(q, cs)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Private Shared Function C(Of T As Control)(f As Control, nome As String) As T
        Return CType(f.Controls.Find(nome, True)(0), T)
    End Function

    Private Shared Sub Clica(f As Control, nome As String)
        C(Of Button)(f, nome).PerformClick()
    End Sub

    ' Runs acao; each modal window it opens (the program's dialogs and message boxes) is handed in turn
    ' to the next step. A modal window with no step left is closed and makes the test fail.
    Private Shared Sub Conduz(acao As Action, ParamArray passos() As Action(Of Form))
        Dim fila As New Queue(Of Action(Of Form))(passos)
        Dim vistos As New List(Of Form)
        Dim sobras As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.Modal AndAlso f.Visible AndAlso Not vistos.Contains(f) Then
                                       vistos.Add(f)
                                       If fila.Count > 0 Then fila.Dequeue()(f) Else sobras.Add(f.Text) : f.Close()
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
        Assert.Empty(sobras)
        Assert.Empty(fila)
    End Sub

    ' Message box step: presses the button whose text is resposta (Yes/Sim, No/Não) or closes the box.
    Private Shared Function Responde(resposta As String) As Action(Of Form)
        Return Sub(f)
                   For Each b As Button In f.Controls.OfType(Of Button)()
                       If b.Text.Replace("&", "").StartsWith(resposta, StringComparison.OrdinalIgnoreCase) Then b.PerformClick() : Return
                   Next
                   f.Close()
               End Sub
    End Function

    Private Shared ReadOnly Fecha As Action(Of Form) = Sub(f) f.Close()

    ' FrmEditInventarios step: description, warehouse (the other filters at their defaults), "Gravar".
    Private Shared Function Preenche(descr As String, armazem As String) As Action(Of Form)
        Return Sub(f)
                   C(Of Control)(f, "txtDescricao").Text = descr
                   C(Of Control)(f, "mcbxArmazens").Text = armazem
                   Clica(f, "CmdConfirma")
               End Sub
    End Function

    Private Shared Function NovaPreparacao(cs As String, armazem As String) As Integer
        Dim id As Integer
        InvHelpDb.InventarioPrepHdrInsert(Criacao, "Prep " & armazem, armazem, 1, "", id)
        Dim dt As DataTable = InvHelpDb.InventarioPrepLnsCreatePreparacao(id, "ARM.ARMAZEM='" & armazem & "' AND ART.CTRSTOCK=-1 AND ART.INACTIVO=0", Criacao)
        Assert.Equal(0, dt.Rows.Count)
        Return id
    End Function

    ' Counts through the program's own path (PreparacaoActualizarDesdeGrid with Tipo 2: the grid's
    ' EXISTENC is the counted quantity).
    Private Shared Sub Conta(cs As String, id As Integer, ParamArray artQtd() As Object)
        Dim dt As New DataTable
        For Each col As String In {"ARTIGO", "CODLOTE", "VOSSLOTE", "NUMSER", "ARMAZEM", "EXISTENC"}
            dt.Columns.Add(col)
        Next
        For i As Integer = 0 To artQtd.Length - 1 Step 2
            dt.Rows.Add(artQtd(i), "", "", "", "A1", artQtd(i + 1))
        Next
        Using g As New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
            g.DataSource = dt
            Assert.Equal(Result.EnumResultType.Success, New Inventarios(cs, "").PreparacaoActualizarDesdeGrid(id, 2, g).Tipo)
        End Using
    End Sub

    ' ERP documents created, as "TPDOC:lines" in order of creation.
    Private Shared Function Docs(cs As String) As String
        Dim l As New List(Of String)
        For Each r As DataRow In Sql(cs, "SELECT C.TPDOC, C.SERIE, C.NNUMDOC, C.ANO, (SELECT COUNT(0) FROM DOCGCLIN L WHERE L.TPDOCUM=C.TPDOC AND L.SERIE=C.SERIE AND L.NNUMDOC=C.NNUMDOC AND L.ANO=C.ANO) AS N FROM DOCGCCAB C WHERE C.TPDOC IN ('II','ACE','ACS') ORDER BY C.TPDOC, C.NNUMDOC").Rows
            l.Add(r("TPDOC").ToString & ":" & r("N").ToString)
        Next
        Return String.Join(" ", l)
    End Function

    Private Shared Function Stock(cs As String, ParamArray artigos() As String) As String
        Return String.Join(" ", artigos.Select(Function(a) CDbl(Sql(cs, "SELECT EXISTENC FROM ARTARM WHERE ARMAZEM='A1' AND ARTIGO='" & a & "'").Rows(0)(0)).ToString))
    End Function

    Private Shared Function Fechada(id As Integer) As Boolean
        Return Not IsDBNull(InvHelpDb.InventarioPrepHdrGenericQuery("Id=" & id, "").Rows(0)("DataFecho"))
    End Function

    <Fact>
    Public Sub ListaCriaPreparacaoEGeraInventario()
        Dim cs As String = NovaBase()
        Dim antiga As Integer = NovaPreparacao(cs, "A2")
        Dim id As Integer
        Using frm As New FrmViewInventarios(cs)
            frm.Show()
            Dim g = C(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(frm, "gridGroupingControl1")
            Assert.Equal(1, g.Table.Records.Count)
            Conduz(Sub() Clica(frm, "BtNovo"), Preenche("Inventário A1", "A1"), Fecha)
            Assert.Equal(2, g.Table.Records.Count)
            id = CInt(g.Table.Records(1).GetValue("Id"))
        End Using
        ' A001, A002 (serial SN0001), A003, L001 lots LT01 and LT02; S001 has no stock control.
        Dim lns As DataTable = InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=" & id, "Artigo, Lote")
        Assert.Equal("A001 A002 A003 L001 L001", String.Join(" ", lns.Rows.Cast(Of DataRow).Select(Function(r) r("Artigo").ToString)))
        Assert.Equal({1000.0, 1, 2, 20, 10}, lns.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("ArmExistencia"))).ToArray())

        Conta(cs, id, "A001", 990, "A003", 5)
        Dim frmpg As New FrmViewProgress
        frmpg.SetFases("2", "Gerar Inventário")
        frmpg.Show()
        Dim res As Result = New Inventarios(cs, "").PreparacaoGerarInventario(id, 1, Hoje, Hoje, frmpg)
        Assert.Equal(Result.EnumResultType.Success, res.Tipo)
        ' Zero and set: breakage of the current stock, then the counted quantities come in.
        Assert.Equal("ACE:2 ACS:2", Docs(cs))
        Assert.Equal("990 5", Stock(cs, "A001", "A003"))
        Assert.True(Fechada(id))
        Assert.False(Fechada(antiga))
        Dim pg = C(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(frmpg, "gridGroupingControl1")
        Dim fase = Function(n As String) pg.Table.Records.Cast(Of Syncfusion.Grouping.Record).First(Function(r) r.GetValue("Id").ToString = n)
        Assert.Equal("Preparados 5 artigos", fase("6").GetValue("Mensagem"))
        Assert.Equal(100, CInt(fase("5").GetValue("ProgressBarStatus")))
        frmpg.Close()
    End Sub

    <Fact>
    Public Sub DuplicadosEdicaoEAnulacao()
        Dim cs As String = NovaBase()
        Dim aberta As Integer = NovaPreparacao(cs, "A1")
        Dim fechada As Integer = NovaPreparacao(cs, "A2")
        InvHelpDb.InventarioPrepHdrMarcaFechado(fechada, "")
        Dim fecho As Object = InvHelpDb.InventarioPrepHdrGenericQuery("Id=" & fechada, "").Rows(0)("DataFecho")
        Dim duplicados As Integer = -1
        Using frm As New FrmViewInventarios(cs)
            frm.Show()
            Dim g = C(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(frm, "gridGroupingControl1")
            ' A1's articles are in an open preparation: nothing is saved and the duplicates are listed.
            Conduz(Sub() Clica(frm, "BtNovo"), Preenche("Outra A1", "A1"), Responde("Yes"),
                   Sub(f)
                       duplicados = C(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(f, "gridGroupingControl1").Table.Records.Count
                       f.Close()
                       Application.OpenForms.OfType(Of FrmEditInventarios)().First().Hide()
                   End Sub)
            Assert.Equal(7, duplicados)
            Assert.Equal(2, g.Table.Records.Count)
            ' Editing the closed one's description keeps it closed.
            g.Table.Records(1).SetSelected(True)
            Conduz(Sub() Clica(frm, "BtEdit"), Sub(f)
                                                   C(Of Control)(f, "txtDescricao").Text = "Loja"
                                                   Clica(f, "CmdConfirma")
                                               End Sub)
            Dim hdr As DataRow = InvHelpDb.InventarioPrepHdrGenericQuery("Id=" & fechada, "").Rows(0)
            Assert.Equal("Loja", hdr("Descricao"))
            Assert.Equal(CDate(fecho).ToString("yyyy-MM-dd HH:mm:ss"), CDate(hdr("DataFecho")).ToString("yyyy-MM-dd HH:mm:ss"))
            ' "Anular" removes an unused preparation with its lines.
            g.Table.Records(0).SetSelected(True)
            Conduz(Sub() Clica(frm, "BtEdit"), Sub(f) Clica(f, "CmdAnular"))
            Assert.Equal(1, g.Table.Records.Count)
        End Using
        Assert.Equal(0, InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=" & aberta, "").Rows.Count)
    End Sub

    <Fact>
    Public Sub ParametrosMostraEGrava()
        Dim cs As String = NovaBase(maxLinhas:=200, pelaDiferenca:=0)
        Using frm As New FrmEditParametros(cs)
            frm.Show()
            Application.DoEvents()
            Dim cb = Function(n As String) CObj(C(Of Control)(frm, n))
            Assert.Equal("II", cb("mcbxInvIniTpDoc").SelectedValue.ToString)
            Assert.Equal("ACS", cb("mcbxInvQueTpDoc").SelectedValue.ToString)
            Assert.Equal("200", C(Of Control)(frm, "txtMaxLinhas").Text)
            Assert.False(cb("chkbxGeraMovPelaDiferenca").Checked)
            C(Of Control)(frm, "txtMaxLinhas").Text = "50"
            cb("chkbxGeraMovPelaDiferenca").Checked = True
            cb("mcbxInvSobSector").SelectedValue = "S02"
            Conduz(Sub() Clica(frm, "CmdGravar"), Fecha)
        End Using
        Dim p As DataRow = InvHelpDb.InventarioParamGenericQuery("", "").Rows(0)
        Assert.Equal(50, CInt(p("MaxLinInventario")))
        Assert.Equal(1, CInt(p("GeraPelaDiferenca")))
        Assert.Equal(1, CInt(p("GeraSimetricos")))
        Assert.Equal("S02", p("SobraSector"))
        Assert.Equal("ACS", p("QuebraTpDoc"))
    End Sub

    ' Each inventory type on the same counts (A001 stock 1000 counted 990, A003 stock 2 counted 5).
    <Theory>
    <InlineData(0, 0, "II:2")>
    <InlineData(1, 1, "ACE:1 ACS:1")>
    <InlineData(2, 0, "ACS:1")>
    Public Sub GeraPorTipo(tipo As Integer, pelaDiferenca As Integer, esperado As String)
        Dim cs As String = NovaBase(pelaDiferenca:=pelaDiferenca)
        Dim id As Integer = NovaPreparacao(cs, "A1")
        Conta(cs, id, "A001", 990, "A003", 5)
        Assert.Equal(Result.EnumResultType.Success, New Inventarios(cs, "").PreparacaoGerarInventario(id, tipo, Hoje, Hoje, Nothing).Tipo)
        Assert.Equal(esperado, Docs(cs))
        Assert.True(Fechada(id))
        Dim q = Function(tp As String) String.Join(" ", Sql(cs, "SELECT ARTIGO, QUANT FROM DOCGCLIN WHERE TPDOCUM='" & tp & "' ORDER BY ARTIGO").Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & "=" & CDbl(r(1)).ToString))
        Select Case tipo
            Case 0 : Assert.Equal("A001=990 A003=5", q("II"))
            Case 1 : Assert.Equal("A003=3", q("ACE")) : Assert.Equal("A001=10", q("ACS"))
            Case 2 : Assert.Equal("A001=1000 A003=2", q("ACS"))
        End Select
        ' Lines are linked to their documents.
        Dim a001 As DataRow = InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=" & id & " AND Artigo='A001'", "").Rows(0)
        Assert.Equal(If(tipo = 0, "II", "ACS"), a001(If(tipo = 0, "IdNxtInvTpDoc", "IdNxtQueTpDoc")).ToString)
        Assert.Equal(1000.0, CDbl(a001("QuantContagemDoc")))
    End Sub

    <Fact>
    Public Sub GeraEmLotesDeMaxLinhas()
        Dim cs As String = NovaBase(maxLinhas:=1)
        Dim id As Integer = NovaPreparacao(cs, "A1")
        Conta(cs, id, "A001", 990, "A003", 5)
        Assert.Equal(Result.EnumResultType.Success, New Inventarios(cs, "").PreparacaoGerarInventario(id, 1, Hoje, Hoje, Nothing).Tipo)
        Assert.Equal("ACE:1 ACE:1 ACS:1 ACS:1", Docs(cs))
    End Sub

    ' The adjustment document type does not exist in the ERP: its insert fails, the user is asked whether
    ' to go on and told the generation failed, and the breakage document already made is removed.
    <Fact>
    Public Sub FalhaApagaDocumentosCriados()
        Dim cs As String = NovaBase(tpAcerto:="XXX")
        Dim id As Integer = NovaPreparacao(cs, "A1")
        Conta(cs, id, "A001", 990)
        Dim frmpg As New FrmViewProgress
        frmpg.SetFases("2", "Gerar Inventário")
        frmpg.Show()
        Dim res As Result = Nothing
        Dim titulos As New List(Of String)
        Dim regista = Function(r As Action(Of Form)) CType(Sub(f As Form)
                                                                titulos.Add(f.Text)
                                                                r(f)
                                                            End Sub, Action(Of Form))
        Conduz(Sub() res = New Inventarios(cs, "").PreparacaoGerarInventario(id, 1, Hoje, Hoje, frmpg), regista(Responde("No")), regista(Fecha))
        frmpg.Close()
        Assert.Equal(Result.EnumResultType.Fail, res.Tipo)
        Assert.Equal({"Gerar Inventário", "Gerar Inventário"}, titulos)
        Assert.Equal("", Docs(cs))
        Assert.Equal("1000", Stock(cs, "A001"))
        Assert.False(Fechada(id))
        Assert.Equal(5, InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=" & id & " AND DataGeracao IS NULL", "").Rows.Count)
    End Sub

    ' Stock per kind of line: plain article from ARTARM, lot from ARTLOT (in - out), serial 1 when in stock;
    ' lines with no count are left out.
    <Fact>
    Public Sub LinhasLoadExistenciasPorTipoDeLinha()
        Dim cs As String = NovaBase()
        Dim id As Integer = NovaPreparacao(cs, "A1")
        For Each r As DataRow In InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=" & id & " AND Artigo<>'A003'", "").Rows
            InvHelpDb.InventarioPrepLnsAlteraArt(id, r("Artigo"), InvHelpDb.NotNull(r("Lote"), ""), "", InvHelpDb.NotNull(r("NumSerie"), ""), "", 0, "A1", 0, "", 1, Criacao)
        Next
        Dim doc As New VelvovoDocComercial
        Assert.Equal(Result.EnumResultType.Success, New Inventarios(cs, "").PreparacaoLinhasLoad(id, doc, Nothing).Tipo)
        Assert.Equal("A001=1000 A002/SN0001=1 L001/LT01=20 L001/LT02=10",
                     String.Join(" ", doc.Lines.OrderBy(Function(l) l.Artigo & l.NossoLote).Select(Function(l) l.Artigo & If(l.NossoLote & l.NumeroSerie = "", "", "/" & l.NossoLote & l.NumeroSerie) & "=" & l.QuantidadeOriginal)))
    End Sub

    <Fact>
    Public Sub ActualizaPreparacaoENaoContados()
        Dim cs As String = NovaBase()
        Dim id As Integer
        InvHelpDb.InventarioPrepHdrInsert(Criacao, "Contagens", "A1", 1, "", id)
        Dim dt As New DataTable
        For Each col As String In {"ARTIGO", "CODLOTE", "VOSSLOTE", "NUMSER", "ARMAZEM", "EXISTENC"}
            dt.Columns.Add(col)
        Next
        dt.Rows.Add("A002", "", "", "", "A1", "40")
        dt.Rows.Add("L001", "LT01", "VL01", "", "A1", "20")
        Dim inv As New Inventarios(cs, "")
        Assert.Equal(Result.EnumResultType.Success, inv.PreparacaoActualizarDesdeRecordSet(id, dt).Tipo)
        Assert.Equal(Result.EnumResultType.Success, inv.PreparacaoActualizarDesdeRecordSet(id, dt).Tipo)
        Dim lns As DataTable = InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=" & id, "Artigo")
        Assert.Equal(2, lns.Rows.Count)
        Assert.Equal(4.5, CDbl(lns.Rows(0)("PrCustoMedio")))
        Assert.Equal("VL01", lns.Rows(1)("VossoLote"))

        ' Uncounted articles become one new manual count, numbered after the last one.
        Using g As New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
            g.DataSource = dt
            Assert.Equal(Result.EnumResultType.Success, inv.NaoContadosCriarDesdeGrid(g, "Não contados", False).Tipo)
            Assert.Equal(Result.EnumResultType.Success, inv.NaoContadosCriarDesdeGrid(g, "Não contados", False).Tipo)
        End Using
        Dim cm As DataTable = Sql(cs, "SELECT IdContagem, Origem, Artigo, Unidade, Existencia, Contagem FROM isiPicking5_InventarioContManuais ORDER BY Id")
        Assert.Equal("1 NAOCONTADOS A002 UN 40 0|1 NAOCONTADOS L001 UN 30 0|2 NAOCONTADOS A002 UN 40 0|2 NAOCONTADOS L001 UN 30 0",
                     String.Join("|", cm.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) If(TypeOf v Is String, v, CDbl(v).ToString))))))
    End Sub

    ' A database made before the generation options existed gets them, with their defaults.
    <Fact>
    Public Sub ConstrutorActualizaTabelasAntigas()
        Dim cat As String = SqlStandIn.NewCatalog()
        InvHelpDb.ConnectionString = SqlStandIn.ConnectionString(cat)
        InvHelpDb.InventarioParamCreate()
        InvHelpDb.InventarioPrepLnsCreate()
        Dim inv As New Inventarios(InvHelpDb.ConnectionString, "")
        Dim cols = InvHelpDb.InventarioParamGenericQuery("1=0", "").Columns
        Assert.True(cols.Contains("GeraSimetricos") AndAlso cols.Contains("GeraPelaDiferenca"))
        cols = InvHelpDb.InventarioPrepLnsGenericQuery("1=0", "").Columns
        Assert.True(cols.Contains("QuantContagemDoc") AndAlso cols.Contains("FlagGeracao") AndAlso cols.Contains("CriadoPorInvnt"))
        Assert.True(InvHelpDb.InventarioContManuaisExists() AndAlso InvHelpDb.InventarioContObservacoesExists())
    End Sub

End Class
