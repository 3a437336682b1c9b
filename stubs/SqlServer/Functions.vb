' SQL Server stand-in: T-SQL functions that SQLite lacks, registered as SQLite functions (tsql_*).

Friend Module Fn
    Public Function IsNull(v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function
    Public Function IsNumber(v As Object) As Boolean
        Return TypeOf v Is Long OrElse TypeOf v Is Double OrElse TypeOf v Is Integer OrElse TypeOf v Is Decimal
    End Function
    Public Function TryNumber(v As Object, ByRef d As Double) As Boolean
        If IsNumber(v) Then d = CDbl(v) : Return True
        If TypeOf v Is String Then Return Double.TryParse(CStr(v).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, d)
        Return False
    End Function
    Public Function Str(v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("0.############", CultureInfo.InvariantCulture)
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function
    Public Function NumResult(d As Double, asLong As Boolean) As Object
        If asLong Then Return CLng(d)
        Return d
    End Function
    Public Function Fail(number As Integer, message As String) As Object
        If PendingError Is Nothing Then PendingError = New SqlError(number, message)
        Return DBNull.Value
    End Function
    Public Function ToDate(v As Object, ByRef d As DateTime) As Boolean
        Return Engine.TryParseDate(v, d)
    End Function
End Module

<SqliteFunction(Name:="tsql_add", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FnAdd
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim a = args(0), b = args(1)
        If IsNull(a) OrElse IsNull(b) Then Return DBNull.Value
        If IsNumber(a) AndAlso IsNumber(b) Then
            If TypeOf a Is Long AndAlso TypeOf b Is Long Then Return CLng(a) + CLng(b)
            Return CDbl(a) + CDbl(b)
        End If
        If TypeOf a Is String AndAlso TypeOf b Is String Then Return CStr(a) & CStr(b)
        ' one text, one number: a date text adds days; numeric text adds; other text concatenates
        Dim s = CStr(If(TypeOf a Is String, a, b))
        Dim n = If(TypeOf a Is String, b, a)
        If IsNumber(n) Then
            If Engine.LooksLikeStoredDate(s) Then
                Dim d As DateTime
                If Engine.TryParseDate(s, d) Then Return Engine.FormatDate(d.AddDays(CDbl(n)))
            End If
            Dim x As Double
            ' With an integer on the other side, text such as '1.5' is parsed as a Double and
            ' added, giving 2.5 for '1.5' + 1. SQL Server converts the text to int in that case
            ' and fails with error 245.
            If TryNumber(s, x) Then
                If TypeOf n Is Long AndAlso CDbl(CLng(x)) = x Then Return CLng(x) + CLng(n)
                Return x + CDbl(n)
            End If
            Return Fail(245, "Conversion failed when converting the nvarchar value '" & s & "' to data type int.")
        End If
        Return Str(a) & Str(b)
    End Function
End Class

<SqliteFunction(Name:="tsql_convert", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class FnConvert
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim type = CStr(args(0)).ToLowerInvariant()
        Dim v = If(args.Length > 1, args(1), DBNull.Value)
        Dim style As Integer = If(args.Length > 2 AndAlso Not IsNull(args(2)), CInt(args(2)), 0)
        If IsNull(v) Then Return DBNull.Value
        Dim baseType = type
        Dim len As Integer = -1
        Dim scale As Integer = 0
        Dim p = type.IndexOf("("c)
        If p >= 0 Then
            baseType = type.Substring(0, p)
            Dim a = type.Substring(p + 1).TrimEnd(")"c).Split(","c)
            Integer.TryParse(a(0), len)
            If a.Length > 1 Then Integer.TryParse(a(1), scale)
            If a(0).Trim() = "max" Then len = -1
        End If
        Select Case baseType
            Case "datetime", "smalldatetime", "date", "datetime2", "datetimeoffset"
                Dim d As DateTime
                If Not ToDate(v, d) Then Return Fail(241, "Conversion failed when converting date and/or time from character string.")
                If baseType = "date" Then d = d.Date
                Return Engine.FormatDate(d)
            Case "int", "bigint", "smallint", "tinyint"
                Dim d As Double
                ' TryNumber accepts fractional text, so CONVERT(int, '1.5') returns 1 here. SQL
                ' Server rejects that text with error 245 and truncates only real numbers, not
                ' text.
                If Not TryNumber(v, d) Then Return Fail(245, "Conversion failed when converting the nvarchar value '" & Str(v) & "' to data type int.")
                Return CLng(Math.Truncate(d))
            Case "bit"
                Dim d As Double
                If TypeOf v Is String AndAlso CStr(v).Trim().Equals("true", StringComparison.OrdinalIgnoreCase) Then Return 1L
                If TypeOf v Is String AndAlso CStr(v).Trim().Equals("false", StringComparison.OrdinalIgnoreCase) Then Return 0L
                If Not TryNumber(v, d) Then Return Fail(245, "Conversion failed when converting the nvarchar value '" & Str(v) & "' to data type bit.")
                Return If(d <> 0, 1L, 0L)
            Case "float", "real"
                Dim d As Double
                If Not TryNumber(v, d) Then Return Fail(8114, "Error converting data type nvarchar to float.")
                Return d
            Case "money", "smallmoney", "decimal", "numeric"
                Dim d As Double
                If Not TryNumber(v, d) Then Return Fail(8114, "Error converting data type nvarchar to numeric.")
                Return Math.Round(d, If(baseType.EndsWith("money"), 4, scale), MidpointRounding.AwayFromZero)
            Case "char", "varchar", "nchar", "nvarchar", "text", "ntext", "sysname"
                Dim s As String
                Dim d As DateTime
                If TypeOf v Is String AndAlso style <> 0 AndAlso CStr(v).Trim() <> "" AndAlso ToDate(v, d) Then
                    s = DateStyle(d, style)
                ElseIf TypeOf v Is Long AndAlso len > 0 AndAlso Str(v).Length > len Then
                    Return "*"
                Else
                    s = Str(v)
                End If
                If p < 0 AndAlso Not baseType.Contains("text") Then len = 30
                If len > 0 AndAlso s.Length > len Then s = s.Substring(0, len)
                Return s
            Case Else
                ' Other target types, such as uniqueidentifier or varbinary, return the value
                ' unchanged. SQL Server would convert or check the value for those types.
                Return v
        End Select
    End Function

    Private Shared Function DateStyle(d As DateTime, style As Integer) As String
        Dim f As String
        Select Case style Mod 100
            Case 1 : f = "MM/dd/yy"
            Case 2 : f = "yy.MM.dd"
            Case 3 : f = "dd/MM/yy"
            Case 4 : f = "dd.MM.yy"
            Case 5 : f = "dd-MM-yy"
            Case 8, 24 : f = "HH:mm:ss"
            Case 10 : f = "MM-dd-yy"
            Case 11 : f = "yy/MM/dd"
            Case 12 : f = "yyMMdd"
            Case 20 : f = "yyyy-MM-dd HH:mm:ss"
            Case 21 : f = "yyyy-MM-dd HH:mm:ss.fff"
            Case 26 : f = "yyyy-MM-ddTHH:mm:ss.fff"
            Case Else : f = "MMM dd yyyy h:mmtt"
        End Select
        If style >= 100 AndAlso style < 112 Then f = f.Replace("yy", "yyyy")
        If style = 120 Then f = "yyyy-MM-dd HH:mm:ss"
        If style = 121 Then f = "yyyy-MM-dd HH:mm:ss.fff"
        If style = 126 Then f = "yyyy-MM-ddTHH:mm:ss.fff"
        If style = 108 Then f = "HH:mm:ss"
        If style = 112 Then f = "yyyyMMdd"
        Return d.ToString(f, CultureInfo.InvariantCulture)
    End Function
End Class

<SqliteFunction(Name:="tsql_len", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FnLen
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsNull(args(0)) Then Return DBNull.Value
        Return CLng(Str(args(0)).TrimEnd(" "c).Length)
    End Function
End Class

<SqliteFunction(Name:="tsql_left", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FnLeft
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsNull(args(0)) OrElse IsNull(args(1)) Then Return DBNull.Value
        Dim s = Str(args(0))
        Dim n = CInt(args(1))
        ' A negative length gives an empty string here, where SQL Server raises an invalid length
        ' error.
        Return s.Substring(0, Math.Max(0, Math.Min(n, s.Length)))
    End Function
End Class

<SqliteFunction(Name:="tsql_right", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FnRight
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsNull(args(0)) OrElse IsNull(args(1)) Then Return DBNull.Value
        Dim s = Str(args(0))
        ' A negative length gives an empty string here too; SQL Server raises an invalid length
        ' error for RIGHT as well.
        Dim n = Math.Max(0, Math.Min(CInt(args(1)), s.Length))
        Return s.Substring(s.Length - n)
    End Function
End Class

<SqliteFunction(Name:="tsql_charindex", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class FnCharIndex
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsNull(args(0)) OrElse IsNull(args(1)) Then Return DBNull.Value
        Dim start = If(args.Length > 2 AndAlso Not IsNull(args(2)), Math.Max(1, CInt(args(2))), 1)
        Dim s = Str(args(1))
        If start > s.Length Then Return 0L
        Return CLng(s.IndexOf(Str(args(0)), start - 1, StringComparison.OrdinalIgnoreCase) + 1)
    End Function
End Class

<SqliteFunction(Name:="tsql_datepart", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FnDatePart
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As DateTime
        If IsNull(args(1)) OrElse Not ToDate(args(1), d) Then Return DBNull.Value
        Return Part(CStr(args(0)), d)
    End Function
    Public Shared Function Part(p As String, d As DateTime) As Object
        Select Case p
            Case "year", "yy", "yyyy" : Return CLng(d.Year)
            Case "month", "mm", "m" : Return CLng(d.Month)
            Case "day", "dd", "d" : Return CLng(d.Day)
            Case "hour", "hh" : Return CLng(d.Hour)
            Case "minute", "mi", "n" : Return CLng(d.Minute)
            Case "second", "ss", "s" : Return CLng(d.Second)
            Case "millisecond", "ms" : Return CLng(d.Millisecond)
            ' Weekday numbering is always Sunday = 1 and ignores SET DATEFIRST, which SQL Server
            ' applies.
            Case "weekday", "dw" : Return CLng(d.DayOfWeek) + 1
            Case "dayofyear", "dy", "y" : Return CLng(d.DayOfYear)
            Case "quarter", "qq", "q" : Return CLng((d.Month - 1) \ 3 + 1)
            Case "week", "wk", "ww" : Return CLng(CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday))
        End Select
        ' An unrecognised datepart gives NULL here, where SQL Server rejects the query.
        Return DBNull.Value
    End Function
End Class

<SqliteFunction(Name:="tsql_datename", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FnDateName
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As DateTime
        If IsNull(args(1)) OrElse Not ToDate(args(1), d) Then Return DBNull.Value
        Select Case CStr(args(0))
            Case "month", "mm", "m" : Return d.ToString("MMMM", CultureInfo.InvariantCulture)
            Case "weekday", "dw" : Return d.ToString("dddd", CultureInfo.InvariantCulture)
        End Select
        Return Str(FnDatePart.Part(CStr(args(0)), d))
    End Function
End Class

<SqliteFunction(Name:="tsql_year", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FnYear
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As DateTime
        If IsNull(args(0)) OrElse Not ToDate(args(0), d) Then Return DBNull.Value
        Return CLng(d.Year)
    End Function
End Class

<SqliteFunction(Name:="tsql_month", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FnMonth
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As DateTime
        If IsNull(args(0)) OrElse Not ToDate(args(0), d) Then Return DBNull.Value
        Return CLng(d.Month)
    End Function
End Class

<SqliteFunction(Name:="tsql_day", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FnDay
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As DateTime
        If IsNull(args(0)) OrElse Not ToDate(args(0), d) Then Return DBNull.Value
        Return CLng(d.Day)
    End Function
End Class

<SqliteFunction(Name:="tsql_dateadd", Arguments:=3, FuncType:=FunctionType.Scalar)>
Public Class FnDateAdd
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As DateTime
        If IsNull(args(1)) OrElse IsNull(args(2)) OrElse Not ToDate(args(2), d) Then Return DBNull.Value
        ' The count keeps its fraction for weeks, days, hours and smaller parts, so DATEADD(day,
        ' 1.5, d) adds 36 hours. Year, quarter and month go through CInt, which rounds 1.5 to 2.
        ' SQL Server truncates the number to 1 in both cases, and it raises an error for an
        ' unknown datepart, which adds days here.
        Dim n = CDbl(args(1))
        Select Case CStr(args(0))
            Case "year", "yy", "yyyy" : d = d.AddYears(CInt(n))
            Case "quarter", "qq", "q" : d = d.AddMonths(CInt(n) * 3)
            Case "month", "mm", "m" : d = d.AddMonths(CInt(n))
            Case "week", "wk", "ww" : d = d.AddDays(7 * n)
            Case "hour", "hh" : d = d.AddHours(n)
            Case "minute", "mi", "n" : d = d.AddMinutes(n)
            Case "second", "ss", "s" : d = d.AddSeconds(n)
            Case "millisecond", "ms" : d = d.AddMilliseconds(n)
            Case Else : d = d.AddDays(n)
        End Select
        Return Engine.FormatDate(d)
    End Function
End Class

<SqliteFunction(Name:="tsql_datediff", Arguments:=3, FuncType:=FunctionType.Scalar)>
Public Class FnDateDiff
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim a, b As DateTime
        If IsNull(args(1)) OrElse IsNull(args(2)) OrElse Not ToDate(args(1), a) OrElse Not ToDate(args(2), b) Then Return DBNull.Value
        Select Case CStr(args(0))
            Case "year", "yy", "yyyy" : Return CLng(b.Year - a.Year)
            Case "quarter", "qq", "q" : Return CLng((b.Year * 4 + (b.Month - 1) \ 3) - (a.Year * 4 + (a.Month - 1) \ 3))
            Case "month", "mm", "m" : Return CLng((b.Year * 12 + b.Month) - (a.Year * 12 + a.Month))
            Case "week", "wk", "ww" : Return CLng(Math.Floor((b.Date.AddDays(-CInt(b.DayOfWeek)) - a.Date.AddDays(-CInt(a.DayOfWeek))).TotalDays / 7))
            Case "hour", "hh" : Return CLng(Math.Floor((b - a.Date.AddHours(a.Hour)).TotalHours))
            Case "minute", "mi", "n" : Return CLng((New DateTime(b.Year, b.Month, b.Day, b.Hour, b.Minute, 0) - New DateTime(a.Year, a.Month, a.Day, a.Hour, a.Minute, 0)).TotalMinutes)
            Case "second", "ss", "s" : Return CLng((New DateTime(b.Year, b.Month, b.Day, b.Hour, b.Minute, b.Second) - New DateTime(a.Year, a.Month, a.Day, a.Hour, a.Minute, a.Second)).TotalSeconds)
            Case "millisecond", "ms" : Return CLng((b - a).TotalMilliseconds)
            Case Else : Return CLng((b.Date - a.Date).TotalDays)
        End Select
    End Function
End Class

<SqliteFunction(Name:="tsql_round", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class FnRound
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As Double
        If IsNull(args(0)) OrElse Not TryNumber(args(0), d) Then Return DBNull.Value
        ' A third argument is accepted but ignored, so ROUND(x, n, 1) rounds instead of truncating
        ' as SQL Server does.
        Dim n = If(args.Length > 1 AndAlso Not IsNull(args(1)), CInt(args(1)), 0)
        Dim f = Math.Pow(10, n)
        Dim r = Math.Round(d * f, MidpointRounding.AwayFromZero) / f
        Return NumResult(r, TypeOf args(0) Is Long)
    End Function
End Class

<SqliteFunction(Name:="tsql_floor", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FnFloor
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As Double
        If IsNull(args(0)) OrElse Not TryNumber(args(0), d) Then Return DBNull.Value
        Return NumResult(Math.Floor(d), TypeOf args(0) Is Long)
    End Function
End Class

<SqliteFunction(Name:="tsql_ceiling", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FnCeiling
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As Double
        If IsNull(args(0)) OrElse Not TryNumber(args(0), d) Then Return DBNull.Value
        Return NumResult(Math.Ceiling(d), TypeOf args(0) Is Long)
    End Function
End Class

<SqliteFunction(Name:="tsql_space", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FnSpace
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsNull(args(0)) Then Return DBNull.Value
        ' A negative count gives an empty string; SQL Server's SPACE gives NULL.
        Return New String(" "c, Math.Max(0, CInt(args(0))))
    End Function
End Class

<SqliteFunction(Name:="tsql_replicate", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FnReplicate
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If IsNull(args(0)) OrElse IsNull(args(1)) Then Return DBNull.Value
        Dim sb As New StringBuilder()
        ' A negative count skips the loop and gives an empty string, where SQL Server's REPLICATE
        ' gives NULL.
        For k As Integer = 1 To CInt(args(1))
            sb.Append(Str(args(0)))
        Next
        Return sb.ToString()
    End Function
End Class

<SqliteFunction(Name:="tsql_str", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Public Class FnStr
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As Double
        If IsNull(args(0)) OrElse Not TryNumber(args(0), d) Then Return DBNull.Value
        Dim len = If(args.Length > 1, CInt(args(1)), 10)
        Dim dec = If(args.Length > 2, CInt(args(2)), 0)
        ' A result longer than the length is returned whole; SQL Server's STR returns that many
        ' asterisks instead.
        Return d.ToString("F" & dec, CultureInfo.InvariantCulture).PadLeft(len)
    End Function
End Class

<SqliteFunction(Name:="tsql_isnumeric", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FnIsNumeric
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As Double
        ' Only what Double.TryParse accepts counts as numeric, so a currency sign such as '$'
        ' gives 0 here. SQL Server's ISNUMERIC reports 1 for it.
        Return If(Not IsNull(args(0)) AndAlso TryNumber(args(0), d), 1L, 0L)
    End Function
End Class

' Text columns: case-insensitive, accent-sensitive, trailing spaces ignored (SQL Server's default collation).
<SqliteFunction(Name:="TSQLCI", FuncType:=FunctionType.Collation)>
Public Class CollateCi
    Inherits SqliteFunction
    Public Overrides Function Compare(param1 As String, param2 As String) As Integer
        Return String.Compare(If(param1, "").TrimEnd(" "c), If(param2, "").TrimEnd(" "c), CultureInfo.InvariantCulture, CompareOptions.IgnoreCase)
    End Function
End Class

' Date columns: texts compare as the dates they hold ('2024-12-25' equals '2024-12-25 00:00:00.000').
<SqliteFunction(Name:="TSQLDATE", FuncType:=FunctionType.Collation)>
Public Class CollateDate
    Inherits SqliteFunction
    Public Overrides Function Compare(param1 As String, param2 As String) As Integer
        Dim a, b As DateTime
        If Engine.TryParseDate(param1, a) AndAlso Engine.TryParseDate(param2, b) Then Return a.CompareTo(b)
        Return String.CompareOrdinal(param1, param2)
    End Function
End Class
