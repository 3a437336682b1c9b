''' <summary>
''' Lists the operations the Integrador service queues and runs (kernel table Pick5_Operations),
''' newest first, with the state's name next to its number.
''' </summary>
Public Class FrmViewOperacoes

    Public Event ExportGridToExcel(ByVal grd As GridGroupingControl)
    Public Event PrintGrid(ByVal grd As GridGroupingControl, ByVal titulo As String, ByVal imagem As String)

    ''' <summary>
    ''' The query has no filter and reads the whole table on every reload, newest Id first.
    ''' </summary>
    Private Const sSql_Operacoes As String = "SELECT Id, Comando, ComandoTxt AS Documento, Texto2, Estado, Resultado, DataHora AS [Data/Hora], DataEstado AS [Data Estado] FROM Pick5_Operations ORDER BY Id DESC"

    Private mConnectionString As String = String.Empty

    Public Sub New(ConnectionString As String)
        InitializeComponent()
        mConnectionString = ConnectionString
    End Sub

    ''' <summary>
    ''' The form reloads whenever it becomes visible, so Form1 showing it again refreshes the list.
    ''' </summary>
    Private Sub FrmViewOperacoes_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            GridBuild()
        End If
    End Sub

    Private Sub GridBuild()
        Try
            gridGroupingControl1.DataSource = Nothing
            Dim dt As New DataTable()
            Using da As New SqlDataAdapter(sSql_Operacoes, mConnectionString)
                da.Fill(dt)
            End Using
            ' Add puts the new column last, and SetOrdinal moves it just after Estado. With Estado
            ' at ordinal 4, Situação becomes 5 and Resultado shifts to 6.
            dt.Columns.Add("Situação", GetType(String)).SetOrdinal(dt.Columns("Estado").Ordinal + 1)
            For Each dr As DataRow In dt.Rows
                ' The number is shown as the name of its ServiceOperations member. A value with no
                ' member keeps its digits, so 99 gives "99". A null Estado makes CInt throw, and
                ' the catch then shows the message and leaves the grid empty.
                dr("Situação") = CType(CInt(dr("Estado")), HelpDb.ServiceOperations).ToString()
            Next
            gridGroupingControl1.DataSource = dt
            gridGroupingControl1.BrowseOnly = True
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Operações do Integrador", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Actualizar runs the whole query again and rebuilds Situação from scratch.
    ''' </summary>
    Private Sub BtActualizar_Click(sender As Object, e As EventArgs) Handles BtActualizar.Click
        GridBuild()
    End Sub

    Private Sub BtExportar_Click(sender As Object, e As EventArgs) Handles BtExportar.Click
        RaiseEvent ExportGridToExcel(Me.gridGroupingControl1)
    End Sub

    Private Sub BtImprimir_Click(sender As Object, e As EventArgs) Handles BtImprimir.Click
        RaiseEvent PrintGrid(Me.gridGroupingControl1, "Operações do Integrador", "")
    End Sub

End Class
