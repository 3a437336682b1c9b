''' <summary>
''' Análise de contagens (command "5.6"): every count line from the terminals beside the current stock of
''' its article, with the counted quantity of a line corrected and notes kept per line.
''' </summary>
Public Class FrmAnaliseContagens

#Region "Constantes"

    ''' <summary>
    ''' This Origem value is used both in the lookup in BtObservacoes_Click and by
    ''' FrmEditObsContagens. A note written here is found again by the pair Origem and LinhaId.
    ''' </summary>
    Private Const OrigemObservacoes = "CONTAGENS"

#End Region

#Region "Private Variables"

    Private mConnectionString As String = String.Empty

#End Region

#Region "Constructor(s)"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' InvHelpDb.ConnectionString is shared and must be set before the first grid query, so this
    ''' constructor is the one to use. The parameterless one leaves it unset.
    ''' </summary>
    Public Sub New(ConnectionString As String, ConfigFile As String)
        InitializeComponent()
        InvHelpDb.ConnectionString = ConnectionString
        mConnectionString = ConnectionString
        Dim inv As New Inventarios(ConnectionString, ConfigFile)
    End Sub

#End Region

#Region "Grid Management"

    Private Sub FrmAnaliseContagens_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Dim frm As Form = CType(sender, Form)
        ' The grid is reloaded each time the form becomes visible, so showing it again brings in
        ' fresh counts. Hiding the form does nothing.
        If (frm.Visible = True) Then
            GridDiagBuild()
        End If
    End Sub

    ''' <summary>
    ''' All counts, integrated or not (InventarioContagensGet filters only for 0 and 1).
    ''' </summary>
    Private Sub GridDiagBuild()
        Try
            ' The grid is unbound first, so a query that throws leaves it empty instead of showing
            ' stale rows.
            gridGroupingControl1.DataSource = Nothing
            Dim dt As DataTable = InvHelpDb.InventarioContagensGet(2)

            gridGroupingControl1.DataSource = dt
            ' With BrowseOnly set, cells cannot be edited in the grid, so a count changes only
            ' through BtAlterar.
            gridGroupingControl1.BrowseOnly = True
            ' Hidden columns stay in the DataTable. This is why Linha_Id can still be read by
            ' LinhaSeleccionada and by the reselect loop.
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("OBS")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Linha_Id")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("TpMov")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("PrecoUnitario")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Qtd")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Contagem")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("UNBASE")

            gridGroupingControl1.TableDescriptor.Columns("Pic_Id").HeaderText = "Contagem"
            gridGroupingControl1.TableDescriptor.Columns("DataHora").Appearance.AnyRecordFieldCell.Format = "dd/MM/yyyy HH:mm:ss"
            gridGroupingControl1.TableDescriptor.Columns("DataHora").HeaderText = "Data Hora"
            gridGroupingControl1.TableDescriptor.Columns("DataHora").Width = 130
            gridGroupingControl1.TableDescriptor.Columns("Preparacao_Id").HeaderText = "Preparação"
            gridGroupingControl1.TableDescriptor.Columns("Nome").Width = 250
            gridGroupingControl1.TableDescriptor.Columns("Qtd_Pic").HeaderText = "Qtd Contada"
            gridGroupingControl1.TableDescriptor.Columns("Qtd_Nec").HeaderText = "Qtd Esperada"
            gridGroupingControl1.TableDescriptor.Columns("ContagemFinal").HeaderText = "Contagem Final"
            gridGroupingControl1.TableDescriptor.Columns("Diferenca").HeaderText = "Diferença"
            gridGroupingControl1.TableDescriptor.Columns("ExActual").HeaderText = "Existência Actual"

            ' Single selection means SelectedRecords(0) is the only line chosen.
            gridGroupingControl1.TableOptions.ListBoxSelectionMode = SelectionMode.One
            gridGroupingControl1.Table.DefaultCaptionRowHeight = 25
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
            gridGroupingControl1.GridVisualStyles = GridVisualStyles.Metro
            gridGroupingControl1.GridOfficeScrollBars = OfficeScrollBars.Metro
            gridGroupingControl1.WantTabKey = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Análise de Contagens Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the Linha_Id of the selected record. If nothing is selected, it returns -1 and
    ''' leaves a message, and both button handlers stop on that -1.
    ''' </summary>
    Private Function LinhaSeleccionada() As Integer
        If gridGroupingControl1.Table.SelectedRecords.Count = 0 Then
            lblMensagem.Text = "Escolha a linha de contagem."
            Return -1
        End If
        Return CInt(gridGroupingControl1.Table.SelectedRecords(0).Record.GetValue("Linha_Id"))
    End Function

#End Region

#Region "Alterar / Observações"

    ''' <summary>
    ''' Writes the quantity typed as the counted quantity of the selected line, then reloads the grid and
    ''' selects the line again.
    ''' </summary>
    Private Sub BtAlterar_Click(sender As Object, e As EventArgs) Handles BtAlterar.Click
        Dim LinhaId As Integer = LinhaSeleccionada()
        If LinhaId = -1 Then Return
        Dim Quantidade As Double
        ' TryParse uses the current culture, so under a Portuguese culture "1,5" is read as 1.5.
        ' It is then sent as the invariant string "1.5".
        If Not Double.TryParse(txtContagem.Text, Quantidade) Then
            lblMensagem.Text = "Quantidade inválida."
            Return
        End If

        Try
            ' InvHelpDb fills Alterados by reference with the number of rows it changed, and the
            ' message reports that number.
            Dim Alterados As Integer = 0
            InvHelpDb.InventarioContagemAlteraContagem(LinhaId, Quantidade.ToString(Globalization.CultureInfo.InvariantCulture), Alterados)
            ' Rebuilding the grid loses the selection. The loop finds the line again by comparing
            ' Linha_Id as text, then makes it current and selected.
            GridDiagBuild()
            For Each rec As Syncfusion.Grouping.Record In gridGroupingControl1.Table.Records
                If rec.GetValue("Linha_Id").ToString = LinhaId.ToString Then
                    rec.SetCurrent()
                    rec.SetSelected(True)
                End If
            Next
            lblMensagem.Text = "Contagem alterada (" & Alterados & " linhas)."
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Análise de Contagens", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the note of the selected line (a new one when it has none).
    ''' </summary>
    Private Sub BtObservacoes_Click(sender As Object, e As EventArgs) Handles BtObservacoes.Click
        Dim LinhaId As Integer = LinhaSeleccionada()
        If LinhaId = -1 Then Return

        Try
            Dim frm As New FrmEditObsContagens(mConnectionString)
            frm.Origem = OrigemObservacoes
            frm.LinhaId = LinhaId
            ' Notes are ordered by Id, and only the first row is passed on, so when a line has
            ' several notes the one with the lowest Id is opened.
            Dim dt As DataTable = InvHelpDb.InventarioContObservacoesGenericQuery("Origem=@Origem AND LinhaId=@LinhaId", "Id", New System.Data.SqlClient.SqlParameter("@Origem", OrigemObservacoes), New System.Data.SqlClient.SqlParameter("@LinhaId", LinhaId))
            If dt.Rows.Count > 0 Then frm.Obs = CLng(dt.Rows(0)("Id"))
            frm.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Análise de Contagens", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' The form neither exports nor prints by itself. The host must handle these events, and if no
    ''' handler is attached the buttons do nothing.
    ''' </summary>
    Public Event ExportGridToExcel(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)
    Public Event PrintGrid(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal titulo As String, ByVal imagem As String)

    Private Sub BtExportar_Click(sender As Object, e As EventArgs) Handles BtExportar.Click
        RaiseEvent ExportGridToExcel(Me.gridGroupingControl1)
    End Sub

    Private Sub BtImprimir_Click(sender As Object, e As EventArgs) Handles BtImprimir.Click
        ' The empty string is passed as the image argument.
        RaiseEvent PrintGrid(Me.gridGroupingControl1, "Análise de Contagens", "")
    End Sub

#End Region

End Class
