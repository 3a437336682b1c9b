' SQL Server stand-in: the console program. Listens on 127.0.0.1 (--port N, default 1433) with one SQLite file
' per catalog in the data folder (--data DIR). --create NAME [--load file.sql ...] makes a catalog and exits.

Public Module Program
    Public Verbose As Boolean = Environment.GetEnvironmentVariable("SQLSTANDIN_VERBOSE") = "1"
    Private ReadOnly logFile As String = Environment.GetEnvironmentVariable("SQLSTANDIN_LOG")
    Private ReadOnly logLock As New Object()

    Public Sub Log(msg As String)
        If Not Verbose AndAlso logFile Is Nothing Then Return
        SyncLock logLock
            Dim line = DateTime.Now.ToString("HH:mm:ss.fff") & " " & msg
            If logFile IsNot Nothing Then File.AppendAllText(logFile, line & Environment.NewLine) Else Console.Error.WriteLine(line)
        End SyncLock
    End Sub

    Public Function Main(args As String()) As Integer
        Dim port As Integer = 1433
        Dim data As String = "data"
        Dim create As String = Nothing
        Dim loads As New List(Of String)
        Dim i As Integer = 0
        While i < args.Length
            Select Case args(i)
                Case "--port" : i += 1 : port = Integer.Parse(args(i))
                Case "--data" : i += 1 : data = args(i)
                Case "--create" : i += 1 : create = args(i)
                Case "--load" : i += 1 : loads.Add(args(i))
                Case "--verbose" : Verbose = True
                Case Else
                    Console.Error.WriteLine("usage: SqlServer.exe [--port N] [--data DIR] [--verbose] [--create NAME [--load file.sql ...]]")
                    Return 2
            End Select
            i += 1
        End While
        Engine.Init(Path.GetFullPath(data))
        If create IsNot Nothing Then
            Try
                If Not CatalogExists(create) Then CreateCatalog(create)
                For Each f In loads
                    RunScript(create, File.ReadAllText(f))
                Next
                Console.WriteLine("catalog " & create & " ready in " & Engine.DataDir)
                Return 0
            Catch ex As Exception
                Console.Error.WriteLine(ex.Message)
                Return 1
            End Try
        End If
        Dim actual = Start(port, Engine.DataDir)
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1," & actual & ", data in " & Engine.DataDir)
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    ''' <summary>Starts listening on a background thread (port 0: any free port); returns the port.</summary>
    Public Function Start(port As Integer, dataDir As String) As Integer
        Engine.Init(dataDir)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim t As New Thread(Sub()
                                Do
                                    Dim c = listener.AcceptTcpClient()
                                    Dim s As New TdsSession(c)
                                    Dim w As New Thread(AddressOf s.Run)
                                    w.IsBackground = True
                                    w.Start()
                                Loop
                            End Sub)
        t.IsBackground = True
        t.Start()
        Return CType(listener.LocalEndpoint, IPEndPoint).Port
    End Function

    ''' <summary>Runs a script on a catalog, in batches split on lines that are exactly GO.</summary>
    Public Sub RunScript(catalog As String, script As String)
        Dim s As New EngineSession(catalog)
        Try
            Dim batch As New StringBuilder()
            For Each line In (script.Replace(vbCr, "") & vbLf & "GO").Split(ChrW(10))
                ' Only a line holding GO alone ends a batch. sqlcmd also accepts GO followed by a
                ' repeat count; here that line stays inside the batch text.
                If line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                    If batch.ToString().Trim() <> "" Then s.ExecuteBatch(batch.ToString(), Nothing, New List(Of StatementResult))
                    batch.Clear()
                Else
                    batch.AppendLine(line)
                End If
            Next
        Finally
            s.Close()
        End Try
    End Sub
End Module
