''' <summary>
''' Connection of the back office to its database. SysCreateTables creates there the system tables
''' that no screen creates itself: the Integrador's operations table, listed by FrmViewOperacoes.
''' </summary>
Public Class DbXRTLConnector

    Private mServer As String
    Private mDataBase As String
    Private mUserId As String
    Private mPassword As String

    Public Sub New(server As String, database As String, user As String, password As String)
        mServer = server
        mDataBase = database
        mUserId = user
        mPassword = password
    End Sub

    Public Sub SysCreateTables()
        ' HelpDb works on its shared settings, so they are pointed at this connection first.
        HelpDb.DbServer = mServer
        HelpDb.DbDataBase = mDataBase
        HelpDb.DbUserId = mUserId
        HelpDb.DbPassword = mPassword

        If Not HelpDb.ServiceOperationExists Then
            HelpDb.ServiceOperationCreate()
        End If
    End Sub

End Class
