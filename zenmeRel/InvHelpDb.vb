Imports System.Data.SqlClient

Partial Public Class InvHelpDb
    ''' <summary>
    ''' Each method opens its own SqlConnection from this string and disposes it before returning,
    ''' so no connection is shared between calls. It must be set before the first call. Otherwise
    ''' every query fails, and TableExists quietly answers False.
    ''' </summary>
    Public Shared Property ConnectionString As String

#Region "Common Functions"

    ''' <summary>
    ''' Returns DefaultValue when Value is Nothing or DBNull.Value, and Value otherwise. For
    ''' example, NotNull(row("DataFecho"), "") gives "" for a DBNull cell. For a value type such as
    ''' Integer neither test can match, so the value comes back unchanged.
    ''' </summary>
    Public Shared Function NotNull(Of T)(Value As T, DefaultValue As T) As T
        If (Value Is Nothing OrElse IsDBNull(Value)) Then
            Return DefaultValue
        Else
            Return Value
        End If
    End Function

    ''' <summary>
    ''' Reads, through reflection, every public property that c declares or inherits from o. It
    ''' emits one "Name = value " line per property, each ended by CRLF. A class with Id = 3 and
    ''' Nome = "X" gives "Id = 3 " and "Nome = X " on two lines. c should be o's own type or one of
    ''' its base types, or GetValue fails.
    ''' </summary>
    Public Shared Function DataClassToString(ByVal c As Type, ByVal o As Object) As String
        Dim oReturn As String

        oReturn = String.Empty
        Dim propInfos() As System.Reflection.PropertyInfo = c.GetProperties()
        For Each propInfo As Reflection.PropertyInfo In propInfos
            ' A property holding Nothing prints as "Name =  ", because String.Format renders a
            ' null argument as empty text.
            oReturn += String.Format("{0} = {1} ", propInfo.Name, propInfo.GetValue(o)) + vbCrLf
        Next

        Return oReturn
    End Function

    Public Shared Function TableExists(ByVal tablename As String) As Boolean
        Dim oReturn As Boolean
        Dim oDs As DataTable

        oReturn = False
        ' The "Tables" schema takes four restrictions: catalog, schema, table name and table type.
        ' Only slot 2, the name, is filled. The others stay Nothing and filter nothing, so a table
        ' of that name in any schema counts.
        Dim Restrictions() As String = New String(3) {}
        ' Any failure returns False, whether a bad connection string, an unreachable server or a
        ' missing permission. The paired Create subs also swallow errors, so a check-then-create
        ' sequence never raises from here.
        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Restrictions(2) = tablename
                ' The "Tables" collection lists views as well as base tables, so a view with this
                ' name also makes the answer True.
                oDs = oCn.GetSchema("Tables", Restrictions)
                ' The name restriction is an exact match, so at most the rows for that name come
                ' back. Any row means the table exists.
                If oDs.Rows.Count = 0 Then oReturn = False Else oReturn = True
                oCn.Close()
                oDs.Dispose()
            End Using
        Catch ex As Exception
        End Try

        Return oReturn
    End Function

    ''' <summary>
    ''' True when the table already has the column: an empty query still brings back every column.
    ''' </summary>
    Private Shared Function ColumnExists(ByVal tablename As String, ByVal columnname As String) As Boolean
        ' Exceptions here, for example a missing table, are not caught locally. ColumnAdd calls
        ' this inside its own Try, so there they end the upgrade step silently.
        Dim oDs As New DataTable

        Using oCn As New SqlConnection(ConnectionString)
            oCn.Open()
            ' The table name is bracketed and pasted in, so names with spaces work. The WHERE 1=0
            ' filter lets Fill build the column schema while transferring no rows.
            Using oDa As New SqlDataAdapter("SELECT * FROM [" & tablename & "] WHERE 1=0", oCn)
                oDa.Fill(oDs)
            End Using
            oCn.Close()
        End Using

        ' The DataTable has columns but zero rows, so only its schema is being checked.
        Return oDs.Columns.Contains(columnname)
    End Function
    ''' <summary>
    ''' Upgrade step: adds the column (definition in coldef) when the table lacks it; errors are
    ''' swallowed like the Create subs do.
    ''' </summary>
    Private Shared Sub ColumnAdd(ByVal tablename As String, ByVal columnname As String, ByVal coldef As String)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            ' Returning early when the column is already there lets a SetToVersao step run at
            ' every start-up. The second and later runs change nothing.
            If ColumnExists(tablename, columnname) Then
                Exit Sub
            End If
            ' coldef is appended verbatim. For example, ColumnAdd("isiPicking5_InventarioParam",
            ' "GeraSimetricos", "[smallint] NOT NULL DEFAULT (1)") yields "ALTER TABLE
            ' [dbo].[isiPicking5_InventarioParam] ADD [GeraSimetricos] [smallint] NOT NULL DEFAULT
            ' (1)". With a NOT NULL column and a default, SQL Server fills the existing rows with
            ' that default.
            oSqlStr += "ALTER TABLE [dbo].[" & tablename & "] ADD [" & columnname & "] " & coldef & " " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "InvPrepHdr"

    ''' <summary>
    ''' A thin wrapper over TableExists. It is paired with InventarioPrepHdrCreate so a start-up
    ''' routine can create the header table only when it is absent.
    ''' </summary>
    Public Shared Function InventarioPrepHdrExists() As Boolean
        Dim oReturn As Boolean

        oReturn = False
        oReturn = TableExists("isiPicking5_InventarioPrepHdr")
        Return oReturn
    End Function
    ''' <summary>
    ''' Errors are swallowed, so calling this when the table already exists leaves it as it is and
    ''' raises nothing. A header counts as open while DataFecho is NULL. CreatePreparacao and
    ''' ContagensHeadersGet both test exactly that.
    ''' </summary>
    Public Shared Sub InventarioPrepHdrCreate()
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "CREATE TABLE [dbo].[isiPicking5_InventarioPrepHdr]( " & vbCrLf
            oSqlStr += "	[Id] [int] IDENTITY(1,1) Not NULL, " & vbCrLf
            oSqlStr += "	[DataCriacao] [datetime] Not NULL, " & vbCrLf
            ' DataFecho is written as NULL by InventarioPrepHdrInsert. It gets a value from
            ' InventarioPrepHdrUpdate or InventarioPrepHdrMarcaFechado.
            oSqlStr += "	[DataFecho] [datetime] NULL, " & vbCrLf
            oSqlStr += "	[Descricao] [nvarchar](100) Not NULL, " & vbCrLf
            oSqlStr += "	[Armazem] [nvarchar](6) Not NULL, " & vbCrLf
            oSqlStr += "	[Tipo] [int] Not NULL, " & vbCrLf
            ' Gama is NOT NULL. InventarioPrepHdrInsert therefore turns a Nothing gama into an
            ' empty string rather than sending no value.
            oSqlStr += "	[Gama] nvarchar(MAX) Not NULL, " & vbCrLf
            oSqlStr += " CONSTRAINT [PK_isiPicking5_InventarioPrepHdr] PRIMARY KEY CLUSTERED  " & vbCrLf
            oSqlStr += "( " & vbCrLf
            oSqlStr += "	[Id] ASC " & vbCrLf
            oSqlStr += ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            oSqlStr += ") ON [PRIMARY]  " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
        End Try

    End Sub
    Public Shared Function InventarioPrepHdrGenericQuery(ByVal Where As String, ByVal Order As String, ParamArray Parametros() As SqlParameter) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT   Id, Descricao, Tipo, Armazem, DataCriacao, DataFecho, Gama " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioPrepHdr]  " & vbCrLf
        ' In Visual Basic, Nothing = "" is True, so a Nothing Where also drops the clause instead
        ' of producing "WHERE ".
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        ' Unlike the Create subs, the query methods pass every failure on to the caller.
        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    ' An empty ParamArray adds nothing. A SqlParameter can sit in only one
                    ' parameter collection, and the disposed adapter's command still holds these.
                    ' Callers must pass new SqlParameter objects on each call, not reuse instances
                    ' from an earlier one.
                    oDa.SelectCommand.Parameters.AddRange(Parametros)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Feeds selection lists. The aliases give the display headers Descrição, Criação and Fecho,
    ''' and Tipo and Gama are left out. There is no parameter support, so any value in Where must be
    ''' written as a literal.
    ''' </summary>
    Public Shared Function InventarioPrepHdrToCombosGet(Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT   Id, Descricao AS Descrição, Armazem, DataCriacao AS Criação, DataFecho AS Fecho " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioPrepHdr]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' dtCriacao is text converted on the server with style 102, which expects yyyy.mm.dd.
    ''' DataFecho starts NULL, so a new header is open. tipo is an Integer written into the SQL as a
    ''' literal, and the text fields travel as parameters. NewId receives the identity of the
    ''' inserted row.
    ''' </summary>
    Public Shared Sub InventarioPrepHdrInsert(dtCriacao As String, descricao As String, arm As String, tipo As Integer, gama As String, ByRef NewId As Integer)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "INSERT INTO [dbo].[isiPicking5_InventarioPrepHdr]  " & vbCrLf
            oSqlStr += "      ([DataCriacao]  " & vbCrLf
            oSqlStr += "      ,[DataFecho]  " & vbCrLf
            oSqlStr += "      ,[Descricao]  " & vbCrLf
            oSqlStr += "      ,[Armazem]  " & vbCrLf
            oSqlStr += "      ,[Tipo]  " & vbCrLf
            oSqlStr += "      ,[Gama])  " & vbCrLf
            oSqlStr += "VALUES  " & vbCrLf
            ' Style 102 fixes the expected text layout regardless of the server's language
            ' setting. Text in another layout makes the INSERT fail, and that error reaches the
            ' caller.
            oSqlStr += "      ( CONVERT(DATETIME, @dtCriacao, 102)  " & vbCrLf
            oSqlStr += "      , NULL " & vbCrLf
            oSqlStr += "      ,@descricao " & vbCrLf
            oSqlStr += "      ,@arm " & vbCrLf
            ' tipo is concatenated as a number. 0 and 1 are the codes listed by
            ' TiposInventarioGet.
            oSqlStr += "      ," & tipo & " " & vbCrLf
            oSqlStr += "      ,@gama ) " & vbCrLf
            ' SCOPE_IDENTITY() returns the identity made by this INSERT in this batch, so
            ' concurrent inserts elsewhere do not affect it. It is the only result set, which is
            ' what ExecuteScalar reads.
            oSqlStr += "; SELECT SCOPE_IDENTITY()"

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    ' Each string passes through If(value, String.Empty), so no parameter is added
                    ' with a Nothing value. SqlClient would treat such a parameter as not supplied
                    ' and fail the command.
                    oCmd.Parameters.AddWithValue("@dtCriacao", If(dtCriacao, String.Empty))
                    oCmd.Parameters.AddWithValue("@descricao", If(descricao, String.Empty))
                    oCmd.Parameters.AddWithValue("@arm", If(arm, String.Empty))
                    oCmd.Parameters.AddWithValue("@gama", If(gama, String.Empty))
                    oCn.Open()
                    ' ExecuteScalar returns the identity as a decimal, and the assignment narrows
                    ' it to Integer. If the INSERT fails, the exception is rethrown and NewId
                    ' keeps whatever value the caller passed in.
                    NewId = oCmd.ExecuteScalar
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites the description and either sets the closing date from text in yyyy.mm.dd form
    ''' (style 102) or clears it. An empty or Nothing dtFecho writes NULL, which makes the header
    ''' open again. Id is concatenated as a number.
    ''' </summary>
    Public Shared Sub InventarioPrepHdrUpdate(Id As Integer, descricao As String, dtFecho As String)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "UPDATE [isiPicking5_InventarioPrepHdr]  " & vbCrLf
            oSqlStr += "   SET [Descricao] = @descricao " & vbCrLf
            ' Example: dtFecho "" produces "[DataFecho] = NULL". Any other value produces
            ' "[DataFecho] = CONVERT(DATETIME, @dtFecho, 102)".
            oSqlStr += "      ,[DataFecho]   = " & IIf(dtFecho = "", "NULL", "    CONVERT(DATETIME, @dtFecho, 102)  ") & " " & vbCrLf
            oSqlStr += " WHERE Id =" & Id & " " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@descricao", If(descricao, String.Empty))
                    ' @dtFecho is added in both cases. When the statement says NULL, SQL Server
                    ' simply ignores the extra parameter.
                    oCmd.Parameters.AddWithValue("@dtFecho", If(dtFecho, String.Empty))
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Closes a header by stamping DataFecho with the server's clock. The client's time plays no
    ''' part in the stored value. After this the header no longer counts as open in
    ''' CreatePreparacao's conflict check or in ContagensHeadersGet.
    ''' </summary>
    Public Shared Sub InventarioPrepHdrMarcaFechado(Id As Integer, dtFecho As String)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "UPDATE [isiPicking5_InventarioPrepHdr]  " & vbCrLf
            ' SYSDATETIME() has more precision than the datetime column, so it is rounded on
            ' storage.
            oSqlStr += "   SET [DataFecho] = SYSDATETIME()  " & vbCrLf
            oSqlStr += " WHERE Id =" & Id & " " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#End Region

#Region "InvPrepLnss"

    ''' <summary>
    ''' Existence check for the lines table, paired with InventarioPrepLnsCreate like the header
    ''' table.
    ''' </summary>
    Public Shared Function InventarioPrepLnsExists() As Boolean
        Dim oReturn As Boolean

        oReturn = False
        oReturn = TableExists("isiPicking5_InventarioPrepLns")
        Return oReturn
    End Function
    ''' <summary>
    ''' Header_Id refers to isiPicking5_InventarioPrepHdr.Id, but the DDL declares no foreign key.
    ''' InventarioMixDelete deletes both sides together. QuantContagemDoc, FlagGeracao and
    ''' CriadoPorInvnt are not in this DDL. They come from InventarioPrepLnsSetToVersao_002 and
    ''' _004, which must run before InventarioPrepLnsAlteraGeracao.
    ''' </summary>
    Public Shared Sub InventarioPrepLnsCreate()
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "CREATE TABLE [dbo].[isiPicking5_InventarioPrepLns]( " & vbCrLf
            oSqlStr += "    [Id]                [Int] IDENTITY(1, 1) Not NULL, " & vbCrLf
            oSqlStr += "	   [Header_Id]         [Int] Not NULL, " & vbCrLf
            oSqlStr += "    [Artigo]            [nvarchar](15) NULL, " & vbCrLf
            oSqlStr += "    [Lote]              [nvarchar](16) NULL, " & vbCrLf
            oSqlStr += "    [VossoLote]         [nvarchar](25) NULL, " & vbCrLf
            oSqlStr += "    [NumSerie]          [nvarchar](20) NULL, " & vbCrLf
            ' DataValidade is stored as text of up to 10 characters, not as a date.
            ' InventarioPrepLnsAlteraArt writes the caller's string unchanged.
            oSqlStr += "    [DataValidade]      [nvarchar](10) NULL, " & vbCrLf
            oSqlStr += "    [PrCustoMedio]      [money] NULL, " & vbCrLf
            oSqlStr += "    [Armazem]           [nvarchar](6) Not NULL, " & vbCrLf
            oSqlStr += "    [ArmExistencia]     [money] NULL, " & vbCrLf
            oSqlStr += "    [ArmDataExist]      [DateTime] NULL, " & vbCrLf
            oSqlStr += "    [Contagem]          [money] NULL, " & vbCrLf
            oSqlStr += "    [DataContagem]      [DateTime] NULL, " & vbCrLf
            oSqlStr += "    [DataGeracao]       [DateTime] NULL, " & vbCrLf
            ' The nine IdNxt* columns stay NULL until InventarioPrepLnsAlteraGeracao records the
            ' documents created for the line. InventarioPrepLnsAlteraPrecos refuses to touch a
            ' line once any TpDoc column is set.
            oSqlStr += "    [IdNxtInvTpDoc]     [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [IdNxtInvSerie]     [Int] NULL, " & vbCrLf
            oSqlStr += "    [IdNxtInvNumDoc]    [Int] NULL, " & vbCrLf
            oSqlStr += "    [IdNxtQueTpDoc]     [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [IdNxtQueNumDoc]    [Int] NULL, " & vbCrLf
            oSqlStr += "    [IdNxtQueSerie]     [Int] NULL, " & vbCrLf
            oSqlStr += "    [IdNxtSobTpDoc]     [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [IdNxtSobNumDoc]    [Int] NULL, " & vbCrLf
            oSqlStr += "    [IdNxtSobSerie]     [Int] NULL, " & vbCrLf
            oSqlStr += " Constraint [PK_isiPicking5_InventarioPrepLns] PRIMARY KEY CLUSTERED  " & vbCrLf
            oSqlStr += "( " & vbCrLf
            oSqlStr += "	[Id] Asc " & vbCrLf
            oSqlStr += ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            oSqlStr += ") ON [PRIMARY] " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Returns every column of the lines plus a computed Diferenca. Where, Order and Parametros
    ''' follow the same rules as InventarioPrepHdrGenericQuery.
    ''' </summary>
    Public Shared Function InventarioPrepLnsGenericQuery(ByVal Where As String, ByVal Order As String, ParamArray Parametros() As SqlParameter) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        ' Diferenca treats a missing value as 0. ArmExistencia 10 with Contagem NULL gives 10,
        ' with 7 counted it gives 3, and with 12 counted it gives -2.
        oSqlStr += "SELECT   *, COALESCE(ArmExistencia,0)-COALESCE(Contagem,0) AS Diferenca " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioPrepLns]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.SelectCommand.Parameters.AddRange(Parametros)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Fills a preparation from the stock tables in one batch. sWhere filters the stock rows and
    ''' may use the aliases ARM, ART, ALT and ANS. It is required, since an empty value leaves a
    ''' bare "WHERE". The returned table is empty when the lines were inserted or nothing matched.
    ''' It lists ARTIGO and NOME for the blocking rows when some selected article and warehouse
    ''' already has lines under an open header, and then nothing is inserted.
    ''' </summary>
    Public Shared Function InventarioPrepLnsCreatePreparacao(HeaderId As Integer, sWhere As String, dtDataExistencia As String) As DataTable
        Dim oSqlStr As String
        Dim oDs As New DataTable

        oSqlStr = String.Empty
        Try
            ' #Temp is a session temporary table. The whole batch runs on one connection, so every
            ' later statement sees it.
            oSqlStr += "CREATE TABLE #Temp  " & vbCrLf
            oSqlStr += " (  " & vbCrLf
            oSqlStr += "     ARTIGO      NVARCHAR(15),  " & vbCrLf
            oSqlStr += "     ARMAZEM		NVARCHAR(6),  " & vbCrLf
            oSqlStr += "	    CODELOTE    NVARCHAR(16),  " & vbCrLf
            oSqlStr += "     NUMSERIE	NVARCHAR(20),  " & vbCrLf
            oSqlStr += "	    PRCCTMED    MONEY,  " & vbCrLf
            oSqlStr += "     EXISTENC	Decimal (18, 4)  " & vbCrLf
            oSqlStr += " ) " & vbCrLf
            oSqlStr += " ; " & vbCrLf
            ' No statement before the final SELECT returns a result set. Fill therefore puts that
            ' last SELECT into oDs.
            oSqlStr += "SET NOCOUNT ON " & vbCrLf
            oSqlStr += " ; " & vbCrLf
            oSqlStr += "INSERT   INTO #Temp  " & vbCrLf
            ' One row per article and warehouse stock row, multiplied by its lots and its serial
            ' numbers through the two outer joins.
            oSqlStr += "SELECT   ARM.ARTIGO  " & vbCrLf
            oSqlStr += "		    ,ARM.ARMAZEM  " & vbCrLf
            oSqlStr += "		    ,ALT.CODLOTE  " & vbCrLf
            oSqlStr += "		    ,ANS.NUMSER  " & vbCrLf
            ' The average cost is stock value divided by stock quantity, for example VLREXIST 50
            ' over EXISTENC 4 gives 12.5. Zero stock yields 0 instead of a division by zero.
            oSqlStr += "		    ,CASE  " & vbCrLf
            oSqlStr += "			    WHEN ARM.EXISTENC <> 0 THEN convert(MONEY,ARM.VLREXIST / ARM.EXISTENC)  " & vbCrLf
            oSqlStr += "			    ELSE convert(MONEY,0)  " & vbCrLf
            oSqlStr += "		     END AS ARMPRCUSTOMEDIO  " & vbCrLf
            ' The stock figure depends on what is tracked. With no lot and no serial it is the
            ' warehouse quantity. A lot gives QTDINICI - QTDSID, so 100 - 30 = 70. Each serial
            ' number gives 1. A row with both a lot and a serial matches no WHEN and gets NULL.
            oSqlStr += "		    ,CASE  " & vbCrLf
            oSqlStr += "			    WHEN ALT.CODLOTE Is NULL And ANS.NUMSER Is NULL THEN ARM.EXISTENC  " & vbCrLf
            oSqlStr += "			    WHEN ALT.CODLOTE Is Not NULL And ANS.NUMSER Is NULL THEN ALT.QTDINICI - ALT.QTDSID  " & vbCrLf
            oSqlStr += "			    WHEN ALT.CODLOTE Is NULL And ANS.NUMSER Is Not NULL THEN 1  " & vbCrLf
            oSqlStr += "		    END AS ARMEXISTENCIA  " & vbCrLf
            ' ART is joined but none of its columns are selected into #Temp. The only way it can
            ' affect the result is through sWhere.
            oSqlStr += "From [ARTARM] As ARM  " & vbCrLf
            oSqlStr += "        Left OUTER JOIN [ARTIGOS] AS ART  " & vbCrLf
            oSqlStr += "            On ART.CODIGO=ARM.ARTIGO  " & vbCrLf
            oSqlStr += "		Left OUTER JOIN ARTLOT	AS ALT  " & vbCrLf
            oSqlStr += "            On ALT.ARTIGO=ARM.ARTIGO And ALT.ARMAZEM=ARM.ARMAZEM  " & vbCrLf
            oSqlStr += "		Left OUTER JOIN NSEREXIS	AS ANS  " & vbCrLf
            oSqlStr += "            On ANS.ARTIGO=ARM.ARTIGO And ANS.ARMAZEM=ARM.ARMAZEM  " & vbCrLf
            ' sWhere is pasted in as it stands. For example, "ARM.ARMAZEM='A1'" restricts the
            ' preparation to that warehouse.
            oSqlStr += "WHERE " & sWhere & vbCrLf
            oSqlStr += " ; " & vbCrLf
            ' @QUANTOS counts #Temp rows whose article and warehouse already appear on preparation
            ' lines whose header is open. The check runs before any insert, so a second call for
            ' the same selection while the first header is open counts those lines and blocks.
            oSqlStr += "DECLARE  @QUANTOS INTEGER  " & vbCrLf
            oSqlStr += "SELECT   @QUANTOS = COUNT(0)  " & vbCrLf
            oSqlStr += "FROM     #Temp AS T1  " & vbCrLf
            oSqlStr += "		        INNER JOIN isiPicking5_InventarioPrepLns t2   " & vbCrLf
            oSqlStr += "			        On t2.ARTIGO = t1.ARTIGO And T2.ARMAZEM = T1.ARMAZEM  " & vbCrLf
            oSqlStr += "		        LEFT JOIN [isiPicking5_InventarioPrepHdr] As H  " & vbCrLf
            oSqlStr += "			        On t2.Header_Id=H.Id  " & vbCrLf
            ' With the LEFT JOIN, a line whose Header_Id matches no header has a NULL H.DataFecho.
            ' Such a line counts as belonging to an open header.
            oSqlStr += "WHERE    H.DataFecho Is NULL  " & vbCrLf
            ' The insert happens only when nothing conflicts. There is no partial insert of just
            ' the non-conflicting articles.
            oSqlStr += "If (@QUANTOS=0)  " & vbCrLf
            oSqlStr += "	    BEGIN  " & vbCrLf
            oSqlStr += "		    INSERT INTO [isiPicking5_InventarioPrepLns] (ARTIGO, ARMAZEM, LOTE, NUMSERIE,PrCustoMedio,ArmExistencia,Header_Id,ArmDataExist)  " & vbCrLf
            oSqlStr += "		    SELECT   ARTIGO  " & vbCrLf
            oSqlStr += "				    ,ARMAZEM  " & vbCrLf
            oSqlStr += "				    ,CODELOTE  " & vbCrLf
            oSqlStr += "				    ,NUMSERIE  " & vbCrLf
            oSqlStr += "				    ,PRCCTMED  " & vbCrLf
            oSqlStr += "				    ,EXISTENC  " & vbCrLf
            ' HeaderId is written in as a literal. ArmDataExist comes from @dtDataExistencia, read
            ' as yyyy.mm.dd text with style 102.
            oSqlStr += "				    ," & HeaderId & " " & vbCrLf
            oSqlStr += "				    ,CONVERT(DATETIME, @dtDataExistencia, 102)  " & vbCrLf
            oSqlStr += "		    FROM    #Temp  " & vbCrLf
            ' #Temp is emptied right after the insert. The SELECT that follows therefore returns
            ' no rows, which is how the caller tells success from a conflict.
            oSqlStr += "		    DELETE   FROM    #Temp  " & vbCrLf
            oSqlStr += "         SELECT   T1.ARTIGO, ART.NOME  FROM #Temp AS T1" & vbCrLf
            oSqlStr += "                     Left OUTER JOIN [ARTIGOS] AS ART  " & vbCrLf
            oSqlStr += "                         On ART.CODIGO=T1.ARTIGO  " & vbCrLf
            oSqlStr += "     END  " & vbCrLf
            ' The conflict branch returns the blocking articles with their names, one row per
            ' matching pair of a #Temp row and an existing line. An article can appear several
            ' times.
            oSqlStr += "ELSE   " & vbCrLf
            oSqlStr += "	    BEGIN  " & vbCrLf
            oSqlStr += "         SELECT   T1.ARTIGO, ART.NOME  " & vbCrLf
            oSqlStr += "         FROM     #Temp AS T1  " & vbCrLf
            oSqlStr += "		                INNER JOIN isiPicking5_InventarioPrepLns t2   " & vbCrLf
            oSqlStr += "			                On t2.ARTIGO = t1.ARTIGO And T2.ARMAZEM = T1.ARMAZEM  " & vbCrLf
            oSqlStr += "		                LEFT JOIN [isiPicking5_InventarioPrepHdr] As H  " & vbCrLf
            oSqlStr += "			                On t2.Header_Id=H.Id  " & vbCrLf
            oSqlStr += "                     Left OUTER JOIN [ARTIGOS] AS ART  " & vbCrLf
            oSqlStr += "                         On ART.CODIGO=T1.ARTIGO  " & vbCrLf
            oSqlStr += "         WHERE    H.DataFecho Is NULL  " & vbCrLf
            oSqlStr += "     END  " & vbCrLf
            oSqlStr += " ; " & vbCrLf
            ' The explicit drop frees the #Temp name for any later batch on the same session.
            oSqlStr += "If (OBJECT_ID('tempdb..#Temp') IS NOT NULL)  " & vbCrLf
            oSqlStr += "     BEGIN  " & vbCrLf
            oSqlStr += "         DROP TABLE #Temp  " & vbCrLf
            oSqlStr += "     END  " & vbCrLf

            ' Both Try blocks rethrow, so a failure anywhere in the batch reaches the caller and
            ' oDs is not returned.
            Try
                Using oCn As New SqlConnection(ConnectionString)
                    oCn.Open()
                    Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                        oDa.SelectCommand.Parameters.AddWithValue("@dtDataExistencia", If(dtDataExistencia, String.Empty))
                        oDa.Fill(oDs)
                    End Using
                    oCn.Close()
                End Using
            Catch ex As Exception
                Throw ex
            End Try
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Adds a count to a preparation line. The key is Header_Id, Artigo, lot and serial, where a
    ''' NULL lot or serial matches an empty string. With no matching line, it inserts one holding
    ''' all the given values. With one, it adds conta to the existing Contagem and replaces
    ''' DataContagem. hdr is concatenated as a number.
    ''' </summary>
    Public Shared Sub InventarioPrepLnsAlteraArt(hdr As Integer, art As String, lot As String, vlot As String, nser As String, dtval As String, pcm As Double, arm As String, armstk As Double, armdtstk As String, conta As Double, contadt As String)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "DECLARE @CONTADOR INT      " & vbCrLf
            oSqlStr += ";" & vbCrLf
            oSqlStr += "SELECT	@CONTADOR = COUNT(0)  " & vbCrLf
            oSqlStr += "FROM	    [isiPicking5_InventarioPrepLns]  " & vbCrLf
            ' COALESCE makes lines created by CreatePreparacao, where Lote or NumSerie may be
            ' NULL, match the '' this method sends for a missing lot or serial.
            oSqlStr += "WHERE	[Header_Id]=" & hdr & " AND [Artigo]=@art AND COALESCE(Lote,'')=@lot AND COALESCE(NumSerie,'')=@nser  " & vbCrLf
            oSqlStr += ";" & vbCrLf
            ' COUNT never returns NULL, so this COALESCE leaves @CONTADOR unchanged.
            oSqlStr += "SELECT @CONTADOR = COALESCE(@CONTADOR,0)  " & vbCrLf
            oSqlStr += ";" & vbCrLf
            oSqlStr += "IF(@CONTADOR=0)   " & vbCrLf
            oSqlStr += "	BEGIN  " & vbCrLf
            oSqlStr += "INSERT INTO [dbo].[isiPicking5_InventarioPrepLns]  " & vbCrLf
            oSqlStr += "           ([Header_Id]  " & vbCrLf
            oSqlStr += "           ,[Artigo]  " & vbCrLf
            oSqlStr += "           ,[Lote]  " & vbCrLf
            oSqlStr += "           ,[VossoLote]  " & vbCrLf
            oSqlStr += "           ,[NumSerie]  " & vbCrLf
            oSqlStr += "           ,[DataValidade]  " & vbCrLf
            oSqlStr += "           ,[PrCustoMedio]  " & vbCrLf
            oSqlStr += "           ,[Armazem]  " & vbCrLf
            oSqlStr += "           ,[ArmExistencia]  " & vbCrLf
            oSqlStr += "           ,[ArmDataExist]  " & vbCrLf
            oSqlStr += "           ,[Contagem]  " & vbCrLf
            oSqlStr += "           ,[DataContagem]  " & vbCrLf
            oSqlStr += "           ,[DataGeracao]  " & vbCrLf
            oSqlStr += "           ,[IdNxtInvTpDoc]  " & vbCrLf
            oSqlStr += "           ,[IdNxtInvSerie]  " & vbCrLf
            oSqlStr += "           ,[IdNxtInvNumDoc]  " & vbCrLf
            oSqlStr += "           ,[IdNxtQueTpDoc]  " & vbCrLf
            oSqlStr += "           ,[IdNxtQueNumDoc]  " & vbCrLf
            oSqlStr += "           ,[IdNxtQueSerie]  " & vbCrLf
            oSqlStr += "           ,[IdNxtSobTpDoc]  " & vbCrLf
            oSqlStr += "           ,[IdNxtSobNumDoc]  " & vbCrLf
            oSqlStr += "           ,[IdNxtSobSerie])  " & vbCrLf
            oSqlStr += "     VALUES  " & vbCrLf
            oSqlStr += "           (" & hdr & " " & vbCrLf
            oSqlStr += "           ,@art  " & vbCrLf
            oSqlStr += "           ,@lot " & vbCrLf
            oSqlStr += "           ,@vlot  " & vbCrLf
            oSqlStr += "           ,@nser  " & vbCrLf
            oSqlStr += "           ,@dtval  " & vbCrLf
            ' Doubles become SQL literals through the current culture. In a culture with a decimal
            ' comma, 12.5 prints "12,5" and the Replace turns it into "12.5". The default ToString
            ' adds no thousands separators.
            oSqlStr += "           , " & pcm.ToString.Replace(",", ".") & " " & vbCrLf
            oSqlStr += "           ,@arm  " & vbCrLf
            oSqlStr += "           ," & armstk.ToString.Replace(",", ".") & " " & vbCrLf
            ' @armdtstk and @contadt are strings going into DateTime columns. SQL Server converts
            ' them implicitly, so their layout must be one the server's date settings accept.
            oSqlStr += "           ,@armdtstk  " & vbCrLf
            oSqlStr += "           , " & conta.ToString.Replace(",", ".") & "  " & vbCrLf
            oSqlStr += "           ,@contadt  " & vbCrLf
            ' DataGeracao and all IdNxt* columns start NULL. The new line therefore counts as not
            ' generated for InventarioPrepLnsTodosGerados and stays editable by
            ' InventarioPrepLnsAlteraPrecos.
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "           ,NULL  " & vbCrLf
            oSqlStr += "		   )  " & vbCrLf
            oSqlStr += "	END  " & vbCrLf
            oSqlStr += "ELSE  " & vbCrLf
            oSqlStr += "	BEGIN  " & vbCrLf
            oSqlStr += "		UPDATE	[isiPicking5_InventarioPrepLns]  " & vbCrLf
            ' Counts accumulate: an existing 5 plus conta 3 gives 8, and a NULL Contagem plus 3
            ' gives 3. vlot, dtval, pcm, arm and armstk are ignored on this branch.
            oSqlStr += "		SET		[Contagem] = COALESCE([Contagem],0) + " & conta.ToString.Replace(",", ".") & " , [DataContagem] = @contadt  " & vbCrLf
            oSqlStr += "		WHERE	[Header_Id]=" & hdr & " AND [Artigo]=@art AND COALESCE(Lote,'')=@lot AND COALESCE(NumSerie,'')=@nser  " & vbCrLf
            oSqlStr += "	END  " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    ' Nothing becomes an empty string. Lot and serial are then stored as '' rather
                    ' than NULL on insert, which the COALESCE match treats the same.
                    oCmd.Parameters.AddWithValue("@art", If(art, String.Empty))
                    oCmd.Parameters.AddWithValue("@lot", If(lot, String.Empty))
                    oCmd.Parameters.AddWithValue("@vlot", If(vlot, String.Empty))
                    oCmd.Parameters.AddWithValue("@nser", If(nser, String.Empty))
                    oCmd.Parameters.AddWithValue("@dtval", If(dtval, String.Empty))
                    oCmd.Parameters.AddWithValue("@arm", If(arm, String.Empty))
                    oCmd.Parameters.AddWithValue("@armdtstk", If(armdtstk, String.Empty))
                    oCmd.Parameters.AddWithValue("@contadt", If(contadt, String.Empty))
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Records what generation produced for one line and stamps DataGeracao with the server time.
    ''' An empty TpDoc or Serie, or a NumDoc of -1, is stored as NULL. The statement names
    ''' QuantContagemDoc, FlagGeracao and CriadoPorInvnt, so InventarioPrepLnsSetToVersao_002 and
    ''' _004 must have run first, or SQL Server rejects the column names.
    ''' </summary>
    Public Shared Sub InventarioPrepLnsAlteraGeracao(linhaPrepId As Integer,
                                                 IdNxtInvTpDoc As String, IdNxtInvSerie As String, IdNxtInvNumDoc As Integer,
                                                 IdNxtQueTpDoc As String, IdNxtQueNumDoc As Integer, IdNxtQueSerie As String,
                                                 IdNxtSobTpDoc As String, IdNxtSobNumDoc As Integer, IdNxtSobSerie As String,
                                                 QuantContagemDoc As Double, FlagGeracao As Integer, CriadoPorInvnt As String)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "UPDATE [isiPicking5_InventarioPrepLns] " & vbCrLf
            ' Once DataGeracao is set, InventarioPrepLnsTodosGerados no longer counts the line,
            ' and InventarioPrepLnsAlteraPrecos leaves it alone.
            oSqlStr += "   SET [DataGeracao] = SYSDATETIME() " & vbCrLf
            oSqlStr += "      ,[IdNxtInvTpDoc] = " & IIf(IdNxtInvTpDoc = "", "NULL", "@IdNxtInvTpDoc") & "  " & vbCrLf
            oSqlStr += "      ,[IdNxtInvSerie] = " & IIf(IdNxtInvSerie = "", "NULL", "@IdNxtInvSerie") & "  " & vbCrLf
            ' IIf returns Object, and & turns the number into text. IdNxtInvNumDoc 1234 gives
            ' "[IdNxtInvNumDoc] = 1234", and -1 gives "[IdNxtInvNumDoc] = NULL".
            oSqlStr += "      ,[IdNxtInvNumDoc] = " & IIf(IdNxtInvNumDoc = -1, "NULL", IdNxtInvNumDoc) & "  " & vbCrLf
            oSqlStr += "      ,[IdNxtQueTpDoc] = " & IIf(IdNxtQueTpDoc = "", "NULL", "@IdNxtQueTpDoc") & "  " & vbCrLf
            oSqlStr += "      ,[IdNxtQueNumDoc] = " & IIf(IdNxtQueNumDoc = -1, "NULL", IdNxtQueNumDoc) & "  " & vbCrLf
            oSqlStr += "      ,[IdNxtQueSerie] = " & IIf(IdNxtQueSerie = "", "NULL", "@IdNxtQueSerie") & "  " & vbCrLf
            oSqlStr += "      ,[IdNxtSobTpDoc] = " & IIf(IdNxtSobTpDoc = "", "NULL", "@IdNxtSobTpDoc") & "  " & vbCrLf
            oSqlStr += "      ,[IdNxtSobNumDoc] = " & IIf(IdNxtSobNumDoc = -1, "NULL", IdNxtSobNumDoc) & " " & vbCrLf
            oSqlStr += "      ,[IdNxtSobSerie] = " & IIf(IdNxtSobSerie = "", "NULL", "@IdNxtSobSerie") & "  " & vbCrLf
            ' The three later columns are always written from parameters. A Nothing CriadoPorInvnt
            ' becomes an empty string, not NULL.
            oSqlStr += "      ,[QuantContagemDoc] = @QuantContagemDoc  " & vbCrLf
            oSqlStr += "      ,[FlagGeracao] = @FlagGeracao  " & vbCrLf
            oSqlStr += "      ,[CriadoPorInvnt] = @CriadoPorInvnt  " & vbCrLf
            oSqlStr += " WHERE Id=" & linhaPrepId & " " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    ' The Serie values are strings bound to Int columns, so SQL Server converts
                    ' them. Text that is not a whole number makes the UPDATE fail. The parameters
                    ' are added even when the statement uses NULL in their place.
                    oCmd.Parameters.AddWithValue("@IdNxtInvTpDoc", If(IdNxtInvTpDoc, String.Empty))
                    oCmd.Parameters.AddWithValue("@IdNxtQueTpDoc", If(IdNxtQueTpDoc, String.Empty))
                    oCmd.Parameters.AddWithValue("@IdNxtSobTpDoc", If(IdNxtSobTpDoc, String.Empty))
                    oCmd.Parameters.AddWithValue("@IdNxtInvSerie", If(IdNxtInvSerie, String.Empty))
                    oCmd.Parameters.AddWithValue("@IdNxtQueSerie", If(IdNxtQueSerie, String.Empty))
                    oCmd.Parameters.AddWithValue("@IdNxtSobSerie", If(IdNxtSobSerie, String.Empty))
                    oCmd.Parameters.AddWithValue("@QuantContagemDoc", QuantContagemDoc)
                    oCmd.Parameters.AddWithValue("@FlagGeracao", FlagGeracao)
                    oCmd.Parameters.AddWithValue("@CriadoPorInvnt", If(CriadoPorInvnt, String.Empty))
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the average cost of one preparation line, but only while it is not generated and no
    ''' document is linked. Alterados receives the number of rows changed: 0 when the line is
    ''' already generated, when no key matches, or when the key matches nothing because of a lot or
    ''' serial mismatch.
    ''' </summary>
    Public Shared Sub InventarioPrepLnsAlteraPrecos(Header_Id As Integer, Artigo As String, Lote As String, NumSerie As String, PrCustoMedio As String, ByRef Alterados As Integer)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "UPDATE   [isiPicking5_InventarioPrepLns]  " & vbCrLf
            ' The text goes through FLOAT and then into the money column. "3,75" arrives as "3.75"
            ' and stores 3.75. Text with a thousands separator, such as "1.234,5", becomes
            ' "1.234.5" and fails the conversion.
            oSqlStr += "   SET   [PrCustoMedio] = CONVERT(FLOAT, @PrCustoMedio)  " & vbCrLf
            oSqlStr += " WHERE	(Header_Id = " & Header_Id & ")   " & vbCrLf
            oSqlStr += "		    AND (Artigo = @Artigo)   " & vbCrLf
            oSqlStr += "		    AND (COALESCE(Lote,'')=@Lote)   " & vbCrLf
            oSqlStr += "		    AND (COALESCE(NumSerie,'')=@NumSerie)    " & vbCrLf
            ' These four conditions stop the cost changing once the line has been generated or
            ' linked to any document.
            oSqlStr += "		    AND (DataGeracao Is NULL)   " & vbCrLf
            oSqlStr += "		    AND (IdNxtInvTpDoc Is NULL)   " & vbCrLf
            oSqlStr += "		    AND (IdNxtQueTpDoc Is NULL)   " & vbCrLf
            oSqlStr += "		    AND (IdNxtSobTpDoc Is NULL)  " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    ' Unlike the other strings, PrCustoMedio is not defaulted from Nothing.
                    ' Replace is called on it directly, so a Nothing value raises before any SQL
                    ' runs.
                    oCmd.Parameters.AddWithValue("@PrCustoMedio", PrCustoMedio.Replace(",", "."))
                    oCmd.Parameters.AddWithValue("@Artigo", If(Artigo, String.Empty))
                    oCmd.Parameters.AddWithValue("@Lote", If(Lote, String.Empty))
                    oCmd.Parameters.AddWithValue("@NumSerie", If(NumSerie, String.Empty))
                    oCn.Open()
                    ' ExecuteNonQuery gives the count of matched rows, so Alterados is 0 when the
                    ' guards exclude the line.
                    Alterados = oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Version 002 of the lines: the ERP stock at generation, written by InventarioPrepLnsAlteraGeracao.
    ''' </summary>
    Public Shared Sub InventarioPrepLnsSetToVersao_002()
        ' Adds the column only if it is missing, so this step can run on every start-up.
        ColumnAdd("isiPicking5_InventarioPrepLns", "QuantContagemDoc", "[money] NULL")
    End Sub
    ''' <summary>
    ''' Version 004 of the lines: generation flag and who created the line, written by InventarioPrepLnsAlteraGeracao.
    ''' </summary>
    Public Shared Sub InventarioPrepLnsSetToVersao_004()
        ' Both columns are nullable. Lines that existed before this step keep NULL in them until
        ' InventarioPrepLnsAlteraGeracao writes them.
        ColumnAdd("isiPicking5_InventarioPrepLns", "FlagGeracao", "[int] NULL")
        ColumnAdd("isiPicking5_InventarioPrepLns", "CriadoPorInvnt", "[nvarchar](50) NULL")
    End Sub
    ''' <summary>
    ''' True when no line of the preparation is still waiting for generation (DataGeracao NULL).
    ''' </summary>
    Public Shared Function InventarioPrepLnsTodosGerados(ByVal headerId As Integer) As Boolean
        ' Counts the header's lines whose DataGeracao is still NULL and reports True when that
        ' count is 0. A header with no lines at all also gives True.
        Dim oSqlStr As String
        Dim oPorGerar As Integer = 0

        oSqlStr = String.Empty
        oSqlStr += "SELECT   COUNT(0) " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioPrepLns]  " & vbCrLf
        ' Header_Id is bound as a parameter here, unlike most other methods in this class, which
        ' concatenate ids.
        oSqlStr += "WHERE  [Header_Id]=@HeaderId AND [DataGeracao] IS NULL " & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@HeaderId", headerId)
                    oCn.Open()
                    oPorGerar = oCmd.ExecuteScalar
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        ' Example: 3 lines, 2 generated, gives oPorGerar 1 and False. With all 3 generated, the
        ' result is True.
        Return (oPorGerar = 0)
    End Function

#End Region

#Region "InvPar"

    ''' <summary>
    ''' Existence check for the parameters table. InventarioParamCreate and the
    ''' InventarioParamSetToVersao steps complete its columns.
    ''' </summary>
    Public Shared Function InventarioParamExists() As Boolean
        Dim oReturn As Boolean

        oReturn = False
        oReturn = TableExists("isiPicking5_InventarioParam")
        Return oReturn
    End Function
    ''' <summary>
    ''' GeraSimetricos and GeraPelaDiferenca are missing from this DDL.
    ''' InventarioParamSetToVersao_002 and _003 add them, and InventarioParamSave writes both. The
    ''' save fails until those steps have run.
    ''' </summary>
    Public Shared Sub InventarioParamCreate()
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "CREATE TABLE [dbo].[isiPicking5_InventarioParam]( " & vbCrLf
            oSqlStr += "    [Id]                     [Int] IDENTITY(1, 1) Not NULL, " & vbCrLf
            oSqlStr += "    [InventarioIniTpDoc]     [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [InventarioIniSerie]     [smallint] NULL,    " & vbCrLf
            oSqlStr += "    [InventarioIniSector]    [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [InventarioTpDoc]        [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [InventarioSerie]        [smallint] NULL,    " & vbCrLf
            oSqlStr += "    [InventarioSector]       [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [SobraTpDoc]             [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [SobraSerie]             [smallint] NULL,    " & vbCrLf
            oSqlStr += "    [SobraSector]            [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [QuebraTpDoc]            [nvarchar](3) NULL, " & vbCrLf
            oSqlStr += "    [QuebraSerie]            [smallint] NULL,    " & vbCrLf
            oSqlStr += "    [QuebraSector]           [nvarchar](3) NULL, " & vbCrLf
            ' MaxLinInventario and ValorizacaoAcerto are smallint. InventarioParamSave writes them
            ' as integer literals, so values outside the smallint range make the statement fail.
            ' ValorizacaoAcerto uses the codes listed by TiposValorizacaoAcertoGet.
            oSqlStr += "    [MaxLinInventario]       [smallint] NULL,    " & vbCrLf
            oSqlStr += "    [ValorizacaoAcerto]      [smallint] NULL,    " & vbCrLf
            oSqlStr += " Constraint [PK_isiPicking5_InventarioParam] PRIMARY KEY CLUSTERED  " & vbCrLf
            oSqlStr += "( " & vbCrLf
            oSqlStr += "	[Id] Asc " & vbCrLf
            oSqlStr += ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            oSqlStr += ") ON [PRIMARY] " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Returns every column of the parameters table. Where and Order are pasted in as they stand,
    ''' and this method has no parameter support.
    ''' </summary>
    Public Shared Function InventarioParamGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT   * " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioParam]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Keeps the settings in a single row. If the table already has rows, the first one returned is
    ''' updated. Otherwise a new row is inserted. The Serie values, MxLn and IVal are concatenated
    ''' as integer literals, while the text codes and the two generation flags travel as parameters.
    ''' </summary>
    Public Shared Sub InventarioParamSave(IIniTpDoc As String, IIniSerie As Integer, IIniSector As String, ITpDoc As String, ISerie As Integer, ISector As String,
                                          STpDoc As String, SSerie As Integer, SSector As String, QTpDoc As String, QSerie As Integer, QSector As String,
                                          MxLn As Integer, IVal As Integer, GeraSim As Integer, GeraDif As Integer)
        Dim oRow As DataRow
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try

            ' The query has no ORDER BY. With several rows already present, which one counts as
            ' first is up to the server.
            Dim oDs As DataTable = InventarioParamGenericQuery("", "")
            If oDs.Rows.Count > 0 Then
                oRow = oDs.Rows(0)
                oSqlStr += "UPDATE [isiPicking5_InventarioParam]  " & vbCrLf
                oSqlStr += "  SET [InventarioIniTpDoc] = @IIniTpDoc  " & vbCrLf
                oSqlStr += "     ,[InventarioIniSerie] = " & IIniSerie & "  " & vbCrLf
                oSqlStr += "     ,[InventarioIniSector] = @IIniSector  " & vbCrLf
                oSqlStr += "     ,[InventarioTpDoc] = @ITpDoc " & vbCrLf
                oSqlStr += "     ,[InventarioSerie] = " & ISerie & " " & vbCrLf
                oSqlStr += "     ,[InventarioSector] = @ISector   " & vbCrLf
                oSqlStr += "     ,[SobraTpDoc] = @STpDoc   " & vbCrLf
                oSqlStr += "     ,[SobraSerie] =" & SSerie & "   " & vbCrLf
                oSqlStr += "     ,[SobraSector] = @SSector  " & vbCrLf
                oSqlStr += "     ,[QuebraTpDoc] = @QTpDoc " & vbCrLf
                oSqlStr += "     ,[QuebraSerie] = " & QSerie & "  " & vbCrLf
                oSqlStr += "     ,[QuebraSector] = @QSector   " & vbCrLf
                oSqlStr += "     ,[MaxLinInventario] =" & MxLn & " " & vbCrLf
                oSqlStr += "     ,[ValorizacaoAcerto] =" & IVal & " " & vbCrLf
                oSqlStr += "     ,[GeraSimetricos] = @GeraSimetricos " & vbCrLf
                oSqlStr += "     ,[GeraPelaDiferenca] = @GeraPelaDiferenca " & vbCrLf
                ' The UPDATE is bound to that row's Id, so any further rows stay as they were.
                oSqlStr += "WHERE Id=" & oRow("Id").ToString & " " & vbCrLf
            Else
                ' The INSERT branch runs only on an empty table. Saving once and then always
                ' through this method keeps the table at one row.
                oSqlStr += " INSERT INTO [isiPicking5_InventarioParam]  " & vbCrLf
                oSqlStr += "      ([InventarioIniTpDoc] " & vbCrLf
                oSqlStr += "      ,[InventarioIniSerie] " & vbCrLf
                oSqlStr += "      ,[InventarioIniSector] " & vbCrLf
                oSqlStr += "      ,[InventarioTpDoc] " & vbCrLf
                oSqlStr += "      ,[InventarioSerie] " & vbCrLf
                oSqlStr += "      ,[InventarioSector] " & vbCrLf
                oSqlStr += "      ,[SobraTpDoc] " & vbCrLf
                oSqlStr += "      ,[SobraSerie] " & vbCrLf
                oSqlStr += "      ,[SobraSector] " & vbCrLf
                oSqlStr += "      ,[QuebraTpDoc] " & vbCrLf
                oSqlStr += "      ,[QuebraSerie] " & vbCrLf
                oSqlStr += "      ,[QuebraSector] " & vbCrLf
                oSqlStr += "      ,[MaxLinInventario] " & vbCrLf
                oSqlStr += "      ,[ValorizacaoAcerto] " & vbCrLf
                oSqlStr += "      ,[GeraSimetricos] " & vbCrLf
                oSqlStr += "      ,[GeraPelaDiferenca]) " & vbCrLf
                oSqlStr += "VALUES " & vbCrLf
                oSqlStr += "      (@IIniTpDoc " & vbCrLf
                oSqlStr += "      ," & IIniSerie & " " & vbCrLf
                oSqlStr += "      ,@IIniSector" & vbCrLf
                oSqlStr += "      ,@ITpDoc " & vbCrLf
                oSqlStr += "      ," & ISerie & " " & vbCrLf
                oSqlStr += "      ,@ISector " & vbCrLf
                oSqlStr += "      ,@STpDoc " & vbCrLf
                oSqlStr += "      ," & SSerie & " " & vbCrLf
                oSqlStr += "      ,@SSector " & vbCrLf
                oSqlStr += "      ,@QTpDoc " & vbCrLf
                oSqlStr += "      ," & QSerie & " " & vbCrLf
                oSqlStr += "      ,@QSector " & vbCrLf
                oSqlStr += "      ," & MxLn & " " & vbCrLf
                oSqlStr += "      ," & IVal & " " & vbCrLf
                oSqlStr += "      ,@GeraSimetricos " & vbCrLf
                oSqlStr += "      ,@GeraPelaDiferenca) " & vbCrLf
            End If

            ' One command serves both branches. Every parameter is added whichever statement was
            ' built.
            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@IIniTpDoc", If(IIniTpDoc, String.Empty))
                    oCmd.Parameters.AddWithValue("@IIniSector", If(IIniSector, String.Empty))
                    oCmd.Parameters.AddWithValue("@ITpDoc", If(ITpDoc, String.Empty))
                    oCmd.Parameters.AddWithValue("@ISector", If(ISector, String.Empty))
                    oCmd.Parameters.AddWithValue("@STpDoc", If(STpDoc, String.Empty))
                    oCmd.Parameters.AddWithValue("@SSector", If(SSector, String.Empty))
                    oCmd.Parameters.AddWithValue("@QTpDoc", If(QTpDoc, String.Empty))
                    oCmd.Parameters.AddWithValue("@QSector", If(QSector, String.Empty))
                    ' GeraSim and GeraDif are bound as Integer and stored in the smallint columns.
                    ' 1 and 0 follow the meanings given on InventarioParamSetToVersao_002 and
                    ' _003.
                    oCmd.Parameters.AddWithValue("@GeraSimetricos", GeraSim)
                    oCmd.Parameters.AddWithValue("@GeraPelaDiferenca", GeraDif)
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Version 002 of the parameters: GeraSimetricos (1 = movements for every article counted).
    ''' </summary>
    Public Shared Sub InventarioParamSetToVersao_002()
        ColumnAdd("isiPicking5_InventarioParam", "GeraSimetricos", "[smallint] NOT NULL DEFAULT (1)")
    End Sub
    ''' <summary>
    ''' Version 003 of the parameters: GeraPelaDiferenca (1 = adjustment by difference, 0 = zero and set).
    ''' </summary>
    Public Shared Sub InventarioParamSetToVersao_003()
        ColumnAdd("isiPicking5_InventarioParam", "GeraPelaDiferenca", "[smallint] NOT NULL DEFAULT (0)")
    End Sub
    ''' <summary>
    ''' Version 004 of the parameters: rows left with no value in the two options (a table made by an
    ''' older script) get the defaults, since the generation reads them as numbers.
    ''' </summary>
    Public Shared Sub InventarioParamSetToVersao_004()
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            ' Both UPDATEs run as one batch. Rows that already have values are untouched, so
            ' running the step again changes nothing. Errors are swallowed like those of the
            ' Create subs.
            oSqlStr += "UPDATE [isiPicking5_InventarioParam] SET [GeraSimetricos] = 1 WHERE [GeraSimetricos] IS NULL " & vbCrLf
            oSqlStr += "; " & vbCrLf
            oSqlStr += "UPDATE [isiPicking5_InventarioParam] SET [GeraPelaDiferenca] = 0 WHERE [GeraPelaDiferenca] IS NULL " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Inventário"

    ''' <summary>
    ''' Removes a preparation header and all its lines as one unit. Either both deletes take effect
    ''' or, on failure, neither does, and the error then reaches the caller. headerid is
    ''' concatenated as a number.
    ''' </summary>
    Public Shared Sub InventarioMixDelete(headerid As Integer)
        Dim oSqlStr As String
        Dim oTrans As SqlTransaction

        oSqlStr = String.Empty
        Try
            ' The header is deleted first. Inside the transaction the order does not matter,
            ' because nothing becomes visible until the commit.
            oSqlStr += "DELETE FROM [isiPicking5_InventarioPrepHdr] WHERE Id=" & headerid & " " & vbCrLf
            oSqlStr += "; " & vbCrLf
            oSqlStr += "DELETE FROM [isiPicking5_InventarioPrepLns] WHERE Header_Id=" & headerid & " " & vbCrLf


            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    ' Once a local transaction is open on the connection, SqlClient requires every
                    ' command on it to carry that transaction. Without the next line,
                    ' ExecuteNonQuery would throw.
                    oTrans = oCn.BeginTransaction("DeleteInventário")
                    oCmd.Transaction = oTrans
                    Try
                        oCmd.ExecuteNonQuery()
                        oTrans.Commit()
                    Catch ex As Exception
                        ' The rollback undoes whichever delete already ran before the exception is
                        ' passed on.
                        oTrans.Rollback()
                        Throw ex
                    End Try
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Reads rows of isiPicking5_DocCab, the picking document headers, with Where and Order pasted
    ''' in. It does not read isiPicking5_DocLin despite the name.
    ''' </summary>
    Public Shared Function InventarioContagensLnsGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT   * " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_DocCab]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Lists the lines of count documents, those with TpMov A or I, one row per lot or serial entry
    ''' of a line, or one row for a line without such entries. Contagem and ContagemFinal hold the
    ''' same value. ContagemFinal is a second copy that a caller can edit apart from Contagem.
    ''' ExActual is the current warehouse stock from ARTARM.
    ''' </summary>
    Public Shared Function InventarioContagensGet(Integradas As Integer) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String
        Dim Estados As String

        oSqlStr = String.Empty
        Estados = String.Empty
        ' Integradas 0 or 1 keeps documents with Estado 0, or Estado -1 with Importar 0. Any other
        ' value, for example 2, applies no state filter and lists every count document. Or here
        ' evaluates both sides, which is harmless with two plain comparisons.
        If Integradas = 0 Or Integradas = 1 Then
            Estados = " AND ( (Estado=0) OR (Estado=-1 AND Importar=0) ) "
        End If
        oSqlStr += "SELECT    CB.[Pic_Id]  " & vbCrLf
        oSqlStr += "         ,CB.[Pic_Id]  AS OBS " & vbCrLf
        oSqlStr += "         ,CB.[Estado]  " & vbCrLf
        oSqlStr += "         ,CB.[DataHora]  " & vbCrLf
        oSqlStr += "         ,CB.[Terminal]  " & vbCrLf
        oSqlStr += "         ,CB.[CodUtil]  " & vbCrLf
        oSqlStr += "         ,CB.[Preparacao_Id]  " & vbCrLf
        oSqlStr += "         ,CB.[TpMov]  " & vbCrLf
        oSqlStr += "	        ,LN.Linha_Id  " & vbCrLf
        oSqlStr += "	        ,LN.[Artigo]  " & vbCrLf
        oSqlStr += "         ,LN.[Nome]  " & vbCrLf
        oSqlStr += "         ,LN.[Qtd_Pic]  " & vbCrLf
        oSqlStr += "	        ,LN.[PrecoUnitario]  " & vbCrLf
        oSqlStr += "         ,LS.[NossoLote]  " & vbCrLf
        oSqlStr += "         ,LS.[VossoLote]  " & vbCrLf
        oSqlStr += "         ,LS.[NumeroSerie]  " & vbCrLf
        oSqlStr += "         ,LS.[DataValidade]  " & vbCrLf
        oSqlStr += "         ,LS.[Qtd]  " & vbCrLf
        oSqlStr += "         ,LN.[Armazem]  " & vbCrLf
        oSqlStr += "         ,LN.[Unidade]  " & vbCrLf
        ' A line without lot or serial takes its picked quantity, Qtd_Pic. A lot or serial entry
        ' takes its own Qtd. For example, one line with lots of 4 and 6 gives two rows counting 4
        ' and 6.
        oSqlStr += "	        ,CASE  " & vbCrLf
        oSqlStr += "			    WHEN LS.NossoLote Is NULL AND LS.NumeroSerie Is NULL THEN LN.Qtd_Pic  " & vbCrLf
        oSqlStr += "			    ELSE LS.Qtd  " & vbCrLf
        oSqlStr += "	         END AS Contagem  " & vbCrLf
        oSqlStr += "         ,AR.[UNBASE]  " & vbCrLf
        oSqlStr += "	        ,CASE  " & vbCrLf
        oSqlStr += "			    WHEN LS.NossoLote Is NULL AND LS.NumeroSerie Is NULL THEN LN.Qtd_Pic  " & vbCrLf
        oSqlStr += "			    ELSE LS.Qtd  " & vbCrLf
        oSqlStr += "          END AS ContagemFinal  " & vbCrLf
        oSqlStr += "	        ,LN.[Qtd_Nec]  " & vbCrLf
        ' Diferenca is expected minus counted with NULL as 0. Qtd_Nec 10 and Qtd_Pic 8 give 2, and
        ' Qtd_Pic 12 gives -2.
        oSqlStr += "         ,COALESCE(Qtd_Nec,0)-COALESCE(Qtd_Pic,0) AS Diferenca   " & vbCrLf
        ' AZ.EXISTENC is the current stock of the line's article and warehouse, NULL when ARTARM
        ' has no such row.
        oSqlStr += "         ,AZ.EXISTENC AS ExActual   " & vbCrLf
        oSqlStr += "FROM     [isiPicking5_DocLin] As LN   " & vbCrLf
        ' The header join is written as an outer join, but the WHERE tests CB.TpMov. Lines with no
        ' matching header therefore drop out, as with an inner join.
        oSqlStr += "             LEFT OUTER JOIN [isiPicking5_DocCab] AS CB  " & vbCrLf
        oSqlStr += "                 ON CB.Pic_Id= LN.Pic_Id  " & vbCrLf
        ' The lot and serial join needs both Pic_Id and Linha_Id, so entries are tied to their own
        ' document's line.
        oSqlStr += "			    LEFT OUTER JOIN [isiPicking5_DocLotesSerie] AS LS  " & vbCrLf
        oSqlStr += "                 ON LS.Pic_Id=LN.Pic_Id AND LS.Linha_Id=LN.Linha_Id  " & vbCrLf
        oSqlStr += "			    LEFT OUTER JOIN [ARTIGOS] AS AR  " & vbCrLf
        oSqlStr += "                 ON AR.CODIGO = LN.Artigo  " & vbCrLf
        oSqlStr += "			    LEFT OUTER JOIN [ARTARM] AS AZ  " & vbCrLf
        oSqlStr += "                 ON AZ.ARMAZEM = LN.ARMAZEM AND AZ.ARTIGO=LN.ARTIGO  " & vbCrLf
        ' Estados begins with AND and is appended after the TpMov test, or adds nothing when
        ' empty.
        oSqlStr += "WHERE    CB.TpMov in ('A','I')  " & Estados & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Builds one list of things counts can be integrated into or from. It returns open preparation
    ''' headers, which are always enabled with an empty RELACAO, and count documents not yet tied to
    ''' a preparation, whose RELACAO carries their Pic_Id. The result is sorted newest first by
    ''' DataCriacao.
    ''' </summary>
    Public Shared Function InventarioContagensHeadersGet(Integradas As Integer) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT [Id]  " & vbCrLf
        oSqlStr += "      ,[DataCriacao]  " & vbCrLf
        oSqlStr += "      ,[DataFecho]  " & vbCrLf
        oSqlStr += "      ,[Descricao]  " & vbCrLf
        oSqlStr += "      ,[Armazem]  " & vbCrLf
        oSqlStr += "      ,[Tipo]  " & vbCrLf
        oSqlStr += "      ,[Gama]  " & vbCrLf
        ' The ENABLE and RELACAO columns let a single grid tell preparations, which have 1 and '',
        ' from loose count documents, which have Importar and the Pic_Id.
        oSqlStr += "      ,1 AS ENABLE  " & vbCrLf
        oSqlStr += "      ,'' AS RELACAO  " & vbCrLf
        oSqlStr += "FROM [isiPicking5_InventarioPrepHdr]  " & vbCrLf
        oSqlStr += "WHERE DataFecho Is NULL  " & vbCrLf
        ' UNION matches columns by position and takes the names of the first SELECT. It also drops
        ' duplicate rows, which the differing RELACAO values make unlikely.
        oSqlStr += "UNION  " & vbCrLf
        oSqlStr += "SELECT Preparacao_Id	AS Id  " & vbCrLf
        oSqlStr += "      ,[DataHora]		AS DataCriacao  " & vbCrLf
        oSqlStr += "	  ,NULL				AS DataFecho  " & vbCrLf
        oSqlStr += "	  ,[Observacoes]			AS Descricao  " & vbCrLf
        ' The warehouse comes from one of the document's lines. TOP (1) has no ORDER BY, so a
        ' document whose lines use different warehouses shows only one of them.
        oSqlStr += "	  ,(SELECT TOP (1) [Armazem]  FROM [isiPicking5_DocLin]  WHERE ([Pic_Id]=isiPicking5_DocCab.Pic_Id)) AS Armazem  " & vbCrLf
        oSqlStr += "	  ,CASE  " & vbCrLf
        oSqlStr += "			WHEN TpMov='A' THEN 1  " & vbCrLf
        oSqlStr += "			WHEN TpMov='I' THEN 0  " & vbCrLf
        oSqlStr += "			ELSE -1  " & vbCrLf
        oSqlStr += "		END AS Tipo  " & vbCrLf
        oSqlStr += "	  ,''				AS GAMA  " & vbCrLf
        ' ENABLE carries Importar, so a document with Importar 0 shows as not enabled.
        oSqlStr += "      ,Importar   AS ENABLE  " & vbCrLf
        oSqlStr += "      ,Pic_Id AS RELACAO  " & vbCrLf
        oSqlStr += " FROM [isiPicking5_DocCab]  " & vbCrLf
        ' Preparacao_Id -1 marks a document not yet tied to a preparation.
        ' InventarioContagemMarcaImportada changes it, and the document then leaves this list.
        oSqlStr += " WHERE	(TpMov in ('A','I') AND Preparacao_Id=-1) AND  ( (Estado=0) OR (Estado=-1 AND Importar=0) )  " & vbCrLf
        oSqlStr += " ORDER BY DataCriacao DESC  " & vbCrLf


        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Ties a count document to a preparation. It sets Estado to 1 and Preparacao_Id to the
    ''' preparation's Id. With Estado 1, the document fails the state filters of
    ''' InventarioContagensHeadersGet and of InventarioContagensGet when Integradas is 0 or 1.
    ''' </summary>
    Public Shared Sub InventarioContagemMarcaImportada(ContagemId As String, InventarioId As Integer)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            ' InventarioId is concatenated as a number, and the document key goes in as a
            ' parameter because Pic_Id is compared as text here.
            oSqlStr += "UPDATE [isiPicking5_DocCab] SET [Estado] = 1, [Preparacao_Id] =" & InventarioId & " WHERE [Pic_Id] =@ContagemId " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@ContagemId", If(ContagemId, String.Empty))
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites the picked quantity of the line with this Linha_Id. The change then shows up as
    ''' Contagem in InventarioContagensGet for lines without lot or serial. Alterados receives the
    ''' number of rows changed, so the caller can tell when nothing matched.
    ''' </summary>
    Public Shared Sub InventarioContagemAlteraContagem(Linha_Id As Integer, Contagem As String, ByRef Alterados As Integer)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            ' The text goes through FLOAT. "2,5" arrives as "2.5". Contagem must not be Nothing,
            ' since Replace is called on it directly.
            oSqlStr += "UPDATE [isiPicking5_DocLin] SET [Qtd_Pic] = CONVERT(FLOAT, @Contagem)  WHERE Linha_Id=" & Linha_Id & "" & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@Contagem", Contagem.Replace(",", "."))
                    oCn.Open()
                    ' The value is 0 when no line has that Linha_Id.
                    Alterados = oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty table with the column layout used to collect counts for integration. It has
    ''' no rows and no database access. Dates stay as text, and Contagem and Existencia are Double.
    ''' </summary>
    Public Shared Function IntegracaoContagemBuild() As DataTable
        Dim oReturn As New DataTable

        oReturn = New DataTable
        With oReturn
            .Columns.Add("Artigo", GetType(String))
            .Columns.Add("Lote", GetType(String))
            .Columns.Add("VossoLote", GetType(String))
            .Columns.Add("NumSerie", GetType(String))
            .Columns.Add("DataValidade", GetType(String))
            .Columns.Add("Armazem", GetType(String))
            .Columns.Add("Unidade", GetType(String))
            ' Contagem is typed Double, so a row added with text that is not a number is rejected
            ' by the DataTable.
            .Columns.Add("Contagem", GetType(Double))
            .Columns.Add("DataHoraContagem", GetType(String))
            .Columns.Add("Existencia", GetType(Double))
        End With

        Return oReturn
    End Function
    ''' <summary>
    ''' Returns an empty table with the layout used to list the documents created by an integration.
    ''' Serie, Numero and Ano are typed Integer.
    ''' </summary>
    Public Shared Function IntegracaoDocumentosCriadosBuild() As DataTable
        Dim oReturn As New DataTable

        oReturn = New DataTable
        With oReturn
            .Columns.Add("Tipo", GetType(String))
            .Columns.Add("TpDoc", GetType(String))
            .Columns.Add("Serie", GetType(Integer))
            .Columns.Add("Numero", GetType(Integer))
            .Columns.Add("Linhas", GetType(String))
            .Columns.Add("Ano", GetType(Integer))
        End With

        Return oReturn
    End Function
    ''' <summary>
    ''' A fixed two-row list for selection controls. Id 0 is Inventário Inicial and 1 is Acerto de
    ''' Inventário. These are the codes stored in the header's Tipo and produced from TpMov in
    ''' InventarioContagensHeadersGet.
    ''' </summary>
    Public Shared Function TiposInventarioGet() As DataTable
        Dim oReturn As New DataTable

        oReturn = New DataTable
        With oReturn
            .Columns.Add("CommandId", GetType(Integer))
            .Columns.Add("CommandText", GetType(String))
            .Rows.Add({0, "Inventário Inicial"})
            .Rows.Add({1, "Acerto de Inventário"})
        End With

        Return oReturn
    End Function
    ''' <summary>
    ''' A fixed two-row list of the codes stored in the ValorizacaoAcerto parameter: 0 for Preço
    ''' Custo Médio and 1 for Ultimo Pr.Compra Liquido.
    ''' </summary>
    Public Shared Function TiposValorizacaoAcertoGet() As DataTable
        Dim oReturn As New DataTable

        oReturn = New DataTable
        With oReturn
            .Columns.Add("Código", GetType(Integer))
            .Columns.Add("Nome", GetType(String))
            .Rows.Add({0, "Preço Custo Médio"})
            .Rows.Add({1, "Ultimo Pr.Compra Liquido"})
        End With

        Return oReturn
    End Function

#End Region

#Region "InvContManuais"

    ''' <summary>
    ''' Existence check for the manual counts table, paired with InventarioContManuaisCreate.
    ''' </summary>
    Public Shared Function InventarioContManuaisExists() As Boolean
        Dim oReturn As Boolean

        oReturn = False
        oReturn = TableExists("isiPicking5_InventarioContManuais")
        Return oReturn
    End Function
    ''' <summary>
    ''' Manual counts, one row per counted line; the count header (IdContagem, Origem, Armazem, DataHora,
    ''' Estado, Descricao) is repeated on each of its lines.
    ''' </summary>
    Public Shared Sub InventarioContManuaisCreate()
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "CREATE TABLE [dbo].[isiPicking5_InventarioContManuais]( " & vbCrLf
            oSqlStr += "    [Id]                [Int] IDENTITY(1, 1) Not NULL, " & vbCrLf
            ' IdContagem groups the lines of one count and is not an identity. The caller supplies
            ' it, for example from InventarioContManuaisLastIdGet.
            oSqlStr += "    [IdContagem]        [Int] Not NULL, " & vbCrLf
            oSqlStr += "    [Origem]            [nvarchar](20) NULL, " & vbCrLf
            oSqlStr += "    [Armazem]           [nvarchar](6) NULL, " & vbCrLf
            oSqlStr += "    [DataHora]          [DateTime] NULL, " & vbCrLf
            oSqlStr += "    [Estado]            [Int] NULL, " & vbCrLf
            oSqlStr += "    [Descricao]         [nvarchar](100) NULL, " & vbCrLf
            oSqlStr += "    [Artigo]            [nvarchar](15) NULL, " & vbCrLf
            oSqlStr += "    [Lote]              [nvarchar](16) NULL, " & vbCrLf
            oSqlStr += "    [Contagem]          [money] NULL, " & vbCrLf
            oSqlStr += "    [Unidade]           [nvarchar](5) NULL, " & vbCrLf
            oSqlStr += "    [DataHoraLinha]     [DateTime] NULL, " & vbCrLf
            oSqlStr += "    [Existencia]        [money] NULL, " & vbCrLf
            oSqlStr += "    [EmExpedicao]       [money] NULL, " & vbCrLf
            oSqlStr += "    [ContagemFinal]     [money] NULL, " & vbCrLf
            oSqlStr += " Constraint [PK_isiPicking5_InventarioContManuais] PRIMARY KEY CLUSTERED  " & vbCrLf
            oSqlStr += "( " & vbCrLf
            oSqlStr += "	[Id] Asc " & vbCrLf
            oSqlStr += ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            oSqlStr += ") ON [PRIMARY] " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' One row whose LastIdContagem is the highest manual count id (NULL while there is none).
    ''' </summary>
    Public Shared Function InventarioContManuaisLastIdGet() As DataTable
        ' MAX always returns exactly one row. On an empty table its value is DBNull, so a caller
        ' must handle that, for example with NotNull(row(0), 0).
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        ' Example: stored counts 1, 2 and 7 give 7. Gaps are not filled.
        oSqlStr += "SELECT   MAX([IdContagem]) AS LastIdContagem " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioContManuais]  " & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Adds one line of a manual count, binding every value as a parameter, and returns the new
    ''' row's identity in NewId. The header fields are passed again with each line of the same
    ''' count.
    ''' </summary>
    Public Shared Sub InventarioContManuaisAddLine(IdContagem As Integer, Origem As String, Armazem As String, DataHora As Date, Estado As Integer, Descricao As String,
                                                   Artigo As String, Lote As String, Contagem As Double, Unidade As String, DataHoraLinha As Date,
                                                   Existencia As Double, EmExpedicao As Double, ContagemFinal As Double, ByRef NewId As Long)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "INSERT INTO [dbo].[isiPicking5_InventarioContManuais]  " & vbCrLf
            oSqlStr += "      ([IdContagem], [Origem], [Armazem], [DataHora], [Estado], [Descricao], [Artigo], [Lote]  " & vbCrLf
            oSqlStr += "      ,[Contagem], [Unidade], [DataHoraLinha], [Existencia], [EmExpedicao], [ContagemFinal])  " & vbCrLf
            oSqlStr += "VALUES  " & vbCrLf
            oSqlStr += "      (@IdContagem, @Origem, @Armazem, @DataHora, @Estado, @Descricao, @Artigo, @Lote  " & vbCrLf
            oSqlStr += "      ,@Contagem, @Unidade, @DataHoraLinha, @Existencia, @EmExpedicao, @ContagemFinal)  " & vbCrLf
            oSqlStr += "; SELECT SCOPE_IDENTITY()"

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    ' Numbers and dates are bound with their own types, so no text conversion or
                    ' culture affects them.
                    oCmd.Parameters.AddWithValue("@IdContagem", IdContagem)
                    oCmd.Parameters.AddWithValue("@Origem", If(Origem, String.Empty))
                    oCmd.Parameters.AddWithValue("@Armazem", If(Armazem, String.Empty))
                    ' DataHora and DataHoraLinha are Date values. A default Date, year 1, is
                    ' earlier than the datetime column accepts, so SQL Server rejects it.
                    oCmd.Parameters.AddWithValue("@DataHora", DataHora)
                    oCmd.Parameters.AddWithValue("@Estado", Estado)
                    oCmd.Parameters.AddWithValue("@Descricao", If(Descricao, String.Empty))
                    oCmd.Parameters.AddWithValue("@Artigo", If(Artigo, String.Empty))
                    oCmd.Parameters.AddWithValue("@Lote", If(Lote, String.Empty))
                    oCmd.Parameters.AddWithValue("@Contagem", Contagem)
                    oCmd.Parameters.AddWithValue("@Unidade", If(Unidade, String.Empty))
                    oCmd.Parameters.AddWithValue("@DataHoraLinha", DataHoraLinha)
                    oCmd.Parameters.AddWithValue("@Existencia", Existencia)
                    oCmd.Parameters.AddWithValue("@EmExpedicao", EmExpedicao)
                    oCmd.Parameters.AddWithValue("@ContagemFinal", ContagemFinal)
                    oCn.Open()
                    ' ExecuteScalar returns the identity as a decimal, and the assignment converts
                    ' it to Long.
                    NewId = oCmd.ExecuteScalar
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Existence check for the table that links manual counts to preparations.
    ''' </summary>
    Public Shared Function InventarioContManuaisIntegracaoExists() As Boolean
        Dim oReturn As Boolean

        oReturn = False
        oReturn = TableExists("isiPicking5_InventarioContManuaisIntegracao")
        Return oReturn
    End Function
    ''' <summary>
    ''' Which manual count (IdContagem) went into which preparation, and when.
    ''' </summary>
    Public Shared Sub InventarioContManuaisIntegracaoCreate()
        ' Errors are swallowed, so calling this when the table exists does nothing.
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "CREATE TABLE [dbo].[isiPicking5_InventarioContManuaisIntegracao]( " & vbCrLf
            oSqlStr += "    [Id]                [Int] IDENTITY(1, 1) Not NULL, " & vbCrLf
            ' Nothing in this table stops the same IdContagem from being recorded more than once.
            oSqlStr += "    [IdContagem]        [Int] Not NULL, " & vbCrLf
            oSqlStr += "    [Preparacao_Id]     [Int] NULL, " & vbCrLf
            oSqlStr += "    [DataIntegracao]    [DateTime] NULL, " & vbCrLf
            oSqlStr += " Constraint [PK_isiPicking5_InventarioContManuaisIntegracao] PRIMARY KEY CLUSTERED  " & vbCrLf
            oSqlStr += "( " & vbCrLf
            oSqlStr += "	[Id] Asc " & vbCrLf
            oSqlStr += ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            oSqlStr += ") ON [PRIMARY] " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "InvContObservacoes"

    ''' <summary>
    ''' Existence check for the notes table, paired with InventarioContObservacoesCreate.
    ''' </summary>
    Public Shared Function InventarioContObservacoesExists() As Boolean
        Dim oReturn As Boolean

        oReturn = False
        oReturn = TableExists("isiPicking5_InventarioContObservacoes")
        Return oReturn
    End Function
    ''' <summary>
    ''' Notes on count lines: Origem says which kind of count the line belongs to, LinhaId its line.
    ''' </summary>
    Public Shared Sub InventarioContObservacoesCreate()
        ' Observacoes is nvarchar(MAX), so note length is not capped here. LinhaId is bigint and
        ' matches the Long that InventarioContObservacoesInsert takes.
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "CREATE TABLE [dbo].[isiPicking5_InventarioContObservacoes]( " & vbCrLf
            oSqlStr += "    [Id]                [Int] IDENTITY(1, 1) Not NULL, " & vbCrLf
            oSqlStr += "    [Origem]            [nvarchar](20) NULL, " & vbCrLf
            oSqlStr += "    [LinhaId]           [bigint] NULL, " & vbCrLf
            oSqlStr += "    [Observacoes]       [nvarchar](MAX) NULL, " & vbCrLf
            oSqlStr += " Constraint [PK_isiPicking5_InventarioContObservacoes] PRIMARY KEY CLUSTERED  " & vbCrLf
            oSqlStr += "( " & vbCrLf
            oSqlStr += "	[Id] Asc " & vbCrLf
            oSqlStr += ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] " & vbCrLf
            oSqlStr += ") ON [PRIMARY] " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Notes on count lines (Id, Origem, LinhaId, Observacoes).
    ''' </summary>
    Public Shared Function InventarioContObservacoesGenericQuery(ByVal Where As String, ByVal Order As String, ParamArray Parametros() As SqlParameter) As DataTable
        ' Where, Order and Parametros follow the same rules as InventarioPrepHdrGenericQuery. For
        ' example, Where "Origem=@o AND LinhaId=@l" finds the notes of one line.
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    * " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioContObservacoes]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    ' New SqlParameter objects are needed on each call, because a parameter cannot
                    ' belong to two collections.
                    oDa.SelectCommand.Parameters.AddRange(Parametros)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Adds a note and returns its identity in NewId. A Nothing Origem or Observacoes is stored as
    ''' an empty string.
    ''' </summary>
    Public Shared Sub InventarioContObservacoesInsert(Origem As String, LinhaId As Long, Observacoes As String, ByRef NewId As Long)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "INSERT INTO [dbo].[isiPicking5_InventarioContObservacoes] ([Origem], [LinhaId], [Observacoes])  " & vbCrLf
            oSqlStr += "VALUES (@Origem, @LinhaId, @Observacoes)  " & vbCrLf
            oSqlStr += "; SELECT SCOPE_IDENTITY()"

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@Origem", If(Origem, String.Empty))
                    oCmd.Parameters.AddWithValue("@LinhaId", LinhaId)
                    oCmd.Parameters.AddWithValue("@Observacoes", If(Observacoes, String.Empty))
                    oCn.Open()
                    ' The identity comes back as a decimal and is converted to Long.
                    NewId = oCmd.ExecuteScalar
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the text of one note by Id. An Id that matches nothing changes nothing and raises
    ''' no error.
    ''' </summary>
    Public Shared Sub InventarioContObservacoesUpdate(Id As Integer, Observacoes As String)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "UPDATE [isiPicking5_InventarioContObservacoes] SET [Observacoes] = @Observacoes WHERE [Id] = @Id " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@Observacoes", If(Observacoes, String.Empty))
                    oCmd.Parameters.AddWithValue("@Id", Id)
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Deletes one note by Id. An Id that matches nothing is not an error.
    ''' </summary>
    Public Shared Sub InventarioContObservacoesDelete(Id As Integer)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "DELETE FROM [isiPicking5_InventarioContObservacoes] WHERE [Id] = @Id " & vbCrLf

            Using oCn As New SqlConnection(ConnectionString)
                Using oCmd As New SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@Id", Id)
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Light"

    ''' <summary>
    ''' Reads the article table directly with Where and Order pasted in. The same pattern repeats in
    ''' every reader in this region.
    ''' </summary>
    Public Shared Function ArtigosGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    * " & vbCrLf
        oSqlStr += "FROM   [ARTIGOS]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Reads the article-per-warehouse stock table. CreatePreparacao takes its quantities and
    ''' values from this same table.
    ''' </summary>
    Public Shared Function ArtigosArmazensGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    * " & vbCrLf
        oSqlStr += "FROM   [ARTARM]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function

    ''' <summary>
    ''' Serial numbers in stock, one row per number and warehouse (ARTIGO, ARMAZEM, NUMSER).
    ''' </summary>
    Public Shared Function ArtigosNumSeriesExistGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        ' Reads the serial-number stock table that CreatePreparacao joins as ANS.
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    * " & vbCrLf
        oSqlStr += "FROM   [NSEREXIS]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Lots per warehouse (ARTIGO, ARMAZEM, CODLOTE, VOSSLOTE); stock = QTDINICI - QTDSID.
    ''' </summary>
    Public Shared Function ArtigosLotesExistGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        ' Reads the lot table that CreatePreparacao joins as ALT.
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    * " & vbCrLf
        oSqlStr += "FROM   [ARTLOT]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' One row whose EmExpedicao is the quantity of the article already picked in the warehouse for
    ''' shipping: picked lines of picking documents still open (Estado 0) that are not counts (TpMov A/I).
    ''' NULL when there is none.
    ''' </summary>
    Public Shared Function GestArmExistenciaEmExpedicao(ByVal Artigo As String, ByVal Armazem As String) As DataTable
        ' Parameters carry the article and warehouse, so those values need no quoting. The SUM
        ' treats a missing picked quantity as 0.
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT   SUM(COALESCE(LN.[Qtd_Pic],0)) AS EmExpedicao " & vbCrLf
        oSqlStr += "FROM     [isiPicking5_DocLin] AS LN  " & vbCrLf
        oSqlStr += "             INNER JOIN [isiPicking5_DocCab] AS CB  " & vbCrLf
        oSqlStr += "                 ON CB.Pic_Id = LN.Pic_Id  " & vbCrLf
        ' NOT IN against a NULL TpMov would be unknown and drop the row. COALESCE makes documents
        ' without a TpMov count as shipping documents.
        oSqlStr += "WHERE    CB.[Estado] = 0 AND COALESCE(CB.[TpMov],'') NOT IN ('A','I')  " & vbCrLf
        oSqlStr += "         AND LN.[Artigo] = @Artigo AND LN.[Armazem] = @Armazem " & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.SelectCommand.Parameters.AddWithValue("@Artigo", If(Artigo, String.Empty))
                    oDa.SelectCommand.Parameters.AddWithValue("@Armazem", If(Armazem, String.Empty))
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function

    ''' <summary>
    ''' Returns only code and name, aliased for display as Código and Nome.
    ''' </summary>
    Public Shared Function ArtigosLightGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    CODIGO AS [Código], NOME AS [Nome] " & vbCrLf
        oSqlStr += "FROM   [ARTIGOS]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Warehouse code and name for selection lists, using the same Código and Nome aliases as the
    ''' article list.
    ''' </summary>
    Public Shared Function ArmazensLightGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    CODIGO AS [Código], NOME AS [Nome] " & vbCrLf
        oSqlStr += "FROM   [ARMAZENS]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Groups, families and subfamilies share the Código and Descrição aliases, so one control
    ''' setup serves all three.
    ''' </summary>
    Public Shared Function GruposLightGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    COD AS [Código], DESCR AS [Descrição] " & vbCrLf
        oSqlStr += "FROM   [GRUPOS]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    Public Shared Function FamiliasLightGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    COD AS [Código], DESCR AS [Descrição] " & vbCrLf
        oSqlStr += "FROM   [FAMILIA]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    Public Shared Function SubFamiliasLightGenericQuery(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    COD AS [Código], DESCR AS [Descrição] " & vbCrLf
        oSqlStr += "FROM   [SUBFAMIL]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' The Código column holds the bare code to store, and Nome shows code and description
    ''' together.
    ''' </summary>
    Public Shared Function TiposDocumentosLightGenericQueryCombos(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        ' If DESCR is NULL, the whole Nome is NULL under SQL Server's default NULL concatenation
        ' rule.
        oSqlStr += "SELECT    CODIGO AS [Código], CODIGO + ' - ' + DESCR AS [Nome] " & vbCrLf
        oSqlStr += "FROM   [TPDOC]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Series for selection lists. Código holds the numeric series, the value InventarioParamSave
    ''' writes to the Serie columns.
    ''' </summary>
    Public Shared Function SeriesLightGenericQueryCombos(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        ' SERIE is converted to text first. With a number on the left, + would try to add and fail
        ' to convert ' - '.
        oSqlStr += "SELECT    SERIE AS [Código], CONVERT(NVARCHAR(3),SERIE) + ' - ' + DESCR AS [Nome] " & vbCrLf
        oSqlStr += "FROM   [NOMSERIE]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Sectors for selection lists. The code fills the Sector parameters, which are nvarchar(3).
    ''' </summary>
    Public Shared Function SectoresLightGenericQueryCombos(ByVal Where As String, ByVal Order As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT    CODIGO AS [Código], CODIGO + ' - ' + DESCR AS [Nome] " & vbCrLf
        oSqlStr += "FROM   [SECTORES]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function

#End Region

End Class
