' Test helper for the SQL Server stand-in (stubs/SqlServer): starts it once per test run, in-process, on a free
' port with a temporary data folder, and makes fresh catalogs (optionally with the ERP tables and the picking tables).
Public Module SqlStandIn
    Private ReadOnly startLock As New Object()
    Private port As Integer
    Private counter As Integer
    Private erpTemplate As String

    ''' <summary>"127.0.0.1,port" of the running stand-in (started on first use).</summary>
    Public ReadOnly Property Server As String
        Get
            SyncLock startLock
                If port = 0 Then
                    ' data folders of earlier runs whose process has ended are removed
                    For Each old In System.IO.Directory.GetDirectories(System.IO.Path.GetTempPath(), "sqlstandin_*")
                        Dim parts = System.IO.Path.GetFileName(old).Split("_"c)
                        Dim pid As Integer
                        If parts.Length = 3 AndAlso Integer.TryParse(parts(1), pid) AndAlso Not ProcessRuns(pid) Then
                            Try
                                System.IO.Directory.Delete(old, True)
                            Catch
                            End Try
                        End If
                    Next
                    Dim dir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "sqlstandin_" & System.Diagnostics.Process.GetCurrentProcess().Id & "_" & Guid.NewGuid().ToString("N").Substring(0, 6))
                    port = SqlServer.Program.Start(0, dir)
                End If
            End SyncLock
            Return "127.0.0.1," & port
        End Get
    End Property

    Private Function ProcessRuns(pid As Integer) As Boolean
        Try
            Return Not System.Diagnostics.Process.GetProcessById(pid).HasExited
        Catch
            Return False
        End Try
    End Function

    Public Function ConnectionString(catalog As String) As String
        Dim b As New System.Data.SqlClient.SqlConnectionStringBuilder()
        b.DataSource = Server
        b.InitialCatalog = catalog
        b.UserID = "sa"
        b.Password = "sa"
        Return b.ConnectionString
    End Function

    ''' <summary>Creates a fresh catalog (CREATE DATABASE on master); withErp loads stubs/Sage100c/empresa.sql, syraTix/GenericBusiness_Leituras.sql and PIckingBO/Scripts/TB*.sql.</summary>
    Public Function NewCatalog(Optional withErp As Boolean = True) As String
        Dim name As String
        SyncLock startLock
            counter += 1
            name = "T" & counter & "_" & Guid.NewGuid().ToString("N").Substring(0, 6)
        End SyncLock
        If Not withErp Then
            RunBatch("master", "CREATE DATABASE [" & name & "]")
            Return name
        End If
        SyncLock startLock
            ' the first ERP catalog is built from the scripts; later ones are copies of it
            If erpTemplate Is Nothing Then
                Dim tpl = "ERP_" & Guid.NewGuid().ToString("N").Substring(0, 6)
                RunBatch("master", "CREATE DATABASE [" & tpl & "]")
                Dim root = RepoRoot()
                Dim files As New List(Of String)
                If root IsNot Nothing Then
                    files.Add(System.IO.Path.Combine(root, "stubs", "Sage100c", "empresa.sql"))
                    files.Add(System.IO.Path.Combine(root, "syraTix", "GenericBusiness_Leituras.sql"))
                    Dim scripts = System.IO.Path.Combine(root, "PIckingBO", "Scripts")
                    If System.IO.Directory.Exists(scripts) Then
                        Dim tb = System.IO.Directory.GetFiles(scripts, "TB*.sql")
                        Array.Sort(tb, StringComparer.OrdinalIgnoreCase)
                        files.AddRange(tb)
                    End If
                End If
                For Each f In files
                    If System.IO.File.Exists(f) Then RunScript(tpl, System.IO.File.ReadAllText(f))
                Next
                erpTemplate = tpl
            End If
        End SyncLock
        SqlServer.Engine.CloneCatalog(erpTemplate, name)
        Return name
    End Function

    ''' <summary>Points velvovoKernel2022S.HelpDb at the catalog.</summary>
    Public Sub UseHelpDb(catalog As String)
        velvovoKernel2022S.HelpDb.DbServer = Server
        velvovoKernel2022S.HelpDb.DbDataBase = catalog
        velvovoKernel2022S.HelpDb.DbUserId = "sa"
        velvovoKernel2022S.HelpDb.DbPassword = "sa"
    End Sub

    ''' <summary>Runs a script split on lines that are exactly GO.</summary>
    Public Sub RunScript(catalog As String, script As String)
        Dim batch As New System.Text.StringBuilder()
        For Each line In (script.Replace(vbCr, "") & vbLf & "GO").Split(ChrW(10))
            If line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                If batch.ToString().Trim() <> "" Then RunBatch(catalog, batch.ToString())
                batch.Clear()
            Else
                batch.AppendLine(line)
            End If
        Next
    End Sub

    ''' <summary>Runs sql with name/value parameter pairs ("@a", 1, ...); returns its rows (an empty table for a statement without rows).</summary>
    Public Function Query(cs As String, sql As String, ParamArray pairs() As Object) As DataTable
        Dim dt As New DataTable
        Using da As New System.Data.SqlClient.SqlDataAdapter(sql, cs)
            For i = 0 To pairs.Length - 1 Step 2
                da.SelectCommand.Parameters.AddWithValue(CStr(pairs(i)), pairs(i + 1))
            Next
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Private Sub RunBatch(catalog As String, sql As String)
        Using cn As New System.Data.SqlClient.SqlConnection(ConnectionString(catalog))
            cn.Open()
            Using cmd As New System.Data.SqlClient.SqlCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Function ThisFile(<System.Runtime.CompilerServices.CallerFilePath> Optional f As String = "") As String
        Return f
    End Function

    ' The repository root: walk up from the test assembly's folder; else from this source file's folder.
    Private Function RepoRoot() As String
        For Each start In {System.IO.Path.GetDirectoryName(GetType(SqlStandIn).Assembly.Location), System.IO.Path.GetDirectoryName(ThisFile())}
            Dim d = start
            While Not String.IsNullOrEmpty(d)
                If System.IO.Directory.Exists(System.IO.Path.Combine(d, "stubs")) AndAlso System.IO.Directory.Exists(System.IO.Path.Combine(d, "PIckingBO")) Then Return d
                d = System.IO.Path.GetDirectoryName(d)
            End While
        Next
        Return Nothing
    End Function
End Module
