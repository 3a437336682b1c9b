''' <summary>
''' Lists the picking documents read from the terminals (isiPicking5_DocCab), one row per line
''' (isiPicking5_DocLin), newest first. LEFT joins keep documents without lines or with an unknown
''' operation, terminal or user.
''' </summary>
Public Class FrmViewLeituras

    ''' <summary>
    ''' The form only raises these events and leaves export and printing to whoever handles them; if
    ''' nothing handles them, the buttons do nothing.
    ''' </summary>
    Public Event ExportGridToExcel(ByVal grd As GridGroupingControl)
    Public Event PrintGrid(ByVal grd As GridGroupingControl, ByVal titulo As String, ByVal imagem As String)

    ''' <summary>
    ''' There is one row per document line, so a document with three lines appears three times with
    ''' its header repeated. A document with no lines appears once, with the line columns null. A
    ''' null Estado fails "&gt; 0" and falls to 'Por Integrar', just as 0 or a negative value does.
    ''' </summary>
    Private Const sSql_Leituras As String = "SELECT C.Pic_Id AS Id, C.DataHora AS [Data/Hora], O.Nome AS Operação, T.Nome AS Terminal, U.Nome AS Utilizador, " &
        "CASE WHEN C.Estado > 0 THEN 'Integrado' ELSE 'Por Integrar' END AS Estado, C.IntegrResultTexto AS Resultado, " &
        "L.NumLinha AS Linha, L.KeyDoc AS Origem, L.Artigo, L.Nome, L.Qtd_Pic, L.Qtd_Nec, L.Armazem " &
        "FROM isiPicking5_DocCab C LEFT OUTER JOIN isiPicking5_DocLin L ON L.Pic_Id = C.Pic_Id " &
        "LEFT OUTER JOIN isiPicking5_Operacoes O ON O.CodOper = C.CodOper " &
        "LEFT OUTER JOIN isiPicking5_Terminais T ON T.Id = C.Terminal " &
        "LEFT OUTER JOIN isiPicking5_Utilizadores U ON U.CodUtil = C.CodUtil " &
        "ORDER BY C.DataHora DESC, C.Pic_Id, L.NumLinha"

    ''' <summary>
    ''' The connection string comes from the caller; this form reads through its own adapter, not
    ''' through HelpDb.
    ''' </summary>
    Private mConnectionString As String = String.Empty

    Public Sub New(ConnectionString As String)
        InitializeComponent()
        mConnectionString = ConnectionString
    End Sub

    ''' <summary>
    ''' Each time the form becomes visible it is reloaded, so showing it again after a hide brings
    ''' current data. Hiding also raises this event, but the Visible check skips the query then.
    ''' </summary>
    Private Sub FrmViewLeituras_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            GridBuild()
        End If
    End Sub

    Private Sub GridBuild()
        Try
            ' Clearing first means a failed load leaves an empty grid and a message box, not stale
            ' rows.
            gridGroupingControl1.DataSource = Nothing
            Dim dt As New DataTable()
            ' Fill opens and closes the connection itself, so none is kept open between reloads.
            Using da As New SqlDataAdapter(sSql_Leituras, mConnectionString)
                da.Fill(dt)
            End Using
            gridGroupingControl1.DataSource = dt
            gridGroupingControl1.BrowseOnly = True
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Leituras dos Terminais", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BtActualizar_Click(sender As Object, e As EventArgs) Handles BtActualizar.Click
        GridBuild()
    End Sub

    Private Sub BtExportar_Click(sender As Object, e As EventArgs) Handles BtExportar.Click
        RaiseEvent ExportGridToExcel(Me.gridGroupingControl1)
    End Sub

    Private Sub BtImprimir_Click(sender As Object, e As EventArgs) Handles BtImprimir.Click
        RaiseEvent PrintGrid(Me.gridGroupingControl1, "Leituras dos Terminais", "")
    End Sub

End Class
