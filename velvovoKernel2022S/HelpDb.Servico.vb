''' <summary>HelpDb members of the Integrador service (ixviMex): the service's own operations table,
''' the ERP document types, the ERP print queue and the tables behind the customer discounts.</summary>
Partial Public Class HelpDb

    Private Const cTabelaOperacoes As String = "Pick5_Operations"

    ''' <summary>State of a queued service operation; PENDENTE is the 0 a new row starts with.</summary>
    Public Enum ServiceOperations
        PENDENTE = 0
        EM_EXECUCAO = 1
        CONCLUIDO = 2
        ERRO_PERMANENTE = 3
    End Enum

    Public Shared Function ServiceOperationExists() As Boolean
        Return TableExists(cTabelaOperacoes)
    End Function

    Public Shared Sub ServiceOperationCreate()
        Execute("CREATE TABLE [dbo].[" & cTabelaOperacoes & "](" &
                "[Id] [int] IDENTITY(1,1) NOT NULL, [Comando] [int] NOT NULL, [ComandoTxt] [nvarchar](255) NULL, " &
                "[Texto2] [nvarchar](255) NULL, [Estado] [int] NOT NULL, [Resultado] [nvarchar](max) NULL, " &
                "[DataHora] [datetime] NULL, [DataEstado] [datetime] NULL, " &
                "CONSTRAINT [PK_" & cTabelaOperacoes & "] PRIMARY KEY CLUSTERED ([Id] ASC)) ON [PRIMARY]")
    End Sub

    ' Queues one operation (state PENDENTE) and returns its Id.
    Public Shared Function ServiceOperationsInsert(comando As Integer, comandoTxt As String, texto2 As String) As Integer
        Using cn As New SqlConnection(DbSysBuildConnectionString())
            cn.Open()
            Using cmd As New SqlCommand("INSERT INTO [" & cTabelaOperacoes & "] (Comando, ComandoTxt, Texto2, Estado, DataHora) VALUES (@c, @t, @t2, @e, GETDATE()); SELECT CAST(SCOPE_IDENTITY() AS int)", cn)
                cmd.Parameters.AddWithValue("@c", comando)
                cmd.Parameters.AddWithValue("@t", comandoTxt)
                cmd.Parameters.AddWithValue("@t2", texto2)
                cmd.Parameters.AddWithValue("@e", CInt(ServiceOperations.PENDENTE))
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Public Shared Function ServiceOperationGet(comando As Integer, estado As Integer) As DataTable
        Return GenericQuery("SELECT * FROM [" & cTabelaOperacoes & "]", "Comando = @c AND Estado = @e", "Id",
                            New SqlParameter("@c", comando), New SqlParameter("@e", estado))
    End Function

    Public Shared Sub ServiceOperationUpdateStatus(id As Integer, estado As ServiceOperations, resultado As String)
        Execute("UPDATE [" & cTabelaOperacoes & "] SET Estado = @e, Resultado = @r, DataEstado = GETDATE() WHERE Id = @id",
                New SqlParameter("@e", CInt(estado)), New SqlParameter("@r", resultado), New SqlParameter("@id", id))
    End Sub

    Public Shared Function TpDocGenericGet(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [TPDOC]", where, order)
    End Function

    ' The ERP print queue: one row per copy that the report models print.
    Public Shared Sub ImpressaGenericDel(where As String)
        Execute("DELETE FROM [IMPRESSA]" & If(String.IsNullOrEmpty(where), "", " WHERE " & where))
    End Sub

    Public Shared Function ImpressaGenericGet(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [IMPRESSA]", where, order)
    End Function

    Public Shared Sub ImpressaGenericInsert(chave As Integer, utiliz As String, tpdoc As String, ano As Integer, serie As String, nnumdoc As Integer, via As Integer, hash As String)
        Execute("INSERT INTO [IMPRESSA] (CHAVE, UTILIZ, TPDOC, ANO, SERIE, NNUMDOC, VIA, HASH) VALUES (@chave, @utiliz, @tpdoc, @ano, @serie, @nnumdoc, @via, @hash)",
                New SqlParameter("@chave", chave), New SqlParameter("@utiliz", utiliz), New SqlParameter("@tpdoc", tpdoc),
                New SqlParameter("@ano", ano), New SqlParameter("@serie", serie), New SqlParameter("@nnumdoc", nnumdoc),
                New SqlParameter("@via", via), New SqlParameter("@hash", hash))
    End Sub

    Public Shared Function ArtigosGenericQuery(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [ARTIGOS]", where, order)
    End Function

    ' General sales conditions (columns A-D hold the discount of each price letter): the first row only.
    Public Shared Function CondVendaGetPrimeiro(where As String, order As String) As DataTable
        Return GenericQuery("SELECT TOP 1 * FROM [CONDVEND]", where, order)
    End Function

    ' Sales conditions of one customer (LETRA and PERC).
    Public Shared Function CondVendaClienteGenericGet(where As String, order As String) As DataTable
        Return GenericQuery("SELECT * FROM [CONDVCLI]", where, order)
    End Function

End Class
