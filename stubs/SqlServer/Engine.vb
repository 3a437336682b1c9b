' SQL Server stand-in: the engine. One EngineSession per client connection runs the rewritten statements on the
' catalog's SQLite file (Mono.Data.Sqlite), keeps T-SQL variables, IF/BEGIN/END, transactions, and types the results.

Public Module Engine
    Public DataDir As String = "."
    Private ReadOnly catalogLock As New Object()
    Private registered As Boolean

    Public Function FormatDate(d As DateTime) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function

    Private ReadOnly DateFormats As String() = {
        "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss.FFFFFFF",
        "yyyy-M-d H:m:s.FFFFFFF", "yyyy-M-d H:m:s", "yyyy-M-d H:m", "yyyy-M-d", "yyyy.M.d H:m:s.FFFFFFF", "yyyy.M.d H:m:s", "yyyy.M.d",
        "yyyyMMdd", "yyyyMMdd H:m:s", "yyyy/M/d H:m:s", "yyyy/M/d", "M/d/yyyy H:m:s", "M/d/yyyy", "d-M-yyyy", "d-M-yyyy H:m:s", "d.M.yyyy", "d/M/yyyy H:m:s", "d/M/yyyy"}

    Public Function TryParseDate(v As Object, ByRef d As DateTime) As Boolean
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return False
        If TypeOf v Is DateTime Then d = CDate(v) : Return True
        If TypeOf v Is Long OrElse TypeOf v Is Double OrElse TypeOf v Is Integer Then
            d = New DateTime(1900, 1, 1).AddDays(CDbl(v)) : Return True
        End If
        Dim s = Convert.ToString(v, CultureInfo.InvariantCulture).Trim()
        If s = "" Then d = New DateTime(1900, 1, 1) : Return True
        Return DateTime.TryParseExact(s, DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d) OrElse
               DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d)
    End Function

    Public Function LooksLikeStoredDate(s As String) As Boolean
        Return s.Length = 23 AndAlso s(4) = "-"c AndAlso s(7) = "-"c AndAlso s(10) = " "c AndAlso s(13) = ":"c AndAlso s(16) = ":"c AndAlso s(19) = "."c AndAlso Char.IsDigit(s(0))
    End Function

    Public Function CatalogPath(name As String) As String
        Return Path.Combine(DataDir, name.ToLowerInvariant() & ".db")
    End Function

    Public Function CatalogExists(name As String) As Boolean
        Return File.Exists(CatalogPath(name))
    End Function

    Public Sub CreateCatalog(name As String)
        SyncLock catalogLock
            If CatalogExists(name) Then Throw New SqlError(1801, "Database '" & name & "' already exists. Choose a different database name.")
            Using c As New SqliteConnection("Data Source=" & CatalogPath(name) & ";Version=3;Journal Mode=WAL;")
                c.Open()
                Using cmd As New SqliteCommand("PRAGMA journal_mode=WAL", c)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End SyncLock
    End Sub

    ''' <summary>Copies a catalog (its tables and rows) to a new catalog.</summary>
    Public Sub CloneCatalog(source As String, target As String)
        SyncLock catalogLock
            If CatalogExists(target) Then Throw New SqlError(1801, "Database '" & target & "' already exists. Choose a different database name.")
            Using c As New SqliteConnection("Data Source=" & CatalogPath(source) & ";Version=3;Journal Mode=WAL;")
                c.Open()
                Using cmd As New SqliteCommand("VACUUM INTO '" & CatalogPath(target).Replace("'", "''") & "'", c)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End SyncLock
    End Sub

    Public Sub Init(dir As String)
        DataDir = dir
        Directory.CreateDirectory(dir)
        If Not registered Then
            For Each t In GetType(Engine).Assembly.GetTypes()
                If GetType(SqliteFunction).IsAssignableFrom(t) AndAlso Not t.IsAbstract Then SqliteFunction.RegisterFunction(t)
            Next
            registered = True
        End If
        If Not CatalogExists("master") Then CreateCatalog("master")
    End Sub

    ''' <summary>Column kind from a declared column type; Nothing when the type is unknown (infer from values).</summary>
    Public Function KindFromDecl(decl As String) As ColumnInfo
        If String.IsNullOrEmpty(decl) Then Return Nothing
        Dim d = decl.Trim().ToLowerInvariant()
        Dim args As New List(Of Integer)
        Dim p = d.IndexOf("("c)
        If p >= 0 Then
            For Each a In d.Substring(p + 1).TrimEnd(")"c).Split(","c)
                Dim n As Integer
                If Integer.TryParse(a.Trim(), n) Then args.Add(n)
            Next
            d = d.Substring(0, p).Trim()
        End If
        Dim c As New ColumnInfo()
        Dim isMax = d.EndsWith("_max")
        If isMax Then d = d.Substring(0, d.Length - 4)
        Select Case d
            Case "int", "integer" : c.Kind = ColKind.Int
            Case "bigint" : c.Kind = ColKind.BigInt
            Case "smallint" : c.Kind = ColKind.SmallInt
            Case "tinyint" : c.Kind = ColKind.TinyInt
            Case "bit", "boolean" : c.Kind = ColKind.Bit
            Case "float", "double" : c.Kind = ColKind.Float
            Case "real" : c.Kind = ColKind.Real
            Case "money", "smallmoney" : c.Kind = ColKind.Money
            Case "decimal", "numeric"
                c.Kind = ColKind.Decimal
                c.Precision = If(args.Count > 0, args(0), 18)
                c.Scale = If(args.Count > 1, args(1), 0)
            ' date, datetime2 and datetimeoffset collapse into one datetime kind here, while SQL
            ' Server reports and keeps each type separately.
            Case "datetime", "smalldatetime", "date", "datetime2", "datetimeoffset" : c.Kind = ColKind.DateTime
            ' char, varchar, time and uniqueidentifier all come out as nvarchar, and any declared
            ' length over 4000 as max, so varchar(8000) reads as nvarchar(max); SQL Server keeps
            ' each of these types and lengths apart.
            Case "char", "varchar", "nchar", "nvarchar", "sysname", "uniqueidentifier", "time"
                c.Kind = ColKind.NVarChar
                c.MaxChars = If(isMax, -1, If(args.Count > 0 AndAlso args(0) <= 4000, args(0), If(args.Count > 0, -1, 4000)))
            Case "text", "ntext", "xml" : c.Kind = ColKind.NVarChar : c.MaxChars = -1
            Case "varbinary", "binary", "image", "blob"
                c.Kind = ColKind.VarBinary
                c.MaxChars = If(isMax OrElse d = "image" OrElse d = "blob", -1, If(args.Count > 0, args(0), 8000))
            Case Else : Return Nothing
        End Select
        Return c
    End Function

    Public Function ConvertValue(c As ColumnInfo, v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Select Case c.Kind
            Case ColKind.Int, ColKind.BigInt, ColKind.SmallInt, ColKind.TinyInt
                ' Values are not range-checked for int, smallint or tinyint, and a string such as
                ' '1.5' becomes 1. SQL Server fails on both, with an overflow error or conversion
                ' error 245.
                If TypeOf v Is String Then
                    Dim dd As Double
                    If CStr(v).Trim() = "" Then Return 0L
                    If Not Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, dd) Then Throw New SqlError(245, "Conversion failed when converting the nvarchar value '" & CStr(v) & "' to data type int.")
                    Return CLng(Math.Truncate(dd))
                End If
                If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
                If TypeOf v Is Double OrElse TypeOf v Is Decimal OrElse TypeOf v Is Single Then Return CLng(Math.Truncate(CDbl(v)))
                Return CLng(v)
            Case ColKind.Bit
                ' Any string other than '1' or 'true' gives False, so '2' is False and 'abc'
                ' raises no error. SQL Server turns a nonzero number string into 1 and fails on
                ' other text.
                If TypeOf v Is String Then
                    Dim s = CStr(v).Trim()
                    Return s = "1" OrElse s.Equals("true", StringComparison.OrdinalIgnoreCase)
                End If
                Return CDbl(v) <> 0
            Case ColKind.Float, ColKind.Real, ColKind.Money, ColKind.Decimal
                If TypeOf v Is String Then
                    Dim dd As Double
                    ' An empty string gives 0 for decimal and numeric as well, where SQL Server
                    ' fails with 8114.
                    If CStr(v).Trim() = "" Then
                        dd = 0
                    ElseIf Not Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture, dd) Then
                        Throw New SqlError(8114, "Error converting data type nvarchar to numeric.")
                    End If
                    v = dd
                End If
                If c.Kind = ColKind.Float OrElse c.Kind = ColKind.Real Then Return CDbl(v)
                ' The value is rounded to the scale but not checked against the precision, whereas
                ' SQL Server raises an arithmetic overflow when it does not fit.
                If TypeOf v Is Double Then Return Math.Round(CDec(CDbl(v)), If(c.Kind = ColKind.Money, 4, c.Scale))
                Return CDec(v)
            Case ColKind.DateTime
                Dim d As DateTime
                If TryParseDate(v, d) Then Return d
                Throw New SqlError(241, "Conversion failed when converting date and/or time from character string.")
            Case ColKind.NVarChar
                If TypeOf v Is String Then Return v
                If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
                If TypeOf v Is DateTime Then Return FormatDate(CDate(v))
                If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(CType(v, Byte()))
                Return Convert.ToString(v, CultureInfo.InvariantCulture)
            Case Else
                If TypeOf v Is Byte() Then Return v
                Return Encoding.UTF8.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture))
        End Select
    End Function

    ''' <summary>Column kind inferred from the values of an expression column.</summary>
    Public Function InferKind(rows As List(Of Object()), i As Integer) As ColumnInfo
        ' SQL Server types a column by its expression; this stub reads the type from the values
        ' returned, so a column with no non-null value comes out as int.
        Dim c As New ColumnInfo()
        Dim hasLong = False, hasDouble = False, hasString = False, allDates = True, hasBytes = False, hasOther = False
        Dim fitsInt = True
        For Each r In rows
            Dim v = r(i)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            If TypeOf v Is Long OrElse TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then
                hasLong = True
                Dim l = CLng(v)
                If l > Integer.MaxValue OrElse l < Integer.MinValue Then fitsInt = False
            ElseIf TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then
                hasDouble = True
            ElseIf TypeOf v Is String Then
                hasString = True
                If Not LooksLikeStoredDate(CStr(v)) Then allDates = False
            ElseIf TypeOf v Is Byte() Then
                hasBytes = True
            ElseIf TypeOf v Is DateTime Then
                hasOther = True
            ElseIf TypeOf v Is Boolean Then
                hasLong = True
            Else
                hasString = True : allDates = False
            End If
        Next
        If hasString Then
            c.Kind = If(allDates AndAlso Not hasLong AndAlso Not hasDouble, ColKind.DateTime, ColKind.NVarChar)
        ElseIf hasOther Then
            c.Kind = ColKind.DateTime
        ElseIf hasBytes Then
            c.Kind = ColKind.VarBinary : c.MaxChars = -1
        ElseIf hasDouble Then
            c.Kind = ColKind.Float
        ElseIf hasLong Then
            c.Kind = If(fitsInt, ColKind.Int, ColKind.BigInt)
        Else
            c.Kind = ColKind.Int
        End If
        Return c
    End Function

    <ThreadStatic> Public PendingError As SqlError
End Module

Public Class EngineSession
    Private conn As SqliteConnection
    Public ReadOnly Property Catalog As String
    Public BrowseMode As Boolean
    Private noCount As Boolean
    Private fmtOnly As Boolean
    Private tranDepth As Integer
    Private vars As Dictionary(Of String, Object)

    Public Sub New(cat As String)
        If Not CatalogExists(cat) Then
            Throw New SqlError(4060, "Cannot open database """ & cat & """ requested by the login. The login failed.", 11)
        End If
        Catalog = cat
        conn = New SqliteConnection("Data Source=" & CatalogPath(cat) & ";Version=3;Journal Mode=WAL;Default Timeout=10;")
        conn.Open()
        Exec("PRAGMA busy_timeout=10000")
        Exec("PRAGMA journal_mode=WAL")
        Dim catLit = "'" & cat.Replace("'", "''") & "'"
        Exec("CREATE TEMP VIEW ""INFORMATION_SCHEMA_TABLES"" AS SELECT " & catLit & " COLLATE NOCASE AS TABLE_CATALOG, 'dbo' COLLATE NOCASE AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, CASE type WHEN 'view' THEN 'VIEW' ELSE 'BASE TABLE' END COLLATE NOCASE AS TABLE_TYPE FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%'")
        Exec("CREATE TEMP VIEW ""INFORMATION_SCHEMA_VIEWS"" AS SELECT " & catLit & " COLLATE NOCASE AS TABLE_CATALOG, 'dbo' COLLATE NOCASE AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, sql AS VIEW_DEFINITION, 'NONE' AS CHECK_OPTION, 'NO' AS IS_UPDATABLE FROM main.sqlite_master WHERE type = 'view'")
        ' The WHERE 0 keeps this view always empty, unlike SQL Server, which lists procedures and
        ' functions.
        Exec("CREATE TEMP VIEW ""INFORMATION_SCHEMA_ROUTINES"" AS SELECT " & catLit & " AS SPECIFIC_CATALOG, 'dbo' AS SPECIFIC_SCHEMA, name COLLATE NOCASE AS SPECIFIC_NAME, " & catLit & " AS ROUTINE_CATALOG, 'dbo' AS ROUTINE_SCHEMA, name COLLATE NOCASE AS ROUTINE_NAME, 'PROCEDURE' AS ROUTINE_TYPE FROM main.sqlite_master WHERE 0")
        Exec("CREATE TEMP VIEW ""INFORMATION_SCHEMA_COLUMNS"" AS SELECT " & catLit & " COLLATE NOCASE AS TABLE_CATALOG, 'dbo' COLLATE NOCASE AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, p.dflt_value AS COLUMN_DEFAULT, CASE WHEN p.""notnull"" = 0 AND p.pk = 0 THEN 'YES' ELSE 'NO' END AS IS_NULLABLE, " &
             "lower(CASE WHEN p.type = 'INTEGER' THEN 'int' WHEN instr(p.type, '(') > 0 THEN substr(p.type, 1, instr(p.type, '(') - 1) WHEN p.type LIKE '%\_max' ESCAPE '\' THEN substr(p.type, 1, length(p.type) - 4) ELSE p.type END) COLLATE NOCASE AS DATA_TYPE, " &
             "CASE WHEN p.type LIKE '%\_max' ESCAPE '\' THEN -1 WHEN p.type LIKE '%char(%' THEN CAST(substr(p.type, instr(p.type, '(') + 1) AS INTEGER) END AS CHARACTER_MAXIMUM_LENGTH " &
             "FROM main.sqlite_master m JOIN pragma_table_info(m.name) p WHERE m.type IN ('table','view') AND m.name NOT LIKE 'sqlite%'")
    End Sub

    Private Sub Exec(sql As String)
        Using cmd As New SqliteCommand(sql, conn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public ReadOnly Property InTransaction As Boolean
        Get
            Return tranDepth > 0
        End Get
    End Property

    Public Sub ResetConnection()
        If tranDepth > 0 Then
            Try
                Exec("ROLLBACK")
            Catch
            End Try
            tranDepth = 0
        End If
        noCount = False : fmtOnly = False : BrowseMode = False
        ' a reset connection loses its #temp tables, as on SQL Server
        Dim temps As New List(Of String)
        Using cmd As New SqliteCommand("SELECT name FROM temp.sqlite_master WHERE type = 'table' AND name LIKE '#%'", conn)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    temps.Add(r.GetString(0))
                End While
            End Using
        End Using
        For Each t In temps
            Exec("DROP TABLE temp.""" & t.Replace("""", """""") & """")
        Next
    End Sub

    Public Sub Close()
        Try
            If tranDepth > 0 Then Exec("ROLLBACK")
            conn.Close()
        Catch
        End Try
    End Sub

    Public Sub BeginTransaction()
        If tranDepth = 0 Then
            Try
                ' BEGIN IMMEDIATE takes the write lock on the whole catalog file, so a second
                ' session's transaction waits up to the busy timeout and then gets 1222. SQL
                ' Server locks only what the statements touch.
                Exec("BEGIN IMMEDIATE")
            Catch ex As SqliteException
                Throw Translate(ex)
            End Try
        End If
        tranDepth += 1
    End Sub

    Public Sub CommitTransaction()
        If tranDepth = 0 Then Throw New SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        tranDepth -= 1
        If tranDepth = 0 Then Exec("COMMIT")
    End Sub

    ''' <summary>Rolls back the transaction, or to a save point; True when the whole transaction ended.</summary>
    Public Function RollbackTransaction(name As String) As Boolean
        If tranDepth = 0 Then Throw New SqlError(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        ' A name that is not a save point rolls back the whole transaction here. SQL Server does
        ' that only for the transaction's own name and fails on any other name.
        If Not String.IsNullOrEmpty(name) AndAlso savepoints.Contains(name) Then
            Exec("ROLLBACK TO """ & name.Replace("""", """""") & """")
            Return False
        End If
        Exec("ROLLBACK")
        tranDepth = 0
        savepoints.Clear()
        Return True
    End Function

    Private ReadOnly savepoints As New HashSet(Of String)

    Public Sub SaveTransaction(name As String)
        Exec("SAVEPOINT """ & name.Replace("""", """""") & """")
        savepoints.Add(name)
    End Sub

    ' ------------------------------------------------------------------ batches

    Public Sub ExecuteBatch(sql As String, pars As Dictionary(Of String, Object), results As List(Of StatementResult))
        vars = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        If pars IsNot Nothing Then
            For Each kv In pars
                vars(kv.Key) = kv.Value
            Next
        End If
        Dim stmts = Lexer.Split(Lexer.Tokenize(sql))
        Dim i As Integer = 0
        While i < stmts.Count
            ExecStatement(stmts, i, False, results)
        End While
    End Sub

    Private Shared Function IsAlone(s As List(Of Token), w As String) As Boolean
        Return s.Count = 1 AndAlso s(0).IsWord(w)
    End Function

    Private Sub ExecStatement(list As List(Of List(Of Token)), ByRef i As Integer, skip As Boolean, results As List(Of StatementResult))
        Dim s = list(i)
        i += 1
        If IsAlone(s, "BEGIN") Then
            While i < list.Count AndAlso Not IsAlone(list(i), "END")
                ExecStatement(list, i, skip, results)
            End While
            If i >= list.Count Then Throw New SqlError(102, "Incorrect syntax near 'BEGIN'.", 15)
            i += 1
            Return
        End If
        If s(0).IsWord("IF") Then
            Dim v As Boolean = False
            If Not skip Then v = EvalCondition(s.GetRange(1, s.Count - 1))
            If i >= list.Count Then Throw New SqlError(102, "Incorrect syntax near 'IF'.", 15)
            ExecStatement(list, i, skip OrElse Not v, results)
            If i < list.Count AndAlso IsAlone(list(i), "ELSE") Then
                i += 1
                ExecStatement(list, i, skip OrElse v, results)
            End If
            Return
        End If
        If IsAlone(s, "ELSE") OrElse IsAlone(s, "END") Then Throw New SqlError(156, "Incorrect syntax near the keyword '" & s(0).Text.ToUpperInvariant() & "'.", 15)
        If skip Then Return
        ExecSimple(s, results)
    End Sub

    Private Function EvalCondition(cond As List(Of Token)) As Boolean
        Dim rw As New Rewriter(Me)
        Dim sql = "SELECT CASE WHEN " & rw.Rewrite(cond) & " THEN 1 ELSE 0 END"
        Dim rs = RunQuery(sql, rw)
        Return rs.Rows.Count > 0 AndAlso Convert.ToInt64(rs.Rows(0)(0)) = 1
    End Function

    Private Function EvalScalar(expr As List(Of Token)) As Object
        Dim rw As New Rewriter(Me)
        Dim rs = RunQuery("SELECT " & rw.Rewrite(expr), rw)
        Return If(rs.Rows.Count > 0, rs.Rows(0)(0), DBNull.Value)
    End Function

    Private Sub ExecSimple(s As List(Of Token), results As List(Of StatementResult))
        Dim first = s(0)
        Dim kw = If(first.Kind = TokKind.Word, first.Text.ToUpperInvariant(), "")
        Dim rw As New Rewriter(Me)
        Select Case kw
            ' PRINT returns no message and USE leaves the session on its own catalog. SQL Server
            ' sends PRINT text as an informational message and switches database on USE.
            Case "GO", "PRINT", "USE"
                Return
            Case "DECLARE"
                For Each d In Rewriter.SplitCommas(s, 1, s.Count)
                    If d.Count = 0 OrElse d(0).Kind <> TokKind.Var Then Continue For
                    Dim eq = d.FindIndex(Function(t) t.IsOp("="))
                    vars(d(0).Text) = If(eq > 0, EvalScalar(d.GetRange(eq + 1, d.Count - eq - 1)), DBNull.Value)
                Next
                Return
            Case "SET"
                If s.Count > 2 AndAlso s(1).Kind = TokKind.Var Then
                    Dim expr = s.GetRange(3, s.Count - 3)
                    If s(2).Text = "+=" OrElse s(2).Text = "-=" Then
                        expr.Insert(0, s(1)) : expr.Insert(1, New Token(TokKind.Op, s(2).Text.Substring(0, 1)))
                    End If
                    vars(s(1).Text) = EvalScalar(expr)
                    Return
                End If
                ' Only NOCOUNT, FMTONLY and NO_BROWSETABLE take effect. Other SET options, such as
                ' DATEFORMAT, are accepted and ignored, unlike on SQL Server.
                If s.Count > 2 Then
                    Dim onOff = s(s.Count - 1).IsWord("ON")
                    If s(1).IsWord("NOCOUNT") Then noCount = onOff
                    If s(1).IsWord("FMTONLY") Then fmtOnly = onOff
                    If s(1).IsWord("NO_BROWSETABLE") Then BrowseMode = onOff
                End If
                Return
            ' Any statement starting with BEGIN that is not a lone BEGIN opens or nests a
            ' transaction here, BEGIN TRY included, which SQL Server runs as an error-handling
            ' block instead.
            Case "BEGIN"
                BeginTransaction() : Return
            Case "COMMIT"
                CommitTransaction() : Return
            Case "ROLLBACK"
                RollbackTransaction(If(s.Count > 2, s(2).Text, "")) : Return
            Case "SAVE"
                SaveTransaction(s(s.Count - 1).Text) : Return
            Case "CREATE"
                If s.Count > 2 AndAlso s(1).IsWord("DATABASE") Then
                    CreateCatalog(s(2).Text)
                    Return
                End If
                If s.Count > 2 AndAlso s(1).IsWord("TABLE") Then
                    RunNonQuery(rw.CreateTable(s), rw, 0)
                    Return
                End If
                If s.Exists(Function(t) t.IsWord("INDEX")) Then
                    ' CLUSTERED, NONCLUSTERED, WITH options and ON PRIMARY are dropped, so the
                    ' index becomes a plain SQLite index, whereas SQL Server would apply them.
                    Dim cut = s.Where(Function(t) Not t.IsWord("CLUSTERED", "NONCLUSTERED")).ToList()
                    Dim w = cut.FindIndex(Function(t) t.IsWord("WITH"))
                    If w > 0 Then cut = cut.GetRange(0, w)
                    Dim onAt = cut.FindLastIndex(Function(t) t.IsWord("ON"))
                    If onAt > 0 AndAlso onAt = cut.Count - 2 AndAlso cut(onAt + 1).Text.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase) Then cut = cut.GetRange(0, onAt)
                    RunNonQuery(rw.Rewrite(cut), rw, 0)
                    Return
                End If
            Case "DROP"
                ' Nothing checks whether other sessions have the catalog open, while SQL Server
                ' refuses to drop a database that is in use.
                If s.Count > 2 AndAlso s(1).IsWord("DATABASE") Then
                    Dim p = CatalogPath(s(2).Text)
                    If Not File.Exists(p) Then Throw New SqlError(3701, "Cannot drop the database '" & s(2).Text & "', because it does not exist or you do not have permission.")
                    File.Delete(p)
                    Return
                End If
            Case "TRUNCATE"
                Dim t = Rewriter.StripSchemas(s)
                Dim name = t(2).Text
                RunNonQuery("DELETE FROM " & New Token(TokKind.QName, name).ToSqlite(), rw, 0)
                Try
                    RunNonQuery("DELETE FROM sqlite_sequence WHERE name = '" & name.Replace("'", "''") & "' COLLATE NOCASE", rw, 0)
                Catch
                End Try
                Return
            Case "ALTER"
                AlterTable(Rewriter.StripSchemas(s), rw)
                Return
            Case "EXEC", "EXECUTE"
                ' Every EXEC fails with 2812, system procedures such as sp_executesql included.
                Throw New SqlError(2812, "Could not find stored procedure '" & If(s.Count > 1, s(1).Text, "") & "'.")
            Case "SELECT"
                ' SELECT @v = expr [, @w = expr] FROM ...
                Dim p = 1
                If p + 1 < s.Count AndAlso s(p).IsWord("TOP") Then p = If(s(p + 1).IsOp("("), Rewriter.MatchParen(s, p + 1) + 1, p + 2)
                If p + 1 < s.Count AndAlso s(p).Kind = TokKind.Var AndAlso s(p + 1).IsOp("=") Then
                    Dim targets As New List(Of String)
                    Dim stripped As New List(Of Token)(s)
                    Dim depth = 0
                    Dim j = p
                    Dim expectItem = True
                    While j < stripped.Count
                        Dim t = stripped(j)
                        If t.IsOp("(") Then depth += 1
                        If t.IsOp(")") Then depth -= 1
                        If depth = 0 AndAlso t.IsWord("FROM", "WHERE", "ORDER", "GROUP") Then Exit While
                        If depth = 0 AndAlso expectItem AndAlso t.Kind = TokKind.Var AndAlso j + 1 < stripped.Count AndAlso stripped(j + 1).IsOp("=") Then
                            targets.Add(t.Text)
                            stripped.RemoveRange(j, 2)
                            expectItem = False
                            Continue While
                        End If
                        expectItem = depth = 0 AndAlso t.IsOp(",")
                        j += 1
                    End While
                    Dim rs = RunQuery(rw.Rewrite(stripped), rw)
                    If rs.Rows.Count > 0 Then
                        Dim last = rs.Rows(rs.Rows.Count - 1)
                        For k As Integer = 0 To targets.Count - 1
                            vars(targets(k)) = last(k)
                        Next
                    End If
                    Return
                End If
        End Select
        Dim sqlText = rw.Rewrite(s)
        Dim cur As Integer = 0
        Select Case kw
            Case "INSERT" : cur = &HC3
            Case "UPDATE" : cur = &HC5
            Case "DELETE" : cur = &HC4
            Case "SELECT" : cur = &HC1
        End Select
        If kw = "SELECT" OrElse kw = "WITH" Then
            Dim rs = RunQuery(sqlText, rw, True)
            results.Add(New StatementResult With {.Data = rs, .CurCmd = &HC1, .RowCount = rs.Rows.Count})
        Else
            Dim n = RunNonQuery(sqlText, rw, cur)
            If cur <> 0 AndAlso Not noCount AndAlso Not fmtOnly Then results.Add(New StatementResult With {.RowCount = n, .CurCmd = cur})
        End If
    End Sub

    Private Sub AlterTable(s As List(Of Token), rw As Rewriter)
        ' ALTER TABLE t ADD col type ..., col2 ... | ADD CONSTRAINT ... | WITH CHECK ADD CONSTRAINT ... | DROP COLUMN c
        If s.Count < 4 OrElse Not s(1).IsWord("TABLE") Then Throw New SqlError(102, "Incorrect syntax near 'ALTER'.", 15)
        Dim table = New Token(TokKind.QName, s(2).Text).ToSqlite()
        Dim p = 3
        If s(p).IsWord("ADD") Then
            ' Constraints added through ALTER TABLE are ignored and existing rows go unchecked,
            ' whereas SQL Server creates them and, with CHECK, validates the rows.
            If p + 1 < s.Count AndAlso s(p + 1).IsWord("CONSTRAINT", "PRIMARY", "FOREIGN", "UNIQUE", "CHECK") Then Return
            For Each d In Rewriter.SplitCommas(s, p + 1, s.Count)
                If d.Count = 0 Then Continue For
                If d(0).IsWord("CONSTRAINT", "PRIMARY", "FOREIGN", "UNIQUE", "CHECK") Then Continue For
                Dim idc As String = Nothing
                RunNonQuery("ALTER TABLE " & table & " ADD COLUMN " & rw.ColumnDef(d, idc, True), rw, 0)
            Next
            Return
        End If
        If s(p).IsWord("DROP") AndAlso p + 1 < s.Count AndAlso s(p + 1).IsWord("COLUMN") Then
            For Each d In Rewriter.SplitCommas(s, p + 2, s.Count)
                RunNonQuery("ALTER TABLE " & table & " DROP COLUMN " & New Token(TokKind.QName, d(0).Text).ToSqlite(), rw, 0)
            Next
            Return
        End If
        ' constraint changes, ALTER COLUMN: nothing to do on SQLite's dynamic types
    End Sub

    ' ------------------------------------------------------------------ running on SQLite

    Private Function NewCommand(sql As String, rw As Rewriter) As SqliteCommand
        Dim cmd As New SqliteCommand(sql, conn)
        For Each v In rw.UsedVars
            Dim val As Object = Nothing
            If Not vars.TryGetValue(v, val) Then
                cmd.Dispose()
                Throw New SqlError(137, "Must declare the scalar variable """ & v & """.", 15)
            End If
            If val Is Nothing Then val = DBNull.Value
            If TypeOf val Is DateTime Then val = FormatDate(CDate(val))
            ' Decimal variables are passed as Double, so they lose exactness beyond about fifteen
            ' significant digits, unlike SQL Server's exact decimal.
            If TypeOf val Is Decimal Then val = CDbl(val)
            If TypeOf val Is Boolean Then val = If(CBool(val), 1L, 0L)
            cmd.Parameters.Add(New SqliteParameter(v, val))
        Next
        Return cmd
    End Function

    Private Function RunNonQuery(sql As String, rw As Rewriter, curCmd As Integer) As Long
        If fmtOnly Then Return 0
        If curCmd = 0 Then columnTypes = Nothing
        Program.Log("  -> " & sql)
        Try
            PendingError = Nothing
            Using cmd = NewCommand(sql, rw)
                Dim n = cmd.ExecuteNonQuery()
                If PendingError IsNot Nothing Then Throw PendingError
                Return n
            End Using
        Catch ex As SqliteException
            Throw Translate(ex)
        End Try
    End Function

    Private Function RunQuery(sql As String, rw As Rewriter, Optional typed As Boolean = False) As ResultSet
        Program.Log("  -> " & sql)
        Dim rs As New ResultSet()
        Try
            PendingError = Nothing
            Using cmd = NewCommand(sql, rw)
                Using r = cmd.ExecuteReader()
                    Dim n = r.FieldCount
                    Dim decl(n - 1) As String
                    Dim st As DataTable = Nothing
                    Try
                        st = r.GetSchemaTable()
                    Catch
                    End Try
                    For i As Integer = 0 To n - 1
                        decl(i) = ""
                        If st IsNot Nothing AndAlso i < st.Rows.Count AndAlso Not TypeOf st.Rows(i)("DataTypeName") Is DBNull Then decl(i) = CStr(st.Rows(i)("DataTypeName"))
                    Next
                    While r.Read()
                        Dim row(n - 1) As Object
                        For i As Integer = 0 To n - 1
                            row(i) = RawValue(r, i)
                        Next
                        If Not fmtOnly Then rs.Rows.Add(row)
                    End While
                    If PendingError IsNot Nothing Then Throw PendingError
                    For i As Integer = 0 To n - 1
                        Dim c = KindFromDecl(decl(i))
                        If c Is Nothing AndAlso typed AndAlso rw.SelectItems IsNot Nothing AndAlso rw.SelectItems.Count = n Then
                            ' an expression: the type its T-SQL would have, when every value fits it
                            Try
                                Dim it = rw.SelectItems(i)
                                Dim bare = it.Count = 1 OrElse (it.Count = 3 AndAlso it(1).IsOp("."))
                                ' a bare column of a derived table / UNION: looked up by name only when no value tells the type
                                If Not bare OrElse rs.Rows.TrueForAll(Function(x) TypeOf x(i) Is DBNull) Then c = HintKind(it)
                                If c IsNot Nothing Then
                                    For Each row In rs.Rows
                                        ConvertValue(c, row(i))
                                    Next
                                End If
                            Catch
                                c = Nothing
                            End Try
                        End If
                        If c Is Nothing Then c = InferKind(rs.Rows, i)
                        c.Name = r.GetName(i)
                        If typed AndAlso rw.SelectItems IsNot Nothing AndAlso rw.SelectItems.Count = n AndAlso rw.SelectUnnamed(i) Then c.Name = ""
                        If c.Kind = ColKind.NVarChar AndAlso c.MaxChars > 0 Then
                            For Each row In rs.Rows
                                Dim sv = TryCast(row(i), String)
                                If sv IsNot Nothing AndAlso sv.Length > c.MaxChars Then c.MaxChars = If(sv.Length > 4000, -1, 4000)
                            Next
                        End If
                        rs.Columns.Add(c)
                    Next
                    If BrowseMode Then AddKeyInfo(r, rs) : rs.Browse = True
                End Using
            End Using
        Catch ex As SqliteException
            Throw Translate(ex)
        End Try
        If typed Then
            For Each row In rs.Rows
                For i As Integer = 0 To rs.Columns.Count - 1
                    row(i) = ConvertValue(rs.Columns(i), row(i))
                Next
            Next
        End If
        Return rs
    End Function

    ''' <summary>Type of a select-list item when no row tells it: literals, CONVERT/CAST, + with text, CASE, COALESCE,
    ''' scalar subqueries and column names looked up in the catalog's tables.</summary>
    Private Function HintKind(item As List(Of Token)) As ColumnInfo
        If item Is Nothing OrElse item.Count = 0 Then Return Nothing
        Dim t = item(0)
        Select Case t.Kind
            Case TokKind.Str : Return New ColumnInfo With {.Kind = ColKind.NVarChar}
            Case TokKind.Num : Return New ColumnInfo With {.Kind = If(t.Text.Contains("."), ColKind.Float, ColKind.Int)}
            Case TokKind.QName : Return ColumnKind(If(item.Count > 2 AndAlso item(1).IsOp("."), item(2).Text, t.Text))
        End Select
        If t.IsOp("-") Then Return HintKind(item.GetRange(1, item.Count - 1))
        If t.IsOp("(") Then
            Dim fromAt = item.FindIndex(Function(x) x.IsWord("FROM"))
            If item.Count > 2 AndAlso item(1).IsWord("SELECT") AndAlso fromAt > 2 Then Return HintKind(item.GetRange(2, fromAt - 2))
            Return HintKind(item.GetRange(1, item.Count - 1))
        End If
        If t.Kind <> TokKind.Word Then Return Nothing
        Dim w = t.Text.ToLowerInvariant()
        If w.StartsWith("strftime") Then Return New ColumnInfo With {.Kind = ColKind.DateTime}
        If w.StartsWith("last_insert_rowid") OrElse w = "count" OrElse w = "tsql_len" OrElse w = "tsql_charindex" OrElse w.StartsWith("tsql_date") AndAlso w <> "tsql_dateadd" Then Return New ColumnInfo With {.Kind = ColKind.Int}
        If w = "tsql_dateadd" Then Return New ColumnInfo With {.Kind = ColKind.DateTime}
        If w = "tsql_convert" AndAlso item.Count > 2 Then Return KindFromDecl(item(2).Text.Replace("max", "4000"))
        If w = "tsql_add" Then
            Dim j = 0
            While j < item.Count
                If item(j).IsWord("tsql_convert") AndAlso j + 2 < item.Count Then
                    Dim k = KindFromDecl(item(j + 2).Text.Replace("max", "4000"))
                    If k IsNot Nothing AndAlso k.Kind = ColKind.NVarChar Then Return k
                    j += 3
                    Continue While
                End If
                If item(j).Kind = TokKind.Str AndAlso Not item(j).Text.StartsWith("%") Then Return New ColumnInfo With {.Kind = ColKind.NVarChar}
                j += 1
            End While
            Return HintKind(item.GetRange(2, item.Count - 2))
        End If
        If w = "case" Then
            Dim th = item.FindIndex(Function(x) x.IsWord("THEN"))
            If th > 0 Then Return HintKind(item.GetRange(th + 1, item.Count - th - 1))
            Return Nothing
        End If
        If (w = "ifnull" OrElse w = "coalesce" OrElse w = "max" OrElse w = "min" OrElse w = "sum" OrElse w = "tsql_left" OrElse w = "tsql_right" OrElse w = "substr" OrElse w = "upper" OrElse w = "lower" OrElse w = "ltrim" OrElse w = "rtrim" OrElse w = "replace") AndAlso item.Count > 2 Then
            Return HintKind(item.GetRange(2, item.Count - 2))
        End If
        If w = "null" OrElse w = "avg" Then Return Nothing
        Return ColumnKind(If(item.Count > 2 AndAlso item(1).IsOp("."), item(2).Text, t.Text))
    End Function

    Private columnTypes As Dictionary(Of String, String)

    Private Function ColumnKind(col As String) As ColumnInfo
        If columnTypes Is Nothing Then
            columnTypes = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Using cmd As New SqliteCommand("SELECT p.name, p.type FROM (SELECT name FROM main.sqlite_master WHERE type = 'table' UNION ALL SELECT name FROM temp.sqlite_master WHERE type = 'table') m JOIN pragma_table_info(m.name) p", conn)
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        If Not columnTypes.ContainsKey(r.GetString(0)) Then columnTypes(r.GetString(0)) = r.GetString(1)
                    End While
                End Using
            End Using
        End If
        Dim decl As String = Nothing
        If columnTypes.TryGetValue(col, decl) Then Return KindFromDecl(decl)
        Return Nothing
    End Function

    Private Shared Function RawValue(r As SqliteDataReader, i As Integer) As Object
        Try
            Return r.GetValue(i)
        Catch
            Try
                Return r.GetString(i)
            Catch
                Return DBNull.Value
            End Try
        End Try
    End Function

    Private Sub AddKeyInfo(r As SqliteDataReader, rs As ResultSet)
        Try
            Dim st = r.GetSchemaTable()
            For i As Integer = 0 To rs.Columns.Count - 1
                Dim row = st.Rows(i)
                Dim bt = row("BaseTableName")
                If Not TypeOf bt Is DBNull AndAlso CStr(bt) <> "" Then
                    rs.Columns(i).BaseTable = CStr(bt)
                    rs.Columns(i).BaseColumn = CStr(row("BaseColumnName"))
                    rs.Columns(i).IsKey = CBool(row("IsKey"))
                    If st.Columns.Contains("IsAutoIncrement") AndAlso Not TypeOf row("IsAutoIncrement") Is DBNull Then rs.Columns(i).IsIdentity = CBool(row("IsAutoIncrement"))
                End If
            Next
        Catch ex As Exception
            Program.Log("key info: " & ex.Message)
        End Try
    End Sub

    Private Shared Function Translate(ex As SqliteException) As SqlError
        Dim m = ex.Message
        Dim nl = m.IndexOf(vbLf)
        If nl >= 0 Then m = m.Substring(nl + 1).Trim()
        Dim tail = Function(prefix As String) m.Substring(m.IndexOf(prefix) + prefix.Length).Trim()
        If m.Contains("no such table:") Then Return New SqlError(208, "Invalid object name '" & tail("no such table:") & "'.")
        If m.Contains("no such column:") Then Return New SqlError(207, "Invalid column name '" & tail("no such column:") & "'.")
        If m.Contains("already exists") Then
            Dim nm = m.Replace("table ", "").Replace("index ", "").Replace(" already exists", "").Trim().Trim(""""c)
            Return New SqlError(2714, "There is already an object named '" & nm & "' in the database.")
        End If
        If m.Contains("UNIQUE constraint failed:") Then
            Dim tc = tail("UNIQUE constraint failed:")
            ' Every UNIQUE failure is reported as a PRIMARY KEY violation 2627, even for a unique
            ' index, where SQL Server gives 2601.
            Return New SqlError(2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key in object 'dbo." & tc.Split("."c)(0) & "'. The statement has been terminated.", 14)
        End If
        If m.Contains("NOT NULL constraint failed:") Then
            Dim tc = tail("NOT NULL constraint failed:").Split("."c)
            Return New SqlError(515, "Cannot insert the value NULL into column '" & tc(tc.Length - 1) & "', table 'dbo." & tc(0) & "'; column does not allow nulls. The statement has been terminated.")
        End If
        If m.Contains("locked") OrElse m.Contains("busy") Then Return New SqlError(1222, "Lock request time out period exceeded.")
        If m.Contains("syntax error") Then Return New SqlError(102, "Incorrect syntax (" & m & ").", 15)
        ' Other SQLite errors keep SQLite's text under 50000, the number SQL Server uses for
        ' user-raised messages.
        Return New SqlError(50000, m)
    End Function
End Class
