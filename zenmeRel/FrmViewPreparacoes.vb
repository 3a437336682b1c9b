''' <summary>
''' Preparações de inventário (command "5.4"): the lines of the chosen preparation with their counts, and
''' the generation of the inventory documents of that preparation on the dates asked for.
''' </summary>
Public Class FrmViewPreparacoes

#Region "Private Variables"

    ''' <summary>
    ''' This field is created only by the two-argument constructor. InventarioGerar calls
    ''' PreparacaoGerarInventario on it.
    ''' </summary>
    Private mInv As Inventarios = Nothing
    ''' <summary>
    ''' mLoading is True while the combo is rebound, so the SelectedValueChanged events raised by
    ''' those assignments do not rebuild the grid.
    ''' </summary>
    Private mLoading As Boolean = False

#End Region

#Region "Constructor(s)"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The config file gives the [API] section the generation opens the ERP with.
    ''' </summary>
    Public Sub New(ConnectionString As String, ConfigFile As String)
        InitializeComponent()
        InvHelpDb.ConnectionString = ConnectionString
        mInv = New Inventarios(ConnectionString, ConfigFile)
    End Sub

#End Region

#Region "Grid Management"

    ''' <summary>
    ''' The preparations and the lines are reloaded each time the form becomes visible.
    ''' </summary>
    Private Sub FrmViewPreparacoes_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Dim frm As Form = CType(sender, Form)
        If (frm.Visible = True) Then
            FrmPreparacoesLoad()
            GridDiagBuild()
        End If
    End Sub

    Private Sub FrmPreparacoesLoad()
        Try
            mLoading = True
            ' An empty filter lists every preparation, closed ones included, so their lines can be
            ' viewed. BtGerar_Click rejects the closed ones.
            cbxPreparacao.DataSource = InvHelpDb.InventarioPrepHdrToCombosGet("", "Id")
            cbxPreparacao.DisplayMember = "Descrição"
            cbxPreparacao.ValueMember = "Id"
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Preparações Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            mLoading = False
        End Try
    End Sub

    Private Sub cbxPreparacao_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxPreparacao.SelectedValueChanged
        If Not mLoading Then GridDiagBuild()
    End Sub

    Private Sub GridDiagBuild()
        Try
            gridGroupingControl1.DataSource = Nothing
            Dim headerId As Integer = -1
            ' With an empty combo, headerId stays -1 and the query still runs with it.
            If Not IsNothing(cbxPreparacao.SelectedValue) Then headerId = CInt(cbxPreparacao.SelectedValue)

            ' Every line of the header is listed, whether it has been counted or not, unlike the
            ' uncounted-only list of FrmViewNaoContados.
            Dim dt As DataTable = InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=@HeaderId", "Artigo", New System.Data.SqlClient.SqlParameter("@HeaderId", headerId))

            gridGroupingControl1.DataSource = dt
            gridGroupingControl1.BrowseOnly = True
            ' Id and Header_Id are hidden from view but stay in the bound table.
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Id")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Header_Id")

            gridGroupingControl1.TableDescriptor.Columns("ArmExistencia").HeaderText = "Existência"
            ' The three date columns share one day-first format with seconds, so the existence,
            ' count and generation times line up when compared.
            gridGroupingControl1.TableDescriptor.Columns("ArmDataExist").Appearance.AnyRecordFieldCell.Format = "dd/MM/yyyy HH:mm:ss"
            gridGroupingControl1.TableDescriptor.Columns("ArmDataExist").HeaderText = "Data Existência"
            gridGroupingControl1.TableDescriptor.Columns("DataContagem").Appearance.AnyRecordFieldCell.Format = "dd/MM/yyyy HH:mm:ss"
            gridGroupingControl1.TableDescriptor.Columns("DataContagem").HeaderText = "Data Contagem"
            gridGroupingControl1.TableDescriptor.Columns("DataGeracao").Appearance.AnyRecordFieldCell.Format = "dd/MM/yyyy HH:mm:ss"
            gridGroupingControl1.TableDescriptor.Columns("DataGeracao").HeaderText = "Data Geração"
            gridGroupingControl1.TableDescriptor.Columns("Diferenca").HeaderText = "Diferença"

            ' The grid settings are reapplied on every rebuild, because the data source is
            ' replaced each time.
            gridGroupingControl1.TableOptions.ListBoxSelectionMode = SelectionMode.One
            gridGroupingControl1.Table.DefaultCaptionRowHeight = 25
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
            gridGroupingControl1.GridVisualStyles = GridVisualStyles.Metro
            gridGroupingControl1.GridOfficeScrollBars = OfficeScrollBars.Metro
            gridGroupingControl1.WantTabKey = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Preparações Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Gerar Inventario"

    ''' <summary>
    ''' Asks for the dates of the documents, then generates the inventory of the chosen open preparation
    ''' with the preparation's type.
    ''' </summary>
    Private Sub BtGerar_Click(sender As Object, e As EventArgs) Handles BtGerar.Click
        If IsNothing(cbxPreparacao.SelectedValue) Then
            lblMensagem.Text = "Escolha a preparação de inventário."
            Return
        End If
        Dim headerId As Integer = CInt(cbxPreparacao.SelectedValue)
        ' The header is read again from the database instead of from the combo's row. A
        ' preparation closed after the combo was loaded is therefore caught, and a missing header
        ' is treated as closed.
        Dim dt As DataTable = InvHelpDb.InventarioPrepHdrGenericQuery("Id=@Id", "", New System.Data.SqlClient.SqlParameter("@Id", headerId))
        If dt.Rows.Count = 0 OrElse Not IsDBNull(dt.Rows(0)("DataFecho")) Then
            lblMensagem.Text = "A preparação está fechada."
            Return
        End If

        Dim frmDatas As New FrmEditDataInventarios
        ' The dialog starts with the preparation's Tipo. InventarioGerar receives the
        ' TipoInventario read back from the dialog after it closes.
        frmDatas.TipoInventario = CInt(dt.Rows(0)("Tipo"))
        frmDatas.ShowDialog(Me)
        ' Cancelling the dialog ends here without generating anything.
        If frmDatas.Cancelou Then
            Return
        End If

        ' The dates are passed as the strings the dialog returns.
        InventarioGerar(headerId, frmDatas.TipoInventario, frmDatas.DataZerar, frmDatas.DataAcertar)
    End Sub

    Private Sub InventarioGerar(ByVal headerId As Integer, ByVal TipoInventario As Integer, ByVal datazerar As String, ByVal dataacertar As String)
        Dim frmpg As New FrmViewProgress
        frmpg.SetFases("2", "Geração de inventário")
        frmpg.Show()
        ' The progress window, set up with phase count "2", is passed in for
        ' PreparacaoGerarInventario to report progress. The outcome comes back in the Result.
        Dim oResult As velvovoKernel2022S.Result = mInv.PreparacaoGerarInventario(headerId, TipoInventario, datazerar, dataacertar, frmpg)
        frmpg.Close()

        If oResult.Tipo <> velvovoKernel2022S.Result.EnumResultType.Success Then
            MessageBox.Show(oResult.Mensagem, "Geração de inventário", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            lblMensagem.Text = "Inventário gerado."
        End If
        ' The grid is rebuilt after a failure as well, so the lines show their current state.
        GridDiagBuild()
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' The form neither exports nor prints by itself. The handler receives the grid, and a print
    ''' title with an empty image string.
    ''' </summary>
    Public Event ExportGridToExcel(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)
    Public Event PrintGrid(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal titulo As String, ByVal imagem As String)

    Private Sub BtExportar_Click(sender As Object, e As EventArgs) Handles BtExportar.Click
        RaiseEvent ExportGridToExcel(Me.gridGroupingControl1)
    End Sub

    Private Sub BtImprimir_Click(sender As Object, e As EventArgs) Handles BtImprimir.Click
        ' The print title includes the preparation text shown in the combo.
        RaiseEvent PrintGrid(Me.gridGroupingControl1, "Preparação de Inventário - " & cbxPreparacao.Text, "")
    End Sub

#End Region

End Class
