' Fixtures for the tests of the inventory screens 5.2-5.6 (zenmeRel): a stand-in catalog with one open
' preparation of warehouse A1 (A001, A002, A003 not counted yet), one terminal count "C1" (A001 990,
' A002 38) and the screens embedded the way Form1 embeds them. The test class inherits these helpers.
Public Class ContagensScreensDados

    Public Class Base
        Public Catalogo As String
        Public Cs As String
        Public PrepId As Integer
    End Class

    Public Shared Function NovaBase() As Base
        Dim b As New Base
        b.Catalogo = SqlStandIn.NewCatalog()
        SqlStandIn.UseHelpDb(b.Catalogo)
        b.Cs = SqlStandIn.ConnectionString(b.Catalogo)
        ' Twice: the second run adds the columns of the later table versions.
        Dim inv As New zenmeRel.Inventarios(b.Cs, "")
        inv = New zenmeRel.Inventarios(b.Cs, "")

        zenmeRel.InvHelpDb.InventarioPrepHdrInsert(Now.ToString("yyyy-MM-dd HH:mm:ss"), "Inventário A1", "A1", 0, "", b.PrepId)
        For Each l In {New Object() {"A001", 1000, 0.05}, New Object() {"A002", 40, 4.5}, New Object() {"A003", 2, 4.5}}
            SqlStandIn.Query(b.Cs, "INSERT INTO isiPicking5_InventarioPrepLns (Header_Id, Artigo, Armazem, ArmExistencia, PrCustoMedio, ArmDataExist) VALUES (@h, @a, 'A1', @e, @p, @d)",
                "@h", b.PrepId, "@a", l(0), "@e", l(1), "@p", l(2), "@d", Now)
        Next

        SqlStandIn.Query(b.Cs, "INSERT INTO isiPicking5_DocCab (Pic_Id, Estado, Importar, DataHora, Terminal, CodUtil, TpMov, Preparacao_Id, Observacoes) VALUES ('C1', 0, 0, @d, 1, 'U1', 'I', -1, 'Contagem terminal')", "@d", Now)
        SqlStandIn.Query(b.Cs, "INSERT INTO isiPicking5_DocLin (Pic_Id, Armazem, Artigo, Nome, Unidade, Qtd_Pic, Qtd_Nec) VALUES ('C1', 'A1', 'A001', 'Parafuso inox 5mm', 'UN', 990, 1000)")
        SqlStandIn.Query(b.Cs, "INSERT INTO isiPicking5_DocLin (Pic_Id, Armazem, Artigo, Nome, Unidade, Qtd_Pic, Qtd_Nec) VALUES ('C1', 'A1', 'A002', 'Esmalte branco 1L', 'UN', 38, 40)")
        Return b
    End Function

    ''' <summary>As Form1.OnComandoSelected: TopLevel False, added to the body panel, no border, docked, visible.</summary>
    Public Shared Function Embutir(frm As System.Windows.Forms.Form, Optional modulos As String = Nothing) As System.Windows.Forms.Form
        Dim host As New System.Windows.Forms.Form With {.StartPosition = System.Windows.Forms.FormStartPosition.Manual, .Left = 0, .Top = 0, .Width = 1270, .Height = 700}
        Dim pnlBody As New System.Windows.Forms.Panel With {.Dock = System.Windows.Forms.DockStyle.Fill}
        host.Controls.Add(pnlBody)
        host.Show()
        frm.TopLevel = False
        pnlBody.Controls.Add(frm)
        frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        frm.Dock = System.Windows.Forms.DockStyle.Fill
        frm.Visible = True
        If modulos IsNot Nothing Then CallByName(frm, "ModulosLicenciados", CallType.Let, modulos)
        frm.Show()
        System.Windows.Forms.Application.DoEvents()
        Return host
    End Function

    ''' <summary>A designer control or field of the screen (Private/Friend WithEvents).</summary>
    Public Shared Function Ctl(frm As Object, nome As String) As Object
        Dim f = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public
        Dim p = frm.GetType().GetProperty(nome, f)
        If p IsNot Nothing Then Return p.GetValue(frm)
        Return frm.GetType().GetField(nome, f).GetValue(frm)
    End Function

    Public Shared Function Grelha(frm As Object) As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
        Return CType(Ctl(frm, "gridGroupingControl1"), Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)
    End Function

    Public Shared Sub Clicar(frm As Object, botao As String)
        CType(Ctl(frm, botao), System.Windows.Forms.Button).PerformClick()
    End Sub

End Class
