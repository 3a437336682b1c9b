' Turns a prepared stock count into inventory documents and then writes back, for each prepared
' line, which documents it went into. The constructor sets the shared connection string and
' creates the parameter, header and line tables when they are missing. PreparacaoGerarInventario
' loads the open lines of one header and starts the document API from the INI file. It then builds
' headers through PrepararCabecalho from the first parameter row and inserts one document (type 0)
' or up to three (type 1), recording each inserted document in an in-memory table together with
' its line Ids. On success it stamps the lines and closes the header; otherwise it deletes the
' documents it has already recorded.
Imports System.IO
Imports velvovoXGCO2020Connector
Imports velvovoKernel2020

Public Class Inventarios
    Const SageConf_Bisiness_win = "Business.win"
    Const SageConf_100c_win = "100c.win"

    ''' <summary>
    ''' Created only by ApiInicializar, and only when still Nothing, so the version detection runs
    ''' once per instance. Inicializar runs on every generation and Terminar runs through
    ''' ApiFinalizar.
    ''' </summary>
    Private mApiXGCO As BaseXGCOApi
    Private mDocCom As DocumentoComercial = Nothing
    ''' <summary>
    ''' Path of the INI file whose "API" section ApiInicializar reads.
    ''' </summary>
    Private mConfigFile As String = String.Empty


    Public Property ConnectionString As String


    ''' <summary>
    ''' The shared InvHelpDb connection string is set before the three table checks run. Each Create
    ''' call runs only when its Exists check returns False.
    ''' </summary>
    Public Sub New(Connstring As String, ConfigFile As String)

        mConfigFile = ConfigFile
        ConnectionString = Connstring

        InvHelpDb.ConnectionString = ConnectionString

        If InventarioParamExists() = False Then InventarioParamCreate()
        If InventarioPrepHdrExists() = False Then InventarioPrepHdrCreate()
        If InventarioPrepLnsExists() = False Then InventarioPrepLnsCreate()

    End Sub


    ''' <summary>
    ''' TipoInventario 0 inserts a single document built from the counted lines. TipoInventario 1
    ''' splits them into up to three documents. Any other value matches no Case, so res stays Ok
    ''' from ApiInicializar: no document is created, yet every line is stamped with empty types and
    ''' -1 numbers and the header is closed.
    ''' </summary>
    Public Function PreparacaoGerarInventario(headerId As Integer, TipoInventario As Integer) As Result
        Dim res As Result = Nothing
        Dim docII As New VelvovoDocComercial
        Dim docACSO As New VelvovoDocComercial
        Dim docACQU As New VelvovoDocComercial
        Dim docACFI As New VelvovoDocComercial
        ' Both are filled ByRef by each PrepararCabecalho call from the parameter row.
        ' ValorizacaoAcerto = 1 switches the ACFI prices to the article's ULTPRCOM.
        Dim ValorizacaoAcerto As Integer = 0
        Dim MaxLines As Integer = 0
        Dim dtIntegracao As DataTable = Nothing
        Dim row As DataRow
        Dim r As DataRow

        Try
            ' This one table serves two purposes: it drives the per-line stamping on success and
            ' the deletion loop on failure, so every document that is inserted must be added to
            ' it.
            dtIntegracao = IntegracaoDocumentosCriadosBuild()

            ' docII receives every counted line. In type 1 it is never inserted itself; it only
            ' feeds the three derived documents.
            res = PreparacaoLinhasLoad(headerId, docII)
            If res.Tipo <> Result.EnumResultType.Ok Then Return res

            res = ApiInicializar()
            If res.Tipo <> Result.EnumResultType.Ok Then Return res

            ' Built only after the API has been initialised, and rebuilt on each call so it uses
            ' the current mApiXGCO session.
            mDocCom = New DocumentoComercial(mApiXGCO)


            Select Case TipoInventario
                Case 0  '***** Tipo = 0 Normal
                    ' Type 0 prices with TipoPreco 0 and takes each line's Quantidade, which is
                    ' the count stored in the prep line.
                    res = PrepararCabecalho("II", docII, MaxLines, ValorizacaoAcerto)
                    If res.Tipo <> Result.EnumResultType.Ok Then Exit Select
                    res = mDocCom.InsertFromVelvovoDoc(docII, Nothing)
                    If res.Tipo = Result.EnumResultType.Ok Then DocsCriadosInsert(dtIntegracao, "ACFI", docII) ' type 0 lines are linked to the ACFI entries
                Case 1  '***** Tipo = 1 Com Quebras
                    res = PrepararCabecalho("ACSO", docACSO, MaxLines, ValorizacaoAcerto)
                    If res.Tipo <> Result.EnumResultType.Ok Then Exit Select

                    ' Lines whose current stock (QuantidadeOriginal, from EXISTENC) is negative go
                    ' to ACSO with the sign removed: stock -5 gives quantity 5. Lines with zero
                    ' stock go to neither ACSO nor ACQU.
                    For Each line1 As VelvovoDocComLine In docII.Lines
                        If line1.QuantidadeOriginal < 0 Then
                            Dim l As New VelvovoDocComLine
                            With l
                                .LinhaDeContagem = line1.LinhaDeContagem
                                .Armazem = line1.Armazem
                                .Artigo = line1.Artigo
                                .UseDefaultDescricao = line1.UseDefaultDescricao
                                .UseDefaultUnidade = line1.UseDefaultUnidade
                                .LinhaOriginal = line1.LinhaOriginal
                                .UseDefaultTaxaIva = line1.UseDefaultTaxaIva
                                .TipoDeLinha = line1.TipoDeLinha
                                .PrecoUnitario = line1.PrecoUnitario
                                .UseDefaultPrecoUnitario = line1.UseDefaultPrecoUnitario
                                .Quantidade = Math.Abs(line1.QuantidadeOriginal)
                            End With
                            docACSO.Lines.Add(l)
                        End If
                    Next
                    ' An empty document is skipped, and res keeps the Ok from PrepararCabecalho,
                    ' so the next step still runs.
                    If docACSO.Lines.Count > 0 Then
                        res = mDocCom.InsertFromVelvovoDoc(docACSO, Nothing)
                        If res.Tipo = Result.EnumResultType.Ok Then
                            DocsCriadosInsert(dtIntegracao, "ACSO", docACSO)
                        End If
                    End If

                    ' Each later document is attempted only while res is Ok. A failed insert
                    ' leaves res non-Ok, which sends control to the deletion loop below.
                    If res.Tipo = Result.EnumResultType.Ok Then
                        res = PrepararCabecalho("ACQU", docACQU, MaxLines, ValorizacaoAcerto)
                        If res.Tipo <> Result.EnumResultType.Ok Then Exit Select

                        ' Only lines with positive stock are copied, and their quantity equals
                        ' that stock unchanged.
                        For Each line1 As VelvovoDocComLine In docII.Lines
                            If line1.QuantidadeOriginal > 0 Then
                                Dim l As New VelvovoDocComLine
                                With l
                                    .LinhaDeContagem = line1.LinhaDeContagem
                                    .Armazem = line1.Armazem
                                    .Artigo = line1.Artigo
                                    .UseDefaultDescricao = line1.UseDefaultDescricao
                                    .UseDefaultUnidade = line1.UseDefaultUnidade
                                    .LinhaOriginal = line1.LinhaOriginal
                                    .UseDefaultTaxaIva = line1.UseDefaultTaxaIva
                                    .TipoDeLinha = line1.TipoDeLinha
                                    .PrecoUnitario = line1.PrecoUnitario
                                    .UseDefaultPrecoUnitario = line1.UseDefaultPrecoUnitario
                                    .Quantidade = line1.QuantidadeOriginal
                                End With
                                docACQU.Lines.Add(l)
                            End If
                        Next
                        If docACQU.Lines.Count > 0 Then
                            res = mDocCom.InsertFromVelvovoDoc(docACQU, Nothing)
                            If res.Tipo = Result.EnumResultType.Ok Then
                                DocsCriadosInsert(dtIntegracao, "ACQU", docACQU)
                            End If
                        End If
                    End If

                    If res.Tipo = Result.EnumResultType.Ok Then
                        res = PrepararCabecalho("ACFI", docACFI, MaxLines, ValorizacaoAcerto)
                        If res.Tipo <> Result.EnumResultType.Ok Then Exit Select


                        ' Every counted line goes to ACFI, whatever the sign of its stock. As a
                        ' result, each inserted line can be found in the ACFI entry during
                        ' stamping.
                        For Each line1 As VelvovoDocComLine In docII.Lines
                            Dim l As New VelvovoDocComLine
                            With l
                                .LinhaDeContagem = line1.LinhaDeContagem
                                .Armazem = line1.Armazem
                                .Artigo = line1.Artigo
                                .UseDefaultDescricao = line1.UseDefaultDescricao
                                .UseDefaultUnidade = line1.UseDefaultUnidade
                                .LinhaOriginal = line1.LinhaOriginal
                                .UseDefaultTaxaIva = line1.UseDefaultTaxaIva
                                .TipoDeLinha = line1.TipoDeLinha
                                .PrecoUnitario = line1.PrecoUnitario
                                ' With ValorizacaoAcerto = 1 the unit price comes from the
                                ' article's ULTPRCOM, or 0 when no article matches. Single quotes
                                ' are doubled so the code stays a valid SQL literal.
                                If ValorizacaoAcerto = 1 Then
                                    Dim dtArtigos = InvHelpDb.ArtigosGenericQuery("CODIGO='" & line1.Artigo.Replace("'", "''") & "' ", "")
                                    If dtArtigos.Rows.Count > 0 Then
                                        r = dtArtigos.Rows(0)
                                        .PrecoUnitario = GcHlpDb.NotNull(r("ULTPRCOM"), 0)
                                    Else
                                        .PrecoUnitario = 0
                                    End If
                                End If
                                .UseDefaultPrecoUnitario = line1.UseDefaultPrecoUnitario
                                ' Current stock minus the gap between the saved stock and the
                                ' count, taken as an absolute value. For example, EXISTENC 10,
                                ' ArmExistencia 12 and a count of 9 give 10 - (12 - 9) = 7;
                                ' EXISTENC 2, ArmExistencia 10 and a count of 3 give 2 - 7 = -5,
                                ' which becomes 5.
                                .Quantidade = line1.QuantidadeOriginal - (line1.StkArm - line1.Quantidade)
                                .Quantidade = Math.Abs(.Quantidade)
                            End With
                            docACFI.Lines.Add(l)
                        Next
                        If docACFI.Lines.Count > 0 Then
                            res = mDocCom.InsertFromVelvovoDoc(docACFI, Nothing)
                            If res.Tipo = Result.EnumResultType.Ok Then
                                DocsCriadosInsert(dtIntegracao, "ACFI", docACFI)
                            End If
                        End If
                    End If
            End Select

            ' The API session is ended before stamping, so the stamping only touches the prep
            ' tables.
            If res.Tipo = Result.EnumResultType.Ok Then

                ApiFinalizar()


                Dim TipoDoc As String = String.Empty
                Dim Serie As Integer = 0
                Dim Numero As Integer = 0
                Dim TipoDocQtb As String = String.Empty
                Dim SerieQtb As Integer = 0
                Dim NumeroQtb As Integer = 0
                Dim TipoDocSbr As String = String.Empty
                Dim SerieSbr As Integer = 0
                Dim NumeroSbr As Integer = 0
                Dim PrepLnsId As Integer = 0

                ' The filter is the same one PreparacaoLinhasLoad used, so lines skipped there for
                ' having no count are also visited here. They match no document and are stamped
                ' with empty types and -1.
                Dim dt As DataTable = InventarioPrepLnsGenericQuery("Header_Id=" & headerId & " AND DataGeracao IS  NULL ", "")

                For Each r In dt.Rows
                    PrepLnsId = GcHlpDb.NotNull(r("Id"), 0)
                    TipoDoc = String.Empty
                    ' Empty text and -1 mark a slot that has no document. Every slot is reset for
                    ' each line so values from the previous line do not carry over.
                    Serie = -1
                    Numero = -1
                    TipoDocQtb = String.Empty
                    SerieQtb = -1
                    NumeroQtb = -1
                    TipoDocSbr = String.Empty
                    SerieSbr = -1
                    NumeroSbr = -1

                    Select Case TipoInventario
                        Case 0  '***** Tipo = 0 Normal
                            ' In type 0 the single document was recorded under "ACFI", so this is
                            ' the only list to search.
                            Dim listAcfi As DataRow() = dtIntegracao.Select("Tipo='ACFI'")
                            For Each rowAcfi As DataRow In listAcfi
                                Dim lns As String = rowAcfi("Linhas").ToString
                                ' Linhas holds the prep line Ids (LinhaOriginal) of one
                                ' document, each followed by a comma. With a leading comma
                                ' added, ",Id," matches only the whole Id.
                                If ("," & lns).IndexOf("," & PrepLnsId.ToString & ",") >= 0 Then
                                    TipoDoc = rowAcfi("TpDoc").ToString
                                    Serie = rowAcfi("Serie").ToString
                                    Numero = rowAcfi("Numero").ToString
                                    Exit For
                                End If
                            Next

                        Case 1  '***** Tipo = 1 Com Quebras

                            ' A type 1 line can appear in the ACFI entry and in at most one of
                            ' ACSO and ACQU, depending on the sign of its stock. Each search stops
                            ' at its first match.
                            Dim listDocs As DataRow() = dtIntegracao.Select("Tipo='ACSO'")
                            For Each rowDoc As DataRow In listDocs
                                Dim lns As String = rowDoc("Linhas").ToString
                                If ("," & lns).IndexOf("," & PrepLnsId.ToString & ",") >= 0 Then
                                    TipoDocSbr = rowDoc("TpDoc").ToString
                                    NumeroSbr = rowDoc("Serie").ToString
                                    SerieSbr = rowDoc("Numero").ToString
                                    Exit For
                                End If
                            Next

                            listDocs = dtIntegracao.Select("Tipo='ACQU'")
                            For Each rowDoc As DataRow In listDocs
                                Dim lns As String = rowDoc("Linhas").ToString
                                If ("," & lns).IndexOf("," & PrepLnsId.ToString & ",") >= 0 Then
                                    TipoDocQtb = rowDoc("TpDoc").ToString
                                    NumeroQtb = rowDoc("Serie").ToString
                                    SerieQtb = rowDoc("Numero").ToString
                                    Exit For
                                End If
                            Next

                            listDocs = dtIntegracao.Select("Tipo='ACFI'")
                            For Each rowDoc As DataRow In listDocs
                                Dim lns As String = rowDoc("Linhas").ToString
                                If ("," & lns).IndexOf("," & PrepLnsId.ToString & ",") >= 0 Then
                                    TipoDoc = rowDoc("TpDoc").ToString
                                    Serie = rowDoc("Serie").ToString
                                    Numero = rowDoc("Numero").ToString
                                    Exit For
                                End If
                            Next
                    End Select

                    ' The unsuffixed slot receives the ACFI reference, the Qtb slot the ACQU
                    ' reference and the Sbr slot the ACSO reference.
                    InventarioPrepLnsAlteraGeracao(PrepLnsId, TipoDoc, Serie, Numero, TipoDocQtb, SerieQtb, NumeroQtb, TipoDocSbr, SerieSbr, NumeroSbr)
                Next

                ' The header is closed only after every open line has been stamped.
                InventarioPrepHdrMarcaFechado(headerId, "")

            Else

                ' Removes every document recorded so far, newest last, identified by TpDoc,
                ' Numero, Serie and Ano. Rows whose Numero text is empty are skipped.
                For Each row In dtIntegracao.Rows

                    If row("Numero").ToString <> "" Then
                        Dim resDel As Result = mDocCom.Delete(row("TpDoc").ToString, CLng(row("Numero").ToString), CInt(row("Serie").ToString), CInt(row("Ano").ToString))
                    End If
                Next

                ApiFinalizar()
            End If


        Catch ex As Exception
            ApiFinalizar()
            ' The inner exception's message is appended directly after the outer one, with no
            ' separator.
            Dim msg As String = "Surgiram problemas na gearação de Inventário." & vbNewLine
            msg += ex.Message
            If IsNothing(ex.InnerException) = False Then
                msg += ex.InnerException.Message
            End If
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = msg

        End Try
        Return res
    End Function

    ''' <summary>
    ''' Tipo is the category label that the stamping lookups filter on. TpDoc, Serie, Numero and Ano
    ''' are read from the header after the insert, and the deletion loop uses them.
    ''' </summary>
    Private Sub DocsCriadosInsert(dt As DataTable, tipo As String, doc As VelvovoDocComercial)

        Dim dr As DataRow = dt.NewRow
        dr("Tipo") = tipo
        dr("TpDoc") = doc.Header.TipoDocumento
        dr("Serie") = doc.Header.Serie
        dr("Numero") = doc.Header.NossoNoDocumento
        dr("Ano") = doc.Header.Ano

        Dim lns As String = String.Empty
        For Each linha As VelvovoDocComLine In doc.Lines
            ' Every Id gets a trailing comma, so Ids 4 and 17 give "4,17,". The lookups search
            ' for ",Id," after a leading comma and need that last comma.
            lns += linha.LinhaOriginal.ToString & ","
        Next
        dr("Linhas") = lns

        dt.Rows.Add(dr)
    End Sub


    ''' <summary>
    ''' Appends one line per open prep row that has a count to the caller's doc and returns the
    ''' Result. Line numbers are assigned before the count check, so rows with counts, then no
    ''' count, then a count get numbers 1 and 3.
    ''' </summary>
    Public Function PreparacaoLinhasLoad(headerId As Integer, doc As VelvovoDocComercial) As Result
        Dim res As New Result
        Dim LineNumber As Integer = 0
        Dim line As VelvovoDocComLine = Nothing

        Dim dt As DataTable

        Try
            dt = InventarioPrepLnsGenericQuery("Header_Id=" & headerId & " AND DataGeracao IS NULL ", "")

            For Each row As DataRow In dt.Rows

                LineNumber += 1

                line = New VelvovoDocComLine
                line.LinhaDeContagem = LineNumber
                line.Armazem = GcHlpDb.NotNull(row("Armazem"), "")
                line.Artigo = GcHlpDb.NotNull(row("Artigo"), "")
                line.UseDefaultDescricao = True
                line.UseDefaultUnidade = True
                ' The prep line Id carried here is the key that DocsCriadosInsert writes into
                ' Linhas and that the stamping loop searches for.
                line.LinhaOriginal = GcHlpDb.NotNull(row("Id"), 0)
                line.UseDefaultTaxaIva = True
                line.TipoDeLinha = 1
                ' StkArm is the stock saved in the prep line, while QuantidadeOriginal below is
                ' the live stock of the article and warehouse. The ACFI quantity uses both.
                line.StkArm = GcHlpDb.NotNull(row("ArmExistencia"), 0)
                line.PrecoUnitario = GcHlpDb.NotNull(row("PrCustoMedio"), 0)
                line.UseDefaultPrecoUnitario = False

                ' When no article/warehouse row exists, QuantidadeOriginal is left untouched. When
                ' EXISTENC does not parse, TryParse writes 0.
                Dim dt1 As DataTable = InvHelpDb.ArtigosArmazensGenericQuery("ARTIGO='" & line.Artigo.Replace("'", "''") & "' AND ARMAZEM='" & line.Armazem.Replace("'", "''") & "'", "")
                If dt1.Rows.Count > 0 Then
                    Dim r1 As DataRow = dt1.Rows(0)
                    Double.TryParse(r1("EXISTENC").ToString, line.QuantidadeOriginal)
                End If


                ' A row without a count is left out of doc, but it still uses up a LineNumber.
                If row("Contagem") Is Nothing OrElse IsDBNull(row("Contagem")) Then
                    'SubTrack: ignorar o registo
                Else
                    line.Quantidade = GcHlpDb.NotNull(row("Contagem"), 0)
                    doc.Lines.Add(line)
                End If
            Next

        Catch ex As Exception
            Dim msg As String = "Surgiram problemas na preparação de linhas de Inventário." & vbNewLine
            msg += ex.Message
            If IsNothing(ex.InnerException) = False Then
                msg += ex.InnerException.Message
            End If
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = msg
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Fills doc.Header for one of the four document kinds, using the first parameter row. II uses
    ''' TipoPreco 0 and the others use 4. Maxlinhas and Valorizacao are returned ByRef for every
    ''' kind. With no parameter row, the header is still filled, with an empty TpDoc, Sector and a
    ''' Serie of 0.
    ''' </summary>
    Private Function PrepararCabecalho(tipohdr As String, doc As VelvovoDocComercial, ByRef Maxlinhas As Integer, ByRef Valorizacao As Integer) As Result
        Dim res As New Result
        Dim TpDoc As String = String.Empty
        Dim serie As Integer = 0
        Dim Sector As String = String.Empty

        Try
            Dim dt As DataTable = InventarioParamGenericQuery("", "")
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)

                Select Case tipohdr
                    Case "II"
                        TpDoc = row("InventarioIniTpDoc").ToString
                        ' CInt throws on empty or non-numeric text. The Catch turns that into an
                        ' Error result that names the header kind.
                        serie = CInt(row("InventarioIniSerie").ToString)
                        Sector = row("InventarioIniSector").ToString
                        doc.Header.TipoPreco = 0
                    Case "ACQU"
                        TpDoc = row("QuebraTpDoc").ToString
                        serie = CInt(row("QuebraSerie").ToString)
                        Sector = row("QuebraSector").ToString
                        doc.Header.TipoPreco = 4
                    Case "ACSO"
                        TpDoc = row("SobraTpDoc").ToString
                        serie = CInt(row("SobraSerie").ToString)
                        Sector = row("SobraSector").ToString
                        doc.Header.TipoPreco = 4
                    Case "ACFI"
                        TpDoc = row("InventarioTpDoc").ToString
                        serie = CInt(row("InventarioSerie").ToString)
                        Sector = row("InventarioSector").ToString
                        doc.Header.TipoPreco = 4
                End Select


                Maxlinhas = CInt(row("MaxLinInventario").ToString)
                Valorizacao = CInt(row("ValorizacaoAcerto").ToString)
            Else
                'SubTrack: este caso nunca deve acontecer!
            End If

            ' These settings apply to every kind: movement "E", third-party type 3 with the Sector
            ' as the third party, not finalised, not printed, EUR, VAT not included, and dates as
            ' dd-MM-yyyy. NossoNoDocumento starts at 0.
            doc.Header.TipoMovimento = "E"
            doc.Header.TipoTerceiro = 3
            doc.Header.Terceiro = Sector
            doc.Header.DescontoCabecalho = 0
            doc.Header.TipoDocumento = TpDoc
            doc.Header.Serie = serie
            doc.Header.Sector = Sector
            doc.Header.Finaliza = False
            doc.Header.GeraMovContabilistico = True
            doc.Header.Imprime = False
            doc.Header.Observacoes = ""
            doc.Header.DataCarga = Date.Now.ToString("dd-MM-yyyy")
            ' The load time is now plus 30 minutes on a 24-hour clock, so 14:45 gives "15:15".
            doc.Header.HoraCarga = Format(DateAdd("n", 30, Now), "HH:mm")
            doc.Header.Moeda = "EUR"
            doc.Header.IVAIncluido = 0
            doc.Header.Data = Date.Now.ToString("dd-MM-yyyy")
            doc.Header.Origem = BaseXGCOApi.NextOrigemDocumento.Manual
            doc.Header.NossoNoDocumento = 0

        Catch ex As Exception
            Dim msg As String = "Surgiram problemas na criação de cabeçalho de Inventário. (" & tipohdr & ")" & vbNewLine
            msg += ex.Message
            If IsNothing(ex.InnerException) = False Then
                msg += ex.InnerException.Message
            End If
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = msg
        End Try
        Return res
    End Function


    ''' <summary>
    ''' Reads five keys from the "API" section on every call. The trailing "/" is added only for the
    ''' file checks, and Inicializar receives percursoApp exactly as read. The user and password are
    ''' passed in two argument pairs.
    ''' </summary>
    Private Function ApiInicializar() As Result
        Dim res As Result = Nothing
        Dim ini As IniFile = Nothing

        ini = New IniFile(mConfigFile)
        Dim empresaApi As String = ini.Read("Empresa", "API")
        Dim percursoLog As String = ini.Read("PercursoLog", "API")
        Dim percursoApp As String = ini.Read("PercursoApp", "API")
        Dim userApi As String = ini.Read("Utilizador", "API")
        Dim passwordAPI As String = ini.Read("PassWord", "API")

        If IsNothing(mApiXGCO) Then
            mApiXGCO = New BaseXGCOApi
            Dim percursoApp1 As String = percursoApp
            percursoApp1 = IIf(percursoApp1.EndsWith("/"), percursoApp1, percursoApp1 & "/")

            ' The 100c.win check comes first, so Classic wins when both files exist. Classic is
            ' also used when neither file exists.
            If FileExists(percursoApp1 & SageConf_100c_win) Then
                mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.Classic
            ElseIf FileExists(percursoApp1 & SageConf_Bisiness_win) Then
                mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.Bisiness
            Else
                mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.Classic
            End If
        End If

        res = mApiXGCO.Inicializar(percursoApp, percursoLog, empresaApi, userApi, passwordAPI, userApi, passwordAPI)
        Return res
    End Function

    ''' <summary>
    ''' Always returns Ok. It calls Terminar on the current mApiXGCO.
    ''' </summary>
    Private Function ApiFinalizar() As Result
        Dim res As New Result(Result.EnumResultType.Ok, "")
        mApiXGCO.Terminar()
        Return res
    End Function

    ''' <summary>
    ''' A blank or whitespace path returns False before any FileInfo is created.
    ''' </summary>
    Private Function FileExists(ByVal FileFullPath As String) As Boolean
        If Trim(FileFullPath) = "" Then Return False
        Dim fi As New FileInfo(FileFullPath)
        Return fi.Exists
    End Function

End Class
