' SQL Server stand-in: T-SQL lexer, statement splitter and the rewriter that turns the T-SQL this project sends
' into SQLite's dialect (brackets, N'', TOP, CONVERT/CAST, + concatenation, IDENTITY, CREATE TABLE options, ...).

Public Enum TokKind
    Word
    QName
    Str
    Num
    Var
    Op
End Enum

Public Class Token
    Public Kind As TokKind
    Public Text As String     ' Word/Num/Var/Op: as written; QName: the identifier; Str: the string value
    Public Sub New(k As TokKind, t As String)
        Kind = k : Text = t
    End Sub
    Public Function IsWord(ParamArray w() As String) As Boolean
        If Kind <> TokKind.Word Then Return False
        For Each x In w
            If String.Equals(Text, x, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function
    Public Function IsOp(o As String) As Boolean
        Return Kind = TokKind.Op AndAlso Text = o
    End Function
    Public Function ToSqlite() As String
        Select Case Kind
            Case TokKind.QName : Return """" & Text.Replace("""", """""") & """"
            Case TokKind.Str : Return "'" & Text.Replace("'", "''") & "'"
            Case TokKind.Word
                If Text.StartsWith("#") Then Return """" & Text & """"
                Return Text
            Case Else : Return Text
        End Select
    End Function
    Public Overrides Function ToString() As String
        Return ToSqlite()
    End Function
End Class

Public Module Lexer
    Public Function Tokenize(sql As String) As List(Of Token)
        Dim toks As New List(Of Token)
        Dim i As Integer = 0
        Dim n As Integer = sql.Length
        While i < n
            Dim c As Char = sql(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                While i < n AndAlso sql(i) <> vbLf
                    i += 1
                End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                Dim e = sql.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso sql(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                i += 1
                Dim sb As New StringBuilder()
                While i < n
                    If sql(i) = "'"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "'"c Then
                            sb.Append("'"c) : i += 2
                        Else
                            i += 1 : Exit While
                        End If
                    Else
                        sb.Append(sql(i)) : i += 1
                    End If
                End While
                toks.Add(New Token(TokKind.Str, sb.ToString()))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close As Char = If(c = "["c, "]"c, """"c)
                i += 1
                Dim sb As New StringBuilder()
                While i < n
                    If sql(i) = close Then
                        If i + 1 < n AndAlso sql(i + 1) = close Then
                            sb.Append(close) : i += 2
                        Else
                            i += 1 : Exit While
                        End If
                    Else
                        sb.Append(sql(i)) : i += 1
                    End If
                End While
                toks.Add(New Token(TokKind.QName, sb.ToString()))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1))) Then
                Dim s = i
                If c = "0"c AndAlso i + 1 < n AndAlso (sql(i + 1) = "x"c OrElse sql(i + 1) = "X"c) Then
                    i += 2
                    While i < n AndAlso Uri.IsHexDigit(sql(i))
                        i += 1
                    End While
                Else
                    While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c)
                        i += 1
                    End While
                    If i < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(sql(i + 1)) OrElse sql(i + 1) = "-"c OrElse sql(i + 1) = "+"c) Then
                        i += 2
                        While i < n AndAlso Char.IsDigit(sql(i))
                            i += 1
                        End While
                    End If
                End If
                toks.Add(New Token(TokKind.Num, sql.Substring(s, i - s)))
            ElseIf IsWordStart(c) OrElse c = "@"c OrElse c = "#"c Then
                Dim s = i
                i += 1
                While i < n AndAlso (IsWordChar(sql(i)) OrElse (sql(i) = "@"c AndAlso i = s + 1) OrElse (sql(i) = "#"c))
                    i += 1
                End While
                Dim w = sql.Substring(s, i - s)
                toks.Add(New Token(If(c = "@"c, TokKind.Var, TokKind.Word), w))
            Else
                Dim two = If(i + 1 < n, sql.Substring(i, 2), "")
                If two = "<>" OrElse two = "<=" OrElse two = ">=" OrElse two = "!=" OrElse two = "!<" OrElse two = "!>" OrElse two = "||" OrElse two = "+=" OrElse two = "-=" Then
                    toks.Add(New Token(TokKind.Op, two)) : i += 2
                Else
                    toks.Add(New Token(TokKind.Op, c.ToString())) : i += 1
                End If
            End If
        End While
        Return toks
    End Function

    Private Function IsWordStart(c As Char) As Boolean
        Return Char.IsLetter(c) OrElse c = "_"c
    End Function
    Private Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c
    End Function

    ' Statement-start keywords used to split a T-SQL batch that has no semicolons.
    Private ReadOnly StartWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "TRUNCATE", "DECLARE", "SET", "IF", "ELSE",
        "BEGIN", "END", "WHILE", "PRINT", "EXEC", "EXECUTE", "USE", "RETURN", "GO", "COMMIT", "ROLLBACK", "SAVE"}

    ''' <summary>Splits a batch into statements (on top-level ';' and where a new statement keyword begins).</summary>
    Public Function Split(toks As List(Of Token)) As List(Of List(Of Token))
        Dim result As New List(Of List(Of Token))
        Dim cur As New List(Of Token)
        Dim depth As Integer = 0
        Dim caseDepth As Integer = 0
        For i As Integer = 0 To toks.Count - 1
            Dim t = toks(i)
            If t.IsOp("(") Then depth += 1
            If t.IsOp(")") Then depth -= 1
            If depth = 0 AndAlso t.IsOp(";") Then
                If cur.Count > 0 Then result.Add(cur)
                cur = New List(Of Token)
                caseDepth = 0
                Continue For
            End If
            If t.IsWord("CASE") Then caseDepth += 1
            If depth = 0 AndAlso cur.Count > 0 AndAlso t.Kind = TokKind.Word AndAlso StartWords.Contains(t.Text) Then
                Dim doSplit As Boolean = True
                Dim first = cur(0)
                Dim prev = cur(cur.Count - 1)
                If (t.IsWord("END") OrElse t.IsWord("ELSE")) AndAlso caseDepth > 0 Then
                    doSplit = False
                ElseIf t.IsWord("SELECT") AndAlso (prev.IsWord("UNION", "ALL", "EXCEPT", "INTERSECT", "AS") OrElse (first.IsWord("INSERT") AndAlso Not cur.Exists(Function(x) x.IsWord("VALUES", "SELECT")))) Then
                    doSplit = False
                ElseIf t.IsWord("SET") AndAlso first.IsWord("UPDATE") AndAlso Not cur.Exists(Function(x) x.IsWord("SET")) Then
                    doSplit = False
                ElseIf (t.IsWord("DELETE", "UPDATE") AndAlso prev.IsWord("ON")) Then
                    doSplit = False
                ElseIf t.IsWord("DROP", "SET") AndAlso first.IsWord("ALTER") Then
                    doSplit = False
                ElseIf prev.IsWord("BEGIN", "COMMIT", "ROLLBACK") AndAlso t.IsWord("TRAN", "TRANSACTION") Then
                    doSplit = False
                End If
                If doSplit Then
                    result.Add(cur)
                    cur = New List(Of Token)
                End If
            End If
            If t.IsWord("END") AndAlso caseDepth > 0 Then caseDepth -= 1
            cur.Add(t)
            ' BEGIN / ELSE / END stand alone so IF ... BEGIN ... END ELSE ... can be followed
            If depth = 0 AndAlso caseDepth = 0 AndAlso cur.Count = 1 AndAlso t.IsWord("BEGIN", "ELSE", "END") Then
                If Not (t.IsWord("BEGIN") AndAlso i + 1 < toks.Count AndAlso toks(i + 1).IsWord("TRAN", "TRANSACTION")) Then
                    result.Add(cur)
                    cur = New List(Of Token)
                End If
            End If
        Next
        If cur.Count > 0 Then result.Add(cur)
        Return result
    End Function
End Module

''' <summary>Rewrites one T-SQL statement (already doSplit) into SQLite SQL.</summary>
Public Class Rewriter
    Private ReadOnly session As EngineSession
    Public UsedVars As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(s As EngineSession)
        session = s
    End Sub

    Private Shared ReadOnly Keywords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "WHEN", "THEN", "ELSE", "END", "AS", "ON", "IS", "IN", "LIKE",
        "BETWEEN", "ORDER", "BY", "GROUP", "HAVING", "SET", "VALUES", "DISTINCT", "TOP", "UNION", "ALL", "JOIN",
        "INNER", "OUTER", "CROSS", "INTO", "UPDATE", "DELETE", "INSERT", "RETURN", "LIMIT", "ASC", "DESC", "ESCAPE",
        "EXISTS", "COLLATE", "CASE", "WITH", "PERCENT", "FULL", "EXCEPT", "INTERSECT", "OFFSET", "USING", "CREATE",
        "TABLE", "DEFAULT", "PRIMARY", "KEY", "REFERENCES", "CONSTRAINT", "UNIQUE", "CHECK", "FOREIGN", "OVER",
        "PARTITION", "IF", "BEGIN", "DECLARE", "TRUNCATE", "DROP", "ALTER", "ADD", "COLUMN", "INDEX", "VIEW"}

    Public Shared Function Tok(k As TokKind, s As String) As Token
        Return New Token(k, s)
    End Function
    Private Shared Function W(s As String) As Token
        Return New Token(TokKind.Word, s)
    End Function
    Private Shared Function O(s As String) As Token
        Return New Token(TokKind.Op, s)
    End Function

    Public Shared Function Join(toks As IEnumerable(Of Token)) As String
        Dim sb As New StringBuilder()
        For Each t In toks
            If sb.Length > 0 Then sb.Append(" "c)
            sb.Append(t.ToSqlite())
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Index of the ')' matching the '(' at i.</summary>
    Public Shared Function MatchParen(toks As List(Of Token), i As Integer) As Integer
        Dim d As Integer = 0
        For j As Integer = i To toks.Count - 1
            If toks(j).IsOp("(") Then d += 1
            If toks(j).IsOp(")") Then
                d -= 1
                If d = 0 Then Return j
            End If
        Next
        Throw New SqlError(102, "Incorrect syntax near '('.", 15)
    End Function

    ''' <summary>Splits toks(from..to-1) on top-level commas.</summary>
    Public Shared Function SplitCommas(toks As List(Of Token), from As Integer, [to] As Integer) As List(Of List(Of Token))
        Dim res As New List(Of List(Of Token))
        Dim cur As New List(Of Token)
        Dim d As Integer = 0
        For j As Integer = from To [to] - 1
            Dim t = toks(j)
            If t.IsOp("(") Then d += 1
            If t.IsOp(")") Then d -= 1
            If d = 0 AndAlso t.IsOp(",") Then
                res.Add(cur) : cur = New List(Of Token)
            Else
                cur.Add(t)
            End If
        Next
        res.Add(cur)
        Return res
    End Function

    ''' <summary>Drops dbo. / db.dbo. / db.. prefixes of object names.</summary>
    Public Shared Function StripSchemas(toks As List(Of Token)) As List(Of Token)
        Dim res As New List(Of Token)
        Dim i As Integer = 0
        While i < toks.Count
            Dim t = toks(i)
            If (t.Kind = TokKind.Word OrElse t.Kind = TokKind.QName) AndAlso i + 2 < toks.Count AndAlso toks(i + 1).IsOp(".") AndAlso toks(i + 2).IsOp(".") Then
                i += 3 : Continue While
            End If
            If (t.Kind = TokKind.Word OrElse t.Kind = TokKind.QName) AndAlso String.Equals(t.Text, "dbo", StringComparison.OrdinalIgnoreCase) AndAlso i + 1 < toks.Count AndAlso toks(i + 1).IsOp(".") AndAlso (i = 0 OrElse Not toks(i - 1).IsOp(".")) Then
                i += 2 : Continue While
            End If
            If t.IsWord("INFORMATION_SCHEMA") AndAlso i + 2 < toks.Count AndAlso toks(i + 1).IsOp(".") Then
                res.Add(New Token(TokKind.QName, "INFORMATION_SCHEMA_" & toks(i + 2).Text.ToUpperInvariant()))
                i += 3 : Continue While
            End If
            res.Add(t)
            i += 1
        End While
        Return res
    End Function

    ''' <summary>The general rewrite of an expression / DML / query token list.</summary>
    Public Function Rewrite(toks As List(Of Token)) As String
        Dim src = StripSchemas(toks)
        ' INSERT t ... / DELETE t ... (INTO / FROM are optional in T-SQL)
        If src.Count > 1 AndAlso src(0).IsWord("INSERT") AndAlso Not src(1).IsWord("INTO") Then src.Insert(1, W("INTO"))
        If src.Count > 1 AndAlso src(0).IsWord("DELETE") AndAlso Not src(1).IsWord("FROM") Then src.Insert(1, W("FROM"))
        Dim out = Transform(src)
        If SelectItems Is Nothing Then SelectItems = ItemsOfSelect(out, SelectUnnamed)
        Return Join(out)
    End Function

    ''' <summary>The items of the first SELECT list (rewritten tokens, aliases dropped), for typing empty results.</summary>
    Public SelectItems As List(Of List(Of Token))
    ''' <summary>Per select item: True when it is an expression without alias (SQL Server leaves it unnamed).</summary>
    Public SelectUnnamed As New List(Of Boolean)

    Private Shared Function ItemsOfSelect(out As List(Of Token), unnamed As List(Of Boolean)) As List(Of List(Of Token))
        Dim s = out.FindIndex(Function(t) t.IsWord("SELECT"))
        If s < 0 Then Return Nothing
        Dim p = s + 1
        If p < out.Count AndAlso out(p).IsWord("DISTINCT", "ALL") Then p += 1
        Dim e = p, d = 0
        While e < out.Count
            If out(e).IsOp("(") Then d += 1
            If out(e).IsOp(")") Then d -= 1
            If d = 0 AndAlso out(e).IsWord("FROM", "UNION", "WHERE", "ORDER", "GROUP", "LIMIT", "INTO") Then Exit While
            e += 1
        End While
        Dim items = SplitCommas(out, p, e)
        If items.Exists(Function(it) it.Count > 0 AndAlso it(it.Count - 1).IsOp("*")) Then Return Nothing
        For Each it In items
            Dim named = True
            If it.Count >= 2 AndAlso it(it.Count - 2).IsWord("AS") Then
                it.RemoveRange(it.Count - 2, 2)
            ElseIf it.Count >= 2 AndAlso (it(it.Count - 1).Kind = TokKind.QName OrElse it(it.Count - 1).Kind = TokKind.Word) AndAlso Not it(it.Count - 2).IsOp(".") AndAlso Not it(it.Count - 1).IsWord("END") Then
                it.RemoveAt(it.Count - 1)
            ElseIf Not (it.Count = 1 AndAlso (it(0).Kind = TokKind.QName OrElse (it(0).Kind = TokKind.Word AndAlso Not it(0).Text.Contains("("))) OrElse
                        it.Count = 3 AndAlso it(1).IsOp(".")) Then
                named = False
            End If
            unnamed.Add(Not named)
        Next
        Return items
    End Function

    Private Const NowExpr As String = "strftime('%Y-%m-%d %H:%M:%f','now','localtime')"

    Public Function Transform(toks As List(Of Token)) As List(Of Token)
        ' 1. build units: atomic operands (calls, groups, CASE..END, dotted names) and single tokens
        Dim units As New List(Of List(Of Token))
        Dim i As Integer = 0
        While i < toks.Count
            Dim t = toks(i)
            If t.Kind = TokKind.Word AndAlso i + 1 < toks.Count AndAlso toks(i + 1).IsOp("(") AndAlso Not Keywords.Contains(t.Text) Then
                Dim e = MatchParen(toks, i + 1)
                units.Add(CallUnit(t, toks, i + 1, e))
                i = e + 1
            ElseIf t.IsOp("(") Then
                Dim e = MatchParen(toks, i)
                Dim u As New List(Of Token) From {O("(")}
                u.AddRange(Transform(toks.GetRange(i + 1, e - i - 1)))
                u.Add(O(")"))
                units.Add(u)
                i = e + 1
            ElseIf t.IsWord("CASE") Then
                Dim d As Integer = 0, pd As Integer = 0, e As Integer = -1
                For j As Integer = i To toks.Count - 1
                    If toks(j).IsOp("(") Then pd += 1
                    If toks(j).IsOp(")") Then pd -= 1
                    If pd = 0 AndAlso toks(j).IsWord("CASE") Then d += 1
                    If pd = 0 AndAlso toks(j).IsWord("END") Then
                        d -= 1
                        If d = 0 Then e = j : Exit For
                    End If
                Next
                If e < 0 Then Throw New SqlError(102, "Incorrect syntax near 'CASE'.", 15)
                Dim u As New List(Of Token) From {W("CASE")}
                u.AddRange(Transform(toks.GetRange(i + 1, e - i - 1)))
                u.Add(W("END"))
                units.Add(u)
                i = e + 1
            ElseIf (t.Kind = TokKind.Word OrElse t.Kind = TokKind.QName) AndAlso Not (t.Kind = TokKind.Word AndAlso Keywords.Contains(t.Text)) AndAlso i + 2 < toks.Count AndAlso toks(i + 1).IsOp(".") Then
                Dim u As New List(Of Token) From {t}
                Dim j = i + 1
                While j + 1 < toks.Count AndAlso toks(j).IsOp(".") AndAlso (toks(j + 1).Kind = TokKind.Word OrElse toks(j + 1).Kind = TokKind.QName OrElse toks(j + 1).IsOp("*"))
                    u.Add(toks(j)) : u.Add(toks(j + 1))
                    j += 2
                End While
                units.Add(u)
                i = j
            Else
                units.Add(New List(Of Token) From {SingleToken(t)})
                i += 1
            End If
        End While

        ' 2. TOP n -> LIMIT n at the end of that SELECT
        Dim k As Integer = -1
        While k + 1 < units.Count
            k += 1
            If IsW(units(k), "SELECT") Then
                Dim p = k + 1
                If p < units.Count AndAlso IsW(units(p), "DISTINCT", "ALL") Then p += 1
                If p + 1 < units.Count AndAlso IsW(units(p), "TOP") Then
                    Dim lim = units(p + 1)
                    units.RemoveRange(p, 2)
                    ' PERCENT is dropped and the number is kept, so TOP 10 PERCENT returns at most
                    ' 10 rows rather than a tenth of them.
                    If p < units.Count AndAlso IsW(units(p), "PERCENT") Then units.RemoveAt(p)
                    Dim e = p
                    While e < units.Count AndAlso Not IsW(units(e), "UNION", "EXCEPT", "INTERSECT")
                        e += 1
                    End While
                    Dim lu As New List(Of Token) From {W("LIMIT")}
                    lu.AddRange(lim)
                    units.Insert(e, lu)
                End If
            End If
        End While

        ' 3. + between operands -> tsql_add(a, b) (numbers add, strings concatenate, like SQL Server)
        Dim out As New List(Of Token)
        Dim k2 As Integer = 0
        While k2 < units.Count
            If IsOperand(units(k2)) Then
                ' collect operand (op operand)*
                Dim terms As New List(Of List(Of Token)) From {New List(Of Token)(units(k2))}
                Dim ops As New List(Of String)
                Dim j = k2 + 1
                While j + 1 < units.Count AndAlso IsArith(units(j))
                    Dim op = units(j)(0).Text
                    Dim q = j + 1
                    Dim unary As New List(Of Token)
                    While q < units.Count AndAlso (IsOp1(units(q), "-") OrElse IsOp1(units(q), "+"))
                        unary.AddRange(units(q)) : q += 1
                    End While
                    If q >= units.Count OrElse Not IsOperand(units(q)) Then Exit While
                    Dim operand As New List(Of Token)(unary)
                    operand.AddRange(units(q))
                    If op = "+" OrElse op = "-" Then
                        ops.Add(op)
                        terms.Add(operand)
                    Else
                        terms(terms.Count - 1).Add(O(op))
                        terms(terms.Count - 1).AddRange(operand)
                    End If
                    j = q + 1
                End While
                If ops.Contains("+") Then
                    Dim acc As New List(Of Token)(terms(0))
                    For m As Integer = 0 To ops.Count - 1
                        If ops(m) = "+" Then
                            Dim na As New List(Of Token) From {W("tsql_add"), O("(")}
                            na.AddRange(acc) : na.Add(O(",")) : na.AddRange(terms(m + 1)) : na.Add(O(")"))
                            acc = na
                        Else
                            acc.Add(O("-")) : acc.AddRange(terms(m + 1))
                        End If
                    Next
                    out.AddRange(acc)
                Else
                    For m As Integer = k2 To j - 1
                        out.AddRange(units(m))
                    Next
                End If
                k2 = j
            Else
                out.AddRange(units(k2))
                k2 += 1
            End If
        End While
        Return out
    End Function

    Private Shared Function IsW(u As List(Of Token), ParamArray w() As String) As Boolean
        Return u.Count = 1 AndAlso u(0).IsWord(w)
    End Function
    Private Shared Function IsOp1(u As List(Of Token), o As String) As Boolean
        Return u.Count = 1 AndAlso u(0).IsOp(o)
    End Function
    Private Shared Function IsArith(u As List(Of Token)) As Boolean
        Return u.Count = 1 AndAlso u(0).Kind = TokKind.Op AndAlso "+-*/%".Contains(u(0).Text) AndAlso u(0).Text.Length = 1
    End Function
    Private Shared Function IsOperand(u As List(Of Token)) As Boolean
        If u.Count > 1 Then Return True
        Dim t = u(0)
        Select Case t.Kind
            Case TokKind.Num, TokKind.Str, TokKind.QName, TokKind.Var : Return True
            Case TokKind.Word : Return Not Keywords.Contains(t.Text) OrElse t.IsWord("NULL")
            Case Else : Return False
        End Select
    End Function

    Private Function SingleToken(t As Token) As Token
        If t.Kind = TokKind.Var Then
            Select Case t.Text.ToUpperInvariant()
                ' SQLite's last_insert_rowid() is the rowid of this connection's latest insert
                ' into any rowid table, including tables without an identity column.
                Case "@@IDENTITY" : Return W("last_insert_rowid()")
                ' changes() counts only the rows of the latest INSERT, UPDATE or DELETE. SQL
                ' Server's @@ROWCOUNT also counts rows a SELECT returns and is reset by most
                ' statements.
                Case "@@ROWCOUNT" : Return W("changes()")
                ' @@ERROR is always 0 and @@SPID always 51. @@TRANCOUNT is only 0 or 1, without
                ' the nesting count SQL Server keeps.
                Case "@@ERROR" : Return Tok(TokKind.Num, "0")
                Case "@@TRANCOUNT" : Return Tok(TokKind.Num, If(session.InTransaction, "1", "0"))
                Case "@@VERSION" : Return Tok(TokKind.Str, "Microsoft SQL Server stand-in (SQLite)")
                Case "@@SPID" : Return Tok(TokKind.Num, "51")
            End Select
            UsedVars.Add(t.Text)
            Return t
        End If
        If t.IsWord("CURRENT_TIMESTAMP") Then Return W(NowExpr)
        If (t.Kind = TokKind.Word OrElse t.Kind = TokKind.QName) AndAlso t.Text.IndexOf("_CI_", StringComparison.OrdinalIgnoreCase) > 0 Then Return W("TSQLCI")
        Return t
    End Function

    Private Shared ReadOnly Renames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"ISNULL", "ifnull"}, {"LEN", "tsql_len"}, {"LEFT", "tsql_left"}, {"RIGHT", "tsql_right"},
        {"SUBSTRING", "substr"}, {"CHARINDEX", "tsql_charindex"}, {"YEAR", "tsql_year"}, {"MONTH", "tsql_month"},
        {"DAY", "tsql_day"}, {"ABS", "abs"}, {"ROUND", "tsql_round"}, {"FLOOR", "tsql_floor"}, {"CEILING", "tsql_ceiling"},
        {"SPACE", "tsql_space"}, {"REPLICATE", "tsql_replicate"}, {"STR", "tsql_str"}, {"ISNUMERIC", "tsql_isnumeric"}}

    Private Function CallUnit(name As Token, toks As List(Of Token), open As Integer, close As Integer) As List(Of Token)
        Dim u As New List(Of Token)
        Dim n = name.Text.ToUpperInvariant()
        Dim args = SplitCommas(toks, open + 1, close)
        If close = open + 1 Then args.Clear()
        Select Case n
            Case "GETDATE", "SYSDATETIME", "GETUTCDATE", "SYSUTCDATETIME", "CURRENT_TIMESTAMP"
                u.Add(W(If(n.Contains("UTC"), "strftime('%Y-%m-%d %H:%M:%f','now')", NowExpr)))
                Return u
            ' IDENT_CURRENT's table argument is ignored and both give this connection's last
            ' rowid. SQL Server's IDENT_CURRENT reports that table's last identity from any
            ' session.
            Case "SCOPE_IDENTITY", "IDENT_CURRENT"
                u.Add(W("last_insert_rowid()"))
                Return u
            Case "NEWID"
                ' Gives 32 lowercase hex digits without hyphens, not the hyphenated form of a SQL
                ' Server uniqueidentifier.
                u.Add(W("lower(hex(randomblob(16)))"))
                Return u
            ' TRY_CONVERT shares CONVERT's path, and TRY_CAST shares CAST's below, so a failed
            ' conversion goes through the same Fail call. SQL Server's TRY_ forms instead give a
            ' plain NULL.
            Case "CONVERT", "TRY_CONVERT"
                u.Add(W("tsql_convert")) : u.Add(O("("))
                u.Add(Tok(TokKind.Str, TypeText(args(0))))
                For k As Integer = 1 To args.Count - 1
                    u.Add(O(",")) : u.AddRange(Transform(args(k)))
                Next
                u.Add(O(")"))
                Return u
            Case "CAST", "TRY_CAST"
                Dim a = toks.GetRange(open + 1, close - open - 1)
                Dim asAt As Integer = -1, d As Integer = 0
                For j As Integer = 0 To a.Count - 1
                    If a(j).IsOp("(") Then d += 1
                    If a(j).IsOp(")") Then d -= 1
                    If d = 0 AndAlso a(j).IsWord("AS") Then asAt = j
                Next
                If asAt < 0 Then Throw New SqlError(102, "Incorrect syntax near 'CAST'.", 15)
                u.Add(W("tsql_convert")) : u.Add(O("("))
                u.Add(Tok(TokKind.Str, TypeText(a.GetRange(asAt + 1, a.Count - asAt - 1))))
                u.Add(O(",")) : u.AddRange(Transform(a.GetRange(0, asAt)))
                u.Add(O(")"))
                Return u
            Case "DATEADD", "DATEDIFF", "DATEPART", "DATENAME"
                u.Add(W("tsql_" & n.ToLowerInvariant())) : u.Add(O("("))
                u.Add(Tok(TokKind.Str, Join(args(0)).Trim("'"c).ToLowerInvariant()))
                For k As Integer = 1 To args.Count - 1
                    u.Add(O(",")) : u.AddRange(Transform(args(k)))
                Next
                u.Add(O(")"))
                Return u
            Case "OBJECT_ID"
                Dim obj = ObjectName(args(0))
                ' Gives 1 or NULL rather than a real object id, and any second (type) argument is
                ' ignored.
                u.Add(W(String.Format("(SELECT 1 FROM (SELECT name FROM main.sqlite_master UNION ALL SELECT name FROM temp.sqlite_master) WHERE name = '{0}' COLLATE NOCASE LIMIT 1)", obj.Replace("'", "''"))))
                Return u
            Case "COL_LENGTH"
                Dim tbl = ObjectName(args(0))
                Dim col = ObjectName(args(1))
                ' Gives 1 or NULL rather than the column's length in bytes.
                u.Add(W(String.Format("(SELECT 1 FROM pragma_table_info('{0}') WHERE name = '{1}' COLLATE NOCASE)", tbl.Replace("'", "''"), col.Replace("'", "''"))))
                Return u
        End Select
        Dim target As String = Nothing
        If Not Renames.TryGetValue(n, target) Then target = name.Text
        u.Add(W(target)) : u.Add(O("("))
        For k As Integer = 0 To args.Count - 1
            If k > 0 Then u.Add(O(","))
            u.AddRange(Transform(args(k)))
        Next
        u.Add(O(")"))
        Return u
    End Function

    ''' <summary>Object name of a literal like 'dbo.x', '[dbo].[x]', 'tempdb..#x'.</summary>
    Private Shared Function ObjectName(arg As List(Of Token)) As String
        Dim s As String
        If arg.Count = 1 AndAlso arg(0).Kind = TokKind.Str Then s = arg(0).Text Else s = Join(arg)
        Dim parts = Tokenize(s).Where(Function(t) t.Kind <> TokKind.Op).ToList()
        If parts.Count = 0 Then Return s
        Return parts(parts.Count - 1).Text
    End Function

    ''' <summary>A T-SQL type as text: "nvarchar(3)", "datetime", "decimal(18,4)".</summary>
    Public Shared Function TypeText(toks As List(Of Token)) As String
        Dim sb As New StringBuilder()
        For Each t In toks
            sb.Append(t.Text)
        Next
        Return sb.ToString().ToLowerInvariant()
    End Function

    ' ---------------------------------------------------------------- DDL

    Private Shared ReadOnly CharTypes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname", "xml", "uniqueidentifier"}

    Private Shared ReadOnly DateTypes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "datetime", "smalldatetime", "date", "datetime2"}

    ''' <summary>CREATE TABLE name ( ... ) [ON [PRIMARY]] -> SQLite CREATE TABLE.</summary>
    Public Function CreateTable(all As List(Of Token)) As String
        Dim toks = StripSchemas(all)
        Dim p As Integer = 2 ' after CREATE TABLE
        Dim name = toks(p)
        ' Both #x and ##x become SQLite TEMP tables, seen only by this connection. SQL Server
        ' shares ## tables across sessions.
        Dim isTemp = name.Text.StartsWith("#")
        Dim open = p + 1
        If open >= toks.Count OrElse Not toks(open).IsOp("(") Then Throw New SqlError(102, "Incorrect syntax near '" & name.Text & "'.", 15)
        Dim close = MatchParen(toks, open)
        Dim defs = SplitCommas(toks, open + 1, close)
        Dim cols As New List(Of String)
        Dim pk As List(Of Token) = Nothing, pkName As String = Nothing
        Dim uniques As New List(Of String)
        Dim identityCol As String = Nothing
        For Each d In defs
            If d.Count = 0 Then Continue For
            Dim q As Integer = 0
            Dim cname As String = Nothing
            If d(0).IsWord("CONSTRAINT") Then cname = d(1).Text : q = 2
            If d(q).IsWord("PRIMARY", "UNIQUE") Then
                Dim po = d.FindIndex(q, Function(x) x.IsOp("("))
                Dim pc = MatchParen(d, po)
                Dim keyCols = d.GetRange(po + 1, pc - po - 1).Where(Function(x) Not x.IsWord("ASC", "DESC")).ToList()
                If d(q).IsWord("PRIMARY") Then
                    pk = keyCols : pkName = cname
                Else
                    uniques.Add("UNIQUE (" & Join(keyCols) & ")")
                End If
                Continue For
            End If
            ' FOREIGN KEY and CHECK table constraints and inline INDEX definitions are dropped, so
            ' none of them is enforced or built.
            If d(q).IsWord("FOREIGN", "CHECK", "INDEX") Then Continue For
            Dim col = ColumnDef(d, identityCol)
            cols.Add(col)
        Next
        If pk IsNot Nothing Then
            Dim pkCols = pk.Where(Function(x) Not x.IsOp(",")).Select(Function(x) x.Text).ToList()
            If identityCol IsNot Nothing Then
                If Not (pkCols.Count = 1 AndAlso String.Equals(pkCols(0), identityCol, StringComparison.OrdinalIgnoreCase)) Then uniques.Add("UNIQUE (" & Join(pk) & ")")
            Else
                cols.Add(If(pkName IsNot Nothing, "CONSTRAINT " & Tok(TokKind.QName, pkName).ToSqlite() & " ", "") & "PRIMARY KEY (" & Join(pk) & ")")
            End If
        End If
        cols.AddRange(uniques)
        Return "CREATE " & If(isTemp, "TEMP ", "") & "TABLE " & Tok(TokKind.QName, name.Text).ToSqlite() & " (" & String.Join(", ", cols) & ")"
    End Function

    ''' <summary>One column definition; sets identityCol when the column is an IDENTITY.</summary>
    Public Function ColumnDef(d As List(Of Token), ByRef identityCol As String, Optional forAlter As Boolean = False) As String
        Dim cname = d(0).Text
        Dim q As Integer = 1
        Dim typeToks As New List(Of Token)
        If q < d.Count AndAlso (d(q).Kind = TokKind.Word OrElse d(q).Kind = TokKind.QName) AndAlso Not d(q).IsWord("NOT", "NULL", "IDENTITY", "DEFAULT", "CONSTRAINT", "PRIMARY") Then
            typeToks.Add(d(q)) : q += 1
            If q < d.Count AndAlso d(q).IsOp("(") Then
                Dim e = MatchParen(d, q)
                typeToks.AddRange(d.GetRange(q, e - q + 1))
                q = e + 1
            End If
        End If
        Dim baseType = If(typeToks.Count > 0, typeToks(0).Text.ToLowerInvariant(), "")
        Dim typeSql As String = baseType
        If typeToks.Count > 1 Then
            Dim argsText = TypeText(typeToks.GetRange(1, typeToks.Count - 1))
            ' Length arguments stay in the type name, so nvarchar(50) becomes nvarchar(50) and
            ' nvarchar(max) becomes nvarchar_max. SQLite does not enforce the length, so a longer
            ' string is stored whole where SQL Server raises a truncation error.
            If argsText.Contains("max") Then typeSql = baseType & "_max" Else typeSql = baseType & argsText
        End If
        Dim sb As New StringBuilder(Tok(TokKind.QName, cname).ToSqlite())
        Dim isIdentity As Boolean = False
        Dim notNull As Boolean = False, isPk As Boolean = False, isUnique As Boolean = False
        Dim defaultSql As String = Nothing
        While q < d.Count
            Dim t = d(q)
            If t.IsWord("IDENTITY") Then
                isIdentity = True : q += 1
                ' IDENTITY's (seed, increment) is skipped. The column becomes INTEGER PRIMARY KEY
                ' AUTOINCREMENT below and counts from 1 by 1, whatever seed and increment were
                ' given.
                If q < d.Count AndAlso d(q).IsOp("(") Then q = MatchParen(d, q) + 1
            ElseIf t.IsWord("NOT") AndAlso q + 1 < d.Count AndAlso d(q + 1).IsWord("NULL") Then
                notNull = True : q += 2
            ElseIf t.IsWord("NULL") Then
                q += 1
            ElseIf t.IsWord("CONSTRAINT") Then
                q += 2
            ElseIf t.IsWord("PRIMARY") Then
                isPk = True : q += 2
            ElseIf t.IsWord("UNIQUE") Then
                isUnique = True : q += 1
            ElseIf t.IsWord("CLUSTERED", "NONCLUSTERED", "ROWGUIDCOL", "SPARSE") Then
                q += 1
            ElseIf t.IsWord("COLLATE") Then
                ' A column's own COLLATE is skipped and character types always get TSQLCI, so a
                ' case-sensitive collation still compares ignoring case.
                q += 2
            ElseIf t.IsWord("DEFAULT") Then
                q += 1
                Dim e = q
                Dim depth As Integer = 0
                While e < d.Count
                    If d(e).IsOp("(") Then depth += 1
                    If d(e).IsOp(")") Then depth -= 1
                    If depth = 0 AndAlso e > q AndAlso d(e).IsWord("NOT", "NULL", "CONSTRAINT", "PRIMARY", "UNIQUE", "CHECK", "REFERENCES", "COLLATE", "IDENTITY") Then Exit While
                    e += 1
                End While
                defaultSql = "(" & Rewrite(d.GetRange(q, e - q)) & ")"
                q = e
            ElseIf t.IsWord("REFERENCES") Then
                ' Inline REFERENCES is skipped, so the foreign key is not enforced.
                q += 2
                If q < d.Count AndAlso d(q).IsOp("(") Then q = MatchParen(d, q) + 1
            ElseIf t.IsWord("WITH") AndAlso q + 1 < d.Count AndAlso d(q + 1).IsOp("(") Then
                q = MatchParen(d, q + 1) + 1
            ElseIf t.IsWord("ON") Then
                q += 2
            Else
                q += 1
            End If
        End While
        If isIdentity AndAlso Not forAlter Then
            identityCol = cname
            sb.Append(" INTEGER PRIMARY KEY AUTOINCREMENT")
        Else
            If typeSql <> "" Then sb.Append(" " & typeSql)
            If CharTypes.Contains(baseType) Then sb.Append(" COLLATE TSQLCI")
            If DateTypes.Contains(baseType) Then sb.Append(" COLLATE TSQLDATE")
            If isPk AndAlso Not forAlter Then sb.Append(" PRIMARY KEY")
            If isUnique AndAlso Not forAlter Then sb.Append(" UNIQUE")
        End If
        ' In ALTER TABLE ADD, NOT NULL is kept only together with a default. A NOT NULL column
        ' added without one becomes nullable here, where SQL Server refuses it on a table that has
        ' rows.
        If notNull AndAlso (Not forAlter OrElse defaultSql IsNot Nothing) Then sb.Append(" NOT NULL")
        ' In ALTER TABLE ADD, a default containing strftime, such as one from GETDATE(), is
        ' dropped because SQLite refuses a non-constant default there. The column is then added
        ' with no default, unlike SQL Server.
        If defaultSql IsNot Nothing AndAlso Not (forAlter AndAlso defaultSql.Contains("strftime")) Then sb.Append(" DEFAULT " & defaultSql)
        Return sb.ToString()
    End Function
End Class
