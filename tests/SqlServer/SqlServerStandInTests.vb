' Tests of the SQL Server stand-in through the real System.Data.SqlClient: each T-SQL form the project sends.
Public Class SqlServerStandInTests

    Private Shared Function Open(catalog As String) As Data.SqlClient.SqlConnection
        Open = New Data.SqlClient.SqlConnection(SqlStandIn.ConnectionString(catalog))
        Open.Open()
    End Function

    Private Shared Function Cmd(cn As Data.SqlClient.SqlConnection, sql As String, pars() As Object) As Data.SqlClient.SqlCommand
        Dim c As New Data.SqlClient.SqlCommand(sql, cn)
        For i As Integer = 0 To pars.Length - 2 Step 2
            c.Parameters.AddWithValue(CStr(pars(i)), pars(i + 1))
        Next
        Return c
    End Function

    ''' <summary>
    ''' Fills a DataTable through an adapter. Because the connection is already open, Fill leaves it
    ''' open for the next statement.
    ''' </summary>
    Private Shared Function Query(cn As Data.SqlClient.SqlConnection, sql As String, ParamArray pars() As Object) As DataTable
        Dim dt As New DataTable()
        Using da As New Data.SqlClient.SqlDataAdapter(Cmd(cn, sql, pars))
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Returns the rows-affected count that ExecuteNonQuery reports.
    ''' </summary>
    Private Shared Function Exec(cn As Data.SqlClient.SqlConnection, sql As String, ParamArray pars() As Object) As Integer
        Return Cmd(cn, sql, pars).ExecuteNonQuery()
    End Function

    ''' <summary>
    ''' Returns the first column of the first row the batch produces.
    ''' </summary>
    Private Shared Function Scalar(cn As Data.SqlClient.SqlConnection, sql As String, ParamArray pars() As Object) As Object
        Return Cmd(cn, sql, pars).ExecuteScalar()
    End Function

    Private Shared Sub Eq(expected As Object, actual As Object)
        Xunit.Assert.Equal(expected, actual)
    End Sub

    Private Shared Sub Ok(condition As Boolean)
        Xunit.Assert.True(condition)
    End Sub

    <Xunit.Fact>
    Public Sub CreateInsertSelectUpdateWithParameters()
        ' Each test gets its own catalog, so tables made here never collide with another test's.
        Using cn = Open(SqlStandIn.NewCatalog(False))
            ' Scripted DDL with constraint, WITH options and filegroup clauses must be accepted as
            ' it stands.
            Exec(cn, "CREATE TABLE [dbo].[Artigo]([Id] [int] IDENTITY(1,1) NOT NULL, [Codigo] [nvarchar](15) NOT NULL, [Preco] [money] NULL, [Qtd] [float] NULL, [Data] [datetime] NULL, [Ativo] [bit] NULL, " &
                 "CONSTRAINT [PK_Artigo] PRIMARY KEY CLUSTERED ([Id] ASC) WITH (PAD_INDEX = OFF, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]) ON [PRIMARY]")
            ' Exec returns 1 for one row. The parameters arrive as money, float, datetime and bit
            ' because they are passed as Decimal, Double, DateTime and Boolean.
            Eq(1, Exec(cn, "INSERT INTO [dbo].[Artigo] ([Codigo],[Preco],[Qtd],[Data],[Ativo]) VALUES (@c, @p, @q, @d, @a)",
                                       "@c", "A1", "@p", 12.34D, "@q", 2.5, "@d", New DateTime(2024, 12, 25, 10, 30, 0), "@a", True))
            ' An unqualified name and an N'' literal reach the same table as [dbo].[Artigo].
            Exec(cn, "INSERT INTO Artigo (Codigo) VALUES (N'B2')")
            ' "b2" matches the stored 'B2', because text compares case-insensitively, so one row
            ' is updated.
            Eq(1, Exec(cn, "UPDATE Artigo SET Qtd = 7 WHERE Codigo = @c", "@c", "b2"))
            Dim dt = Query(cn, "SELECT Id, Codigo, Preco, Qtd, Data, Ativo FROM Artigo ORDER BY Id")
            Eq(2, dt.Rows.Count)
            ' ItemArray is compared element by element, so each column must come back with its
            ' .NET type: Int32 1 from IDENTITY(1,1), String, Decimal, Double, DateTime and
            ' Boolean.
            Eq(New Object() {1, "A1", 12.34D, 2.5, New DateTime(2024, 12, 25, 10, 30, 0), True}, dt.Rows(0).ItemArray)
            ' Preco was not given for B2, so it is NULL and reads as DBNull.
            Ok(IsDBNull(dt.Rows(1)("Preco")))
            ' The integer 7 stored in a float column comes back as Double 7.0.
            Eq(7.0, dt.Rows(1)("Qtd"))
            ' two result sets in one batch
            Using r = Cmd(cn, "SELECT COUNT(*) AS N FROM Artigo; SELECT Codigo FROM Artigo WHERE Id = 2", {}).ExecuteReader()
                ' COUNT(*) must be an Int32, or GetInt32 throws.
                Ok(r.Read() AndAlso r.GetInt32(0) = 2)
                ' NextResult moves to the second SELECT. Codigo keeps the case it was stored with.
                Ok(r.NextResult() AndAlso r.Read() AndAlso r.GetString(0) = "B2")
            End Using
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub ExpressionsOfTheProject()
        Using cn = Open(SqlStandIn.NewCatalog(False))
            ' Bracketed and bare identifiers must both parse.
            Exec(cn, "CREATE TABLE [TPDOC]([CODIGO] [nvarchar](5) NOT NULL, [DESCR] [nvarchar](50) NULL, [AREAG] [int] NULL, [ENTIDADE] [int] NULL)")
            Exec(cn, "CREATE TABLE NOMSERIE (SERIE numeric(18, 0) NOT NULL, DESCR nvarchar(50) NULL, TIPODOC nvarchar(5) NULL, ENTVIGOR datetime NULL)")
            Exec(cn, "INSERT INTO TPDOC (CODIGO, DESCR, AREAG, ENTIDADE) VALUES ('FT', 'Fatura', 1, 2), ('GR', 'Guia', 4, 1), ('NC', NULL, 5, 4)")
            ' With no column list the values follow column order. Both CONVERT(..., 102) and a
            ' plain '2023-01-02' string fill the datetime column.
            Exec(cn, "INSERT INTO NOMSERIE VALUES (1, N'Série 1', N'FT', CONVERT(DATETIME, '2024-12-25 00:00:00', 102)), (2, 'Outra', 'ft', '2023-01-02')")
            ' TOP, N'', ORDER BY .. DESC, CONVERT(DATETIME, .., 102)
            Dim dt = Query(cn, "SELECT TOP 1 * FROM NOMSERIE WHERE (ENTVIGOR <= CONVERT(DATETIME, '2025-01-01 00:00:00', 102)) AND TIPODOC = N'FT' ORDER BY ENTVIGOR DESC")
            ' Both rows pass the filter, since 'ft' equals N'FT' and both dates fall before
            ' 2025-01-01. DESC puts 2024-12-25 ahead of 2023-01-02, and TOP 1 keeps only that row.
            Eq(1, dt.Rows.Count)
            Eq(New DateTime(2024, 12, 25), dt.Rows(0)("ENTVIGOR"))
            ' text compares case-insensitively, ignoring trailing spaces; dates as dates
            Eq(1, Query(cn, "SELECT * FROM NOMSERIE WHERE DESCR = 'SÉRIE 1 ' AND ENTVIGOR = '2024-12-25' AND TIPODOC = @t", "@t", "ft").Rows.Count)
            ' CONVERT / CAST with + concatenation; + adds numbers; NULL propagates
            dt = Query(cn, "SELECT SERIE AS [Código], CONVERT(NVARCHAR(3),SERIE) + ' - ' + DESCR AS [Nome] FROM [NOMSERIE] ORDER BY [Código]")
            ' The numeric SERIE 1 becomes '1' and joins the text, giving "1 - Série 1".
            Eq("1 - Série 1", dt.Rows(0)("Nome"))
            dt = Query(cn, "SELECT CODIGO + ' - ' + DESCR AS [Nome], CAST(AREAG AS nvarchar(3)) + '/' + CAST(ENTIDADE AS nvarchar(3)) AS K, AREAG + ENTIDADE AS S FROM [TPDOC] WHERE (AREAG <= 4) AND (ENTIDADE in (1,2)) ORDER BY CODIGO")
            ' FT (1, 2) and GR (4, 1) pass the filter, while NC (AREAG 5) fails AREAG <= 4. FT
            ' sorts first, with K "1/2" and S = 1 + 2 = 3 as an Int32.
            Eq(New Object() {"FT - Fatura", "1/2", 3}, dt.Rows(0).ItemArray)
            dt = Query(cn, "SELECT CODIGO + ' - ' + DESCR AS N, ISNULL(DESCR, 'x') AS I, COALESCE(DESCR, CODIGO) AS C, LEFT(CODIGO,1) AS L, RIGHT(CODIGO, 1) AS R, LEN(CODIGO) AS LN, " &
                            "CASE WHEN AREAG > 4 THEN 'alto' ELSE 'baixo' END AS Nivel, (SELECT COUNT(*) FROM NOMSERIE WHERE TIPODOC = TPDOC.CODIGO) AS Series FROM TPDOC WHERE CODIGO = 'nc'")
            ' The NC row is matched by 'nc' case-insensitively. Its DESCR is NULL, so N is NULL,
            ' ISNULL gives 'x' and COALESCE falls through to 'NC'. LEFT, RIGHT and LEN give 'N',
            ' 'C' and 2. AREAG 5 > 4 gives 'alto', and the correlated count finds no NOMSERIE row
            ' with TIPODOC 'NC', giving 0.
            Eq(New Object() {DBNull.Value, "x", "NC", "N", "C", 2, "alto", 0}, dt.Rows(0).ItemArray)
            ' an empty result still types its computed columns
            Eq(GetType(String), Query(cn, "SELECT CAST(AREAG AS nvarchar(3)) + '/' AS K FROM TPDOC WHERE 1 = 0").Columns(0).DataType)
            ' GETDATE / SYSDATETIME
            Ok(Math.Abs((CDate(Scalar(cn, "SELECT GETDATE()")) - DateTime.Now).TotalMinutes) < 2)
            Exec(cn, "UPDATE NOMSERIE SET ENTVIGOR = SYSDATETIME() WHERE SERIE = 2")
            ' Row 1 still holds 2024-12-25, so only row 2, just set to the current time, is later
            ' than the converted parameter.
            Eq(1, Query(cn, "SELECT SERIE FROM NOMSERIE WHERE ENTVIGOR > CONVERT(DATETIME, @d, 102)", "@d", "2024-12-26 00:00:00").Rows.Count)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub IdentityTruncateAndSchema()
        Using cn = Open(SqlStandIn.NewCatalog(False))
            Exec(cn, "CREATE TABLE [dbo].[isiPicking5_Log]([Id] [int] IDENTITY(1,1) NOT NULL, [Tipo] [int] NULL, [DataHora] [datetime] NULL, [Mensagem] [nvarchar](max) NULL) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]")
            ' ExecuteScalar returns the value of the trailing SELECT. CInt turns the
            ' SCOPE_IDENTITY value into an Integer for the comparison.
            Eq(1, CInt(Scalar(cn, "INSERT INTO [dbo].[isiPicking5_Log] ([Tipo],[DataHora],[Mensagem]) VALUES (1, GETDATE(), N'um') ; SELECT SCOPE_IDENTITY()")))
            ' The two statements are separated only by a space, with no semicolon, and must still
            ' run as two.
            Eq(2, CInt(Scalar(cn, "INSERT INTO isiPicking5_Log (Tipo, Mensagem) VALUES (2, 'dois') SELECT SCOPE_IDENTITY()")))
            ' Truncating resets the identity, so the next insert gets 1 again.
            Exec(cn, "truncate table isiPicking5_Log ")
            Eq(1, CInt(Scalar(cn, "INSERT INTO isiPicking5_Log (Tipo) VALUES (3); SELECT SCOPE_IDENTITY()")))
            ' INFORMATION_SCHEMA (mixed-case names) and GetSchema("Tables") with restrictions
            Eq(1, Scalar(cn, "Select count(Table_Name) FROM INFORMATION_SCHEMA.TABLES where (Table_Type='BASE TABLE') and (Table_Name='ISIPICKING5_LOG') "))
            ' Table and column names match regardless of case. DATA_TYPE is 'nvarchar' even for
            ' nvarchar(max).
            Eq("nvarchar", Scalar(cn, "SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'isiPicking5_Log' AND COLUMN_NAME = 'mensagem'"))
            ' The restrictions are catalog, schema, table name and table type, and Nothing leaves
            ' that part unfiltered.
            Eq(1, cn.GetSchema("Tables", {Nothing, Nothing, "isiPicking5_Log", Nothing}).Rows.Count)
            Eq(0, cn.GetSchema("Tables", {Nothing, Nothing, "Nada", Nothing}).Rows.Count)
            ' ALTER TABLE ADD with DEFAULT guarded by COL_LENGTH; OBJECT_ID
            For k As Integer = 1 To 2
                ' On the second pass COL_LENGTH is no longer NULL, so the ALTER is skipped.
                ' Without the guard, adding the column twice would fail.
                Exec(cn, "IF COL_LENGTH('dbo.isiPicking5_Log', 'Terminal') IS NULL ALTER TABLE [dbo].[isiPicking5_Log] ADD [Terminal] [int] NOT NULL CONSTRAINT [DF_Log_Terminal] DEFAULT ((0))")
            Next
            Exec(cn, "IF OBJECT_ID('dbo.isiPicking5_Log') IS NOT NULL INSERT INTO isiPicking5_Log (Tipo) VALUES (4)")
            Dim dt = Query(cn, "SELECT Terminal, Tipo FROM isiPicking5_Log ORDER BY Id")
            ' After the truncate the rows are Id 1 (Tipo 3) and Id 2 (Tipo 4). Terminal is 0 in
            ' both because of the DEFAULT.
            Eq(New Object() {0, 4}, dt.Rows(1).ItemArray)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub TransactionsErrorsAndLogin()
        Using cn = Open(SqlStandIn.NewCatalog(False))
            Exec(cn, "CREATE TABLE T (Id int NOT NULL PRIMARY KEY, Nome nvarchar(20) NULL)")
            ' A named transaction. Rolling it back must discard Id 1.
            Using tr = cn.BeginTransaction("DeleteInventário")
                ' The command is given the transaction. SqlClient requires this while the
                ' connection has one pending.
                Call New Data.SqlClient.SqlCommand("INSERT INTO T (Id, Nome) VALUES (1, 'a')", cn, tr).ExecuteNonQuery()
                tr.Rollback()
            End Using
            Using tr = cn.BeginTransaction()
                Call New Data.SqlClient.SqlCommand("INSERT INTO T (Id, Nome) VALUES (2, 'b')", cn, tr).ExecuteNonQuery()
                tr.Commit()
            End Using
            ' A sum of 2 shows that only the committed row remains.
            Eq(2, Scalar(cn, "SELECT SUM(Id) FROM T"))
            ' Mono's SqlException.Message repeats the server's text, so check Errors(0)
            Dim ex = Xunit.Assert.Throws(Of Data.SqlClient.SqlException)(Sub() Exec(cn, "SELECT * FROM Nada"))
            Eq("Invalid object name 'Nada'.", ex.Errors(0).Message)
            ' A second Id 2 breaks the primary key. 2627 is SQL Server's number for that
            ' violation.
            ex = Xunit.Assert.Throws(Of Data.SqlClient.SqlException)(Sub() Exec(cn, "INSERT INTO T (Id) VALUES (2)"))
            Eq(2627, ex.Number)
            ' The failed insert left the table at one row.
            Eq(1, Query(cn, "SELECT * FROM T").Rows.Count)
        End Using
        ' 4060 is transient for SqlClient, which retries after 10 s unless ConnectRetryCount=0
        Dim login = Xunit.Assert.Throws(Of Data.SqlClient.SqlException)(Sub() Call New Data.SqlClient.SqlConnection(SqlStandIn.ConnectionString("NaoExiste") & ";ConnectRetryCount=0").Open())
        ' A catalog that does not exist fails at login with error 4060 and this text.
        Eq("Cannot open database ""NaoExiste"" requested by the login. The login failed.", login.Errors(0).Message)
    End Sub

    <Xunit.Fact>
    Public Sub TempTableBatchWithVariablesAndIf()
        Using cn = Open(SqlStandIn.NewCatalog(False))
            Exec(cn, "CREATE TABLE ARTARM (ARTIGO nvarchar(9), ARMAZEM nvarchar(6), EXISTENC float, VLREXIST money)")
            Exec(cn, "CREATE TABLE Lns (Id int IDENTITY(1,1) NOT NULL, ARTIGO nvarchar(9), ARMAZEM nvarchar(6), Pcm money, Exist money, Dt datetime)")
            ' Warehouse 'M1' is matched below by 'm1', because text compares case-insensitively.
            Exec(cn, "INSERT INTO ARTARM VALUES ('A1', 'M1', 4, 10), ('a2', 'M1', 0, 0)")
            ' The batch fills #Temp with A1 at price 10/4 = 2.5 and a2 at price 0 through the
            ' CASE. Several statements have no separator. On the first run @QUANTOS is 0, so both
            ' rows go into Lns, #Temp is emptied and the SELECT returns nothing. On a later run
            ' the matches already exist, so the ELSE branch returns them.
            Dim sql = "CREATE TABLE #Temp (ARTIGO NVARCHAR(15), ARMAZEM NVARCHAR(6), PRCCTMED MONEY, EXISTENC Decimal(18,4)) ; SET NOCOUNT ON ; " &
                "INSERT INTO #Temp SELECT ARM.ARTIGO, ARM.ARMAZEM, CASE WHEN ARM.EXISTENC <> 0 THEN convert(MONEY, ARM.VLREXIST / ARM.EXISTENC) ELSE convert(MONEY,0) END, ARM.EXISTENC FROM [ARTARM] As ARM WHERE ARM.ARMAZEM='m1' ; " &
                "DECLARE @QUANTOS INTEGER SELECT @QUANTOS = COUNT(0) FROM #Temp AS T1 INNER JOIN Lns t2 On t2.ARTIGO = t1.ARTIGO And T2.ARMAZEM = T1.ARMAZEM " &
                "If (@QUANTOS=0) BEGIN INSERT INTO [Lns] (ARTIGO, ARMAZEM, Pcm, Exist, Dt) SELECT ARTIGO, ARMAZEM, PRCCTMED, EXISTENC, CONVERT(DATETIME, @dt, 102) FROM #Temp DELETE FROM #Temp SELECT T1.ARTIGO FROM #Temp AS T1 END " &
                "ELSE BEGIN SELECT T1.ARTIGO FROM #Temp AS T1 INNER JOIN Lns t2 On t2.ARTIGO = t1.ARTIGO END ; If (OBJECT_ID('tempdb..#Temp') IS NOT NULL) BEGIN DROP TABLE #Temp END"
            Eq(0, Query(cn, sql, "@dt", "2024-12-31 00:00:00").Rows.Count)
            ' 'A1' sorts before 'a2'.
            Dim lns = Query(cn, "SELECT * FROM Lns ORDER BY ARTIGO")
            Eq(2.5D, CDec(lns.Rows(0)("Pcm")))
            ' Row 1 is a2, whose Dt came from @dt through CONVERT style 102.
            Eq(New DateTime(2024, 12, 31), lns.Rows(1)("Dt"))
            ' second run: the duplicates come back, nothing is inserted
            Eq(2, Query(cn, sql, "@dt", "2024-12-31 00:00:00").Rows.Count)
            ' The second run inserted nothing, so Lns still holds two rows.
            Eq(2, Query(cn, "SELECT * FROM Lns").Rows.Count)
            ' For A1, @C is 1, so the ELSE branch runs and Exist becomes COALESCE(4, 0) + 1.5 =
            ' 5.5.
            Exec(cn, "DECLARE @C INT ; SELECT @C = COUNT(0) FROM Lns WHERE ARTIGO = @a ; SELECT @C = COALESCE(@C,0) ; IF(@C=0) BEGIN INSERT INTO Lns (ARTIGO) VALUES (@a) END ELSE BEGIN UPDATE Lns SET Exist = COALESCE(Exist,0) + 1.5 WHERE ARTIGO = @a END", "@a", "A1")
            Eq(5.5D, CDec(Scalar(cn, "SELECT Exist FROM Lns WHERE ARTIGO = 'A1'")))
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub AdapterWritesBackThroughCommandBuilder()
        Using cn = Open(SqlStandIn.NewCatalog(False))
            ' A two-column key. The command builder needs this key information to build UPDATE
            ' statements.
            Exec(cn, "CREATE TABLE [dbo].[U]([CodUtil] [nvarchar](15) NOT NULL, [Codigo] [nvarchar](6) NOT NULL, [Valor] [int] NULL, CONSTRAINT [PK_U] PRIMARY KEY CLUSTERED ([CodUtil] ASC, [Codigo] ASC)) ON [PRIMARY]")
            Exec(cn, "INSERT INTO U VALUES (N'ana', N'M1', 0)")
            Using da As New Data.SqlClient.SqlDataAdapter("SELECT CodUtil, Codigo, Valor FROM U WHERE (CodUtil = N'ana')", cn)
                ' Builds the INSERT and UPDATE commands from the SELECT's columns and key
                ' metadata.
                Dim cb As New Data.SqlClient.SqlCommandBuilder(da)
                Dim dt As New DataTable()
                da.Fill(dt)
                dt.Rows(0)("Valor") = 1
                dt.Rows.Add("ana", "M2", 5)
                ' One modified row plus one added row gives 2.
                Eq(2, da.Update(dt))
            End Using
            ' 1 + 5 = 6 shows that both changes reached the table.
            Eq(6, Scalar(cn, "SELECT SUM(Valor) FROM U"))
        End Using
    End Sub
End Class
