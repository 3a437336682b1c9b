' SQL Server stand-in: the TDS side. One TdsSession per client connection; it reads the client's messages
' (PRELOGIN, LOGIN7, SQL batch, RPC sp_executesql, transaction manager, ATTENTION) and writes the answer tokens.

Public Enum ColKind
    Int
    BigInt
    SmallInt
    TinyInt
    Bit
    Float
    Real
    Money
    [Decimal]
    DateTime
    NVarChar
    VarBinary
End Enum

Public Class ColumnInfo
    Public Name As String = ""
    Public Kind As ColKind = ColKind.NVarChar
    Public Precision As Integer = 18
    Public Scale As Integer = 0
    Public MaxChars As Integer = 4000 ' -1 = MAX
    Public IsIdentity As Boolean
    Public AllowNull As Boolean = True
    Public BaseTable As String
    Public BaseColumn As String
    Public IsKey As Boolean
    Public IsHidden As Boolean
End Class

Public Class ResultSet
    Public Browse As Boolean
    Public Columns As New List(Of ColumnInfo)
    Public Rows As New List(Of Object())
End Class

Public Class StatementResult
    Public Data As ResultSet          ' Nothing when the statement returns no rows
    Public RowCount As Long = -1       ' -1: no count to report
    Public CurCmd As Integer = 0
End Class

Public Class SqlError
    Inherits Exception
    Public Number As Integer
    Public Severity As Integer
    Public Sub New(number As Integer, message As String, Optional severity As Integer = 16)
        MyBase.New(message)
        Me.Number = number
        Me.Severity = severity
    End Sub
End Class

''' <summary>Token writer for one TDS response message.</summary>
Public Class TdsWriter
    Public ReadOnly Buf As New MemoryStream()

    Public Sub U8(v As Integer)
        Buf.WriteByte(CByte(v And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        U8(v) : U8(v >> 8)
    End Sub
    Public Sub U32(v As Long)
        U16(CInt(v And &HFFFF)) : U16(CInt((v >> 16) And &HFFFF))
    End Sub
    Public Sub U64(v As ULong)
        U32(CLng(v And &HFFFFFFFFUL)) : U32(CLng(v >> 32))
    End Sub
    Public Sub Bytes(b As Byte())
        Buf.Write(b, 0, b.Length)
    End Sub
    Public Sub Ucs2(s As String)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub BVarChar(s As String)
        If s Is Nothing Then s = ""
        U8(s.Length) : Ucs2(s)
    End Sub
    Public Sub UsVarChar(s As String)
        If s Is Nothing Then s = ""
        U16(s.Length) : Ucs2(s)
    End Sub

    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub EnvChangeString(type As Integer, newV As String, oldV As String)
        U8(&HE3)
        U16(1 + 1 + newV.Length * 2 + 1 + oldV.Length * 2)
        U8(type) : BVarChar(newV) : BVarChar(oldV)
    End Sub

    Public Sub EnvChangeBytes(type As Integer, newV As Byte(), oldV As Byte())
        U8(&HE3)
        U16(1 + 1 + newV.Length + 1 + oldV.Length)
        U8(type) : U8(newV.Length) : Bytes(newV) : U8(oldV.Length) : Bytes(oldV)
    End Sub

    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        U8(token) : U16(status) : U16(curCmd) : U64(CULng(Math.Max(count, 0)))
    End Sub

    Public Sub ErrorToken(number As Integer, severity As Integer, message As String, Optional token As Integer = &HAA)
        ' The server name is fixed, the procedure name is always empty, and the line number and
        ' state are always 1. SQL Server fills these from the actual server, module and statement.
        Dim server As String = "SQLSTANDIN"
        U8(token)
        U16(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4)
        U32(number) : U8(1) : U8(severity)
        UsVarChar(message) : BVarChar(server) : BVarChar("") : U32(1)
    End Sub

    Public Sub ColMetaData(rs As ResultSet)
        U8(&H81)
        U16(rs.Columns.Count)
        For Each c In rs.Columns
            U32(0)
            Dim flags As Integer = &H8 ' updateable: unknown
            If c.AllowNull Then flags = flags Or &H1
            If c.IsIdentity Then flags = flags Or &H10
            If c.IsHidden Then flags = flags Or &H2000
            If c.IsKey Then flags = flags Or &H4000
            U16(flags)
            Select Case c.Kind
                Case ColKind.Int : U8(&H26) : U8(4)
                Case ColKind.BigInt : U8(&H26) : U8(8)
                Case ColKind.SmallInt : U8(&H26) : U8(2)
                Case ColKind.TinyInt : U8(&H26) : U8(1)
                Case ColKind.Bit : U8(&H68) : U8(1)
                Case ColKind.Float : U8(&H6D) : U8(8)
                Case ColKind.Real : U8(&H6D) : U8(4)
                Case ColKind.Money : U8(&H6E) : U8(8)
                Case ColKind.Decimal : U8(&H6A) : U8(17) : U8(c.Precision) : U8(c.Scale)
                Case ColKind.DateTime : U8(&H6F) : U8(8)
                Case ColKind.NVarChar
                    U8(&HE7) : U16(If(c.MaxChars < 0, &HFFFF, c.MaxChars * 2)) : Bytes(Collation)
                Case ColKind.VarBinary
                    U8(&HA5) : U16(If(c.MaxChars < 0, &HFFFF, c.MaxChars))
            End Select
            BVarChar(c.Name)
        Next
    End Sub

    Public Sub Row(rs As ResultSet, values As Object())
        U8(&HD1)
        For i As Integer = 0 To rs.Columns.Count - 1
            Dim c = rs.Columns(i)
            Dim v As Object = values(i)
            Dim isNull As Boolean = v Is Nothing OrElse TypeOf v Is DBNull
            Select Case c.Kind
                Case ColKind.Int, ColKind.BigInt, ColKind.SmallInt, ColKind.TinyInt
                    Dim n As Integer = If(c.Kind = ColKind.BigInt, 8, If(c.Kind = ColKind.Int, 4, If(c.Kind = ColKind.SmallInt, 2, 1)))
                    If isNull Then
                        U8(0)
                    Else
                        Dim l As Long = CLng(v)
                        U8(n)
                        For k As Integer = 0 To n - 1
                            U8(CInt((l >> (8 * k)) And &HFF))
                        Next
                    End If
                Case ColKind.Bit
                    If isNull Then U8(0) Else U8(1) : U8(If(CBool(v), 1, 0))
                Case ColKind.Float
                    If isNull Then U8(0) Else U8(8) : Bytes(BitConverter.GetBytes(CDbl(v)))
                Case ColKind.Real
                    If isNull Then U8(0) Else U8(4) : Bytes(BitConverter.GetBytes(CSng(v)))
                Case ColKind.Money
                    If isNull Then
                        U8(0)
                    Else
                        Dim m As Long = CLng(Math.Round(CDec(v) * 10000D))
                        U8(8) : U32((m >> 32) And &HFFFFFFFFL) : U32(m And &HFFFFFFFFL)
                    End If
                Case ColKind.Decimal
                    If isNull Then
                        U8(0)
                    Else
                        Dim d As Decimal = Math.Round(CDec(v), c.Scale)
                        For k As Integer = 1 To c.Scale
                            d *= 10D
                        Next
                        d = Decimal.Truncate(d)
                        Dim bits = Decimal.GetBits(d)
                        U8(17) : U8(If(d < 0, 0, 1))
                        U32(bits(0) And &HFFFFFFFFL) : U32(bits(1) And &HFFFFFFFFL) : U32(bits(2) And &HFFFFFFFFL) : U32(0)
                    End If
                Case ColKind.DateTime
                    If isNull Then
                        U8(0)
                    Else
                        Dim dt As DateTime = CDate(v)
                        Dim days As Integer = CInt((dt.Date - New DateTime(1900, 1, 1)).TotalDays)
                        Dim ticks As Long = CLng(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3))
                        U8(8) : U32(days And &HFFFFFFFFL) : U32(ticks)
                    End If
                Case ColKind.NVarChar, ColKind.VarBinary
                    Dim b As Byte() = Nothing
                    If Not isNull Then b = If(c.Kind = ColKind.NVarChar, Encoding.Unicode.GetBytes(CStr(v)), CType(v, Byte()))
                    If c.MaxChars < 0 Then
                        If isNull Then
                            U64(&HFFFFFFFFFFFFFFFFUL)
                        Else
                            U64(CULng(b.Length))
                            If b.Length > 0 Then U32(b.Length) : Bytes(b)
                            U32(0)
                        End If
                    Else
                        If isNull Then U16(&HFFFF) Else U16(b.Length) : Bytes(b)
                    End If
            End Select
        Next
    End Sub

    ' TABNAME and COLINFO tokens: base table and key columns (asked for by SqlCommandBuilder / KeyInfo).
    Public Sub BrowseInfo(rs As ResultSet)
        Dim tables As New List(Of String)
        For Each c In rs.Columns
            If c.BaseTable IsNot Nothing AndAlso Not tables.Contains(c.BaseTable) Then tables.Add(c.BaseTable)
        Next
        Dim tw As New TdsWriter()
        For Each t In tables
            tw.U8(1) : tw.UsVarChar(t)
        Next
        U8(&HA4) : U16(CInt(tw.Buf.Length)) : Bytes(tw.Buf.ToArray())
        Dim cw As New TdsWriter()
        For i As Integer = 0 To rs.Columns.Count - 1
            Dim c = rs.Columns(i)
            Dim status As Integer = 0
            If c.BaseTable Is Nothing Then status = status Or &H4 ' expression
            If c.IsKey Then status = status Or &H8
            If c.IsHidden Then status = status Or &H10
            Dim diff As Boolean = c.BaseColumn IsNot Nothing AndAlso Not String.Equals(c.BaseColumn, c.Name, StringComparison.Ordinal)
            If diff Then status = status Or &H20
            cw.U8(i + 1) : cw.U8(If(c.BaseTable Is Nothing, 0, tables.IndexOf(c.BaseTable) + 1)) : cw.U8(status)
            If diff Then cw.BVarChar(c.BaseColumn)
        Next
        U8(&HA5) : U16(CInt(cw.Buf.Length)) : Bytes(cw.Buf.ToArray())
    End Sub
End Class

''' <summary>Reader over one client message.</summary>
Public Class TdsReader
    Public Data As Byte()
    Public Pos As Integer
    Public Sub New(d As Byte())
        Data = d
    End Sub
    Public Function U8() As Integer
        Pos += 1
        Return Data(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2
        Return Data(Pos - 2) Or (CInt(Data(Pos - 1)) << 8)
    End Function
    Public Function U32() As Long
        Pos += 4
        Return BitConverter.ToUInt32(Data, Pos - 4)
    End Function
    Public Function U64() As ULong
        Pos += 8
        Return BitConverter.ToUInt64(Data, Pos - 8)
    End Function
    Public Function Take(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(Data, Pos, b, 0, n)
        Pos += n
        Return b
    End Function
    Public Function Ucs2(chars As Integer) As String
        Pos += chars * 2
        Return Encoding.Unicode.GetString(Data, Pos - chars * 2, chars * 2)
    End Function
    Public Function BVarChar() As String
        Return Ucs2(U8())
    End Function
    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= Data.Length
        End Get
    End Property
    Public Sub SkipAllHeaders()
        ' Header contents, such as the transaction descriptor, are ignored. Only their total
        ' length is read, so the body can be skipped.
        If Data.Length >= 4 Then
            Dim total As Long = BitConverter.ToUInt32(Data, 0)
            If total >= 4 AndAlso total <= Data.Length AndAlso total < 1000 Then Pos = CInt(total)
        End If
    End Sub

    ' Reads TYPE_INFO and the value of one RPC parameter.
    Public Function ReadTypedValue() As Object
        Dim t As Integer = U8()
        Select Case t
            Case &H1F : Return DBNull.Value
            Case &H30 : Return CLng(U8())
            Case &H32 : Return CLng(U8())
            Case &H34 : Return CLng(CShort(U16()))
            Case &H38 : Return CLng(CInt(U32() And &HFFFFFFFFL))
            Case &H7F : Return CLng(U64())
            Case &H3B : Return CDbl(BitConverter.ToSingle(Take(4), 0))
            Case &H3E : Return BitConverter.ToDouble(Take(8), 0)
            Case &H3C : Return ReadMoney(8)
            Case &H7A : Return ReadMoney(4)
            Case &H3D : Return ReadDateTime(8)
            Case &H3A : Return ReadDateTime(4)
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                U8() ' max length
                Dim n As Integer = U8()
                If n = 0 Then Return DBNull.Value
                Select Case t
                    Case &H26
                        Dim b = Take(n)
                        Select Case n
                            Case 1 : Return CLng(b(0))
                            Case 2 : Return CLng(BitConverter.ToInt16(b, 0))
                            Case 4 : Return CLng(BitConverter.ToInt32(b, 0))
                            Case Else : Return BitConverter.ToInt64(b, 0)
                        End Select
                    Case &H68 : Return CLng(If(U8() <> 0, 1, 0))
                    Case &H6D
                        Dim b = Take(n)
                        Return If(n = 4, CDbl(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6E : Return ReadMoney(n)
                    Case &H6F : Return ReadDateTime(n)
                    Case Else : Return New Guid(Take(16)).ToString()
                End Select
            Case &H6A, &H6C
                U8() : U8() ' max length, precision
                Dim scale As Integer = U8()
                Dim n As Integer = U8()
                If n = 0 Then Return DBNull.Value
                Dim sign As Integer = U8()
                Dim mag = Take(n - 1)
                Dim m(15) As Byte
                Array.Copy(mag, m, Math.Min(16, mag.Length))
                Dim d As New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), sign = 0, CByte(scale))
                ' Decimal and numeric parameters come back as Double, so digits beyond Double
                ' precision are lost. SQL Server keeps the exact decimal value.
                Return CDbl(d)
            Case &H28
                Dim n As Integer = U8()
                If n = 0 Then Return DBNull.Value
                Dim b = Take(3)
                Return Engine.FormatDate(New DateTime(1, 1, 1).AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16)))
            Case &H29, &H2A, &H2B
                Dim scale As Integer = U8()
                Dim n As Integer = U8()
                If n = 0 Then Return DBNull.Value
                Dim tlen As Integer = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim tb = Take(tlen)
                Dim units As Long = 0
                For k As Integer = tlen - 1 To 0 Step -1
                    units = (units << 8) Or tb(k)
                Next
                Dim time As TimeSpan = TimeSpan.FromTicks(units * CLng(Math.Pow(10, 7 - scale)))
                If t = &H29 Then Return time.ToString()
                Dim b = Take(3)
                Dim dt As DateTime = New DateTime(1, 1, 1).AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16)).Add(time)
                If t = &H2B Then dt = dt.AddMinutes(CShort(U16()))
                Return Engine.FormatDate(dt)
            Case &HA5, &HA7, &HAD, &HAF, &HE7, &HEF
                Dim maxLen As Integer = U16()
                Dim isChar As Boolean = (t = &HA7 OrElse t = &HAF OrElse t = &HE7 OrElse t = &HEF)
                If isChar Then Take(5)
                Dim b As Byte()
                If maxLen = &HFFFF Then
                    Dim total As ULong = U64()
                    If total = &HFFFFFFFFFFFFFFFFUL Then Return DBNull.Value
                    Dim ms As New MemoryStream()
                    Do
                        Dim chunk As Integer = CInt(U32())
                        If chunk = 0 Then Exit Do
                        ms.Write(Data, Pos, chunk) : Pos += chunk
                    Loop
                    b = ms.ToArray()
                Else
                    Dim n As Integer = U16()
                    If n = &HFFFF Then Return DBNull.Value
                    b = Take(n)
                End If
                If t = &HE7 OrElse t = &HEF Then Return Encoding.Unicode.GetString(b)
                ' Non-Unicode text is always decoded with code page 28591, whatever collation the
                ' five skipped bytes name. SQL Server decodes with the collation's code page.
                If isChar Then Return Encoding.GetEncoding(28591).GetString(b)
                Return b
            Case &H22, &H23, &H63
                U32()
                If t <> &H22 Then Take(5)
                Dim n As Long = U32()
                If n = &HFFFFFFFFL Then Return DBNull.Value
                Dim b = Take(CInt(n))
                If t = &H63 Then Return Encoding.Unicode.GetString(b)
                If t = &H23 Then Return Encoding.GetEncoding(28591).GetString(b)
                Return b
            Case Else
                Throw New SqlError(8016, "The stand-in does not support parameter data type 0x" & t.ToString("X2") & ".")
        End Select
    End Function

    Private Function ReadMoney(n As Integer) As Object
        Dim v As Long
        If n = 4 Then
            v = BitConverter.ToInt32(Take(4), 0)
        Else
            Dim hi As Long = BitConverter.ToInt32(Take(4), 0)
            Dim lo As Long = BitConverter.ToUInt32(Take(4), 0)
            v = (hi << 32) Or lo
        End If
        Return CDbl(v / 10000D)
    End Function

    Private Function ReadDateTime(n As Integer) As Object
        Dim dt As DateTime
        If n = 4 Then
            Dim days As Integer = U16()
            Dim mins As Integer = U16()
            dt = New DateTime(1900, 1, 1).AddDays(days).AddMinutes(mins)
        Else
            Dim days As Integer = BitConverter.ToInt32(Take(4), 0)
            Dim ticks As Long = BitConverter.ToUInt32(Take(4), 0)
            dt = New DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks / 0.3))
        End If
        Return Engine.FormatDate(dt)
    End Function
End Class

Public Class TdsSession
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private packetSize As Integer = 4096
    Private ReadOnly spid As Integer
    Private engine As EngineSession
    Private Shared nextSpid As Integer = 51
    Private tranCounter As Long = 0

    Public Sub New(c As TcpClient)
        client = c
        client.NoDelay = True
        stream = c.GetStream()
        spid = Interlocked.Increment(nextSpid)
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Integer, status As Integer
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                If (status And &H8) <> 0 AndAlso engine IsNot Nothing Then engine.ResetConnection()
                Select Case type
                    Case &H12 : HandlePrelogin()
                    Case &H10 : If Not HandleLogin(msg) Then Exit Do
                    Case &H1 : HandleBatch(msg)
                    Case &H3 : HandleRpc(msg)
                    Case &HE : HandleTransaction(msg)
                    Case &H6
                        ' ATTENTION is acknowledged at once with a DONE that carries the attention
                        ' flag. Nothing is cancelled, because each request is fully answered
                        ' before the next message is read.
                        Dim w As New TdsWriter()
                        w.Done(&HFD, &H20, 0, 0)
                        Send(w)
                    Case Else
                        Program.Log("unknown packet type " & type)
                        Exit Do
                End Select
            Loop
        Catch ex As IOException
        Catch ex As Exception
            Program.Log("session error: " & ex.ToString())
        Finally
            If engine IsNot Nothing Then engine.Close()
            client.Close()
        End Try
    End Sub

    Private Function ReadExact(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Dim got As Integer = 0
        While got < n
            Dim r = stream.Read(b, got, n - got)
            If r <= 0 Then Return Nothing
            got += r
        End While
        Return b
    End Function

    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim ms As New MemoryStream()
        Dim first As Boolean = True
        Do
            Dim h = ReadExact(8)
            If h Is Nothing Then Return Nothing
            If first Then type = h(0) : status = h(1) : first = False
            Dim len As Integer = (CInt(h(2)) << 8) Or h(3)
            If len > 8 Then
                Dim body = ReadExact(len - 8)
                If body Is Nothing Then Return Nothing
                ms.Write(body, 0, body.Length)
            End If
            If (h(1) And 1) <> 0 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Sub Send(w As TdsWriter, Optional type As Integer = 4)
        Dim data = w.Buf.ToArray()
        If Program.Verbose Then Program.Log("  <- " & BitConverter.ToString(data, 0, Math.Min(data.Length, 400)))
        Dim max As Integer = packetSize - 8
        Dim offset As Integer = 0
        Dim id As Integer = 1
        Do
            Dim n As Integer = Math.Min(max, data.Length - offset)
            Dim last As Boolean = offset + n >= data.Length
            Dim p(n + 7) As Byte
            p(0) = CByte(type) : p(1) = CByte(If(last, 1, 0))
            p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And &HFF)
            p(4) = CByte(spid >> 8) : p(5) = CByte(spid And &HFF)
            p(6) = CByte(id And &HFF) : p(7) = 0
            Array.Copy(data, offset, p, 8, n)
            stream.Write(p, 0, p.Length)
            offset += n : id += 1
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    Private Sub HandlePrelogin()
        ' The client's PRELOGIN options are never read. The reply always says encryption is not
        ' supported and MARS is off, whereas SQL Server negotiates both from the request.
        Dim w As New TdsWriter()
        ' options: VERSION, ENCRYPTION, INSTOPT, THREADID, MARS, terminator
        Dim lens = {6, 1, 1, 4, 1}
        Dim offset As Integer = lens.Length * 5 + 1
        For i As Integer = 0 To lens.Length - 1
            w.U8(i)
            w.U8(offset >> 8) : w.U8(offset And &HFF)
            w.U8(lens(i) >> 8) : w.U8(lens(i) And &HFF)
            offset += lens(i)
        Next
        w.U8(&HFF)
        w.Bytes({13, 0, &HF, &HA0, 0, 0}) ' 13.0.4000
        w.U8(2) ' ENCRYPT_NOT_SUP
        w.U8(0)
        w.U32(spid)
        w.U8(0)
        Send(w)
    End Sub

    Private Function HandleLogin(msg As Byte()) As Boolean
        ' The user name and password are not checked. Login fails only when EngineSession cannot
        ' be created for the requested database, while SQL Server authenticates the login.
        Dim r As New TdsReader(msg)
        Dim requested As Long = BitConverter.ToUInt32(msg, 8)
        If requested >= 512 AndAlso requested <= 32767 Then packetSize = CInt(requested)
        Dim ibDb As Integer = BitConverter.ToUInt16(msg, 68)
        Dim cchDb As Integer = BitConverter.ToUInt16(msg, 70)
        Dim db As String = Encoding.Unicode.GetString(msg, ibDb, cchDb * 2)
        If db = "" Then db = "master"
        Dim w As New TdsWriter()
        Try
            engine = New EngineSession(db)
        Catch ex As SqlError
            w.ErrorToken(ex.Number, ex.Severity, ex.Message)
            Dim user As String = Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 40), BitConverter.ToUInt16(msg, 42) * 2)
            w.ErrorToken(18456, 14, "Login failed for user '" & user & "'.")
            w.Done(&HFD, &H2, 0, 0)
            Send(w)
            Return False
        End Try
        ' Collation, language, TDS version and server version are all fixed values, not taken from
        ' the client's request. SQL Server reports the ones that apply to the login.
        w.EnvChangeString(1, engine.Catalog, "master")
        w.EnvChangeBytes(7, TdsWriter.Collation, New Byte() {})
        w.EnvChangeString(2, "us_english", "")
        Dim prog As String = "Microsoft SQL Server"
        w.U8(&HAD)
        w.U16(1 + 4 + 1 + prog.Length * 2 + 4)
        w.U8(1)
        w.Bytes({&H74, 0, 0, 4})
        w.BVarChar(prog)
        w.Bytes({13, 0, &HF, &HA0})
        w.EnvChangeString(4, packetSize.ToString(), packetSize.ToString())
        w.Done(&HFD, 0, 0, 0)
        Send(w)
        Return True
    End Function

    Private Sub HandleBatch(msg As Byte())
        Dim r As New TdsReader(msg)
        r.SkipAllHeaders()
        Dim sql As String = Encoding.Unicode.GetString(msg, r.Pos, msg.Length - r.Pos)
        Execute(sql, Nothing, False)
    End Sub

    Private Sub HandleRpc(msg As Byte())
        Dim r As New TdsReader(msg)
        r.SkipAllHeaders()
        Dim nameLen As Integer = r.U16()
        Dim procName As String
        If nameLen = &HFFFF Then
            Dim id As Integer = r.U16()
            procName = If(id = 10, "sp_executesql", "#" & id)
        Else
            procName = r.Ucs2(nameLen)
        End If
        r.U16() ' option flags
        Dim args As New List(Of KeyValuePair(Of String, Object))
        Dim err As Exception = Nothing
        Try
            While Not r.AtEnd
                Dim b As Integer = r.Data(r.Pos)
                If b = &H80 OrElse b = &HFF OrElse b = &HFE Then Exit While
                Dim name As String = r.BVarChar()
                r.U8() ' status flags
                args.Add(New KeyValuePair(Of String, Object)(name, r.ReadTypedValue()))
            End While
        Catch ex As Exception
            err = ex
        End Try
        ' Only sp_executesql is run, whether named or sent as procedure id 10. Any other procedure
        ' or special id gives error 2812, where SQL Server would run it.
        If err Is Nothing AndAlso Not procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            err = New SqlError(2812, "Could not find stored procedure '" & procName & "'.")
        End If
        If err IsNot Nothing Then
            Dim w As New TdsWriter()
            WriteError(w, err)
            w.Done(&HFE, &H2, 0, 0)
            Send(w)
            Return
        End If
        Dim sql As String = If(args.Count > 0, Convert.ToString(args(0).Value), "")
        Dim pars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ' The second argument, the parameter declaration string, is skipped. The parameter status
        ' flags were discarded above, so output parameters are treated like input ones.
        For i As Integer = 2 To args.Count - 1
            Dim n = args(i).Key
            If Not n.StartsWith("@") Then n = "@" & n
            pars(n) = args(i).Value
        Next
        Execute(sql, pars, True)
    End Sub

    Private Sub WriteError(w As TdsWriter, ex As Exception)
        Dim se = TryCast(ex, SqlError)
        If se IsNot Nothing Then
            w.ErrorToken(se.Number, se.Severity, se.Message)
        Else
            w.ErrorToken(50000, 16, ex.Message)
        End If
    End Sub

    Private Sub Execute(sql As String, pars As Dictionary(Of String, Object), isRpc As Boolean)
        Program.Log("[" & spid & "] " & If(isRpc, "RPC ", "SQL ") & sql.Replace(vbCr, " ").Replace(vbLf, " "))
        Dim results As New List(Of StatementResult)
        Dim failure As Exception = Nothing
        Try
            engine.ExecuteBatch(sql, pars, results)
        Catch ex As Exception
            failure = ex
            Program.Log("[" & spid & "] error: " & ex.Message)
        End Try
        Dim w As New TdsWriter()
        Dim doneTok As Integer = If(isRpc, &HFF, &HFD)
        For Each res In results
            If res.Data IsNot Nothing Then
                w.ColMetaData(res.Data)
                If res.Data.Browse Then w.BrowseInfo(res.Data)
                For Each row In res.Data.Rows
                    w.Row(res.Data, row)
                Next
                w.Done(doneTok, &H1 Or &H10, &HC1, res.Data.Rows.Count)
            ElseIf res.RowCount >= 0 Then
                w.Done(doneTok, &H1 Or &H10, res.CurCmd, res.RowCount)
            End If
        Next
        If failure IsNot Nothing Then WriteError(w, failure)
        Dim st As Integer = If(failure IsNot Nothing, &H2, 0)
        If isRpc Then
            ' RETURNSTATUS is always 0, and no RETURNVALUE tokens are sent. SQL Server returns the
            ' values of sp_executesql output parameters.
            w.U8(&H79) : w.U32(0)
            w.Done(&HFE, st, 0, 0)
        Else
            w.Done(&HFD, st, 0, 0)
        End If
        Send(w)
    End Sub

    Private Sub HandleTransaction(msg As Byte())
        Dim r As New TdsReader(msg)
        r.SkipAllHeaders()
        Dim req As Integer = r.U16()
        Dim w As New TdsWriter()
        Try
            Select Case req
                Case 5 ' begin
                    ' The isolation level and transaction name that follow a begin request are not
                    ' read.
                    engine.BeginTransaction()
                    tranCounter += 1
                    w.EnvChangeBytes(8, BitConverter.GetBytes(tranCounter + CLng(spid) * 100000L), New Byte() {})
                Case 7 ' commit
                    engine.CommitTransaction()
                    w.EnvChangeBytes(9, New Byte() {}, BitConverter.GetBytes(tranCounter + CLng(spid) * 100000L))
                Case 8 ' rollback
                    Dim name As String = If(r.AtEnd, "", r.BVarChar())
                    If engine.RollbackTransaction(name) Then
                        w.EnvChangeBytes(10, New Byte() {}, BitConverter.GetBytes(tranCounter + CLng(spid) * 100000L))
                    End If
                Case 9 ' save
                    engine.SaveTransaction(r.BVarChar())
                Case Else
                    Throw New SqlError(3900, "Transaction request " & req & " is not supported by the stand-in.")
            End Select
            w.Done(&HFD, 0, 0, 0)
        Catch ex As Exception
            WriteError(w, ex)
            w.Done(&HFD, &H2, 0, 0)
        End Try
        Send(w)
    End Sub
End Class
