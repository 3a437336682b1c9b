''' <summary>
''' Manual counts read, changed and marked as integrated by the screens FrmInvContagens ("5.2") and
''' FrmEditContagensManuais ("5.5").
''' </summary>
Partial Public Class InvHelpDb

#Region "InvContManuais (ecrãs)"

    ''' <summary>
    ''' One row per manual count: IdContagem, Descricao, DataHora.
    ''' </summary>
    Public Shared Function InventarioContManuaisHeadersGet() As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        ' MAX collapses the lines of one count into a single header row, so if lines of the same
        ' IdContagem hold different Descricao or DataHora values, the largest of each is shown,
        ' and the two may come from different lines. The highest IdContagem comes first.
        oSqlStr += "SELECT   IdContagem, MAX(Descricao) AS Descricao, MAX(DataHora) AS DataHora " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioContManuais]  " & vbCrLf
        oSqlStr += "GROUP BY IdContagem " & vbCrLf
        oSqlStr += "ORDER BY IdContagem DESC " & vbCrLf

        Try
            ' Each call opens its own connection from the shared ConnectionString, so that value
            ' must be set beforehand, as the Inventarios constructor does.
            Using oCn As New System.Data.SqlClient.SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New System.Data.SqlClient.SqlDataAdapter(oSqlStr, oCn)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Runs SELECT * on the manual counts table with a caller-supplied filter and sort, and an
    ''' empty string leaves out that clause. The Where and Order text is placed into the SQL as
    ''' given, and only the Parametros values are bound, by name, to the @ markers that text uses.
    ''' </summary>
    Public Shared Function InventarioContManuaisGenericQuery(ByVal Where As String, ByVal Order As String, ParamArray Parametros() As System.Data.SqlClient.SqlParameter) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT   * " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioContManuais]  " & vbCrLf
        oSqlStr += IIf(Where = "", "", ("WHERE " & Where)) & vbCrLf
        oSqlStr += IIf(Order = "", "", ("ORDER BY " & Order)) & vbCrLf

        Try
            Using oCn As New System.Data.SqlClient.SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New System.Data.SqlClient.SqlDataAdapter(oSqlStr, oCn)
                    ' With no Parametros the array is empty, so nothing is added and the query
                    ' runs with no bound values.
                    oDa.SelectCommand.Parameters.AddRange(Parametros)
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Lines of the manual counts of a warehouse whose count is not in the integration table yet.
    ''' </summary>
    Public Shared Function InventarioContManuaisPorIntegrarGet(ByVal Armazem As String) As DataTable
        Dim oDs As New DataTable
        Dim oSqlStr As String

        oSqlStr = String.Empty
        oSqlStr += "SELECT   * " & vbCrLf
        oSqlStr += "FROM   [isiPicking5_InventarioContManuais]  " & vbCrLf
        oSqlStr += "WHERE  [Armazem] = @Armazem " & vbCrLf
        ' A count drops out of this list once InventarioContManuaisMarcaIntegrada has recorded its
        ' IdContagem, and this applies to every warehouse.
        oSqlStr += "       AND [IdContagem] NOT IN (SELECT [IdContagem] FROM [isiPicking5_InventarioContManuaisIntegracao]) " & vbCrLf
        oSqlStr += "ORDER BY Id " & vbCrLf

        Try
            Using oCn As New System.Data.SqlClient.SqlConnection(ConnectionString)
                oCn.Open()
                Using oDa As New System.Data.SqlClient.SqlDataAdapter(oSqlStr, oCn)
                    ' A Nothing warehouse is sent as an empty string, so it matches only lines
                    ' whose Armazem is an empty string.
                    oDa.SelectCommand.Parameters.AddWithValue("@Armazem", If(Armazem, String.Empty))
                    oDa.Fill(oDs)
                End Using
                oCn.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try

        Return oDs
    End Function
    ''' <summary>
    ''' Records that count IdContagem went into inventory InventarioId, stamped with the local time
    ''' of the call, which removes its lines from InventarioContManuaisPorIntegrarGet. Each call
    ''' inserts one more row, so calling it twice for the same count leaves two rows.
    ''' </summary>
    Public Shared Sub InventarioContManuaisMarcaIntegrada(ByVal IdContagem As Integer, ByVal InventarioId As Integer)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            oSqlStr += "INSERT INTO [dbo].[isiPicking5_InventarioContManuaisIntegracao] ([IdContagem], [Preparacao_Id], [DataIntegracao]) " & vbCrLf
            oSqlStr += "VALUES (@IdContagem, @Preparacao_Id, @DataIntegracao) " & vbCrLf

            Using oCn As New System.Data.SqlClient.SqlConnection(ConnectionString)
                Using oCmd As New System.Data.SqlClient.SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@IdContagem", IdContagem)
                    oCmd.Parameters.AddWithValue("@Preparacao_Id", InventarioId)
                    oCmd.Parameters.AddWithValue("@DataIntegracao", Now)
                    oCn.Open()
                    oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Sets the counted quantity of one manual count line (Contagem and ContagemFinal).
    ''' </summary>
    Public Shared Sub InventarioContManuaisAlteraContagem(ByVal Id As Integer, ByVal Contagem As Double, ByRef Alterados As Integer)
        Dim oSqlStr As String

        oSqlStr = String.Empty
        Try
            ' Both columns receive the same value, so any earlier difference between Contagem and
            ' ContagemFinal is lost. Only the line with this Id changes, not the whole count.
            oSqlStr += "UPDATE [isiPicking5_InventarioContManuais] SET [Contagem] = @Contagem, [ContagemFinal] = @Contagem WHERE Id=@Id " & vbCrLf

            Using oCn As New System.Data.SqlClient.SqlConnection(ConnectionString)
                Using oCmd As New System.Data.SqlClient.SqlCommand(oSqlStr)
                    oCmd.Connection = oCn
                    oCmd.Parameters.AddWithValue("@Contagem", Contagem)
                    oCmd.Parameters.AddWithValue("@Id", Id)
                    oCn.Open()
                    ' Alterados gets the number of rows updated, so 0 means no line has this Id.
                    Alterados = oCmd.ExecuteNonQuery()
                    oCn.Close()
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

End Class
