''' <summary>
''' Lists and clears the isiPicking5_Log table using the connection string in Coneccao. Lista
''' left-joins terminal names and sorts newest first, so an entry with no matching terminal still
''' appears with a null Terminal. Limpar truncates the table and then inserts one entry recording
''' the clearing; this order keeps that entry after the clear. Limpar returns True whatever
''' ExecutaSql reports.
''' </summary>
Public Class Log

    Private Const SqlLista As String = "SELECT isiPicking5_Log.Tipo AS I, isiPicking5_Log.DataHora AS [Data /Hora], isiPicking5_Terminais.Nome AS Terminal, isiPicking5_Log.Mensagem FROM isiPicking5_Log LEFT OUTER JOIN isiPicking5_Terminais ON isiPicking5_Log.Terminal = isiPicking5_Terminais.Id ORDER BY [Data /Hora] DESC"
    Private Const SqlLimpa As String = "truncate table isiPicking5_Log "
    Private Const SqlInsert As String = "INSERT INTO isiPicking5_Log (DataHora, Terminal, Tipo, Mensagem) VALUES (GETDATE(), N'', 0, N'Limpeza do Log pelo backoffice') "
    Private myCs As String
    Public Property Coneccao As String
        Get
            Return myCs
        End Get
        Set(value As String)
            myCs = value
        End Set
    End Property

    Public Function Lista() As DataTable
        Dim sSQl As String = SqlLista
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
        Dim dt As DataTable = ad.DataTable_Get(sSQl)
        ad = Nothing
        Return dt
    End Function
    Public Function Limpar() As Boolean
        Dim sSql As String = SqlLimpa
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
        ad.ExecutaSql(sSql)
        sSql = SqlInsert
        ad.ExecutaSql(sSql)
        ad = Nothing
        Return True
    End Function

End Class
