''' <summary>The configuration, search and diagnostics screens Form1 opens, through their own handlers.</summary>
Public Class BackOfficeScreenTests

    <Fact>
    Public Sub SqlServer_GravarSavesTheIniAndRaisesDatabaseChanged()
        Dim cat As String = SqlStandIn.NewCatalog(False)
        ' The INI starts with an empty Basedados.
        Dim ini As String = NovoIni("")
        Dim frm As New isiWmsConfigComum.FrmConfigSqlServer(ini)
        Dim raised As Integer = 0
        AddHandler frm.DatabaseChanged, Sub() raised += 1
        ' Showing the form runs its load work, which fills the text boxes from the INI.
        frm.Show()
        Assert.Equal(SqlStandIn.Server, Ctl(Of TextBox)(frm, "TxtServidor").Text)
        Ctl(Of TextBox)(frm, "TxtBasedados").Text = cat
        ' Calls the private click handler by reflection, with the form as sender.
        Clica(frm, "BtGravar_Click")

        Assert.Equal(1, raised)
        ' Saving writes the typed catalog into [Ligação], along with the server.
        Assert.Equal(cat, New IniFile(ini).Read("Basedados", "Ligação"))
        Assert.Equal(SqlStandIn.Server, New IniFile(ini).Read("Servidor", "Ligação"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub SqlServer_RefusedConnectionShowsTheServersMessageAndSavesNothing()
        ' This INI names a catalog that does not exist, so the connection on save is refused.
        Dim ini As String = NovoIni("NaoExiste")
        Dim frm As New isiWmsConfigComum.FrmConfigSqlServer(ini)
        Dim raised As Integer = 0
        AddHandler frm.DatabaseChanged, Sub() raised += 1
        frm.Show()
        ' A changed user name that must not reach the INI if the save is refused.
        Ctl(Of TextBox)(frm, "TxtUtilizador").Text = "outro"
        Clica(frm, "BtGravar_Click")

        ' The label shows the server's own login error text.
        Assert.Contains("Cannot open database ""NaoExiste""", Ctl(Of Label)(frm, "LblMensagem").Text)
        Assert.Equal(0, raised)
        ' The INI still holds the original "sa".
        Assert.Equal("sa", New IniFile(ini).Read("Utilizador", "Ligação"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Api100C_GravarWritesTheApiSectionAndRaisesConfigChanged()
        Dim ini As String = NovoIni("")
        Dim frm As New isiWmsConfigComum.FrmConfigApi100C(ini)
        Dim raised As Integer = 0
        AddHandler frm.ConfigChanged, Sub() raised += 1
        frm.Show()
        Ctl(Of TextBox)(frm, "TxtEmpresa").Text = "DEMO"
        Ctl(Of TextBox)(frm, "TxtModulo").Text = "GCP"
        Clica(frm, "BtGravar_Click")

        Assert.Equal(1, raised)
        Assert.Equal("DEMO", New IniFile(ini).Read("Empresa", "API"))
        Assert.Equal("GCP", New IniFile(ini).Read("Modulo", "API"))
        ' The [Ligação] values are left as they were when the API section is written.
        Assert.Equal("sa", New IniFile(ini).Read("PassWord", "Ligação"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Operacoes_ListsTheServiceOperationsWithTheirState()
        Dim cat As String = SqlStandIn.NewCatalog(False)
        ' Points HelpDb's shared settings at this catalog, so the HelpDb calls below work in it.
        SqlStandIn.UseHelpDb(cat)
        ' Creates the system tables that the service-operation calls write to.
        Call New isiWmsConfigComum.DbXRTLConnector(SqlStandIn.Server, cat, "sa", "sa").SysCreateTables()
        Dim id As Integer = HelpDb.ServiceOperationsInsert(143, "PIC-1", "PIC-1")
        ' Only the first operation is marked done. The second stays in the state it was inserted
        ' with.
        HelpDb.ServiceOperationUpdateStatus(id, HelpDb.ServiceOperations.CONCLUIDO, "Estado= 0|Mensagem= ok")
        HelpDb.ServiceOperationsInsert(143, "PIC-2", "PIC-2")

        Dim frm As New isiWmsDiagnosticos.FrmViewOperacoes(SqlStandIn.ConnectionString(cat))
        frm.Show()
        Dim dt As DataTable = Grelha(frm)
        Assert.Equal(2, dt.Rows.Count)
        ' PIC-2, inserted last, is listed first and shows PENDENTE. PIC-1 follows as CONCLUIDO.
        Assert.Equal("PIC-2", dt.Rows(0)("Documento"))
        Assert.Equal("PENDENTE", dt.Rows(0)("Situação"))
        Assert.Equal("CONCLUIDO", dt.Rows(1)("Situação"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Leituras_ListsTheTerminalDocumentsWithTheirLines()
        ' The inserts below rely on the isiPicking5 tables already being in this catalog.
        Dim cat As String = SqlStandIn.NewCatalog(True)
        SqlStandIn.UseHelpDb(cat)
        HelpDb.Execute("INSERT INTO isiPicking5_Terminais (Id, Nome) VALUES (1, N'Terminal 1')")
        HelpDb.Execute("INSERT INTO isiPicking5_DocCab (Pic_Id, CodOper, Estado, DataHora, Terminal, CodUtil) VALUES (N'T1-1', 20, 0, GETDATE(), 1, N'U1')")
        ' Operation 99 and terminal 7 have no matching names. The row must still appear.
        HelpDb.Execute("INSERT INTO isiPicking5_DocCab (Pic_Id, CodOper, Estado, DataHora, Terminal, CodUtil) VALUES (N'T1-0', 99, 1, '2020-01-01', 7, N'U1')")
        HelpDb.Execute("INSERT INTO isiPicking5_DocLin (Pic_Id, NumLinha, Artigo, Nome, Qtd_Pic, Qtd_Nec) VALUES (N'T1-1', 1, N'A001', N'Parafuso', 5, 10)")
        HelpDb.Execute("INSERT INTO isiPicking5_DocLin (Pic_Id, NumLinha, Artigo, Nome, Qtd_Pic, Qtd_Nec) VALUES (N'T1-1', 2, N'A002', N'Esmalte', 1, 1)")

        Dim frm As New isiWmsDiagnosticos.FrmViewLeituras(SqlStandIn.ConnectionString(cat))
        frm.Show()
        Dim dt As DataTable = Grelha(frm)
        ' Two rows come from T1-1's two lines and one from T1-0, which has no lines.
        Assert.Equal(3, dt.Rows.Count)
        Assert.Equal("T1-1", dt.Rows(0)("Id"))
        ' Operation code 20 is shown by name, and terminal 1 by its name.
        Assert.Equal("Expedição para cliente", dt.Rows(0)("Operação"))
        Assert.Equal("Terminal 1", dt.Rows(0)("Terminal"))
        Assert.Equal("A002", dt.Rows(1)("Artigo"))
        ' A document with no lines and an unknown operation and terminal is still listed.
        Assert.Equal("T1-0", dt.Rows(2)("Id"))
        Assert.Equal("Integrado", dt.Rows(2)("Estado"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub PesqDoc_FindsTheSeededDocumentByItsKeysAndCustomer()
        Dim cat As String = SqlStandIn.NewCatalog(True)
        SqlStandIn.UseHelpDb(cat)
        Dim frm As New isiWmsDiagnosticos.FrmPesqDoc100c()
        frm.Show()
        Ctl(Of TextBox)(frm, "TxtTipo").Text = "ECL"
        ' Type, year and customer narrow the search. "exemplo" is matched against the seeded
        ' customer.
        Ctl(Of TextBox)(frm, "TxtAno").Text = "2026"
        Ctl(Of TextBox)(frm, "TxtCliente").Text = "exemplo"
        Clica(frm, "BtPesquisar_Click")
        Dim dt As DataTable = Grelha(frm)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(1, CInt(dt.Rows(0)("Número")))

        ' Adding series 2 excludes the seeded document, so the grid empties.
        Ctl(Of TextBox)(frm, "TxtSerie").Text = "2"
        Clica(frm, "BtPesquisar_Click")
        Assert.Equal(0, Grelha(frm).Rows.Count)

        ' Closing only hides it, so Form1 shows the same window again.
        frm.Close()
        ' Close only hides the form, so it is not disposed. The test disposes it itself at the
        ' end.
        Assert.False(frm.IsDisposed)
        frm.Visible = True
        Assert.True(frm.Visible)
        frm.Dispose()
    End Sub

End Class
