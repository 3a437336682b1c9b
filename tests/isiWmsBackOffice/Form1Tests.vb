''' <summary>
''' Form1's jobs behind the licence check (which always refuses): Form1 is built, its Load and Shown
''' handlers are left out (NovoForm1) and its own handlers are called.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' Form1 built behind the licence check: its Load (licence, menu) and Shown (connection) handlers are
    ''' detached, and the steps after the check are run here: INI path, a licence object that was never
    ''' accepted (empty modules), the command menu. The form is then shown.
    ''' </summary>
    Private Shared Function NovoForm1(ini As String) As isiWmsBackOffice.Form1
        ' The constructor alone runs none of the Load or Shown work.
        Dim f As New isiWmsBackOffice.Form1()
        For Each ev As String In {"Load", "Shown"}
            ' A delegate built from the same target and private method equals the one the form
            ' attached. RemoveEventHandler can therefore detach it, and Show then skips the
            ' licence and connection steps.
            Dim h As [Delegate] = [Delegate].CreateDelegate(GetType(EventHandler), f, GetType(isiWmsBackOffice.Form1).GetMethod("Form1_" & ev, Todos))
            GetType(Form).GetEvent(ev).RemoveEventHandler(f, h)
        Next
        ' These private fields must be set before ComandosBuild builds the menu, because that code
        ' runs without Load.
        DefineCampo(f, "mConfigPathAndName", ini)
        DefineCampo(f, "mLic", New Geral.Licenca())
        Chama(f, "ComandosBuild")
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub Connection_ValidIniGoesThroughCreatesTheSystemTablesAndTitlesOnce()
        Dim cat As String = SqlStandIn.NewCatalog(False)
        ' The INI points at a fresh, valid catalog.
        Dim f As isiWmsBackOffice.Form1 = NovoForm1(NovoIni(cat))
        Using r As New RespostasModais()
            ' Runs the connection work: read the INI, connect, create the system tables and set
            ' the title.
            Chama(f, "OnDataBaseChanged")
            ' A database change from the embedded 6.1 screen runs the same work again.
            Chama(f, "frmSqlServer_DatabaseChanged")
            ' No message box appeared across both runs.
            Assert.Empty(r.Mensagens)
        End Using
        Assert.Equal(cat, HelpDb.DbDataBase)
        Assert.Equal(SqlStandIn.Server, HelpDb.DbServer)
        Assert.True(HelpDb.ServiceOperationExists())
        ' The title carries the server and catalog once, even after the second run.
        Assert.Equal("LorveNo-Gestão de Armazens  [ " & SqlStandIn.Server & " - " & cat & " ]", f.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub Connection_WrongIniShowsTheMessageAndTheLoginDialogUntilAValidOneIsSaved()
        Dim cat As String = SqlStandIn.NewCatalog(False)
        Dim ini As String = NovoIni("NaoExiste")
        Dim f As isiWmsBackOffice.Form1 = NovoForm1(ini)
        ' Message boxes are answered OK. The login dialog gets the valid catalog and is saved.
        Using r As New RespostasModais() With {.Basedados = cat, .RespostaMensagem = DialogResult.OK}
            Chama(f, "OnDataBaseChanged")
            ' Exactly one error message, holding the server's text for the missing catalog.
            Assert.Equal(1, r.Mensagens.Count)
            Assert.Contains("Cannot open database ""NaoExiste""", r.Mensagens(0))
            ' The login dialog opened exactly once, because the catalog it saved connected.
            Assert.Equal({"Login"}, r.Dialogos.ToArray())
        End Using
        ' The dialog saved the valid catalog into the INI, and HelpDb now uses it.
        Assert.Equal(cat, New IniFile(ini).Read("Basedados", "Ligação"))
        Assert.Equal(cat, HelpDb.DbDataBase)
        Assert.EndsWith(cat & " ]", f.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub Menu_EveryCommandOpensItsScreen()
        ' The screens read tables that must already be in this catalog.
        Dim cat As String = SqlStandIn.NewCatalog(True)
        Dim f As isiWmsBackOffice.Form1 = NovoForm1(NovoIni(cat))
        ' Maps each command id to the screen type that should be docked in pnlBody.
        Dim esperado As New Dictionary(Of String, String) From {
            {"5.1", "FrmViewInventarios"}, {"5.2", "FrmInvContagens"}, {"5.3", "FrmViewNaoContados"}, {"5.4", "FrmViewPreparacoes"},
            {"5.5", "FrmEditContagensManuais"}, {"5.6", "FrmAnaliseContagens"}, {"6.1", "FrmConfigSqlServer"}, {"6.2", "FrmConfigApi100C"},
            {"6.3", "FrmEditParametros"}, {"6.4", "FrmMain"}, {"7.1", "FrmViewOperacoes"}, {"7.2", "FrmViewLeituras"}}
        Dim abertos As New List(Of String)
        Dim pnlBody As Panel = Ctl(Of Panel)(f, "pnlBody")
        Dim pnlSub As Panel = Ctl(Of Panel)(f, "pnlSubCommands")
        Using r As New RespostasModais()
            Chama(f, "OnDataBaseChanged")
            For Each main As Syncfusion.Windows.Forms.ButtonAdv In Ctl(Of Panel)(f, "pnlCommands").Controls.Cast(Of Control).ToList()
                ' Each main button opens the sub-command panel and leaves the body empty.
                Chama(f, "ComandoButtonAdv1_Click", main, EventArgs.Empty)
                Assert.True(pnlSub.Visible)
                Assert.Equal(0, pnlBody.Controls.Count)
                ' btBase is left out. Every other button in the panel is a sub-command.
                For Each bt As Syncfusion.Windows.Forms.ButtonAdv In pnlSub.Controls.Cast(Of Control).Where(Function(c) c.Name <> "btBase").ToList()
                    Chama(f, "SubComandoButtonAdv_Click", bt, EventArgs.Empty)
                    ' The button's Tag holds its command id.
                    Dim id As String = bt.Tag.ToString()
                    abertos.Add(id)
                    ' 992 opens a separate window, held in a field, instead of docking a screen.
                    If id = "992" Then
                        Assert.True(CType(Campo(f, "frmPesqDoc100c"), Form).Visible)
                    Else
                        Assert.Equal(esperado(id), pnlBody.Controls(0).GetType().Name)
                        Assert.Equal(DockStyle.Fill, pnlBody.Controls(0).Dock)
                    End If
                    ' Lets pending messages run, including the modal-answering timer.
                    Application.DoEvents()
                Next
            Next
            Assert.Empty(r.Mensagens)
        End Using
        ' Sorting both lists checks that every expected id and 992 were each opened exactly once.
        Assert.Equal(esperado.Keys.Concat({"992"}).OrderBy(Function(k) k), abertos.OrderBy(Function(k) k))
        f.Close()
    End Sub

    <Fact>
    Public Sub Export_AnyScreensGridGoesToAnXlsFile()
        Dim cat As String = SqlStandIn.NewCatalog(False)
        Dim f As isiWmsBackOffice.Form1 = NovoForm1(NovoIni(cat))
        Dim xls As String = IO.Path.Combine(IO.Path.GetTempPath(), "backoffice_" & Guid.NewGuid().ToString("N") & ".xls")
        Using r As New RespostasModais() With {.Ficheiro = xls}
            Chama(f, "OnDataBaseChanged")
            ' A row whose text must appear in the exported file.
            HelpDb.ServiceOperationsInsert(143, "PIC-9", "PIC-9")
            ' Docks the operations screen, so its export button can be clicked.
            Chama(f, "OnComandoSelected", "7.1")
            ' The helper types the xls path into the save dialog and presses Save. It then answers
            ' the question about opening the file with No.
            Clica(Ctl(Of Panel)(f, "pnlBody").Controls(0), "BtExportar_Click")
            Assert.Equal({"Pretende consultar o ficheiro xls?"}, r.Mensagens.ToArray())
        End Using
        Using fs As New IO.FileStream(xls, IO.FileMode.Open, IO.FileAccess.Read)
            ' Reads the file as a legacy xls workbook and collects the text of every cell on the
            ' first sheet.
            Dim sheet = New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0)
            Dim textos As New List(Of String)
            For i As Integer = sheet.FirstRowNum To sheet.LastRowNum
                For Each c In sheet.GetRow(i).Cells
                    textos.Add(c.ToString())
                Next
            Next
            Assert.Contains("PIC-9", textos)
        End Using
        f.Close()
    End Sub

    <Fact>
    Public Sub Print_PreviewHasTheHeaderWithTitleAndLogoAndTheFooter()
        Dim cat As String = SqlStandIn.NewCatalog(False)
        Dim f As isiWmsBackOffice.Form1 = NovoForm1(NovoIni(cat))
        Dim logo As String = IO.Path.Combine(IO.Path.GetTempPath(), "backoffice_" & Guid.NewGuid().ToString("N") & ".png")
        ' A solid red 40x20 image serves as the logo. It is the only strong red on the page.
        Using bmp As New Bitmap(40, 20), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Red)
            bmp.Save(logo, Imaging.ImageFormat.Png)
        End Using
        Chama(f, "OnDataBaseChanged")
        Chama(f, "OnComandoSelected", "7.1")
        Dim grd = Ctl(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(Ctl(Of Panel)(f, "pnlBody"), "gridGroupingControl1")
        ' Opens a print preview of the grid with this title and logo.
        Chama(f, "frmViewOperacoes_PrintGrid", grd, "Operações", logo)

        Dim ppd As PrintPreviewDialog = Application.OpenForms.OfType(Of PrintPreviewDialog).Last()
        ' Renders pages into images instead of sending them to a printer.
        Dim previa As New Printing.PreviewPrintController()
        ppd.Document.PrintController = previa
        ppd.Document.Print()
        Using page As New Bitmap(previa.GetPreviewPageInfo()(0).Image)
            ' Scans a rectangle given as fractions of the page and returns True at the first pixel
            ' that passes the test. For example, (0, 0.3, 0, 0.1) covers the left 30% of the width
            ' and the top 10% of the height.
            Dim cor = Function(x0 As Double, x1 As Double, y0 As Double, y1 As Double, teste As Func(Of Color, Boolean)) As Boolean
                          For x As Integer = CInt(page.Width * x0) To CInt(page.Width * x1) - 1
                              For y As Integer = CInt(page.Height * y0) To CInt(page.Height * y1) - 1
                                  If teste(page.GetPixel(x, y)) Then Return True
                              Next
                          Next
                          Return False
                      End Function
            ' Header band (top 10%): dark blue rules and title at the left, the red logo in the right third.
            Assert.True(cor(0, 0.3, 0, 0.1, Function(c) c.B > 100 AndAlso c.R < 80 AndAlso c.G < 100))
            Assert.True(cor(0.6, 1, 0, 0.1, Function(c) c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60))
            ' No red appears in the left 60% of the header, so the logo sits at the right.
            Assert.False(cor(0, 0.6, 0, 0.1, Function(c) c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60))
            ' Footer band (bottom 6%): the copyright and the page count in black.
            Assert.True(cor(0.3, 0.7, 0.94, 1, Function(c) c.R < 80 AndAlso c.G < 80 AndAlso c.B < 80))
            Assert.True(cor(0.7, 1, 0.94, 1, Function(c) c.R < 80 AndAlso c.G < 80 AndAlso c.B < 80))
        End Using
        ppd.Close()
        f.Close()
    End Sub

    <Fact>
    Public Sub StatusBar_CopyrightAndIconOpenTheWebsite()
        ' An empty Basedados is enough here, because no database is used.
        Dim f As isiWmsBackOffice.Form1 = NovoForm1(NovoIni(""))
        ' The website is pointed at a script that notes each start, in place of a browser.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "backoffice_" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim script As String = IO.Path.Combine(dir, "browser.sh")
        ' Each run of the script appends one line to the log.
        IO.File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo aberto >> " & IO.Path.Combine(dir, "log") & vbLf)
        ' The script must be executable to be started in place of a browser.
        Process.Start("chmod", "+x " & script).WaitForExit()
        ' Checks the field's default before replacing it with the script path.
        Assert.Equal("http://www.lorveno.example/", Campo(f, "mWebsite"))
        DefineCampo(f, "mWebsite", script)
        For Each painel As String In {"StatusBarAdvPanel1", "StatusBarAdvPanel2"}
            ' Invokes each panel's click by reflection, one launch per panel.
            Chama(Ctl(Of Control)(f, painel), "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        Next
        Dim t As Date = Now
        ' Starts are asynchronous, so the test waits up to 10 seconds for two log lines.
        While Now < t.AddSeconds(10) AndAlso (Not IO.File.Exists(IO.Path.Combine(dir, "log")) OrElse IO.File.ReadAllLines(IO.Path.Combine(dir, "log")).Length < 2)
            Threading.Thread.Sleep(100)
        End While
        ' Two lines mean each panel started the target exactly once.
        Assert.Equal(2, IO.File.ReadAllLines(IO.Path.Combine(dir, "log")).Length)
        f.Close()
    End Sub

End Class
