' Stands in for the Sage 100c API commercial-document object (DocumentoComercial). It writes and
' deletes documents in the ERP tables of the stand-in database (DOCGCCAB, DOCGCLIN, stock in ARTARM),
' through the session of a BaseXGCOApi.

''' <summary>Inserts, reads and deletes ERP commercial documents.</summary>
Public Class DocumentoComercial

    Private ReadOnly mApi As BaseXGCOApi
    Private mLog As Logger
    Private mLogPrefixo As String = ""
    Private mLogDebug As Boolean

    Private mCn As SqlConnection
    Private mTx As SqlTransaction

    Public Sub New(api As BaseXGCOApi)
        mApi = api
    End Sub

    ''' <summary>Attaches a log (Nothing detaches it). Information entries are written only with
    ''' debug on; errors always.</summary>
    Public Sub DefineSysLog(log As Logger, prefixo As String, debug As Boolean)
        mLog = log
        mLogPrefixo = If(prefixo, "")
        mLogDebug = debug
    End Sub

    Private Sub Registar(texto As String, tipo As Logger.LogEntryType)
        If mLog IsNot Nothing Then mLog.WriteEntry(mLogPrefixo & " " & texto, tipo, mLogDebug OrElse tipo = Logger.LogEntryType.Error)
    End Sub

#Region "SQL within the open transaction"

    Private Function Cmd(sql As String, pars() As Object) As SqlCommand
        Dim c As New SqlCommand(sql, mCn, mTx)
        For i As Integer = 0 To pars.Length - 1 Step 2
            c.Parameters.AddWithValue(CStr(pars(i)), If(pars(i + 1), DBNull.Value))
        Next
        Return c
    End Function

    Private Function Exec(sql As String, ParamArray pars() As Object) As Integer
        Using c As SqlCommand = Cmd(sql, pars)
            Return c.ExecuteNonQuery()
        End Using
    End Function

    Private Function Consulta(sql As String, ParamArray pars() As Object) As DataTable
        Dim dt As New DataTable()
        Using c As SqlCommand = Cmd(sql, pars)
            Using da As New SqlDataAdapter(c)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Private Sub Abrir()
        If String.IsNullOrEmpty(mApi.Ligacao) Then Throw New InvalidOperationException("A API não foi inicializada.")
        mCn = New SqlConnection(mApi.Ligacao)
        mCn.Open()
        mTx = mCn.BeginTransaction()
    End Sub

    Private Sub Fechar(confirmar As Boolean)
        If mTx IsNot Nothing Then
            If confirmar Then mTx.Commit() Else mTx.Rollback()
            mTx.Dispose()
        End If
        If mCn IsNot Nothing Then mCn.Dispose()
        mTx = Nothing
        mCn = Nothing
    End Sub

#End Region

    Private Shared Function SerieNum(serie As Object) As Integer
        Dim n As Integer
        Integer.TryParse(Convert.ToString(serie), n)
        Return n
    End Function

    Private Shared Function Num(v As Object) As Double
        If v Is Nothing OrElse IsDBNull(v) Then Return 0
        Return Convert.ToDouble(v)
    End Function

    ''' <summary>
    ''' Creates the document in the ERP: header in DOCGCCAB with the next number of its
    ''' type/series/year, one DOCGCLIN row per line, stock moved in ARTARM (out for TPFSTC 2, in for
    ''' 1) and, outside transfers, the origin lines satisfied. Fills back Header.NossoNoDocumento,
    ''' Header.Ano and each line's NumeroDaLinhaIns, QuantidadeSatisfeita and ArmazemSatisfacao.
    ''' A stock-out type refuses articles whose warehouse stock does not cover the lines. The outcome
    ''' is returned and also set in doc.Res.
    ''' </summary>
    Public Function InsertFromVelvovoDoc(doc As VelvovoDocComercial, linhasOriginais As DataTable) As Result
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim h As VelvovoDocComHeader = doc.Header
        Dim ok As Boolean = False
        Try
            Abrir()
            Dim dtTp As DataTable = Consulta("SELECT [TPFSTC] FROM [TPDOC] WHERE [CODIGO] = @t", "@t", h.TipoDocumento)
            If dtTp.Rows.Count = 0 Then Throw New ApplicationException(String.Format("Tipo de documento <{0}> não existe.", h.TipoDocumento))
            Dim tpfstc As Integer = CInt(Num(dtTp.Rows(0)("TPFSTC")))
            Dim serie As Integer = SerieNum(h.Serie)
            If Consulta("SELECT [SERIE] FROM [NOMSERIE] WHERE [TIPODOC] = @t AND [SERIE] = @s", "@t", h.TipoDocumento, "@s", serie).Rows.Count = 0 Then
                Throw New ApplicationException(String.Format("Série <{0}> não existe para o tipo de documento <{1}>.", h.Serie, h.TipoDocumento))
            End If

            Dim data As DateTime
            If Not DateTime.TryParseExact(h.Data, "dd-MM-yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, data) AndAlso
               Not DateTime.TryParse(h.Data, CultureInfo.CurrentCulture, DateTimeStyles.None, data) Then data = DateTime.Today
            Dim ano As Integer = data.Year

            ' Articles and, for a stock-out type, the stock each warehouse must hold.
            Dim artigos As New Dictionary(Of String, DataRow)(StringComparer.OrdinalIgnoreCase)
            Dim pedido As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
            For Each ln As VelvovoDocComLine In doc.Lines
                If ln.TipoDeLinha = 4 OrElse ln.Artigo = "" Then Continue For
                If Not artigos.ContainsKey(ln.Artigo) Then
                    Dim dtArt As DataTable = Consulta("SELECT [NOME], [UNBASE], [PVP1], [TAXAIVA], [CTRSTOCK] FROM [ARTIGOS] WHERE [CODIGO] = @a", "@a", ln.Artigo)
                    If dtArt.Rows.Count = 0 Then Throw New ApplicationException(String.Format("Artigo <{0}> não existe.", ln.Artigo))
                    artigos(ln.Artigo) = dtArt.Rows(0)
                End If
                If tpfstc = 2 AndAlso Num(artigos(ln.Artigo)("CTRSTOCK")) = -1 Then
                    Dim k As String = ln.Artigo & vbTab & ln.Armazem
                    pedido(k) = If(pedido.ContainsKey(k), pedido(k), 0) + ln.Quantidade
                End If
            Next
            Dim falta As String = ""
            For Each k As String In pedido.Keys
                Dim p() As String = k.Split(vbTab)
                Dim dtStk As DataTable = Consulta("SELECT [EXISTENC] FROM [ARTARM] WHERE [ARTIGO] = @a AND [ARMAZEM] = @w", "@a", p(0), "@w", p(1))
                Dim existe As Double = If(dtStk.Rows.Count > 0, Num(dtStk.Rows(0)("EXISTENC")), 0)
                If pedido(k) > existe Then falta &= String.Format("Artigo {0}: pedido {1}, existem {2} no armazém {3}.", p(0), pedido(k), existe, p(1)) & vbNewLine
            Next
            If falta <> "" Then Throw New ApplicationException(String.Format("Stock insuficiente para o documento {0}:", h.TipoDocumento) & vbNewLine & falta)

            Dim numero As Long = CLng(Num(Consulta("SELECT MAX([NNUMDOC]) AS M FROM [DOCGCCAB] WHERE [TPDOC] = @t AND [SERIE] = @s AND [ANO] = @a", "@t", h.TipoDocumento, "@s", serie, "@a", ano).Rows(0)("M"))) + 1

            Exec("INSERT INTO [DOCGCCAB] ([TPDOC], [SERIE], [NNUMDOC], [ANO], [DATA], [TPTERC], [TERCEIRO], [SECTOR], [TIPOMOV], [CDPOSTDSG], [LOCALCG], [MORADADSG], [LOCALDSG], [PAISDSG], [OBSERV], [ONDECOBR], [ONDEENTR], [ONDEENV], [MOEDA], [CAMBIO], [RGIVA], [VNUMDOC], [DESCCAB], [VENDEDOR], [NCONTRIB], [DTCARGA], [HRCARGA], [IVAINC], [TPPRECO], [MATRICUL], [MATRICULREBOQ], [TRANSP], [EXPEDIR], [MODOPGT], [PRAZOPGT], [PROCESSO], [DOCREFNUMBERCODE_ORIGINAL], [DOCREFNUMBER_ORIGINAL], [FEGLNEMPRESA], [FEIDDEPTERCEIRO], [FETPDOCOUTRO], [DTPRESTACAO], [REASON], [REFERENCE], [FINALIZA], [GERACTB], [ORIGEM], [ESTADO], [HASHSIGN]) " &
                 "VALUES (@tpdoc, @serie, @num, @ano, @data, @tpterc, @terc, @sector, @tipomov, @cdpost, @localcg, @morada, @localdsg, @pais, @obs, @ondecobr, @ondeentr, @ondeenv, @moeda, @cambio, @rgiva, @vnumdoc, @desccab, @vendedor, @ncontrib, @dtcarga, @hrcarga, @ivainc, @tppreco, @matricul, @matreboq, @transp, @expedir, @modopgt, @prazopgt, @processo, @drcode, @drnum, @fegln, @feiddep, @fetpdoc, @dtprest, @reason, @reference, @finaliza, @geractb, @origem, 0, @hash)",
                 "@tpdoc", h.TipoDocumento, "@serie", serie, "@num", numero, "@ano", ano, "@data", data, "@tpterc", h.TipoTerceiro, "@terc", h.Terceiro,
                 "@sector", h.Sector, "@tipomov", h.TipoMovimento, "@cdpost", h.CodigoPostalDescarga, "@localcg", h.LocalCarga, "@morada", h.MoradaDescarga,
                 "@localdsg", h.LocalDescarga, "@pais", h.PaisDescarga, "@obs", h.Observacoes, "@ondecobr", h.OndeCobrar, "@ondeentr", h.OndeEntregarDoc,
                 "@ondeenv", h.OndeEnviarDoc, "@moeda", h.Moeda, "@cambio", h.Cambio, "@rgiva", h.RegimeIva, "@vnumdoc", h.VossoNoDocumento,
                 "@desccab", h.DescontoCabecalho, "@vendedor", h.Vendedor, "@ncontrib", h.NumeroContribuinte, "@dtcarga", h.DataCarga, "@hrcarga", h.HoraCarga,
                 "@ivainc", h.IVAIncluido, "@tppreco", h.TipoPreco, "@matricul", h.Matricula, "@matreboq", h.MatriculaReboque, "@transp", h.MeioDeTransporte,
                 "@expedir", h.ModoExpedicao, "@modopgt", h.ModoDePagamento, "@prazopgt", h.PrazoPagamento, "@processo", h.Processo,
                 "@drcode", h.DOCREFNUMBERCODE_ORIGINAL, "@drnum", h.DOCREFNUMBER_ORIGINAL, "@fegln", h.FEGLNEMPRESA, "@feiddep", h.FEIDDEPTERCEIRO,
                 "@fetpdoc", h.FETPDOCOUTRO, "@dtprest", h.DTPRESTACAO, "@reason", h.Reason, "@reference", h.DocReference,
                 "@finaliza", If(h.Finaliza, 1, 0), "@geractb", If(h.GeraMovContabilistico, 1, 0), "@origem", h.Origem,
                 "@hash", Guid.NewGuid().ToString("N").ToUpper())

            Dim numLinha As Integer = 0
            For Each ln As VelvovoDocComLine In doc.Lines
                numLinha += 1
                Dim art As DataRow = If(ln.Artigo <> "" AndAlso artigos.ContainsKey(ln.Artigo), artigos(ln.Artigo), Nothing)
                ' A line without an article is a comment (4); a split line (TipoDeLinha -1) is an article line.
                Dim tpLinha As Integer = If(art Is Nothing, 4, If(ln.TipoDeLinha <= 0, 1, ln.TipoDeLinha))
                Dim descr As String = If(ln.UseDefaultDescricao AndAlso art IsNot Nothing, Convert.ToString(art("NOME")), ln.Descricao)
                Dim unidade As String = If(ln.UseDefaultUnidade AndAlso art IsNot Nothing, Convert.ToString(art("UNBASE")), ln.Unidade)
                Dim preco As Double = If(ln.UseDefaultPrecoUnitario AndAlso art IsNot Nothing, Num(art("PVP1")), ln.PrecoUnitario)
                Dim taxaIva As Double = If(ln.UseDefaultTaxaIva AndAlso art IsNot Nothing, Num(art("TAXAIVA")), ln.TaxaIva)
                Exec("INSERT INTO [DOCGCLIN] ([TPDOCUM], [SERIE], [NNUMDOC], [ANO], [NUMLINHA], [TPLINHA], [ARTIGO], [DESCR], [ARMAZEM], [UNIDADE], [QUANT], [QUANTSAT], [PRUNIT], [DESCONTO], [TAXADESC], [TAXAIVA], [LINHAREL], [ORDOC], [ORSERIE], [ORNUM], [ORANO], [ORLIN], [LOTE], [VOSSLOTE], [NUMSERIE], [DATAVAL]) " &
                     "VALUES (@tpdoc, @serie, @num, @ano, @linha, @tplinha, @artigo, @descr, @armazem, @unidade, @quant, 0, @preco, @desconto, @taxadesc, @taxaiva, @linharel, @ordoc, @orserie, @ornum, @orano, @orlin, @lote, @vosslote, @numserie, @dataval)",
                     "@tpdoc", h.TipoDocumento, "@serie", serie, "@num", numero, "@ano", ano, "@linha", numLinha, "@tplinha", tpLinha,
                     "@artigo", ln.Artigo, "@descr", descr, "@armazem", ln.Armazem, "@unidade", unidade, "@quant", ln.Quantidade, "@preco", preco,
                     "@desconto", If(ln.UseDefaultDesconto, "", ln.Desconto), "@taxadesc", If(ln.UseDefaultDesconto, 0, ln.TaxaDesconto), "@taxaiva", taxaIva,
                     "@linharel", ln.LinhaRelacionada, "@ordoc", ln.OrDoc, "@orserie", SerieNum(ln.OrSerie), "@ornum", ln.OrNum, "@orano", ln.OrAno,
                     "@orlin", ln.OrLinha, "@lote", ln.NossoLote, "@vosslote", ln.VossoLote, "@numserie", ln.NumeroSerie, "@dataval", ln.DataValidadeLote)

                If art IsNot Nothing AndAlso Num(art("CTRSTOCK")) = -1 AndAlso (tpfstc = 1 OrElse tpfstc = 2) Then
                    MoverStock(ln.Artigo, ln.Armazem, If(tpfstc = 2, -ln.Quantidade, ln.Quantidade))
                End If
                If art IsNot Nothing AndAlso h.TipoMovimento.ToUpper() <> "T" AndAlso ln.OrDoc <> "" AndAlso ln.OrLinha > 0 Then
                    Exec("UPDATE [DOCGCLIN] SET [QUANTSAT] = COALESCE([QUANTSAT], 0) + @q WHERE [TPDOCUM] = @t AND [SERIE] = @s AND [NNUMDOC] = @n AND [ANO] = @a AND [NUMLINHA] = @l",
                         "@q", ln.Quantidade, "@t", ln.OrDoc, "@s", SerieNum(ln.OrSerie), "@n", ln.OrNum, "@a", ln.OrAno, "@l", ln.OrLinha)
                End If
                ln.NumeroDaLinhaIns = numLinha
                ln.QuantidadeSatisfeita = If(art IsNot Nothing, ln.Quantidade, 0)
                ln.ArmazemSatisfacao = ln.Armazem
            Next

            ok = True
            h.NossoNoDocumento = numero
            h.Ano = ano
        Catch ex As Exception
            res = New Result(Result.EnumResultType.Error, ex.Message)
        Finally
            Fechar(ok)
        End Try
        ' Logged once the transaction is closed, since the log may write to the same database.
        If ok Then
            Registar(String.Format("InsertFromVelvovoDoc {0}-{1}-{2}-{3} com {4} linhas", h.TipoDocumento, h.Serie, h.NossoNoDocumento, h.Ano, doc.Lines.Count), Logger.LogEntryType.Information)
        Else
            Registar("InsertFromVelvovoDoc Erro " & res.Mensagem, Logger.LogEntryType.Error)
        End If
        doc.Res.Tipo = res.Tipo
        doc.Res.Mensagem = res.Mensagem
        Return res
    End Function

    Private Sub MoverStock(artigo As String, armazem As String, quantidade As Double)
        If Exec("UPDATE [ARTARM] SET [EXISTENC] = COALESCE([EXISTENC], 0) + @q WHERE [ARTIGO] = @a AND [ARMAZEM] = @w", "@q", quantidade, "@a", artigo, "@w", armazem) = 0 Then
            Exec("INSERT INTO [ARTARM] ([ARTIGO], [ARMAZEM], [EXISTENC]) VALUES (@a, @w, @q)", "@a", artigo, "@w", armazem, "@q", quantidade)
        End If
    End Sub

    ''' <summary>
    ''' Deletes a document (header and lines), putting back the stock it moved and the quantities
    ''' it satisfied on its origin lines.
    ''' </summary>
    Public Function Delete(tipoDocumento As String, numero As Long, serie As String, ano As Integer) As Result
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim ok As Boolean = False
        Try
            Abrir()
            Dim s As Integer = SerieNum(serie)
            Dim dtCab As DataTable = Consulta("SELECT [TIPOMOV] FROM [DOCGCCAB] WHERE [TPDOC] = @t AND [SERIE] = @s AND [NNUMDOC] = @n AND [ANO] = @a", "@t", tipoDocumento, "@s", s, "@n", numero, "@a", ano)
            If dtCab.Rows.Count = 0 Then Throw New ApplicationException(String.Format("O documento {0}-{1}-{2}-{3} não existe.", tipoDocumento, serie, numero, ano))
            Dim transferencia As Boolean = Convert.ToString(dtCab.Rows(0)("TIPOMOV")).ToUpper() = "T"
            Dim dtTp As DataTable = Consulta("SELECT [TPFSTC] FROM [TPDOC] WHERE [CODIGO] = @t", "@t", tipoDocumento)
            Dim tpfstc As Integer = If(dtTp.Rows.Count > 0, CInt(Num(dtTp.Rows(0)("TPFSTC"))), 0)
            Dim dtLin As DataTable = Consulta("SELECT L.[ARTIGO], L.[ARMAZEM], L.[QUANT], L.[ORDOC], L.[ORSERIE], L.[ORNUM], L.[ORANO], L.[ORLIN], A.[CTRSTOCK] FROM [DOCGCLIN] L LEFT OUTER JOIN [ARTIGOS] A ON A.[CODIGO] = L.[ARTIGO] WHERE L.[TPDOCUM] = @t AND L.[SERIE] = @s AND L.[NNUMDOC] = @n AND L.[ANO] = @a",
                                              "@t", tipoDocumento, "@s", s, "@n", numero, "@a", ano)
            For Each dr As DataRow In dtLin.Rows
                Dim artigo As String = Convert.ToString(dr("ARTIGO"))
                If artigo = "" Then Continue For
                Dim q As Double = Num(dr("QUANT"))
                If Num(dr("CTRSTOCK")) = -1 AndAlso (tpfstc = 1 OrElse tpfstc = 2) Then
                    MoverStock(artigo, Convert.ToString(dr("ARMAZEM")), If(tpfstc = 2, q, -q))
                End If
                If Not transferencia AndAlso Convert.ToString(dr("ORDOC")) <> "" AndAlso Num(dr("ORLIN")) > 0 Then
                    Exec("UPDATE [DOCGCLIN] SET [QUANTSAT] = COALESCE([QUANTSAT], 0) - @q WHERE [TPDOCUM] = @t AND [SERIE] = @s AND [NNUMDOC] = @n AND [ANO] = @a AND [NUMLINHA] = @l",
                         "@q", q, "@t", dr("ORDOC"), "@s", dr("ORSERIE"), "@n", dr("ORNUM"), "@a", dr("ORANO"), "@l", dr("ORLIN"))
                End If
            Next
            Exec("DELETE FROM [DOCGCLIN] WHERE [TPDOCUM] = @t AND [SERIE] = @s AND [NNUMDOC] = @n AND [ANO] = @a", "@t", tipoDocumento, "@s", s, "@n", numero, "@a", ano)
            Exec("DELETE FROM [DOCGCCAB] WHERE [TPDOC] = @t AND [SERIE] = @s AND [NNUMDOC] = @n AND [ANO] = @a", "@t", tipoDocumento, "@s", s, "@n", numero, "@a", ano)
            ok = True
        Catch ex As Exception
            res = New Result(Result.EnumResultType.Error, ex.Message)
        Finally
            Fechar(ok)
        End Try
        Registar(If(ok, String.Format("Delete {0}-{1}-{2}-{3}", tipoDocumento, serie, numero, ano), "Delete Erro " & res.Mensagem), If(ok, Logger.LogEntryType.Information, Logger.LogEntryType.Error))
        Return res
    End Function

    ''' <summary>
    ''' Reads a document: an object whose Cab holds the header values and whose Cliente holds the
    ''' customer's REGIVA. res is Ok when found, Error otherwise (and Nothing is returned).
    ''' </summary>
    Public Function Load(tipoDocumento As String, numero As Long, serie As String, ano As Integer, ByRef res As Result) As Object
        Try
            Abrir()
            Dim dt As DataTable = Consulta("SELECT C.*, CL.[REGIVA] AS CLIENTE_REGIVA FROM [DOCGCCAB] C LEFT OUTER JOIN [CLIENTES] CL ON CL.[CODIGO] = C.[TERCEIRO] WHERE C.[TPDOC] = @t AND C.[SERIE] = @s AND C.[NNUMDOC] = @n AND C.[ANO] = @a",
                                           "@t", tipoDocumento, "@s", SerieNum(serie), "@n", numero, "@a", ano)
            If dt.Rows.Count = 0 Then
                res = New Result(Result.EnumResultType.Error, String.Format("O documento {0}-{1}-{2}-{3} não existe.", tipoDocumento, serie, numero, ano))
                Return Nothing
            End If
            res = New Result(Result.EnumResultType.Ok, "")
            Return New DocumentoCarregado(dt.Rows(0))
        Catch ex As Exception
            res = New Result(Result.EnumResultType.Error, ex.Message)
            Return Nothing
        Finally
            Fechar(True)
        End Try
    End Function

    ''' <summary>Lets go of a document read by Load; the stand-in holds nothing for it.</summary>
    Public Sub Release(documento As Object)
    End Sub

End Class

''' <summary>A document read by DocumentoComercial.Load.</summary>
Public Class DocumentoCarregado

    Public ReadOnly Property Cab As DocumentoCarregadoCab
    Public ReadOnly Property Cliente As DocumentoCarregadoCliente

    Friend Sub New(dr As DataRow)
        Cab = New DocumentoCarregadoCab(dr)
        Cliente = New DocumentoCarregadoCliente With {.REGIVA = Convert.ToString(dr("CLIENTE_REGIVA"))}
    End Sub

End Class

''' <summary>Header values of a loaded document.</summary>
Public Class DocumentoCarregadoCab

    Public Property CodigoPostalDescarga As String
    Public Property MoradaDescarga As String
    Public Property LocalDescarga As String
    Public Property PaisDescarga As String
    Public Property Observacoes As String
    Public Property OndeCobrar As String
    Public Property OndeEntregarDoc As String
    Public Property OndeEnviarDoc As String
    Public Property TipoTerceiro As Integer
    Public Property Moeda As String
    Public Property VossoNoDocumento As String
    Public Property DescontoCabecalho As Double
    Public Property Vendedor As String
    Public Property NumeroContribuinte As String
    Public Property DataCarga As String
    Public Property HoraCarga As String
    Public Property IvaIncluido As Integer
    Public Property Matricula As String
    Public Property MatriculaReboque As String
    Public Property MeioDeTransporte As String
    Public Property ModoExpedicao As String
    Public Property TipoPreco As Integer
    Public Property Processo As String
    Public Property DocRefNumberCodeOriginal As String
    Public Property DocRefNumberOriginal As String
    Public Property FEGLNEmpresa As String
    Public Property FEIdDepTerceiro As String
    Public Property FETpDocOutro As String
    Public Property DtPrestacao As String

    Friend Sub New(dr As DataRow)
        Dim t = Function(c As String) Convert.ToString(dr(c))
        CodigoPostalDescarga = t("CDPOSTDSG") : MoradaDescarga = t("MORADADSG") : LocalDescarga = t("LOCALDSG") : PaisDescarga = t("PAISDSG")
        Observacoes = t("OBSERV") : OndeCobrar = t("ONDECOBR") : OndeEntregarDoc = t("ONDEENTR") : OndeEnviarDoc = t("ONDEENV")
        TipoTerceiro = HelpDb.NotNull(dr("TPTERC"), 0) : Moeda = t("MOEDA") : VossoNoDocumento = t("VNUMDOC")
        DescontoCabecalho = HelpDb.NotNull(dr("DESCCAB"), 0.0) : Vendedor = t("VENDEDOR") : NumeroContribuinte = t("NCONTRIB")
        DataCarga = t("DTCARGA") : HoraCarga = t("HRCARGA") : IvaIncluido = HelpDb.NotNull(dr("IVAINC"), 0)
        Matricula = t("MATRICUL") : MatriculaReboque = t("MATRICULREBOQ") : MeioDeTransporte = t("TRANSP") : ModoExpedicao = t("EXPEDIR")
        TipoPreco = HelpDb.NotNull(dr("TPPRECO"), 0) : Processo = t("PROCESSO")
        DocRefNumberCodeOriginal = t("DOCREFNUMBERCODE_ORIGINAL") : DocRefNumberOriginal = t("DOCREFNUMBER_ORIGINAL")
        FEGLNEmpresa = t("FEGLNEMPRESA") : FEIdDepTerceiro = t("FEIDDEPTERCEIRO") : FETpDocOutro = t("FETPDOCOUTRO") : DtPrestacao = t("DTPRESTACAO")
    End Sub

End Class

''' <summary>Customer values of a loaded document.</summary>
Public Class DocumentoCarregadoCliente
    Public Property REGIVA As String
End Class
