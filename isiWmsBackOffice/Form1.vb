' Main back-office window. On load it builds the INI path next to the executable, checks the
' license and creates one menu button per command. When first shown it blocks until the SQL Server
' settings in the INI validate, then publishes them to HelpDb. Choosing a sub-command embeds the
' matching screen, borderless and docked, in pnlBody, replacing the previous one. Screens held
' WithEvents send their export and print requests back here, to FuncExportExcel and FuncImprimir.
' OnApplicationStarted must run before anything else, because mConfigPathAndName and mLic are read
' by every later step.
Imports isiWmsDiagnosticos
Imports zenmeRel
Imports isiWmsConfigComum
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.GridExcelConverter
Imports Syncfusion.GridHelperClasses
Imports PIcking_BO
Imports System.IO
Imports System.Reflection
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Drawing
Imports velvovoKernel2022S.Result
Imports velvovoKernel2022S

Public Class Form1

    ''' <summary>
    ''' Screens whose events this form handles. Assigning a new instance to a WithEvents field moves
    ''' the handlers to that instance, so only the most recently opened copy of each screen reaches
    ''' the handlers below.
    ''' </summary>
    Dim WithEvents frmViewInventarios As FrmViewInventarios
    Dim WithEvents frmViewPreparacoes As FrmViewPreparacoes
    Dim WithEvents frmInvContagens As FrmInvContagens
    Dim WithEvents frmViewNaoContados As FrmViewNaoContados
    ''' <summary>
    ''' Not WithEvents, so no events from the parameters screen are handled here; the same holds for
    ''' the integrator and terminal configuration fields.
    ''' </summary>
    Dim frmInvParametros As FrmEditParametros

    Dim WithEvents frmEditContagensManuais As FrmEditContagensManuais
    Dim WithEvents frmAnaliseContagens As FrmAnaliseContagens
    Dim WithEvents frmSqlServer As FrmConfigSqlServer
    Dim WithEvents frmApi100c As FrmConfigApi100C
    Dim frmIntegrador100c As FrmConfigIntegrador100C
    ''' <summary>
    ''' Created once with the form and reused. Command "992" only makes this form visible and never
    ''' adds it to pnlBody, so clearing the body does not affect it.
    ''' </summary>
    Dim frmPesqDoc100c As New FrmPesqDoc100c

    Dim frmConfigTerminais As FrmMain


    Dim WithEvents frmViewOperacoes As FrmViewOperacoes
    Dim WithEvents frmViewLeituras As FrmViewLeituras

    ''' <summary>
    ''' Runs before Shown, so the config path, license and command buttons exist before the database
    ''' check in Form1_Shown reads them.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OnApplicationStarted()
    End Sub

    ''' <summary>
    ''' The database check waits until the window is visible, so its message boxes and the
    ''' configuration dialog opened with ShowDialog(Me) have a visible owner.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        OnDataBaseChanged()
    End Sub

    Private Sub OnComandoSelected(ByVal CommandId As String)
        ' pnlBody hosts one screen at a time. The current one is disposed, which removes it, before
        ' the Select runs, so ids with no branch ("0", "1", "3", "4", "992" or any unknown id) leave
        ' the body empty.
        If (Me.pnlBody.Controls.Count) > 0 Then
            Me.pnlBody.Controls(0).Dispose()
        End If

        ' Ids arrive as strings taken from the Tag of a menu button, which holds a Comando.Id, so
        ' each Case must match those ids exactly.
        Select Case CommandId
            Case "0"


            Case "1"

            Case "3"

            Case "4"

            Case "5.1"
                ' A Form can only be added to another control's Controls once TopLevel is False;
                ' adding a top-level form throws. Every branch repeats this order: create, clear
                ' TopLevel, add, remove the border, fill, show.
                frmViewInventarios = New FrmViewInventarios(isiKernel2022S.HelpDb.DbSysBuildConnectionString)
                frmViewInventarios.TopLevel = False
                Me.pnlBody.Controls.Add(frmViewInventarios)
                frmViewInventarios.FormBorderStyle = FormBorderStyle.None
                frmViewInventarios.Dock = DockStyle.Fill
                frmViewInventarios.Visible = True
                frmViewInventarios.Show()

            Case "5.2"
                frmInvContagens = New FrmInvContagens(isiKernel2022S.HelpDb.DbSysBuildConnectionString, mConfigPathAndName)
                frmInvContagens.TopLevel = False
                Me.pnlBody.Controls.Add(frmInvContagens)
                frmInvContagens.FormBorderStyle = FormBorderStyle.None
                frmInvContagens.Dock = DockStyle.Fill
                frmInvContagens.Visible = True
                ' Only the counts screen (5.2) and the not-counted screen (5.3) receive the
                ' licensed module list.
                frmInvContagens.ModulosLicenciados = mLic.Modulos
                frmInvContagens.Show()

            Case "5.3"
                frmViewNaoContados = New FrmViewNaoContados(isiKernel2022S.HelpDb.DbSysBuildConnectionString, mConfigPathAndName)
                frmViewNaoContados.TopLevel = False
                Me.pnlBody.Controls.Add(frmViewNaoContados)
                frmViewNaoContados.FormBorderStyle = FormBorderStyle.None
                frmViewNaoContados.Dock = DockStyle.Fill
                frmViewNaoContados.Visible = True
                frmViewNaoContados.ModulosLicenciados = mLic.Modulos

                frmViewNaoContados.Show()

            Case "5.4"
                frmViewPreparacoes = New FrmViewPreparacoes(isiKernel2022S.HelpDb.DbSysBuildConnectionString, mConfigPathAndName)
                frmViewPreparacoes.TopLevel = False
                Me.pnlBody.Controls.Add(frmViewPreparacoes)
                frmViewPreparacoes.FormBorderStyle = FormBorderStyle.None
                frmViewPreparacoes.Dock = DockStyle.Fill
                frmViewPreparacoes.Visible = True
                frmViewPreparacoes.Show()

            Case "5.5"
                frmEditContagensManuais = New FrmEditContagensManuais(isiKernel2022S.HelpDb.DbSysBuildConnectionString, mConfigPathAndName)
                frmEditContagensManuais.TopLevel = False
                Me.pnlBody.Controls.Add(frmEditContagensManuais)
                frmEditContagensManuais.FormBorderStyle = FormBorderStyle.None
                frmEditContagensManuais.Dock = DockStyle.Fill
                frmEditContagensManuais.Visible = True
                frmEditContagensManuais.Show()

            Case "5.6"
                frmAnaliseContagens = New FrmAnaliseContagens(isiKernel2022S.HelpDb.DbSysBuildConnectionString, mConfigPathAndName)
                frmAnaliseContagens.TopLevel = False
                Me.pnlBody.Controls.Add(frmAnaliseContagens)
                frmAnaliseContagens.FormBorderStyle = FormBorderStyle.None
                frmAnaliseContagens.Dock = DockStyle.Fill
                frmAnaliseContagens.Visible = True
                frmAnaliseContagens.Show()

            Case "6.1"
                ' Held WithEvents, so when this embedded screen raises DatabaseChanged,
                ' frmSqlServer_DatabaseChanged runs and the whole connection step repeats.
                frmSqlServer = New FrmConfigSqlServer(mConfigPathAndName)
                frmSqlServer.TopLevel = False
                Me.pnlBody.Controls.Add(frmSqlServer)
                frmSqlServer.FormBorderStyle = FormBorderStyle.None
                frmSqlServer.Dock = DockStyle.Fill
                frmSqlServer.Visible = True
                frmSqlServer.Show()

            Case "6.2"
                frmApi100c = New FrmConfigApi100C(mConfigPathAndName)
                frmApi100c.TopLevel = False
                Me.pnlBody.Controls.Add(frmApi100c)
                frmApi100c.FormBorderStyle = FormBorderStyle.None
                frmApi100c.Dock = DockStyle.Fill
                frmApi100c.Visible = True
                frmApi100c.Show()
                frmApi100c.Visible = True

            Case "6.3"
                frmInvParametros = New FrmEditParametros(isiKernel2022S.HelpDb.DbSysBuildConnectionString)
                frmInvParametros.TopLevel = False
                Me.pnlBody.Controls.Add(frmInvParametros)
                frmInvParametros.FormBorderStyle = FormBorderStyle.None
                frmInvParametros.Dock = DockStyle.Fill
                frmInvParametros.Visible = True
                frmInvParametros.Show()
                frmInvParametros.Visible = True

            Case "6.4"
                frmConfigTerminais = New FrmMain(isiKernel2022S.HelpDb.DbSysBuildConnectionString, mConfigPathAndName)
                frmConfigTerminais.TopLevel = False
                Me.pnlBody.Controls.Add(frmConfigTerminais)
                frmConfigTerminais.FormBorderStyle = FormBorderStyle.None
                frmConfigTerminais.Dock = DockStyle.Fill
                frmConfigTerminais.Visible = True
                frmConfigTerminais.Show()
                frmConfigTerminais.Visible = True

            ' This branch shows the shared search form and leaves pnlBody empty, because the
            ' earlier Dispose already removed the previous screen.
            Case "992"
                frmPesqDoc100c.Visible = True
            Case "7.1"
                frmViewOperacoes = New FrmViewOperacoes(isiKernel2022S.HelpDb.DbSysBuildConnectionString)
                frmViewOperacoes.TopLevel = False
                Me.pnlBody.Controls.Add(frmViewOperacoes)
                frmViewOperacoes.FormBorderStyle = FormBorderStyle.None
                frmViewOperacoes.Dock = DockStyle.Fill
                frmViewOperacoes.Visible = True
                frmViewOperacoes.Show()

            Case "7.2"
                frmViewLeituras = New FrmViewLeituras(isiKernel2022S.HelpDb.DbSysBuildConnectionString)
                frmViewLeituras.TopLevel = False
                Me.pnlBody.Controls.Add(frmViewLeituras)
                frmViewLeituras.FormBorderStyle = FormBorderStyle.None
                frmViewLeituras.Dock = DockStyle.Fill
                frmViewLeituras.Visible = True
                frmViewLeituras.Show()

        End Select

    End Sub

    ''' <summary>
    ''' Replaced on every successful pass through OnDataBaseChanged, so it always matches the last
    ''' validated settings.
    ''' </summary>
    Private mConn As DbXRTLConnector

    ''' <summary>
    ''' Re-reads the four connection values from the INI on each pass. Each failed validation shows
    ''' the error and opens a modal configuration dialog. The loop can only end through a successful
    ''' validation, so the program stays here until the settings work.
    ''' </summary>
    Private Sub OnDataBaseChanged()
        Dim result As isiKernel2022S.Result = Nothing
        Dim isvalid As Boolean = False
        Dim ipServer As String = String.Empty
        Dim dbSource As String = String.Empty
        Dim dbUser As String = String.Empty
        Dim dbPass As String = String.Empty

        ' Opened once; its Read calls inside the loop pick up whatever the dialog wrote to the
        ' file between passes.
        Dim myIni As New IniFile(mConfigPathAndName)

        'Apresentação do frmSqlServer de configuração até que se estabeleça uma ligação à bd
        Do Until (isvalid)

            ' Verifica existência de nova ligação
            ipServer = myIni.Read("Servidor", "Ligação")
            dbSource = myIni.Read("Basedados", "Ligação")
            dbUser = myIni.Read("Utilizador", "Ligação")
            dbPass = myIni.Read("PassWord", "Ligação")

            result = HelpDb.SqlConnectionValidate(ipServer, dbSource, dbUser, dbPass)
            If result.Tipo = EnumResultType.Success Then
                isvalid = True
            Else
                MsgBox(result.Mensagem)
                ' A dialog of its own, so the embedded screen in frmSqlServer keeps its DatabaseChanged
                ' wiring; the loop validates again once it closes.
                Using frmLogin As New FrmConfigSqlServer(mConfigPathAndName)
                    frmLogin.Tag = "Login"
                    frmLogin.Dock = DockStyle.None
                    frmLogin.StartPosition = FormStartPosition.CenterParent
                    frmLogin.ShowDialog(Me)
                End Using
            End If
        Loop
        ' Atualiza definição de HelpDb com a nova origem de dados
        HelpDb.DbServer = ipServer
        HelpDb.DbDataBase = dbSource
        HelpDb.DbUserId = dbUser
        HelpDb.DbPassword = dbPass

        mConn = New DbXRTLConnector(ipServer, dbSource, dbUser, dbPass)
        ' Runs on every successful connection, including reconnections after DatabaseChanged, not
        ' only at startup.
        mConn.SysCreateTables()

        ' Splitting on the marker keeps only the part before any earlier suffix, so repeated calls
        ' replace it instead of stacking. "App  [ S1 - D1 ]" becomes "App", then "App  [ S2 - D2
        ' ]". A title without the marker is kept whole.
        Me.Text = Split(Me.Text, "  [ ")(0) & "  [ " & HelpDb.DbServer & " - " & HelpDb.DbDataBase & " ]"

    End Sub

    Private mCurrentUserId As String
    ''' <summary>
    ''' The year is taken once, when the form is constructed. The same text goes to the status bar
    ''' and to every printed footer.
    ''' </summary>
    Private mCopyright As String = String.Format("© Copyright 2005 - {0}   LorveNo, Lda", Now.Year)
    ''' <summary>
    ''' Opened by clicks on the first and second status bar panels.
    ''' </summary>
    Private mWebsite As String = "http://www.lorveno.example/"

    Private mConfigName As String = "isiWmsBackOffice.INI"
    ''' <summary>
    ''' Stays empty until OnApplicationStarted fills it, and every screen and the INI reader receive
    ''' this value.
    ''' </summary>
    Private mConfigPathAndName As String = String.Empty

    ''' <summary>
    ''' Written by each PrintGrid handler just before FuncImprimir, and read by the header handler
    ''' whenever a page header is drawn, not when the preview is created.
    ''' </summary>
    Private mPrinterTitulo As String = String.Empty
    Private mPrinterLogoFile As String = String.Empty
    ''' <summary>
    ''' Set in OnApplicationStarted and used by Comandos and the licensed screens; FormClosed clears
    ''' it.
    ''' </summary>
    Dim mLic As Geral.Licenca = Nothing

    Private Sub OnApplicationStarted()
        Dim path As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
        path = path.Replace("file:\", "").Replace("file:", "")
        mConfigPathAndName = path & "\" & mConfigName

        ' Portuguese texts for the Syncfusion controls
        LocalizationProvider.Provider = New Localizer()

        mCurrentUserId = Environment.UserName

        LblVersao.Text = " v " & My.Application.Info.Version.ToString()
        StatusBarAdvPanel1.Text = mCopyright

        ' Verificação da licença desta instância da aplicação
        mLic = New Geral.Licenca() With {.Aplicacao = Geral.Enumerados.EnumAplicacao.isiWMS, .VersaoApp = My.Application.Info.Version.ToString}
        ' On a failed check, End stops the process right after Close. Command building and the
        ' Shown database check then never run.
        If (mLic.VerificaLicenca = False) Then
            MsgBox(mLic.Mensagem, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
            Me.Close()
            End
        Else
            mLic.Info()
            StatusBarAdvPanel4.AutoSize = True
            ' The panels' design-time texts serve as format templates, with {0} filled from the
            ' license after mLic.Info(). A template "Cliente: {0}" becomes "Cliente: X".
            ' Formatting again later would find no placeholder left.
            StatusBarAdvPanel4.Text = String.Format(StatusBarAdvPanel4.Text, mLic.Cliente)
            StatusBarAdvPanel4.AutoSize = True
            StatusBarAdvPanel5.Text = String.Format(StatusBarAdvPanel5.Text, mLic.DataValidade)

        End If

        'Comandos
        ComandosBuild()


    End Sub

    ''' <summary>
    ''' Both of these status panels open the same website through the shell.
    ''' </summary>
    Private Sub StatusBarAdvPanel1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusBarAdvPanel1.MouseClick
        Process.Start(mWebsite)
    End Sub

    Private Sub StatusBarAdvPanel2_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusBarAdvPanel2.MouseClick
        Process.Start(mWebsite)
    End Sub

    ''' <summary>
    ''' Builds one flat button per command, in list order, stacked in pnlCommands. Tag stores the
    ''' command Id, which the click handler uses to find the command again and pick the screen.
    ''' </summary>
    Private Sub ComandosBuild()
        Dim cmds As New Comandos(mLic)
        Dim comando As Comando
        Dim btMn As ButtonAdv

        For Each comando In cmds.ListaComandos
            btMn = New ButtonAdv
            btMn.BackColor = Color.FromArgb(103, 103, 103)
            btMn.BeforeTouchSize = New Size(145, 81)
            btMn.FlatAppearance.BorderSize = 0
            btMn.FlatStyle = FlatStyle.Flat
            btMn.ForeColor = System.Drawing.SystemColors.ButtonFace
            btMn.IsBackStageButton = False
            btMn.KeepFocusRectangle = False
            ' Y is the number of buttons already added times the 81-pixel height, so the third
            ' button lands at 0, 162. TabIndex uses the same count, so tab order follows the
            ' stacking.
            btMn.Location = New System.Drawing.Point(0, (pnlCommands.Controls.Count * 81))
            btMn.Name = comando.Name
            btMn.Size = New System.Drawing.Size(145, 81)
            btMn.TabIndex = pnlCommands.Controls.Count()
            btMn.Tag = comando.Id
            btMn.Text = comando.Caption
            btMn.ImageList = Me.ImageList2
            btMn.ImageIndex = comando.ImageIndex
            btMn.TextImageRelation = TextImageRelation.ImageAboveText


            ' Every main button shares one handler, which tells the buttons apart by sender and
            ' Tag.
            AddHandler btMn.Click, AddressOf ComandoButtonAdv1_Click
            pnlCommands.Controls.Add(btMn)
        Next

    End Sub

    ''' <summary>
    ''' A main command clears the body (its id has no screen) and lists its sub-commands in
    ''' pnlSubCommands as copies of btBase; each one opens its screen through SubComandoButtonAdv_Click.
    ''' </summary>
    Private Sub ComandoButtonAdv1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MyCmd As ButtonAdv = CType(sender, ButtonAdv)
        Dim btSub As ButtonAdv
        ' Builds a fresh Comandos with the same license and looks the command up by Id. This
        ' relies on every button Tag matching an Id in that list; Find returns Nothing otherwise.
        Dim comando As Comando = New Comandos(mLic).ListaComandos.Find(Function(c) c.Id = MyCmd.Tag.ToString)

        ' Resets every main button to the normal grey before darkening the clicked one, so only
        ' one stays highlighted.
        For Each c As Control In Me.pnlCommands.Controls
            c.BackColor = Color.FromArgb(103, 103, 103)
        Next
        MyCmd.BackColor = Color.FromArgb(77, 77, 77)
        OnComandoSelected(MyCmd.Tag.ToString)

        ' Walks backwards because Dispose removes the control from the collection, and a forward
        ' index would skip the control that moves into the freed slot. btBase is kept because it
        ' is the template for the copies.
        For i As Integer = Me.pnlSubCommands.Controls.Count - 1 To 0 Step -1
            If Me.pnlSubCommands.Controls(i) IsNot Me.btBase Then
                Me.pnlSubCommands.Controls(i).Dispose()
            End If
        Next
        For Each subCmd As Comando In comando.SubComandos
            btSub = New ButtonAdv
            btSub.BackColor = Me.btBase.BackColor
            btSub.BeforeTouchSize = Me.btBase.BeforeTouchSize
            btSub.FlatAppearance.BorderSize = Me.btBase.FlatAppearance.BorderSize
            btSub.FlatStyle = Me.btBase.FlatStyle
            btSub.Font = Me.btBase.Font
            btSub.TextAlign = Me.btBase.TextAlign
            btSub.Size = Me.btBase.Size
            ' btBase is already in the panel, so Count - 1 is the number of copies added so far.
            ' With a 40-pixel template the first copy goes at y 0 and the second at y 40.
            btSub.Location = New System.Drawing.Point(0, (Me.pnlSubCommands.Controls.Count - 1) * Me.btBase.Height)
            btSub.Name = subCmd.Name
            btSub.Tag = subCmd.Id
            btSub.Text = subCmd.Caption
            AddHandler btSub.Click, AddressOf SubComandoButtonAdv_Click
            Me.pnlSubCommands.Controls.Add(btSub)
        Next
        Me.pnlSubCommands.Visible = True
    End Sub

    Private Sub SubComandoButtonAdv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim c As Control
        Dim tipo As String
        ' Restores the template colour on every control whose runtime type name is exactly
        ' "ButtonAdv", which includes btBase itself.
        For Each c In Me.pnlSubCommands.Controls
            tipo = TypeName(c)
            If tipo = "ButtonAdv" Then
                c.BackColor = Me.btBase.BackColor
            End If
        Next
        Dim MySub As ButtonAdv = CType(sender, ButtonAdv)
        ' Highlights the clicked sub-command in blue after the reset, then opens its screen. That
        ' replaces whatever pnlBody held.
        MySub.BackColor = System.Drawing.Color.FromArgb(66, 131, 222)
        OnComandoSelected(MySub.Tag.ToString)
    End Sub

    ' Grelha na View ViewInventario selecionou exportar para Excel
    Private Sub frmViewInventarios_ExportGridToExcel(grd As GridGroupingControl) Handles frmViewInventarios.ExportGridToExcel
        ' Every screen's export request goes to the same FuncExportExcel, with the grid the screen
        ' passes.
        FuncExportExcel(grd)
    End Sub

    Private Sub frmViewInventarios_PrintGrid(grd As GridGroupingControl, titulo As String, imagem As String) Handles frmViewInventarios.PrintGrid
        ' Each print handler stores the title and logo path in the shared fields before building
        ' the preview, because the header drawer reads those fields rather than taking parameters.
        mPrinterTitulo = titulo
        mPrinterLogoFile = imagem
        FuncImprimir(grd)
    End Sub

    ' Grelha na View ViewOperacoes selecionou exportar para Excel
    Private Sub FrmViewOperacoes_ExportGridToExcel(grd As GridGroupingControl) Handles frmViewOperacoes.ExportGridToExcel
        FuncExportExcel(grd)
    End Sub

    Private Sub frmViewOperacoes_PrintGrid(grd As GridGroupingControl, titulo As String, imagem As String) Handles frmViewOperacoes.PrintGrid
        mPrinterTitulo = titulo
        mPrinterLogoFile = imagem
        FuncImprimir(grd)
    End Sub

    ' Grelha na View ViewLeituras selecionou exportar para Excel
    Private Sub frmViewLeituras_ExportGridToExcel(grd As GridGroupingControl) Handles frmViewLeituras.ExportGridToExcel
        FuncExportExcel(grd)
    End Sub

    Private Sub frmViewLeituras_PrintGrid(grd As GridGroupingControl, titulo As String, imagem As String) Handles frmViewLeituras.PrintGrid
        mPrinterTitulo = titulo
        mPrinterLogoFile = imagem
        FuncImprimir(grd)
    End Sub


    ' Grelha na View InvContagens selecionou exportar para Excel
    Private Sub frmInvContagens_ExportGridToExcel(grd As GridGroupingControl) Handles frmInvContagens.ExportGridToExcel
        FuncExportExcel(grd)
    End Sub

    Private Sub frmInvContagens_PrintGrid(grd As GridGroupingControl, titulo As String, imagem As String) Handles frmInvContagens.PrintGrid
        mPrinterTitulo = titulo
        mPrinterLogoFile = imagem
        FuncImprimir(grd)
    End Sub

    ' Grelha na View ViewPreparacoes selecionou exportar para Excel
    Private Sub frmViewPreparacoes_ExportGridToExcel(grd As GridGroupingControl) Handles frmViewPreparacoes.ExportGridToExcel
        FuncExportExcel(grd)
    End Sub

    Private Sub frmViewPreparacoes_PrintGrid(grd As GridGroupingControl, titulo As String, imagem As String) Handles frmViewPreparacoes.PrintGrid
        mPrinterTitulo = titulo
        mPrinterLogoFile = imagem
        FuncImprimir(grd)
    End Sub

    ' Grelha na View ViewNaoContados selecionou exportar para Excel
    Private Sub frmViewNaoContados_ExportGridToExcel(grd As GridGroupingControl) Handles frmViewNaoContados.ExportGridToExcel
        FuncExportExcel(grd)
    End Sub

    Private Sub frmViewNaoContados_PrintGrid(grd As GridGroupingControl, titulo As String, imagem As String) Handles frmViewNaoContados.PrintGrid
        mPrinterTitulo = titulo
        mPrinterLogoFile = imagem
        FuncImprimir(grd)
    End Sub

    ' Grelha na View EditContagensManuais selecionou exportar para Excel
    Private Sub frmEditContagensManuais_ExportGridToExcel(grd As GridGroupingControl) Handles frmEditContagensManuais.ExportGridToExcel
        FuncExportExcel(grd)
    End Sub
    Private Sub frmEditContagensManuais_PrintGrid(grd As GridGroupingControl, titulo As String, imagem As String) Handles frmEditContagensManuais.PrintGrid
        mPrinterTitulo = titulo
        mPrinterLogoFile = imagem
        FuncImprimir(grd)
    End Sub

    ' Grelha na View frmAnaliseContagens selecionou exportar para Excel
    Private Sub frmAnaliseContagens_ExportGridToExcel(grd As GridGroupingControl) Handles frmAnaliseContagens.ExportGridToExcel
        FuncExportExcel(grd)
    End Sub

    Private Sub frmAnaliseContagens_PrintGrid(grd As GridGroupingControl, titulo As String, imagem As String) Handles frmAnaliseContagens.PrintGrid
        mPrinterTitulo = titulo
        mPrinterLogoFile = imagem
        FuncImprimir(grd)
    End Sub

    ''' <summary>
    ''' Re-runs the full validation and reconnection, which also refreshes the title suffix.
    ''' </summary>
    Private Sub frmSqlServer_DatabaseChanged() Handles frmSqlServer.DatabaseChanged
        OnDataBaseChanged()
    End Sub

    Private Sub frmApi100c_ConfigChanged() Handles frmApi100c.ConfigChanged

    End Sub

    ''' <summary>
    ''' Asks for an .XLS target and converts the grouping grid with Syncfusion's converter. It then
    ''' offers to open the file. Cancelling the dialog does nothing. Any exception ends in a single
    ''' warning box instead of propagating to the calling screen.
    ''' </summary>
    Public Sub FuncExportExcel(grd As GridGroupingControl)
        Try
            Using SaveFileDialog1 As New SaveFileDialog
                SaveFileDialog1.Filter = "Files(*.XLS)|*.XLS"
                SaveFileDialog1.AddExtension = True
                SaveFileDialog1.DefaultExt = ".XLS"
                If ((SaveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK) And (SaveFileDialog1.CheckPathExists())) Then

                    'Create the GridExcelConverterControl.
                    Using excelConverterControl As New Syncfusion.GroupingGridExcelConverter.GroupingGridExcelConverterControl
                        'Convert Grid to Excel.
                        excelConverterControl.ExportBorders = True
                        ' Only borders are exported as styling; cell styles, preview rows and the
                        ' group and record expand buttons are left out.
                        excelConverterControl.ExportStyle = False
                        excelConverterControl.ExportPreviewRows = False
                        excelConverterControl.ExportGroupPlusMinus = False
                        excelConverterControl.ExportRecordPlusMinus = False

                        excelConverterControl.GroupingGridToExcel(grd, SaveFileDialog1.FileName, ConverterOptions.Default)

                    End Using

                    'Verifica se quer consultar o Ficheiro
                    If (MessageBox.Show("Pretende consultar o ficheiro xls?", "Exportação para Excel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes) Then
                        ' Starting a Process with just the file name relies on the shell's file
                        ' association for .XLS to open it.
                        Dim myProcess As New Process
                        myProcess.StartInfo.FileName = SaveFileDialog1.FileName
                        myProcess.Start()
                    End If
                End If
            End Using

        Catch ex As Exception
            ' The outer and inner messages are joined with no separator: "Surgiram...\nBadInner"
            ' would read "...\nOuterInner".
            Dim mensagem As String = "Surgiram problemas na exportação para Excel." & ControlChars.NewLine
            mensagem = mensagem & ex.Message

            If (IsNothing(ex.InnerException) = False) Then
                mensagem = mensagem & ex.InnerException.Message
            End If
            MsgBox(mensagem, MsgBoxStyle.Exclamation, "Exportação para Excel")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a Syncfusion print document for the grid and shows it in a non-modal preview, so the
    ''' method returns at once. The header and footer handlers run later, once for each page the
    ''' preview draws.
    ''' </summary>
    Public Sub FuncImprimir(grd As GridGroupingControl)

        Try
            ' Set the Print Model's PrintFrame property to false.
            grd.TableModel.Properties.PrintFrame = False

            ' Create a new GridPrintDocumentAdv object and bind it to a
            ' GridControl object.
            Dim pd As New GridPrintDocumentAdv(grd.TableControl)
            ' Margins are in hundredths of an inch. HeaderHeight and FooterHeight reserve the
            ' bands that the two draw handlers paint into.
            pd.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(25, 25, 25, 25)
            pd.HeaderHeight = 70
            pd.FooterHeight = 50
            pd.ScaleColumnsToFitPage = True

            ' Register the events DrawGridPrintHeader and DrawGridPrintFooter.
            AddHandler pd.DrawGridPrintHeader, New GridPrintDocumentAdv.DrawGridHeaderFooterEventHandler(AddressOf pd_DrawGridPrintHeader)
            AddHandler pd.DrawGridPrintFooter, New GridPrintDocumentAdv.DrawGridHeaderFooterEventHandler(AddressOf pd_DrawGridPrintFooter)

            ' Use the System.Windows.Forms.PrintPreviewDialog to show a print
            ' preview.
            Dim ppd As New PrintPreviewDialog
            ppd.Document = pd
            ' Show rather than ShowDialog lets several previews stay open alongside the main
            ' window.
            ppd.Show()
        Catch ex As Exception
            Dim mensagem As String = "Surgiram problemas impressão" & ControlChars.NewLine
            mensagem = mensagem & ex.Message

            If (IsNothing(ex.InnerException) = False) Then
                mensagem = mensagem & ex.InnerException.Message
            End If
            MsgBox(mensagem, MsgBoxStyle.Exclamation, "Impressão")
        End Try
    End Sub

    ''' <summary>
    ''' Draws an optional logo, the title and two double rules in the header band of each page. It
    ''' reads mPrinterLogoFile and mPrinterTitulo at draw time.
    ''' </summary>
    Private Sub pd_DrawGridPrintHeader(ByVal sender As Object, ByVal e As GridPrintHeaderFooterTemplateArgs)

        Dim headerRect As Rectangle = e.DrawRectangle

        If (mPrinterLogoFile.Length > 0) Then
            ' The logo gets a third of the band width and 80% of its height. For a 600x70 band
            ' that is 200x56, placed at x = 600 - 200 - 20 = 380 and 5 pixels below the band top.
            Dim imageSize As New SizeF((headerRect.Width / 3), (headerRect.Height * 0.8F))
            Dim imageLocation As New PointF(e.DrawRectangle.Width - imageSize.Width - 20.0F, headerRect.Y + 5)

            'This will relocate the image to the Top-Right corner - makes the image appear as a logo
            Using image As New Bitmap(mPrinterLogoFile)
                e.Graphics.DrawImage(image, New RectangleF(imageLocation, imageSize))
            End Using
        End If

        Dim textColor As Color = Color.FromArgb(44, 71, 120)
        Dim foreBrush As New SolidBrush(textColor)
        Dim gridfont As New Font("Helvetica", 20, FontStyle.Bold)
        Dim format As New StringFormat()
        format.Alignment = StringAlignment.Near
        format.LineAlignment = StringAlignment.Near

        'This will locate the Text inside the headerRectangle with a margin of 20 from
        'the left and 20 from the top. You may play around with these values if you want.
        e.Graphics.DrawString(mPrinterTitulo, gridfont, foreBrush, New RectangleF(headerRect.Location.X + 20, headerRect.Location.Y + 20, e.DrawRectangle.Width, e.DrawRectangle.Height), format)

        Dim pen1 As New Pen(Color.DarkBlue, 0.8F)
        'Draw lines.
        e.Graphics.DrawLine(pen1, New Point(headerRect.Left, headerRect.Top + 2), New Point(headerRect.Right, headerRect.Top + 2))
        e.Graphics.DrawLine(pen1, New Point(headerRect.Left, headerRect.Top + 5), New Point(headerRect.Right, headerRect.Top + 5))
        e.Graphics.DrawLine(pen1, New Point(headerRect.Left, headerRect.Bottom - 8), New Point(headerRect.Right, headerRect.Bottom - 8))
        e.Graphics.DrawLine(pen1, New Point(headerRect.Left, headerRect.Bottom - 5), New Point(headerRect.Right, headerRect.Bottom - 5))

        ' The font, format, pen and brush are created for each page, so they are disposed here to
        ' avoid leaking GDI handles over long previews.
        gridfont.Dispose()
        format.Dispose()
        pen1.Dispose()
        foreBrush.Dispose()

    End Sub

    Public Sub pd_DrawGridPrintFooter(ByVal sender As Object, ByVal e As GridPrintHeaderFooterTemplateArgs)
        Dim footerRect As Rectangle = e.DrawRectangle
        Dim format As New StringFormat()

        format.LineAlignment = StringAlignment.Center
        format.Alignment = StringAlignment.Center

        Dim gridfont As New Font("Helvetica", 8)
        Dim foreBrush As New SolidBrush(Color.Black)

        'Draw the copyright in the center of the footerRectangle.
        e.Graphics.DrawString(mCopyright, gridfont, foreBrush, Syncfusion.Windows.Forms.Grid.GridUtil.CenterPoint(footerRect), format)

        ' The same StringFormat is reused for the counter: Far alignment makes the text end at the
        ' given point. In a band with Right 800 and Bottom 1050, the counter ends at (700, 1030).
        format.LineAlignment = StringAlignment.Far
        format.Alignment = StringAlignment.Far

        e.Graphics.DrawString(String.Format("Pág. {0} de {1}", e.PageNumber, e.PageCount), gridfont, foreBrush, New Point(footerRect.Right - 100, footerRect.Bottom - 20), format)

        format.Dispose()
        gridfont.Dispose()
        foreBrush.Dispose()

    End Sub

    ''' <summary>
    ''' Drops the license reference when the window closes; nothing on this form reads it
    ''' afterwards.
    ''' </summary>
    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        mLic = Nothing
    End Sub


End Class
