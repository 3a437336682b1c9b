
' Does the host's part for the Integrador service: mono-service calls OnStart/OnStop, the
' SCM would call OnCustomCommand, the Timer calls OnTimer. All of them are Protected or Private.
Public Class IntegradorServico
    Inherits ixviMex.Integrador
    Public Sub Iniciar()
        OnStart(New String() {})
    End Sub
    Public Sub Parar()
        OnStop()
    End Sub
    Public Sub Comando(n As Integer)
        OnCustomCommand(n)
    End Sub
    Public Function Privado(nome As String, ParamArray args() As Object) As Object
        Return GetType(ixviMex.Integrador).GetMethod(nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Me, args)
    End Function
    Public Sub Campo(nome As String, valor As Object)
        GetType(ixviMex.Integrador).GetField(nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Me, valor)
    End Sub
    ' One Elapsed of the service's one-minute timer.
    Public Sub Tick()
        Privado("OnTimer", Me, Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(Timers.ElapsedEventArgs)))
    End Sub
End Class

Public Class IntegradorTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp folder, named with a 32-hex-digit GUID with no hyphens.
    ''' The INI's DefaultFolder and the event log both point here, so PDFs and log files from one
    ''' test never mix with another's.
    ''' </summary>
    Private ReadOnly mPasta As String = Path.Combine(Path.GetTempPath(), "ixviMex_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The catalog is created lazily by whichever of Picking or Servico runs first, and then
    ''' shared. Pickings inserted before the service starts therefore land in the same catalog the
    ''' INI names.
    ''' </summary>
    Private mCatalogo As String
    ''' <summary>
    ''' Holds every service started through Servico, so Dispose can stop it. Services built directly
    ''' with New are not added here.
    ''' </summary>
    Private ReadOnly mServicos As New List(Of IntegradorServico)

    Public Sub New()
        ' The folder has to exist before the event log directory under it and the PDF output are
        ' written.
        Directory.CreateDirectory(mPasta)
        ' Mono's EventLog writes files there (what MONO_EVENTLOG_TYPE does for mono-service).
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(mPasta, "ev"))
    End Sub

    ''' <summary>
    ''' xUnit disposes each test-class instance after its test, so every timer started by Servico is
    ''' stopped before the next test runs.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' OnStop stops the service's timer.
        For Each s In mServicos
            s.Parar()
        Next
    End Sub

    ' Writes ixviMex.INI beside ixviMex.exe and starts the service on a fresh catalog.
    Private Function Servico(batch As String, Optional extraIni As String = "") As IntegradorServico
        ' A test may call Picking first and Servico afterwards; either order leaves one catalog in
        ' use.
        If mCatalogo Is Nothing Then mCatalogo = SqlStandIn.NewCatalog()
        ' CodeBase is a file URI. Uri.LocalPath turns it into a file system path, so the INI is
        ' written into the directory the service assembly was loaded from.
        Dim exe As String = New Uri(GetType(ixviMex.Integrador).Assembly.CodeBase).LocalPath
        ' Written as UTF-8 without a BOM, with lines joined by vbLf. The Batch value decides
        ' whether the timer does work. extraIni is appended after the print section's last key, so
        ' any keys it adds without a section header fall into that section.
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(exe), "ixviMex.INI"),
            "[Ligação]" & vbLf & "Servidor=" & SqlStandIn.Server & vbLf & "Basedados=" & mCatalogo & vbLf &
            "Utilizador=sa" & vbLf & "PassWord=sa" & vbLf &
            "[API]" & vbLf & "Empresa=EMP1" & vbLf & "Utilizador=ADMIN" & vbLf & "PassWord=segredo" & vbLf & "Modulo=M22S" & vbLf & "Batch=" & batch & vbLf &
            "[ESPL3W]" & vbLf & "Descontos-Grupos=GRP1,A" & vbLf & "Descontos-Documentos=GR,1" & vbLf &
            "[Impressão de Documentos]" & vbLf & "DefaultPrinter=Armazem01" & vbLf & "DefaultFolder=" & mPasta & vbLf &
            "ModelosFolder=/modelos" & vbLf & "CertificacaoSage=9999" & vbLf & "Modelo1=GR,,,PDF,,1" & vbLf & extraIni,
            New Text.UTF8Encoding(False))
        Dim s As New IntegradorServico()
        ' The service is added to the list before Iniciar. If starting throws, Dispose still calls
        ' Parar on it.
        mServicos.Add(s)
        s.Iniciar()
        Return s
    End Function

    Private Function Log() As String
        ' The event log path matches the MONO_EVENTLOG_TYPE value set in the constructor.
        Dim d As String = Path.Combine(mPasta, "ev")
        ' Before anything is logged the directory may not exist yet; in that case an empty string
        ' is returned so Contains and DoesNotContain assertions still work.
        If Not Directory.Exists(d) Then Return ""
        ' Every file in every subfolder is concatenated. File order is not fixed, so callers only
        ' test for the presence or absence of text.
        Return String.Join(vbLf, Directory.GetFiles(d, "*", SearchOption.AllDirectories).Select(Function(f) File.ReadAllText(f)))
    End Function

    ' A pending picking (one line of A001 for customer C001) to become an ERP document tpdoc series 1.
    Private Sub Picking(picId As String, tpdoc As String, dataHora As String)
        If mCatalogo Is Nothing Then mCatalogo = SqlStandIn.NewCatalog()
        ' The header is inserted with Estado 0 and Importar 1. DataHora is a parameter because the
        ' timer test relies on it to choose the oldest pending web picking.
        SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "INSERT INTO isiPicking5_DocCab (Pic_Id, CodOper, Estado, Importar, DataHora, Terminal, CodUtil, TpMov, Tpterc, Terceiro, DataDoc, CabDesc, De_TpDoc, De_Serie, De_Sector, Finaliza, GeraCtb, Imprimir) " &
          "VALUES (@p0, 1, 0, 1, @p1, 1, 'U1', 'S', 2, 'C001', '2026-03-15', 0, @p2, '1', 'S01', 1, 0, 1)", "@p0", picId, "@p1", dataHora, "@p2", tpdoc)
        ' The line table is left empty until this insert, which adds the single line under the
        ' same Pic_Id.
        SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "INSERT INTO isiPicking5_DocLin (Pic_Id, KeyDoc, NumLinha, LinhaRel, Ordenaca, Or_TpDoc, Armazem, Artigo, Nome, Unidade, PrecoUnitario, Qtd_Pic, Qtd_Nec, TpLinha, StockArm, CtrlStock, ArtOuDesc) " &
          "VALUES (@p0, '', 1, 0, 1, '', 'A1', 'A001', 'Parafuso inox 5mm', 'UN', 0.1, 10, 10, 1, 1000, -1, 0)", "@p0", picId)
    End Sub

    Private Function Operacoes() As DataTable
        ' Rows are ordered by Id, so the rows follow insertion order.
        Return SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "SELECT * FROM Pick5_Operations ORDER BY Id")
    End Function

    <Fact>
    Public Sub ParametrosImpressao_LeModelosEProcuraPorTipoESerie()
        ' A standalone INI is used here; the service's own INI is not involved.
        Dim p As String = Path.Combine(mPasta, "imp.ini")
        ' Worked through: Modelo1 is type FA, empty series, 1 copy. Modelo2 is FA with series " 2
        ' " and 3 copies, and matches "fa"/"2", so type matching ignores case and the series is
        ' trimmed. Modelo3 has too few fields and is left out of Modelos. Modelo7 is lowercase gr
        ' with copies "x", and yields 1 copy.
        File.WriteAllText(p, "[Impressão de Documentos]" & vbLf & "DefaultPrinter=P1" & vbLf & "DefaultFolder=/tmp/saida" & vbLf &
            "Modelo1=FA,,FA_GERAL,PRN,,1" & vbLf & "Modelo2=FA, 2 ,FA_S2,pdf,/tmp/s2,3" & vbLf &
            "Modelo3=GR,1,GR_A4,PDF" & vbLf & "Modelo7=gr,,GR_DEF,XLS,,x" & vbLf, New Text.UTF8Encoding(False))
        Dim par As New ixviMex.ParametrosImpressao()
        par.Load(New velvovoKernel2022S.IniFile(p))

        Assert.Equal("P1", par.DefaultPrinter)
        Assert.Equal({"Modelo1", "Modelo2", "Modelo7"}, par.Modelos.Select(Function(m) m.Id).ToArray())
        Assert.Equal("FA_S2", par.ProcurarModelo("fa", "2").NomeModelo)        ' exact series wins
        Assert.Equal(3, par.ProcurarModelo("FA", "2").NumeroVias)
        Assert.Equal("FA_GERAL", par.ProcurarModelo("FA", "9").NomeModelo)     ' empty series: the type's default
        Assert.Equal("GR_DEF", par.ProcurarModelo("GR", "1").NomeModelo)       ' Modelo3 has five fields: skipped
        Assert.Equal(1, par.ProcurarModelo("GR", "1").NumeroVias)
        Assert.Null(par.ProcurarModelo("GT", "1"))
    End Sub

    <Fact>
    Public Sub Arranque_LeIniLigaProviderECriaTabelaDeOperacoes()
        ' Batch=N, so only the startup steps are exercised and the timer does nothing.
        Servico("N")
        Dim l As String = Log()
        Assert.Contains("Iniciar 3/8. Configuração Terminada", l)
        Assert.Contains("Servidor=" & SqlStandIn.Server & " Base Dados=" & mCatalogo & " Utilizador=sa Password=****", l)
        Assert.Contains("Modelo1  ( TipoDocumento=GR", l)
        Assert.Contains("Iniciar 5/8. API Inicializada", l)
        Assert.Contains("Iniciar 6/8. Base de Dados Ajustada", l)
        Assert.DoesNotContain("segredo", l)
        Assert.DoesNotContain("Surgiram problemas", l)
        Assert.Equal(0, Operacoes().Rows.Count)
        ' The INI is rewritten with the same catalog, so the second start finds the operations
        ' table already created.
        Servico("N")                                                         ' second start: table already there
        Assert.DoesNotContain("Surgiram problemas", Log())
    End Sub

    <Fact>
    Public Sub Timer_ImportaEncomendaWebMaisAntigaEExportaPdf()
        ' PDA0001 has the oldest DataHora but is skipped. WEB0001 was inserted after WEB0002 yet
        ' has the earlier time, so one tick picks WEB0001 by time, not by insertion order.
        Picking("PDA0001", "GR", "2026-03-01 08:00:00")                      ' not a web order
        Picking("WEB0002", "GR", "2026-03-15 10:00:00")
        Picking("WEB0001", "GR", "2026-03-15 09:00:00")
        Dim s As IntegradorServico = Servico("S")
        ' The test drives a single Elapsed by hand instead of waiting for the timer to fire.
        s.Tick()

        Dim op As DataRow = Operacoes().Rows.Cast(Of DataRow).Single()
        Assert.Equal("WEB0001", op("ComandoTxt").ToString())
        Assert.Equal(CInt(velvovoKernel2022S.HelpDb.ServiceOperations.CONCLUIDO), CInt(op("Estado")))
        Assert.StartsWith("Estado= 0|", op("Resultado").ToString())
        Dim doc As DataRow = SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "SELECT * FROM DOCGCCAB WHERE TPDOC = 'GR'").Rows.Cast(Of DataRow).Single()
        Assert.Equal("C001", doc("TERCEIRO").ToString())
        Assert.NotEqual(0, CInt(SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "SELECT Estado FROM isiPicking5_DocCab WHERE Pic_Id = 'WEB0001'").Rows(0)(0)))
        Assert.Equal(0, CInt(SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "SELECT Estado FROM isiPicking5_DocCab WHERE Pic_Id = 'WEB0002'").Rows(0)(0)))
        ' The PDF name is built from the ERP document's type, series 1, number and year, inside
        ' DefaultFolder, which is mPasta.
        Dim pdf As String = Path.Combine(mPasta, String.Format("GR-1-{0}-{1}.PDF", doc("NNUMDOC"), doc("ANO")))
        Assert.StartsWith("%PDF", File.ReadAllText(pdf))
        Assert.Equal(2, SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "SELECT * FROM IMPRESSA WHERE UTILIZ = 'GALNELIA'").Rows.Count)   ' TPDOC GR: 2 copies
        Assert.Contains("MainDocInsert:: 2 Imprimir documento FIM OK", Log())
    End Sub

    <Fact>
    Public Sub Timer_SemEncomendaWebPendenteNaoCriaOperacao()
        Picking("PDA0001", "GR", "2026-03-01 08:00:00")
        Dim s As IntegradorServico = Servico("S")
        s.Tick()
        Assert.Equal(0, Operacoes().Rows.Count)
        Assert.Contains("Serviço em execução fim", Log())
        ' Flips the private field directly, so no restart is needed. The web picking added next
        ' must stay unimported.
        s.Campo("mBatchEnabled", "N")                                        ' Batch=N: the tick does nothing
        Picking("WEB0001", "GR", "2026-03-15 09:00:00")
        s.Tick()
        Assert.Equal(0, Operacoes().Rows.Count)
    End Sub

    <Fact>
    Public Sub Timer_ImportacaoFalhadaCancelaEMarcaErroPermanente()
        ' XX is not a document type in the catalog, so the import fails and the operation is
        ' marked as a permanent error.
        Picking("WEB0009", "XX", "2026-03-15 09:00:00")                      ' no document type XX in TPDOC
        Dim s As IntegradorServico = Servico("S")
        s.Tick()
        Dim op As DataRow = Operacoes().Rows(0)
        Assert.Equal(CInt(velvovoKernel2022S.HelpDb.ServiceOperations.ERRO_PERMANENTE), CInt(op("Estado")))
        Assert.StartsWith("Estado= 1|Mensagem= ", op("Resultado").ToString())
        Assert.Contains("XX", op("Resultado").ToString())
        Assert.Contains("MainDocInsert::Cancelamento de Importação terminou", Log())
        Assert.Equal(0, SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "SELECT * FROM DOCGCCAB WHERE TPDOC = 'XX'").Rows.Count)
    End Sub

    <Fact>
    Public Sub Comando143_ProcessaCadaOperacaoEmFila()
        Picking("WEB0001", "GR", "2026-03-15 09:00:00")
        Dim s As IntegradorServico = Servico("N")
        ' Both operations are queued before the command. WEB9999 has no picking.
        Dim idOk As Integer = velvovoKernel2022S.HelpDb.ServiceOperationsInsert(143, "WEB0001", "WEB0001")
        Dim idFalta As Integer = velvovoKernel2022S.HelpDb.ServiceOperationsInsert(143, "WEB9999", "WEB9999")
        s.Comando(143)

        Dim ops As DataTable = Operacoes()
        ' A missing picking still ends the operation as CONCLUIDO; the failure shows only in
        ' Resultado's "Estado= 1" text.
        Assert.All(ops.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(CInt(velvovoKernel2022S.HelpDb.ServiceOperations.CONCLUIDO), CInt(r("Estado"))))
        Assert.StartsWith("Estado= 0|", ops.Select("Id=" & idOk)(0)("Resultado").ToString())
        Assert.Equal("Estado= 1|Mensagem= Documento Inserir - Não existe o documento com o Id=WEB9999", ops.Select("Id=" & idFalta)(0)("Resultado").ToString())
        Assert.Equal(1, SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "SELECT * FROM DOCGCCAB WHERE TPDOC = 'GR'").Rows.Count)
        Assert.Contains("DocumentoInsert:: 2. Documentos integrados: 2", Log())

        ' The queue is empty after the first run, so the second command only logs that nothing is
        ' pending.
        s.Comando(143)                                                       ' nothing queued any more
        Assert.Contains("Documento Inserir - Não existem documentos pendentes de inserção.", Log())
    End Sub

    ' As after a start that failed before the provider was made: each import throws, yet every
    ' queued operation ends concluded with its error, and the service still stops.
    <Fact>
    Public Sub Comando143_SemProviderConcluiCadaOperacaoComErro()
        Picking("WEB0001", "GR", "2026-03-15 09:00:00")
        Picking("WEB0002", "GR", "2026-03-15 10:00:00")
        Dim s As IntegradorServico = Servico("N")
        ' Clearing the picking provider field mimics a start that never created it.
        s.Campo("mdtpPick5", Nothing)
        velvovoKernel2022S.HelpDb.ServiceOperationsInsert(143, "WEB0001", "WEB0001")
        velvovoKernel2022S.HelpDb.ServiceOperationsInsert(143, "WEB0002", "WEB0002")
        s.Comando(143)

        Assert.All(Operacoes().Rows.Cast(Of DataRow), Sub(r)
                                                          Assert.Equal(CInt(velvovoKernel2022S.HelpDb.ServiceOperations.CONCLUIDO), CInt(r("Estado")))
                                                          Assert.StartsWith("Estado= 1|Mensagem= ", r("Resultado").ToString())
                                                      End Sub)
        ' Parar must still complete and log, with the provider field empty.
        s.Parar()
        Assert.Contains("Serviço parado.", Log())
    End Sub

    <Fact>
    Public Sub OutrosComandos_AceitesOuInvalidos()
        ' Built without Iniciar and not tracked in mServicos, so Dispose never stops it.
        Dim s As New IntegradorServico()
        ' These codes, other than 143, are accepted without writing any log entry that contains
        ' "Comando".
        For Each c As Integer In {140, 141, 142, 144, 145, 146}
            s.Comando(c)
        Next
        Assert.DoesNotContain("Comando", Log())
        s.Comando(99)
        Assert.Contains("Comando inválido. Comando=99", Log())
    End Sub

    Private Function Linha(artigo As String, desconto As String) As velvovoGcoConnector2022S.VelvovoDocComLine
        Dim l As New velvovoGcoConnector2022S.VelvovoDocComLine()
        l.Artigo = artigo
        l.Desconto = desconto
        ' UseDefaultDesconto starts True, so the tests can see when the service replaces the
        ' default with a condition's discount.
        l.UseDefaultDesconto = True
        Return l
    End Function

    ''' <summary>
    ''' Builds a GR series 1 document and calls the public discount method directly. Dates use the
    ''' dd-MM-yyyy form, which selects which condition is in force.
    ''' </summary>
    Private Function Descontos(s As IntegradorServico, terceiro As String, data As String, ParamArray linhas() As velvovoGcoConnector2022S.VelvovoDocComLine) As velvovoGcoConnector2022S.VelvovoDocComercial
        Dim doc As New velvovoGcoConnector2022S.VelvovoDocComercial()
        doc.Header.TipoDocumento = "GR"
        doc.Header.Serie = "1"
        doc.Header.Terceiro = terceiro
        doc.Header.Data = data
        doc.Lines.AddRange(linhas)
        s.Esp_GALRONIX_Descontos(doc)
        Return doc
    End Function

    <Fact>
    Public Sub Descontos_CondicoesDoClienteGrupoEFamilia()
        Dim s As IntegradorServico = Servico("N")
        ' C001, group G1/family F1: its own condition gives letter B; the general B in force on the date.
        Dim doc = Descontos(s, "C001", "15-03-2026", Linha("A001", ""), Linha("A002", ""), Linha("S001", "3"))
        ' Composite "12+5" applies discounts in sequence: 100 × 0.88 × 0.95 = 83.6, so
        ' TaxaDesconto is 16.4.
        Assert.Equal("12+5", doc.Lines(0).Desconto)
        Assert.Equal(16.4, doc.Lines(0).TaxaDesconto, 6)
        Assert.False(doc.Lines(0).UseDefaultDesconto)
        Assert.Equal("", doc.Lines(1).Desconto)                              ' G2/F2: no general condition
        Assert.True(doc.Lines(1).UseDefaultDesconto)
        Assert.Equal("3", doc.Lines(2).Desconto)                             ' a line's own discount stays
        ' On the earlier date the condition in force is "10+5": 100 × 0.90 × 0.95 = 85.5, giving
        ' 14.5.
        Assert.Equal(14.5, Descontos(s, "C001", "15-06-2024", Linha("A001", "")).Lines(0).TaxaDesconto, 6)   ' "10+5"
        Assert.Equal(7, Descontos(s, "C002", "15-03-2026", Linha("A002", "")).Lines(0).TaxaDesconto, 6)      ' PERC
        Assert.Equal(velvovoKernel2022S.Result.EnumResultType.ok, doc.Res.Tipo)
    End Sub

    <Fact>
    Public Sub Descontos_LetraDoGrupoDaEmpresaSoDeAaD()
        Dim s As IntegradorServico = Servico("N")
        ' C003 has no condition of its own. Its company group GRP1 maps to a letter through the
        ' ESPL3W setting Descontos-Grupos=GRP1,A.
        SqlStandIn.Query(SqlStandIn.ConnectionString(mCatalogo), "INSERT INTO CLIENTES (CODIGO, NOME, GRUPO_EMPRESA) VALUES ('C003', 'Grupo', 'GRP1')")
        Assert.Equal("12", Descontos(s, "C003", "15-03-2026", Linha("A001", "")).Lines(0).Desconto)    ' GRP1,A
        ' Entries are separated by semicolons. The lowercase letter d is accepted and selects a
        ' different discount, "25".
        s.Campo("mEspGALRONIX_CliGrupoDescontos", "GRP0,A;GRP1,d")
        Assert.Equal("25", Descontos(s, "C003", "15-03-2026", Linha("A001", "")).Lines(0).Desconto)
        s.Campo("mEspGALRONIX_CliGrupoDescontos", "GRP1,E")                   ' not a letter A-D
        Assert.Equal("", Descontos(s, "C003", "15-03-2026", Linha("A001", "")).Lines(0).Desconto)
        s.Campo("mEspGALRONIX_CliGrupoDescontos", "GRP1")                     ' no letter: the document fails
        Assert.Equal(velvovoKernel2022S.Result.EnumResultType.erro, Descontos(s, "C003", "15-03-2026", Linha("A001", "")).Res.Tipo)
        s.Campo("mEspGALRONIX_DocumentosDescontos", "FA,1")                   ' GR,1 not listed: untouched
        Assert.Equal("", Descontos(s, "C001", "15-03-2026", Linha("A001", "")).Lines(0).Desconto)
    End Sub

    <Fact>
    Public Sub Descontos_CompostoEStringsComCaracterInvalido()
        Dim s As New IntegradorServico()
        ' Private, so it is reached through reflection. "10++5" gives the same 14.5 as "10+5",
        ' "20" is a plain 20, and a "%" or an empty string yields 0.
        Assert.Equal(14.5, CDbl(s.Privado("CalcularDescontoComposto", "10+5")), 6)
        Assert.Equal(14.5, CDbl(s.Privado("CalcularDescontoComposto", "10++5")), 6)
        Assert.Equal(20.0, CDbl(s.Privado("CalcularDescontoComposto", "20")), 6)
        Assert.Equal(0.0, CDbl(s.Privado("CalcularDescontoComposto", "10+5%")), 6)
        Assert.Equal(0.0, CDbl(s.Privado("CalcularDescontoComposto", "")), 6)
    End Sub

    <Fact>
    Public Sub Paragem_FechaProviderERegista()
        Dim s As IntegradorServico = Servico("N")
        ' Stopped here and again in Dispose; the test only checks that this first stop logs.
        s.Parar()
        Assert.Contains("Serviço parado.", Log())
    End Sub

End Class
