' Shows a read-only list of duplicated articles in a Syncfusion grouping grid, and hands printing
' and Excel export to whoever handles its events. The data-taking constructor stores the
' connection string and builds the grid from the supplied DataTable. Buttons raise events carrying
' the grid, so the subscriber does the actual output.
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms.Grid.Grouping

Public Class FrmViewArtDuplicados

#Region "Eventos Exports"
    ''' <summary>
    ''' Raised with the grid itself, so the handler decides how to write the Excel file.
    ''' </summary>
    Public Event ExportGridToExcel(grd As GridGroupingControl)
    Public Event PrintGrid(grd As GridGroupingControl, titulo As String, imagem As String)

#End Region

#Region "Variáveis"
    Private mConnectionString As String = String.Empty
#End Region

#Region "Construtores"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The grid can only be built after InitializeComponent has created gridGroupingControl1.
    ''' </summary>
    Public Sub New(ConnectionString As String, dtDuplicados As DataTable)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mConnectionString = ConnectionString

        GridDiagBuild(dtDuplicados)
    End Sub
#End Region

#Region "Configuração do grid principal"

    ''' <summary>
    ''' Expects the table to carry ARTIGO and NOME columns. Any exception during setup is shown in a
    ''' message box instead of propagating to the caller.
    ''' </summary>
    Private Sub GridDiagBuild(dtDuplicados As DataTable)
        Try

            ' Clearing the source first makes the grid rebind to the new table.
            gridGroupingControl1.DataSource = Nothing
            gridGroupingControl1.DataSource = dtDuplicados
            gridGroupingControl1.BrowseOnly = True
            gridGroupingControl1.TableDescriptor.Columns("ARTIGO").HeaderText = "Artigo"
            gridGroupingControl1.TableDescriptor.Columns("ARTIGO").Width = 130
            gridGroupingControl1.TableDescriptor.Columns("NOME").HeaderText = "Designação"
            gridGroupingControl1.TableDescriptor.Columns("NOME").Width = 300

            'Style the header of the GridGroupingControl and General styling.
            gridGroupingControl1.TableOptions.ListBoxSelectionMode = SelectionMode.One
            gridGroupingControl1.Table.DefaultCaptionRowHeight = 25
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
            gridGroupingControl1.GridVisualStyles = GridVisualStyles.Office2016Colorful
            gridGroupingControl1.GridOfficeScrollBars = OfficeScrollBars.Office2010
            gridGroupingControl1.WantTabKey = False


            AddHandler gridGroupingControl1.TableModel.QueryColWidth, AddressOf TableModel_QueryColWidth
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Artigos duplicados", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Stretches the last column to fill the space left. If the width is 600 and columns 0–1 total
    ''' 150, it gets 600−150−18 = 432.
    ''' </summary>
    Private Sub TableModel_QueryColWidth(sender As Object, e As GridRowColSizeEventArgs)
        If e.Index = gridGroupingControl1.TableDescriptor.VisibleColumns.Count Then
            e.Size = Me.gridGroupingControl1.ClientSize.Width - Me.gridGroupingControl1.TableModel.ColWidths.GetTotal(0, Me.gridGroupingControl1.TableDescriptor.VisibleColumns.Count - 1) - 18
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Funções Exports"
    ''' <summary>
    ''' An empty image argument is passed along with the title.
    ''' </summary>
    Private Sub BtImprimir_Click(sender As Object, e As EventArgs) Handles BtImprimir.Click
        RaiseEvent PrintGrid(gridGroupingControl1, "Artigos duplicados", "")
    End Sub

    Private Sub BtExportar_Click(sender As Object, e As EventArgs) Handles BtExportar.Click
        RaiseEvent ExportGridToExcel(gridGroupingControl1)
    End Sub

#End Region
End Class
