''' <summary>
''' Reads and writes rows of the isiPicking5_Impressoras table through Geral.AcessoDados, creating a
''' new data-access object on each call with the connection string set in Coneccao, so Coneccao must
''' be assigned before any method runs. Id selects the row for Ler, Apagar and Escrever. When Id
''' equals 0, Escrever inserts using the sId argument; otherwise it updates the row named by Id and
''' ignores sId. Numeric values pass through Val, so "7" becomes 7 and non-numeric text becomes 0,
''' while text fields have single quotes doubled before they are formatted into the SQL. PodeApagar
''' is True when no isiPicking5_Etiquetas row references the code, and Apagar does not make that
''' check itself.
''' </summary>
Public Class Impressoras

    Public FormPai As Object
    Private myCs As String
    Private Const SqlLista As String = "SELECT Imp_Cod AS Id, Imp_Nome AS Nome, Imp_Ip AS Ip, Imp_Porta AS Porta FROM isiPicking5_Impressoras"
    Private Const SqlLer As String = "SELECT Imp_Cod AS Id, Imp_Nome AS Nome, Imp_Ip AS Ip, Imp_Porta AS Porta FROM isiPicking5_Impressoras WHERE (Imp_Cod = {0})"
    Private Const SqlUpdate As String = "UPDATE isiPicking5_Impressoras SET Imp_Nome = N'{0}', Imp_Ip = N'{1}', Imp_Porta = {2} WHERE (Imp_Cod = {3})"
    Private Const SqlInsert As String = "INSERT INTO isiPicking5_Impressoras(Imp_Cod, Imp_Nome, Imp_Ip, Imp_Porta) VALUES ({0},N'{1}',N'{2}',{3})"
    Private Const SqlCheck As String = "SELECT COUNT(Etiq_Cod) AS QI FROM isiPicking5_Etiquetas WHERE (Imp_Cod = {0})"
    Private Const SqlDelete As String = "DELETE FROM isiPicking5_Impressoras WHERE (Imp_Cod = {0})"
    Private Const SqlCheckCod As String = "SELECT COUNT(Imp_Cod) AS QI FROM isiPicking5_Impressoras WHERE (Imp_Cod = N'{0}')"

    Public Property Coneccao As String
        Get
            Return myCs
        End Get
        Set(value As String)
            myCs = value
        End Set
    End Property

    Private myId As String
    Public Property Id As String
        Get
            Return myId
        End Get
        Set(value As String)
            myId = value
        End Set
    End Property


    Public Function Apagar() As Boolean
        Dim BRet As Boolean = False
        Dim sSQl As String = String.Format(SqlDelete, Val(myId))
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
        BRet = ad.ExecutaSql(sSQl)
        ad = Nothing
        Return BRet
    End Function
    Public Function PodeApagar(sId As String) As Boolean
        Dim BRet As Boolean = False
        Dim sSQl As String = String.Format(SqlCheck, Val(sId))
        Dim dt As DataTable
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
        dt = ad.DataTable_Get(sSQl)
        If dt.Rows.Count = 0 Then
            BRet = True
        Else
            If dt.Rows(0).Item("QI") > 0 Then
                BRet = False
            Else
                BRet = True
            End If
        End If
        Return BRet
    End Function
    Public Function Escrever(sId As String, sNome As String, sIp As String, sPorta As String) As Boolean
        Dim sSQl As String = String.Empty
        Dim Bret As Boolean = False
        If myId = 0 Then
            sSQl = String.Format(SqlInsert, Val(sId), Replace(sNome, "'", "''"), Replace(sIp, "'", "''"), Val(sPorta))
        Else
            sSQl = String.Format(SqlUpdate, Replace(sNome, "'", "''"), Replace(sIp, "'", "''"), Val(sPorta), Val(myId))
        End If
        Try
            Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
            Bret = ad.ExecutaSql(sSQl)
            ad = Nothing
            Return Bret
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function Ler() As DataTable
        Dim sSQl As String = SqlLer
        sSQl = String.Format(sSQl, Val(myId))
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
        Dim dt As DataTable = ad.DataTable_Get(sSQl)
        ad = Nothing
        Return dt
    End Function
    Public Function CodigoJaExiste(sCodigo As String) As Boolean
        Dim Bret As Boolean = False
        Dim sSQl As String = String.Format(SqlCheckCod, Replace(sCodigo, "'", "''"))
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
        Dim dt As DataTable = ad.DataTable_Get(sSQl)
        If dt.Rows(0).Item("QI") = 0 Then
            Bret = False
        Else
            Bret = True
        End If
        Return Bret
    End Function
    Public Function Lista() As DataTable
        Dim sSQl As String = SqlLista
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = myCs}
        Dim dt As DataTable = ad.DataTable_Get(sSQl)
        ad = Nothing
        Return dt
    End Function

End Class
