' Runs as a Windows service that imports documents from a staging table into the commercial system
' through a connector provider, and can then print the created document. OnStart reads ixviMex.INI
' from the executable's folder and sets up the provider, the shared HelpDb connection settings and
' a one-minute timer; OnStop releases them. Work reaches MainDocInsert by two paths: the timer,
' when Batch=S, takes the oldest pending WEB document, and custom command 143 works through
' operation rows left pending. Both paths hold mImportLock, so only one import uses the provider
' at a time. Before import, an optional step fills empty line discounts from customer and
' sales-condition tables and turns them into one compound rate.
Imports System.ServiceProcess
Imports System.Timers
Imports System.Resources
Imports velvovoKernel2022S
Imports velvovoGcoConnector2022S

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class Integrador
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Event log name; the constructor registers cSourceName under this log if the source does not
    ''' exist yet.
    ''' </summary>
    Private Const cLogName As String = "velvovoPick5"
    Private Const cSourceName As String = "Server Integrator"

#Region " Component Designer generated code "

    ''' <summary>
    ''' Every progress and error message of the service goes through this log, so it must have
    ''' Source and Log set before OnStart runs.
    ''' </summary>
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog

    Public Sub New()
        MyBase.New()

        ' This call is required by the Component Designer.
        InitializeComponent()

        ' Replaces the instance made in InitializeComponent and points it at cSourceName and
        ' cLogName, so entries go to the service's own log, not to the designer defaults.
        EventLog1 = New System.Diagnostics.EventLog
        ' The source is registered only once; on later starts SourceExists is true and the
        ' existing registration is reused.
        If System.Diagnostics.EventLog.SourceExists(cSourceName) = False Then
            System.Diagnostics.EventLog.CreateEventSource(cSourceName, cLogName)
        End If
        EventLog1.Source = cSourceName
        EventLog1.Log = cLogName
    End Sub

    'Service overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base class is disposed even if disposing the component
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        ' ServiceBase.Run hands these instances to the service control manager and blocks until
        ' they have all stopped.
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   Dim Service1, Service2 As New MyNewService
        '
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Integrador()}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'EventLog1
        '
        Me.EventLog1 = New System.Diagnostics.EventLog
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ServiceName = "Service1"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

#Region "Definicoes"
    ''' <summary>
    ''' Command codes that OnCustomCommand compares against. Windows passes only custom codes from
    ''' 128 to 255 to a service, and all of these lie in that range.
    ''' </summary>
    Private Enum SimpleServiceCustomCommands
        ClienteInsert = 140
        ClienteUpdate = 141
        ClienteGet = 142
        DocumentoInsert = 143
        DocumentoUpdate = 144
        DocumentoDelete = 145
        DocumentoGet = 146
    End Enum
#End Region
#Region "Variaveis"
    ''' <summary>
    ''' Raises Elapsed every 60000 ms from OnStart on; its handler is OnTimer.
    ''' </summary>
    Private mTimer As Timer
    ''' <summary>
    ''' The single provider instance shared by OnTimer, DocumentoInsert, MainDocInsert and
    ''' MainDocPrint; it stays Nothing if OnStart fails before it is created, which OnStop checks
    ''' for.
    ''' </summary>
    Private mdtpPick5 As velvovoGcoConnector2022S.IDataProvider
    Private mImporter As New syraTix.Importer
    Private mParamImp As New ParametrosImpressao
    ''' <summary>
    ''' Set by OnTimer while a tick is working, so a later tick that fires before it ends logs and
    ''' returns instead of starting a second batch.
    ''' </summary>
    Private mEmExecucao As Boolean = False
    ''' <summary>
    ''' Held by both OnTimer and the command-143 path around all provider work, so a timer tick and
    ''' a custom command never import at the same time.
    ''' </summary>
    Private ReadOnly mImportLock As New Object
    ''' <summary>
    ''' Passed to the provider as ExtraParam02 before each import; OnStart only uppercases it and
    ''' does not restrict it to S or N.
    ''' </summary>
    Private mModoInsercaoLinear As String = "N"
    Private mBatchEnabled As String = "N"
    Private mDebug As String = "N"

    ''' <summary>
    ''' Semicolon-separated list of group,letter pairs, for example "GRP1,A;GRP2,B"; read by
    ''' Esp_GALRONIXTipoDescontoFromFichaGet.
    ''' </summary>
    Private mEspGALRONIX_CliGrupoDescontos As String = String.Empty
    Private mEspGALRONIX_DocumentosDescontos As String = String.Empty

#End Region
#Region "Metodos Sobrepostos"

    ''' <summary>
    ''' All startup steps run in one Try, so a failure at any step is logged, the steps after it are
    ''' skipped, and the Finally still logs 7/8 and 8/8; the service is then reported as started
    ''' with whatever was set up before the failure.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Add code here to start your service. This method should set things
        ' in motion so your service can do its work.

        Try
            EventLog1.WriteEntry("Iniciar 1/8.", EventLogEntryType.Information)

            Dim strIni As String = String.Empty
            ' CodeBase is a file: URI, so the folder comes back with a "file:" prefix, for example
            ' "file:\C:\Svc" for an assembly in C:\Svc, which the next line strips before the INI
            ' name is appended.
            Dim strPasta = System.IO.Path.GetDirectoryName( _
System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
            strPasta = strPasta.Replace("file:\", "").Replace("file:", "")
            strIni = strPasta + "\ixviMex.INI"

            EventLog1.WriteEntry("Iniciar 2/8. Ficheiro Ini :" + strIni, EventLogEntryType.Information)
            Dim objIni As New IniFile(strIni)

            Dim BDServer As String = objIni.Read("Servidor", "Ligação")
            Dim BDDataBase As String = objIni.Read("Basedados", "Ligação")
            Dim BDUser As String = objIni.Read("Utilizador", "Ligação")
            Dim BDPassword As String = objIni.Read("PassWord", "Ligação")

            Dim XGCOEmpresa As String = objIni.Read("Empresa", "API")
            Dim XGCOPercLog As String = objIni.Read("PercursoLog", "API")
            Dim XGCOPercWin As String = objIni.Read("PercursoApp", "API")
            Dim XGCOLogin As String = objIni.Read("Utilizador", "API")
            Dim XGCOPassword As String = objIni.Read("PassWord", "API")
            Dim XGCOModulo As String = objIni.Read("Modulo", "API")

            ' [Ligação] holds the database login and [API] the provider login and options; each
            ' value read here is copied into the provider or HelpDb further on.
            mModoInsercaoLinear = objIni.Read("ModoInsercaoLinear", "API")
            mModoInsercaoLinear = mModoInsercaoLinear.ToUpper
            mBatchEnabled = objIni.Read("Batch", "API")
            mBatchEnabled = mBatchEnabled.ToUpper
            ' Any value other than "S" after uppercasing becomes "N": "s" gives "S", while "yes"
            ' or an empty key gives "N". Debug on the next lines follows the same rule.
            mBatchEnabled = IIf(mBatchEnabled = "S", mBatchEnabled, "N")
            mDebug = objIni.Read("Debug", "API")
            mDebug = mDebug.ToUpper
            mDebug = IIf(mDebug = "S", mDebug, "N")

            mEspGALRONIX_CliGrupoDescontos = objIni.Read("Descontos-Grupos", "ESPL3W")
            mEspGALRONIX_DocumentosDescontos = objIni.Read("Descontos-Documentos", "ESPL3W")

            ' Loads the default printer, folders and the per-document-type Modelo entries that
            ' MainDocPrint later looks up with ProcurarModelo.
            mParamImp.Load(objIni)

            ' Writes the loaded configuration to the event log with both passwords replaced by
            ' "****".
            Dim strConfiguracao As String = String.Format(vbCrLf + "Ligação ( Servidor={0} Base Dados={1} Utilizador={2} Password={3} )" + _
   vbCrLf + "API ( Empresa={4} Utilizador={5} Password={6} Percurso Log={7} Percurso App={8} Modulo={9} ModoInsercaoLinear={10} Batch={11} Debug={12})", BDServer, BDDataBase, BDUser, "****", _
                   XGCOEmpresa, XGCOLogin, "****", XGCOPercLog, XGCOPercWin, XGCOModulo, _
                   mModoInsercaoLinear, mBatchEnabled, mDebug)
            strConfiguracao += String.Format(vbCrLf + "Impressão Default ( DefaultPrinter={0} DefaultFolder={1} ModelosFolder={2} )", mParamImp.DefaultPrinter, mParamImp.DefaultFolder, mParamImp.ModelosFolder)
            Dim _m As Modelo
            ' One log line per configured print model, so the log shows which type and series go
            ' to which destination.
            For Each _m In mParamImp.Modelos
                strConfiguracao += String.Format(vbCrLf + " {0}  ( TipoDocumento={1} Serie={2} Modelo={3} Destino={4} Folder ou Printer={5})", _
                    _m.Id, _m.TipoDocumento, _m.Serie, _m.NomeModelo, _m.Destino, _m.PrinterOrFolder)
            Next
            strConfiguracao += String.Format(vbCrLf + "Especifico GALRONIX ( Descontos-Grupos={0} Descontos-Documentos={1} )", mEspGALRONIX_CliGrupoDescontos, mEspGALRONIX_DocumentosDescontos)

            EventLog1.WriteEntry("Iniciar 3/8. Configuração Terminada" + strConfiguracao, EventLogEntryType.Information)

            'definir intervalos de 1 minuto
            mTimer = New Timers.Timer(60000)
            ' The timer starts before the provider and database are set up; its first tick comes
            ' 60 seconds later, and it keeps ticking even if a later startup step fails.
            AddHandler mTimer.Elapsed, AddressOf OnTimer
            mTimer.Start()

            EventLog1.WriteEntry("Iniciar 4/8. Timer Inicializado", EventLogEntryType.Information)
            'inicializar provider da gco
            mdtpPick5 = mImporter.Create(syraTix.Importer.CustomerProviders.velvovoPick5)
            ' Copies both logins into the provider; MainDocPrint later reads the BD* values back
            ' from it to reach the database and the report engine.
            With mdtpPick5
                .XGCOPassword = XGCOPassword
                .XGCOLogin = XGCOLogin
                .XGCOEmpresa = XGCOEmpresa
                .XGCOPercLog = XGCOPercLog
                .XGCOPercWin = XGCOPercWin
                .BDServer = BDServer
                .BDUser = BDUser
                .BDPassword = BDPassword
                .BDDataBase = BDDataBase
                ' Only M11, M12, M22 and M22S are passed through, in upper case; for example "m22"
                ' becomes "M22" and an empty or unknown value falls back to "M11".
                If (XGCOModulo.ToUpper = "M11" Or XGCOModulo.ToUpper = "M12" Or XGCOModulo.ToUpper = "M22" Or XGCOModulo.ToUpper = "M22S") Then
                    .ExtraParam05 = XGCOModulo.ToUpper
                Else
                    .ExtraParam05 = "M11"
                End If

                ' The normalised S/N debug flag is handed to the provider in ExtraParam03.
                .ExtraParam03 = mDebug

            End With


            ' A failed connection is only logged as an error; startup goes on to the database step
            ' and later imports run against this same provider.
            Dim res As Result = mdtpPick5.ConnectionsOpen
            If res.Tipo <> Result.EnumResultType.ok Then
                EventLog1.WriteEntry("Iniciar 5/8. Importação gerou erro ao estabelecer ligações. " + res.Mensagem, EventLogEntryType.Error)
            Else
                EventLog1.WriteEntry("Iniciar 5/8. API Inicializada", EventLogEntryType.Information)
            End If



            'verificar se existe a tabela Pick5_Operations
            HelpDb.DbServer = BDServer
            ' HelpDb is set up through shared properties, so every later HelpDb call in this class
            ' uses these connection values.
            HelpDb.DbDataBase = BDDataBase
            HelpDb.DbUserId = BDUser
            HelpDb.DbPassword = BDPassword

            ' Creates the operations table that OnTimer and DocumentoInsert write their requests
            ' and results to, when it is missing.
            If Not HelpDb.ServiceOperationExists Then
                HelpDb.ServiceOperationCreate()
            End If

            EventLog1.WriteEntry("Iniciar 6/8. Base de Dados Ajustada", EventLogEntryType.Information)


        Catch ex As Exception
            ' The inner exception's message is added too, when there is one.
            Dim Msg As String = "Surgiram problemas ao Iniciar o Serviço." + vbCrLf
            Msg += ex.Message
            If Not IsNothing(ex.InnerException) Then Msg += ex.InnerException.Message
            EventLog1.WriteEntry(Msg, EventLogEntryType.Error)

        Finally
            'marcar servico em execucao
            EventLog1.WriteEntry("Iniciar 7/8. Em execução", EventLogEntryType.Information)
            ' Runs on success and on failure alike, so these two entries do not by themselves show
            ' that startup worked.
            EventLog1.WriteEntry("Iniciar 8/8. Fim", EventLogEntryType.Information)


        End Try
    End Sub
    ''' <summary>
    ''' The timer is stopped first so no new tick starts while the provider's connections are being
    ''' closed.
    ''' </summary>
    Protected Overrides Sub OnStop()
        ' Add code here to perform any tear-down necessary to stop your service.

        If Not IsNothing(mTimer) Then mTimer.Stop()
        ' OnStart may have failed before the provider was created.
        If Not IsNothing(mdtpPick5) Then
            'Fechar ligações para libertar recursos
            mdtpPick5.ConnectionsClose()
            'Libertar recursos de Importador
            mImporter.Dispose(mdtpPick5)
        End If

        ' This entry is written whether or not the provider was ever created.
        EventLog1.WriteEntry("Serviço parado.", EventLogEntryType.Information)

    End Sub
    ''' <summary>
    ''' Only command 143 does any work; the other known codes are accepted silently, and any other
    ''' code is logged as a warning.
    ''' </summary>
    Protected Overrides Sub OnCustomCommand(ByVal command As Integer)
        ' Add code here to perform short runnning functions or 
        ' to notify your service of custom events.

        ' Notice that we are processing the actions in response to our
        ' custom commands from the Control Panel in the OnCustomCommand 
        ' method (since there is no real user interface anyway).

        Dim str As String = String.Empty

        Try
            ' command is compared against the enum values, for example 143 selects
            ' DocumentoInsert.
            Select Case command
                Case SimpleServiceCustomCommands.DocumentoInsert
                    Dim res As Result
                    ' The timer imports through the same provider: one import at a time.
                    SyncLock mImportLock
                        res = DocumentoInsert()
                    End SyncLock
                    ' The result's message is logged as Information when the type is ok and as
                    ' Error otherwise, which includes an alerta result such as an empty queue.
                    EventLog1.WriteEntry(res.Mensagem, IIf(res.Tipo = Result.EnumResultType.ok, EventLogEntryType.Information, EventLogEntryType.Error))

                ' Known codes with no action: they fall out of the Select without logging.
                Case SimpleServiceCustomCommands.DocumentoUpdate

                Case SimpleServiceCustomCommands.DocumentoDelete

                Case SimpleServiceCustomCommands.DocumentoGet

                Case SimpleServiceCustomCommands.ClienteInsert

                Case SimpleServiceCustomCommands.ClienteUpdate

                Case SimpleServiceCustomCommands.ClienteGet

                ' Reached for any code that is not in SimpleServiceCustomCommands, for example
                ' 150.
                Case Else
                    str = "Comando inválido. Comando=" + command.ToString()
                    EventLog1.WriteEntry(str, EventLogEntryType.Warning)
            End Select

        Catch ex As Exception

            str = "Surgiram problemas ao executar comando do utilizador. Comando=" + command.ToString() + vbCrLf
            str += ex.Message
            If Not IsNothing(ex.InnerException) Then str += ex.InnerException.Message
            EventLog1.WriteEntry(str, EventLogEntryType.Error)

        End Try
    End Sub
    Protected Overrides Sub OnContinue()
        EventLog1.WriteEntry("Serviço recomeçado.", EventLogEntryType.Information)
    End Sub
    Protected Overrides Sub OnPause()
        EventLog1.WriteEntry("Serviço em pausa.", EventLogEntryType.Information)
    End Sub
    Protected Overrides Sub OnShutdown()
        EventLog1.WriteEntry("Serviço parado por Shutdown.", EventLogEntryType.Information)
    End Sub

#End Region
#Region "Metodos"

    ''' <summary>
    ''' Handles one timer tick: when batch mode is on, it integrates at most one staging document
    ''' per tick, records the attempt as an operation row and stores the outcome in it.
    ''' </summary>
    Private Sub OnTimer(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Dim oSignalTime As Date = e.SignalTime
        Dim msg As String = String.Empty
        Dim strResult = String.Empty

        Try
            ' With Batch other than "S" the tick does nothing at all, not even logging.
            If mBatchEnabled = "S" Then
                ' The flag is read and set without the lock, so it only stops overlapping ticks;
                ' the lock below also orders a tick against command 143.
                If mEmExecucao = True Then
                    EventLog1.WriteEntry("Serviço em execução (ainda) às " + oSignalTime.ToString, EventLogEntryType.Information)
                    Exit Sub
                Else
                    mEmExecucao = True
                End If

                EventLog1.WriteEntry("Serviço em execução inicio às " + oSignalTime.ToString, EventLogEntryType.Information)

                ' Command 143 imports through the same provider: one import at a time.
                SyncLock mImportLock
                    'verificar se existem documentos por inserir
                    Dim dt As DataTable = HelpDb.Pick5DocCabGenericGet("Estado = 0 AND Importar = 1 AND LEFT(Pic_Id,3)='WEB' AND (IntegrResultCod=0 OR IntegrResultCod IS NULL)", "DataHora")
                    ' The filter picks staging rows in Estado 0, marked for import, whose Pic_Id
                    ' starts with "WEB" and which have no non-zero result code yet, ordered by
                    ' DataHora; no row means nothing to do this tick.
                    If (dt.Rows.Count = 0) Then
                    Else
                        ' Only the first, earliest row is taken; the rest wait for later ticks.
                        Dim dr As DataRow = dt.Rows(0)
                        Dim IdtoIntegration As String = dr("Pic_Id").ToString()
                        'incluir pedido de execucao na bd
                        Dim Id As Integer = HelpDb.ServiceOperationsInsert(SimpleServiceCustomCommands.DocumentoInsert, IdtoIntegration, IdtoIntegration)
                        ' Not wrapped in its own Try: an exception here goes to the outer Catch,
                        ' which logs it and does not update the operation row inserted just above.
                        Dim res As Result = MainDocInsert(IdtoIntegration)
                        If res.Tipo = Result.EnumResultType.ok Then
                            strResult = "Estado= 0|Mensagem= " + res.Mensagem
                            'actualizar pedido como executado c/ sucesso
                            HelpDb.ServiceOperationUpdateStatus(Id, HelpDb.ServiceOperations.CONCLUIDO, strResult)
                        Else
                            ' Any non-ok outcome, including an alerta, is stored as
                            ' ERRO_PERMANENTE with "Estado= 1" in the message.
                            strResult = "Estado= 1|Mensagem= " + res.Mensagem
                            'marcar o pedido com erro. Se o erro for permanente, então nao tenta nunca mais. Se o erro ea temporario, então altera o estado para pendente e o processo tenta executar o pedido outra vez.
                            HelpDb.ServiceOperationUpdateStatus(Id, HelpDb.ServiceOperations.ERRO_PERMANENTE, strResult)
                        End If
                    End If
                End SyncLock

                ' Cleared on the normal path; the Catch clears it as well, so an exception does
                ' not block every later tick.
                mEmExecucao = False

                EventLog1.WriteEntry("Serviço em execução fim às " + Now.ToString, EventLogEntryType.Information)

            End If
        Catch ex As Exception
            ' An error here is reported as if from command 143, since the timer runs the same
            ' document-insert work.
            mEmExecucao = False
            msg = "Surgiram problemas ao executar comando do utilizador. Comando=" + CInt(SimpleServiceCustomCommands.DocumentoInsert).ToString() + vbCrLf
            msg += ex.Message
            If Not IsNothing(ex.InnerException) Then msg += ex.InnerException.Message
            EventLog1.WriteEntry(msg, EventLogEntryType.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Works through every operation row in PENDENTE state for command 143; each row's ComandoTxt
    ''' holds a Pic_Id, which is integrated through MainDocInsert, and the row then ends as
    ''' CONCLUIDO with an "Estado= 0" or "Estado= 1" message.
    ''' </summary>
    Private Function DocumentoInsert() As Result
        Dim res As New Result(Result.EnumResultType.ok, "Documento Inserir - OK" + vbCrLf)
        Dim resPick5 As String = String.Empty
        'verificar se existem documentos por inserir

        Try
            ' The rows come from the operations table checked in OnStart; the caller holds
            ' mImportLock for the whole loop.
            Dim dt As DataTable = HelpDb.ServiceOperationGet(SimpleServiceCustomCommands.DocumentoInsert, HelpDb.ServiceOperations.PENDENTE)
            ' An empty queue returns alerta, which OnCustomCommand logs as Error.
            If dt.Rows.Count = 0 Then
                res.Tipo = Result.EnumResultType.alerta
                res.Mensagem = "Documento Inserir - Não existem documentos pendentes de inserção."
            Else
                EventLog1.WriteEntry("DocumentoInsert:: 1. Documentos por integrar: " + dt.Rows.Count.ToString, EventLogEntryType.Information)
                'existe um documento a inserir. pedido pendente de execucao
                For Each dr As DataRow In dt.Rows
                    Dim Id As Integer = 0
                    ' A non-numeric Id leaves 0, and the status updates below are then made with
                    ' Id 0.
                    Integer.TryParse(dr("Id").ToString(), Id)
                    'comando para inserção do documento com o id=dr("ComandoTxt").ToString()
                    'marcar pedido em execucao
                    EventLog1.WriteEntry("DocumentoInsert:: 1.1 Marcar pedido em execução: Id " + Id.ToString(), EventLogEntryType.Information)

                    ' The row is marked EM_EXECUCAO before the work starts, so its state shows a
                    ' run in progress.
                    HelpDb.ServiceOperationUpdateStatus(Id, HelpDb.ServiceOperations.EM_EXECUCAO, "")
                    Dim PicId As String = dr("ComandoTxt").ToString()

                    ' Quotes in the Pic_Id are doubled before it goes into the filter text.
                    Dim dtDoc As DataTable = HelpDb.Pick5DocCabGenericGet("Pic_Id='" + Replace(PicId, "'", "''") + "'", "")
                    If dtDoc.Rows.Count = 0 Then
                        res.Tipo = Result.EnumResultType.erro
                        res.Mensagem = "Documento Inserir - Não existe o documento com o Id=" + PicId
                        resPick5 = "Estado= 1|Mensagem= " + res.Mensagem
                    Else
                        EventLog1.WriteEntry("DocumentoInsert:: 1.1.1 Vai integrar: PicId " + PicId, EventLogEntryType.Information)
                        ' An exception ends this operation only; the next queued ones still run.
                        Try
                            res = MainDocInsert(PicId)
                        Catch ex As Exception
                            res = New Result(Result.EnumResultType.erro, ex.Message)
                        End Try
                        ' res is overwritten per row, so the value returned at the end is the
                        ' outcome of the last row processed, not a summary of all of them.
                        If res.Tipo = Result.EnumResultType.ok Then
                            resPick5 = "Estado= 0|Mensagem= " + res.Mensagem
                        Else
                            resPick5 = "Estado= 1|Mensagem= " + res.Mensagem
                        End If
                        EventLog1.WriteEntry("DocumentoInsert:: 1.1.2 integrou: PicId " + PicId + " Resultado " + resPick5, EventLogEntryType.Information)
                    End If

                    'actualizar pedido como executado c/ sucesso
                    EventLog1.WriteEntry("DocumentoInsert:: 1.2 Marcar pedido como executado: Id " + Id.ToString(), EventLogEntryType.Information)

                    ' Marked CONCLUIDO whether the import worked or not; the outcome is only in
                    ' the "Estado= 0" or "Estado= 1" prefix of the stored message.
                    HelpDb.ServiceOperationUpdateStatus(Id, HelpDb.ServiceOperations.CONCLUIDO, resPick5)

                Next
                ' The count logged is the number of operation rows handled, not the number that
                ' succeeded.
                EventLog1.WriteEntry("DocumentoInsert:: 2. Documentos integrados: " + dt.Rows.Count.ToString, EventLogEntryType.Information)

            End If

        Catch ex As Exception

            ' Reached when reading the queue or updating a status throws; rows after the one that
            ' failed are not processed.
            res.Tipo = Result.EnumResultType.erro
            res.Mensagem = "Documento Inserir - Erro" + vbCrLf
            res.Mensagem += ex.Message
            If Not IsNothing(ex.InnerException) Then res.Mensagem += ex.InnerException.Message

        End Try

        Return res
    End Function
    ''' <summary>
    ''' Integrates one staging document: it passes the id and linear-insert mode to the provider,
    ''' then runs discounts, pre-processing, import and post-processing in that order, stopping at
    ''' the first step that sets doc.Res to non-ok, then either marks it processed and prints it, or
    ''' cancels it.
    ''' </summary>
    Private Function MainDocInsert(ByVal IdtoIntegration As String) As Result
        'cada serviço tem obrigatóriamente que ter esta função para actualizar a execução e aos serviço de notificação.
        Dim res As New Result(Result.EnumResultType.ok, "")
        Dim dt As DataTable = Nothing

        ' These two provider values are set before DocumentosParaImportar is read, so they are in
        ' place for that call.
        mdtpPick5.ExtraParam01 = IdtoIntegration
        mdtpPick5.ExtraParam02 = mModoInsercaoLinear
        dt = mdtpPick5.DocumentosParaImportar
        ' The Exit For at the end of the body means at most the first returned row is processed.
        For Each dr As DataRow In dt.Rows
            ' If this does not return ok, the document is not fetched and res keeps this result,
            ' which is logged and returned.
            res = mdtpPick5.DocumentoEmProcessamento(dr("Id").ToString)
            If (res.Tipo = Result.EnumResultType.ok) Then
                'documento para integrar
                Dim doc As VelvovoDocComercial = Nothing
                ' Each later step runs only while doc.Res stays ok, so the first failing step
                ' stops the chain and leaves its message in doc.Res.
                doc = mdtpPick5.DocumentoParaImportar(dr("Id").ToString)
                If (doc.Res.Tipo = Result.EnumResultType.ok) Then
                    'EspGALRONIX
                    If mEspGALRONIX_DocumentosDescontos.Length > 0 Then Esp_GALRONIX_Descontos(doc)
                End If
                ' The discount step above can also set doc.Res to erro, which skips pre-processing
                ' and everything after it.
                If (doc.Res.Tipo = Result.EnumResultType.ok) Then
                    'documento para integrar
                    mdtpPick5.DocumentoPreProcessar(doc)
                End If
                If (doc.Res.Tipo = Result.EnumResultType.ok) Then
                    'documento para integrar
                    mdtpPick5.DocumentoImportar(doc)
                End If
                If (doc.Res.Tipo = Result.EnumResultType.ok) Then
                    'documento para integrar
                    mdtpPick5.DocumentoPosProcessar(doc)
                End If

                ' Only a document that passed every step is marked processed; otherwise the else
                ' branch asks the provider to cancel it.
                If (doc.Res.Tipo = Result.EnumResultType.ok) Then
                    mdtpPick5.DocumentoProcessado(dr("Id").ToString)
                    ' Success message is the created key as type-series-number-year, followed by
                    ' one line per extra document in DocsCriados, in the same format.
                    res.Mensagem = doc.Header.TipoDocumento & "-" & doc.Header.Serie & "-" & doc.Header.NossoNoDocumento & "-" & doc.Header.Ano
                    If doc.DocsCriados.Count > 0 Then
                        Dim _c As VelvovoDocComKey
                        For Each _c In doc.DocsCriados
                            res.Mensagem += vbCrLf & _c.TipoDocumento & "-" & _c.Serie & "-" & _c.Numero & "-" & _c.Ano

                        Next
                    End If
                Else
                    ' The cancel outcome is only logged; the returned result still reflects the
                    ' step that failed.
                    Dim res2 As Result = mdtpPick5.DocumentoCancelarProcessamento(doc)
                    If res2.Tipo = Result.EnumResultType.ok Then
                        EventLog1.WriteEntry("MainDocInsert::Cancelamento de Importação terminou com exito.", EventLogEntryType.Information)
                    Else

                        EventLog1.WriteEntry("MainDocInsert::Cancelamento de Importação terminou com o erro:" + res2.Mensagem, EventLogEntryType.Error)
                    End If
                End If
                ' The returned result is the document's own outcome; on success the message keeps
                ' the keys built above.
                res.Tipo = doc.Res.Tipo
                ' On failure the message becomes the document's own error text; on success the key
                ' list built above is kept.
                If doc.Res.Tipo <> Result.EnumResultType.ok Then res.Mensagem = doc.Res.Mensagem
                ' Printing happens only for a successful document whose header has Imprime set; a
                ' print failure is logged but does not change res.
                If (doc.Res.Tipo = Result.EnumResultType.ok) Then
                    If doc.Header.Imprime = True Then
                        EventLog1.WriteEntry("MainDocInsert:: 2 Imprimir documento INI", EventLogEntryType.Information)
                        Dim res4 As Result = MainDocPrint(doc.Header.TipoDocumento, doc.Header.Serie, doc.Header.NossoNoDocumento, doc.Header.Ano)

                        If res4.Tipo = Result.EnumResultType.ok Then
                            EventLog1.WriteEntry("MainDocInsert:: 2 Imprimir documento FIM OK", EventLogEntryType.Information)
                            'marcar pedido como concluido
                        Else
                            EventLog1.WriteEntry("MainDocInsert:: 2 Imprimir documento FIM Erro " + res4.Mensagem, EventLogEntryType.Error)
                        End If
                    End If
                End If

            Else
                EventLog1.WriteEntry("MainDocInsert::Importação gerou erro: " + res.Mensagem, EventLogEntryType.Error)
            End If

            EventLog1.WriteEntry("MainDocInsert::Fim Importação de " + dr("Id").ToString, EventLogEntryType.Information)
            ' Ends the loop after the first row.
            Exit For

        Next

        ' No row from the provider means the id was not found, which becomes an erro result.
        If dt.Rows.Count < 1 Then
            res.Tipo = Result.EnumResultType.erro
            res.Mensagem = "Não existe o documento <" + IdtoIntegration + "> para integrar."
        End If

        Return res

    End Function

    ''' <summary>
    ''' Prints or exports one created document: it checks the document and its type exist, fills the
    ''' Impressa table with one row per copy for the fixed user in Utiliz, chooses template and
    ''' destination, and runs the report with login and parameters.
    ''' </summary>
    Private Function MainDocPrint(ByVal tpdoc As String, ByVal serie As String, ByVal numdoc As Integer, ByVal ano As Integer) As Result
        'cada serviço tem obrigatóriamente que ter esta função para actualizar a execução e aos serviço de notificação.
        Dim res As New Result(Result.EnumResultType.ok, "")
        Dim sNomeModelo As String
        Dim iNrVias As Integer = 1
        ' The same name is used to clear old Impressa rows, to mark the new ones and as the
        ' INF_UTILIZADOR report parameter.
        Dim Utiliz As String = "GALNELIA"

        Try
            'ler informacao do documento documento para imprimir hash
            HelpDb.DbServer = mdtpPick5.BDServer
            HelpDb.DbDataBase = mdtpPick5.BDDataBase
            HelpDb.DbUserId = mdtpPick5.BDUser
            HelpDb.DbPassword = mdtpPick5.BDPassword
            ' Text values have quotes doubled; numdoc and ano are integers and go into the filter
            ' as they are.
            Dim dtDoc As DataTable = HelpDb.DocGcCabGenericGet("TPDOC='" & Replace(tpdoc, "'", "''") & "' AND SERIE ='" & Replace(serie, "'", "''") & "' AND NNUMDOC=" & numdoc & " AND ANO=" & ano & " ", "")
            If (dtDoc.Rows.Count = 0) Then
                res.Tipo = Result.EnumResultType.erro
                res.Mensagem = "MainDocPrint:: Erro " + String.Format("Documento {0}-{1}-{2}-{3} Não existe.", tpdoc, serie, numdoc, ano)
                Return res
            End If

            Dim dtTPDoc As DataTable = HelpDb.TpDocGenericGet("CODIGO='" + Replace(tpdoc, "'", "''") + "' ", "")
            If (dtTPDoc.Rows.Count = 0) Then
                res.Tipo = Result.EnumResultType.erro
                res.Mensagem = "MainDocPrint:: Erro " + String.Format("Tipo de documento <{0}> não existe em tabela TPDOC.", tpdoc)
                Return res
            End If

            Dim drTPDoc As DataRow
            drTPDoc = dtTPDoc.Rows(0)
            ' Template name and copy count come from the document type's TPDOC row; missing values
            ' become an empty name and 0 copies.
            sNomeModelo = HelpDb.NotNull(drTPDoc("EMISSAO1"), "")
            iNrVias = HelpDb.NotNull(drTPDoc("NRVIAS_MODELO_1"), 0)

            'guardar parametros na tabela Impressão
            Dim _m As Modelo
            ' May return Nothing, in which case the defaults set below (printer, TPDOC template,
            ' default printer) are used unchanged.
            _m = mParamImp.ProcurarModelo(tpdoc, serie)
            Dim dr As DataRow = dtDoc.Rows(0)
            Dim Hash As String = HelpDb.NotNull(dr("HASHSIGN"), "")
            ' Takes characters 1, 11, 21 and 31 of HASHSIGN and adds a space; for
            ' "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789" that gives "AKU4 ". Characters past the end
            ' of a shorter value come out as empty.
            Hash = Mid(Hash, 1, 1) + Mid(Hash, 11, 1) + Mid(Hash, 21, 1) + Mid(Hash, 31, 1) + " "
            'limpar tabela
            HelpDb.ImpressaGenericDel("UTILIZ='" + Utiliz + "' ")
            ' New keys continue after the highest CHAVE left in the table once this user's rows
            ' are gone.
            Dim chave As Integer = 1
            Dim i As Integer

            ' Ordered by CHAVE, so the last row holds the largest key; with an empty table
            ' numbering starts after 1.
            Dim dtImp As DataTable = HelpDb.ImpressaGenericGet("", "CHAVE")
            If dtImp.Rows.Count > 0 Then
                Dim dr2 As DataRow = dtImp.Rows(dtImp.Rows.Count - 1)    'buscar ultima linha apenas para ter informacao da ultima chave inserida
                chave = HelpDb.NotNull(dr2("CHAVE"), 0)
            End If

            ' One row per copy, for example last CHAVE 57 and 2 copies insert keys 58 and 59 with
            ' copy numbers 1 and 2; 0 copies insert none.
            For i = 1 To iNrVias
                chave = chave + 1
                HelpDb.ImpressaGenericInsert(chave, Utiliz, tpdoc, ano, serie, numdoc, i, Hash)
            Next
            'preparar Crystal Reports
            Dim objCS = New Crystal2013
            ' Defaults: send to the default printer with the TPDOC template; a matching Modelo
            ' below can change them.
            objCS.Destino = Crystal2013.EnumDestino.Printer
            objCS.MapaNome = sNomeModelo
            objCS.PrinterName = mParamImp.DefaultPrinter
            ' Makes sure the template folder ends in "\" before the template name is added to it.
            objCS.MapaPercurso = IIf(Right(mParamImp.ModelosFolder, 1) = "\", mParamImp.ModelosFolder, mParamImp.ModelosFolder + "\")

            If Not IsNothing(_m) Then
                ' Only PRN, PDF and XLS, in any case, change the destination; any other value
                ' keeps the printer defaults.
                Select Case _m.Destino.ToUpper
                    Case "PRN"
                        objCS.Destino = Crystal2013.EnumDestino.Printer

                        objCS.MapaNome = IIf(_m.NomeModelo.Trim() = "", sNomeModelo, _m.NomeModelo.Trim())
                        objCS.PrinterName = IIf(_m.PrinterOrFolder.Trim = "", mParamImp.DefaultPrinter, _m.PrinterOrFolder.Trim())

                    Case "PDF"
                        objCS.Destino = Crystal2013.EnumDestino.FicheiroPDF

                        objCS.MapaNome = IIf(_m.NomeModelo.Trim() = "", sNomeModelo, _m.NomeModelo.Trim())

                        ' An empty folder in the model falls back to DefaultFolder, and a trailing
                        ' "\" is added when missing.
                        objCS.FicheiroDestino = IIf(_m.PrinterOrFolder = "", mParamImp.DefaultFolder, _m.PrinterOrFolder)
                        objCS.FicheiroDestino = IIf(Right(objCS.FicheiroDestino, 1) = "\", objCS.FicheiroDestino, objCS.FicheiroDestino + "\")
                        ' For example folder "C:\Out", type FA, series A and number 12 give
                        ' "C:\Out\FA-A-12-" plus the year and ".PDF"; the XLS branch builds the
                        ' same name with ".XLS".
                        objCS.FicheiroDestino = objCS.FicheiroDestino + String.Format("{0}-{1}-{2}-{3}.PDF", tpdoc, serie, numdoc.ToString, ano.ToString)

                    Case "XLS"
                        objCS.Destino = Crystal2013.EnumDestino.FicheiroXLS

                        objCS.MapaNome = IIf(_m.NomeModelo.Trim() = "", sNomeModelo, _m.NomeModelo.Trim())

                        objCS.FicheiroDestino = IIf(_m.PrinterOrFolder = "", mParamImp.DefaultFolder, _m.PrinterOrFolder)
                        objCS.FicheiroDestino = IIf(Right(objCS.FicheiroDestino, 1) = "\", objCS.FicheiroDestino, objCS.FicheiroDestino + "\")
                        objCS.FicheiroDestino = objCS.FicheiroDestino + String.Format("{0}-{1}-{2}-{3}.XLS", tpdoc, serie, numdoc.ToString, ano.ToString)
                End Select
            End If
            ' The report connects with the same database login the provider was given.
            objCS.SqlBaseDados = mdtpPick5.BDDataBase
            objCS.SqlPassword = mdtpPick5.BDPassword
            objCS.SqlServidor = mdtpPick5.BDServer
            objCS.SqlUser = mdtpPick5.BDUser
            'preparar parametros de impressao
            Dim tblParametros As DataTable = objCS.Parametros
            Dim rowParam As DataRow
            rowParam = tblParametros.NewRow()
            rowParam("Parametro") = "INF_ORDENA"
            rowParam("vTexto") = "-1"
            tblParametros.Rows.Add(rowParam)

            rowParam = tblParametros.NewRow()
            rowParam("Parametro") = "INF_UTILIZADOR"
            rowParam("vTexto") = Utiliz
            tblParametros.Rows.Add(rowParam)

            rowParam = tblParametros.NewRow()
            rowParam("Parametro") = "INF_LIC"
            rowParam("vNumero") = -1
            tblParametros.Rows.Add(rowParam)

            rowParam = tblParametros.NewRow()
            rowParam("Parametro") = "INF_CERTIFICATE"
            ' CertificacaoSage comes from the print settings loaded in OnStart.
            rowParam("vTexto") = " - Processado por programa certificado nº " + mParamImp.CertificacaoSage + "/AT - Sage"
            tblParametros.Rows.Add(rowParam)

            objCS.Parametros = tblParametros

            ' The report result is copied into res, so a report error reaches MainDocInsert's
            ' print log entry.
            Dim resCry As Result = objCS.ExecutaMapa()
            res.Tipo = resCry.Tipo
            res.Mensagem = resCry.Mensagem

        Catch ex As Exception

            ' Any exception while looking up data, filling Impressa or running the report becomes
            ' an erro result with its message.
            res.Tipo = Result.EnumResultType.erro
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then res.Mensagem += vbCrLf + ex.InnerException.Message
        End Try
        Return res
    End Function

    ''' <summary>
    ''' Fills discounts on lines that have none, but only for the document types and series listed
    ''' in the document-discount setting; a found discount string becomes TaxaDesconto through
    ''' CalcularDescontoComposto.
    ''' </summary>
    Public Sub Esp_GALRONIX_Descontos(ByVal doc As velvovoGcoConnector2022S.VelvovoDocComercial)
        Try
            ' Documents whose type and series are not in the list are left unchanged.
            If Esp_GALRONIXDescontosDocInteressa(doc.Header.TipoDocumento, doc.Header.Serie) Then
                For Each l As velvovoGcoConnector2022S.VelvovoDocComLine In doc.Lines


                    ' Lines that already carry a discount string keep it and their rate.
                    If l.Desconto.Length = 0 Then
                        'procurar cliente e condicoes
                        l.Desconto = Esp_GALRONIXClienteTemDesconto(doc.Header.Terceiro, l.Artigo, doc.Header.Data)

                        If l.Desconto.Length > 0 Then
                            ' For example "10+5" gives 14.5; UseDefaultDesconto is switched off
                            ' only when a discount string was found.
                            l.TaxaDesconto = CalcularDescontoComposto(l.Desconto)
                            l.UseDefaultDesconto = False
                        End If
                    End If

                Next

            End If

        Catch ex As Exception
            ' Any error from the lookups sets doc.Res to erro, which makes MainDocInsert skip the
            ' later steps and cancel the document.
            doc.Res.Tipo = Result.EnumResultType.erro
            doc.Res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then doc.Res.Mensagem += vbCrLf + ex.InnerException.Message
        End Try
    End Sub
    Private Function Esp_GALRONIXDescontosDocInteressa(ByVal tpdoc As String, ByVal serie As String) As Boolean
        Dim res As Boolean = False
        Dim cur As String = Trim(tpdoc) + "," + Trim(serie) + ";"
        ' The setting is a list like "FA,A;FA,B". It is wrapped in ";" so every pair starts and
        ' ends in one, and document FA series B looks for ";FA,B;" in ";FA,A;FA,B;". The test is a
        ' case-sensitive match of whole pairs, and only the document's values are trimmed.
        res = (InStr(";" + mEspGALRONIX_DocumentosDescontos + ";", ";" + cur) > 0)
        Return res
    End Function

    ''' <summary>
    ''' Returns the discount string for a customer and article: a customer-specific condition first,
    ''' otherwise the sales condition for the customer's letter; an empty article or an unknown
    ''' article gives an empty string.
    ''' </summary>
    Private Function Esp_GALRONIXClienteTemDesconto(ByVal terceiro As String, ByVal artigo As String, ByVal data As String) As String
        Dim desc As String = String.Empty
        Try
            If artigo.Length > 0 Then
                Dim dtArtigos As DataTable = HelpDb.ArtigosGenericQuery("CODIGO='" + Replace(artigo, "'", "''") + "' ", "")
                If dtArtigos.Rows.Count > 0 Then
                    Dim drArtigo As DataRow
                    drArtigo = dtArtigos.Rows(0)
                    Dim sGrupo As String = drArtigo("GRUPO").ToString
                    Dim sFamilia As String = drArtigo("FAMILIA").ToString
                    Dim sLetraCliente As String = String.Empty

                    ' Fills both the customer letter and a direct discount; the letter is only
                    ' used when no direct discount was found.
                    Esp_GALRONIXClienteGetLetraOuDesconto(terceiro, sGrupo, sFamilia, sLetraCliente, desc)
                    If desc.Length = 0 Then
                        Esp_GALRONIXCondicoesVendaTemDesconto(data, sGrupo, sFamilia, sLetraCliente, desc)
                    End If

                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return desc

    End Function
    ''' <summary>
    ''' Looks up the sales condition for the article's group and family that is most recently in
    ''' force on the document date, and returns the column named by the customer's letter.
    ''' </summary>
    Private Sub Esp_GALRONIXCondicoesVendaTemDesconto(ByVal data As String, ByVal sGrupo As String, ByVal sFamilia As String, ByVal sLetra As String, ByRef res As String)
        Try
            ' sLetra is passed ByVal, so uppercasing here does not reach the caller.
            sLetra = sLetra.ToUpper
            ' Only letters A to D are looked up; any other letter, or none, leaves res as it was.
            If (sLetra = "A" Or sLetra = "B" Or sLetra = "C" Or sLetra = "D") Then
                ' Reorders a day-month-year text such as "dd-mm-yyyy" into "yyyy-mm-dd": the last
                ' 4 characters, then characters 3 to 6 ("-mm-"), then the first 2. Style 102 in
                ' CONVERT reads it as year, month, day.
                Dim dataFmt As String = Right(data, 4) + Mid(data, 3, 4) + Left(data, 2)
                ' ENTVIGOR
                ' LETRA
                ' GRUPO
                ' FAMILIA
                ' REFER
                ' PERC
                Dim filtro As String = "(ENTVIGOR <= CONVERT(DATETIME, '" + Replace(dataFmt, "'", "''") + " 00:00:00', 102)) AND GRUPO='" + Replace(sGrupo, "'", "''") + "' AND FAMILIA='" + Replace(sFamilia, "'", "''") + "' "
                Dim ordem As String = "ENTVIGOR DESC"
                ' Ordered by ENTVIGOR descending, so the first row is the latest condition in
                ' force on or before that date.
                Dim dtCondVenda As DataTable = HelpDb.CondVendaGetPrimeiro(filtro, ordem)

                If (dtCondVenda.Rows.Count > 0) Then
                    Dim drCondVenda As DataRow
                    drCondVenda = dtCondVenda.Rows(0)
                    ' The letter is used as the column name, for example letter B reads column B
                    ' of that row.
                    res = drCondVenda(sLetra).ToString
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Looks for a condition tied to this customer, group and family and returns its letter and
    ''' percentage; when neither is found, the letter comes from the customer's company group
    ''' instead.
    ''' </summary>
    Private Sub Esp_GALRONIXClienteGetLetraOuDesconto(ByVal terceiro As String, ByVal sGrupo As String, ByVal sFamilia As String, ByRef sLetra As String, ByRef res As String)
        ' LETRA
        ' GRUPO
        ' FAMILIA
        ' REFER
        ' PERC
        ' CLIENTE
        Try
            ' Both outputs are cleared first, so a caller never sees values from an earlier line.
            sLetra = ""
            res = ""
            Dim dtCondVenda As DataTable = HelpDb.CondVendaClienteGenericGet("GRUPO='" + Replace(sGrupo, "'", "''") + "' AND FAMILIA='" + Replace(sFamilia, "'", "''") + "' AND CLIENTE='" + Replace(terceiro, "'", "''") + "' ", "")
            ' Only the first matching row is used, with the letter uppercased and both values
            ' trimmed.
            If (dtCondVenda.Rows.Count = 0) Then
            Else
                Dim drCondVenda As DataRow
                drCondVenda = dtCondVenda.Rows(0)
                sLetra = drCondVenda("LETRA").ToString
                sLetra = sLetra.ToUpper().Trim
                res = drCondVenda("PERC").ToString
                res = res.Trim
            End If
            'verificar se tem tipo de desconto associado à ficha do cliente
            If sLetra = "" And res = "" Then
                ' Fallback used only when the customer has no specific condition for this group
                ' and family.
                sLetra = Esp_GALRONIXTipoDescontoFromFichaGet(terceiro)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Maps the customer's company group to a discount letter through the group setting: for
    ''' "GRP1,A;GRP2,B" a customer in group GRP2 gives "B". An unknown customer, an empty group or a
    ''' group not listed gives an empty string.
    ''' </summary>
    Private Function Esp_GALRONIXTipoDescontoFromFichaGet(ByVal terceiro As String) As String
        Dim res As String = String.Empty
        Try

            ' The customer code is quoted with quotes doubled.
            Dim dt As DataTable = HelpDb.ClientesGenericQuery("CODIGO='" + Replace(terceiro, "'", "''") + "' ", "")

            If dt.Rows.Count > 0 Then
                Dim drClient As DataRow
                drClient = dt.Rows(0)
                Dim EmpresaGrupo As String = drClient("GRUPO_EMPRESA").ToString
                EmpresaGrupo = EmpresaGrupo.ToUpper.Trim
                ' The InStr check only tests that some pair starts with the group, so "GRP" would
                ' pass it for "GRP1,A"; the loop below then compares whole first fields and
                ' returns nothing for such a partial match.
                If EmpresaGrupo.Length > 0 Then
                    'verificar se o grupo tem desconto na info param desc-ceif
                    If InStr(";" + mEspGALRONIX_CliGrupoDescontos + ";", ";" + EmpresaGrupo) > 0 Then
                        'EMPRESAGRUPO,letra_A;Letra_B;Letra_C
                        Dim Grupos() As String = mEspGALRONIX_CliGrupoDescontos.Split(";"c)
                        ' Each pair is split on ","; a pair with no comma has no second field, and
                        ' reading it throws, which reaches the discount step's handler.
                        Dim g, c As Integer
                        c = Grupos.Length - 1
                        For g = 0 To c
                            Dim gr As String = Grupos(g).Trim()
                            If gr.Length > 0 Then
                                Dim tr() As String = gr.Split(","c)
                                ' The first field is uppercased and trimmed before comparing, and
                                ' the first matching pair wins.
                                If tr(0).ToUpper().Trim() = EmpresaGrupo Then
                                    'desconto de cliente/grupo encontrado
                                    res = tr(1).ToUpper().Trim
                                    'Encontrou o grupo. Nao existe mais para procurar
                                    Exit For
                                End If
                            End If
                        Next g
                    End If
                End If

            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Turns a cascade discount string like "10+5" into one percentage by applying each part to
    ''' what remains of 100; a string with any other character gives 0.
    ''' </summary>
    Private Function CalcularDescontoComposto(ByVal sDesconto As String) As Double
        ' Any run-time error in the body moves on to the next statement instead of leaving the
        ' function.
        On Error Resume Next
        'desconto em cascata
        Dim i As Integer
        Dim iTamanho As Short, cont As Short
        Dim iBase As Decimal, dByDescAux As Decimal, dDescontoAux As Decimal
        Dim caDescontos() As String
        ' Non-empty strings only; an empty string keeps dDescontoAux at 0 and returns 0.
        If sDesconto > "" Then
            ' Dots become commas, so "2.5" is read as "2,5"; turning the parts into Decimal
            ' follows the current culture's number format.
            sDesconto = Replace(sDesconto, ".", ",")
            iTamanho = Len(sDesconto)
            'Existe a possibilidade de na coluna de descontes na tabela gr_docutente_linha vir com o q de erro "Ovelha negra".
            'Por causa duma "Ovelha negra" todo desconto ficava a 0, nao era aplicado.
            'Nestes casos este novo codigo limpara a "Ovelha negra"
            For i = 1 To iTamanho
                ' A letter or space anywhere, for example "10A", sets the -1 marker, so no part is
                ' applied and the result is clamped to 0 below.
                If InStr("0123456789.,+", Mid(sDesconto, i, 1)) = 0 Then
                    dDescontoAux = -1
                    Exit For
                End If
            Next i

            ' Each part takes its percentage off the remaining base: "10+5" gives 100-10=90, then
            ' 90-4.5=85.5.
            If dDescontoAux <> -1 Then
                iBase = 100
                dDescontoAux = 0
                caDescontos = Split(sDesconto, "+")
                For cont = 0 To UBound(caDescontos)
                    ' An empty part, as in "10++5", counts as 0 and changes nothing.
                    If caDescontos(cont) = "" Then
                        caDescontos(cont) = 0
                    End If
                    dDescontoAux = caDescontos(cont)
                    dDescontoAux = dDescontoAux / 100
                    dByDescAux = iBase * dDescontoAux
                    iBase = iBase - dByDescAux
                Next cont
                ' The compound rate is what was taken off 100: 100-85.5=14.5 for "10+5".
                dDescontoAux = 100 - iBase
            End If
        End If
        ' Only the -1 marker from the character check can be negative here, and it becomes 0.
        If dDescontoAux < 0 Then
            dDescontoAux = 0
        End If
        CalcularDescontoComposto = dDescontoAux

    End Function
#End Region

End Class
