Imports Geral

Public Class cl_Utilizadores
    Private myCodigo As String = String.Empty
    Private Const sqlArmazens_Lista = "SELECT Codigo as Cod, NOME FROM ARMAZENS WHERE (INACTIVO = 0) and (Tipo = 0)"
    ''' <summary>
    ''' Lists every ARMAZENS row, with no INACTIVO or Tipo filter, together with the user's Valor.
    ''' COALESCE sits inside the subquery, so a warehouse with no isiPicking5_UtilizadoresArmazens
    ''' row for the user gets NULL, not 0, while an existing row with a null Valor gets 0.
    ''' </summary>
    Private Const SqlArmazens_Ler = "SELECT CODIGO as Cod, NOME, (SELECT COALESCE (Valor, 0) AS tt FROM isiPicking5_UtilizadoresArmazens WHERE (CodUtil = N'@P1@') AND (Codigo = ARMAZENS.CODIGO)) AS Valor FROM ARMAZENS"
    Private Const SqlArmazens_Utilizador_Ler = "SELECT CodUtil, Codigo, Valor FROM isiPicking5_UtilizadoresArmazens WHERE (CodUtil = N'@P1@') AND (Codigo = N'@P2@')"
    Private Const SqlArmazens_Duplica_Ler = "SELECT  CodUtil, Codigo, Valor FROM isiPicking5_UtilizadoresArmazens WHERE (CodUtil = N'@P1@')"
    Private Const SqlArmazens_Duplica_Escrever = "INSERT INTO isiPicking5_UtilizadoresArmazens (CodUtil, Codigo, Valor) VALUES (N'@P1@', N'@P2@', @P3@)"
    Private Const SqlArmazens_Duplica_Apagar = "DELETE FROM isiPicking5_UtilizadoresArmazens WHERE (CodUtil = N'@P1@')"

    ''' <summary>
    ''' Same as sqlArmazens_Lista but for Tipo = -1; the matching Ler constant below likewise
    ''' returns all ARMAZENS rows, with a NULL Valor where no row exists.
    ''' </summary>
    Private Const SqlArmazensVirtuais_Lista = "SELECT Codigo as Cod, NOME FROM ARMAZENS WHERE (INACTIVO = 0) and (Tipo = -1)"
    Private Const SqlArmazensVirtuais_Utilizador_Ler = "SELECT CodUtil, Codigo, Valor FROM isiPicking5_UtilizadoresArmazensVirtuais WHERE (CodUtil = N'@P1@') AND (Codigo = N'@P2@')"
    Private Const SqlArmazensVirtuais_Ler = "SELECT CODIGO as Cod, NOME, (SELECT COALESCE (Valor, 0) AS tt FROM isiPicking5_UtilizadoresArmazensVirtuais WHERE (CodUtil = N'@P1@') AND (Codigo = ARMAZENS.CODIGO)) AS Valor FROM ARMAZENS"
    Private Const SqlArmazensVirtuais_Duplica_Ler = "SELECT  CodUtil, Codigo, Valor FROM isiPicking5_UtilizadoresArmazensVirtuais WHERE (CodUtil = N'@P1@')"
    Private Const SqlArmazensVirtuais_Duplica_Apagar = "DELETE FROM isiPicking5_UtilizadoresArmazensVirtuais WHERE (CodUtil = N'@P1@')"
    Private Const SqlArmazensVirtuais_Duplica_Escrever = "INSERT INTO isiPicking5_UtilizadoresArmazensVirtuais (CodUtil, Codigo, Valor) VALUES (N'@P1@', N'@P2@', @P3@)"

    Private Const SqlDocNext_Delete = "DELETE FROM isiPicking5_OperacoesDocumentos WHERE (CodUtil = N'@P1@')"
    ''' <summary>
    ''' The hyphenated aliases (Or-Sector, De-TpDoc, ...) are the column names DocNext_Put reads
    ''' back from the edited table. The INNER JOIN drops rows whose CodOper has no
    ''' isiPicking5_Operacoes row.
    ''' </summary>
    Private Const SqlDocNext_Get = "SELECT O.Id, O.CodUtil AS User_Id, T.Nome AS Operacao, O.Or_Sector AS [Or-Sector], O.Or_TpDoc AS [Or-TpDoc], O.Or_SERIE AS [Or-Serie], O.De_Sector AS [De-Sector], O.De_TpDoc AS [De-TpDoc], O.De_SERIE AS [De-Serie], O.CTB, O.Imprime, O.Finaliza,  O.CodOper FROM isiPicking5_OperacoesDocumentos AS O INNER JOIN isiPicking5_Operacoes AS T ON O.CodOper = T.CodOper WHERE (O.CodUtil = N'@P1@')"
    Private Const SqlDocNext_Insert = "INSERT INTO isiPicking5_OperacoesDocumentos(CodUtil, CodOper, Or_Sector, Or_TpDoc, Or_SERIE, De_Sector, De_TpDoc, De_SERIE, CTB, Imprime, Finaliza) VALUES (N'@P1@', @P2@   , N'@P3@'  , N'@P4@' ,N'@P5@'  , N'@P6@'  , N'@P7@' , N'@P8@' , @P9@, @P10@, @P11@)"
    Private Const SqlDocNext_Sectores = "SELECT CODIGO AS Cod, DESCR AS Nome FROM SECTORES"
    Private Const SqlDocNext_Serie = "SELECT SERIE AS Cod, DESCR AS Nome FROM NOMSERIE  WHERE (TIPODOC = N'@P1@')"
    Private Const SqlDocNext_TpDoc = "SELECT CODIGO as Cod, DESCR as Nome FROM TPDOC WHERE (AREAG <= 4) AND (ENTIDADE in (@P1@))"
    Private Const SqlDocNext_TpDoc_Todos = "SELECT CODIGO as Cod, DESCR as Nome FROM TPDOC WHERE (AREAG <= 4) "

    Private Const SqlDocNext_Duplica_Apagar = "DELETE FROM isiPicking5_OperacoesDocumentos WHERE (CodUtil = N'@P1@')"
    Private Const SqlDocNext_Duplica_Ler = "SELECT CodUtil, CodOper, Or_Sector, Or_TpDoc, Or_SERIE, De_Sector, De_TpDoc, De_SERIE, CTB, Imprime, Finaliza FROM isiPicking5_OperacoesDocumentos WHERE (CodUtil = N'@P1@')"
    Private Const SqlDocNext_Duplica_Escrever = "INSERT INTO isiPicking5_OperacoesDocumentos (CodUtil, CodOper, Or_Sector, Or_TpDoc, Or_SERIE, De_Sector, De_TpDoc, De_SERIE, CTB, Imprime, Finaliza) VALUES (N'@P1@', @P2@, N'@P3@', N'@P4@', N'@P5@', N'@P6@', N'@P7@', N'@P8@', @P9@, @P10@, @P11@)"

    ''' <summary>
    ''' opcKey joins CodOper and Id with a slash, e.g. CodOper 20 and Id 3 give 20/3, the key
    ''' Opcoes_Put splits back. Here COALESCE wraps the whole subquery, so options the user has no
    ''' row for read 0. Titulo &gt; N'' leaves out empty and NULL titles.
    ''' </summary>
    Private Const SqlOpcoesGet = "SELECT  CAST(CodOper AS nvarchar(3)) + '/' + CAST(Id AS nvarchar(3)) AS opcKey, Titulo, COALESCE((SELECT Valor FROM isiPicking5_UserOperOpcoes WHERE (CodUtil = N'@P1@') AND (CodOper = isiPicking5_OperacoesOpcoes.CodOper) AND (Id = isiPicking5_OperacoesOpcoes.Id)), 0) AS Valor FROM isiPicking5_OperacoesOpcoes WHERE (CodOper = @P2@) AND (Titulo > N'')"
    Private Const SqlOpcoesPut = "SELECT  CodUtil, CodOper, Id, Valor FROM isiPicking5_UserOperOpcoes WHERE (CodUtil = N'@P1@') AND (CodOper = @P2@) AND (Id = @P3@)"
    Private Const SqlOpcoes_Duplica_Apagar = "DELETE FROM isiPicking5_UserOperOpcoes WHERE (CodUtil = N'@P1@')"
    Private Const SqlOpcoes_Duplica_Ler = "SELECT CodUtil, CodOper, Id, Valor, ValorTexto FROM isiPicking5_UserOperOpcoes WHERE (CodUtil = N'@P1@')"
    Private Const SqlOpcoes_Duplica_Escrever = "INSERT INTO isiPicking5_UserOperOpcoes (CodUtil, CodOper, Id, Valor, ValorTexto) VALUES (N'@P1@', @P2@, @P3@, @P4@, N'@P5@')"
    Private Const SqlOpcoesUtilizador = "SELECT Valor FROM isiPicking5_UserOperOpcoes WHERE (CodUtil = N'@P1@') AND (CodOper = @P2@) AND (Id = @P3@)"

    ''' <summary>
    ''' Also returns every operation, with Valor 0 when the user has no row. The outer query has no
    ''' WHERE, which Operacoes_get relies on when it appends one.
    ''' </summary>
    Private Const SqlOperacoesUserGet = "SELECT CodOper, Nome, Coalesce((SELECT Valor AS Expr1 FROM isiPicking5_UtilizadoresOperacoes WHERE (CodUtil = '@P1@') AND (CodOper = isiPicking5_Operacoes.CodOper)) ,0)  AS Valor FROM isiPicking5_Operacoes"
    Private Const SqlOperacoesUserPut = "SELECT CodOper, CodUtil, Valor FROM isiPicking5_UtilizadoresOperacoes WHERE (CodOper = @P1@) AND (CodUtil = '@P2@')"
    Private Const SqlOperacoes_Duplica_Apagar = "DELETE FROM isiPicking5_UtilizadoresOperacoes WHERE (CodUtil = N'@P1@')"
    Private Const SqlOperacoes_Duplica_Ler = "SELECT CodOper, CodUtil, Valor FROM isiPicking5_UtilizadoresOperacoes WHERE (CodUtil = N'@P1@')"
    Private Const SqlOperacoes_Duplica_Escrever = "INSERT INTO isiPicking5_UtilizadoresOperacoes (CodOper, CodUtil, Valor) VALUES (@P1@, N'@P2@', @P3@)"
    Private Const SqlLer = "SELECT CodUtil, Nome, Password FROM isiPicking5_Utilizadores WHERE (CodUtil = N'@P1@')"

    'duplica as plicas para que o valor possa ser usado dentro de um texto SQL
    Private Shared Function SqlTexto(ByVal sValor As String) As String
        Return Replace(sValor, "'", "''")
    End Function

    ''' <summary>
    ''' Deletes the user row and then the user's rows in the five related tables, each as its own
    ''' statement with no transaction. ExecutaSql returns True or throws, so the result is True when
    ''' all six run. An exception stops at that step and leaves the earlier deletes done.
    ''' </summary>
    Public Function Apagar(ByVal sCodigo As String) As Boolean
        Dim bRes As Boolean = False
        Dim sSql As String = String.Empty

        sSql = "DELETE FROM isiPicking5_Utilizadores WHERE (CodUtil = N'" + SqlTexto(sCodigo) + "')"
        ' One AcessoDados serves all six deletes; each ExecutaSql opens and closes its own
        ' connection.
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        bRes = AcessoDados.ExecutaSql(sSql)


        sSql = "DELETE FROM isiPicking5_UtilizadoresArmazens WHERE (CodUtil = N'" + SqlTexto(sCodigo) + "')"
        bRes = AcessoDados.ExecutaSql(sSql)
        sSql = "DELETE FROM isiPicking5_UtilizadoresArmazensVirtuais WHERE (CodUtil = N'" + SqlTexto(sCodigo) + "')"
        bRes = AcessoDados.ExecutaSql(sSql)


        sSql = "DELETE FROM  isiPicking5_UserOperOpcoes WHERE (CodUtil = N'" + SqlTexto(sCodigo) + "')"
        bRes = AcessoDados.ExecutaSql(sSql)

        sSql = "DELETE FROM isiPicking5_UtilizadoresOperacoes WHERE (CodUtil = N'" + SqlTexto(sCodigo) + "')"
        bRes = AcessoDados.ExecutaSql(sSql)
        sSql = Replace(SqlDocNext_Delete, "@P1@", SqlTexto(sCodigo))
        bRes = AcessoDados.ExecutaSql(sSql)

        AcessoDados = Nothing

        Return bRes
    End Function
    ''' <summary>
    ''' Writes the changes in dt back through DataTable_Set, which builds its commands from this
    ''' SELECT, so dt is expected to be the table Ler returned for the same code. Failures come back
    ''' as False, not as an exception.
    ''' </summary>
    Public Function Escrever(ByVal dt As DataTable,
                         ByVal sCodigo As String) _
        As Boolean
        Dim bRetorno As Boolean = False
        Dim sSql As String = String.Empty

        sSql = "SELECT CodUtil, Nome, Password FROM isiPicking5_Utilizadores WHERE  (CodUtil = N'" + SqlTexto(sCodigo) + "')"
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        bRetorno = AcessoDados.DataTable_Set(dt, sSql)
        AcessoDados = Nothing

        Return (bRetorno)
    End Function

    ''' <summary>
    ''' Unlike the other readers here, any error is caught and returned as Nothing. An unknown code
    ''' gives an empty table with the three columns.
    ''' </summary>
    Public Function Ler(ByVal sCodigo As String) As DataTable
        Dim sSql As String = String.Empty
        Try

            sSql = "SELECT CodUtil, Nome, Password FROM isiPicking5_Utilizadores WHERE  (CodUtil = N'" + SqlTexto(sCodigo) + "')"
            Dim dt As DataTable
            Dim AcessoDados As New AcessoDados
            AcessoDados.ConectionString = Variaveis.sConnectionString
            dt = AcessoDados.DataTable_Get(sSql)
            AcessoDados = Nothing
            Return (dt)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Read-then-write upsert for one user/warehouse pair. With no row, a new Added row becomes an
    ''' INSERT; otherwise the modified row becomes an UPDATE. Both go through DataTable_Set with the
    ''' same SELECT, so its command builder matches the columns read.
    ''' </summary>
    Public Function ArmazensGrava(ByVal sCodigo As String,
                              ByVal sCodigoArmazem As String,
                              ByVal bValor As Boolean) As Boolean
        Dim bRetorno As Boolean
        Dim dt As DataTable
        Dim sSql As String

        sSql = Replace(SqlArmazens_Utilizador_Ler, "@P1@", SqlTexto(sCodigo))
        sSql = Replace(sSql, "@P2@", SqlTexto(sCodigoArmazem))
        Dim AcessoDados As New AcessoDados
        ' Get and Set run on separate connections, so the row is read and written in two steps.
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dt = AcessoDados.DataTable_Get(sSql)
        If dt.Rows.Count = 0 Then
            Dim dr As DataRow = dt.NewRow
            dr.Item("CodUtil") = sCodigo
            dr.Item("Codigo") = sCodigoArmazem
            dr.Item("Valor") = bValor
            dt.Rows.Add(dr)
        Else
            ' The lower-case "valor" still finds the Valor column, because DataTable column lookup
            ' falls back to a case-insensitive match.
            dt.Rows(0).Item("valor") = bValor
        End If
        bRetorno = AcessoDados.DataTable_Set(dt, sSql)
        AcessoDados = Nothing
        Return bRetorno
    End Function

    ''' <summary>
    ''' Same upsert as ArmazensGrava, against isiPicking5_UtilizadoresArmazensVirtuais.
    ''' </summary>
    Public Function ArmazensVirtual_Grava(ByVal sCodigo As String,
                      ByVal sCodigoArmazem As String,
                      ByVal bValor As Boolean) As Boolean
        Dim bRetorno As Boolean
        Dim dt As DataTable
        Dim sSql As String

        sSql = Replace(SqlArmazensVirtuais_Utilizador_Ler, "@P1@", SqlTexto(sCodigo))
        sSql = Replace(sSql, "@P2@", SqlTexto(sCodigoArmazem))
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dt = AcessoDados.DataTable_Get(sSql)
        If dt.Rows.Count = 0 Then
            Dim dr As DataRow = dt.NewRow
            dr.Item("CodUtil") = sCodigo
            dr.Item("Codigo") = sCodigoArmazem
            dr.Item("Valor") = bValor
            dt.Rows.Add(dr)
        Else
            dt.Rows(0).Item("valor") = bValor
        End If

        bRetorno = AcessoDados.DataTable_Set(dt, sSql)
        AcessoDados = Nothing
        Return (bRetorno)
    End Function

    ''' <summary>
    ''' Returns the rows of SqlArmazens_Ler for the user, so a caller reading Valor has to handle
    ''' DBNull as well as 0.
    ''' </summary>
    Public Function ArmazensSelecionados(ByVal sCodigo As String) As DataTable
        Dim dtRetorno As DataTable
        Dim sSql As String
        sSql = Replace(SqlArmazens_Ler, "@P1@", SqlTexto(sCodigo))
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dtRetorno = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        Return (dtRetorno)
    End Function

    Public Function ArmazensVirtuaisSelecionados(ByVal sCodigo As String) As DataTable
        Dim dtRetorno As DataTable
        Dim sSql As String

        sSql = Replace(SqlArmazensVirtuais_Ler, "@P1@", SqlTexto(sCodigo))
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dtRetorno = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        Return (dtRetorno)
    End Function


    ''' <summary>
    ''' Only active warehouses with Tipo = 0 are listed, whereas ArmazensSelecionados returns all of
    ''' them, so the two tables may not hold the same rows.
    ''' </summary>
    Public Function ListaArmazens() As DataTable
        Dim dtRetorno As DataTable
        Dim sSql As String

        sSql = sqlArmazens_Lista

        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dtRetorno = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        Return (dtRetorno)
    End Function
    Public Function ListaArmazensVirtuais() As DataTable
        Dim dtRetorno As DataTable
        Dim sSql As String

        sSql = SqlArmazensVirtuais_Lista

        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dtRetorno = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        Return (dtRetorno)
    End Function

    ''' <summary>
    ''' True when at least one row has this CodUtil; connection or SQL errors reach the caller.
    ''' </summary>
    Public Function ExisteCodigo(ByVal sKey As String) _
       As Boolean
        'devolve true se existir um codigo
        Dim myDt As DataTable

        Dim sSql As String = String.Empty

        sSql = "SELECT CodUtil FROM isiPicking5_Utilizadores WHERE  (CodUtil = N'" + SqlTexto(sKey) + "')"
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        myDt = AcessoDados.DataTable_Get(sSql)
        If myDt.Rows.Count > 0 Then
            ExisteCodigo = True
        Else
            ExisteCodigo = False
        End If

        myDt = Nothing
        AcessoDados = Nothing
    End Function

    ''' <summary>
    ''' cl_Listas.Escolhe returns the first column of the chosen row, so CodUtil has to stay the
    ''' first column of this SELECT.
    ''' </summary>
    Public Function Lista() As DataTable
        Dim myDt As DataTable


        Dim sSql As String = String.Empty
        sSql = "SELECT CodUtil AS Código, Nome FROM isiPicking5_Utilizadores"
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        myDt = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing

        Return (myDt)
    End Function


    Public Function ListaOperacoes() As DataTable
        Dim myDt As DataTable

        Dim sSql As String = String.Empty
        sSql = "Select CodOper, Nome FROM isiPicking5_Operacoes"
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        myDt = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        Return (myDt)
    End Function

    Public Function Opcoes_get(ByVal sCodigo As String, iOperacao As Integer) As DataTable
        Dim sSql As String = SqlOpcoesGet
        sSql = Replace(sSql, "@P1@", SqlTexto(sCodigo))
        sSql = Replace(sSql, "@P2@", iOperacao)
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        Dim Dt As DataTable = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        Return Dt
    End Function

    ''' <summary>
    ''' sKey is an opcKey from Opcoes_get, e.g. 20/3 gives CodOper 20 and Id 3. A key with no slash
    ''' leaves sCampos with one element, and sCampos(1) throws IndexOutOfRangeException. Non-numeric
    ''' parts become 0 in the SELECT.
    ''' </summary>
    Public Function Opcoes_Put(ByVal sCodigo As String,
                           ByVal sKey As String,
                           ByVal bValor As Boolean) _
    As Boolean
        Dim sSql As String = SqlOpcoesPut
        Dim dt As DataTable
        Dim sCampos() As String = Split(sKey, "/")
        sSql = Replace(sSql, "@P1@", SqlTexto(sCodigo))
        sSql = Replace(sSql, "@P2@", TransformaEmInteiro(sCampos(0)))
        sSql = Replace(sSql, "@P3@", TransformaEmInteiro(sCampos(1)))
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dt = AcessoDados.DataTable_Get(sSql)

        ' A new row takes the key parts as strings, which the DataRow converts to the column
        ' types. An existing row only has Valor changed. DataTable_Set turns these into an INSERT
        ' or an UPDATE.
        If dt.Rows.Count = 0 Then
            Dim dr As DataRow = dt.NewRow
            dr.Item("CodOper") = sCampos(0)
            dr.Item("Id") = sCampos(1)
            dr.Item("CodUtil") = sCodigo
            dr.Item("Valor") = bValor
            dt.Rows.Add(dr)

        Else
            dt.Rows(0).Item("Valor") = bValor
        End If

        Dim bRet As Boolean = AcessoDados.DataTable_Set(dt, sSql)
        AcessoDados = Nothing
        Return bRet
    End Function

    ''' <summary>
    ''' Lists every isiPicking5_Operacoes row with the user's Valor, 0 when missing. With bTodas
    ''' False, a WHERE appended to the outer query restricts it to CodOper 10, 20, 40, 41, 50 and
    ''' 60.
    ''' </summary>
    Public Function Operacoes_get(ByVal sCodigo As String, Optional bTodas As Boolean = True) As DataTable
        Dim sSql As String = SqlOperacoesUserGet

        sSql = Replace(sSql, "@P1@", SqlTexto(sCodigo))

        'acesso do nivel 2.. neste momento apenas analise de docs
        If bTodas = False Then
            sSql = sSql + " where (CodOper=10 or CodOper = 20 or CodOper = 40 or CodOper = 41 or CodOper = 50 or CodOper = 60)"
        End If
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        Dim dt As DataTable = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        Return (dt)
    End Function

    ''' <summary>
    ''' sOperacao may carry an OPE prefix: OPE20 and 20 both give 20, and text that does not convert
    ''' gives 0. The rest is the same upsert as Opcoes_Put, keyed by CodOper and CodUtil.
    ''' </summary>
    Public Function Operacoes_Put(ByVal sCodigo As String,
                                  ByVal sOperacao As String,
                              ByVal bValor As Boolean) _
   As Boolean

        Dim sSql As String = SqlOperacoesUserPut

        Dim dt As DataTable
        Dim iOper As Integer = TransformaEmInteiro(Replace(sOperacao, "OPE", ""))
        sSql = Replace(sSql, "@P1@", iOper)
        sSql = Replace(sSql, "@P2@", SqlTexto(sCodigo))
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dt = AcessoDados.DataTable_Get(sSql)

        If dt.Rows.Count = 0 Then
            Dim dr As DataRow = dt.NewRow
            dr.Item("CodOper") = iOper
            dr.Item("CodUtil") = sCodigo
            dr.Item("Valor") = bValor
            dt.Rows.Add(dr)

        Else
            dt.Rows(0).Item("Valor") = bValor
        End If

        Dim bRet As Boolean = AcessoDados.DataTable_Set(dt, sSql)
        AcessoDados = Nothing
        Return (bRet)
    End Function


    ''' <summary>
    ''' Removes every operation row of the user. ExecutaSql returns True or throws, so False is
    ''' never returned.
    ''' </summary>
    Public Function OperacoesApaga(ByVal sCodigo As String) _
       As Boolean
        Dim bRetorno As Boolean = False

        Dim sSql As String = String.Empty

        sSql = "DELETE FROM isiPicking5_UtilizadoresOperacoes WHERE (CodUtil = N'" + SqlTexto(sCodigo) + "')"
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        bRetorno = AcessoDados.ExecutaSql(sSql)
        AcessoDados = Nothing

        Return (bRetorno)
    End Function
    ''' <summary>
    ''' Val reads the leading number of sCodigoOperacao, e.g. "20x" gives 20 and "x" gives 0. Valor
    ''' is not set, so the row gets whatever the table defines for it.
    ''' </summary>
    Public Function OperacoesGrava(ByVal sCodigo As String,
                                   ByVal sCodigoOperacao As String) _
   As Boolean
        Dim bRet As Boolean = False
        Dim sSql As String = String.Empty

        sSql = "INSERT INTO isiPicking5_UtilizadoresOperacoes (CodOper, CodUtil) VALUES (" & Val(sCodigoOperacao) & ", N'" + SqlTexto(sCodigo) + "')"
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        bRet = AcessoDados.ExecutaSql(sSql)
        AcessoDados = Nothing

        Return (bRet)
    End Function
    ''' <summary>
    ''' Returns the CodOper of every operation row the user has, whatever its Valor.
    ''' </summary>
    Public Function OperacoesSelecionadas(ByVal sCodigo As String) As DataTable

        Dim dtRetorno As DataTable

        Dim sSql As String = String.Empty
        sSql = "SELECT  CodOper FROM isiPicking5_UtilizadoresOperacoes WHERE (CodUtil = N'" + SqlTexto(sCodigo) + "')"
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dtRetorno = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        Return dtRetorno
    End Function

    ''' <summary>
    ''' Returns CodUtil and Nome of the matching user: one row when code and password both match,
    ''' zero rows otherwise, so callers test Rows.Count. Case sensitivity follows the column
    ''' collation.
    ''' </summary>
    Public Function ValidaPassword(ByVal sCodigo As String,
                               ByVal sPassword As String) _
    As DataTable


        Dim sSql As String = String.Empty
        sSql = "SELECT CodUtil, Nome FROM isiPicking5_Utilizadores WHERE  (CodUtil = N'" & SqlTexto(sCodigo) & "') AND (Password = N'" & SqlTexto(sPassword) & "')"
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        Dim dtRetorno As DataTable

        dtRetorno = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        Return (dtRetorno)
    End Function
    ''' <summary>
    ''' The returned table is what DocNext_Put expects back, since it reads the same hyphenated
    ''' column names.
    ''' </summary>
    Public Function DocNext_Get(ByVal sCodigo As String) As DataTable


        Dim SqlString As String

        SqlString = Replace(SqlDocNext_Get, "@P1@", SqlTexto(sCodigo))


        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        Dim dt As DataTable = AcessoDados.DataTable_Get(SqlString)
        AcessoDados = Nothing
        Return (dt)
    End Function
    ''' <summary>
    ''' Replaces all document rows of the user. The DELETE is first in the list and the INSERTs
    ''' follow, all run by ExecutaSqlEmTransacao. With dt Nothing or empty, only the DELETE runs and
    ''' the user is left with no rows.
    ''' </summary>
    Public Function DocNext_Put(ByVal dt As DataTable, ByVal sCodigo As String) _
    As Boolean
        Dim bRet As Boolean = False
        Dim sSql As String

        'apaga registos existentes na tabela, na mesma transacção em que se escrevem os novos
        sSql = Replace(SqlDocNext_Delete, "@P1@", SqlTexto(sCodigo))
        Dim lstSql As New Generic.List(Of String)
        lstSql.Add(sSql)
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString


        ' escreve os registos existentes na tabela
        If IsNothing(dt) = False Then
            For Each dr As DataRow In dt.Rows

                ' Deleted rows are skipped, because reading their items would throw
                ' DeletedRowInaccessibleException.
                If dr.RowState = DataRowState.Deleted Then Continue For

                'escreve o registo

                sSql = Replace(SqlDocNext_Insert, "@P1@", SqlTexto(sCodigo))
                ' CodOper goes through TransformaEmInteiro, so a missing or non-numeric value is
                ' written as 0.
                sSql = Replace(sSql, "@P2@", TransformaEmInteiro(dr.Item("CodOper")))
                ' The text columns are passed to SqlTexto as Object, and a DBNull cell makes the
                ' implicit String conversion throw. "Or-SERIE" matches the alias "Or-Serie"
                ' through the case-insensitive column lookup.
                sSql = Replace(sSql, "@P3@", SqlTexto(dr.Item("Or-Sector")))
                sSql = Replace(sSql, "@P4@", SqlTexto(dr.Item("Or-TpDoc")))
                sSql = Replace(sSql, "@P5@", SqlTexto(dr.Item("Or-SERIE")))

                sSql = Replace(sSql, "@P6@", SqlTexto(dr.Item("De-Sector")))
                sSql = Replace(sSql, "@P7@", SqlTexto(dr.Item("De-TpDoc")))
                sSql = Replace(sSql, "@P8@", SqlTexto(dr.Item("De-SERIE")))

                ' TransformaEmInteiro turns True into 1 and False into 0. DBNull, which
                ' Convert.ToInt32 rejects, also becomes 0.
                sSql = Replace(sSql, "@P9@", TransformaEmInteiro(dr.Item("CTB")))
                sSql = Replace(sSql, "@P10@", TransformaEmInteiro(dr.Item("Imprime")))
                sSql = Replace(sSql, "@P11@", TransformaEmInteiro(dr.Item("Finaliza")))

                lstSql.Add(sSql)

            Next
        End If
        bRet = AcessoDados.ExecutaSqlEmTransacao(lstSql)
        Return (bRet)
    End Function
    Public Function DocNext_Sectores_get() As DataTable
        Dim sSql As String = SqlDocNext_Sectores
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        Dim dt As DataTable = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        dt.Rows.Add("*", "Todos")
        Return dt
    End Function
    ''' <summary>
    ''' The operation code picks the ENTIDADE filter: "10" gives 1, "20" gives 2, "40" gives 2 and
    ''' 4, and "41" uses its own fixed query. Any other value, including the default "", lists every
    ''' TPDOC with AREAG &lt;= 4. A "*" row is appended as in DocNext_Sectores_get.
    ''' </summary>
    Public Function DocNext_TpDoc_get(Optional ByVal sOperacao As String = "") As DataTable
        Dim sSql As String = String.Empty

        Select Case sOperacao
            Case "10"
                sSql = Replace(SqlDocNext_TpDoc, "@P1@", "1")
            Case "20"
                sSql = Replace(SqlDocNext_TpDoc, "@P1@", "2")
            Case "40"
                sSql = Replace(SqlDocNext_TpDoc, "@P1@", "2,4")
            Case "41"
                sSql = "SELECT CODIGO as Cod, DESCR as Nome FROM TPDOC WHERE (ENTIDADE = 4) AND (AREAG = 4) AND (TPOPER = 4)"

            Case Else
                sSql = SqlDocNext_TpDoc_Todos
        End Select


        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        Dim dt As DataTable = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        dt.Rows.Add("*", "Todos")
        Return dt
    End Function
    ''' <summary>
    ''' For series, the added catch-all row uses "0" / "Todas", not the "*" used for sectors and
    ''' document types.
    ''' </summary>
    Public Function DocNext_Serie_get(ByVal sTipoDoc As String) As DataTable
        Dim sSql As String = Replace(SqlDocNext_Serie, "@P1@", SqlTexto(sTipoDoc))
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        Dim dt As DataTable = AcessoDados.DataTable_Get(sSql)
        AcessoDados = Nothing
        dt.Rows.Add("0", "Todas")
        Return dt
    End Function


    ''' <summary>
    ''' Copies the original user onto the destination. Name and password go first, creating the
    ''' destination row if needed. Then, for each of the five related tables, it deletes the
    ''' destination's rows and inserts copies of the original's. Each step is its own statement with
    ''' no transaction, and Res keeps only the last result.
    ''' </summary>
    Public Function Duplica(ByVal sCodigoOriginal As String,
                            ByVal sCodigoDestino As String) _
       As Boolean

        Dim sSqlLer As String = Replace(SqlLer, "@P1@", SqlTexto(sCodigoOriginal))
        Dim dtR As DataTable
        Dim sSql As String = Replace(SqlLer, "@P1@", SqlTexto(sCodigoDestino))
        Dim dtw As DataTable
        Dim Res As Boolean
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        ' The original must exist, since dtR.Rows(0) below throws IndexOutOfRangeException on an
        ' empty table. The two codes must differ: each table is cleared for the destination before
        ' the original is read, so duplicating a user onto itself leaves those tables empty for
        ' it.
        dtR = AcessoDados.DataTable_Get(sSqlLer)

        dtw = AcessoDados.DataTable_Get(sSql)

        'grava dados do utilizador
        Dim dr As DataRow

        If dtw.Rows.Count = 0 Then
            dr = dtw.NewRow
            dr.Item("CodUtil") = sCodigoDestino
            dr.Item("Nome") = dtR.Rows(0).Item("Nome")
            dr.Item("Password") = dtR.Rows(0).Item("Password")
            dtw.Rows.Add(dr)
        Else
            dtw.Rows(0).Item("Nome") = dtR.Rows(0).Item("Nome")
            dtw.Rows(0).Item("Password") = dtR.Rows(0).Item("Password")
        End If
        ' DataTable_Set reports failure as False and the copy goes on; Res is overwritten by the
        ' next statement.
        Res = AcessoDados.DataTable_Set(dtw, sSql)

        sSql = Replace(SqlArmazens_Duplica_Apagar, "@P1@", SqlTexto(sCodigoDestino))
        Res = AcessoDados.ExecutaSql(sSql)

        'copia os armazens
        sSqlLer = Replace(SqlArmazens_Duplica_Ler, "@P1@", SqlTexto(sCodigoOriginal))
        dtR = AcessoDados.DataTable_Get(sSqlLer)
        ' An original with no rows in a table leaves the destination with none there, since the
        ' destination's rows were deleted just before.
        For Each dr In dtR.Rows
            sSql = Replace(SqlArmazens_Duplica_Escrever, "@P1@", SqlTexto(sCodigoDestino))
            sSql = Replace(sSql, "@P2@", SqlTexto(dr.Item("Codigo")))
            sSql = Replace(sSql, "@P3@", TransformaEmInteiro(dr.Item("Valor")))

            Res = AcessoDados.ExecutaSql(sSql)

        Next
        ' ARMAZENS VIRTUAIS
        sSql = Replace(SqlArmazensVirtuais_Duplica_Apagar, "@P1@", SqlTexto(sCodigoDestino))
        Res = AcessoDados.ExecutaSql(sSql)

        'copia os armazens virtuais
        sSqlLer = Replace(SqlArmazensVirtuais_Duplica_Ler, "@P1@", SqlTexto(sCodigoOriginal))
        dtR = AcessoDados.DataTable_Get(sSqlLer)
        For Each dr In dtR.Rows
            sSql = Replace(SqlArmazensVirtuais_Duplica_Escrever, "@P1@", SqlTexto(sCodigoDestino))
            sSql = Replace(sSql, "@P2@", SqlTexto(dr.Item("Codigo")))
            sSql = Replace(sSql, "@P3@", dr.Item("Valor"))
            Res = AcessoDados.ExecutaSql(sSql)

        Next

        'apaga as operacoes do utilizador destino
        sSql = Replace(SqlOperacoes_Duplica_Apagar, "@P1@", SqlTexto(sCodigoDestino))
        Res = AcessoDados.ExecutaSql(sSql)

        'copia as operacoes
        sSqlLer = Replace(SqlOperacoes_Duplica_Ler, "@P1@", SqlTexto(sCodigoOriginal))
        dtR = AcessoDados.DataTable_Get(sSqlLer)
        For Each dr In dtR.Rows
            sSql = Replace(SqlOperacoes_Duplica_Escrever, "@P1@", TransformaEmInteiro(dr.Item("CodOper")))
            sSql = Replace(sSql, "@P2@", SqlTexto(sCodigoDestino))
            sSql = Replace(sSql, "@P3@", TransformaEmInteiro(dr.Item("Valor")))
            Res = AcessoDados.ExecutaSql(sSql)
        Next


        'apaga as opcoes do utilizador destino
        sSql = Replace(SqlOpcoes_Duplica_Apagar, "@P1@", SqlTexto(sCodigoDestino))
        Res = AcessoDados.ExecutaSql(sSql)

        'copia as opcoes
        sSqlLer = Replace(SqlOpcoes_Duplica_Ler, "@P1@", SqlTexto(sCodigoOriginal))
        dtR = AcessoDados.DataTable_Get(sSqlLer)
        For Each dr In dtR.Rows
            sSql = Replace(SqlOpcoes_Duplica_Escrever, "@P1@", SqlTexto(sCodigoDestino))
            sSql = Replace(sSql, "@P2@", TransformaEmInteiro(dr.Item("CodOper")))
            sSql = Replace(sSql, "@P3@", TransformaEmInteiro(dr.Item("Id")))
            sSql = Replace(sSql, "@P4@", TransformaEmInteiro(dr.Item("Valor")))
            ' Convert.ToString of DBNull gives an empty string, so a NULL ValorTexto is copied as
            ' N''.
            sSql = Replace(sSql, "@P5@", SqlTexto(TransformaEmString(dr.Item("ValorTexto"))))
            Res = AcessoDados.ExecutaSql(sSql)
        Next

        'apaga os tipos de documento do utilizador destino
        sSql = Replace(SqlDocNext_Duplica_Apagar, "@P1@", SqlTexto(sCodigoDestino))
        Res = AcessoDados.ExecutaSql(sSql)

        'copia os tipos de documento
        sSqlLer = Replace(SqlDocNext_Duplica_Ler, "@P1@", SqlTexto(sCodigoOriginal))
        dtR = AcessoDados.DataTable_Get(sSqlLer)
        For Each dr In dtR.Rows
            sSql = Replace(SqlDocNext_Duplica_Escrever, "@P1@", SqlTexto(sCodigoDestino))
            sSql = Replace(sSql, "@P2@", TransformaEmInteiro(dr.Item("CodOper")))
            ' These reads use the underlying column names (Or_Sector), not the hyphenated aliases
            ' that DocNext_Put reads.
            sSql = Replace(sSql, "@P3@", SqlTexto(dr.Item("Or_Sector")))
            sSql = Replace(sSql, "@P4@", SqlTexto(dr.Item("Or_TpDoc")))
            sSql = Replace(sSql, "@P5@", SqlTexto(dr.Item("Or_SERIE")))
            sSql = Replace(sSql, "@P6@", SqlTexto(dr.Item("De_Sector")))
            sSql = Replace(sSql, "@P7@", SqlTexto(dr.Item("De_TpDoc")))
            sSql = Replace(sSql, "@P8@", SqlTexto(dr.Item("De_SERIE")))
            sSql = Replace(sSql, "@P9@", TransformaEmInteiro(dr.Item("CTB")))
            sSql = Replace(sSql, "@P10@", TransformaEmInteiro(dr.Item("Imprime")))
            sSql = Replace(sSql, "@P11@", TransformaEmInteiro(dr.Item("Finaliza")))

            Res = AcessoDados.ExecutaSql(sSql)
        Next

        ' Res is the result of the last document-row insert, or of the document-row delete when
        ' the original has none.
        Return (Res)
    End Function


    ''' <summary>
    ''' Creates the user only when the code is new, with a fixed initial name and password. An
    ''' existing code leaves the row untouched and returns False, and a failed write also returns
    ''' False.
    ''' </summary>
    Public Function CriaUtilizador(ByVal sCodigo As String) _
      As Boolean
        'verifica se existe codigo

        Dim bRet As Boolean = False


        Dim sSql As String
        Dim dtR As DataTable

        sSql = Replace(SqlLer, "@P1@", SqlTexto(sCodigo))
        Dim AcessoDados As New AcessoDados
        AcessoDados.ConectionString = Variaveis.sConnectionString
        dtR = AcessoDados.DataTable_Get(sSql)
        'grava dados do utilizador
        Dim dr As DataRow
        If dtR.Rows.Count = 0 Then

            dr = dtR.NewRow
            dr.Item("CodUtil") = sCodigo
            dr.Item("Nome") = "Novo Utilizador"
            dr.Item("Password") = "1234"
            dtR.Rows.Add(dr)
            ' The new row's Added state makes DataTable_Set issue an INSERT built from SqlLer.
            bRet = AcessoDados.DataTable_Set(dtR, sSql)
        Else
        End If

        AcessoDados = Nothing

        Return (bRet)
    End Function


End Class
