' Stands in for the Sage 100c API session object (BaseXGCOApi). No Sage install is needed: the
' "company" is the stand-in database, reached with ConnectionString or, when that is empty, with
' the kernel's HelpDb connection settings.

''' <summary>A session on the ERP company database.</summary>
Public Class BaseXGCOApi

    Public Enum VersoesGestaoEmpresarial
        GestaoEmpresarial2016
        GestaoEmpresarial2023
        GestaoEmpresarial2023S
        FicheirosExternos
        VelvovoBasic
        VelvovoProfessional
        Gcp_500
    End Enum

    ''' <summary>Where a document comes from (stored in DOCGCCAB.ORIGEM).</summary>
    Public Enum NextOrigemDocumento
        Manual = 0
        Importacao = 1
        Inventario = 2
    End Enum

    Public Property VersaoGestaoEmpresarial As VersoesGestaoEmpresarial = VersoesGestaoEmpresarial.GestaoEmpresarial2016
    Public Property ApiDebug As Boolean

    ''' <summary>Connection string of the company database; empty means the HelpDb settings.</summary>
    Public Property ConnectionString As String = ""

    Private mLigacao As String = ""

    ''' <summary>The connection string of the open session ("" before Inicializar).</summary>
    Public ReadOnly Property Ligacao As String
        Get
            Return mLigacao
        End Get
    End Property

    ''' <summary>Opens the session on the company database: Info when the database answers and
    ''' holds the ERP tables, Error with the reason otherwise.</summary>
    Public Function Inicializar(percursoApp As String, percursoLog As String, empresa As String, login As String, password As String, loginAlt As String, passwordAlt As String) As Result
        Dim cs As String = If(String.IsNullOrEmpty(ConnectionString), HelpDb.DbSysBuildConnectionString(), ConnectionString)
        Try
            Using cn As New SqlConnection(cs)
                cn.Open()
                Using cmd As New SqlCommand("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @t", cn)
                    cmd.Parameters.AddWithValue("@t", "DOCGCCAB")
                    If CInt(cmd.ExecuteScalar()) = 0 Then
                        Return New Result(Result.EnumResultType.Error, String.Format("A base de dados {0} não é uma empresa do ERP.", cn.Database))
                    End If
                End Using
            End Using
        Catch ex As Exception
            Return New Result(Result.EnumResultType.Error, "Inicializar: " & ex.Message)
        End Try
        mLigacao = cs
        Return New Result(Result.EnumResultType.Info, "")
    End Function

    ''' <summary>Closes the session.</summary>
    Public Sub Terminar()
        mLigacao = ""
    End Sub

End Class
