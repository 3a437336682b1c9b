''' <summary>
''' Artigos não contados (command "5.3"): the lines of the chosen open preparation that have no count
''' yet, turned into one manual count ("NAOCONTADOS") with a counted quantity of 0. With the "GAE" module
''' the quantity in shipping is recorded with each line.
''' </summary>
Public Class FrmViewNaoContados

#Region "Private Variables"

    ''' <summary>
    ''' This field is created only by the two-argument constructor. BtCriarContagem_Click needs it
    ''' both to create the count and for the module check.
    ''' </summary>
    Private mInv As Inventarios = Nothing
    Private mLoading As Boolean = False
    ''' <summary>
    ''' The value is empty until ModulosLicenciados is set. It is read only when BtCriarContagem is
    ''' clicked.
    ''' </summary>
    Private mModulosLicenciados As String = String.Empty

#End Region

#Region "Constructor(s)"

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ConnectionString As String, ConfigFile As String)
        InitializeComponent()
        InvHelpDb.ConnectionString = ConnectionString
        mInv = New Inventarios(ConnectionString, ConfigFile)
    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Form1 sets this after the form is visible, so it is read only when the count is created.
    ''' </summary>
    Public Property ModulosLicenciados As String
        Get
            Return mModulosLicenciados
        End Get
        Set(value As String)
            mModulosLicenciados = value
        End Set
    End Property

#End Region

#Region "Grid Management"

    ''' <summary>
    ''' The open preparations and their uncounted lines are reloaded each time the form becomes
    ''' visible.
    ''' </summary>
    Private Sub FrmViewNaoContados_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Dim frm As Form = CType(sender, Form)
        If (frm.Visible = True) Then
            FrmPreparacoesLoad()
            GridDiagBuild()
        End If
    End Sub

    Private Sub FrmPreparacoesLoad()
        Try
            mLoading = True
            ' The DataFecho IS NULL filter keeps only preparations that are not closed. The
            ' display column name "Descrição", with its accent, is the one the combos query
            ' returns.
            cbxPreparacao.DataSource = InvHelpDb.InventarioPrepHdrToCombosGet("DataFecho IS NULL", "Id")
            cbxPreparacao.DisplayMember = "Descrição"
            cbxPreparacao.ValueMember = "Id"
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Não Contados Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            mLoading = False
        End Try
    End Sub

    Private Sub cbxPreparacao_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxPreparacao.SelectedValueChanged
        If Not mLoading Then GridDiagBuild()
    End Sub

    ''' <summary>
    ''' The preparation lines without a count, under the column names NaoContadosCriarDesdeGrid reads
    ''' (ARTIGO, CODLOTE, VOSSLOTE, NUMSER, ARMAZEM) and EXISTENC for the stock when prepared.
    ''' </summary>
    Private Sub GridDiagBuild()
        Try
            gridGroupingControl1.DataSource = Nothing
            Dim headerId As Integer = -1
            ' With no open preparation, headerId stays -1 and the query still runs with it.
            If Not IsNothing(cbxPreparacao.SelectedValue) Then headerId = CInt(cbxPreparacao.SelectedValue)

            ' A line with a NULL Contagem has not been counted. The lines are taken for the
            ' selected header only.
            Dim dt As DataTable = InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=@HeaderId AND Contagem IS NULL", "Artigo", New System.Data.SqlClient.SqlParameter("@HeaderId", headerId))
            ' The first argument, False, keeps duplicate rows. Only these seven columns are kept,
            ' in this order, and every other column of the lines is dropped.
            dt = dt.DefaultView.ToTable(False, "Artigo", "Lote", "VossoLote", "NumSerie", "DataValidade", "Armazem", "ArmExistencia")
            dt.Columns("Artigo").ColumnName = "ARTIGO"
            dt.Columns("Lote").ColumnName = "CODLOTE"
            dt.Columns("VossoLote").ColumnName = "VOSSLOTE"
            dt.Columns("NumSerie").ColumnName = "NUMSER"
            dt.Columns("Armazem").ColumnName = "ARMAZEM"
            dt.Columns("ArmExistencia").ColumnName = "EXISTENC"

            gridGroupingControl1.DataSource = dt
            gridGroupingControl1.BrowseOnly = True
            ' Captions make the renamed columns readable, while the data keeps the names
            ' NaoContadosCriarDesdeGrid reads.
            gridGroupingControl1.TableDescriptor.Columns("ARTIGO").HeaderText = "Artigo"
            gridGroupingControl1.TableDescriptor.Columns("CODLOTE").HeaderText = "Lote"
            gridGroupingControl1.TableDescriptor.Columns("VOSSLOTE").HeaderText = "Vosso Lote"
            gridGroupingControl1.TableDescriptor.Columns("NUMSER").HeaderText = "Nº Série"
            gridGroupingControl1.TableDescriptor.Columns("DataValidade").HeaderText = "Validade"
            gridGroupingControl1.TableDescriptor.Columns("ARMAZEM").HeaderText = "Armazém"
            gridGroupingControl1.TableDescriptor.Columns("EXISTENC").HeaderText = "Existência"

            ' Single selection, a fixed caption height and the Metro style are reapplied on every
            ' rebuild, because the data source is replaced each time.
            gridGroupingControl1.TableOptions.ListBoxSelectionMode = SelectionMode.One
            gridGroupingControl1.Table.DefaultCaptionRowHeight = 25
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
            gridGroupingControl1.GridVisualStyles = GridVisualStyles.Metro
            gridGroupingControl1.GridOfficeScrollBars = OfficeScrollBars.Metro
            gridGroupingControl1.WantTabKey = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Não Contados Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Criar Contagem"

    ''' <summary>
    ''' Creates the manual count from the rows the grid shows.
    ''' </summary>
    Private Sub BtCriarContagem_Click(sender As Object, e As EventArgs) Handles BtCriarContagem.Click
        ' The check uses FilteredRecords, so a grid filter set by the user narrows which lines go
        ' into the count. When nothing is shown, nothing is created.
        If gridGroupingControl1.Table.FilteredRecords.Count = 0 Then
            lblMensagem.Text = "Não há artigos por contar."
            Return
        End If

        ' The description joins fixed text with the combo's displayed text. For example, a
        ' preparation shown as "Anual" gives "Não contados - Anual". The third argument is the
        ' Boolean from ModuloLicGestaoArmGriloOk.
        Dim oResult As velvovoKernel2022S.Result = mInv.NaoContadosCriarDesdeGrid(gridGroupingControl1, "Não contados - " & cbxPreparacao.Text, mInv.ModuloLicGestaoArmGriloOk(mModulosLicenciados))
        If oResult.Tipo <> velvovoKernel2022S.Result.EnumResultType.Success Then
            MessageBox.Show(oResult.Mensagem, "Artigos não contados", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' The number is read from the grid, which is not rebuilt here, so it equals the count
            ' checked above.
            lblMensagem.Text = "Criada contagem manual com " & gridGroupingControl1.Table.FilteredRecords.Count & " artigos."
        End If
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
        RaiseEvent PrintGrid(Me.gridGroupingControl1, "Artigos não contados", "")
    End Sub

#End Region

End Class
