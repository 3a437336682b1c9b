' Shows a grid of up to twelve steps of a stock-count process, each with a progress bar and a
' message, and asks the user about errors and confirmations. Callers call SetFases before the form
' loads, because Load builds the grid through GridDiagBuild and CreateTable, which filters the
' rows by mFases. While work runs, SetValue updates a row found by its Id and SetMessage shows a
' dialog for certain Ids. SetMessage and the two buttons record a decision in mResStatus, which
' callers read back with GetStatus.
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms.Grid.Grouping

Public Class FrmViewProgress
    Enum ProgressMessageType
        Informacao
        Erro
    End Enum
    Enum ProgressResultStatus
        Aborta
        Continua
        Confirma
        waiting
    End Enum
    ''' <summary>
    ''' Phase filter read by CreateTable: "1", "2", "12" or empty; only effective if set before
    ''' Load.
    ''' </summary>
    Private mFases As String = String.Empty
    ''' <summary>
    ''' Starts as Confirma, so GetStatus returns Confirma until SetMessage or a button changes it.
    ''' </summary>
    Private mResStatus As ProgressResultStatus = ProgressResultStatus.Confirma

    ''' <summary>
    ''' Scans the records in order and updates only the first whose Id text equals id; an unknown
    ''' id, or an id whose row was filtered out by the phase, changes nothing. For example, with
    ''' phase "1" loaded, SetValue("7", …) finds no row.
    ''' </summary>
    Public Sub SetValue(ByVal id As String, ByVal value As Integer, ByVal msg As String)
        Dim eRecord As Syncfusion.Grouping.Record

        For Each eRecord In gridGroupingControl1.Table.Records
            If eRecord.GetValue("Id").ToString() = id Then
                ' The value is stored as an integer, and GridGroupingControl1_QueryCellStyleInfo
                ' turns the cell text back into the bar's fill.
                eRecord.SetValue("ProgressBarStatus", value)
                eRecord.SetValue("Mensagem", msg)
                gridGroupingControl1.Refresh()
                Exit For
            End If
        Next
    End Sub

    Public Function GetStatus() As ProgressResultStatus
        Return mResStatus
    End Function

    ''' <summary>
    ''' Resets the status to waiting and then handles only Ids 7 to 10, 100 and 101; any other id
    ''' leaves the status at waiting. The status is assigned directly, before each PerformClick, so
    ''' what GetStatus returns does not depend on the button handlers running.
    ''' </summary>
    Public Sub SetMessage(ByVal id As String, ByVal txt As String, ByVal tipo As ProgressMessageType)
        mResStatus = ProgressResultStatus.waiting
        BtAbortar.Visible = False
        BtContinuar.Visible = False
        Select Case id
            ' Id 7 is a fatal case: a critical message with no choice, and the status becomes
            ' Aborta.
            Case "7"
                MsgBox(txt, vbCritical, label3.Text)
                mResStatus = ProgressResultStatus.Aborta
                Me.BtAbortar.PerformClick()
            ' Ids 8 to 10 append a Yes/No question: Yes gives Continua and No gives Aborta.
            Case "8", "9", "10"
                txt = txt & vbCrLf & vbCrLf & "Pretende continuar <Sim> ou Abortar <Não>."
                If MsgBox(txt, vbQuestion + vbYesNo, label3.Text) = MsgBoxResult.Yes Then
                    mResStatus = ProgressResultStatus.Continua
                    Me.BtContinuar.PerformClick()
                Else
                    mResStatus = ProgressResultStatus.Aborta
                    Me.BtAbortar.PerformClick()
                End If
            ' Id 100 only informs the user; the status is set to Aborta even though the Continue
            ' button is clicked.
            Case "100"
                MsgBox(txt, vbInformation, label3.Text)
                mResStatus = ProgressResultStatus.Aborta
                Me.BtContinuar.PerformClick()
            ' Id 101 asks whether to remove the created documents: Yes gives Continua and No gives
            ' Aborta.
            Case "101"
                txt = txt & vbCrLf & vbCrLf & "Pretende remover os documentos criados."
                If MsgBox(txt, vbQuestion + vbYesNo, label3.Text) = MsgBoxResult.Yes Then
                    mResStatus = ProgressResultStatus.Continua
                    Me.BtContinuar.PerformClick()
                Else
                    mResStatus = ProgressResultStatus.Aborta
                    Me.BtAbortar.PerformClick()
                End If
        End Select
        ' Repaints the form and brings it forward again after the modal message box closes.
        Me.Refresh()
        Me.Activate()
    End Sub

    ''' <summary>
    ''' Must run before the form's Load event; the caption is also reused as the title of every
    ''' SetMessage dialog.
    ''' </summary>
    Public Sub SetFases(ByVal fases As String, ByVal caption As String)
        mFases = fases
        label3.Text = caption

    End Sub
    Private Sub GridDiagBuild()

        ' Id, Identacao and Fases stay in the data source even though they are hidden below, so
        ' SetValue can still match on Id and the phase filter can still read Fases.
        Me.gridGroupingControl1.DataSource = CreateTable()

        Me.gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Id")
        Me.gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Identacao")
        Me.gridGroupingControl1.TableDescriptor.VisibleColumns.Remove("Fases")

        Me.gridGroupingControl1.TableDescriptor.Columns("Texto").Width = 300

        Me.gridGroupingControl1.TableDescriptor.Columns("ProgressBarStatus").Width = 200
        Me.gridGroupingControl1.TableDescriptor.Columns("ProgressBarStatus").Appearance.AnyRecordFieldCell.CellType = GridCellTypeName.ProgressBar
        Me.gridGroupingControl1.TableDescriptor.Columns("ProgressBarStatus").Appearance.AnyRecordFieldCell.ProgressBar.BackgroundStyle = Syncfusion.Windows.Forms.Tools.ProgressBarBackgroundStyles.Classic
        Me.gridGroupingControl1.TableDescriptor.Columns("ProgressBarStatus").Appearance.AnyRecordFieldCell.ProgressBar.FontColor = Color.Black
        Me.gridGroupingControl1.TableDescriptor.Columns("ProgressBarStatus").Appearance.AnyRecordFieldCell.ProgressBar.GradientStartColor = Color.DodgerBlue
        Me.gridGroupingControl1.TableDescriptor.Columns("ProgressBarStatus").Appearance.AnyRecordFieldCell.ProgressBar.GradientEndColor = Color.DodgerBlue
        Me.gridGroupingControl1.TableDescriptor.Columns("ProgressBarStatus").Appearance.AnyRecordFieldCell.ProgressBar.TextShadow = False
        Me.gridGroupingControl1.TableDescriptor.Columns("ProgressBarStatus").Appearance.AnyRecordFieldCell.ProgressBar.ProgressStyle = Syncfusion.Windows.Forms.Tools.ProgressBarStyles.RoundedStripes

        Me.gridGroupingControl1.TableDescriptor.Columns("Mensagem").Width = 300
        Me.gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False

        Me.gridGroupingControl1.GridVisualStyles = GridVisualStyles.Blue

        ' The handler is attached after the DataSource is set, and it applies to every later
        ' repaint.
        AddHandler gridGroupingControl1.QueryCellStyleInfo, AddressOf GridGroupingControl1_QueryCellStyleInfo
    End Sub

    ''' <summary>
    ''' Runs for every cell that is painted, but acts only on record cells in the ProgressBarStatus
    ''' column; header and caption cells are skipped.
    ''' </summary>
    Private Sub GridGroupingControl1_QueryCellStyleInfo(ByVal sender As Object, ByVal e As GridTableCellStyleInfoEventArgs)
        If e.TableCellIdentity Is Nothing OrElse e.TableCellIdentity.Column Is Nothing Then Return
        If e.TableCellIdentity.Column.Name = "ProgressBarStatus" AndAlso e.TableCellIdentity.DisplayElement.Kind = DisplayElementKind.Record Then
            Dim number As Integer
            ' Text that is not a number, such as an empty cell, leaves the bar's ProgressValue
            ' unchanged instead of throwing.
            If Integer.TryParse(e.Style.Text, number) Then
                e.Style.ProgressBar.ProgressValue = number
            End If
        End If
    End Sub

    ' Create table

    Private Function CreateTable() As DataTable
        ' Columns without a type default to String, so Ids are compared as text; only
        ' ProgressBarStatus is typed Integer.
        Dim mytable As New DataTable

        mytable.Columns.Add("Id")
        mytable.Columns.Add("Texto")
        mytable.Columns.Add("Identacao")
        mytable.Columns.Add("Fases")
        mytable.Columns.Add("ProgressBarStatus", GetType(Integer))
        mytable.Columns.Add("Mensagem")

        ' Add Details
        Dim row As DataRow

        row = mytable.NewRow
        row.Item(0) = "1"
        row.Item(1) = "Actualizar Preparações"
        row.Item(2) = "0"
        row.Item(3) = "1"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "2"
        ' Sub-steps carry Identacao "1" and a five-space prefix, so they appear indented under
        ' their heading row.
        row.Item(1) = Space(5) + "Agregar contagens"
        row.Item(2) = "1"
        row.Item(3) = "1"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "3"
        row.Item(1) = Space(5) + "Artigos para preparação"
        row.Item(2) = "1"
        row.Item(3) = "1"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "4"
        row.Item(1) = Space(5) + "Marcar contagens como importadas"
        row.Item(2) = "0"
        row.Item(3) = "1"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "5"
        row.Item(1) = "Gerar Inventário"
        row.Item(2) = "0"
        row.Item(3) = "2"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "6"
        row.Item(1) = Space(5) + "Preparar contagens"
        row.Item(2) = "1"
        row.Item(3) = "2"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "7"
        row.Item(1) = Space(5) + "Ligação Sage API"
        row.Item(2) = "1"
        row.Item(3) = "2"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "8"
        row.Item(1) = Space(5) + "Zerar existências com Sobras"
        row.Item(2) = "1"
        row.Item(3) = "2"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "9"
        row.Item(1) = Space(5) + "Zerar existências com Quebras"
        row.Item(2) = "1"
        row.Item(3) = "2"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "10"
        row.Item(1) = Space(5) + "Acertar existências"
        row.Item(2) = "1"
        row.Item(3) = "2"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "11"
        row.Item(1) = Space(5) + "Atualizar preparações e Fechar"
        row.Item(2) = "1"
        row.Item(3) = "2"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        row = mytable.NewRow
        row.Item(0) = "12"
        row.Item(1) = Space(5) + "Remoção dos documentos criados"
        row.Item(2) = "1"
        row.Item(3) = "2"
        row.Item(4) = 0
        row.Item(5) = ""
        mytable.Rows.Add(row)

        ' Chooses the rows and the sizes: an empty phase or "12" keeps all 12 rows (grid height
        ' 352, form height 557); "1" keeps Ids 1 to 4 (122 and 327); "2" keeps Ids 5 to 12 (236
        ' and 441). Any other value keeps all rows but leaves the designer sizes unchanged.
        If mFases = String.Empty Or mFases = "12" Then
            Me.gridGroupingControl1.Height = 352
            Me.Height = 557
        ElseIf mFases = "1" Then
            ' Select returns copies of the matching rows in a new table, so the unfiltered table
            ' is discarded.
            mytable = mytable.Select("Fases='1'").CopyToDataTable()
            Me.gridGroupingControl1.Height = 122
            Me.Height = 327
        ElseIf mFases = "2" Then
            mytable = mytable.Select("Fases='2'").CopyToDataTable()
            Me.gridGroupingControl1.Height = 236
            Me.Height = 441
        End If
        Return mytable
    End Function
    Private Sub FrmViewProgress_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    End Sub


    Private Sub FrmViewProgress_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Both buttons start hidden; SetMessage also hides them again each time it runs.
        GridDiagBuild()
        BtAbortar.Visible = False
        BtContinuar.Visible = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The form is hidden rather than closed, so the instance, its grid and mResStatus stay
        ' available to the caller.
        Me.Hide()
    End Sub

    Private Sub BtAbortar_Click(sender As Object, e As EventArgs) Handles BtAbortar.Click
        ' Acts only when the caption is exactly "Abortar": it records Aborta and closes the form.
        Select Case Me.BtAbortar.Text
            Case "Abortar"
                mResStatus = ProgressResultStatus.Aborta
                Me.Close()
        End Select
        Return
    End Sub

    Private Sub BtContinuar_Click(sender As Object, e As EventArgs) Handles BtContinuar.Click
        Select Case Me.BtContinuar.Text
            ' Only records Continua when the caption is exactly "Continuar"; the form stays open.
            Case "Continuar"
                mResStatus = ProgressResultStatus.Continua
        End Select
        Return
    End Sub

End Class
