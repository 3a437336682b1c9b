''' <summary>
''' Contagens manuais (command "5.5"): the lines of the chosen manual count, whose counted quantity is
''' changed line by line.
''' </summary>
Public Class FrmEditContagensManuais

#Region "Private Variables"

    ''' <summary>
    ''' mLoading is True while FrmContagensLoad rebinds the combo. Setting DataSource, DisplayMember
    ''' and ValueMember can each raise SelectedValueChanged, and the flag stops those events from
    ''' rebuilding the grid once per assignment. The VisibleChanged handler builds the grid once
    ''' after the combo is loaded.
    ''' </summary>
    Private mLoading As Boolean = False

#End Region

#Region "Constructor(s)"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only this constructor sets the shared InvHelpDb connection string. The parameterless one
    ''' leaves it as it is, and every query of this form goes through InvHelpDb.
    ''' </summary>
    Public Sub New(ConnectionString As String, ConfigFile As String)
        InitializeComponent()
        InvHelpDb.ConnectionString = ConnectionString
        Dim inv As New Inventarios(ConnectionString, ConfigFile)
    End Sub

#End Region

#Region "Grid Management"

    ''' <summary>
    ''' Both the combo and the grid are reloaded each time the form becomes visible, so changes made
    ''' elsewhere show when it is reopened. Hiding the form does nothing.
    ''' </summary>
    Private Sub FrmEditContagensManuais_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Dim frm As Form = CType(sender, Form)
        If (frm.Visible = True) Then
            FrmContagensLoad()
            GridDiagBuild()
        End If
    End Sub

    ''' <summary>
    ''' One entry per manual count id; the header fields are repeated on every line of the count.
    ''' </summary>
    Private Sub FrmContagensLoad()
        Try
            mLoading = True
            Dim dt As DataTable = InvHelpDb.InventarioContManuaisHeadersGet()
            ' Texto is a display-only column added to the returned table. For example, IdContagem
            ' 12 with Descricao "Loja" shows as "12 - Loja".
            dt.Columns.Add("Texto", GetType(String))
            For Each dr As DataRow In dt.Rows
                dr("Texto") = dr("IdContagem").ToString & " - " & dr("Descricao").ToString
            Next
            cbxContagem.DataSource = dt
            cbxContagem.DisplayMember = "Texto"
            cbxContagem.ValueMember = "IdContagem"
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Contagens Manuais Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The flag is cleared even when loading fails, so later selections still rebuild the
            ' grid.
            mLoading = False
        End Try
    End Sub

    Private Sub cbxContagem_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxContagem.SelectedValueChanged
        If Not mLoading Then GridDiagBuild()
    End Sub

    Private Sub GridDiagBuild()
        Try
            gridGroupingControl1.DataSource = Nothing
            Dim IdContagem As Integer = -1
            ' SelectedValue is an IdContagem because of the ValueMember set in FrmContagensLoad.
            ' It is Nothing when the combo list is empty, and the query then runs with -1.
            If Not IsNothing(cbxContagem.SelectedValue) Then IdContagem = CInt(cbxContagem.SelectedValue)

            Dim dt As DataTable = InvHelpDb.InventarioContManuaisGenericQuery("IdContagem=@IdContagem", "Id", New System.Data.SqlClient.SqlParameter("@IdContagem", IdContagem))

            gridGroupingControl1.DataSource = dt
            ' The grid is read-only. Quantities change only through txtContagem and BtGravar.
            gridGroupingControl1.BrowseOnly = True
            ' Removing columns from VisibleColumns only hides them. They stay in the data, so
            ' BtGravar_Click can still read Id with GetValue.
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Id")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("IdContagem")
            gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Descricao")

            gridGroupingControl1.TableDescriptor.Columns("DataHora").Appearance.AnyRecordFieldCell.Format = "dd/MM/yyyy HH:mm:ss"
            gridGroupingControl1.TableDescriptor.Columns("DataHora").HeaderText = "Data Hora"
            gridGroupingControl1.TableDescriptor.Columns("DataHoraLinha").Appearance.AnyRecordFieldCell.Format = "dd/MM/yyyy HH:mm:ss"
            gridGroupingControl1.TableDescriptor.Columns("DataHoraLinha").HeaderText = "Data Hora Linha"
            gridGroupingControl1.TableDescriptor.Columns("Existencia").HeaderText = "Existência"
            gridGroupingControl1.TableDescriptor.Columns("EmExpedicao").HeaderText = "Em Expedição"
            gridGroupingControl1.TableDescriptor.Columns("ContagemFinal").HeaderText = "Contagem Final"

            ' Single selection makes SelectedRecords(0) in BtGravar_Click the one chosen line.
            gridGroupingControl1.TableOptions.ListBoxSelectionMode = SelectionMode.One
            gridGroupingControl1.Table.DefaultCaptionRowHeight = 25
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
            gridGroupingControl1.GridVisualStyles = GridVisualStyles.Metro
            gridGroupingControl1.GridOfficeScrollBars = OfficeScrollBars.Metro
            gridGroupingControl1.WantTabKey = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Contagens Manuais Actualização", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Gravar"

    ''' <summary>
    ''' Writes the quantity typed as the count of the selected line (Contagem and ContagemFinal), then
    ''' reloads the grid and selects the line again.
    ''' </summary>
    Private Sub BtGravar_Click(sender As Object, e As EventArgs) Handles BtGravar.Click
        If gridGroupingControl1.Table.SelectedRecords.Count = 0 Then
            lblMensagem.Text = "Escolha a linha a alterar."
            Return
        End If
        Dim Quantidade As Double
        ' Parsing follows the current culture's number format. Empty or non-numeric text stops
        ' here with a message, before anything is written.
        If Not Double.TryParse(txtContagem.Text, Quantidade) Then
            lblMensagem.Text = "Quantidade inválida."
            Return
        End If

        Try
            ' Id is taken from the selected record before GridDiagBuild replaces every record,
            ' which also discards the selection.
            Dim LinhaId As Integer = CInt(gridGroupingControl1.Table.SelectedRecords(0).Record.GetValue("Id"))
            Dim Alterados As Integer = 0
            InvHelpDb.InventarioContManuaisAlteraContagem(LinhaId, Quantidade, Alterados)

            GridDiagBuild()
            ' After the rebuild, the line with the saved Id is found among the new records and
            ' made current and selected again. Comparing the values as strings avoids casting the
            ' boxed cell value.
            For Each rec As Syncfusion.Grouping.Record In gridGroupingControl1.Table.Records
                If rec.GetValue("Id").ToString = LinhaId.ToString Then
                    rec.SetCurrent()
                    rec.SetSelected(True)
                End If
            Next
            ' This message is reached only when the update and the reload raised no exception.
            lblMensagem.Text = "Contagem alterada."
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Contagens Manuais", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' The form neither exports nor prints by itself. Whoever handles these events receives the
    ''' grid. For printing it also gets a title, and an empty image string is passed.
    ''' </summary>
    Public Event ExportGridToExcel(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)
    Public Event PrintGrid(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal titulo As String, ByVal imagem As String)

    Private Sub BtExportar_Click(sender As Object, e As EventArgs) Handles BtExportar.Click
        RaiseEvent ExportGridToExcel(Me.gridGroupingControl1)
    End Sub

    Private Sub BtImprimir_Click(sender As Object, e As EventArgs) Handles BtImprimir.Click
        RaiseEvent PrintGrid(Me.gridGroupingControl1, "Contagens Manuais", "")
    End Sub

#End Region

End Class
