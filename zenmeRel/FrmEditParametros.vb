''' <summary>
''' A form for editing one stored set of inventory parameters. For each of four groups (Inventário
''' Inicial, Acerto, Sobras and Quebras) the user picks a document type, a series and a sector. The
''' form also holds a maximum line count, an adjustment valuation type and two generation flags.
''' When the form is shown, it sets tooltips, binds every combo to an InvHelpDb lookup table and
''' then copies the first stored parameter row into the controls. Each series combo depends on its
''' group's selected document type and is reloaded through SelectedValueChanged handlers, which are
''' gated by mLoading. Saving checks that every combo has a value before writing through
''' InvHelpDb.InventarioParamSave, and cancelling rereads the stored row.
''' </summary>
Public Class FrmEditParametros

#Region "Local Variables"
    Private mConnectionString As String = String.Empty
    ''' <summary>
    ''' Set to True while a loader rebinds a combo, so the SelectedValueChanged handlers do not
    ''' reload series during the binding; each loader resets it in Finally.
    ''' </summary>
    Private mLoading As Boolean = False
#End Region

#Region "Class Initialization"
    ''' <summary>
    ''' Only builds the controls; it does not set InvHelpDb.ConnectionString, so the lookups at
    ''' Shown rely on whatever that shared setting already holds.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Sets the connection string shared through InvHelpDb before anything is queried, because all
    ''' loading happens later in the Shown handler.
    ''' </summary>
    Public Sub New(ConnectionString As String)

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        InvHelpDb.ConnectionString = ConnectionString

        ' The new instance is not stored anywhere; only its constructor runs.
        Dim obj As New Inventarios(ConnectionString, "")
    End Sub

#End Region

#Region "Form Load and Shown"

    ''' <summary>
    ''' The order matters: the combos must be bound to their lookup tables before FrmRefresh assigns
    ''' SelectedValue, or the stored codes would have no rows to match.
    ''' </summary>
    Private Sub FrmEditParametros_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        FrmSetToolTips()
        FrmLoadLookUps()
        FrmRefresh()
    End Sub

#End Region

#Region "Initialization, Refresh, Dispose, Load Combos"

    ''' <summary>
    ''' Attaches one ToolTipInfo per input; for the multi-column combos the tip goes on their inner
    ''' TextBox, while the text box and check boxes get it directly.
    ''' </summary>
    Private Sub FrmSetToolTips()

        ' Assign TooTips
        Dim tooltipInfo1 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo1.Body.Text = "Tipo de documento para o Inventário Inicial"
        SuperToolTip1.SetToolTip(mcbxInvIniTpDoc.TextBox, tooltipInfo1)

        Dim tooltipInfo2 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo2.Body.Text = "Série para o Inventário Inicial"
        SuperToolTip1.SetToolTip(mcbxInvIniSerie.TextBox, tooltipInfo2)

        Dim tooltipInfo3 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo3.Body.Text = "Sector para o Inventário Inicial"
        SuperToolTip1.SetToolTip(mcbxInvIniSector.TextBox, tooltipInfo3)

        Dim tooltipInfo4 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo4.Body.Text = "Tipo de documento para o Acerto de Inventário"
        SuperToolTip1.SetToolTip(mcbxInvAcTpDoc.TextBox, tooltipInfo4)

        Dim tooltipInfo5 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo5.Body.Text = "Série para o Acerto de Inventário"
        SuperToolTip1.SetToolTip(mcbxInvAcSerie.TextBox, tooltipInfo5)

        Dim tooltipInfo6 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo6.Body.Text = "Sector para o Acerto de Inventário"
        SuperToolTip1.SetToolTip(mcbxInvAcSector.TextBox, tooltipInfo6)

        Dim tooltipInfo7 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo7.Body.Text = "Tipo de documento para as Sobras"
        SuperToolTip1.SetToolTip(mcbxInvSobTpDoc.TextBox, tooltipInfo7)

        Dim tooltipInfo8 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo8.Body.Text = "Série para as Sobras"
        SuperToolTip1.SetToolTip(mcbxInvSobSerie.TextBox, tooltipInfo8)

        Dim tooltipInfo9 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo9.Body.Text = "Sector para as Sobras"
        SuperToolTip1.SetToolTip(mcbxInvSobSector.TextBox, tooltipInfo9)

        Dim tooltipInfo10 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo10.Body.Text = "Tipo de documento para as Quebras"
        SuperToolTip1.SetToolTip(mcbxInvQueTpDoc.TextBox, tooltipInfo10)

        Dim tooltipInfo11 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo11.Body.Text = "Série para as Quebras"
        SuperToolTip1.SetToolTip(mcbxInvQueSerie.TextBox, tooltipInfo11)

        Dim tooltipInfo12 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo12.Body.Text = "Sector para as Quebras"
        SuperToolTip1.SetToolTip(mcbxInvQueSector.TextBox, tooltipInfo12)

        Dim tooltipInfo13 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo13.Body.Text = "Número máximo de linhas por cada documento gerado."
        SuperToolTip1.SetToolTip(txtMaxLinhas, tooltipInfo13)

        Dim tooltipInfo14 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo14.Body.Text = "Tipo de valor a usar na valorização do movimento de acerto de inventário"
        SuperToolTip1.SetToolTip(mcbxInvAcValorizacao.TextBox, tooltipInfo14)

        Dim tooltipInfo15 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo15.Body.Text = "Gera movimento para zerar e para acertar stock, quando contagem e existência são iguais."
        SuperToolTip1.SetToolTip(chkbxGeraMovimentos, tooltipInfo15)

        Dim tooltipInfo16 As New Syncfusion.Windows.Forms.Tools.ToolTipInfo
        tooltipInfo16.Body.Text = "Gera movimento pela diferença (não zera stocks)."
        SuperToolTip1.SetToolTip(chkbxGeraMovPelaDiferenca, tooltipInfo16)

    End Sub

    ''' <summary>
    ''' Loads the parameters with an empty filter and sort and uses only the first row; with no rows
    ''' the controls keep their current values. Cancel also calls this to discard edits.
    ''' </summary>
    Private Sub FrmRefresh()

        Try
            Dim dtInvParams As DataTable = InvHelpDb.InventarioParamGenericQuery("", "")

            If dtInvParams.Rows.Count > 0 Then

                Dim InvPar As DataRow = dtInvParams.Rows(0)

                ' Setting the document type first fires its SelectedValueChanged handler (mLoading
                ' is False here), which reloads the series list for that type before the series
                ' value is assigned on the next line; the same order holds in every group.
                mcbxInvIniTpDoc.SelectedValue = InvPar.Item("InventarioIniTpDoc")
                mcbxInvIniSerie.SelectedValue = InvPar.Item("InventarioIniSerie")
                mcbxInvIniSector.SelectedValue = InvPar.Item("InventarioIniSector")

                mcbxInvAcTpDoc.SelectedValue = InvPar.Item("InventarioTpDoc")
                mcbxInvAcSerie.SelectedValue = InvPar.Item("InventarioSerie")
                mcbxInvAcSector.SelectedValue = InvPar.Item("InventarioSector")

                mcbxInvSobTpDoc.SelectedValue = InvPar.Item("SobraTpDoc")
                mcbxInvSobSerie.SelectedValue = InvPar.Item("SobraSerie")
                mcbxInvSobSector.SelectedValue = InvPar.Item("SobraSector")

                mcbxInvQueTpDoc.SelectedValue = InvPar.Item("QuebraTpDoc")
                mcbxInvQueSerie.SelectedValue = InvPar.Item("QuebraSerie")
                mcbxInvQueSector.SelectedValue = InvPar.Item("QuebraSector")

                ' ToString turns a DBNull column into an empty string instead of throwing.
                txtMaxLinhas.Text = InvPar.Item("MaxLinInventario").ToString

                mcbxInvAcValorizacao.SelectedValue = InvPar.Item("ValorizacaoAcerto")

                ' Each flag column is passed through InvHelpDb.NotNull with True as the fallback
                ' value before it is converted to Checked.
                chkbxGeraMovimentos.Checked = InvHelpDb.NotNull(Of Object)(InvPar.Item("GeraSimetricos"), True)
                chkbxGeraMovPelaDiferenca.Checked = InvHelpDb.NotNull(Of Object)(InvPar.Item("GeraPelaDiferenca"), True)

            End If

        Catch ex As Exception
            ' The inner exception's message is appended when present, so database errors wrapped
            ' by InvHelpDb still reach the user.
            Dim msg As String = "Erro ao ler Configuração de Inventários." & vbNewLine & ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg += vbNewLine & ex.InnerException.Message
            End If
            MsgBox(msg, vbExclamation, "Configuração de Inventários")
        End Try

    End Sub

    ''' <summary>
    ''' Within each group the document types are loaded before the series, because the series query
    ''' filters on the document type combo's current SelectedValue. The valuation list is
    ''' independent.
    ''' </summary>
    Private Sub FrmLoadLookUps()

        ' Load Inventário Inicial
        FrmLoadInvIniTpdoc()
        FrmLoadInvIniSeries()
        FrmLoadInvIniSectores()

        ' Load Acerto de Inventário
        FrmLoadInvAceTpdoc()
        FrmLoadInvAceSeries()
        FrmLoadInvAceSectores()

        ' Load Sobras
        FrmLoadInvSobTpdoc()
        FrmLoadInvSobSeries()
        FrmLoadInvSobSectores()

        ' Load Quebras
        FrmLoadInvQueTpdoc()
        FrmLoadInvQueSeries()
        FrmLoadInvQueSectores()

        FrmLoadInvAceValorizacao()

    End Sub

    ''' <summary>
    ''' Lists document types that match the fixed filter, sorted by CODIGO. The Acerto and Sobras
    ''' groups use the same filter; Quebras differs only in TPFSTC = 2.
    ''' </summary>
    Private Sub FrmLoadInvIniTpdoc()

        Try

            mLoading = True

            Dim dt As DataTable = InvHelpDb.TiposDocumentosLightGenericQueryCombos("ENTIDADE = 3 AND TPOPER = 3 AND AREAG = 4 AND TPFSTC = 1", "CODIGO")
            mcbxInvIniTpDoc.Items.Clear()
            mcbxInvIniTpDoc.MultiColumn = True
            mcbxInvIniTpDoc.ShowColumnHeader = True
            mcbxInvIniTpDoc.DataSource = dt
            mcbxInvIniTpDoc.DisplayMember = "Nome"
            ' SelectedValue is read from the "Código" column; FrmRefresh writes stored codes
            ' through it and ConfiguracaoGravar saves them back.
            mcbxInvIniTpDoc.ValueMember = "Código"
            ' Clears the text shown after binding, leaving the real selection to FrmRefresh.
            mcbxInvIniTpDoc.Text = ""

        Catch ex As Exception

        Finally
            ' Errors from the query or binding are ignored, and this Finally still clears the
            ' flag, so the change handlers are not left disabled.
            mLoading = False
        End Try

    End Sub

    Private Sub FrmLoadInvIniSeries()

        Try

            mLoading = True

            ' A null selection becomes "", so with no document type chosen the filter is
            ' TIPODOC='' and the list comes back empty.
            Dim tipodoc As String = If(mcbxInvIniTpDoc.SelectedValue, "").ToString
            ' Doubles any single quote so the code stays inside the quoted literal; for example, a
            ' code AB'C becomes TIPODOC='AB''C'.
            Dim dt As DataTable = InvHelpDb.SeriesLightGenericQueryCombos("TIPODOC='" & tipodoc.Replace("'", "''") & "'", "SERIE")
            mcbxInvIniSerie.Items.Clear()
            mcbxInvIniSerie.MultiColumn = True
            mcbxInvIniSerie.ShowColumnHeader = True
            mcbxInvIniSerie.DataSource = dt
            mcbxInvIniSerie.DisplayMember = "Nome"
            mcbxInvIniSerie.ValueMember = "Código"
            mcbxInvIniSerie.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    Private Sub FrmLoadInvIniSectores()

        Try

            mLoading = True

            ' Sectors are not filtered; the empty string means no WHERE condition, and rows are
            ' sorted by CODIGO.
            Dim dt As DataTable = InvHelpDb.SectoresLightGenericQueryCombos("", "CODIGO")
            mcbxInvIniSector.Items.Clear()
            mcbxInvIniSector.MultiColumn = True
            mcbxInvIniSector.ShowColumnHeader = True
            mcbxInvIniSector.DataSource = dt
            mcbxInvIniSector.DisplayMember = "Nome"
            mcbxInvIniSector.ValueMember = "Código"
            mcbxInvIniSector.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    ''' <summary>
    ''' Same query and binding as the Inventário Inicial loader, applied to the Acerto combo.
    ''' </summary>
    Private Sub FrmLoadInvAceTpdoc()

        Try

            mLoading = True

            Dim dt As DataTable = InvHelpDb.TiposDocumentosLightGenericQueryCombos("ENTIDADE = 3 AND TPOPER = 3 AND AREAG = 4 AND TPFSTC = 1", "CODIGO")
            mcbxInvAcTpDoc.Items.Clear()
            mcbxInvAcTpDoc.MultiColumn = True
            mcbxInvAcTpDoc.ShowColumnHeader = True
            mcbxInvAcTpDoc.DataSource = dt
            mcbxInvAcTpDoc.DisplayMember = "Nome"
            mcbxInvAcTpDoc.ValueMember = "Código"
            mcbxInvAcTpDoc.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    Private Sub FrmLoadInvAceSeries()

        Try

            mLoading = True

            ' Filters series by the Acerto document type; a null selection falls back to "" as in
            ' FrmLoadInvIniSeries.
            Dim tipodoc As String = If(mcbxInvAcTpDoc.SelectedValue, "").ToString
            Dim dt As DataTable = InvHelpDb.SeriesLightGenericQueryCombos("TIPODOC='" & tipodoc.Replace("'", "''") & "'", "SERIE")
            mcbxInvAcSerie.Items.Clear()
            mcbxInvAcSerie.MultiColumn = True
            mcbxInvAcSerie.ShowColumnHeader = True
            mcbxInvAcSerie.DataSource = dt
            mcbxInvAcSerie.DisplayMember = "Nome"
            mcbxInvAcSerie.ValueMember = "Código"
            mcbxInvAcSerie.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    Private Sub FrmLoadInvAceSectores()

        Try

            mLoading = True

            ' Loads the full, unfiltered sector list again for the Acerto group.
            Dim dt As DataTable = InvHelpDb.SectoresLightGenericQueryCombos("", "CODIGO")
            mcbxInvAcSector.Items.Clear()
            mcbxInvAcSector.MultiColumn = True
            mcbxInvAcSector.ShowColumnHeader = True
            mcbxInvAcSector.DataSource = dt
            mcbxInvAcSector.DisplayMember = "Nome"
            mcbxInvAcSector.ValueMember = "Código"
            mcbxInvAcSector.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same document type filter as Inventário Inicial and Acerto (TPFSTC = 1).
    ''' </summary>
    Private Sub FrmLoadInvSobTpdoc()

        Try

            mLoading = True

            Dim dt As DataTable = InvHelpDb.TiposDocumentosLightGenericQueryCombos("ENTIDADE = 3 AND TPOPER = 3 AND AREAG = 4 AND TPFSTC = 1", "CODIGO")
            mcbxInvSobTpDoc.Items.Clear()
            mcbxInvSobTpDoc.MultiColumn = True
            mcbxInvSobTpDoc.ShowColumnHeader = True
            mcbxInvSobTpDoc.DataSource = dt
            mcbxInvSobTpDoc.DisplayMember = "Nome"
            mcbxInvSobTpDoc.ValueMember = "Código"
            mcbxInvSobTpDoc.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub
    Private Sub FrmLoadInvSobSeries()

        Try

            mLoading = True

            ' The Sobras series depend only on the Sobras document type combo.
            Dim tipodoc As String = If(mcbxInvSobTpDoc.SelectedValue, "").ToString
            Dim dt As DataTable = InvHelpDb.SeriesLightGenericQueryCombos("TIPODOC='" & tipodoc.Replace("'", "''") & "'", "SERIE")
            mcbxInvSobSerie.Items.Clear()
            mcbxInvSobSerie.MultiColumn = True
            mcbxInvSobSerie.ShowColumnHeader = True
            mcbxInvSobSerie.DataSource = dt
            mcbxInvSobSerie.DisplayMember = "Nome"
            mcbxInvSobSerie.ValueMember = "Código"
            mcbxInvSobSerie.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    Private Sub FrmLoadInvSobSectores()

        Try

            mLoading = True

            ' The same unfiltered sector lookup, bound to the Sobras combo.
            Dim dt As DataTable = InvHelpDb.SectoresLightGenericQueryCombos("", "CODIGO")
            mcbxInvSobSector.Items.Clear()
            mcbxInvSobSector.MultiColumn = True
            mcbxInvSobSector.ShowColumnHeader = True
            mcbxInvSobSector.DataSource = dt
            mcbxInvSobSector.DisplayMember = "Nome"
            mcbxInvSobSector.ValueMember = "Código"
            mcbxInvSobSector.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    Private Sub FrmLoadInvQueTpdoc()

        Try

            mLoading = True

            ' This is the only document type query with TPFSTC = 2; the other three groups use 1.
            Dim dt As DataTable = InvHelpDb.TiposDocumentosLightGenericQueryCombos("ENTIDADE = 3 AND TPOPER = 3 AND AREAG = 4 AND TPFSTC = 2", "CODIGO")
            mcbxInvQueTpDoc.Items.Clear()
            mcbxInvQueTpDoc.MultiColumn = True
            mcbxInvQueTpDoc.ShowColumnHeader = True
            mcbxInvQueTpDoc.DataSource = dt
            mcbxInvQueTpDoc.DisplayMember = "Nome"
            mcbxInvQueTpDoc.ValueMember = "Código"
            mcbxInvQueTpDoc.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    Private Sub FrmLoadInvQueSeries()

        Try

            mLoading = True

            ' The Quebras series list follows the Quebras document type chosen above.
            Dim tipodoc As String = If(mcbxInvQueTpDoc.SelectedValue, "").ToString
            Dim dt As DataTable = InvHelpDb.SeriesLightGenericQueryCombos("TIPODOC='" & tipodoc.Replace("'", "''") & "'", "SERIE")
            mcbxInvQueSerie.Items.Clear()
            mcbxInvQueSerie.MultiColumn = True
            mcbxInvQueSerie.ShowColumnHeader = True
            mcbxInvQueSerie.DataSource = dt
            mcbxInvQueSerie.DisplayMember = "Nome"
            mcbxInvQueSerie.ValueMember = "Código"
            mcbxInvQueSerie.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    Private Sub FrmLoadInvQueSectores()

        Try

            mLoading = True

            ' The Quebras sector combo gets the same unfiltered list as the other three groups.
            Dim dt As DataTable = InvHelpDb.SectoresLightGenericQueryCombos("", "CODIGO")
            mcbxInvQueSector.Items.Clear()
            mcbxInvQueSector.MultiColumn = True
            mcbxInvQueSector.ShowColumnHeader = True
            mcbxInvQueSector.DataSource = dt
            mcbxInvQueSector.DisplayMember = "Nome"
            mcbxInvQueSector.ValueMember = "Código"
            mcbxInvQueSector.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

    ''' <summary>
    ''' Valuation types come from a dedicated lookup with no filter. The selected "Código" is saved
    ''' as an Integer by ConfiguracaoGravar.
    ''' </summary>
    Private Sub FrmLoadInvAceValorizacao()

        Try

            mLoading = True

            Dim dt As DataTable = InvHelpDb.TiposValorizacaoAcertoGet()
            mcbxInvAcValorizacao.Items.Clear()
            mcbxInvAcValorizacao.MultiColumn = True
            mcbxInvAcValorizacao.ShowColumnHeader = True
            mcbxInvAcValorizacao.DataSource = dt
            mcbxInvAcValorizacao.DisplayMember = "Nome"
            mcbxInvAcValorizacao.ValueMember = "Código"
            mcbxInvAcValorizacao.Text = ""

        Catch ex As Exception

        Finally
            mLoading = False
        End Try

    End Sub

#End Region

#Region "Combos Reload"
    ''' <summary>
    ''' Reloads the series only for changes made outside a loader, either by the user or by
    ''' FrmRefresh; during the DataSource binding, mLoading suppresses the reload.
    ''' </summary>
    Private Sub mcbxInvIniTpDoc_SelectedValueChanged(sender As Object, e As EventArgs) Handles mcbxInvIniTpDoc.SelectedValueChanged
        If mLoading = False Then FrmLoadInvIniSeries()
    End Sub

    ''' <summary>
    ''' Same gating for the Acerto group.
    ''' </summary>
    Private Sub mcbxInvAcTpDoc_SelectedValueChanged(sender As Object, e As EventArgs) Handles mcbxInvAcTpDoc.SelectedValueChanged
        If mLoading = False Then FrmLoadInvAceSeries()
    End Sub

    ''' <summary>
    ''' Same gating for the Sobras group.
    ''' </summary>
    Private Sub mcbxInvSobTpDoc_SelectedValueChanged(sender As Object, e As EventArgs) Handles mcbxInvSobTpDoc.SelectedValueChanged
        If mLoading = False Then FrmLoadInvSobSeries()
    End Sub

    ''' <summary>
    ''' Same gating for the Quebras group.
    ''' </summary>
    Private Sub mcbxInvQueTpDoc_SelectedValueChanged(sender As Object, e As EventArgs) Handles mcbxInvQueTpDoc.SelectedValueChanged
        If mLoading = False Then FrmLoadInvQueSeries()
    End Sub
#End Region

#Region "Configurações Gravar"

    Private Sub CmdGravar_Click(sender As Object, e As EventArgs) Handles CmdGravar.Click
        ConfiguracaoGravar()
    End Sub

    ''' <summary>
    ''' Discards unsaved edits by rereading the stored row; the lookup lists are not reloaded.
    ''' </summary>
    Private Sub CmdCancelar_Click(sender As Object, e As EventArgs) Handles CmdCancelar.Click
        FrmRefresh()
    End Sub

    ''' <summary>
    ''' Reads every control into locals first, then validates the combos in order and saves only if
    ''' all of them have a value.
    ''' </summary>
    Private Sub ConfiguracaoGravar()

        ' SelectedValue is an Object converted implicitly to String; an empty selection stays
        ' Nothing and is caught by the checks below.
        Dim InvIniTpDoc As String = mcbxInvIniTpDoc.SelectedValue
        Dim InvIniSerie As String = mcbxInvIniSerie.SelectedValue
        Dim InvIniSector As String = mcbxInvIniSector.SelectedValue

        Dim InvAcTpDoc As String = mcbxInvAcTpDoc.SelectedValue
        Dim InvAcSerie As String = mcbxInvAcSerie.SelectedValue
        Dim InvAcSector As String = mcbxInvAcSector.SelectedValue

        Dim InvSobTpDoc As String = mcbxInvSobTpDoc.SelectedValue
        Dim InvSobSerie As String = mcbxInvSobSerie.SelectedValue
        Dim InvSobSector As String = mcbxInvSobSector.SelectedValue

        Dim InvQueTpDoc As String = mcbxInvQueTpDoc.SelectedValue
        Dim InvQueSerie As String = mcbxInvQueSerie.SelectedValue
        Dim InvQueSector As String = mcbxInvQueSector.SelectedValue

        Dim InvMaxLin As Integer = txtMaxLinhas.Text
        ' An empty valuation selection converts to 0 here, but the check at the end of the
        ' validation list still rejects it before anything is saved.
        Dim InvAcValorizacao As Integer = mcbxInvAcValorizacao.SelectedValue

        ' Flags are stored as integers: checked gives 1 and unchecked gives 0.
        Dim InvGeraMovs As Integer = IIf(chkbxGeraMovimentos.Checked = True, 1, 0)
        Dim InvGeraMovsPelaDiferenca As Integer = IIf(chkbxGeraMovPelaDiferenca.Checked = True, 1, 0)

        Try

            ' Checks are done one at a time; the first empty combo shows its own message and
            ' returns, so nothing is written and the user fixes one field per attempt.
            If IsNothing(mcbxInvIniTpDoc.SelectedValue) Then
                MsgBox("Tipo de documento de Inventário Inicial é obrigatório.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvIniSerie.SelectedValue) Then
                MsgBox("Série do Inventário Inicial é obrigatória.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvIniSector.SelectedValue) Then
                MsgBox("Sector do Inventário Inicial é obrigatório.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvAcTpDoc.SelectedValue) Then
                MsgBox("Tipo de documento do Acerto de Inventário é obrigatório.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvAcSerie.SelectedValue) Then
                MsgBox("Série do Acerto de Inventário é obrigatória.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvAcSector.SelectedValue) Then
                MsgBox("Sector do Acerto de Inventário é obrigatório.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvSobTpDoc.SelectedValue) Then
                MsgBox("Tipo de documento da Sobra é obrigatório.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvSobSerie.SelectedValue) Then
                MsgBox("Série da Sobra é obrigatória.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvSobSector.SelectedValue) Then
                MsgBox("Sector da Sobra é obrigatório.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvQueTpDoc.SelectedValue) Then
                MsgBox("Tipo de documento da Quebra é obrigatório.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvQueSerie.SelectedValue) Then
                MsgBox("Série da Quebra é obrigatória.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvQueSector.SelectedValue) Then
                MsgBox("Sector da Quebra é obrigatório.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            If IsNothing(mcbxInvAcValorizacao.SelectedValue) Then
                MsgBox("Valorização do Acerto é obrigatória.", vbExclamation, "Configuração de Inventários")
                Exit Sub
            End If

            ' The arguments are positional and mostly Strings, so their order must match
            ' InventarioParamSave's parameters exactly; swapping two of them would still compile.
            InvHelpDb.InventarioParamSave(InvIniTpDoc, InvIniSerie, InvIniSector, InvAcTpDoc, InvAcSerie, InvAcSector, InvSobTpDoc, InvSobSerie, InvSobSector, InvQueTpDoc, InvQueSerie, InvQueSector, InvMaxLin, InvAcValorizacao, InvGeraMovs, InvGeraMovsPelaDiferenca)
            MsgBox("Configuração de Inventários actualizada com êxito.", vbInformation, "Configuração de Inventários")

        Catch ex As Exception
            ' Save errors are reported in the same way as read errors, with the inner exception's
            ' message appended when present.
            Dim msg As String = "Erro ao gravar Configuração de Inventários." & vbNewLine & ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg += vbNewLine & ex.InnerException.Message
            End If
            MsgBox(msg, vbExclamation, "Configuração de Inventários")
        End Try

    End Sub

#End Region

End Class
