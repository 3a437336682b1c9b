''' <summary>
''' Acesso a base de dados SQL Server pela ConectionString: leitura para DataTable, escrita das
''' alterações de um DataTable na tabela do SELECT e execução de comandos (um a um ou numa transacção).
''' </summary>
Public Class AcessoDados

    Public Property ConectionString As String = String.Empty

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Resultado do SELECT, com as colunas mesmo sem linhas; as colunas não ficam só de leitura.
    ''' Um erro de SQL ou de ligação é lançado ao chamador.
    ''' </summary>
    Public Function DataTable_Get(ByVal sSql As String) As DataTable
        Dim dt As New DataTable
        Using oCn As New SqlConnection(ConectionString)
            Using oDa As New SqlDataAdapter(sSql, oCn)
                oDa.Fill(dt)
            End Using
        End Using
        For Each oCol As DataColumn In dt.Columns
            oCol.ReadOnly = False
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Grava na tabela do SELECT as linhas acrescentadas, alteradas ou apagadas de dt (os comandos
    ''' são gerados a partir do SELECT, que tem de incluir a chave primária). False se falhar.
    ''' </summary>
    Public Function DataTable_Set(ByVal dt As DataTable, ByVal sSql As String) As Boolean
        Try
            Using oCn As New SqlConnection(ConectionString)
                Using oDa As New SqlDataAdapter(sSql, oCn)
                    Using oCb As New SqlCommandBuilder(oDa)
                        oDa.Update(dt)
                    End Using
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Executa um comando; um erro é lançado ao chamador.
    ''' </summary>
    Public Function ExecutaSql(ByVal sSql As String) As Boolean
        Using oCn As New SqlConnection(ConectionString)
            Using oCmd As New SqlCommand(sSql, oCn)
                oCn.Open()
                oCmd.ExecuteNonQuery()
            End Using
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Executa todos os comandos numa só transacção: ou ficam todos feitos, ou nenhum (False).
    ''' </summary>
    Public Function ExecutaSqlEmTransacao(ByVal lstSql As List(Of String)) As Boolean
        Using oCn As New SqlConnection(ConectionString)
            oCn.Open()
            Dim oTr As SqlTransaction = oCn.BeginTransaction()
            Try
                For Each sSql As String In lstSql
                    Using oCmd As New SqlCommand(sSql, oCn, oTr)
                        oCmd.ExecuteNonQuery()
                    End Using
                Next
                oTr.Commit()
                Return True
            Catch ex As Exception
                Try
                    oTr.Rollback()
                Catch
                End Try
                Return False
            End Try
        End Using
    End Function

End Class
