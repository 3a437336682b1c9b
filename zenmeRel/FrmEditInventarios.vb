' Edits one inventory preparation header in a modal dialog. Editar resets the form, fills the
' lookups, decides from the id whether the record is new, applies defaults and, for an existing
' record, loads the stored header and its criteria. For a new record, saving turns the chosen
' criteria into an SQL filter for article lines and into a KEY=value; string kept with the header.
' It then inserts the header and asks InvHelpDb to generate the lines, deleting everything again
' when articles clash with other preparations or none are selected. An existing record only has
' its description saved, and it can be deleted while it has no counts. The shared mLoading flag
' stops the group and family change handlers from cascading while lookups are bound, and
' mProcessEnter lets failure paths cancel the next Enter-to-Tab move.
Imports System.ComponentModel
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Tools

Public Class FrmEditInventarios
    ''' <summary>
    ''' Types table read once and reused on every later call to FrmTiposLoad, so the types are
    ''' queried only once per form instance.
    ''' </summary>
    Dim mDtTipos As DataTable = Nothing
    ''' <summary>
    ''' Header id being edited; Editar overwrites it, and any value of zero or below marks a new
    ''' preparation.
    ''' </summary>
    Dim mInvId As Integer = -1
    ''' <summary>
    ''' Set by each lookup loader while it rebinds a combo, so the SelectedValueChanged handlers do
    ''' not reload dependent lists mid-binding.
    ''' </summary>
    Dim mLoading As Boolean = False
    Dim mNovo As Boolean = True
    ''' <summary>
    ''' Cached header row of an existing preparation; FrmRefresh reads the database only while this
    ''' is Nothing, and CmdGravar takes the stored close date from it.
    ''' </summary>
    Dim mDtActual As DataTable = Nothing
    ''' <summary>
    ''' Cleared by validation and save or delete failures so the next Enter KeyUp is ignored; KeyUp
    ''' restores it to True afterwards.
    ''' </summary>
    Dim mProcessEnter As Boolean = True
    ''' <summary>
    ''' Declared WithEvents so its export and print events reach the handlers at the end of the
    ''' class, which relay them outward.
    ''' </summary>
    Private WithEvents mfrm As FrmViewArtDuplicados
    ''' <summary>
    ''' Raised only to relay the duplicates window's request, leaving the Excel export to whoever
    ''' handles this form's event.
    ''' </summary>
    Public Event ExportGridToExcel(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)
    Public Event PrintGrid(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal titulo As String, ByVal imagem As String)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Entry point for both new and existing records. The order matters: lookups must be bound
    ''' before FrmRefresh sets their values, and mNovo must be set before FrmDefaults and FrmRefresh
    ''' branch on it. ShowDialog blocks until the form is hidden by save, delete or exit.
    ''' </summary>
    Public Sub Editar(ByVal InvId As Integer, ByVal frmparent As Form)
        FrmSetToolTips()
        FrmClear()
        FrmLoadLookUps()
        mInvId = InvId
        mNovo = (mInvId <= 0)
        FrmDefaults()
        FrmRefresh()
        Me.ShowDialog(frmparent)
    End Sub

    ''' <summary>
    ''' Does nothing for a new record. For an existing one it loads the header matching mInvId,
    ''' fills the header fields, then restores the selection criteria from the stored Gama string.
    ''' If no row matches, the fields keep their cleared values.
    ''' </summary>
    Private Sub FrmRefresh()
        Dim dr As DataRow = Nothing

        If mNovo Then
            Exit Sub
        End If

        If IsNothing(mDtActual) Then
            mDtActual = InvHelpDb.InventarioPrepHdrGenericQuery("Id=" & mInvId, "")

            If mDtActual.Rows.Count > 0 Then
                dr = mDtActual.Rows(0)
                txtDescricao.Text = dr!Descricao.ToString
                mcbxArmazens.Text = dr!Armazem.ToString
                cbxTipo.SelectedValue = dr!Tipo.ToString
                txtDataCriacao.Text = dr!DataCriacao.ToString
                txtDataFecho.Text = dr!DataFecho.ToString
                ' Criteria are applied after the header fields; setting the group here fires its
                ' change handler and reloads families and sub-families before their own values are
                ' set.
                FrmFieldsFromGama(dr!Gama.ToString)
            End If
        End If
    End Sub

    Private Sub FrmClear()
        txtDescricao.Clear()
        ' Item lists are emptied here and rebuilt by the lookup loaders, which rebind each combo
        ' through DataSource.
        mcbxArmazens.Items.Clear()
        txtDataCriacao.Clear()
        txtDataFecho.Clear()

        mcbxGrupos.Items.Clear()
        mcbxFamilias.Items.Clear()
        mcbxSubFamilias.Items.Clear()
        dtpNaoContadosDesde.Checked = False
        ' Day and month are both 01, so this parses the same whichever order the culture expects;
        ' the picker starts unchecked, meaning no last-count date filter.
        dtpNaoContadosDesde.Value = CDate("01-01-" & Year(Now))
        dtpNaoContadosDesde.Format = DateTimePickerFormat.Custom
        dtpNaoContadosDesde.CustomFormat = "dd-MM-yyyy"
        chkbxArtSemCtrlStock.Checked = False
        chkbxArtInativos.Checked = False
        txtLocalizacaoIni.Clear()
        txtLocalizacaoFin.Clear()

        mcbxArtIni.Items.Clear()
        mcbxArtFin.Items.Clear()
        txtQntMinimaIni.Clear()
        txtQntMinimaFin.Clear()
        txtValMinimoIni.Clear()
        txtValMinimoFin.Clear()
    End Sub

    ''' <summary>
    ''' New records get the second entry of the types table and the current time as creation date,
    ''' and both date boxes stay read-only. Existing records lock every criteria control, leaving
    ''' only the description editable, which matches the update path in CmdGravar.
    ''' </summary>
    Private Sub FrmDefaults()
        If mNovo Then
            cbxTipo.SelectedIndex = 1
            txtDataCriacao.Text = Format(Now(), "dd-MM-yyyy HH:mm:ss")
            txtDataCriacao.ReadOnly = True
            txtDataFecho.ReadOnly = True
            Exit Sub
        End If
        mcbxArmazens.ReadOnly = True
        cbxTipo.ReadOnly = True
        txtDataCriacao.ReadOnly = True
        txtDataFecho.ReadOnly = True
        mcbxGrupos.ReadOnly = True
        mcbxFamilias.ReadOnly = True
        mcbxSubFamilias.ReadOnly = True
        dtpNaoContadosDesde.ReadOnly = True
        chkbxArtSemCtrlStock.ReadOnlyMode = True
        chkbxArtInativos.ReadOnlyMode = True
        txtLocalizacaoIni.ReadOnly = True
        txtLocalizacaoFin.ReadOnly = True
        mcbxArtIni.ReadOnly = True
        mcbxArtFin.ReadOnly = True
        txtQntMinimaIni.ReadOnly = True
        txtQntMinimaFin.ReadOnly = True
        txtValMinimoIni.ReadOnly = True
        txtValMinimoFin.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Attaches help texts to each field; for the multi-column combos the tip goes on their inner
    ''' TextBox. The quantity and value tips are each shared by the initial and final boxes.
    ''' </summary>
    Private Sub FrmSetToolTips()
        Dim tooltipinfo1 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo1.Body.Text = "Texto explicativo do inventário"
        SuperToolTip1.SetToolTip(txtDescricao, tooltipinfo1)
        Dim tt1 As ToolTipInfo = New ToolTipInfo
        tt1.Body.Text = "Armazém onde vai incidir o inventário. O inventário apenas incide num Armazém"
        SuperToolTip1.SetToolTip(mcbxArmazens.TextBox, tt1)
        Dim tt2 As ToolTipInfo = New ToolTipInfo
        tt2.Body.Text = "Classifica o inventário como Inicial ou Acerto de Inventário"
        SuperToolTip1.SetToolTip(cbxTipo.TextBox, tt2)

        Dim tooltipinfo2 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo2.Body.Text = "Data de criação da preparação e que vai servir como data de referência do inventário (apenas leitura)"
        SuperToolTip1.SetToolTip(txtDataCriacao, tooltipinfo2)

        Dim tooltipinfo3 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo3.Body.Text = "Data em que todas as linhas da preparação de inventário foram geradas (apenas leitura)"
        SuperToolTip1.SetToolTip(txtDataFecho, tooltipinfo3)

        Dim tooltipinfo4 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo4.Body.Text = "Grupo de artigos a incluir na preparação (vazio inclui todos)"
        SuperToolTip1.SetToolTip(mcbxGrupos.TextBox, tooltipinfo4)

        Dim tooltipinfo5 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo5.Body.Text = "Familia de artigos a incluir na preparação (vazio inclui todas)"
        SuperToolTip1.SetToolTip(mcbxFamilias.TextBox, tooltipinfo5)

        Dim tooltipinfo6 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo6.Body.Text = "Sub-Familia de artigos a incluir na preparação (vazio inclui todas)"
        SuperToolTip1.SetToolTip(mcbxSubFamilias.TextBox, tooltipinfo6)

        Dim tooltipinfo7 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo7.Body.Text = "Incluir ou não os artigos que não tenham sido contados desde a data indicada"
        SuperToolTip1.SetToolTip(dtpNaoContadosDesde, tooltipinfo7)

        Dim tooltipinfo8 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo8.Body.Text = "Incluir ou não artigos que não controlam stock"
        SuperToolTip1.SetToolTip(chkbxArtSemCtrlStock, tooltipinfo8)

        Dim tooltipinfo9 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo9.Body.Text = "Incluir ou não artigos que se encontram inativos"
        SuperToolTip1.SetToolTip(chkbxArtInativos, tooltipinfo9)

        Dim tooltipinfo10 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo10.Body.Text = "Incluir artigos cuja localização seja maior ou igual à indicada (vazio inclui todas)"
        SuperToolTip1.SetToolTip(txtLocalizacaoIni, tooltipinfo10)

        Dim tooltipinfo11 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo11.Body.Text = "Incluir artigos cuja localização seja menor ou igual à indicada (vazio inclui todas)"
        SuperToolTip1.SetToolTip(txtLocalizacaoFin, tooltipinfo11)

        Dim tooltipinfo12 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo12.Body.Text = "Incluir artigos cujo código seja maior ou igual ao indicado (vazio inclui todos)"
        SuperToolTip1.SetToolTip(mcbxArtIni.TextBox, tooltipinfo12)

        Dim tooltipinfo13 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo13.Body.Text = "Incluir artigos cujo código seja menor ou igual ao indicado (vazio inclui todos)"
        SuperToolTip1.SetToolTip(mcbxArtFin.TextBox, tooltipinfo13)

        Dim tooltipinfo14 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo14.Body.Text = "Incluir os artigos cujo stock real se encontra entre a quantidade inicial e final [100..200]"
        SuperToolTip1.SetToolTip(txtQntMinimaIni, tooltipinfo14)
        SuperToolTip1.SetToolTip(txtQntMinimaFin, tooltipinfo14)

        Dim tooltipinfo15 As ToolTipInfo = New ToolTipInfo()
        tooltipinfo15.Body.Text = "Incluir os artigos cujo valor do stock se encontra entre o valor inicial e final [50.00€ .. 150.00€]"
        SuperToolTip1.SetToolTip(txtValMinimoIni, tooltipinfo15)
        SuperToolTip1.SetToolTip(txtValMinimoFin, tooltipinfo15)

    End Sub

    Private Sub FrmEditInventarios_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Loads types, warehouses, groups, families, sub-families and articles in that order. Families
    ''' and sub-families read the group and family selections, so they must load after the groups.
    ''' </summary>
    Private Sub FrmLoadLookUps()
        FrmTiposLoad()
        FrmArmazensLoad()
        FrmGruposLoad()
        FrmFamiliasLoad()
        FrmSubFamiliasLoad()
        FrmArtigosLoad()
    End Sub

    ''' <summary>
    ''' Appends each criterion as KEY=value; to the caller's string, with booleans written as True
    ''' or False. For example, group G1 with everything else empty gives a string starting
    ''' GRUPO=G1;FAMILIA=;SUBFAMIL=;. FrmFieldsFromGama reads these same keys back.
    ''' </summary>
    Private Sub FrmFieldsToGama(ByRef sGama As String)
        sGama &= "GRUPO=" & mcbxGrupos.Text & ";"
        sGama &= "FAMILIA=" & mcbxFamilias.Text & ";"
        sGama &= "SUBFAMIL=" & mcbxSubFamilias.Text & ";"
        sGama &= "CHKDATACONT=" & dtpNaoContadosDesde.Checked & ";"
        sGama &= "DATDATACONT=" & String.Format(CStr(dtpNaoContadosDesde.Value), "dd-MM-yyyy") & ";"
        sGama &= "CONTROLSTK=" & chkbxArtSemCtrlStock.Checked & ";"
        sGama &= "INACTIVO=" & chkbxArtInativos.Checked & ";"
        sGama &= "LOCALINI=" & txtLocalizacaoIni.Text & ";"
        sGama &= "LOCALFIN=" & txtLocalizacaoFin.Text & ";"
        sGama &= "ARTINI=" & mcbxArtIni.Text & ";"
        sGama &= "ARTFIN=" & mcbxArtFin.Text & ";"
        sGama &= "QNTINI=" & txtQntMinimaIni.Text & ";"
        sGama &= "QNTFIN=" & txtQntMinimaFin.Text & ";"
        sGama &= "VALINI=" & txtValMinimoIni.Text & ";"
        sGama &= "VALFIN=" & txtValMinimoFin.Text & ";"
    End Sub

    ''' <summary>
    ''' An empty string leaves the cleared defaults in place. Otherwise each key is looked up with
    ''' AuxGetTokenValue, and a missing key comes back as an empty string. Boolean and date keys go
    ''' through CBool and CDate, so they must hold values those conversions accept.
    ''' </summary>
    Private Sub FrmFieldsFromGama(ByVal sGama As String)
        If sGama.Length <= 0 Then
            Exit Sub
        End If
        ' Group is set before family and family before sub-family, because each change handler
        ' reloads the lists below it.
        mcbxGrupos.SelectedValue = AuxGetTokenValue("GRUPO", sGama)
        mcbxFamilias.SelectedValue = AuxGetTokenValue("FAMILIA", sGama)
        mcbxSubFamilias.SelectedValue = AuxGetTokenValue("SUBFAMIL", sGama)
        dtpNaoContadosDesde.Checked = CBool(AuxGetTokenValue("CHKDATACONT", sGama))
        dtpNaoContadosDesde.Value = CDate(AuxGetTokenValue("DATDATACONT", sGama))
        dtpNaoContadosDesde.Format = DateTimePickerFormat.Custom
        dtpNaoContadosDesde.CustomFormat = "dd-MM-yyyy"
        chkbxArtSemCtrlStock.Checked = CBool(AuxGetTokenValue("CONTROLSTK", sGama))
        chkbxArtInativos.Checked = CBool(AuxGetTokenValue("INACTIVO", sGama))
        txtLocalizacaoIni.Text = AuxGetTokenValue("LOCALINI", sGama)
        txtLocalizacaoFin.Text = AuxGetTokenValue("LOCALFIN", sGama)
        mcbxArtIni.Text = AuxGetTokenValue("ARTINI", sGama)
        mcbxArtFin.Text = AuxGetTokenValue("ARTFIN", sGama)
        txtQntMinimaIni.Text = AuxGetTokenValue("QNTINI", sGama)
        txtQntMinimaFin.Text = AuxGetTokenValue("QNTFIN", sGama)
        txtValMinimoIni.Text = AuxGetTokenValue("VALINI", sGama)
        txtValMinimoFin.Text = AuxGetTokenValue("VALFIN", sGama)
    End Sub

    ''' <summary>
    ''' Collects every failed rule into errormessage, joining messages with CRLF, and returns False
    ''' if any failed. The caller must pass a non-Nothing string, since its Length is read when the
    ''' description is present. The type must be index 0 or 1.
    ''' </summary>
    Private Function FrmFieldsValidate(ByRef errormessage As String) As Boolean
        Dim ok As Boolean = True
        If txtDescricao.Text.Length = 0 Then
            errormessage = "A descrição é obrigatória."
            ok = False
        End If
        If mcbxArmazens.Text.Length = 0 Then
            Dim msg As String = "É obrigatória a definição de um armazém."
            errormessage = IIf(errormessage.Length = 0, msg, errormessage & vbCrLf & msg)
            ok = False
        End If
        If (cbxTipo.SelectedIndex < 0) Or (cbxTipo.SelectedIndex > 1) Then
            Dim msg As String = "É obrigatória a definição de um dos tipos de inventário."
            errormessage = IIf(errormessage.Length = 0, msg, errormessage & vbCrLf & msg)
            ok = False
        End If

        Return ok
    End Function

    ''' <summary>
    ''' Turns Enter into a Tab move to the next control, except when the active control's name
    ''' starts with cmd in any case, so an Enter on a button does not also move focus. The flag is
    ''' reset on every KeyUp, so a suppression lasts one key release only.
    ''' </summary>
    Private Sub FrmEditInventarios_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp

        Dim ctrl As Control = sender.activecontrol
        Dim sName As String = String.Empty
        ' The active control is taken from the form itself.
        ctrl = Me.ActiveControl
        If ((e.KeyCode = Keys.Enter) And mProcessEnter) Then

            If ctrl.Name.Length >= 3 Then
                sName = ctrl.Name.Substring(0, 3)
                If sName.ToUpper <> "CMD" Then
                    SendKeys.Send("{TAB}")
                    e.Handled = True
                    ' Else nao avancar - ja foi run esse comando
                End If
            Else
                SendKeys.Send("{TAB}")
                e.Handled = True
            End If
        End If
        mProcessEnter = True
    End Sub

    ''' <summary>
    ''' Changing the group narrows both the family and sub-family lists; skipped while a loader is
    ''' binding.
    ''' </summary>
    Private Sub mcbxGrupos_SelectedValueChanged(sender As Object, e As EventArgs) Handles mcbxGrupos.SelectedValueChanged
        If mLoading Then
            Exit Sub
        End If
        FrmFamiliasLoad()
        FrmSubFamiliasLoad()
    End Sub

    ''' <summary>
    ''' Changing the family narrows only the sub-family list.
    ''' </summary>
    Private Sub mcbxFamilias_SelectedValueChanged(sender As Object, e As EventArgs) Handles mcbxFamilias.SelectedValueChanged
        If mLoading Then
            Exit Sub
        End If
        FrmSubFamiliasLoad()
    End Sub

    ''' <summary>
    ''' An empty box is accepted; non-numeric text cancels validation so focus stays in the box, and
    ''' the next Enter is not turned into Tab.
    ''' </summary>
    Private Sub txtQntMinimaIni_Validating(sender As Object, e As CancelEventArgs) Handles txtQntMinimaIni.Validating
        If Not IsNumeric(txtQntMinimaIni.Text) And txtQntMinimaIni.Text.Length > 0 Then
            e.Cancel = True
            MsgBox("A quantidade deve ser numérica.", MsgBoxStyle.Exclamation, "Inventários")
            mProcessEnter = False
        End If
    End Sub

    Private Sub txtQntMinimaFin_Validating(sender As Object, e As CancelEventArgs) Handles txtQntMinimaFin.Validating
        If Not IsNumeric(txtQntMinimaFin.Text) And txtQntMinimaFin.Text.Length > 0 Then
            e.Cancel = True
            MsgBox("A quantidade deve ser numérica.", MsgBoxStyle.Exclamation, "Inventários")
            mProcessEnter = False
        End If
    End Sub

    Private Sub txtValMinimoIni_Validating(sender As Object, e As CancelEventArgs) Handles txtValMinimoIni.Validating
        If Not IsNumeric(txtValMinimoIni.Text) And txtValMinimoIni.Text.Length > 0 Then
            e.Cancel = True
            MsgBox("O valor deve ser numérico.", MsgBoxStyle.Exclamation, "Inventários")
            mProcessEnter = False
        End If

    End Sub

    Private Sub txtValMinimoFin_Validating(sender As Object, e As CancelEventArgs) Handles txtValMinimoFin.Validating
        If Not IsNumeric(txtValMinimoFin.Text) And txtValMinimoFin.Text.Length > 0 Then
            e.Cancel = True
            MsgBox("O valor deve ser numérico.", MsgBoxStyle.Exclamation, "Inventários")
            mProcessEnter = False
        End If
    End Sub

    Private Sub CmdConfirma_Click(sender As Object, e As EventArgs) Handles CmdConfirma.Click
        CmdGravar()
    End Sub

    ''' <summary>
    ''' Binds the types combo showing CommandText and storing CommandId, which CmdGravar converts
    ''' with CInt. Load errors are ignored and leave the combo unbound.
    ''' </summary>
    Private Sub FrmTiposLoad()
        Try
            mLoading = True
            If IsNothing(mDtTipos) Then
                mDtTipos = InvHelpDb.TiposInventarioGet()
            End If
            cbxTipo.DataSource = mDtTipos
            cbxTipo.DisplayMember = "CommandText"
            cbxTipo.ValueMember = "CommandId"
        Catch ex As Exception

        Finally
            mLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Lists only warehouses with INACTIVO=0, ordered by CODIGO. A blank row is added when none has
    ''' an empty code, so the user can clear the choice. The table is re-sorted through a DataView
    ''' copy, which puts the empty code first because it sorts before any text.
    ''' </summary>
    Private Sub FrmArmazensLoad()
        Try
            mLoading = True
            Dim dt As DataTable = InvHelpDb.ArmazensLightGenericQuery("INACTIVO=0", "CODIGO")
            Dim rows() As DataRow = dt.Select("Código=''")
            If rows.Length = 0 Then
                Dim emptyrow As DataRow = dt.NewRow
                emptyrow.Item("Código") = "" ' if not setted, default value = null 
                emptyrow.Item("Nome") = "" ' if not setted, default value = null 
                dt.Rows.Add(emptyrow)
                Dim dv As DataView = New DataView(dt)
                dv.Sort = "Código"
                dt = dv.ToTable
            End If

            mcbxArmazens.MultiColumn = True
            mcbxArmazens.ShowColumnHeader = True

            mcbxArmazens.DataSource = dt
            mcbxArmazens.DisplayMember = "Código"
            mcbxArmazens.ValueMember = "Código"
        Catch ex As Exception
            MsgBox("Surgiram problemas ao carregar os armazéns." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Inventários")
        Finally
            mLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the warehouse loader with every group. The blank row lets the user leave the
    ''' group empty, which FrmFamiliasLoad and AuxBuildWherePreparacao treat as no group filter.
    ''' </summary>
    Private Sub FrmGruposLoad()
        Try
            mLoading = True
            Dim dt As DataTable = InvHelpDb.GruposLightGenericQuery("", "COD")
            Dim rows() As DataRow = dt.Select("Código=''")
            If rows.Length = 0 Then
                Dim emptyrow As DataRow = dt.NewRow
                emptyrow.Item("Código") = "" ' if not setted, default value = null 
                emptyrow.Item("Descrição") = "" ' if not setted, default value = null 
                dt.Rows.Add(emptyrow)
                Dim dv As DataView = New DataView(dt)
                dv.Sort = "Código"
                dt = dv.ToTable
            End If

            mcbxGrupos.MultiColumn = True
            mcbxGrupos.ShowColumnHeader = True

            mcbxGrupos.DataSource = dt
            mcbxGrupos.DisplayMember = "Código"
            mcbxGrupos.ValueMember = "Código"

        Catch ex As Exception
            ' erro ao carregar grupos
            MsgBox("Surgiram problemas ao carregar os grupos." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Inventários")
            mLoading = False
        Finally
            mLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Filters families by the selected group. For group G1 the filter is GRUPO='G1', and an empty
    ''' group gives no filter. A blank row is added as in the other loaders. Errors are ignored,
    ''' leaving the previous binding in place.
    ''' </summary>
    Private Sub FrmFamiliasLoad()
        Try

            mLoading = True
            Dim sWhere As String = mcbxGrupos.SelectedValue.ToString
            sWhere = IIf(sWhere = String.Empty, "", "GRUPO='" & AuxSqlText(sWhere) & "'")

            Dim dt As DataTable = InvHelpDb.FamiliasLightGenericQuery(sWhere, "COD")
            Dim rows() As DataRow = dt.Select("Código=''")
            If rows.Length = 0 Then
                Dim emptyrow As DataRow = dt.NewRow
                emptyrow.Item("Código") = "" ' if not setted, default value = null 
                emptyrow.Item("Descrição") = "" ' if not setted, default value = null 
                dt.Rows.Add(emptyrow)
                Dim dv As DataView = New DataView(dt)
                dv.Sort = "Código"
                dt = dv.ToTable
            End If
            mcbxFamilias.MultiColumn = True
            mcbxFamilias.ShowColumnHeader = True

            mcbxFamilias.DataSource = dt
            mcbxFamilias.DisplayMember = "Código"
            mcbxFamilias.ValueMember = "Código"
        Catch ex As Exception

        Finally
            mLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Combines the group and family filters. Both set gives GRUPO='G1' AND FAMILIA='F2', only the
    ''' family gives FAMILIA='F2', and neither gives an empty filter that lists all sub-families.
    ''' </summary>
    Private Sub FrmSubFamiliasLoad()
        Try
            mLoading = True
            Dim sWhere As String = mcbxGrupos.SelectedValue.ToString
            sWhere = IIf(sWhere = String.Empty, "", "GRUPO='" & AuxSqlText(sWhere) & "'")

            Dim sWhere2 As String = mcbxFamilias.SelectedValue.ToString
            sWhere2 = IIf(sWhere2 = String.Empty, "", "FAMILIA='" & AuxSqlText(sWhere2) & "'")

            If sWhere.Length > 0 Then
                If sWhere2.Length > 0 Then
                    sWhere &= " AND " & sWhere2
                End If
            Else
                sWhere = sWhere2
            End If

            Dim dt As DataTable = InvHelpDb.SubFamiliasLightGenericQuery(sWhere, "COD")
            Dim rows() As DataRow = dt.Select("Código=''")
            If rows.Length = 0 Then
                Dim emptyrow As DataRow = dt.NewRow
                emptyrow.Item("Código") = "" ' if not setted, default value = null 
                emptyrow.Item("Descrição") = "" ' if not setted, default value = null 
                dt.Rows.Add(emptyrow)
                Dim dv As DataView = New DataView(dt)
                dv.Sort = "Código"
                dt = dv.ToTable
            End If

            mcbxSubFamilias.MultiColumn = True
            mcbxSubFamilias.ShowColumnHeader = True

            mcbxSubFamilias.DataSource = dt
            mcbxSubFamilias.DisplayMember = "Código"
            mcbxSubFamilias.ValueMember = "Código"
        Catch ex As Exception

        Finally
            mLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Fills both article range combos from one query. The final combo gets a copy of the table so
    ''' the two controls do not share one binding position, and picking one end of the range does
    ''' not move the other.
    ''' </summary>
    Private Sub FrmArtigosLoad()
        Try
            mLoading = True
            Dim dt As DataTable = InvHelpDb.ArtigosLightGenericQuery("", "CODIGO")
            Dim rows() As DataRow = dt.Select("Código=''")
            If rows.Length = 0 Then
                Dim emptyrow As DataRow = dt.NewRow
                emptyrow.Item("Código") = "" ' if not setted, default value = null 
                emptyrow.Item("Nome") = "" ' if not setted, default value = null 
                dt.Rows.Add(emptyrow)
                Dim dv As DataView = New DataView(dt)
                dv.Sort = "Código"
                dt = dv.ToTable
            End If

            mcbxArtIni.MultiColumn = True
            mcbxArtIni.ShowColumnHeader = True
            mcbxArtIni.DataSource = dt
            mcbxArtIni.DisplayMember = "Código"
            mcbxArtIni.ValueMember = "Código"

            mcbxArtFin.MultiColumn = True
            mcbxArtFin.ShowColumnHeader = True
            mcbxArtFin.DataSource = dt.Copy
            mcbxArtFin.DisplayMember = "Código"
            mcbxArtFin.ValueMember = "Código"

        Catch ex As Exception
            MsgBox("Surgiram problemas ao carregar os artigos." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Inventários")
        Finally
            mLoading = False
        End Try
    End Sub

    ''' <summary>
    ''' Saves the form. A new record is validated, its criteria are built into a filter and a Gama
    ''' string, the header is inserted and lines are generated. The header and lines are rolled back
    ''' when articles clash or none are selected. An existing record goes through the update call
    ''' instead. The form is hidden only on success, which ends the ShowDialog in Editar.
    ''' </summary>
    Private Sub CmdGravar()
        Dim showOnErrorMessage As String = String.Empty
        Dim gama As String = String.Empty
        Dim lastid As Integer = 0
        Try

            If Not FrmFieldsValidate(showOnErrorMessage) Then
                MsgBox(showOnErrorMessage, MsgBoxStyle.Exclamation, "Gravar preparação")
                mProcessEnter = False
                Exit Sub
            End If
            If mNovo Then
                Dim sql As String = AuxBuildWherePreparacao()
                FrmFieldsToGama(gama)

                ' The typed creation text is parsed with CDate and rewritten as yyyy-MM-dd
                ' HH:mm:ss, the format passed to the insert and line generation.
                Dim sDataCriacao As String = String.Format(txtDataCriacao.Text, "yyyy-MM-dd hh:mm:ss")
                Dim dataCriacao As Date = CDate(txtDataCriacao.Text)
                sDataCriacao = dataCriacao.ToString("yyyy-MM-dd HH:mm:ss")

                ' The following calls use lastid as the new header's id.
                InvHelpDb.InventarioPrepHdrInsert(sDataCriacao, txtDescricao.Text, mcbxArmazens.Text, CInt(cbxTipo.SelectedValue), gama, lastid)

                ' Any rows returned here list articles already in other preparations, and they are
                ' what the duplicates window shows.
                Dim dt As DataTable = InvHelpDb.InventarioPrepLnsCreatePreparacao(lastid, sql, sDataCriacao)

                If dt.Rows.Count > 0 Then
                    ' The just-inserted header and anything created with it are removed before the
                    ' user is asked, so a refused save leaves nothing behind.
                    InvHelpDb.InventarioMixDelete(lastid)
                    Dim msg As String = "A prepação de inventário não pode ser gravada." & vbCrLf & "Existem artigos que se encontram em outras preparações." & vbCrLf & vbCrLf & "Pretender consultar lista de artigos duplicados ?"
                    Dim result As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Gravação de Inventários")
                    If result = MsgBoxResult.Yes Then
                        mfrm = New FrmViewArtDuplicados("", dt)
                        mfrm.ShowDialog()
                    End If
                    Exit Sub
                End If

                ' Counts the lines actually generated for the new header; zero means the filter
                ' matched no articles, and the empty header is deleted.
                Dim dtRes As DataTable = InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=" & lastid.ToString, "")
                If dtRes.Rows.Count = 0 Then
                    InvHelpDb.InventarioMixDelete(lastid)
                    MsgBox("Não foi selecionado nenhum artigo para Preparação.", MsgBoxStyle.Exclamation, "Gravação de Inventários")
                Else
                    MsgBox("Preparação terminou com êxito." & vbCrLf & "Foras criadas " & dtRes.Rows.Count.ToString & " linhas de preparação.", MsgBoxStyle.Exclamation, "Gravação de Inventários")
                    Me.Hide()
                End If
            Else
                ' An existing preparation only has its description changed; its close date is
                ' passed back as stored, so a closed preparation stays closed.
                InvHelpDb.InventarioPrepHdrUpdate(mInvId, txtDescricao.Text, If(IsDBNull(mDtActual.Rows(0)!DataFecho), String.Empty, CDate(mDtActual.Rows(0)!DataFecho).ToString("yyyy-MM-dd HH:mm:ss")))
                Me.Hide()
            End If

        Catch ex As Exception
            ' A header already inserted is removed with any lines, as when no article is selected.
            If lastid > 0 Then InvHelpDb.InventarioMixDelete(lastid)
            showOnErrorMessage = "Surgiram problemas na gravação do Inventário." & vbCrLf
            showOnErrorMessage &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                showOnErrorMessage &= ex.InnerException.Message
            End If
            MsgBox(showOnErrorMessage, MsgBoxStyle.Exclamation, "Gravação de Inventários")
            mProcessEnter = False
        End Try
    End Sub

    ''' <summary>
    ''' Drops the cached header and re-reads it, undoing description edits on an existing record.
    ''' For a new record FrmRefresh exits early, so only the default type and a fresh creation time
    ''' are reapplied while other fields keep their values.
    ''' </summary>
    Private Sub CmdCancelar_Click(sender As Object, e As EventArgs) Handles CmdCancelar.Click
        mDtActual = Nothing
        FrmDefaults()
        FrmRefresh()
    End Sub

    ''' <summary>
    ''' A new, unsaved record just closes. An existing one is deleted through InventarioMixDelete
    ''' only when no count lines reference it through Preparacao_Id; otherwise a message is shown
    ''' and the form stays open.
    ''' </summary>
    Private Sub CmdAnular_Click(sender As Object, e As EventArgs) Handles CmdAnular.Click
        Dim showOnErrorMessage As String = String.Empty
        Dim dt As DataTable

        Try
            If Not mNovo Then
                dt = InvHelpDb.InventarioContagensLnsGenericQuery("Preparacao_Id=" & mInvId, "")
                If dt.Rows.Count > 0 Then
                    showOnErrorMessage = "Não é possivel anular Inventários com Contagens efectuadas." & vbCrLf
                    MsgBox(showOnErrorMessage, MsgBoxStyle.Exclamation, "Anulação de Inventários")
                    mProcessEnter = False
                Else
                    InvHelpDb.InventarioMixDelete(mInvId)
                End If
            End If

            Me.Hide()
        Catch ex As Exception
            showOnErrorMessage = "Surgiram problemas na anulação do Inventário." & vbCrLf
            showOnErrorMessage &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                showOnErrorMessage &= ex.InnerException.Message
            End If
            MsgBox(showOnErrorMessage, MsgBoxStyle.Exclamation, "Anulação de Inventários")
            mProcessEnter = False
        End Try

    End Sub

    ''' <summary>
    ''' Hides without saving; the instance and its state remain for the caller.
    ''' </summary>
    Private Sub CmdSair_Click(sender As Object, e As EventArgs) Handles CmdSair.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Builds the SQL condition used to generate lines. The warehouse is always required, and each
    ''' other criterion adds an AND clause only when filled. Unchecked boxes add ART.CTRSTOCK=-1 and
    ''' ART.INACTIVO=0, which exclude those articles, while checked boxes drop the clause. Warehouse
    ''' A1 with group G and nothing else gives ARM.ARMAZEM='A1' AND ART.GRUPO='G' AND
    ''' ART.CTRSTOCK=-1 AND ART.INACTIVO=0. If anything throws, sWhere is returned as it stands.
    ''' </summary>
    Private Function AuxBuildWherePreparacao() As String
        Dim sWhere As String = String.Empty
        Try

            Dim swhArmazem As String = "ARM.ARMAZEM='" & AuxSqlText(mcbxArmazens.Text) & "'"

            Dim swhGRUPO As String = IIf(mcbxGrupos.Text = "", "", "ART.GRUPO='" & AuxSqlText(mcbxGrupos.Text) & "'")
            Dim swhFAMILIA As String = IIf(mcbxFamilias.Text = "", "", "ART.FAMILIA='" & AuxSqlText(mcbxFamilias.Text) & "'")
            Dim swhSUBFAMIL As String = IIf(mcbxSubFamilias.Text = "", "", "ART.SUBFAMIL='" & AuxSqlText(mcbxSubFamilias.Text) & "'")

            ' Only a checked picker adds a last-count date condition, with the date written as
            ' dd-MM-yyyy inside quotes.
            Dim swhDATADCONT As String = IIf(dtpNaoContadosDesde.Checked = False, "", "ARM.DATCONTG>='" &
                                Format(dtpNaoContadosDesde.Value, "dd-MM-yyyy") & "'")
            Dim swhCONTROLSTK As String = IIf(chkbxArtSemCtrlStock.Checked = False, "ART.CTRSTOCK=-1", "")
            Dim swhINACTIVO As String = IIf(chkbxArtInativos.Checked = False, "ART.INACTIVO=0", "")

            Dim swhLOCAL As String = String.Empty
            ' Each range follows the same three cases. Both ends give >= and <=, only one end
            ' gives a single bound, and neither gives no clause. For example, locations A to C
            ' give ARM.[LOCAL] >='A' AND ARM.[LOCAL] <='C'.
            If txtLocalizacaoIni.Text.Length = 0 And txtLocalizacaoFin.Text.Length = 0 Then
                swhLOCAL = ""
            Else
                If txtLocalizacaoIni.Text.Length > 0 And txtLocalizacaoFin.Text.Length > 0 Then
                    swhLOCAL = String.Format("{0}.[{1}] >='{2}' AND {0}.[{1}] <='{3}'", "ARM", "LOCAL", AuxSqlText(txtLocalizacaoIni.Text), AuxSqlText(txtLocalizacaoFin.Text))
                ElseIf txtLocalizacaoIni.Text.Length > 0 And txtLocalizacaoFin.Text.Length = 0 Then
                    swhLOCAL = String.Format("{0}.[{1}] >='{2}'", "ARM", "LOCAL", AuxSqlText(txtLocalizacaoIni.Text))
                ElseIf txtLocalizacaoIni.Text.Length = 0 And txtLocalizacaoFin.Text.Length > 0 Then
                    swhLOCAL = String.Format("{0}.[{1}] <='{2}'", "ARM", "LOCAL", AuxSqlText(txtLocalizacaoFin.Text))
                End If
            End If

            Dim swhArtInterval As String = String.Empty
            If mcbxArtIni.Text.Length = 0 And mcbxArtFin.Text.Length = 0 Then
                swhArtInterval = ""
            Else
                If mcbxArtIni.Text.Length > 0 And mcbxArtFin.Text.Length > 0 Then
                    swhArtInterval = String.Format("{0}.[{1}] >='{2}' AND {0}.[{1}] <='{3}'", "ARM", "ARTIGO", AuxSqlText(mcbxArtIni.Text), AuxSqlText(mcbxArtFin.Text))
                ElseIf mcbxArtIni.Text.Length > 0 And mcbxArtFin.Text.Length = 0 Then
                    swhArtInterval = String.Format("{0}.[{1}] >='{2}'", "ARM", "ARTIGO", AuxSqlText(mcbxArtIni.Text))
                ElseIf mcbxArtIni.Text.Length = 0 And mcbxArtFin.Text.Length > 0 Then
                    swhArtInterval = String.Format("{0}.[{1}] <='{2}'", "ARM", "ARTIGO", AuxSqlText(mcbxArtFin.Text))
                End If
            End If

            ' Quantity and value bounds are written as quoted literals, like the text ranges,
            ' after the same quote escaping.
            Dim swhQNTMIN As String = String.Empty
            If txtQntMinimaIni.Text.Length = 0 And txtQntMinimaFin.Text.Length = 0 Then
                swhQNTMIN = ""
            Else
                If txtQntMinimaIni.Text.Length > 0 And txtQntMinimaFin.Text.Length > 0 Then
                    swhQNTMIN = String.Format("{0}.[{1}] >='{2}' AND {0}.[{1}] <='{3}'", "ARM", "EXISTENC", AuxSqlText(txtQntMinimaIni.Text), AuxSqlText(txtQntMinimaFin.Text))
                ElseIf txtQntMinimaIni.Text.Length > 0 And txtQntMinimaFin.Text.Length = 0 Then
                    swhQNTMIN = String.Format("{0}.[{1}] >='{2}'", "ARM", "EXISTENC", AuxSqlText(txtQntMinimaIni.Text))
                ElseIf txtQntMinimaIni.Text.Length = 0 And txtQntMinimaFin.Text.Length > 0 Then
                    swhQNTMIN = String.Format("{0}.[{1}] <='{2}'", "ARM", "EXISTENC", AuxSqlText(txtQntMinimaFin.Text))
                End If
            End If

            Dim swhVALMIN As String = String.Empty
            If txtValMinimoIni.Text.Length = 0 And txtValMinimoFin.Text.Length = 0 Then
                swhVALMIN = ""
            Else
                If txtValMinimoIni.Text.Length > 0 And txtValMinimoFin.Text.Length > 0 Then
                    swhVALMIN = String.Format("{0}.[{1}] >='{2}' AND {0}.[{1}] <='{3}'", "ARM", "VLREXIST", AuxSqlText(txtValMinimoIni.Text), AuxSqlText(txtValMinimoFin.Text))
                ElseIf txtValMinimoIni.Text.Length > 0 And txtValMinimoFin.Text.Length = 0 Then
                    swhVALMIN = String.Format("{0}.[{1}] >='{2}'", "ARM", "VLREXIST", AuxSqlText(txtValMinimoIni.Text))
                ElseIf txtValMinimoIni.Text.Length = 0 And txtValMinimoFin.Text.Length > 0 Then
                    swhVALMIN = String.Format("{0}.[{1}] <='{2}'", "ARM", "VLREXIST", AuxSqlText(txtValMinimoFin.Text))
                End If
            End If

            ' The warehouse clause starts the string, so every later clause can be prefixed with
            ' AND without a check for the first one.
            sWhere = swhArmazem

            sWhere &= IIf(swhGRUPO.Length = 0, "", " AND " & swhGRUPO)
            sWhere &= IIf(swhFAMILIA.Length = 0, "", " AND " & swhFAMILIA)
            sWhere &= IIf(swhSUBFAMIL.Length = 0, "", " AND " & swhSUBFAMIL)
            sWhere &= IIf(swhDATADCONT.Length = 0, "", " AND " & swhDATADCONT)

            sWhere &= IIf(swhCONTROLSTK.Length = 0, "", " AND " & swhCONTROLSTK)
            sWhere &= IIf(swhINACTIVO.Length = 0, "", " AND " & swhINACTIVO)
            sWhere &= IIf(swhLOCAL.Length = 0, "", " AND " & swhLOCAL)
            sWhere &= IIf(swhArtInterval.Length = 0, "", " AND " & swhArtInterval)
            sWhere &= IIf(swhQNTMIN.Length = 0, "", " AND " & swhQNTMIN)

            sWhere &= IIf(swhDATADCONT.Length = 0, "", " AND " & swhDATADCONT)
            sWhere &= IIf(swhVALMIN.Length = 0, "", " AND " & swhVALMIN)
        Catch ex As Exception

        End Try
        Return sWhere
    End Function

    ''' <summary>
    ''' Doubles each single quote so text can sit inside a quoted SQL literal; O'Neil becomes
    ''' O''Neil. Nothing is returned unchanged.
    ''' </summary>
    Private Function AuxSqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Finds the first KEY= in the string and returns the text up to the next semicolon. With
    ''' GRUPO=A1;FAMILIA=F2; and key FAMILIA, the match is at 9 and the remainder is FAMILIA=F2;.
    ''' Cutting at the semicolon gives FAMILIA=F2, and the text after = is F2. A missing key returns
    ''' an empty string, and the pair must end with a semicolon as FrmFieldsToGama writes it.
    ''' </summary>
    Private Function AuxGetTokenValue(token As String, sGama As String) As String
        Dim value As String = String.Empty
        Dim ipos As Integer = sGama.IndexOf(token & "=")
        If ipos < 0 Then
            Return value
        End If
        Dim resto As String = sGama.Substring(ipos)
        ipos = resto.IndexOf(";")
        resto = resto.Substring(0, ipos)
        ipos = resto.IndexOf("=")
        resto = resto.Substring(ipos + 1)
        value = resto
        Return value
    End Function

    ''' <summary>
    ''' Forwards the duplicates window's export request outward through this form's own event.
    ''' </summary>
    Private Sub mfrm_ExportGridToExcel(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl) Handles mfrm.ExportGridToExcel
        RaiseEvent ExportGridToExcel(grd)
    End Sub

    ''' <summary>
    ''' Forwards the print request with its title and image arguments unchanged.
    ''' </summary>
    Private Sub mfrm_PrintGrid(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal titulo As String, ByVal imagem As String) Handles mfrm.PrintGrid
        RaiseEvent PrintGrid(grd, titulo, imagem)
    End Sub

End Class
