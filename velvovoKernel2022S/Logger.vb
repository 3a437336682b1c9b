''' <summary>
''' Writes log entries to the table velvovoKernel_Log of the database a connection string points
''' at, creating the table the first time it is missing. Each entry keeps the source and category
''' given to New, its kind and its text.
''' </summary>
Public Class Logger

    Public Enum LogEntryType
        Information = 0
        [Error] = 1
    End Enum

    Private Const TableName As String = "velvovoKernel_Log"

    Private ReadOnly mConnectionString As String
    Private ReadOnly mSource As String
    Private ReadOnly mCategory As String
    Private mTableChecked As Boolean = False

    Public Sub New(connectionString As String, source As String, category As String)
        mConnectionString = connectionString
        mSource = If(source, "")
        mCategory = If(category, "")
    End Sub

    ''' <summary>Writes one entry when write is True; does nothing otherwise. A log that cannot be
    ''' written never stops the caller.</summary>
    Public Sub WriteEntry(text As String, tipo As LogEntryType, write As Boolean)
        If Not write Then Return
        Try
            Using cn As New SqlConnection(mConnectionString)
                cn.Open()
                If Not mTableChecked Then
                    Using cmd As New SqlCommand("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @t", cn)
                        cmd.Parameters.AddWithValue("@t", TableName)
                        If CInt(cmd.ExecuteScalar()) = 0 Then
                            Using cmdCreate As New SqlCommand("CREATE TABLE [dbo].[" & TableName & "] ([Id] [int] IDENTITY(1,1) NOT NULL PRIMARY KEY, [DataHora] [datetime] NOT NULL, [Origem] [nvarchar](100) NULL, [Categoria] [nvarchar](50) NULL, [Tipo] [nvarchar](20) NULL, [Mensagem] [nvarchar](max) NULL)", cn)
                                cmdCreate.ExecuteNonQuery()
                            End Using
                        End If
                    End Using
                    mTableChecked = True
                End If
                Using cmd As New SqlCommand("INSERT INTO [" & TableName & "] ([DataHora], [Origem], [Categoria], [Tipo], [Mensagem]) VALUES (@dh, @o, @c, @t, @m)", cn)
                    cmd.Parameters.AddWithValue("@dh", DateTime.Now)
                    cmd.Parameters.AddWithValue("@o", mSource)
                    cmd.Parameters.AddWithValue("@c", mCategory)
                    cmd.Parameters.AddWithValue("@t", tipo.ToString())
                    cmd.Parameters.AddWithValue("@m", If(text, ""))
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Trace.WriteLine("Logger " & mSource & ": " & ex.Message)
        End Try
    End Sub

End Class
