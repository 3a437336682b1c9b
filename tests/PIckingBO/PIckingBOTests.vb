' PIcking_BO: the terminals' back office screens and classes on the SQL Server stand-in.
' Screens are built through FrmMain (as Form1's command "6.4" does) and driven through their handlers.
Public Class PIckingBOTests

    ''' <summary>
    ''' Lets GetMethod in Evento find the screens' private instance handlers; a handler that is
    ''' public or Shared would not be found, GetMethod would return Nothing and the Invoke call
    ''' would throw.
    ''' </summary>
    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Builds the SQL by joining the table and the WHERE text, so callers pass only fixed
    ''' fragments; the default "1=1" counts every row, and COUNT(*) always yields one row with one
    ''' column, read as Rows(0)(0).
    ''' </summary>
    Private Shared Function Conta(cs As String, tabela As String, Optional where As String = "1=1") As Integer
        Return CInt(SqlStandIn.Query(cs, "SELECT COUNT(*) FROM " & tabela & " WHERE " & where).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Find with True searches nested containers too; (0) takes the first match and throws when no
    ''' control has that name, so a renamed control fails the test here rather than later. The
    ''' result is Object, so callers cast it or assign it to a typed variable.
    ''' </summary>
    Private Shared Function Ctl(f As Windows.Forms.Control, nome As String) As Object
        Return f.Controls.Find(nome, True)(0)
    End Function

    ' Calls a screen's private event handler, as a click / validation would.
    Private Shared Sub Evento(f As Object, metodo As String, Optional e As EventArgs = Nothing)
        ' Passes the form itself as sender and e, or EventArgs.Empty when e is omitted; Validating
        ' handlers must be given a CancelEventArgs, both to match their signature and so the
        ' caller can read Cancel afterwards. Exceptions from the handler arrive wrapped by Invoke.
        f.GetType().GetMethod(metodo, Flags).Invoke(f, New Object() {f, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' OpenForms keeps forms in the order they were opened, so Last returns the newest screen of
    ''' type T, which is the one just opened by a reopen; it throws when no such form is open.
    ''' </summary>
    Private Shared Function Aberto(Of T As Windows.Forms.Form)() As T
        Return Windows.Forms.Application.OpenForms.OfType(Of T)().Last()
    End Function

    ' The back office's INI ([Ligação]) for the catalog, as frmSistema's QR code reads it.
    Private Shared Function Ini(catalogo As String) As String
        ' GetTempFileName makes an empty file with a unique name, which is overwritten with the
        ' INI text and left in the temp folder.
        Dim p As String = IO.Path.GetTempFileName()
        ' Server is the same "host,port" text the tests later expect inside the QR code, together
        ' with the catalog name and the user and password written here.
        IO.File.WriteAllText(p, "[Ligação]" & vbLf & "Servidor=" & SqlStandIn.Server & vbLf & "Basedados=" & catalogo & vbLf &
                             "Utilizador=sa" & vbLf & "PassWord=sa" & vbLf)
        Return p
    End Function

    ''' <summary>
    ''' Runs the Sistema button's handler and then takes the newest frmSistema, so the handler must
    ''' have shown the form before it returns.
    ''' </summary>
    Private Shared Function AbreSistema(main As PIcking_BO.FrmMain) As PIcking_BO.frmSistema
        Evento(main, "CmdSistema_Click")
        Return Aberto(Of PIcking_BO.frmSistema)()
    End Function

    ''' <summary>
    ''' Opening the screen alone loads nobody; the code is typed and then validated, and that
    ''' validation is what loads an existing user or starts a new one, as the reads of Tb_Nome after
    ''' a reopen rely on.
    ''' </summary>
    Private Shared Function AbreUtilizador(main As PIcking_BO.FrmMain, codigo As String) As PIcking_BO.frmUtilizadores
        Evento(main, "CmdUtilizadores_Click")
        Dim f As PIcking_BO.frmUtilizadores = Aberto(Of PIcking_BO.frmUtilizadores)()
        Ctl(f, "tb_Codigo").Text = codigo
        Evento(f, "tb_Codigo_Validating", New ComponentModel.CancelEventArgs())
        Return f
    End Function

    ''' <summary>
    ''' GetItemText uses the combo's DisplayMember, so bound lists are matched on the text the user
    ''' sees; the first match is selected, and an absent text throws with the text and combo name
    ''' instead of leaving the old selection in place.
    ''' </summary>
    Private Shared Sub Escolhe(cb As Windows.Forms.ComboBox, texto As String)
        For i As Integer = 0 To cb.Items.Count - 1
            ' Setting SelectedIndex raises the combo's change events, so dependent lists (such as
            ' the series lists) refresh just as after a user pick.
            If cb.GetItemText(cb.Items(i)) = texto Then cb.SelectedIndex = i : Return
        Next
        Throw New Exception(texto & " not in " & cb.Name)
    End Sub

    ''' <summary>
    ''' Items end with "{" followed by their code; the brace keeps code "A1" from also matching an
    ''' item whose code is "XA1". Every matching item is ticked, and no match is silently ignored.
    ''' </summary>
    Private Shared Sub Marca(lst As Windows.Forms.CheckedListBox, codigo As String)
        For i As Integer = 0 To lst.Items.Count - 1
            If lst.Items(i).ToString.EndsWith("{" & codigo) Then lst.SetItemChecked(i, True)
        Next
    End Sub

    ''' <summary>
    ''' Reads the first item whose text ends in "{code"; an absent code returns False, the same as
    ''' an unticked one.
    ''' </summary>
    Private Shared Function Marcado(lst As Windows.Forms.CheckedListBox, codigo As String) As Boolean
        For i As Integer = 0 To lst.Items.Count - 1
            If lst.Items(i).ToString.EndsWith("{" & codigo) Then Return lst.GetItemChecked(i)
        Next
        Return False
    End Function

    ' Answers the next modal box (MsgBox or pick list) from a timer on the UI thread.
    Private Shared Sub Responde(acao As Action(Of Windows.Forms.Form))
        ' A Forms timer ticks on the UI thread, and a modal box runs its own message loop, so the
        ' tick fires while the handler called through Evento is still waiting on the box; it must
        ' therefore be armed before that call.
        Dim t As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms
                                   ' Forms owned by another thread are skipped, as touching them
                                   ' from here would be a cross-thread call.
                                   If f.Modal AndAlso Not f.InvokeRequired Then
                                       ' Stopped before acting, so the answer is given once; until
                                       ' a modal form appears the timer keeps polling every 200 ms
                                       ' and will answer whichever box comes next.
                                       t.Stop()
                                       acao(f)
                                       Return
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Saves the system settings, reopens the screen to check they come back from
    ''' isiPicking5_Config, then checks the QR text, Gerar and Cancelar.
    ''' </summary>
    <Xunit.Fact>
    Public Sub Sistema_GravaRelêEGeraQR()
        ' A catalog with the ERP and picking tables, copied from the template that the first such
        ' call builds.
        Dim cat As String = SqlStandIn.NewCatalog()
        Dim cs As String = SqlStandIn.ConnectionString(cat)
        Using main As New PIcking_BO.FrmMain(cs, Ini(cat))
            main.Show()
            Dim f As PIcking_BO.frmSistema = AbreSistema(main)
            Ctl(f, "Tb_Localizacao").Text = "C:\isi\ixviMex.exe"
            Ctl(f, "Tb_Endereco").Text = "mis.local"
            Ctl(f, "Tb_Porta").Text = "9100"
            Ctl(f, "Tb_Password").Text = "Seg"
            CType(Ctl(f, "cb_Encriptado"), Windows.Forms.CheckBox).Checked = True
            CType(Ctl(f, "cb_Prioridade"), Windows.Forms.ComboBox).SelectedIndex = 1
            CType(Ctl(f, "cb_NossoLote"), Windows.Forms.CheckBox).Checked = True
            CType(Ctl(f, "cb_LD"), Windows.Forms.CheckBox).Checked = True
            ' Gravar writes the settings and closes the form; row Id 5 then holds "Encriptado" as
            ' its Titulo.
            Evento(f, "CmdGravar_Click")
            Xunit.Assert.True(f.IsDisposed)
            Xunit.Assert.Equal("Encriptado", SqlStandIn.Query(cs, "SELECT Titulo FROM isiPicking5_Config WHERE Id = 5").Rows(0)(0))

            ' A new frmSistema reads everything back from the database, so these checks cover the
            ' save and the load, not the controls just filled.
            f = AbreSistema(main)
            Xunit.Assert.Equal("C:\isi\ixviMex.exe", Ctl(f, "Tb_Localizacao").Text)
            Xunit.Assert.Equal("9100", Ctl(f, "Tb_Porta").Text)
            Xunit.Assert.True(CType(Ctl(f, "cb_Encriptado"), Windows.Forms.CheckBox).Checked)
            Xunit.Assert.Equal(1, CType(Ctl(f, "cb_Prioridade"), Windows.Forms.ComboBox).SelectedIndex)
            Xunit.Assert.True(CType(Ctl(f, "cb_NossoLote"), Windows.Forms.CheckBox).Checked)
            ' cb_DataValidade was never ticked, so it must load unticked even though the settings
            ' around it were saved as ticked.
            Xunit.Assert.False(CType(Ctl(f, "cb_DataValidade"), Windows.Forms.CheckBox).Checked)
            Xunit.Assert.True(CType(Ctl(f, "cb_LD"), Windows.Forms.CheckBox).Checked)
            Dim qr As Windows.Forms.Control = Ctl(f, "Qrcode")
            ' Pipe-separated fields: the address in upper case, port, password, 1 or 0 for the
            ' encrypted box, then the INI server, catalog, user and password; with the box ticked
            ' the fourth field is 1.
            Xunit.Assert.Equal("MIS.LOCAL|9100|Seg|1|" & SqlStandIn.Server & "|" & cat & "|sa|sa", qr.Text)

            ' Gerar redraws the code from what is on the screen, saved or not.
            CType(Ctl(f, "cb_Encriptado"), Windows.Forms.CheckBox).Checked = False
            Evento(f, "ButtonAdv1_Click")
            ' With the box now unticked the fourth field becomes 0, though nothing was saved.
            Xunit.Assert.StartsWith("MIS.LOCAL|9100|Seg|0|", qr.Text)

            ' Cancelar leaves the saved settings as they were.
            Ctl(f, "Tb_Porta").Text = "1"
            ' The port typed as "1" is discarded, so row Id 3 still holds 9100.
            Evento(f, "CmdCancelar_Click")
            Xunit.Assert.Equal("9100", SqlStandIn.Query(cs, "SELECT Configuracao FROM isiPicking5_Config WHERE Id = 3").Rows(0)(0))
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub Sistema_IniciarCriaAsTabelasEmFalta()
        ' An empty catalog, so Bt_Start must create the picking tables itself.
        Dim cat As String = SqlStandIn.NewCatalog(False)
        Dim cs As String = SqlStandIn.ConnectionString(cat)
        ' Scripts are looked up in the current directory: here a copy without TB0005 (printers),
        ' and isiPicking5_Config already there with a row, which must be left as it is.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "PIckingBO_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' Copies from the test output folder, so the TB*.sql scripts must be deployed next to the
        ' test assembly; the count check that follows fails first if that set changes.
        For Each s As String In IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "TB*.sql")
            If IO.Path.GetFileName(s) <> "TB0005.sql" Then IO.File.Copy(s, IO.Path.Combine(dir, IO.Path.GetFileName(s)))
        Next
        ' The same number, 21, is expected of isiPicking5 tables once Bt_Start has run.
        Xunit.Assert.Equal(21, IO.Directory.GetFiles(dir).Length)
        ' The table is made beforehand with one row, so the run shows that an existing table and
        ' its data are kept rather than rebuilt.
        SqlStandIn.Query(cs, "CREATE TABLE isiPicking5_Config (Id int NOT NULL PRIMARY KEY, Titulo nvarchar(100) NULL, Configuracao nvarchar(1000) NULL)")
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_Config (Id, Titulo, Configuracao) VALUES (2, N'MIS', N'antes')")

        ' The current directory is process-wide; restoring it in Finally keeps later tests from
        ' resolving relative paths in the temp folder, even when an assert fails.
        Dim antes As String = IO.Directory.GetCurrentDirectory()
        Try
            IO.Directory.SetCurrentDirectory(dir)
            Using main As New PIcking_BO.FrmMain(cs, Ini(cat))
                main.Show()
                Dim f As PIcking_BO.frmSistema = AbreSistema(main)
                ' Row Id 2 is read when the screen opens, so the existing value shows in
                ' Tb_Endereco before Bt_Start runs.
                Xunit.Assert.Equal("antes", Ctl(f, "Tb_Endereco").Text)
                Evento(f, "Bt_Start_Click")
                ' After Bt_Start the screen is enabled again and Cb_Tabelas is ticked.
                Xunit.Assert.True(f.Enabled)
                Xunit.Assert.True(CType(Ctl(f, "Cb_Tabelas"), Windows.Forms.CheckBox).Checked)
            End Using
        Finally
            IO.Directory.SetCurrentDirectory(antes)
        End Try

        ' All 21 copied scripts gave tables, TB0005 was absent so the printers table is missing,
        ' row Id 2 still reads "antes", and six operations were inserted.
        Xunit.Assert.Equal(21, Conta(cs, "INFORMATION_SCHEMA.TABLES", "TABLE_NAME LIKE 'isiPicking5%'"))
        Xunit.Assert.Equal(0, Conta(cs, "INFORMATION_SCHEMA.TABLES", "TABLE_NAME = 'isiPicking5_Impressoras'"))
        Xunit.Assert.Equal("antes", SqlStandIn.Query(cs, "SELECT Configuracao FROM isiPicking5_Config WHERE Id = 2").Rows(0)(0))
        Xunit.Assert.Equal(6, Conta(cs, "isiPicking5_Operacoes"))
    End Sub

    <Xunit.Fact>
    Public Sub SemTabelas_AvisaOuDevolveVazio()
        Dim cat As String = SqlStandIn.NewCatalog(False)
        ' main is never used here, but MasterDB and cl_Utilizadores are built only while it
        ' exists, as neither is given a connection of its own.
        Using main As New PIcking_BO.FrmMain(SqlStandIn.ConnectionString(cat), Ini(cat))
            Dim db As New PIcking_BO.MasterDB
            Dim avisos As New List(Of String)
            ' Messages are collected in order, one Alerta per failed call.
            AddHandler db.Alerta, Sub(m) avisos.Add(m)
            Xunit.Assert.Equal("", db.Parametro_Get(1))
            Xunit.Assert.False(db.Parametro_Put(1, "x"))
            ' Two failed calls raise two identical alerts: an empty string from the read and False
            ' from the write.
            Xunit.Assert.Equal({"Deve verificar a base de dados", "Deve verificar a base de dados"}, avisos.ToArray)
            ' Ler returns Nothing when the users table is missing.
            Xunit.Assert.Null(New PIcking_BO.cl_Utilizadores().Ler("U1"))
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub Utilizadores_GravaDireitosRelêEApaga()
        Dim cat As String = SqlStandIn.NewCatalog()
        Dim cs As String = SqlStandIn.ConnectionString(cat)
        ' Operation 10 gets two options; the one with an empty Titulo does not appear, as OPE10
        ' later has a single child node.
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_OperacoesOpcoes (CodOper, Id, Titulo) VALUES (10, 1, N'Pede lote')")
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_OperacoesOpcoes (CodOper, Id, Titulo) VALUES (10, 2, N'')")
        Using main As New PIcking_BO.FrmMain(cs, Ini(cat))
            main.Show()
            ' An empty code does not let the focus leave the field.
            Dim f As PIcking_BO.frmUtilizadores = AbreUtilizador(main, "")
            Dim vazio As New ComponentModel.CancelEventArgs()
            Evento(f, "tb_Codigo_Validating", vazio)
            Xunit.Assert.True(vazio.Cancel)

            ' New user: code, name, password and warehouses.
            Ctl(f, "tb_Codigo").Text = "U1"
            Evento(f, "tb_Codigo_Validating", New ComponentModel.CancelEventArgs())
            Ctl(f, "Tb_Nome").Text = "Ana"
            Ctl(f, "Tb_Password").Text = "pw"
            Marca(Ctl(f, "CheckedListBox_Armazens"), "A1")
            Marca(Ctl(f, "CheckedListBox_ArmazensVirtuais"), "AV")
            ' Confirma saves the user with its warehouses and closes the screen.
            Evento(f, "CmdConfirma_Click")
            Xunit.Assert.True(f.IsDisposed)
            ' A login check finds the user by its password and does not hand the password back.
            Dim login As Data.DataTable = New PIcking_BO.cl_Utilizadores().ValidaPassword("U1", "pw")
            Xunit.Assert.Equal(1, login.Rows.Count)
            Xunit.Assert.False(login.Columns.Contains("Password"))

            ' Reloaded: its operations/options tree; tick operation 10 with its option, add a mapping.
            f = AbreUtilizador(main, "U1")
            Xunit.Assert.Equal("Ana", Ctl(f, "Tb_Nome").Text)
            Xunit.Assert.True(Marcado(Ctl(f, "CheckedListBox_Armazens"), "A1"))
            Xunit.Assert.False(Marcado(Ctl(f, "CheckedListBox_Armazens"), "A2"))
            Xunit.Assert.True(Marcado(Ctl(f, "CheckedListBox_ArmazensVirtuais"), "AV"))
            ' The series lists follow the document type shown (EFO: "Série 1" and "Todas").
            Xunit.Assert.Equal("Encomenda a fornecedor", Ctl(f, "Cb_OrTpdoc").Text)
            Xunit.Assert.Equal(2, Ctl(f, "Cb_OrSerie").Items.Count)
            Xunit.Assert.Equal(2, Ctl(f, "Cb_DesSerie").Items.Count)
            Dim tv As Windows.Forms.TreeView = Ctl(f, "Tv_OperacoesOpcoes")
            ' Top-level nodes are keyed "OPE" plus the operation code and their options
            ' "operation/id", so Nodes("OPE10") and Nodes("10/1") find them by key.
            Xunit.Assert.Equal(6, tv.Nodes.Count)
            Dim op10 As Windows.Forms.TreeNode = tv.Nodes("OPE10")
            Xunit.Assert.Equal(1, op10.Nodes.Count)
            op10.Checked = True
            op10.Nodes("10/1").Checked = True
            ' Choices are made by shown text, and the rule keeps codes: "Encomenda de cliente"
            ' becomes ECL, "Guia de remessa" GR, "Série 2" 2 and "Loja" S02.
            Escolhe(Ctl(f, "cb_Operacoes"), "Expedição para cliente")
            Escolhe(Ctl(f, "Cb_OrTpdoc"), "Encomenda de cliente")
            Escolhe(Ctl(f, "Cb_DesTpDoc"), "Guia de remessa")
            Escolhe(Ctl(f, "Cb_DesSerie"), "Série 2")
            Escolhe(Ctl(f, "Cb_DesSector"), "Loja")
            ' Ticking Ch_Ctb gives CTB "1"; Finaliza, left alone, stays "0".
            CType(Ctl(f, "Ch_Ctb"), Windows.Forms.CheckBox).Checked = True
            ' Adds the mapping to Grid_next; Confirma then saves it with the ticked operation and
            ' option.
            Evento(f, "Bt_AddDoc_Click")
            Evento(f, "CmdConfirma_Click")

            f = AbreUtilizador(main, "U1")
            tv = Ctl(f, "Tv_OperacoesOpcoes")
            Xunit.Assert.True(tv.Nodes("OPE10").Checked)
            Xunit.Assert.True(tv.Nodes("OPE10").Nodes("10/1").Checked)
            ' OPE20 was never ticked, so only the ticked operation was saved as a right.
            Xunit.Assert.False(tv.Nodes("OPE20").Checked)
            ' Cast through Object so DataSource is read late-bound and used as the grid's
            ' DataTable.
            Dim docs As Data.DataTable = CType(Ctl(f, "Grid_next"), Object).DataSource
            Xunit.Assert.Equal(1, docs.Rows.Count)
            Dim d As Data.DataRow = docs.Rows(0)
            ' Or-Sector S01 was never chosen, so it is the screen's default origin sector.
            Xunit.Assert.Equal({"Expedição para cliente", "S01", "ECL", "S02", "GR", "2", "1", "0"},
                               {d("Operacao"), d("Or-Sector"), d("Or-TpDoc"), d("De-Sector"), d("De-TpDoc"), d("De-Serie"), d("CTB"), d("Finaliza")}.Select(Function(o) o.ToString).ToArray)

            ' Anular, confirmed: the user and all its rights are gone.
            Responde(Sub(box) box.DialogResult = Windows.Forms.DialogResult.Yes)
            Evento(f, "CmdAnular_Click")
            Xunit.Assert.True(f.IsDisposed)
        End Using
        ' Each of the six tables holding a user's data must be empty, since U1 was the only user
        ' with rows.
        For Each t As String In {"Utilizadores", "UtilizadoresArmazens", "UtilizadoresArmazensVirtuais", "UtilizadoresOperacoes", "UserOperOpcoes", "OperacoesDocumentos"}
            Xunit.Assert.Equal(0, Conta(cs, "isiPicking5_" & t))
        Next
    End Sub

    <Xunit.Fact>
    Public Sub Utilizadores_NovoAcrescentaDocumentosOuAvisa()
        Dim cat As String = SqlStandIn.NewCatalog()
        Dim cs As String = SqlStandIn.ConnectionString(cat)
        Using main As New PIcking_BO.FrmMain(cs, Ini(cat))
            main.Show()
            ' A new user gets a document rule added before its first save.
            Dim f As PIcking_BO.frmUtilizadores = AbreUtilizador(main, "U2")
            Ctl(f, "Tb_Nome").Text = "Rui"
            Escolhe(Ctl(f, "cb_Operacoes"), "Expedição para cliente")
            Escolhe(Ctl(f, "Cb_OrTpdoc"), "Encomenda de cliente")
            Escolhe(Ctl(f, "Cb_DesTpDoc"), "Guia de remessa")
            Dim avisos As Integer = 0
            ' One timer serves both adds: the first shows no box, so the count stays 0 and the
            ' timer keeps polling until the second add's warning, which it counts and closes with
            ' OK.
            Responde(Sub(box)
                         avisos += 1
                         box.DialogResult = Windows.Forms.DialogResult.OK
                     End Sub)
            Evento(f, "Bt_AddDoc_Click")
            Xunit.Assert.Equal(0, avisos)
            ' With no series chosen the rule is not added, and the user is told.
            CType(Ctl(f, "Cb_OrSerie"), Windows.Forms.ComboBox).SelectedIndex = -1
            Evento(f, "Bt_AddDoc_Click")
            Xunit.Assert.Equal(1, avisos)
            Evento(f, "CmdConfirma_Click")
            Xunit.Assert.True(f.IsDisposed)
        End Using
        ' Single requires exactly one saved rule, with ECL as its origin type, so the refused add
        ' wrote nothing.
        Xunit.Assert.Equal("ECL", SqlStandIn.Query(cs, "SELECT Or_TpDoc FROM isiPicking5_OperacoesDocumentos WHERE CodUtil = N'U2'").Rows.Cast(Of Data.DataRow).Single()(0))
    End Sub

    <Xunit.Fact>
    Public Sub Utilizadores_DocumentosGravadosFicamSeARegraNovaFalha()
        Dim cat As String = SqlStandIn.NewCatalog()
        Dim cs As String = SqlStandIn.ConnectionString(cat)
        ' One rule for U1 already saved, with destination series 2.
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_OperacoesDocumentos (CodUtil, CodOper, Or_Sector, Or_TpDoc, Or_SERIE, De_Sector, De_TpDoc, De_SERIE, CTB, Imprime, Finaliza) VALUES (N'U1', 20, N'*', N'ECL', N'0', N'S02', N'GR', N'2', 1, 0, 0)")
        Using main As New PIcking_BO.FrmMain(cs, Ini(cat))
            Dim u As New PIcking_BO.cl_Utilizadores
            Dim dt As Data.DataTable = u.DocNext_Get("U1")
            ' A second rule that cannot be written (no destination series): the saved rule stays.
            dt.Rows.Add(Nothing, "U1", Nothing, "*", "ECL", "0", "S02", "GR", DBNull.Value, 0, 0, 0, 20)
            ' The Catch lets the check below run whether DocNext_Put returns or throws: the saved
            ' rule must be there either way.
            Try
                u.DocNext_Put(dt, "U1")
            Catch
            End Try
        End Using
        Xunit.Assert.Equal(1, Conta(cs, "isiPicking5_OperacoesDocumentos", "CodUtil = N'U1' AND De_SERIE = N'2'"))
    End Sub

    <Xunit.Fact>
    Public Sub Utilizadores_DuplicaCopiaOsArmazensComoEstao()
        Dim cat As String = SqlStandIn.NewCatalog()
        Dim cs As String = SqlStandIn.ConnectionString(cat)
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_Utilizadores (CodUtil, Nome, Password) VALUES (N'A', N'Um', N'pw')")
        ' User A may use A1 (Valor 1) but not A2 (Valor 0); the virtual warehouse is closed too.
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_UtilizadoresArmazens (CodUtil, Codigo, Valor) VALUES (N'A', N'A1', 1), (N'A', N'A2', 0)")
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_UtilizadoresArmazensVirtuais (CodUtil, Codigo, Valor) VALUES (N'A', N'AV', 0)")
        Using main As New PIcking_BO.FrmMain(cs, Ini(cat))
            Xunit.Assert.True(New PIcking_BO.cl_Utilizadores().Duplica("A", "B"))
        End Using
        ' Warehouses that A may not use stay closed to the copy.
        Xunit.Assert.Equal({"A1=1", "A2=0"}, SqlStandIn.Query(cs, "SELECT Codigo, Valor FROM isiPicking5_UtilizadoresArmazens WHERE CodUtil = N'B' ORDER BY Codigo").Rows.Cast(Of Data.DataRow).Select(Function(r) r(0).ToString & "=" & r(1).ToString).ToArray)
        Xunit.Assert.Equal("0", SqlStandIn.Query(cs, "SELECT Valor FROM isiPicking5_UtilizadoresArmazensVirtuais WHERE CodUtil = N'B'").Rows.Cast(Of Data.DataRow).Single()(0).ToString)
    End Sub

    <Xunit.Fact>
    Public Sub Utilizadores_ListaEscolheOuDesiste()
        Dim cat As String = SqlStandIn.NewCatalog()
        Dim cs As String = SqlStandIn.ConnectionString(cat)
        ' The users sort as A then B, so row index 1 of the pick list is B.
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_Utilizadores (CodUtil, Nome, Password) VALUES (N'A', N'Um', N''), (N'B', N'Dois', N'')")
        Using main As New PIcking_BO.FrmMain(cs, Ini(cat))
            main.Show()
            Dim f As PIcking_BO.frmUtilizadores = AbreUtilizador(main, "")
            ' "..." with a user picked puts its code in the field; cancelled, it leaves the field as it was.
            Responde(Sub(box)
                         ' The pick list is a modal form with grid Grelha and buttons CmdOk and
                         ' CmdCancelar; choosing row 1 and OK puts B's code in the field.
                         Dim g As Windows.Forms.DataGridView = Ctl(box, "Grelha")
                         g.CurrentCell = g.Rows(1).Cells(0)
                         CType(Ctl(box, "CmdOk"), Windows.Forms.Button).PerformClick()
                     End Sub)
            Evento(f, "bt_Lista_Click")
            Xunit.Assert.Equal("B", Ctl(f, "tb_Codigo").Text)
            Responde(Sub(box) CType(Ctl(box, "CmdCancelar"), Windows.Forms.Button).PerformClick())
            ' Cancelling the list leaves the field at B, the value set by the previous pick.
            Evento(f, "bt_Lista_Click")
            Xunit.Assert.Equal("B", Ctl(f, "tb_Codigo").Text)
            Responde(Sub(box) CType(Ctl(box, "CmdCancelar"), Windows.Forms.Button).PerformClick())
            ' Called directly and cancelled, the list returns an empty string.
            Xunit.Assert.Equal("", New PIcking_BO.cl_Listas().Utilizadores)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub Impressoras_InsereAlteraApaga()
        Dim cs As String = SqlStandIn.ConnectionString(SqlStandIn.NewCatalog())
        Dim imp As New PIcking_BO.Impressoras With {.Coneccao = cs}
        ' With a code, Escrever inserts; a second insert with code 7 is refused and returns False.
        Xunit.Assert.True(imp.Escrever("7", "Zebra", "127.0.0.1", "9100"))
        Xunit.Assert.False(imp.Escrever("7", "Outra", "127.0.0.1", "9100"))   ' code already used
        Xunit.Assert.True(imp.CodigoJaExiste("7"))
        Xunit.Assert.False(imp.CodigoJaExiste("8"))

        ' With Id set and an empty code, Escrever updates printer 7, and Ler reads back that
        ' record.
        imp.Id = "7"
        Xunit.Assert.True(imp.Escrever("", "Zebra 2", "127.0.0.1", "9200"))
        Dim dt As Data.DataTable = imp.Ler()
        Xunit.Assert.Equal({"Zebra 2", "9200"}, {dt.Rows(0)("Nome").ToString, dt.Rows(0)("Porta").ToString})
        Xunit.Assert.Equal(1, imp.Lista().Rows.Count)

        ' A label that uses printer 7 blocks deletion; once it is removed PodeApagar allows it,
        ' and Apagar deletes the printer held in Id.
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_Etiquetas (Etiq_Cod, Imp_Cod) VALUES (1, 7)")
        Xunit.Assert.False(imp.PodeApagar("7"))
        SqlStandIn.Query(cs, "DELETE FROM isiPicking5_Etiquetas")
        Xunit.Assert.True(imp.PodeApagar("7"))
        Xunit.Assert.True(imp.Apagar())
        Xunit.Assert.Equal(0, imp.Lista().Rows.Count)
    End Sub

    <Xunit.Fact>
    Public Sub Log_ListaELimpa()
        Dim cs As String = SqlStandIn.ConnectionString(SqlStandIn.NewCatalog())
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_Terminais (Id, Nome) VALUES (3, N'PDA 3')")
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_Log (Tipo, DataHora, Terminal, Mensagem) VALUES (1, '2026-01-01 10:00:00', 3, N'velha')")
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_Log (Tipo, DataHora, Terminal, Mensagem) VALUES (2, '2026-02-01 10:00:00', 3, N'nova')")
        Dim log As New PIcking_BO.Log With {.Coneccao = cs}
        Dim dt As Data.DataTable = log.Lista()
        ' Newest entry first; Terminal shows the name from isiPicking5_Terminais, not the id 3
        ' stored in the log.
        Xunit.Assert.Equal({"nova", "velha"}, dt.Rows.Cast(Of Data.DataRow).Select(Function(r) r("Mensagem").ToString).ToArray)
        Xunit.Assert.Equal("PDA 3", dt.Rows(0)("Terminal"))

        ' Limpar deletes the entries and writes one of its own, so the list then has exactly one
        ' row.
        Xunit.Assert.True(log.Limpar())
        dt = log.Lista()
        Xunit.Assert.Equal(1, dt.Rows.Count)
        Xunit.Assert.Equal("Limpeza do Log pelo backoffice", dt.Rows(0)("Mensagem"))
    End Sub

    <Xunit.Fact>
    Public Sub Picagens_ListaFechaEApaga()
        Dim cs As String = SqlStandIn.ConnectionString(SqlStandIn.NewCatalog())
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_Terminais (Id, Nome) VALUES (1, N'PDA 1')")
        SqlStandIn.Query(cs, "INSERT INTO isiPicking5_Utilizadores (CodUtil, Nome, Password) VALUES (N'U', N'Rui', N'')")
        SqlStandIn.Query(cs, "CREATE TABLE isi_LOG_Rateio_Artigos (Id int NOT NULL PRIMARY KEY, Estado int NULL)")
        SqlStandIn.Query(cs, "INSERT INTO isi_LOG_Rateio_Artigos (Id, Estado) VALUES (55, 1)")
        For Each p As String() In {New String() {"P1", "20", "2", "C001"}, New String() {"P2", "40", "4", "A2"}}
            ' Each picking gets a header, one line, one lot and one document key, so deletions can
            ' be checked per table; P1 is operation 20 with Tpterc 2, P2 operation 40 with Tpterc
            ' 4.
            SqlStandIn.Query(cs, "INSERT INTO isiPicking5_DocCab (Pic_Id, CodOper, Estado, DataHora, Terminal, CodUtil, Tpterc, Terceiro) VALUES (@p, @op, 0, GETDATE(), 1, N'U', @tp, @t)", "@p", p(0), "@op", CInt(p(1)), "@tp", CInt(p(2)), "@t", p(3))
            SqlStandIn.Query(cs, "INSERT INTO isiPicking5_DocLin (Pic_Id, KeyDoc, Artigo, Nome, Qtd_Pic, Qtd_Nec, Armazem, NumLinha, rateio_LinId) VALUES (@p, N'ECL 1/1', N'ART1', N'Artigo', 1, 2, N'A1', 1, 55)", "@p", p(0))
            SqlStandIn.Query(cs, "INSERT INTO isiPicking5_DocLotesSerie (Pic_Id, Linha_Id, NossoLote, Qtd) VALUES (@p, 1, N'L1', 1)", "@p", p(0))
            SqlStandIn.Query(cs, "INSERT INTO isiPicking5_KeyPic_KeyDoc (Pic_Id, KeyDoc) VALUES (@p, N'ECL 1/1')", "@p", p(0))
        Next
        Dim pic As New PIcking_BO.Picagens With {.Coneccao = cs}
        Dim cab As Data.DataTable = pic.GetPicagensCab()
        Xunit.Assert.Equal(2, cab.Rows.Count)
        Dim p2 As Data.DataRow = cab.Select("Id = 'P2'")(0)
        ' For P2, operation 40 shows as "Rateio" and Tpterc 4 as "Armazém loja", with user and
        ' terminal names joined in.
        Xunit.Assert.Equal({"Rateio", "Armazém loja", "Rui", "PDA 1"}, {p2("Operação"), p2("Destino"), p2("Utilizador"), p2("Terminal")}.Select(Function(o) o.ToString).ToArray)
        Xunit.Assert.Equal(2, pic.GetPicagensLin().Rows.Count)

        ' Fechar drops P1 from the header list and appends its note to Observacoes, keeping its
        ' rows.
        Xunit.Assert.True(pic.Fechar("P1"))
        Xunit.Assert.Equal(1, pic.GetPicagensCab().Rows.Count)
        Xunit.Assert.EndsWith("Fechado pelo Backoffice.", SqlStandIn.Query(cs, "SELECT Observacoes FROM isiPicking5_DocCab WHERE Pic_Id = N'P1'").Rows(0)(0).ToString)

        ' Deleting a rateio (40) picking frees its distribution lines again.
        Xunit.Assert.True(pic.Apagar("P2", 40))
        Xunit.Assert.Equal(0, CInt(SqlStandIn.Query(cs, "SELECT Estado FROM isi_LOG_Rateio_Artigos WHERE Id = 55").Rows(0)(0)))
        For Each t As String In {"DocCab", "DocLin", "DocLotesSerie", "KeyPic_KeyDoc"}
            Xunit.Assert.Equal(0, Conta(cs, "isiPicking5_" & t, "Pic_Id = N'P2'"))
            Xunit.Assert.Equal(1, Conta(cs, "isiPicking5_" & t, "Pic_Id = N'P1'"))
        Next
        ' The list is now empty: P1 is closed and P2 deleted.
        Xunit.Assert.Equal(0, pic.GetPicagensCab().Rows.Count)

        ' Without its tables the deletion reports failure.
        Dim semTabelas As New PIcking_BO.Picagens With {.Coneccao = SqlStandIn.ConnectionString(SqlStandIn.NewCatalog(False))}
        ' In a catalog without picking tables, Apagar returns False.
        Xunit.Assert.False(semTabelas.Apagar("P1", 20))
    End Sub

End Class
