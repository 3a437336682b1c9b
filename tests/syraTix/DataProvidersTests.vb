' The data providers of syraTix: the picking provider DTGenericPicking5, reached through
' syraTix.Importer and driven the way Integrador.MainDocInsert drives it, against the SQL Server
' stand-in with the ERP tables (empresa.sql), the picking tables (TB*.sql) and the Sage 100c stand-in.
Public Class DataProvidersTests

    Private ReadOnly mCatalogo As String

    Public Sub New()
        mCatalogo = SqlStandIn.NewCatalog()
        SqlStandIn.UseHelpDb(mCatalogo)
    End Sub

    Private Shared Sub Inserir(tabela As String, ParamArray pares() As Object)
        Dim cols As New List(Of String), vals As New List(Of String), pars As New List(Of System.Data.SqlClient.SqlParameter)
        For i As Integer = 0 To pares.Length - 1 Step 2
            cols.Add("[" & CStr(pares(i)) & "]")
            vals.Add("@p" & i)
            pars.Add(New System.Data.SqlClient.SqlParameter("@p" & i, If(pares(i + 1), DBNull.Value)))
        Next
        velvovoKernel2022S.HelpDb.Execute("INSERT INTO [" & tabela & "] (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", vals) & ")", pars.ToArray())
    End Sub

    Private Shared Function Ler(sql As String, ParamArray pares() As Object) As System.Data.DataTable
        Dim pars As New List(Of System.Data.SqlClient.SqlParameter)
        For i As Integer = 0 To pares.Length - 1 Step 2
            pars.Add(New System.Data.SqlClient.SqlParameter(CStr(pares(i)), pares(i + 1)))
        Next
        Return velvovoKernel2022S.HelpDb.GenericQuery(sql, "", "", pars.ToArray())
    End Function

    ' A picking header to the customer C001, to become a document of type tipoDoc series 1.
    Private Shared Sub Picking(picId As String, tipoDoc As String)
        Inserir("isiPicking5_DocCab", "Pic_Id", picId, "CodOper", 1, "Estado", 0, "Importar", 1, "DataHora", DateTime.Now, "Terminal", 1,
                "CodUtil", "U1", "TpMov", "S", "Tpterc", 2, "Terceiro", "C001", "DataDoc", New DateTime(2026, 3, 10), "CabDesc", 0,
                "De_TpDoc", tipoDoc, "De_Serie", "1", "De_Sector", "S01", "Finaliza", 1, "GeraCtb", 0, "Imprimir", 0, "Observacoes", "Picking " & picId)
    End Sub

    ' A picking line; origem = {tipo, serie, numero, ano} of the order it serves, or Nothing;
    ' linhaRel = NumLinha of its parent line, or 0.
    Private Shared Sub Linha(picId As String, numLinha As Integer, artigo As String, qtdPic As Double, qtdNec As Double, stockArm As Double, Optional origem() As Object = Nothing, Optional linhaRel As Integer = 0)
        Inserir("isiPicking5_DocLin", "Pic_Id", picId, "NumLinha", numLinha, "LinhaRel", linhaRel, "Ordenaca", numLinha,
                "Or_TpDoc", If(origem Is Nothing, Nothing, origem(0)), "Or_Serie", If(origem Is Nothing, Nothing, origem(1)),
                "Or_Numero", If(origem Is Nothing, Nothing, origem(2)), "Or_Ano", If(origem Is Nothing, Nothing, origem(3)),
                "Armazem", "A1", "Artigo", artigo, "Nome", "Artigo " & artigo, "Unidade", "UN", "Qtd_Pic", qtdPic, "Qtd_Nec", qtdNec, "TpLinha", 1,
                "UnEmbalagem", "CX", "UnTransporte", "PAL", "FactorEmb", 6, "FactorTrp", 240, "StockArm", stockArm, "CtrlStock", -1, "ArtOuDesc", 0)
    End Sub

    ' Integrador.MainDocInsert's sequence for one picking.
    Private Function Integrar(picId As String) As velvovoGcoConnector2022S.VelvovoDocComercial
        Dim importer As New syraTix.Importer
        Dim p As velvovoGcoConnector2022S.IDataProvider = importer.Create(syraTix.Importer.CustomerProviders.velvovoPick5)
        p.BDServer = SqlStandIn.Server : p.BDDataBase = mCatalogo : p.BDUser = "sa" : p.BDPassword = "sa"
        p.XGCOEmpresa = "EMP1" : p.XGCOLogin = "sage" : p.XGCOPassword = "" : p.XGCOPercWin = "" : p.XGCOPercLog = ""
        p.ExtraParam05 = "M22" : p.ExtraParam03 = "N"
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.ok, p.ConnectionsOpen().Tipo)
        Try
            p.ExtraParam01 = picId : p.ExtraParam02 = "N"
            Dim dt As System.Data.DataTable = p.DocumentosParaImportar
            Xunit.Assert.Equal(1, dt.Rows.Count)
            Return Processar(p, dt.Rows(0)("Id").ToString())
        Finally
            p.ConnectionsClose()
            importer.Dispose(p)
        End Try
    End Function

    ' One document of the provider's list, each step only while the previous one succeeded.
    Private Shared Function Processar(p As velvovoGcoConnector2022S.IDataProvider, id As String) As velvovoGcoConnector2022S.VelvovoDocComercial
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.ok, p.DocumentoEmProcessamento(id).Tipo)
        Dim doc = p.DocumentoParaImportar(id)
        If doc.Res.Tipo = velvovoKernel2022S.Result.EnumResultType.ok Then p.DocumentoPreProcessar(doc)
        If doc.Res.Tipo = velvovoKernel2022S.Result.EnumResultType.ok Then p.DocumentoImportar(doc)
        If doc.Res.Tipo = velvovoKernel2022S.Result.EnumResultType.ok Then p.DocumentoPosProcessar(doc)
        If doc.Res.Tipo = velvovoKernel2022S.Result.EnumResultType.ok Then
            p.DocumentoProcessado(id)
        Else
            p.DocumentoCancelarProcessamento(doc)
        End If
        Return doc
    End Function

    Private Shared Function Cabecalho(picId As String) As System.Data.DataRow
        Return Ler("SELECT * FROM isiPicking5_DocCab WHERE Pic_Id = @id", "@id", picId).Rows(0)
    End Function

    Private Shared Function LinhasErp(tipo As String, numero As Long, ano As Integer) As System.Data.DataTable
        Return Ler("SELECT * FROM DOCGCLIN WHERE TPDOCUM = @t AND SERIE = 1 AND NNUMDOC = @n AND ANO = @a ORDER BY NUMLINHA", "@t", tipo, "@n", numero, "@a", ano)
    End Function

    <Xunit.Fact>
    Public Sub PickingImportadoNumDocumentoErp()
        Picking("WEB001", "GR")
        Linha("WEB001", 1, "A001", 10, 10, 1000)
        Linha("WEB001", 2, "A002", 2.5, 2.5, 40)
        velvovoKernel2022S.HelpDb.Execute("UPDATE isiPicking5_DocLin SET PrecoUnitario = 8.9 WHERE Pic_Id = 'WEB001' AND NumLinha = 2")
        Dim stock = Function() CDbl(Ler("SELECT EXISTENC FROM ARTARM WHERE ARTIGO = 'A002' AND ARMAZEM = 'A1'").Rows(0)(0))
        Dim stockAntes As Double = stock()

        Dim doc = Integrar("WEB001")

        Xunit.Assert.True(doc.Res.Tipo = velvovoKernel2022S.Result.EnumResultType.ok, doc.Res.Mensagem)
        Xunit.Assert.Equal("GR-1-1-2026", doc.Res.Mensagem)
        Xunit.Assert.Equal(1L, doc.Header.NossoNoDocumento)
        Xunit.Assert.Equal(2026, doc.Header.Ano)
        Dim cab = Ler("SELECT * FROM DOCGCCAB WHERE TPDOC = 'GR' AND NNUMDOC = 1 AND ANO = 2026").Rows(0)
        Xunit.Assert.Equal("C001", cab("TERCEIRO").ToString())
        Xunit.Assert.Equal("501234567", cab("NCONTRIB").ToString())
        Dim lns = LinhasErp("GR", 1, 2026)
        Xunit.Assert.Equal(2, lns.Rows.Count)
        Xunit.Assert.Equal({"A001", "10", "A1"}, {lns.Rows(0)("ARTIGO").ToString(), CDbl(lns.Rows(0)("QUANT")).ToString(), lns.Rows(0)("ARMAZEM").ToString()})
        ' Fractions reach the ERP line and the stock as picked.
        Xunit.Assert.Equal({2.5, 8.9, stockAntes - 2.5}, {CDbl(lns.Rows(1)("QUANT")), CDbl(lns.Rows(1)("PRUNIT")), stock()})
        Dim pic = Cabecalho("WEB001")
        Xunit.Assert.Equal(1, CInt(pic("Estado")))
        Xunit.Assert.Equal(1, CInt(pic("IntegrResultCod")))
        Xunit.Assert.Equal(1, CInt(pic("IntegrNumDoc")))
        Xunit.Assert.Equal(0, CInt(pic("IntegrErro")))
        Xunit.Assert.Equal("GR-1-1-2026", pic("IntegrResultTexto").ToString())
    End Sub

    ' Lines serving an order: a title line for the order, the picked quantity cut to the need with
    ' the excess on a line of its own without origin (a child's excess line tied to its parent's
    ' excess line), the order's data on the header, and the order lines satisfied by what the
    ' document took.
    <Xunit.Fact>
    Public Sub PickingDeEncomendaSeparaExcessoESatisfazOrigem()
        Dim ecl() As Object = {"ECL", "1", 1, 2026}
        Picking("WEB002", "GR")
        Linha("WEB002", 1, "A001", 12, 10, 1000, ecl)
        Linha("WEB002", 2, "A002", 4, 10, 40, ecl)
        Linha("WEB002", 3, "L001", 3, 2, 30, ecl, 1)

        Dim doc = Integrar("WEB002")

        Xunit.Assert.True(doc.Res.Tipo = velvovoKernel2022S.Result.EnumResultType.ok, doc.Res.Mensagem)
        Dim lns = LinhasErp("GR", doc.Header.NossoNoDocumento, 2026)
        Dim l = Function(i As Integer) String.Join(" ", lns.Rows(i)("ARTIGO"), CDbl(lns.Rows(i)("QUANT")), lns.Rows(i)("ORDOC"), lns.Rows(i)("LINHAREL"))
        Xunit.Assert.Equal(6, lns.Rows.Count)
        Xunit.Assert.Equal(4, CInt(lns.Rows(0)("TPLINHA")))
        Xunit.Assert.StartsWith("ECL-1-1-2026 de ", lns.Rows(0)("DESCR").ToString())
        Xunit.Assert.Equal({"A001 10 ECL 0", "L001 2 ECL 2", "A002 4 ECL 0", "A001 2  0", "L001 1  5"}, {l(1), l(2), l(3), l(4), l(5)})
        Dim cab = Ler("SELECT * FROM DOCGCCAB WHERE TPDOC = 'GR' AND NNUMDOC = @n", "@n", doc.Header.NossoNoDocumento).Rows(0)
        Xunit.Assert.Equal("Rua Exemplo 1", cab("MORADADSG").ToString())
        Xunit.Assert.Equal("PO-778", cab("VNUMDOC").ToString())
        Xunit.Assert.Equal("", cab("ONDECOBR").ToString())                  ' the order's own (empty) field, not its notes
        Xunit.Assert.Equal("Cais 3", Ler("SELECT CPLIVRE1 FROM DOCGCCABCPLIV WHERE TIPODOC = 'GR' AND NDOC = @n", "@n", doc.Header.NossoNoDocumento).Rows(0)(0).ToString())
        Dim orig = LinhasErp("ECL", 1, 2026)
        Xunit.Assert.Equal(10.0, CDbl(orig.Rows(0)("QUANTSAT")))
        Xunit.Assert.Equal(4.0, CDbl(orig.Rows(1)("QUANTSAT")))
    End Sub

    ' A stock-out type refuses lines the warehouse cannot cover: first the provider's own check on
    ' the picked stock, then the ERP's check on ARTARM when the picked stock was out of date. Both
    ' end cancelled (9999) with the message on the picking, and no ERP document.
    <Xunit.Fact>
    Public Sub SaidaSemStockRecusada()
        Picking("WEB003", "GR")
        Linha("WEB003", 1, "A001", 10, 10, 1000)
        Linha("WEB003", 2, "A003", 5, 5, 2)
        Picking("WEB004", "GR")
        Linha("WEB004", 1, "A003", 5, 5, 50)

        Dim doc3 = Integrar("WEB003")
        Dim doc4 = Integrar("WEB004")

        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.erro, doc3.Res.Tipo)
        Xunit.Assert.Contains("Não existe quantidade suficiente no armazém para os artigos:", doc3.Res.Mensagem)
        Xunit.Assert.Contains("A003 necessita de 5 existem 2 no armazem A1.", doc3.Res.Mensagem)
        Xunit.Assert.DoesNotContain("A001", doc3.Res.Mensagem)
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.erro, doc4.Res.Tipo)
        Xunit.Assert.Contains("Artigo A003: pedido 5, existem 2 no armazém A1.", doc4.Res.Mensagem)
        For Each picId In {"WEB003", "WEB004"}
            Dim pic = Cabecalho(picId)
            Xunit.Assert.Equal(9999, CInt(pic("IntegrResultCod")))
            Xunit.Assert.Equal(1, CInt(pic("IntegrErro")))
            Xunit.Assert.Contains("A003", pic("IntegrResultTexto").ToString())
        Next
        Xunit.Assert.Equal(0, Ler("SELECT * FROM DOCGCCAB WHERE TPDOC = 'GR'").Rows.Count)
        ' The ERP's refusal reaches the provider's log as an error entry.
        Xunit.Assert.Equal(1, Ler("SELECT * FROM velvovoKernel_Log WHERE Tipo = 'Error' AND Origem = 'velvovoPicking5 M22' AND Mensagem LIKE 'WEB004 %A003%'").Rows.Count)
    End Sub

    ' A failure after the document went into the ERP (as Integrador reports any later step):
    ' cancelling deletes the ERP document and records the failure on the picking.
    <Xunit.Fact>
    Public Sub CancelarDepoisDeFalhaNaoDeixaDocumento()
        Picking("WEB005", "GR")
        Linha("WEB005", 1, "A001", 10, 10, 1000)
        Linha("WEB005", 2, "A002", 4, 4, 40)
        Dim importer As New syraTix.Importer
        Dim p As velvovoGcoConnector2022S.IDataProvider = importer.Create(syraTix.Importer.CustomerProviders.velvovoPick5)
        p.BDServer = SqlStandIn.Server : p.BDDataBase = mCatalogo : p.BDUser = "sa" : p.BDPassword = "sa" : p.ExtraParam05 = "M22"
        p.ConnectionsOpen()
        p.ExtraParam01 = "WEB005" : p.ExtraParam02 = "N"
        Dim id As String = p.DocumentosParaImportar.Rows(0)("Id").ToString()
        p.DocumentoEmProcessamento(id)
        Dim doc = p.DocumentoParaImportar(id)
        p.DocumentoPreProcessar(doc)
        p.DocumentoImportar(doc)
        Xunit.Assert.Equal(2, LinhasErp("GR", doc.Header.NossoNoDocumento, 2026).Rows.Count)
        doc.Res.Tipo = velvovoKernel2022S.Result.EnumResultType.erro
        doc.Res.Mensagem = "Falha depois da inserção"

        Dim res = p.DocumentoCancelarProcessamento(doc)
        p.ConnectionsClose()

        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.ok, res.Tipo)
        Xunit.Assert.Equal(0, Ler("SELECT * FROM DOCGCCAB WHERE TPDOC = 'GR'").Rows.Count)
        Xunit.Assert.Equal(0, Ler("SELECT * FROM DOCGCLIN WHERE TPDOCUM = 'GR'").Rows.Count)
        Dim pic = Cabecalho("WEB005")
        Xunit.Assert.Equal(9999, CInt(pic("IntegrResultCod")))
        Xunit.Assert.Equal("Falha depois da inserção", pic("IntegrResultTexto").ToString())
    End Sub

    ' DTGenericVendasBusiness, built directly and driven the same way: a reading going out ("S") whose
    ' first line serves the customer order ECL-1-1-2026 becomes a GR by the equivalence set; a
    ' reading coming in ("E") has no set, is refused and waits again.
    <Xunit.Fact>
    Public Sub LeituraVendasBusinessImportadaPorEquivalencia()
        For Each l In {New Object() {1, "S", 1, "A001", 10, "ECL", "1", 1, 2026}, New Object() {1, "S", 2, "A002", 2.5, Nothing, Nothing, Nothing, Nothing}, New Object() {2, "E", 1, "A001", 5, Nothing, Nothing, Nothing, Nothing}}
            Inserir("GenericBusiness_Leituras", "Terminal", l(0), "Datasync", "20260310100000", "TipoMov", l(1), "Tpterc", 2, "Terceiro", "C001", "Estado", 0,
                    "NumeroLinha", l(2), "Ordenaca", l(2), "Armazem", "A1", "Artigo", l(3), "Quantidade", l(4), "Unidade", "UN", "TpLinha", 1,
                    "DocOrigTipo", l(5), "DocOrigSerie", l(6), "DocOrigNumero", l(7), "DocOrigAno", l(8), "StockArm", 1000, "CtrlStock", -1, "ArtOuDesc", 0)
        Next
        Dim p As velvovoGcoConnector2022S.IDataProvider = New syraTix.DTGenericVendasBusiness
        p.BDServer = SqlStandIn.Server : p.BDDataBase = mCatalogo : p.BDUser = "sa" : p.BDPassword = "sa"
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.ok, p.ConnectionsOpen().Tipo)
        p.DocumentosEquivalencias = {"", "ECL,1,,S;GR,1,S01,S"}
        Dim docs As New Dictionary(Of Integer, velvovoGcoConnector2022S.VelvovoDocComercial)
        For Each r As System.Data.DataRow In p.DocumentosParaImportar.Rows
            docs(CInt(r("Terminal"))) = Processar(p, r("Id").ToString())
        Next
        ' Cancelling a document the ERP cannot delete reports that failure, though the reading is set back.
        docs(2).Header.NossoNoDocumento = 99
        Dim cancelar = p.DocumentoCancelarProcessamento(docs(2))
        p.ConnectionsClose()
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.erro, cancelar.Tipo)
        Xunit.Assert.Contains("não existe", cancelar.Mensagem)

        Xunit.Assert.True(docs(1).Res.Tipo = velvovoKernel2022S.Result.EnumResultType.ok, docs(1).Res.Mensagem)
        Dim lns = LinhasErp("GR", docs(1).Header.NossoNoDocumento, docs(1).Header.Ano)
        Xunit.Assert.Equal({"A001 10 A1 ECL", "A002 2.5 A1 "}, lns.Rows.Cast(Of System.Data.DataRow).Select(Function(r) String.Join(" ", r("ARTIGO"), CDbl(r("QUANT")).ToString(Globalization.CultureInfo.InvariantCulture), r("ARMAZEM"), If(r("ORDOC").ToString() = "ECL", "ECL", ""))).ToArray())
        Xunit.Assert.Equal("PO-778", Ler("SELECT VNUMDOC FROM DOCGCCAB WHERE TPDOC = 'GR' AND NNUMDOC = @n", "@n", docs(1).Header.NossoNoDocumento).Rows(0)(0).ToString())
        Xunit.Assert.Equal(velvovoKernel2022S.Result.EnumResultType.erro, docs(2).Res.Tipo)
        Xunit.Assert.Contains("não tem documento de equivalência", docs(2).Res.Mensagem)
        Dim estado = Function(t As Integer) Ler("SELECT DISTINCT Estado FROM GenericBusiness_Leituras WHERE Terminal = @t", "@t", t).Rows.Cast(Of System.Data.DataRow).Select(Function(r) CInt(r(0))).ToArray()
        Xunit.Assert.Equal({1}, estado(1))
        Xunit.Assert.Equal({0}, estado(2))
    End Sub

End Class
