' The inventory screens 5.2-5.6 (zenmeRel), embedded as Form1 embeds them, driven through their own buttons on
' the stand-in database. Paths that open a modal box (errors, the dates dialog of 5.4, the notes dialog) are not
' taken; 5.4's generation is reached through InventarioGerar, which its button calls after the dates dialog.
<Xunit.Collection("InvHelpDb")>
Public Class ContagensScreensTests
    Inherits ContagensScreensDados

    ''' <summary>
    ''' Count C1 is integrated into the only open preparation. Its two lines become the counted
    ''' quantities of A001 and A002. C1 then leaves the list, because its state and preparation
    ''' change.
    ''' </summary>
    <Xunit.Fact>
    Public Sub Contagens_IntegrarSomaAsContagensNaPreparacaoEMarcaAsImportadas()
        ' NovaBase creates C1 with Estado 0 and Preparacao_Id -1. Those are the values checked
        ' below as changed.
        Dim b = NovaBase()
        Dim frm As New zenmeRel.FrmInvContagens(b.Cs, "")
        ' An empty module list sets ModulosLicenciados to "", so CM is not active and manual
        ' counts take no part here.
        Dim host = Embutir(frm, "")
        Try
            ' The two records are C1's two lines. A003 has no count line.
            Xunit.Assert.Equal(2, Grelha(frm).Table.Records.Count)
            Clicar(frm, "BtIntegrar")

            ' The counted quantity is the line's Qtd_Pic (990), not its Qtd_Nec (1000).
            Xunit.Assert.Equal(990.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT Contagem FROM isiPicking5_InventarioPrepLns WHERE Artigo='A001'").Rows(0)(0)))
            Xunit.Assert.Equal(38.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT Contagem FROM isiPicking5_InventarioPrepLns WHERE Artigo='A002'").Rows(0)(0)))
            ' A003 is in no count line, so its Contagem stays NULL rather than 0. An uncounted
            ' article stays distinct from one counted at zero.
            Xunit.Assert.True(IsDBNull(SqlStandIn.Query(b.Cs, "SELECT Contagem FROM isiPicking5_InventarioPrepLns WHERE Artigo='A003'").Rows(0)(0)))
            ' After integration, C1 has Estado 1 and points at the preparation it went into.
            Xunit.Assert.Equal(1, CInt(SqlStandIn.Query(b.Cs, "SELECT Estado FROM isiPicking5_DocCab WHERE Pic_Id='C1'").Rows(0)(0)))
            Xunit.Assert.Equal(b.PrepId, CInt(SqlStandIn.Query(b.Cs, "SELECT Preparacao_Id FROM isiPicking5_DocCab WHERE Pic_Id='C1'").Rows(0)(0)))
            ' The grid is reloaded after the click, and C1 no longer appears in it.
            Xunit.Assert.Equal(0, Grelha(frm).Table.Records.Count)
        Finally
            host.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A counted article missing from the preparation is added to it; with the "CM" module a manual count of the
    ''' warehouse goes in too and is recorded as integrated, so a second integration does not count it again.
    ''' </summary>
    <Xunit.Fact>
    Public Sub Contagens_ArtigoNovoEContagemManualComModuloCM()
        Dim b = NovaBase()
        ' L001 is in count C1 but has no line in the preparation, which holds only A001 to A003.
        SqlStandIn.Query(b.Cs, "INSERT INTO isiPicking5_DocLin (Pic_Id, Armazem, Artigo, Nome, Unidade, Qtd_Pic, Qtd_Nec) VALUES ('C1', 'A1', 'L001', 'Cola em lote', 'UN', 4, 0)")
        Dim idLinha As Long
        ' This adds a manual count numbered 1 in warehouse A1 for A003, with origin MANUAL. Its
        ' quantity of 3 is the Contagem expected for A003 below.
        zenmeRel.InvHelpDb.InventarioContManuaisAddLine(1, "MANUAL", "A1", Now, 0, "Manual", "A003", "", 3, "UN", Now, 2, 0, 3, idLinha)
        Dim frm As New zenmeRel.FrmInvContagens(b.Cs, "")
        ' The module list is separated by semicolons. CM is the module that lets manual counts
        ' into the integration.
        Dim host = Embutir(frm, "GAE;CM")
        Try
            Clicar(frm, "BtIntegrar")
            Xunit.Assert.Equal(4.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT Contagem FROM isiPicking5_InventarioPrepLns WHERE Artigo='L001'").Rows(0)(0)))
            ' ArmExistencia of the added line does not come from the count line, which carries
            ' Qtd_Pic 4 and Qtd_Nec 0. The 30 is a stock figure.
            Xunit.Assert.Equal(30.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT ArmExistencia FROM isiPicking5_InventarioPrepLns WHERE Artigo='L001'").Rows(0)(0)))
            Xunit.Assert.Equal(3.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT Contagem FROM isiPicking5_InventarioPrepLns WHERE Artigo='A003'").Rows(0)(0)))
            ' The integration record for manual count 1 holds the preparation it went into. This
            ' is what keeps it out of later runs.
            Xunit.Assert.Equal(b.PrepId, CInt(SqlStandIn.Query(b.Cs, "SELECT Preparacao_Id FROM isiPicking5_InventarioContManuaisIntegracao WHERE IdContagem=1").Rows(0)(0)))

            Clicar(frm, "BtIntegrar")
            ' A003 stays at 3, not 6.
            Xunit.Assert.Equal(3.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT Contagem FROM isiPicking5_InventarioPrepLns WHERE Artigo='A003'").Rows(0)(0)))
        Finally
            host.Close()
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub NaoContados_CriarContagemFazUmaContagemManualDosArtigosSemContagem()
        Dim b = NovaBase()
        ' A002 is marked counted, so A001 and A003 are the two records the screen lists as not
        ' counted.
        SqlStandIn.Query(b.Cs, "UPDATE isiPicking5_InventarioPrepLns SET Contagem=40 WHERE Artigo='A002'")
        Dim frm As New zenmeRel.FrmViewNaoContados(b.Cs, "")
        Dim host = Embutir(frm, "")
        Try
            Xunit.Assert.Equal(2, Grelha(frm).Table.Records.Count)
            Clicar(frm, "BtCriarContagem")

            ' Both uncounted articles go into one manual count, numbered 1 because none exists
            ' yet. Each has origin NAOCONTADOS and Contagem 0, left to be filled in.
            Xunit.Assert.Equal(2, CInt(SqlStandIn.Query(b.Cs, "SELECT COUNT(*) FROM isiPicking5_InventarioContManuais WHERE Origem='NAOCONTADOS' AND IdContagem=1 AND Contagem=0").Rows(0)(0)))
            ' Existencia takes the preparation line's ArmExistencia, 1000 for A001.
            Xunit.Assert.Equal(1000.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT Existencia FROM isiPicking5_InventarioContManuais WHERE Artigo='A001'").Rows(0)(0)))
            ' NovaBase inserts the preparation lines without a unit, so the "UN" stored here is
            ' not copied from them.
            Xunit.Assert.Equal("UN", CStr(SqlStandIn.Query(b.Cs, "SELECT Unidade FROM isiPicking5_InventarioContManuais WHERE Artigo='A003'").Rows(0)(0)))
        Finally
            host.Close()
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub Preparacoes_GerarCriaODocumentoDeInventarioEFechaAPreparacao()
        Dim b = NovaBase()
        ' Every line is counted at its stock minus one, with a counting date: A001 999, A002 39,
        ' A003 1.
        SqlStandIn.Query(b.Cs, "UPDATE isiPicking5_InventarioPrepLns SET Contagem=ArmExistencia-1, DataContagem=@d", "@d", Now)
        ' A002 is then set to a fractional 4.5, to check that decimals reach the document line
        ' unrounded.
        SqlStandIn.Query(b.Cs, "UPDATE isiPicking5_InventarioPrepLns SET Contagem=4.5 WHERE Artigo='A002'")
        ' Generation needs a parameter row. II is the document type expected below.
        SqlStandIn.Query(b.Cs, "INSERT INTO isiPicking5_InventarioParam (InventarioIniTpDoc, InventarioIniSerie, InventarioIniSector, InventarioTpDoc, InventarioSerie, InventarioSector, SobraTpDoc, SobraSerie, SobraSector, QuebraTpDoc, QuebraSerie, QuebraSector, MaxLinInventario, ValorizacaoAcerto, GeraSimetricos, GeraPelaDiferenca) " &
               "VALUES ('II', 1, 'S01', 'ACE', 1, 'S01', 'ACE', 1, 'S01', 'ACS', 1, 'S01', 200, 0, 1, 0)")
        Dim frm As New zenmeRel.FrmViewPreparacoes(b.Cs, "")
        ' No module list is passed, so ModulosLicenciados is left as the screen sets it.
        Dim host = Embutir(frm)
        Try
            ' The three records are the preparation's three lines.
            Xunit.Assert.Equal(3, Grelha(frm).Table.Records.Count)
            ' The dates as BtGerar takes them from the dates dialog, shown here without its modal loop.
            Dim datas As New zenmeRel.FrmEditDataInventarios
            datas.Show()
            System.Windows.Forms.Application.DoEvents()
            ' Only the adjustment date is changed. DataZerar keeps the dialog's own default.
            Ctl(datas, "dtpAcertar").Value = New Date(2025, 11, 3)
            Dim zerar As String = datas.DataZerar, acertar As String = datas.DataAcertar
            datas.Close()
            ' InventarioGerar is not public, so it is invoked by reflection. It receives the
            ' preparation, type 0 and the two date strings, in the order BtGerar passes them.
            frm.GetType().GetMethod("InventarioGerar", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(frm, New Object() {b.PrepId, 0, zerar, acertar})

            Xunit.Assert.Equal(1, CInt(SqlStandIn.Query(b.Cs, "SELECT COUNT(*) FROM DOCGCCAB WHERE TPDOC='II'").Rows(0)(0)))
            ' There is one II document with a line for each of the three counted articles.
            Xunit.Assert.Equal(3, CInt(SqlStandIn.Query(b.Cs, "SELECT COUNT(*) FROM DOCGCLIN WHERE TPDOCUM='II'").Rows(0)(0)))
            Xunit.Assert.Equal(999.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT QUANT FROM DOCGCLIN WHERE TPDOCUM='II' AND ARTIGO='A001'").Rows(0)(0)))
            Xunit.Assert.Equal(4.5, CDbl(SqlStandIn.Query(b.Cs, "SELECT QUANT FROM DOCGCLIN WHERE TPDOCUM='II' AND ARTIGO='A002'").Rows(0)(0)))
            ' The document date is the adjustment date from the dialog. Only the date part is
            ' compared, because the stored value may carry a time.
            Xunit.Assert.Equal(New Date(2025, 11, 3), CDate(SqlStandIn.Query(b.Cs, "SELECT DATA FROM DOCGCCAB WHERE TPDOC='II'").Rows(0)(0)).Date)
            ' A set DataFecho shows the generation closed the preparation.
            Xunit.Assert.False(IsDBNull(SqlStandIn.Query(b.Cs, "SELECT DataFecho FROM isiPicking5_InventarioPrepHdr WHERE Id=@Id", "@Id", b.PrepId).Rows(0)(0)))
        Finally
            host.Close()
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub ContagensManuais_GravarAlteraAQuantidadeDaLinhaEscolhida()
        Dim b = NovaBase()
        Dim id1, id2 As Long
        ' There are two manual lines in count 1, for A001 and A003. Both start with count 0.
        zenmeRel.InvHelpDb.InventarioContManuaisAddLine(1, "NAOCONTADOS", "A1", Now, 0, "Não contados", "A001", "", 0, "UN", Now, 1000, 0, 0, id1)
        zenmeRel.InvHelpDb.InventarioContManuaisAddLine(1, "NAOCONTADOS", "A1", Now, 0, "Não contados", "A003", "", 0, "UN", Now, 2, 0, 0, id2)
        Dim frm As New zenmeRel.FrmEditContagensManuais(b.Cs, "")
        Dim host = Embutir(frm)
        Try
            Dim g = Grelha(frm)
            Xunit.Assert.Equal(2, g.Table.Records.Count)
            ' The test relies on the grid listing the lines in insert order. Record 1 is then id2,
            ' the A003 line.
            g.Table.Records(1).SetSelected(True)
            CType(Ctl(frm, "txtContagem"), System.Windows.Forms.TextBox).Text = "7"
            ' BtGravar writes the typed value into ContagemFinal of the selected line only.
            Clicar(frm, "BtGravar")

            Xunit.Assert.Equal(7.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT ContagemFinal FROM isiPicking5_InventarioContManuais WHERE Id=@Id", "@Id", id2).Rows(0)(0)))
            ' The other line keeps ContagemFinal 0.
            Xunit.Assert.Equal(0.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT ContagemFinal FROM isiPicking5_InventarioContManuais WHERE Id=@Id", "@Id", id1).Rows(0)(0)))
        Finally
            host.Close()
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub AnaliseContagens_MostraAsContagensComAExistenciaEAlteraAContagem()
        Dim b = NovaBase()
        Dim frm As New zenmeRel.FrmAnaliseContagens(b.Cs, "")
        Dim host = Embutir(frm)
        Try
            Dim g = Grelha(frm)
            Xunit.Assert.Equal(2, g.Table.Records.Count)
            ' The article is read from the record rather than assumed, so the check does not
            ' depend on grid order.
            Dim rec = g.Table.Records(0)
            Dim artigo = rec.GetValue("Artigo").ToString
            ' ExActual is the article's current EXISTENC in ARTARM for warehouse A1, read when the
            ' screen loads.
            Xunit.Assert.Equal(CDbl(SqlStandIn.Query(b.Cs, "SELECT EXISTENC FROM ARTARM WHERE ARMAZEM='A1' AND ARTIGO=@Artigo", "@Artigo", artigo).Rows(0)(0)), CDbl(rec.GetValue("ExActual")))

            rec.SetSelected(True)
            CType(Ctl(frm, "txtContagem"), System.Windows.Forms.TextBox).Text = "995"
            ' BtAlterar changes Qtd_Pic of the terminal count line itself, not the preparation.
            ' Only C1's lines exist, so the query needs no Pic_Id filter.
            Clicar(frm, "BtAlterar")
            Xunit.Assert.Equal(995.0, CDbl(SqlStandIn.Query(b.Cs, "SELECT Qtd_Pic FROM isiPicking5_DocLin WHERE Artigo=@Artigo", "@Artigo", artigo).Rows(0)(0)))
        Finally
            host.Close()
        End Try
    End Sub

End Class
