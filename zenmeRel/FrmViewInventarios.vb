' Shows inventory headers in a read-only grouping grid and opens an edit form to create or edit
' one. GridDiagBuild rebinds the grid and reapplies all column settings each time the form becomes
' visible and after each edit, then reselects the affected row. The parameterized constructor
' stores the connection string on InvHelpDb before any load. Export and print requests from this
' form's buttons and from the edit form are re-raised as this form's own events, so the host that
' subscribes handles both.
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms.Grid.Grouping

Public Class FrmViewInventarios

#Region "Private Variables"

    Private mConnectionString As String = String.Empty

#End Region

#Region "Constructor(s)"

    ''' <summary>
    ''' Only the other constructor assigns InvHelpDb.ConnectionString and mConnectionString; this
    ''' one leaves both as they are.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ConnectionString As String)
        InitializeComponent()
        InvHelpDb.ConnectionString = ConnectionString
        mConnectionString = ConnectionString
        Dim inv As New Inventarios(ConnectionString, "")
        Return

    End Sub

#End Region

#Region "Grid Management"

    ''' <summary>
    ''' VisibleChanged fires on both show and hide, so the grid is reloaded only when the form turns
    ''' visible, and each reshow picks up fresh data.
    ''' </summary>
    Private Sub FrmViewInventarios_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Dim frm As Form = CType(sender, Form)
        If (frm.Visible = True) Then
            GridDiagBuild()
        End If
    End Sub

    Private Sub GridDiagBuild()
        Try

            ' Unbinds the previous table so the new one and its descriptor settings start from a
            ' fresh binding.
            gridGroupingControl1.DataSource = Nothing
            Dim dt As DataTable = InvHelpDb.InventarioPrepHdrGenericQuery("", "Id")
            Dim dtTipos As DataTable = InvHelpDb.TiposInventarioGet()

            gridGroupingControl1.DataSource = dt
            gridGroupingControl1.BrowseOnly = True
            ' Id and Gama stay in the bound table but are hidden; BtEdit_Click still reads Id from
            ' each record.
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Id")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Gama")

            gridGroupingControl1.TableDescriptor.Columns("DataCriacao").Appearance.AnyRecordFieldCell.Format = "dd/MM/yyyy HH:mm:ss"
            gridGroupingControl1.TableDescriptor.Columns("DataCriacao").HeaderText = "Data Criação"
            gridGroupingControl1.TableDescriptor.Columns("DataCriacao").Appearance.AnyRecordFieldCell.ShowButtons = False
            gridGroupingControl1.TableDescriptor.Columns("DataCriacao").Width = 130

            gridGroupingControl1.TableDescriptor.Columns("DataFecho").Appearance.AnyRecordFieldCell.Format = "dd/MM/yyyy HH:mm:ss"
            gridGroupingControl1.TableDescriptor.Columns("DataFecho").HeaderText = "Data Fecho"
            gridGroupingControl1.TableDescriptor.Columns("DataFecho").Appearance.AnyRecordFieldCell.ShowButtons = False
            gridGroupingControl1.TableDescriptor.Columns("DataFecho").Width = 130

            gridGroupingControl1.TableDescriptor.Columns("Descricao").HeaderText = "Descrição"
            gridGroupingControl1.TableDescriptor.Columns("Descricao").Appearance.AnyRecordFieldCell.WrapText = False
            gridGroupingControl1.TableDescriptor.Columns("Descricao").Width = 300

            gridGroupingControl1.TableDescriptor.Columns("Tipo").HeaderText = "Tipo"
            gridGroupingControl1.TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.WrapText = False
            gridGroupingControl1.TableDescriptor.Columns("Tipo").Width = 130

            gridGroupingControl1.TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.HorizontalAlignment = GridHorizontalAlignment.Left
            ' Tipo is drawn as a combo bound to dtTipos, so the stored value is matched against
            ' CommandId and shown as the matching CommandText; with BrowseOnly set and buttons
            ' hidden it only displays.
            gridGroupingControl1.TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.CellType = GridCellTypeName.ComboBox
            gridGroupingControl1.TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.DataSource = dtTipos

            gridGroupingControl1.TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.DisplayMember = "CommandText"
            gridGroupingControl1.TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.ValueMember = "CommandId"
            gridGroupingControl1.TableDescriptor.Columns("Tipo").Appearance.AnyRecordFieldCell.ShowButtons = False

            gridGroupingControl1.TableOptions.ListBoxSelectionMode = SelectionMode.One

            gridGroupingControl1.Table.DefaultCaptionRowHeight = 25
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
            gridGroupingControl1.GridVisualStyles = GridVisualStyles.Metro
            gridGroupingControl1.GridOfficeScrollBars = OfficeScrollBars.Metro
            gridGroupingControl1.WantTabKey = False

            ' Lets the last visible column fill the remaining width of the grid.
            AddHandler gridGroupingControl1.TableModel.QueryColWidth, AddressOf TableModel_QueryColWidth

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Inventários Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


#End Region

#Region "Events"

    Public Event ExportGridToExcel(ByVal grd As GridGroupingControl)
    Public Event PrintGrid(ByVal grd As GridGroupingControl, ByVal titulo As String, ByVal imagem As String)

    Private WithEvents mfrm As FrmEditInventarios
#Region "Grid Events"
    ''' <summary>
    ''' Index equal to VisibleColumns.Count is the last visible column. Its width becomes the client
    ''' width minus the total of columns 0 to Count-1, less 18. For example, a 900-pixel client with
    ''' 700 pixels taken gives 900-700-18 = 182.
    ''' </summary>
    Private Sub TableModel_QueryColWidth(ByVal sender As Object, ByVal e As GridRowColSizeEventArgs)
        If e.Index = gridGroupingControl1.TableDescriptor.VisibleColumns.Count Then
            e.Size = gridGroupingControl1.ClientSize.Width - gridGroupingControl1.TableModel.ColWidths.GetTotal(0, gridGroupingControl1.TableDescriptor.VisibleColumns.Count - 1) - 18
            e.Handled = True
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Without a selected record nothing happens. Any exception is swallowed by the empty Catch.
    ''' </summary>
    Private Sub BtEdit_Click(sender As Object, e As EventArgs) Handles BtEdit.Click
        Dim entityId As Integer = -1
        Try
            mfrm = New FrmEditInventarios
            If (gridGroupingControl1.Table.SelectedRecords.Count > 0) Then
                Dim r As SelectedRecord = gridGroupingControl1.Table.SelectedRecords(0)

                ' The Id column is hidden but still in the record data, so the selected row's key
                ' is read from there.
                entityId = CInt(r.Record.GetData()("Id").ToString())
                mfrm.Editar(entityId, Me)
                ' Runs once mfrm.Editar returns, so the grid shows the edited values.
                GridDiagBuild()
                Dim mainRec As Record
                Dim curRec As Record = Nothing
                Dim mEnumerator As RecordsInTableCollectionEnumerator = gridGroupingControl1.Table.Records.GetEnumerator()
                ' Scans every record after the reload; if several share the Id, the last match is
                ' selected.
                While (mEnumerator.MoveNext())
                    mainRec = mEnumerator.Current
                    If (entityId.ToString = mainRec.GetData()("Id").ToString()) Then
                        curRec = mainRec
                    End If
                End While
                If (Not IsNothing(curRec)) Then
                    curRec.SetCurrent()
                    curRec.SetSelected(True)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Passes -1 to Editar as the id, the same value entityId holds before a row is chosen in
    ''' BtEdit_Click.
    ''' </summary>
    Private Sub BtNovo_Click(sender As Object, e As EventArgs) Handles BtNovo.Click
        Try
            mfrm = New FrmEditInventarios
            mfrm.Editar(-1, Me)
            GridDiagBuild()
            Dim mainRec As Record
            Dim curRec As Record = Nothing
            ' Selects the last record after the reload. With no records, Item(-1) throws and the
            ' empty Catch ends the handler.
            mainRec = gridGroupingControl1.Table.Records.Item(gridGroupingControl1.Table.Records.Count - 1)

            curRec = mainRec

            If (Not IsNothing(curRec)) Then
                curRec.SetCurrent()
                curRec.SetSelected(True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtExportar_Click(sender As Object, e As EventArgs) Handles BtExportar.Click
        RaiseEvent ExportGridToExcel(Me.gridGroupingControl1)
    End Sub

    Private Sub BtImprimir_Click(sender As Object, e As EventArgs) Handles BtImprimir.Click
        ' Prints under the title "Inventários" with an empty image argument.
        RaiseEvent PrintGrid(Me.gridGroupingControl1, "Inventários", "")
    End Sub

    Private Sub mfrm_ExportGridToExcel(ByVal grd As GridGroupingControl) Handles mfrm.ExportGridToExcel
        RaiseEvent ExportGridToExcel(grd)
    End Sub

    Private Sub mfrm_PrintGrid(ByVal grd As GridGroupingControl, ByVal titulo As String, ByVal imagem As String) Handles mfrm.PrintGrid
        ' The edit form's imagem argument is not forwarded; an empty string is raised instead.
        RaiseEvent PrintGrid(grd, titulo, "")
    End Sub
#End Region

End Class
