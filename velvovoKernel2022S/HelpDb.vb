''' <summary>Shared database helper of the suite: the connection settings and the queries every project uses.
''' Its members are split across the HelpDb.*.vb files by the project that calls them.</summary>
Partial Public Class HelpDb

    ''' <summary>
    ''' These shared fields hold the connection settings for the whole process, and
    ''' DbSysBuildConnectionString reads them on every call, so a change affects every later query
    ''' made through HelpDb.
    ''' </summary>
    Public Shared mDbServer As String = ""
    Public Shared mDbDataBase As String = ""
    Public Shared mDbUserId As String = ""
    Public Shared mDbPassword As String = ""
    Public Shared mModulo As String = ""

    Public Shared Property DbServer As String
        Get
            Return mDbServer
        End Get
        Set(value As String)
            mDbServer = value
        End Set
    End Property

    Public Shared Property DbDataBase As String
        Get
            Return mDbDataBase
        End Get
        Set(value As String)
            mDbDataBase = value
        End Set
    End Property

    Public Shared Property DbUserId As String
        Get
            Return mDbUserId
        End Get
        Set(value As String)
            mDbUserId = value
        End Set
    End Property

    Public Shared Property DbPassword As String
        Get
            Return mDbPassword
        End Get
        Set(value As String)
            mDbPassword = value
        End Set
    End Property

    ''' <summary>
    ''' Each null argument becomes an empty string, and only these four keys are set. The builder
    ''' quotes a value that contains ";" or "=", so a password cannot add further keywords to the
    ''' string.
    ''' </summary>
    Public Shared Function DbBuildConnectionString(server As String, database As String, user As String, password As String) As String
        Dim b As New SqlConnectionStringBuilder()
        b.DataSource = If(server, "")
        b.InitialCatalog = If(database, "")
        b.UserID = If(user, "")
        b.Password = If(password, "")
        Return b.ConnectionString
    End Function

    Public Shared Function DbSysBuildConnectionString() As String
        Return DbBuildConnectionString(mDbServer, mDbDataBase, mDbUserId, mDbPassword)
    End Function

    ''' <summary>
    ''' Opens a connection and closes it straight away. Any exception, such as a wrong login or an
    ''' unknown server, is turned into Fail with the exception's message, so this method never
    ''' throws to the caller.
    ''' </summary>
    Public Shared Function SqlConnectionValidate(server As String, database As String, user As String, password As String) As Result
        Try
            Using cn As New SqlConnection(DbBuildConnectionString(server, database, user, password))
                cn.Open()
            End Using
            Return New Result(Result.EnumResultType.Success, "")
        Catch ex As Exception
            Return New Result(Result.EnumResultType.Fail, ex.Message)
        End Try
    End Function

    Public Shared Function NotNull(Of T)(value As T, defaultValue As T) As T
        ' IsDBNull catches DataRow fields that hold DBNull.Value. The Nothing test catches
        ' references that were never set. In both cases the caller's default is returned.
        If value Is Nothing OrElse IsDBNull(value) Then Return defaultValue
        Return value
    End Function

    ' Lists the public properties of o as "Name=Value" lines, for the log.
    Public Shared Function DataClassToString(t As Type, o As Object) As String
        Dim sb As New System.Text.StringBuilder()
        If o Is Nothing Then Return ""
        For Each p As PropertyInfo In t.GetProperties()
            ' Indexed properties such as Item are skipped, because GetValue with no index
            ' arguments would throw for them. A property holding Nothing is written as "Name=".
            If p.GetIndexParameters().Length = 0 Then sb.AppendLine(p.Name & "=" & Convert.ToString(p.GetValue(o, Nothing)))
        Next
        Return sb.ToString()
    End Function

    ' Runs a SELECT with optional WHERE and ORDER BY clauses given as T-SQL text.
    Public Shared Function GenericQuery(sql As String, where As String, order As String, ParamArray parameters() As SqlParameter) As DataTable
        Dim dt As New DataTable()
        ' The where and order arguments are added as raw T-SQL text. Values reach the server
        ' safely only through the parameters, as TableExists does with @t.
        If Not String.IsNullOrEmpty(where) Then sql &= " WHERE " & where
        If Not String.IsNullOrEmpty(order) Then sql &= " ORDER BY " & order
        Using cn As New SqlConnection(DbSysBuildConnectionString())
            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.AddRange(parameters)
                Using da As New SqlDataAdapter(cmd)
                    ' Fill opens the closed connection itself and closes it again afterwards,
                    ' which is why this method has no cn.Open().
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ' Runs a statement with parameters and returns the number of rows it touched.
    Public Shared Function Execute(sql As String, ParamArray parameters() As SqlParameter) As Integer
        Using cn As New SqlConnection(DbSysBuildConnectionString())
            cn.Open()
            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.AddRange(parameters)
                ' For statements that touch no rows, such as CREATE TABLE, ExecuteNonQuery returns
                ' -1 rather than 0.
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    Public Shared Function TableExists(tableName As String) As Boolean
        ' The match is on the name alone. A table or view with that name in any schema of the
        ' current database makes this True.
        Return GenericQuery("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES", "TABLE_NAME = @t", "", New SqlParameter("@t", tableName)).Rows.Count > 0
    End Function

End Class
