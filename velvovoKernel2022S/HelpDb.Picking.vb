''' <summary>
''' HelpDb members of the document import (syraTix, where it is named GcHlpDb): the picking tables
''' isiPicking5_DocCab/DocLin/DocLotesSerie and the ERP tables (TPDOC, DOCGCCAB, DOCGCLIN,
''' DOCGCCABCPLIV, CLIENTES, FORNEC, SECTORES, MOEDAS, REQCAB, PARAMEMP). Where and order arguments
''' are T-SQL text given by the caller; every other value goes in as a parameter.
''' </summary>
Partial Public Class HelpDb

    ''' <summary>
    ''' These names are spliced into SQL text between brackets, so each must stay a plain table
    ''' identifier.
    ''' </summary>
    Public Const TabPick5DocCab As String = "isiPicking5_DocCab"
    Public Const TabPick5DocLin As String = "isiPicking5_DocLin"
    Public Const TabPick5DocLotesSerie As String = "isiPicking5_DocLotesSerie"
    Public Const TabGenericBusinessLeituras As String = "GenericBusiness_Leituras"

    ''' <summary>State of a picking header (Estado) or of a reading: 0 waits for import, 1 is
    ''' imported, 2 is being processed.</summary>
    Public Enum EstadoLeitura
        Pendente = 0
        PorImportar = 0
        Processado = 1
        Importado = 1
        Processar = 2
        Agendado = 2
    End Enum

    ''' <summary>Which customers/suppliers a query returns: all (Nenhum) or only those the user may
    ''' see (SoComPermissoes). The ERP stand-in keeps no per-user permissions, so both give the
    ''' same rows.</summary>
    Public Enum Atributos
        Nenhum = 0
        SoComPermissoes = 1
    End Enum

    ' A series is numeric in the ERP tables; the documents carry it as text.
    Private Shared Function SerieValor(serie As Object) As Object
        Dim n As Integer
        ' For example, "12" goes to the database as the Integer 12 and "A" stays the text "A";
        ' Nothing and DBNull both become "" through Convert.ToString and go in as empty text.
        If Integer.TryParse(Convert.ToString(serie), n) Then Return n
        Return Convert.ToString(serie)
    End Function

    Private Shared Function ChaveDocParametros(tipo As String, numero As Long, serie As String, ano As Integer) As SqlParameter()
        ' Every key query below names its placeholders @tipo, @numero, @serie and @ano to match
        ' these parameters, whatever the key columns are called in its table (TPDOC, TPDOCUM or
        ' TIPODOC; NNUMDOC or NDOC).
        Return {New SqlParameter("@tipo", If(tipo, "")), New SqlParameter("@numero", numero), New SqlParameter("@serie", SerieValor(serie)), New SqlParameter("@ano", ano)}
    End Function

#Region "Picking (isiPicking5_*)"

    Public Shared Function Pick5DocCabGenericGet(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [" & TabPick5DocCab & "]", where, order)
    End Function

    Public Shared Function Pick5DocLinGenericGet(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [" & TabPick5DocLin & "]", where, order)
    End Function

    Public Shared Function Pick5DocLotesNumSerieGenericGet(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [" & TabPick5DocLotesSerie & "]", where, order)
    End Function

    ''' <summary>Sets Estado of the picking header; Error when no header has that Pic_Id.</summary>
    Public Shared Function Pick5DocCabEstadoSet(picId As String, estado As EstadoLeitura) As Result
        ' A return of zero is read as no matching header; SQL Server counts matched rows, so
        ' setting the Estado a header already has still returns Info.
        Dim n As Integer = Execute("UPDATE [" & TabPick5DocCab & "] SET [Estado] = @estado WHERE [Pic_Id] = @id",
                                   New SqlParameter("@estado", CInt(estado)), New SqlParameter("@id", If(picId, "")))
        If n = 0 Then Return New Result(Result.EnumResultType.Error, String.Format("Não existe picking com o Identificador < {0} >.", picId))
        Return New Result(Result.EnumResultType.Info, "")
    End Function

    ''' <summary>Records the integration outcome on the picking header: result code (1 inserted,
    ''' 0 failed, 9999 cancelled), the ERP document number and year, the error flag and the
    ''' message. The fifth argument has no column and is not stored.</summary>
    Public Shared Function Pick5DocCabEstadoIntegracaoUpdate(picId As String, resultCod As Integer, numDoc As Long, ano As Integer, reservado As Integer, erro As Integer, texto As String) As Result
        Dim n As Integer = Execute("UPDATE [" & TabPick5DocCab & "] SET [IntegrResultCod] = @cod, [IntegrNumDoc] = @num, [IntegrAno] = @ano, [IntegrErro] = @erro, [IntegrResultTexto] = @texto, [IntegrDataHora] = @dh WHERE [Pic_Id] = @id",
                                   New SqlParameter("@cod", resultCod), New SqlParameter("@num", numDoc), New SqlParameter("@ano", ano),
                                   New SqlParameter("@erro", erro), New SqlParameter("@texto", Left(If(texto, ""), 1000)),
                                   New SqlParameter("@dh", DateTime.Now), New SqlParameter("@id", If(picId, "")))
        If n = 0 Then Return New Result(Result.EnumResultType.Error, String.Format("Não existe picking com o Identificador < {0} >.", picId))
        Return New Result(Result.EnumResultType.Info, "")
    End Function

#End Region

#Region "ERP: document types, company, third parties"

    Public Shared Function TiposDocumentoGet(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [TPDOC]", where, order)
    End Function

    Public Shared Function EmpresaParametrosAplicacao() As DataTable
        Return GenericQuery("SELECT * FROM [PARAMEMP]", "", "")
    End Function

    Public Shared Function ClientesGenericQuery(where As String, order As String, Optional atributos As Atributos = Atributos.Nenhum) As DataTable
        Return GenericQuery("SELECT * FROM [CLIENTES]", where, order)
    End Function

    Public Shared Function FornecedoresGenericQuery(where As String, order As String, Optional atributos As Atributos = Atributos.Nenhum) As DataTable
        Return GenericQuery("SELECT * FROM [FORNEC]", where, order)
    End Function

    Public Shared Function SectoresGenericLightGet(where As String, order As String) As DataTable
        Return GenericQuery("SELECT [CODIGO], [DESCR], [LOCALIDA] FROM [SECTORES]", where, order)
    End Function

    Public Shared Function MoedasGenericQuery(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [MOEDAS]", where, order)
    End Function

    Public Shared Function RequisicoesCabGenericQuery(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [REQCAB]", where, order)
    End Function

#End Region

#Region "ERP: commercial documents"

    Public Shared Function DocGcCabGenericGet(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [DOCGCCAB]", where, order)
    End Function

    Public Shared Function DocGcCabGenericGet(tipo As String, numero As Long, serie As String, ano As Integer) As DataTable
        Return GenericQuery("SELECT * FROM [DOCGCCAB]", "[TPDOC] = @tipo AND [NNUMDOC] = @numero AND [SERIE] = @serie AND [ANO] = @ano", "", ChaveDocParametros(tipo, numero, serie, ano))
    End Function

    Public Shared Function DocGcLinGenericQuery(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [DOCGCLIN]", where, order)
    End Function

    Public Shared Function DocGcLinGenericGet(tipo As String, numero As Long, serie As String, ano As Integer) As DataTable
        ' Lines come back in NUMLINHA order; note that DOCGCLIN names its type column TPDOCUM, not
        ' TPDOC as DOCGCCAB does.
        Return GenericQuery("SELECT * FROM [DOCGCLIN]", "[TPDOCUM] = @tipo AND [NNUMDOC] = @numero AND [SERIE] = @serie AND [ANO] = @ano", "[NUMLINHA]", ChaveDocParametros(tipo, numero, serie, ano))
    End Function

    Public Shared Function DocGcCabCpLivresGet(tipo As String, numero As Long, serie As String, ano As Integer) As DataTable
        Return GenericQuery("SELECT * FROM [DOCGCCABCPLIV]", "[TIPODOC] = @tipo AND [NDOC] = @numero AND [SERIE] = @serie AND [ANO] = @ano", "", ChaveDocParametros(tipo, numero, serie, ano))
    End Function

    ''' <summary>Inserts a free-field row, every column of its table by name.</summary>
    Public Shared Function DocGcCabCpLivresAdd(row As DataRow) As Result
        Try
            Dim cols As New List(Of String)
            Dim vals As New List(Of String)
            Dim pars As New List(Of SqlParameter)
            For Each col As DataColumn In row.Table.Columns
                cols.Add("[" & col.ColumnName & "]")
                ' The placeholder is numbered before its parameter is added, so both lists stay
                ' aligned: with columns TIPODOC, NDOC and SERIE the SQL reads VALUES (@p0, @p1,
                ' @p2) and @p2 holds the converted series.
                vals.Add("@p" & pars.Count)
                Dim v As Object = row(col)
                ' ToUpper makes the test case-insensitive, so a column named Serie or serie is
                ' converted the same way.
                If col.ColumnName.ToUpper() = "SERIE" Then v = SerieValor(v)
                ' Only Nothing is replaced by DBNull; a cell that is already DBNull goes through
                ' unchanged, except in the series column, which SerieValor turns into "".
                pars.Add(New SqlParameter("@p" & pars.Count, If(v, DBNull.Value)))
            Next
            ' Any exception, from building the parameters or from the INSERT, is caught below and
            ' returned as an Error Result with its message, so callers check the Result instead of
            ' catching.
            Execute("INSERT INTO [DOCGCCABCPLIV] (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", vals) & ")", pars.ToArray())
            Return New Result(Result.EnumResultType.Info, "")
        Catch ex As Exception
            Return New Result(Result.EnumResultType.Error, ex.Message)
        End Try
    End Function

    Public Shared Function DocGcCabCpLivresDel(tipo As String, numero As Long, serie As String, ano As Integer) As Result
        Try
            ' The row count is not checked, so deleting a key that has no free-field rows still
            ' returns Info, and this can run before an Add without a lookup.
            Execute("DELETE FROM [DOCGCCABCPLIV] WHERE [TIPODOC] = @tipo AND [NDOC] = @numero AND [SERIE] = @serie AND [ANO] = @ano", ChaveDocParametros(tipo, numero, serie, ano))
            Return New Result(Result.EnumResultType.Info, "")
        Catch ex As Exception
            Return New Result(Result.EnumResultType.Error, ex.Message)
        End Try
    End Function

    ''' <summary>Adds quantidade to the satisfied quantity (QUANTSAT) of one origin document line.
    ''' A non-empty armazem also names the warehouse the line was satisfied from.</summary>
    Public Shared Function SatisfazDocumentosLinhaOrigem(quantidade As Double, tipo As String, numero As Long, serie As String, ano As Integer, linha As Integer, artigo As String, armazem As String) As Result
        Try
            Dim pars As New List(Of SqlParameter)(ChaveDocParametros(tipo, numero, serie, ano))
            pars.Add(New SqlParameter("@quant", quantidade))
            pars.Add(New SqlParameter("@linha", linha))
            pars.Add(New SqlParameter("@artigo", If(artigo, "")))
            ' COALESCE counts a NULL QUANTSAT as 0, and the amount is added rather than set:
            ' starting from NULL, calls with 3 and then 2 leave 5, and repeating a call adds its
            ' quantity again.
            Dim sql As String = "UPDATE [DOCGCLIN] SET [QUANTSAT] = COALESCE([QUANTSAT], 0) + @quant"
            ' An empty or Nothing armazem leaves the ARMAZEM column as it was.
            If Not String.IsNullOrEmpty(armazem) Then
                sql &= ", [ARMAZEM] = @armazem"
                pars.Add(New SqlParameter("@armazem", armazem))
            End If
            ' The article must match as well as the line number, so a line holding another article
            ' is reported as missing instead of being updated.
            sql &= " WHERE [TPDOCUM] = @tipo AND [NNUMDOC] = @numero AND [SERIE] = @serie AND [ANO] = @ano AND [NUMLINHA] = @linha AND [ARTIGO] = @artigo"
            If Execute(sql, pars.ToArray()) = 0 Then
                Return New Result(Result.EnumResultType.Error, String.Format("Não existe a linha {0} do artigo {1} no documento {2}-{3}-{4}-{5}.", linha, artigo, tipo, serie, numero, ano))
            End If
            Return New Result(Result.EnumResultType.Info, "")
        Catch ex As Exception
            Return New Result(Result.EnumResultType.Error, ex.Message)
        End Try
    End Function

    ''' <summary>Sets the state (ESTADO) of an origin document header from its article lines:
    ''' 2 all satisfied, 1 partly satisfied, 0 nothing satisfied.</summary>
    Public Shared Function SatisfazDocumentosHeaderOrigem(tipo As String, numero As Long, serie As String, ano As Integer) As Result
        Try
            Dim dt As DataTable = DocGcLinGenericGet(tipo, numero, serie, ano)
            Dim total As Integer = 0
            Dim satisfeitas As Integer = 0
            Dim algumaSat As Boolean = False
            For Each dr As DataRow In dt.Rows
                ' Only article lines count, meaning TPLINHA 1 with a non-empty ARTIGO; comment
                ' lines and others have no effect on the state.
                If NotNull(dr("TPLINHA"), 0) = 1 AndAlso NotNull(dr("ARTIGO"), "") <> "" Then
                    total += 1
                    Dim sat As Double = NotNull(dr("QUANTSAT"), 0.0)
                    If sat > 0 Then algumaSat = True
                    ' A line counts as satisfied once QUANTSAT reaches QUANT, so a line with QUANT
                    ' 0 is satisfied even at 0, yet it does not set algumaSat.
                    If sat >= NotNull(dr("QUANT"), 0.0) Then satisfeitas += 1
                End If
            Next
            ' Example: lines of QUANT 5 with QUANTSAT 5 and QUANT 4 with QUANTSAT 1 give total 2,
            ' satisfeitas 1 and algumaSat True, so 1; with both lines full it is 2; a document
            ' with no article lines gets 0.
            Dim estado As Integer = If(total > 0 AndAlso satisfeitas = total, 2, If(algumaSat, 1, 0))
            Dim pars As New List(Of SqlParameter)(ChaveDocParametros(tipo, numero, serie, ano))
            pars.Add(New SqlParameter("@estado", estado))
            ' The row count of this UPDATE is not checked, so a key with no header still returns
            ' Info.
            Execute("UPDATE [DOCGCCAB] SET [ESTADO] = @estado WHERE [TPDOC] = @tipo AND [NNUMDOC] = @numero AND [SERIE] = @serie AND [ANO] = @ano", pars.ToArray())
            Return New Result(Result.EnumResultType.Info, "")
        Catch ex As Exception
            Return New Result(Result.EnumResultType.Error, ex.Message)
        End Try
    End Function

#End Region

#Region "Generic business readings (GenericBusiness_Leituras)"

    ''' <summary>One row per reading (Terminal + Datasync) whose movement type is in tiposMov (an
    ''' IN-list given as T-SQL text, e.g. "'S','E'") and whose Estado is estado.</summary>
    Public Shared Function GenericBusinessLeiturasNotImportedGet(tiposMov As String, estado As Integer) As DataTable
        ' ID joins Terminal and Datasync with "|", so terminal "T1" and datasync "7" give "T1|7".
        ' DISTINCT covers every selected column and Estado is fixed by the filter, so a reading
        ' whose rows carry different Terceiro values appears once per value. The '' columns always
        ' come back empty.
        Return GenericQuery("SELECT DISTINCT CAST([Terminal] AS nvarchar(50)) + '|' + CAST([Datasync] AS nvarchar(50)) AS ID, '' AS FileName, [Terminal], [Datasync], [Terceiro], '' AS TerceiroNome, '' AS DocOrTipo, '' AS DocOrSerie, '' AS DocOrNumero, '' AS DocOrAno, [Estado] FROM [" & TabGenericBusinessLeituras & "]",
                            "[TipoMov] IN (" & tiposMov & ") AND [Estado] = @estado", "", New SqlParameter("@estado", estado))
    End Function

    Public Shared Function GenericBusinessLeiturasGet(terminal As String, dataSync As String) As DataTable
        ' Rows come back ordered by Ordenaca and then NumeroLinha, so the lines of one reading are
        ' read in that sequence.
        Return GenericQuery("SELECT * FROM [" & TabGenericBusinessLeituras & "]", "[Terminal] = @terminal AND [Datasync] = @datasync", "[Ordenaca], [NumeroLinha]",
                            New SqlParameter("@terminal", If(terminal, "")), New SqlParameter("@datasync", If(dataSync, "")))
    End Function

    Public Shared Function GenericBusinessLeiturasEstadoSet(terminal As String, dataSync As String, estado As EstadoLeitura) As Result
        Try
            Execute("UPDATE [" & TabGenericBusinessLeituras & "] SET [Estado] = @estado WHERE [Terminal] = @terminal AND [Datasync] = @datasync",
                    New SqlParameter("@estado", CInt(estado)), New SqlParameter("@terminal", If(terminal, "")), New SqlParameter("@datasync", If(dataSync, "")))
            ' Returns Ok rather than the Info the other setters return, and the row count is not
            ' checked, so a Terminal and Datasync pair with no rows still succeeds.
            Return New Result(Result.EnumResultType.Ok, "")
        Catch ex As Exception
            Return New Result(Result.EnumResultType.Error, ex.Message)
        End Try
    End Function

#End Region

End Class
