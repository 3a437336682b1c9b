' Builds a commercial document from one picking record, whose identifier is in ExtraParam01, and
' tracks that record's state in the picking tables through GcHlpDb. ConnectionsOpen must run
' first, because it configures GcHlpDb, the logger and the API. DocumentosParaImportar must be
' read before the id-based methods, because they look ids up in the table it fills.
' DocumentoParaImportar reads the header, lines and lots, adds separator lines for each origin
' document and splits over-picked lines. It also collects origin document keys, which later decide
' where header data comes from and which origin lines are satisfied. DocumentoPreProcessar creates
' the per-document DocumentoComercial that the insert and cancel paths use, and
' LibertarEstruturasEntreDocumentos releases the per-document data after post-processing or
' cancelling.
Imports System.Data.SqlClient
Imports velvovoKernel2022S
Imports velvovoGcoConnector2022S

Public Class DTGenericPicking5
    Implements velvovoGcoConnector2022S.IDataProvider

    Private Const errCodBarrasSemArtigo = "Código de Barras < {0] > sem artigo associado. Na linha {1} do ficheiro de Contagens"
    Private Const errLocalNaoExiste = "O Local < {0} > indicado na linha {1} do ficheiro de Contagens, não existe."
    Private Const errLocalDestinoNaoExiste = "O Local Destino < {0} > indicado na linha {1} do ficheiro de Contagens, não existe."
    Private Const errNaoComposto = "O artigo < {0} > indicado na linha {1} do ficheiro de Contagens, não é um composto."
    ''' <summary>
    ''' Message templates whose {n} placeholders are filled with String.Format; the ones used here
    ''' reach callers through Result.Mensagem or the document's Res.
    ''' </summary>
    Private Const errDocIdInvalido = "Não existe documento com o Identificador < {0} >."
    Private Const errDocOrigId = "Surgiram problemas ao extrair identificação do documento original."
    Private Const errNoValidLines = "Ficheiro de leituras < {0} > sem linhas válidas."
    Private Const errNoStock = "Artigo < {0} > indicado na linha {1}, sem existência suficiente {2}."
    Private Const errNoQntSuficiente = "A quantidade {0} importada do artigo {1}, é superior á quantidade {2} existente no documento {3}-{4}-{5}-{6}."
    ''' <summary>
    ''' errNoStkNoArmazem heads the shortage report built in DocumentoParaImportar, and
    ''' errNoStkNoArtigo adds one line per short article. For example, article A1 with quantity 5,
    ''' stock 3 and warehouse 001 yields "A1 necessita de 5 existem 3 no armazem 001.".
    ''' </summary>
    Private Const errNoStkNoArmazem = "Não existe quantidade suficiente no armazém para os artigos:"
    Private Const errNoStkNoArtigo = "{0} necessita de {1} existem {2} no armazem {3}. "
    Private Const errNoEqvParaDoc = "Documento com ID {0} não tem documento de equivalência. Não foi processado."

    Private Const ParametrosArmazemOrigem = "001"
    Private Const ParametrosArmazemDestino = "002"
    Private Const ParametrosTransTipoDoc = "TRF"
    Private Const ParametrosTransSerie = 1
    Private Const ParametrosTransSector = "ANS"

    Private mBook As String
    Private mDataSource As String
    Private mInitialCatalog As String
    Private mUser As String
    Private mPassword As String

    ''' <summary>
    ''' Database settings that ConnectionsOpen copies into GcHlpDb's shared fields, so they must be
    ''' set before that call for any query here to reach the right database.
    ''' </summary>
    Private mBDServer As String
    Private mBDDataBase As String
    Private mBDUser As String
    Private mBDPassword As String

    ''' <summary>
    ''' Settings that ApiInicializar passes to mApiXGCO.Inicializar in this order: PercWin, PercLog,
    ''' Empresa, Login, Password, LoginAlt, PasswordAlt.
    ''' </summary>
    Private mXGCOPercWin As String
    Private mXGCOPercLog As String
    Private mXGCOEmpresa As String
    Private mXGCOLogin As String
    Private mXGCOPassword As String
    Private mXGCOLoginAlt As String
    Private mXGCOPasswordAlt As String
    ''' <summary>
    ''' Free parameters. This class reads 01 (the picking id used in every filter and log line), 02
    ''' ("S" selects the simple insert), 03 ("S" turns debug logging on) and 05 (the module code);
    ''' the others are only stored and returned.
    ''' </summary>
    Private mExtraParam01 As String
    Private mExtraParam02 As String
    Private mExtraParam03 As String
    Private mExtraParam04 As String
    Private mExtraParam05 As String
    Private mExtraParam06 As String
    Private mExtraParam07 As String
    Private mExtraParam08 As String
    Private mExtraParam09 As String
    Private mExtraParam10 As String
    Private mExtraParam11 As String



    ''' <summary>
    ''' Created once by ApiInicializar and kept for later documents; ApiFinalizar ends its session
    ''' without clearing the reference.
    ''' </summary>
    Private mApiXGCO As BaseXGCOApi
    ''' <summary>
    ''' Rows produced by DocumentosParaImportar. DocToImportFindById searches this table, so every
    ''' id-based method depends on that property having been read first.
    ''' </summary>
    Private mDocToImport As DataTable
    Private mDocsEquival As New List(Of VelvovoDocComKeyPar)
    ''' <summary>
    ''' Replaced for each document by DocumentoPreProcessar, then used by DocumentoImportar for the
    ''' insert, by the cancel path for the delete, and by LibertarEstruturasEntreDocumentos for the
    ''' release.
    ''' </summary>
    Private mDocCom As DocumentoComercial = Nothing
    Private mDocOriginal As Object
    ''' <summary>
    ''' Passed to InsertFromVelvovoDoc, then cleared and disposed between documents.
    ''' </summary>
    Private mDocOriginalLines As DataTable
    ''' <summary>
    ''' Free-field row of the first origin document, loaded in DocumentoPreProcessar. When it has
    ''' rows, post-processing copies those fields to the new document and the cancel path deletes
    ''' them. Clearing it between documents leaves zero rows, so a later document without an origin
    ''' skips both steps.
    ''' </summary>
    Private mDocOriginalCpLiv As DataTable
    Private mAlterouLinhasOriginal As Boolean = False
    ''' <summary>
    ''' Debug flag passed to informational log entries; error entries pass True, so they are written
    ''' whatever this holds.
    ''' </summary>
    Private mWriteDebug As Boolean = False
    ''' <summary>
    ''' Created in ConnectionsOpen; every document method logs through it, so ConnectionsOpen must
    ''' run before any of them.
    ''' </summary>
    Private mSysLog As velvovoKernel2022S.Logger = Nothing

    ''' <summary>
    ''' ExtraParam01 holds the picking identifier. Each picking query filters Pic_Id on it,
    ''' DocumentosParaImportar writes it as the ID of every row, and each log line starts with it.
    ''' </summary>
    Public Property ExtraParam01 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam01
        Get
            Return mExtraParam01
        End Get
        Set(value As String)
            mExtraParam01 = value
        End Set
    End Property

    ''' <summary>
    ''' Only an exact "S" in ExtraParam02 selects the simple insert path in DocumentoParaImportar;
    ''' any other value, a lowercase "s" included, selects the object path.
    ''' </summary>
    Public Property ExtraParam02 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam02
        Get
            Return mExtraParam02
        End Get
        Set(value As String)
            mExtraParam02 = value
        End Set
    End Property

    Public Property ExtraParam03 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam03
        Get
            Return mExtraParam03
        End Get
        Set(value As String)
            mExtraParam03 = value
            ' Only an exact uppercase "S" turns debug logging on. ApiInicializar also copies the
            ' flag to the API's ApiDebug, so set this before ConnectionsOpen for it to reach the
            ' API.
            mWriteDebug = (mExtraParam03 = "S")
        End Set
    End Property

    Public Property ExtraParam04 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam04
        Get
            Return mExtraParam04
        End Get
        Set(value As String)
            mExtraParam04 = value
        End Set
    End Property

    ''' <summary>
    ''' ExtraParam05 chooses the module in ConnectionsOpen, compared case-insensitively. It must be
    ''' set before that call, because ToUpper is called on it there.
    ''' </summary>
    Public Property ExtraParam05 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam05
        Get
            Return mExtraParam05
        End Get
        Set(value As String)
            mExtraParam05 = value
        End Set
    End Property

    Public Property ExtraParam06 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam06
        Get
            Return mExtraParam06
        End Get
        Set(value As String)
            mExtraParam06 = value
        End Set
    End Property

    Public Property ExtraParam07 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam07
        Get
            Return mExtraParam07
        End Get
        Set(value As String)
            mExtraParam07 = value
        End Set
    End Property

    Public Property ExtraParam08 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam08
        Get
            Return mExtraParam08
        End Get
        Set(value As String)
            mExtraParam08 = value
        End Set
    End Property

    Public Property ExtraParam09 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam09
        Get
            Return mExtraParam09
        End Get
        Set(value As String)
            mExtraParam09 = value
        End Set
    End Property

    Public Property ExtraParam10 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam10
        Get
            Return mExtraParam10
        End Get
        Set(value As String)
            mExtraParam10 = value
        End Set
    End Property

    Public Property ExtraParam11 As String Implements velvovoGcoConnector2022S.IDataProvider.ExtraParam11
        Get
            Return mExtraParam11
        End Get
        Set(value As String)
            mExtraParam11 = value
        End Set
    End Property

    Public Property Book As String Implements velvovoGcoConnector2022S.IDataProvider.Book
        Get
            Return mBook
        End Get
        Set(value As String)
            mBook = value
        End Set
    End Property

    Public Property DataSource As String Implements velvovoGcoConnector2022S.IDataProvider.DataSource
        Get
            Return mDataSource
        End Get
        Set(value As String)
            mDataSource = value
        End Set
    End Property

    Public ReadOnly Property DocumentosTodos As DataTable Implements velvovoGcoConnector2022S.IDataProvider.DocumentosTodos
        Get
            Return Nothing
        End Get
    End Property


    Public Property InitialCatalog As String Implements velvovoGcoConnector2022S.IDataProvider.InitialCatalog
        Get
            Return mInitialCatalog
        End Get
        Set(value As String)
            mInitialCatalog = value
        End Set
    End Property

    Public Property Password As String Implements velvovoGcoConnector2022S.IDataProvider.Password
        Get
            Return mPassword
        End Get
        Set(value As String)
            mPassword = value
        End Set
    End Property

    Public Property User As String Implements velvovoGcoConnector2022S.IDataProvider.User
        Get
            Return mUser
        End Get
        Set(value As String)
            mUser = value
        End Set
    End Property


    Public Property XGCOPercWin As String Implements velvovoGcoConnector2022S.IDataProvider.XGCOPercWin
        Get
            Return mXGCOPercWin
        End Get
        Set(value As String)
            mXGCOPercWin = value
        End Set
    End Property

    Public Property XGCOPercLog As String Implements velvovoGcoConnector2022S.IDataProvider.XGCOPercLog
        Get
            Return mXGCOPercLog
        End Get
        Set(value As String)
            mXGCOPercLog = value
        End Set
    End Property

    Public Property XGCOEmpresa As String Implements velvovoGcoConnector2022S.IDataProvider.XGCOEmpresa
        Get
            Return mXGCOEmpresa
        End Get
        Set(value As String)
            mXGCOEmpresa = value
        End Set
    End Property

    Public Property XGCOLogin As String Implements velvovoGcoConnector2022S.IDataProvider.XGCOLogin
        Get
            Return mXGCOLogin
        End Get
        Set(value As String)
            mXGCOLogin = value
        End Set
    End Property

    Public Property XGCOPassword As String Implements velvovoGcoConnector2022S.IDataProvider.XGCOPassword
        Get
            Return mXGCOPassword
        End Get
        Set(value As String)
            mXGCOPassword = value
        End Set
    End Property

    Public Property XGCOLoginAlt As String Implements velvovoGcoConnector2022S.IDataProvider.XGCOLoginAlt
        Get
            Return mXGCOLoginAlt
        End Get
        Set(value As String)
            mXGCOLoginAlt = value
        End Set
    End Property

    Public Property XGCOPasswordAlt As String Implements velvovoGcoConnector2022S.IDataProvider.XGCOPasswordAlt
        Get
            Return mXGCOPasswordAlt
        End Get
        Set(value As String)
            mXGCOPasswordAlt = value
        End Set
    End Property


    Public Property BDServer As String Implements velvovoGcoConnector2022S.IDataProvider.BDServer
        Get
            Return mBDServer
        End Get
        Set(value As String)
            mBDServer = value
        End Set
    End Property

    Public Property BDDataBase As String Implements velvovoGcoConnector2022S.IDataProvider.BDDataBase
        Get
            Return mBDDataBase
        End Get
        Set(value As String)
            mBDDataBase = value
        End Set
    End Property

    Public Property BDUser As String Implements velvovoGcoConnector2022S.IDataProvider.BDUser
        Get
            Return mBDUser
        End Get
        Set(value As String)
            mBDUser = value
        End Set
    End Property

    Public Property BDPassword As String Implements velvovoGcoConnector2022S.IDataProvider.BDPassword
        Get
            Return mBDPassword
        End Get
        Set(value As String)
            mBDPassword = value
        End Set
    End Property

    Public Property DocumentosEquivalencias As String() Implements velvovoGcoConnector2022S.IDataProvider.DocumentosEquivalencias
        Get
            Return Nothing
        End Get
        Set(value As String())
        End Set
    End Property

    ''' <summary>
    ''' Each read queries the pending picking headers again and rebuilds mDocToImport from them,
    ''' replacing any list built by an earlier read.
    ''' </summary>
    Public ReadOnly Property DocumentosParaImportar As DataTable Implements velvovoGcoConnector2022S.IDataProvider.DocumentosParaImportar
        Get
            Try
                mSysLog.WriteEntry(mExtraParam01 & " DocumentosParaImportar INI", Logger.LogEntryType.Information, mWriteDebug)
                ' The table is built before the query, so a failure below still returns a table
                ' with the right columns; the Catch rebuilds it empty.
                mDocToImport = BuildDocumentsList()
                ' Quotes in the picking id are doubled for the filter literal. Only headers that
                ' are still pending and flagged for import (Importar<>0) are listed.
                Dim dtCabs As DataTable = GcHlpDb.Pick5DocCabGenericGet("Pic_Id='" & Replace(mExtraParam01, "'", "''") & "' AND Estado=" & GcHlpDb.EstadoLeitura.Pendente & " AND Importar<>0", "")
                Dim dr As DataRow
                Dim newDr As DataRow
                For Each dr In dtCabs.Rows
                    newDr = mDocToImport.NewRow()
                    ' Every row gets the picking id as ID rather than a key of its own header, so
                    ' all rows share one ID and DocToImportFindById returns the first of them.
                    newDr("ID") = mExtraParam01
                    newDr("FileName") = ""
                    newDr("Terminal") = dr("Terminal").ToString()
                    newDr("DataSync") = dr("DataHora").ToString()
                    newDr("Terceiro") = dr("Terceiro").ToString()
                    newDr("TerceiroNome") = ""
                    newDr("DocOrTipo") = ""
                    newDr("DocOrSerie") = ""
                    newDr("DocOrNumero") = ""
                    newDr("DocOrAno") = ""
                    ' Estado falls back to 0 when the header column is null. The name and origin
                    ' document columns are left empty here, because origin data is resolved per
                    ' line later.
                    newDr("Estado") = GcHlpDb.NotNull(dr("Estado"), 0)
                    mDocToImport.Rows.Add(newDr)
                Next
            Catch ex As Exception
                mSysLog.WriteEntry(mExtraParam01 & " DocumentosParaImportar Erro " & ex.Message, Logger.LogEntryType.Error, True)
                mDocToImport = BuildDocumentsList()
            End Try
            mSysLog.WriteEntry(mExtraParam01 & " DocumentosParaImportar FIM " & mDocToImport.Rows.Count.ToString, Logger.LogEntryType.Information, mWriteDebug)
            Return mDocToImport
        End Get
    End Property

    ''' <summary>
    ''' Moves the listed document to the Processar state. An id not found in mDocToImport produces
    ''' an error Result and changes no state.
    ''' </summary>
    Public Function DocumentoEmProcessamento(id As String) As Result Implements velvovoGcoConnector2022S.IDataProvider.DocumentoEmProcessamento
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim doc As DataRow = Nothing
        Try
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoEmProcessamento INI", Logger.LogEntryType.Information, mWriteDebug)
            doc = DocToImportFindById(id)
            If Not IsNothing(doc) Then
                res = GcHlpDb.Pick5DocCabEstadoSet(doc("ID"), GcHlpDb.EstadoLeitura.Processar)
            Else
                res.Tipo = Result.EnumResultType.Error
                res.Mensagem = String.Format(errDocIdInvalido, id)
            End If
        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoEmProcessamento Erro " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Error, True)
        End Try
        mSysLog.WriteEntry(mExtraParam01 & " DocumentoEmProcessamento FIM " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)
        Return res
    End Function

    ''' <summary>
    ''' Builds the document for the picking in mExtraParam01. It builds the lines, then the header,
    ''' then checks that lines exist, the target document type and the stock. Errors are never
    ''' thrown; they end in velvovoDoc.Res, and each later step runs only while res stays Info.
    ''' </summary>
    Public Function DocumentoParaImportar(id As String) As VelvovoDocComercial Implements velvovoGcoConnector2022S.IDataProvider.DocumentoParaImportar
        Dim velvovoDoc As New VelvovoDocComercial
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim doc As DataRow = Nothing
        Try
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar INI", Logger.LogEntryType.Information, mWriteDebug)
            ' Find document 
            doc = DocToImportFindById(id)
            ' A missing id does not skip the reads below. It only stops the build steps, each of
            ' which runs while res is still Info.
            If IsNothing(doc) Then
                res.Tipo = Result.EnumResultType.Error
                res.Mensagem = String.Format(errDocIdInvalido, id)
            End If

            ' Get Cabecalhos e linhas
            velvovoDoc.Header.ExternalId = id
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar 1", Logger.LogEntryType.Information, mWriteDebug)
            ' Header, lines and lots are read for the picking id in ExtraParam01, not for id.
            ' Lines come ordered by origin document and then by Ordenaca.
            Dim dtCab As DataTable = GcHlpDb.Pick5DocCabGenericGet("Pic_Id='" & Replace(mExtraParam01, "'", "''") & "'", "")
            Dim dtLin As DataTable = GcHlpDb.Pick5DocLinGenericGet("Pic_Id='" & Replace(mExtraParam01, "'", "''") & "'", "Or_TpDoc, Or_Serie, Or_Numero, Or_Ano, Ordenaca")
            Dim dtLotes As DataTable = GcHlpDb.Pick5DocLotesNumSerieGenericGet("Pic_Id='" & Replace(mExtraParam01, "'", "''") & "'", "")

            ' Verificar qual processo de insercao e semelhante ou via objecto documento
            If mExtraParam02 = "S" Then
                velvovoDoc.Header.UseSimpleInsert = True
            Else
                velvovoDoc.Header.UseSimpleInsert = False
            End If

            mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar 2", Logger.LogEntryType.Information, mWriteDebug)
            ' Lines are built before the header because building them fills
            ' velvovoDoc.DocsOriginais. The header then reads its first entry to choose between
            ' origin document data and third party data.
            If res.Tipo = Result.EnumResultType.Info Then
                ' Crair as linhas
                res = DocComercialBuildLines(velvovoDoc, dtLin, dtLotes)
            End If

            mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar 3 " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)
            ' The header is built only when the lines succeeded, since it reads
            ' velvovoDoc.DocsOriginais, which the lines fill.
            If res.Tipo = Result.EnumResultType.Info Then
                ' Crair e actualizar o header
                res = DocComercialBuildHeader(velvovoDoc, dtCab)

                ' With the simple insert the whole lot table is handed to the document, including
                ' any lot rows added when over-picked lines were split.
                If velvovoDoc.Header.UseSimpleInsert Then
                    velvovoDoc.LotsNumSer = dtLotes
                End If

            End If

            mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar 4 " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)
            If res.Tipo = Result.EnumResultType.Info Then
                ' Lines includes separator lines, so this is zero only when the picking yielded no
                ' usable rows at all.
                If velvovoDoc.Lines.Count = 0 Then
                    res.Tipo = Result.EnumResultType.Error
                    res.Mensagem = String.Format(errNoValidLines, id)
                End If
            End If


            mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar 5 " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)
            If res.Tipo = Result.EnumResultType.Info Then
                velvovoDoc.Header.SaidaDeStock = False
                ' The target document type decides the print model and whether stock leaves the
                ' warehouse. Only a TPFSTC of 2 sets SaidaDeStock, which enables the stock check
                ' below; an unknown type code is an error.
                Dim dtDoc As DataTable = GcHlpDb.TiposDocumentoGet("CODIGO='" & Replace(velvovoDoc.Header.TipoDocumento, "'", "''") & "' ", "")

                If dtDoc.Rows.Count > 0 Then
                    Dim drTpDoc As DataRow = dtDoc.Rows(0)
                    velvovoDoc.Header.ModeloImpressao = GcHlpDb.NotNull(drTpDoc("Emissao1"), "")
                    Select Case GcHlpDb.NotNull(drTpDoc("TPFSTC"), 0)
                        Case 0 ' Sem Stocks
                            velvovoDoc.Header.SaidaDeStock = False
                        Case 1 ' Entrada
                            velvovoDoc.Header.SaidaDeStock = False
                        Case 2 ' Saida
                            velvovoDoc.Header.SaidaDeStock = True
                        Case 3 ' Transferencia
                            velvovoDoc.Header.SaidaDeStock = False
                            Dim entidade As Integer
                            Dim tpOper As Integer

                            entidade = GcHlpDb.NotNull(drTpDoc("ENTIDADE"), 0)
                            tpOper = GcHlpDb.NotNull(drTpDoc("TPOPER"), 0)
                            ' For a transfer type whose TPOPER and ENTIDADE are both 4, the
                            ' movement type becomes "T", overriding the TpMov read from the
                            ' picking header. Post-processing then takes its transfer branch.
                            If tpOper = 4 And entidade = 4 Then
                                velvovoDoc.Header.TipoMovimento = "T"
                            End If

                    End Select
                Else
                    res.Tipo = Result.EnumResultType.Error
                    res.Mensagem = String.Format("Tipo de documento destino <{0}> não existe.", velvovoDoc.Header.TipoDocumento)
                End If
            End If


            mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar 6 " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)
            If res.Tipo = Result.EnumResultType.Info Then
                ' Testar se existe quantidade suficiente em stock do artigo
                If velvovoDoc.Header.SaidaDeStock Then
                    Dim buildMsg As String = String.Empty
                    For Each ln As VelvovoDocComLine In velvovoDoc.Lines
                        ' Only lines whose StkCtrlStock is -1 are compared with StkArm, the stock
                        ' read with the picking line. Every shortage is gathered before the error
                        ' is set, so one message lists all short articles.
                        If ln.StkCtrlStock = -1 Then
                            If ln.Quantidade > ln.StkArm Then
                                buildMsg = buildMsg & String.Format(errNoStkNoArtigo, ln.Artigo, ln.Quantidade, ln.StkArm, ln.Armazem) & vbNewLine
                            End If
                        End If
                    Next
                    If buildMsg <> String.Empty Then
                        buildMsg = errNoStkNoArmazem & vbNewLine & buildMsg
                        res.Tipo = Result.EnumResultType.Error
                        res.Mensagem = buildMsg
                    End If
                End If

            End If
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar 7 " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)

            ' se for uma transferencia, forçar que todas as linhas peçam os stocks por defeito por armazem
            ' Nos de processamento (exportação), as regras são definidas com parametros que sao guardados em campos proprios, que não podem ser
            ' usados na importação.

            If velvovoDoc.Header.TipoMovimento.ToUpper = "T" Then
                ' This block is not guarded by res, so it runs even after an earlier step failed.
                ' When the company parameter TIPOPCM parses as 1, every line is set to use the
                ' warehouse default PCM; a non-numeric value leaves tpPcm at 0.
                Dim dtSys As DataTable = GcHlpDb.EmpresaParametrosAplicacao()
                If dtSys.Rows.Count > 0 Then
                    Dim drSys As DataRow = dtSys.Rows(0)
                    Dim tpPcm As Integer = 0
                    Integer.TryParse(drSys("TIPOPCM").ToString, tpPcm)
                    If tpPcm = 1 Then
                        For Each ln As VelvovoDocComLine In velvovoDoc.Lines
                            ln.UseDefaultPCMporArmazem = True
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar Erro " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Error, True)
        End Try
        ' Whatever step failed, its message ends in velvovoDoc.Res, and the document is returned
        ' in every case.
        velvovoDoc.Res.Tipo = res.Tipo
        velvovoDoc.Res.Mensagem = res.Mensagem
        velvovoDoc.Res.Erro = res.Erro
        mSysLog.WriteEntry(mExtraParam01 & " DocumentoParaImportar FIM " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)

        Return velvovoDoc
    End Function

    ''' <summary>
    ''' Moves the document to the Processado state, after checking that the id exists in
    ''' mDocToImport.
    ''' </summary>
    Public Function DocumentoProcessado(id As String) As Result Implements velvovoGcoConnector2022S.IDataProvider.DocumentoProcessado
        Dim doc As DataRow = Nothing
        Dim res As New Result(Result.EnumResultType.Info, "")
        Try
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoProcessado INI ", Logger.LogEntryType.Information, mWriteDebug)
            ' Encontra o documento
            doc = DocToImportFindById(id)

            If Not IsNothing(doc) Then
                res = GcHlpDb.Pick5DocCabEstadoSet(id, GcHlpDb.EstadoLeitura.Processado)
            Else
                res.Tipo = Result.EnumResultType.Error
                res.Mensagem = String.Format(errDocIdInvalido, id)
            End If


        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoProcessado Erro " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Error, True)
        End Try
        mSysLog.WriteEntry(mExtraParam01 & " DocumentoProcessado FIM " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)
        Return res
    End Function

    ''' <summary>
    ''' Prepares the per-document state: a new DocumentoComercial bound to the API opened by
    ''' ConnectionsOpen and, when the lines referenced any origin document, that origin's free
    ''' fields.
    ''' </summary>
    Public Sub DocumentoPreProcessar(doc As VelvovoDocComercial) Implements velvovoGcoConnector2022S.IDataProvider.DocumentoPreProcessar
        Dim res As New Result(Result.EnumResultType.Info, "")
        Try
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoPreProcessar INI ", Logger.LogEntryType.Information, mWriteDebug)
            ' Cria classe documento comercial, se não foi criado para processar Artigos 
            mDocCom = New DocumentoComercial(mApiXGCO)

            If doc.DocsOriginais.Count > 0 Then
                ' Only the first origin document in DocsOriginais supplies free fields, even when
                ' the lines came from several documents.
                mDocOriginalCpLiv = GcHlpDb.DocGcCabCpLivresGet(doc.DocsOriginais(0).TipoDocumento, doc.DocsOriginais(0).Numero, doc.DocsOriginais(0).Serie, doc.DocsOriginais(0).Ano)
            Else
                ' erro para já, não concatenar documentos. O mesmo acontece para documentos, que não são fechados, eff. 
            End If

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoPreProcessar Erro " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Error, True)
        End Try
        mSysLog.WriteEntry(mExtraParam01 & " DocumentoPreProcessar FIM " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)
        doc.Res.Tipo = res.Tipo
        doc.Res.Mensagem = res.Mensagem
        doc.Res.Erro = res.Erro
    End Sub

    Public Sub DocumentoImportar(velvovoDoc As VelvovoDocComercial) Implements velvovoGcoConnector2022S.IDataProvider.DocumentoImportar
        Dim res As New Result(Result.EnumResultType.Info, "")
        Try
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoImportar INI ", Logger.LogEntryType.Information, mWriteDebug)
            ' faz o processamento do documento

            mSysLog.WriteEntry(mExtraParam01 & " DocumentoImportar INI 1", Logger.LogEntryType.Information, mWriteDebug)
            If res.Tipo = Result.EnumResultType.Info Then
                ' The logger is attached for the duration of the insert and detached right after
                ' it; the elapsed time is logged in between.
                mDocCom.DefineSysLog(mSysLog, mExtraParam01, mWriteDebug)
                Dim tStart As DateTime = DateTime.Now()
                res = mDocCom.InsertFromVelvovoDoc(velvovoDoc, mDocOriginalLines)
                Dim tEnd As DateTime = DateTime.Now()
                Dim tDif As TimeSpan = tEnd - tStart
                mDocCom.DefineSysLog(Nothing, "", False)
                mSysLog.WriteEntry(mExtraParam01 & " DocumentoImportar Duracao->" & tDif.ToString, Logger.LogEntryType.Information, mWriteDebug)

            End If
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoImportar INI 2", Logger.LogEntryType.Information, mWriteDebug)
            With velvovoDoc.Header
                Dim ok As Integer = IIf(velvovoDoc.Res.Tipo = Result.EnumResultType.Info, 1, 0)
                Dim er As Integer = IIf(velvovoDoc.Res.Tipo = Result.EnumResultType.Info, 0, 1)
                ' The integration status follows velvovoDoc.Res. On success it stores ok 1, error
                ' 0 and the message "TIPO-SERIE-NUMERO-ANO", which also becomes the result
                ' message. On failure it stores the result message.
                Dim mn As String = IIf(velvovoDoc.Res.Tipo = Result.EnumResultType.Info, String.Format("{0}-{1}-{2}-{3}", .TipoDocumento, .Serie, .NossoNoDocumento, .Ano), velvovoDoc.Res.Mensagem)

                ' The integration update is keyed by ExternalId, which DocumentoParaImportar set
                ' to the requested id, and stores the number and year the insert assigned.
                GcHlpDb.Pick5DocCabEstadoIntegracaoUpdate(.ExternalId, ok, .NossoNoDocumento, .Ano, 0, er, mn)
                If velvovoDoc.Res.Tipo = Result.EnumResultType.Info Then
                    velvovoDoc.Res.Mensagem = mn
                End If
            End With

            mSysLog.WriteEntry(mExtraParam01 & " DocumentoImportar INI 3", Logger.LogEntryType.Information, mWriteDebug)
        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = "DocumentoImportar Erro: " & ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoImportar Erro " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Error, True)
        End Try
        ' Only an error raised in this method overwrites velvovoDoc.Res, so an error set during
        ' the insert is never turned back to Info.
        If res.Tipo <> Result.EnumResultType.Info Then
            velvovoDoc.Res.Tipo = res.Tipo
            velvovoDoc.Res.Mensagem = res.Mensagem
        End If
        mSysLog.WriteEntry(mExtraParam01 & " DocumentoImportar FIM " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)
    End Sub

    ''' <summary>
    ''' After the insert, copies the free fields, satisfies the origin lines and headers, and
    ''' releases per-document data. Failures go to velvovoDoc.Res and are not thrown.
    ''' </summary>
    Public Sub DocumentoPosProcessar(velvovoDoc As VelvovoDocComercial) Implements velvovoGcoConnector2022S.IDataProvider.DocumentoPosProcessar
        Dim res As New Result(Result.EnumResultType.Info, "")
        Try
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoPosProcessar INI ", Logger.LogEntryType.Information, mWriteDebug)

            ' Free fields are copied only when the first origin document had a free-field row. The
            ' target's own table is read just for its columns: the new row takes each column by
            ' name from the origin row, and then its key columns are set to the new document.
            If Not IsNothing(mDocOriginalCpLiv) Then
                If mDocOriginalCpLiv.Rows.Count > 0 Then
                    ' preparar e gravar num_imported_21 a partir de documento original
                    Dim dtCpLi As DataTable = GcHlpDb.DocGcCabCpLivresGet(velvovoDoc.Header.TipoDocumento, velvovoDoc.Header.NossoNoDocumento, velvovoDoc.Header.Serie, velvovoDoc.Header.Ano)
                    Dim drCpLiv As DataRow = dtCpLi.NewRow()
                    For Each col As DataColumn In dtCpLi.Columns
                        drCpLiv.Item(col.ColumnName) = mDocOriginalCpLiv.Rows(0)(col.ColumnName)
                    Next
                    drCpLiv("TIPODOC") = velvovoDoc.Header.TipoDocumento
                    drCpLiv("SERIE") = velvovoDoc.Header.Serie
                    drCpLiv("NDOC") = velvovoDoc.Header.NossoNoDocumento
                    drCpLiv("ANO") = velvovoDoc.Header.Ano
                    res = GcHlpDb.DocGcCabCpLivresAdd(drCpLiv)
                    ' A failed add is reported in Res but does not stop the satisfaction steps
                    ' below.
                    If res.Tipo <> Result.EnumResultType.Info Then velvovoDoc.Res = res
                End If
            End If

            mSysLog.WriteEntry(mExtraParam01 & " DocumentoPosProcessar INI 1 ", Logger.LogEntryType.Information, mWriteDebug)
            ' Collects the origin headers touched by satisfied lines, so that each header is
            ' satisfied once after all of its lines.
            Dim dcOrCntKeys As New List(Of VelvovoDocComKey)

            ' Extract information of original documents to sat and sat them up
            If velvovoDoc.Header.TipoMovimento = "T" Then
                ' se for transferência 
                Dim cpDocKey As VelvovoDocComKey
                ' In transfers the lines in memory still carry their origin keys. Split clones and
                ' separators have an empty or unset OrDoc and are skipped. Every other line
                ' satisfies its origin line with QuantidadeSatisfeita, in ArmazemSatisfacao.
                For Each cpLin As velvovoGcoConnector2022S.VelvovoDocComLine In velvovoDoc.Lines
                    ' Extract te real line if it is a document line that is mapped from a document equivalence. If it is a line move
                    ' found to satisfay a composit this ln.OrLinha will stay zero, and OrDoc, OrAno, Org
                    If Not IsNothing(cpLin.OrDoc) Then
                        If cpLin.OrDoc.Length > 0 Then
                            ' Updata document header, that generated this line
                            GcHlpDb.SatisfazDocumentosLinhaOrigem(cpLin.QuantidadeSatisfeita, cpLin.OrDoc, cpLin.OrNum, cpLin.OrSerie, cpLin.OrAno, cpLin.OrLinha, cpLin.Artigo, cpLin.ArmazemSatisfacao)

                            ' check if in the lis to update the cabs, that generated the liens that were processed
                            cpDocKey = New VelvovoDocComKey(cpLin.OrDoc, cpLin.OrSerie, cpLin.OrNum, cpLin.OrAno)
                            ' Duplicates are detected with List.Contains, which relies on the
                            ' equality of VelvovoDocComKey.
                            If Not (dcOrCntKeys.Contains(cpDocKey)) Then
                                dcOrCntKeys.Add(cpDocKey)
                            End If
                        End If
                    End If
                Next
            Else
                ' Nas vendas vamos ler da tabela docGcLin para satisfazer os documentos originais
                Dim filtro As String = ""
                Dim dtDocGcLin As DataTable = Nothing
                ' Outside transfers, the stored lines of the newly inserted document are read back
                ' by its key, with quotes doubled in the text fields.
                filtro = String.Format("TPDOCUM='{0}' AND SERIE='{1}' AND NNUMDOC={2} AND ANO={3}", Replace(velvovoDoc.Header.TipoDocumento, "'", "''"), Replace(velvovoDoc.Header.Serie, "'", "''"), velvovoDoc.Header.NossoNoDocumento, velvovoDoc.Header.Ano)
                dtDocGcLin = GcHlpDb.DocGcLinGenericQuery(filtro, "")
                ' Satisfaction goes on only when the document has at least one item line (TPLINHA
                ' 1) that has an article, no related line and an origin document.
                filtro = "TPLINHA=1 AND ARTIGO<>'' AND LINHAREL=0 AND ORDOC<>''"
                Dim selectedLines() As DataRow = dtDocGcLin.Select(filtro)
                If selectedLines.Length > 0 Then

                    ' Each component line (TPLINHA 2) points through LINHAREL to its parent's
                    ' NUMLINHA. For example, a component with LINHAREL 3 finds the parent with
                    ' NUMLINHA 3. If that parent's ORLIN is 2, the origin line sought is the one
                    ' whose LINHAREL is 2.
                    filtro = "TPLINHA=2 AND ARTIGO<>'' AND LINHAREL<>0"
                    Dim composicoes() As DataRow = dtDocGcLin.Select(filtro)
                    For Each cpItemComp As DataRow In composicoes
                        filtro = String.Format("NUMLINHA={0}", cpItemComp("LINHAREL").ToString)
                        Dim cpLin() As DataRow = dtDocGcLin.Select(filtro, "")
                        If cpLin.Length > 0 Then
                            Dim drPai As DataRow = cpLin(0)

                            Dim filtroDocOr As String = ""
                            Dim drDocOr As DataRow = Nothing
                            Dim dtDocOr As DataTable = Nothing

                            ' The origin line is looked up in the parent's origin document (ORDOC,
                            ' ORSERIE, ORNUM, ORANO), and only the first matching row is
                            ' satisfied, with the component's QUANT and no warehouse.
                            filtroDocOr = String.Format("TPDOCUM='{0}' AND SERIE='{1}' AND NNUMDOC={2} AND ANO={3} AND LINHAREL={4}", Replace(drPai("ORDOC").ToString, "'", "''"), Replace(drPai("ORSERIE").ToString, "'", "''"), drPai("ORNUM").ToString, drPai("ORANO").ToString, drPai("ORLIN").ToString)
                            dtDocOr = GcHlpDb.DocGcLinGenericQuery(filtroDocOr, "")
                            If dtDocOr.Rows.Count > 0 Then
                                drDocOr = dtDocOr.Rows(0)

                                Dim quant As Double = cpItemComp("QUANT")

                                Dim nnumdoc As Integer = drDocOr("NNUMDOC")
                                Dim ano As Integer = drDocOr("ANO")
                                Dim numlinha As Integer = drDocOr("NUMLINHA")

                                GcHlpDb.SatisfazDocumentosLinhaOrigem(quant, drDocOr("TPDOCUM").ToString, nnumdoc, drDocOr("SERIE").ToString, ano, numlinha, drDocOr("ARTIGO").ToString, "")

                                ' check if in the lsit to update the cabs, that generated the liens that were processed
                                Dim cpDocKey As New VelvovoDocComKey(drDocOr("TPDOCUM").ToString, drDocOr("SERIE").ToString, nnumdoc, ano)
                                If Not (dcOrCntKeys.Contains(cpDocKey)) Then
                                    dcOrCntKeys.Add(cpDocKey)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            ' Each collected origin header is satisfied once, after all of its lines have been
            ' processed.
            For Each cpK In dcOrCntKeys
                GcHlpDb.SatisfazDocumentosHeaderOrigem(cpK.TipoDocumento, cpK.Numero, cpK.Serie, cpK.Ano)
            Next

            mSysLog.WriteEntry(mExtraParam01 & " DocumentoPosProcessar INI 2 ", Logger.LogEntryType.Information, mWriteDebug)
            ' Per-document data is released here only on success; an exception jumps to the Catch
            ' and skips this call.
            LibertarEstruturasEntreDocumentos()
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoPosProcessar INI 3 ", Logger.LogEntryType.Information, mWriteDebug)


        Catch ex As Exception
            velvovoDoc.Res.Tipo = Result.EnumResultType.Error
            velvovoDoc.Res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                velvovoDoc.Res.Mensagem = velvovoDoc.Res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoPosProcessar Erro " & velvovoDoc.Res.Mensagem, Logger.LogEntryType.Error, True)
        End Try
        mSysLog.WriteEntry(mExtraParam01 & " DocumentoPosProcessar FIM ", Logger.LogEntryType.Information, mWriteDebug)

    End Sub

    ''' <summary>
    ''' Undo after a failure. The inserted document is deleted only when it received a number, the
    ''' copied free fields are removed, and the integration state 9999 is written with number and
    ''' year 0. The error flag follows velvovoDoc.Res.
    ''' </summary>
    Public Function DocumentoCancelarProcessamento(velvovoDoc As VelvovoDocComercial) As Result Implements velvovoGcoConnector2022S.IDataProvider.DocumentoCancelarProcessamento
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim resDelete As New Result(Result.EnumResultType.Info, "")
        Dim doc As DataRow = Nothing
        Try
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoCancelarProcessamento INI ", Logger.LogEntryType.Information, mWriteDebug)

            If velvovoDoc.Header.NossoNoDocumento <> 0 Then
                With velvovoDoc.Header
                    resDelete = mDocCom.Delete(.TipoDocumento, .NossoNoDocumento, .Serie, .Ano)
                End With
            End If

            If Not IsNothing(mDocOriginalCpLiv) Then
                If mDocOriginalCpLiv.Rows.Count > 0 Then
                    ' The copied free fields are deleted by the new document's key, the only key
                    ' post-processing could have written them under.
                    res = GcHlpDb.DocGcCabCpLivresDel(velvovoDoc.Header.TipoDocumento, velvovoDoc.Header.NossoNoDocumento, velvovoDoc.Header.Serie, velvovoDoc.Header.Ano)
                End If
            End If

            doc = DocToImportFindById(velvovoDoc.Header.ExternalId)
            If Not IsNothing(doc) Then
                Dim er As Integer = IIf(velvovoDoc.Res.Tipo = Result.EnumResultType.Info, 0, 1)
                Dim mn As String = velvovoDoc.Res.Mensagem
                GcHlpDb.Pick5DocCabEstadoIntegracaoUpdate(doc("Id").ToString, 9999, 0, 0, 0, er, mn)
            Else
                res.Tipo = Result.EnumResultType.Error
                res.Mensagem = String.Format(errDocIdInvalido, velvovoDoc.Header.ExternalId)
            End If
            LibertarEstruturasEntreDocumentos()

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
            mSysLog.WriteEntry(mExtraParam01 & " DocumentoCancelarProcessamento Erro " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Error, True)
        End Try
        ' A failed delete takes precedence over every other outcome, so the caller sees it even
        ' when the state update worked.
        If resDelete.Tipo <> Result.EnumResultType.Info Then res = resDelete
        mSysLog.WriteEntry(mExtraParam01 & " DocumentoCancelarProcessamento FIM " & GcHlpDb.DataClassToString(GetType(Result), res), Logger.LogEntryType.Information, mWriteDebug)
        Return res
    End Function

    Public Function ConnectionsOpen() As Result Implements velvovoGcoConnector2022S.IDataProvider.ConnectionsOpen
        ' GcHlpDb keeps its connection settings in shared fields, so from here on every GcHlpDb
        ' call in this class uses these values.
        GcHlpDb.mDbServer = mBDServer
        GcHlpDb.mDbDataBase = mBDDataBase
        GcHlpDb.mDbUserId = mBDUser
        GcHlpDb.mDbPassword = mBDPassword

        ' Only the six listed codes change GcHlpDb.mModulo; any other value leaves it as it was.
        ' The module also selects the API version in ApiInicializar.
        If mExtraParam05.ToUpper = "M5" Then
            GcHlpDb.mModulo = "M5"
        ElseIf mExtraParam05.ToUpper = "M6" Then
            GcHlpDb.mModulo = "M6"
        ElseIf mExtraParam05.ToUpper = "M11" Then
            GcHlpDb.mModulo = "M11"
        ElseIf mExtraParam05.ToUpper = "M12" Then
            GcHlpDb.mModulo = "M12"
        ElseIf mExtraParam05.ToUpper = "M22" Then
            GcHlpDb.mModulo = "M22"
        ElseIf mExtraParam05.ToUpper = "M22S" Then
            GcHlpDb.mModulo = "M22S"
        End If


        ' The logger writes through the system connection string built from the settings above,
        ' under a source name that includes the module.
        mSysLog = New velvovoKernel2022S.Logger(GcHlpDb.DbSysBuildConnectionString, "velvovoPicking5 " & GcHlpDb.mModulo, "Sistema")


        ' No exceptions are caught here; an API start-up failure comes back as the Result of
        ' Inicializar.
        Return ApiInicializar()
    End Function

    ''' <summary>
    ''' Clears the equivalence list and ends the API session. mApiXGCO stays assigned, so a later
    ''' ConnectionsOpen reuses the same object.
    ''' </summary>
    Public Function ConnectionsClose() As Result Implements velvovoGcoConnector2022S.IDataProvider.ConnectionsClose

        If Not IsNothing(mDocsEquival) Then
            mDocsEquival.Clear()
        End If
        Return ApiFinalizar()
    End Function

    ''' <summary>
    ''' Log entry point for callers outside this class; it writes whatever the debug flag holds.
    ''' </summary>
    Public Sub SysLog(texto As String, tipo As Logger.LogEntryType) Implements velvovoGcoConnector2022S.IDataProvider.SysLog
        mSysLog.WriteEntry(texto, tipo, True)
    End Sub

    ''' <summary>
    ''' Empty table with the columns that DocumentosParaImportar fills; every column is a string
    ''' except Estado.
    ''' </summary>
    Private Function BuildDocumentsList() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("ID", GetType(String))
        dt.Columns.Add("FileName", GetType(String))
        dt.Columns.Add("Terminal", GetType(String))
        dt.Columns.Add("DataSync", GetType(String))
        dt.Columns.Add("Terceiro", GetType(String))
        dt.Columns.Add("TerceiroNome", GetType(String))
        dt.Columns.Add("DocOrTipo", GetType(String))
        dt.Columns.Add("DocOrSerie", GetType(String))
        dt.Columns.Add("DocOrNumero", GetType(String))
        dt.Columns.Add("DocOrAno", GetType(String))
        dt.Columns.Add("Estado", GetType(System.Int32))
        Return dt
    End Function

    ''' <summary>
    ''' Fills the header from the first picking header row. An empty dtCab raises on Rows(0), which
    ''' comes back as an error Result.
    ''' </summary>
    Private Function DocComercialBuildHeader(velvovoDoc As VelvovoDocComercial, dtCab As DataTable) As Result
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim drPick As DataRow = Nothing
        Dim dtData As DateTime = Now
        Dim strData As String = String.Empty

        Try
            drPick = dtCab.Rows(0)

            ' An empty DataDoc keeps the current date and time in dtData.
            strData = GcHlpDb.NotNull(drPick("DataDoc"), "")
            If strData <> "" Then
                DateTime.TryParse(strData, dtData)
            End If

            ' TpMov may later be replaced by "T" in DocumentoParaImportar when the target type is
            ' a transfer.
            velvovoDoc.Header.TipoMovimento = GcHlpDb.NotNull(drPick("TpMov"), "")

            velvovoDoc.Header.TipoTerceiro = drPick("Tpterc")
            velvovoDoc.Header.Terceiro = drPick("Terceiro")
            velvovoDoc.Header.DescontoCabecalho = GcHlpDb.NotNull(drPick("CabDesc"), 0)
            velvovoDoc.Header.TipoDocumento = GcHlpDb.NotNull(drPick("De_TpDoc"), "")
            velvovoDoc.Header.Serie = GcHlpDb.NotNull(drPick("De_Serie"), "")
            velvovoDoc.Header.Sector = GcHlpDb.NotNull(drPick("De_Sector"), "")
            velvovoDoc.Header.Finaliza = GcHlpDb.NotNull(drPick("Finaliza"), 0) <> 0
            velvovoDoc.Header.GeraMovContabilistico = GcHlpDb.NotNull(drPick("GeraCtb"), 0) <> 0
            velvovoDoc.Header.Imprime = GcHlpDb.NotNull(drPick("Imprimir"), 0) <> 0
            velvovoDoc.Header.Observacoes = GcHlpDb.NotNull(drPick("Observacoes"), "")
            velvovoDoc.Header.DataCarga = dtData.ToString("dd-MM-yyyy")
            ' The loading time is 30 minutes from now; for example a build at 10:15 gives 10:45.
            ' DataCarga takes the document date instead.
            velvovoDoc.Header.HoraCarga = Format(DateAdd("n", 30, Now), "HH:mm")
            velvovoDoc.Header.TipoPreco = 6 '6 Preço do último documento de compra (última factura de compra em EURO)
            velvovoDoc.Header.Moeda = "EUR"
            velvovoDoc.Header.IVAIncluido = 0
            velvovoDoc.Header.Data = dtData.ToString("dd-MM-yyyy")
            velvovoDoc.Header.Origem = BaseXGCOApi.NextOrigemDocumento.Manual
            ' A number of 0 leaves numbering to the insert, and the cancel path reads this value
            ' to tell whether a document was created.
            velvovoDoc.Header.NossoNoDocumento = 0
            velvovoDoc.Header.VossoNoDocumento = GcHlpDb.NotNull(drPick("VNUMDOC"), "")
            velvovoDoc.Header.DOCREFNUMBERCODE_ORIGINAL = ""
            velvovoDoc.Header.DOCREFNUMBER_ORIGINAL = ""
            velvovoDoc.Header.FEGLNEMPRESA = ""
            velvovoDoc.Header.FEIDDEPTERCEIRO = ""
            velvovoDoc.Header.FETPDOCOUTRO = ""
            velvovoDoc.Header.DTPRESTACAO = ""

            velvovoDoc.Header.Reason = GcHlpDb.NotNull(drPick("REASON"), "")
            velvovoDoc.Header.DocReference = GcHlpDb.NotNull(drPick("REFERENCE"), "")

            ' DocsOriginais was filled while the lines were built. With any origin document the
            ' header is completed from the first one; otherwise it is completed from the third
            ' party record.
            If velvovoDoc.DocsOriginais.Count > 0 Then
                res = DocComercialHeaderDadosDocOriginal(velvovoDoc, velvovoDoc.DocsOriginais(0))
            Else
                res = DocComercialHeaderDadosTerceiros(velvovoDoc)
            End If


        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
        Finally
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Overwrites header fields with the origin document's header; the loading date and time are
    ''' still computed from now.
    ''' </summary>
    Private Function DocComercialHeaderDadosDocOriginal(velvovoDoc As VelvovoDocComercial, docOrig As VelvovoDocComKey) As Result
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim dtDocOrigem As DataTable = Nothing
        Dim drDocOrigem As DataRow
        Try
            ' em caso de vendas as informaçoes serão extraidas do documento original.
            ' esperando-se que seja só um documento num determinado ficheiro

            If docOrig.TipoDocumento.ToUpper = "REQ" Then
                ' não ha documentos origem por extrair.
                Return res
            End If

            ' REQ documents returned above without reading anything. Other types read the origin
            ' header by type, number, series and year.
            dtDocOrigem = GcHlpDb.DocGcCabGenericGet(docOrig.TipoDocumento, docOrig.Numero, docOrig.Serie, docOrig.Ano)

            If dtDocOrigem.Rows.Count > 0 Then
                drDocOrigem = dtDocOrigem.Rows(0)
                ' The origin date is stored on the key object itself, which is the entry kept in
                ' DocsOriginais.
                docOrig.Data = GcHlpDb.NotNull(drDocOrigem("DATA"), "")
                '
                ' Vamos deixar que os enderecos de carga e descarga, local carga descarga, pais descarga se venham do extraido da drDocOrigem
                velvovoDoc.Header.CodigoPostalDescarga = GcHlpDb.NotNull(drDocOrigem("CDPOSTDSG"), "")
                velvovoDoc.Header.LocalCarga = GcHlpDb.NotNull(drDocOrigem("LOCALCG"), "")
                velvovoDoc.Header.MoradaDescarga = GcHlpDb.NotNull(drDocOrigem("MORADADSG"), "")
                velvovoDoc.Header.LocalDescarga = GcHlpDb.NotNull(drDocOrigem("LOCALDSG"), "")
                velvovoDoc.Header.PaisDescarga = GcHlpDb.NotNull(drDocOrigem("PAISDSG"), "")
                'use this field to keep the picking information
                velvovoDoc.Header.Observacoes = velvovoDoc.Header.Observacoes & vbNewLine & GcHlpDb.NotNull(drDocOrigem("OBSERV"), "")


                velvovoDoc.Header.OndeCobrar = GcHlpDb.NotNull(drDocOrigem("ONDECOBR"), "")
                velvovoDoc.Header.OndeEntregarDoc = GcHlpDb.NotNull(drDocOrigem("ONDEENTR"), "")
                velvovoDoc.Header.OndeEnviarDoc = GcHlpDb.NotNull(drDocOrigem("ONDEENV"), "")

                ' Third party type, currency and VAT regime come from the origin and replace the
                ' picking values. Cambio is not set in this path, unlike the third party path.
                velvovoDoc.Header.TipoTerceiro = GcHlpDb.NotNull(drDocOrigem("TPTERC"), 0)
                velvovoDoc.Header.Moeda = GcHlpDb.NotNull(drDocOrigem("MOEDA"), "")
                velvovoDoc.Header.RegimeIva = GcHlpDb.NotNull(drDocOrigem("RGIVA"), "")

                Dim ndoc As String = GcHlpDb.NotNull(drDocOrigem("VNUMDOC"), "")

                ' ndoc é um valor não string, devemos poder passar um valor como String e esse ser convertido
                If velvovoDoc.Header.VossoNoDocumento = "" Then
                    velvovoDoc.Header.VossoNoDocumento = ndoc
                End If

                ' The origin's header discount replaces the CabDesc read from the picking.
                velvovoDoc.Header.DescontoCabecalho = GcHlpDb.NotNull(drDocOrigem("DESCCAB"), "")
                velvovoDoc.Header.Vendedor = GcHlpDb.NotNull(drDocOrigem("VENDEDOR"), "")
                velvovoDoc.Header.NumeroContribuinte = GcHlpDb.NotNull(drDocOrigem("NCONTRIB"), "")
                velvovoDoc.Header.DataCarga = GcHlpDb.NotNull(drDocOrigem("DTCARGA"), "")
                ' The loading moment is always 30 minutes from now; the DTCARGA value read above is replaced.
                velvovoDoc.Header.DataCarga = DateAdd("n", 30, Now).ToString("dd-MM-yyyy")
                velvovoDoc.Header.HoraCarga = Format(DateAdd("n", 30, Now), "HH:mm")
                velvovoDoc.Header.IVAIncluido = GcHlpDb.NotNull(drDocOrigem("IVAINC"), 0)
                velvovoDoc.Header.Matricula = GcHlpDb.NotNull(drDocOrigem("MATRICUL"), "")
                velvovoDoc.Header.MatriculaReboque = GcHlpDb.NotNull(drDocOrigem("MATRICULREBOQ"), "")
                velvovoDoc.Header.MeioDeTransporte = GcHlpDb.NotNull(drDocOrigem("TRANSP"), "")
                velvovoDoc.Header.ModoExpedicao = GcHlpDb.NotNull(drDocOrigem("EXPEDIR"), "")
                velvovoDoc.Header.ModoDePagamento = GcHlpDb.NotNull(drDocOrigem("MODOPGT"), "")
                velvovoDoc.Header.PrazoPagamento = GcHlpDb.NotNull(drDocOrigem("PRAZOPGT"), "")
                velvovoDoc.Header.Processo = GcHlpDb.NotNull(drDocOrigem("PROCESSO"), "")

                velvovoDoc.Header.DOCREFNUMBERCODE_ORIGINAL = GcHlpDb.NotNull(drDocOrigem("DOCREFNUMBERCODE_ORIGINAL"), "")
                velvovoDoc.Header.DOCREFNUMBER_ORIGINAL = GcHlpDb.NotNull(drDocOrigem("DOCREFNUMBER_ORIGINAL"), "")
                velvovoDoc.Header.FEGLNEMPRESA = GcHlpDb.NotNull(drDocOrigem("FEGLNEMPRESA"), "")
                velvovoDoc.Header.FEIDDEPTERCEIRO = GcHlpDb.NotNull(drDocOrigem("FEIDDEPTERCEIRO"), "")
                velvovoDoc.Header.FETPDOCOUTRO = GcHlpDb.NotNull(drDocOrigem("FETPDOCOUTRO"), "")
                velvovoDoc.Header.DTPRESTACAO = GcHlpDb.NotNull(drDocOrigem("DTPRESTACAO"), "")

            Else
                res.Tipo = Result.EnumResultType.Error
                ' A missing origin header is an error, which stops DocumentoParaImportar before
                ' the line and stock checks.
                res.Mensagem = String.Format("Não existe o documento origem {0}-{1}-{2}-{3}", docOrig.TipoDocumento, docOrig.Serie, docOrig.Numero, docOrig.Ano)
            End If

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
        End Try
        Return res
    End Function

    Private Function DocComercialHeaderDadosTerceiros(velvovoDoc As VelvovoDocComercial) As Result
        ' Completes the header from the third party master chosen by TipoTerceiro: 1 reads
        ' suppliers and 2 reads clients, both by Terceiro; 4 reads sectors by Header.Sector. Any
        ' other type reads nothing.
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim dtTerceiro As DataTable = Nothing
        Dim drTerceiro As DataRow = Nothing

        Try
            ' Get terceiros de cabecalho
            Select Case velvovoDoc.Header.TipoTerceiro
                ' A third party that is not found leaves the header values unchanged; only the
                ' currency check below can fail.
                Case 1
                    dtTerceiro = GcHlpDb.FornecedoresGenericQuery("CODIGO='" & Replace(velvovoDoc.Header.Terceiro, "'", "''") & "'", "", GcHlpDb.Atributos.SoComPermissoes)
                    If dtTerceiro.Rows.Count > 0 Then
                        drTerceiro = dtTerceiro.Rows(0)
                        velvovoDoc.Header.NumeroContribuinte = drTerceiro("NCONTRIB")
                        velvovoDoc.Header.Moeda = drTerceiro("MOEDA")
                        velvovoDoc.Header.RegimeIva = drTerceiro("REGIVA")
                    End If
                Case 2
                    dtTerceiro = GcHlpDb.ClientesGenericQuery("CODIGO='" & Replace(velvovoDoc.Header.Terceiro, "'", "''") & "'", "", GcHlpDb.Atributos.SoComPermissoes)
                    If dtTerceiro.Rows.Count > 0 Then
                        drTerceiro = dtTerceiro.Rows(0)
                        velvovoDoc.Header.NumeroContribuinte = drTerceiro("NCONTRIB")
                        velvovoDoc.Header.Vendedor = drTerceiro("VENDEDOR")
                        velvovoDoc.Header.Moeda = drTerceiro("MOEDA")
                        velvovoDoc.Header.RegimeIva = drTerceiro("REGIVA")
                    End If
                Case 4
                    ' Foi feito por conveniência ma não está correcto. O terceirio de um  entidade 4 é sempre a Empresa, regista aqui o sector Destino. 
                    ' O local de descarga é o terceiro no documento
                    dtTerceiro = GcHlpDb.SectoresGenericLightGet("CODIGO='" & Replace(velvovoDoc.Header.Sector, "'", "''") & "'", "")
                    ' For type 4 only the loading place is taken, from the sector's LOCALIDA.
                    If dtTerceiro.Rows.Count > 0 Then
                        drTerceiro = dtTerceiro.Rows(0)
                        velvovoDoc.Header.LocalCarga = drTerceiro("LOCALIDA")
                    End If
            End Select

            ' Whatever branch ran, the currency must exist. FTEURO becomes the exchange rate, or 1
            ' when it is null. With no third party found, Moeda keeps the "EUR" set by
            ' DocComercialBuildHeader.
            Dim dtMoedas As DataTable = GcHlpDb.MoedasGenericQuery("CODIGO='" & Replace(velvovoDoc.Header.Moeda, "'", "''") & "' ", "")
            If dtMoedas.Rows.Count > 0 Then
                Dim row = dtMoedas(0)
                velvovoDoc.Header.Cambio = CDbl(GcHlpDb.NotNull(row("FTEURO"), 1))
            Else
                res.Tipo = Result.EnumResultType.Error
                res.Mensagem = String.Format("Moeda <{0}> inválida ou inexistente.", velvovoDoc.Header.Moeda)
            End If

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
        End Try
        Return res
    End Function

    Private Function DocComercialBuildLines(velvovoDoc As VelvovoDocComercial, dtLins As DataTable, dtLot As DataTable) As Result
        ' Builds the lines in three passes: origin header rows with their sub-lines, then
        ' splitting of over-picked lines, then rows with no origin. currLinha numbers every line
        ' added, so the line numbered n sits at index n-1 until the split clones are appended at
        ' the end.
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim resEtp As Result = Nothing
        Dim itemSplit As velvovoGcoConnector2022S.VelvovoDocComLine = Nothing
        Dim cmLin As velvovoGcoConnector2022S.VelvovoDocComLine = Nothing
        Dim currLinha As Integer = 0
        Dim currLnAdded As Integer = 0
        Dim cpKey As New VelvovoDocComKey("-1", -1, -1, -1)



        Try

            '--------------------------------------------------------------------------------
            ' Zona Processar separadores entre cabeçalhos das linhas no original.
            '--------------------------------------------------------------------------------
            Dim findHdr As String = "Or_TpDoc<>'' AND LinhaRel=0"
            Dim sortHdr As String = "Or_TpDoc, Or_Serie, Or_Ano, Or_Numero, NumLinha"
            ' Header rows are those with an origin type and LinhaRel 0. They are ordered by origin
            ' document, so the separator key changes only when the document changes.
            Dim rowsHdr() As DataRow = dtLins.Select(findHdr, sortHdr)

            For Each currHeaderPick In rowsHdr

                ' Zona Creacio de Separadores de Cabecalho
                resEtp = DocComercialBuildAddLineSeparator(velvovoDoc, currHeaderPick, cpKey, currLinha, currLnAdded)
                If resEtp.Tipo <> Result.EnumResultType.Info Then
                    'erro
                    res.Tipo = resEtp.Tipo
                    ' Any step error copies the message and stops the header loop.
                    res.Mensagem = resEtp.Mensagem
                    Exit For
                End If

                ' The header row itself becomes an item line with no parent. Its count number,
                ' held in currLinha right after, becomes curLnPai for its sub-lines.
                resEtp = DocComercialBuildAddLineMovInf(velvovoDoc, currHeaderPick, currLinha, 0, dtLot)
                If resEtp.Tipo <> Result.EnumResultType.Info Then
                    'erro
                    res.Tipo = resEtp.Tipo
                    res.Mensagem = resEtp.Mensagem
                    Exit For
                End If

                Dim currHeaderPick_Linha As Integer = GcHlpDb.NotNull(currHeaderPick("NumLinha"), 0)
                Dim curLnPai As Integer = currLinha

                ' Processar sub linhas
                Dim findLs As String = String.Format("LinhaRel={0} AND Or_TpDoc='{1}' AND Or_Serie='{2}' AND Or_Ano={3} AND Or_Numero={4}",
                                           currHeaderPick_Linha,
                                           GcHlpDb.NotNull(currHeaderPick("Or_TpDoc"), ""),
                                           GcHlpDb.NotNull(currHeaderPick("Or_Serie"), ""),
                                           GcHlpDb.NotNull(currHeaderPick("Or_Ano"), 0),
                                           GcHlpDb.NotNull(currHeaderPick("Or_Numero"), 0))
                ' Sub-lines match the header's NumLinha through LinhaRel within the same origin
                ' document, and get curLnPai as their related line.
                Dim rowsLins As DataRow() = dtLins.Select(findLs)

                ' Se rowsLins é 0, não somar quantidades desnecessariamente às linhas-pai.
                If rowsLins.Length > 0 Then

                    ' Each sub-line becomes an item line related to curLnPai and takes the next
                    ' count number.
                    For Each rowCurLin In rowsLins
                        ' Rotina para processar cada linha
                        resEtp = DocComercialBuildAddLineMovInf(velvovoDoc, rowCurLin, currLinha, curLnPai, dtLot)
                        If resEtp.Tipo <> Result.EnumResultType.Info Then
                            'erro
                            res.Tipo = resEtp.Tipo
                            res.Mensagem = resEtp.Mensagem
                            Exit For
                        End If
                    Next
                End If

                ' An error in the sub-line loop only exits that loop; this check stops the header
                ' loop as well.
                If res.Tipo <> Result.EnumResultType.Info Then
                    Exit For
                End If
            Next

            ' Identificar última linha para refazer numero de linha
            Dim lnItem As VelvovoDocComLine = velvovoDoc.Lines.OrderByDescending(Function(m) m.IdLinhaPicagem).FirstOrDefault

            Dim lstCmLins As New List(Of VelvovoDocComLine)

            ' partir linhas no divisor e gerar numeração de linha de contagem
            If Not IsNothing(lnItem) Then
                ' Split numbering continues after the highest IdLinhaPicagem, so the clones get
                ' picking ids that no line read from the picking uses.
                Dim localLn As Long = lnItem.IdLinhaPicagem
                For Each itemSplit In velvovoDoc.Lines
                    ' Example: picked 10 and needed 8. The line keeps 8, and a clone of type -1
                    ' carries the 2 extra, with its own count number and no origin, so the clone
                    ' satisfies no origin line.
                    If itemSplit.Quantidade > itemSplit.QuantidadeNecessaria Then
                        Dim sobrante As Double = itemSplit.Quantidade - itemSplit.QuantidadeNecessaria
                        itemSplit.Quantidade = itemSplit.QuantidadeNecessaria
                        localLn += 1
                        cmLin = itemSplit.Clone()
                        cmLin.TipoDeLinha = -1
                        cmLin.IdLinhaPicagem = localLn
                        cmLin.Quantidade = sobrante
                        cmLin.QuantidadeNecessaria = sobrante
                        cmLin.LinhaOriginal = 0
                        ' A related clone is attached to the clone of its parent, found by article
                        ' among the clones made so far. The parent is read at index
                        ' LinhaRelacionada-1 because count numbers match positions at this stage.
                        ' If the parent was not split, the old parent number stays.
                        If cmLin.LinhaRelacionada <> 0 Then
                            ' se é relacionada, preciso de descobrir a nova linha relacionada
                            ' a partir do artigo da linha pai.
                            Dim cpArt As String = velvovoDoc.Lines(cmLin.LinhaRelacionada - 1).Artigo
                            Dim cpLin As VelvovoDocComLine = lstCmLins.Find(Function(p As VelvovoDocComLine) p.Artigo = cpArt)
                            If Not IsNothing(cpLin) Then
                                cmLin.LinhaRelacionada = cpLin.LinhaDeContagem
                            End If
                        End If
                        cmLin.NumeroDaLinha = 0
                        cmLin.OrDoc = ""
                        cmLin.OrAno = 0
                        cmLin.OrNum = 0
                        cmLin.OrSerie = ""
                        cmLin.OrLinha = 0
                        currLinha += 1
                        cmLin.LinhaDeContagem = currLinha
                        ' add pick Lote
                        Dim qntStr As String = sobrante.ToString
                        ' DataTable filter literals need a dot as decimal separator, so an extra
                        ' of 2,5 is written as 2.5.
                        qntStr = qntStr.Replace(",", ".")
                        ' The extra quantity moves to a new lot row. The first lot of the original
                        ' line holding more than the extra, and having a lot or a serial number,
                        ' is split. For example, Qtd 10 with an extra of 2 leaves 8 there and adds
                        ' a row of 2 under the clone's picking id.
                        Dim drLst As DataRow() = dtLot.Select("Linha_Id =" & itemSplit.IdLinhaPicagem & " AND Qtd >" & qntStr & " AND (NossoLote <>'' OR NumeroSerie <>'') ", "")
                        If drLst.Length > 0 Then
                            Dim itLt1 As DataRow = drLst(0)
                            Dim itLt2 As DataRow = dtLot.NewRow()
                            itLt2("Pic_Id") = itLt1("Pic_Id")
                            itLt2("Linha_Id") = cmLin.IdLinhaPicagem
                            itLt2("NossoLote") = itLt1("NossoLote")
                            itLt2("VossoLote") = itLt1("VossoLote")
                            itLt2("NumeroSerie") = itLt1("NumeroSerie")
                            itLt2("DataValidade") = itLt1("DataValidade")
                            itLt2("Qtd") = sobrante
                            itLt2("Existencia") = itLt1("Existencia")
                            dtLot.Rows.Add(itLt2)
                            itLt1("Qtd") = itLt1("Qtd") - sobrante
                        End If

                        ' Split lines are collected rather than added, because adding to
                        ' velvovoDoc.Lines inside the For Each over it would raise an
                        ' InvalidOperationException.
                        lstCmLins.Add(cmLin)
                    End If

                Next
            End If
            '--------------------------------------------------------------------------------

            ' ----------------------------------------------
            ' Zona de artigos sem header - Armazens Virtuais
            ' ----------------------------------------------

            ' Select Lines without hdr or Lin
            Dim findNonRel As String = "(Or_TpDoc IS NULL OR Or_TpDoc='') AND (LinhaRel=0 OR LinhaRel IS NULL)"
            Dim sortNonRel As String = "Or_TpDoc, Or_Serie, Or_Ano, Or_Numero, NumLinha"
            ' Rows with no origin document and no parent, such as virtual warehouse articles, are
            ' added after all origin groups.
            Dim rowsNonRel() As DataRow = dtLins.Select(findNonRel, sortNonRel)

            ' These rows share an empty key, so only the first of them after an origin group adds
            ' a blank separator. The literal 0 passed ByRef means the separator count is
            ' discarded.
            For Each currNonRel In rowsNonRel

                ' Zona Creacio de Separadores de Cabecalho
                resEtp = DocComercialBuildAddLineSeparator(velvovoDoc, currNonRel, cpKey, currLinha, 0)
                If resEtp.Tipo <> Result.EnumResultType.Info Then
                    'erro
                    res.Tipo = resEtp.Tipo
                    res.Mensagem = resEtp.Mensagem
                    Exit For
                End If

                resEtp = DocComercialBuildAddLineMovInf(velvovoDoc, currNonRel, currLinha, 0, dtLot)
                ' The line just added sits at index currLinha-1-lstCmLins.Count, because currLinha
                ' already counts the clones that are not in Lines yet. For example, currLinha 12
                ' with 2 clones gives index 9, the last of the 10 lines present.
                If resEtp.Tipo <> Result.EnumResultType.Info Then
                    'erro
                    res.Tipo = resEtp.Tipo
                    res.Mensagem = resEtp.Mensagem
                    Exit For
                Else
                    ' enquanto integrar armazens virtuais sem ficharios, não haverá sempre equivalencia
                    velvovoDoc.Lines(currLinha - 1 - lstCmLins.Count).EcotaxaProcessada = False
                End If
            Next


            ' Acrescentar as linhas partidas
            For Each cmLin In lstCmLins
                ' Clones are appended only now. Their count numbers were taken earlier, so they
                ' can be lower than those of the rows with no origin that precede them in Lines.
                velvovoDoc.Lines.Add(cmLin)
            Next


        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
        End Try
        Return res
    End Function

    Private Function DocComercialBuildAddLineSeparator(velvovoDoc As VelvovoDocComercial, row As DataRow, ByRef docOrCnt As VelvovoDocComKey, ByRef lnContagem As Integer, ByRef lnComentAdded As Integer) As Result
        ' Emits separator lines when the origin key changes and then records the new key in
        ' docOrCnt. lnContagem advances for each line added, and lnComentAdded counts those lines.
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim currKey As New VelvovoDocComKey("-1", "-1", -1, -1)
        Dim cmLin As VelvovoDocComLine = Nothing

        Try
            ' ver se mudou o cabecalho e criar o separador
            currKey.TipoDocumento = GcHlpDb.NotNull(row("Or_TpDoc"), "")
            currKey.Ano = GcHlpDb.NotNull(row("Or_Ano"), 0)
            currKey.Numero = GcHlpDb.NotNull(row("Or_Numero"), 0)
            currKey.Serie = GcHlpDb.NotNull(row("Or_Serie"), "")
            ' Same origin as the previous row: no separator is added.
            If docOrCnt.TipoDocumento = currKey.TipoDocumento And
                docOrCnt.Ano = currKey.Ano And
                docOrCnt.Serie = currKey.Serie And
                docOrCnt.Numero = currKey.Numero Then
                ' Não cria separadores
            Else
                ' An empty key (no origin) adds only a blank type-4 line, and adds nothing when no
                ' line exists yet.
                If currKey.TipoDocumento = "" And currKey.Ano = 0 And
                currKey.Numero = 0 And currKey.Serie = "" Then
                    If lnContagem > 0 Then
                        lnContagem += 1
                        cmLin = New VelvovoDocComLine
                        cmLin.LinhaDeContagem = lnContagem
                        cmLin.Artigo = ""
                        cmLin.Descricao = ""
                        cmLin.UseDefaultDescricao = False
                        cmLin.TipoDeLinha = 4
                        velvovoDoc.Lines.Add(cmLin)
                        lnComentAdded += 1
                    End If

                Else

                    If lnContagem > 0 Then
                        lnContagem += 1
                        cmLin = New VelvovoDocComLine
                        cmLin.LinhaDeContagem = lnContagem
                        cmLin.Artigo = ""
                        cmLin.Descricao = ""
                        cmLin.UseDefaultDescricao = False
                        cmLin.TipoDeLinha = 4
                        velvovoDoc.Lines.Add(cmLin)
                        lnComentAdded += 1
                    End If

                    Dim strData As String = String.Empty
                    ' REQ dates come from the requisitions header, cut to their first 10
                    ' characters. Other types take DATA from the document header; the date stays
                    ' empty when the header is not found.
                    If currKey.TipoDocumento.ToUpper = "REQ" Then
                        Dim filtro As String
                        Dim dtDocItem As DataTable = Nothing
                        Dim drDocItem As DataRow
                        filtro = String.Format("[TPDOC]='{0}' AND [NNUMDOC]={1} AND [SERIE]='{2}' AND [ANO]={3} ",
                                               Replace(currKey.TipoDocumento, "'", "''"),
                                               currKey.Numero,
                                               Replace(currKey.Serie, "'", "''"),
                                               currKey.Ano)
                        dtDocItem = GcHlpDb.RequisicoesCabGenericQuery(filtro, "")

                        If dtDocItem.Rows.Count > 0 Then
                            drDocItem = dtDocItem.Rows(0)
                            strData = GcHlpDb.NotNull(drDocItem("DATA"), "")
                            If strData.Length > 0 Then
                                strData = Left(strData, 10)
                            End If
                        End If
                    Else
                        ' Ler documento origem para extrair a data
                        Dim dtDocOrigem As DataTable
                        dtDocOrigem = GcHlpDb.DocGcCabGenericGet(currKey.TipoDocumento, currKey.Numero, currKey.Serie, currKey.Ano)

                        ' mudar de doc 
                        If dtDocOrigem.Rows.Count > 0 Then
                            Dim drDocOrigem As DataRow = dtDocOrigem.Rows(0)
                            strData = GcHlpDb.NotNull(drDocOrigem("DATA"), "")

                        End If

                    End If

                    lnContagem += 1
                    cmLin = New VelvovoDocComLine
                    cmLin.LinhaDeContagem = lnContagem
                    cmLin.Artigo = ""
                    ' The description reads TYPE-SERIES-NUMBER-YEAR de DATE, so each origin group
                    ' is introduced by a readable title line.
                    cmLin.Descricao = String.Format("{0}-{1}-{2}-{3} de {4}", currKey.TipoDocumento, currKey.Serie, currKey.Numero, currKey.Ano, strData)
                    cmLin.UseDefaultDescricao = False
                    cmLin.TipoDeLinha = 4
                    velvovoDoc.Lines.Add(cmLin)
                    lnComentAdded += 1
                End If

                ' docOrCnt is ByRef, so the caller's key tracks the last origin seen across calls
                ' and the next row compares against it.
                docOrCnt.TipoDocumento = currKey.TipoDocumento
                docOrCnt.Ano = currKey.Ano
                docOrCnt.Serie = currKey.Serie
                docOrCnt.Numero = currKey.Numero

            End If

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = " DocComercialBuildAddLineSeparator:: " & ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
        End Try
        Return res
    End Function

    Private Function DocComercialBuildAddLineMovInf(velvovoDoc As VelvovoDocComercial, row As DataRow, ByRef lnContagem As Integer, lnContagemPai As Integer, dtLot As DataTable) As Result
        ' Adds one item line from a picking row. lnContagem is ByRef and advances by one, and
        ' lnContagemPai, 0 for top-level rows, becomes the related line.
        Dim res As New Result(Result.EnumResultType.Info, "")
        Dim orKey As VelvovoDocComKey = Nothing
        Dim cmLin As VelvovoDocComLine = Nothing
        Dim Factor As Double = 1

        Try
            lnContagem += 1
            cmLin = New VelvovoDocComLine
            cmLin.LinhaDeContagem = lnContagem
            With cmLin
                .Armazem = GcHlpDb.NotNull(row("Armazem"), "")
                .Artigo = GcHlpDb.NotNull(row("Artigo"), "")
                .Descricao = GcHlpDb.NotNull(row("Nome"), "")
                .UseDefaultDescricao = False
                ' ligar Numero de Linha a Artigo
                .IdLinhaPicagem = GcHlpDb.NotNull(row("Linha_Id"), 0)

                .StkUnEmbalagem = GcHlpDb.NotNull(row("UnEmbalagem"), "")
                .StkUnTransporte = GcHlpDb.NotNull(row("UnTransporte"), "")
                ' Missing packing and transport factors default to 1, and a missing stock defaults
                ' to 0.
                .StkFactorEmb = GcHlpDb.NotNull(row("FactorEmb"), 1)
                .StkFactorTrp = GcHlpDb.NotNull(row("FactorTrp"), 1)
                .StkArm = GcHlpDb.NotNull(row("StockArm"), 0)
                .StkCtrlStock = GcHlpDb.NotNull(row("CtrlStock"), 0)
                .StkArtOuDesc = GcHlpDb.NotNull(row("ArtOuDesc"), -1) ' 0=Artigo, 1=Descritor de Virtual Armazem

                .Unidade = GcHlpDb.NotNull(row("Unidade"), "")
                .UseDefaultUnidade = False

                ' The factor follows the unit on the line. When Unidade equals the packing unit it
                ' takes the packing factor. When it equals the transport unit it takes the
                ' transport factor, which wins when both match because it is checked second. A
                ' factor of 0 or an empty article gives 1. For example, unit CX with packing unit
                ' CX and factor 12 gives 12.
                Factor = 1
                If .Artigo <> "" Then
                    ' aqui caem armazens nativos.
                    Factor = IIf(UCase(.Unidade) = UCase(.StkUnEmbalagem), .StkFactorEmb, Factor)
                    Factor = IIf(UCase(.Unidade) = UCase(.StkUnTransporte), .StkFactorTrp, Factor)
                    Factor = IIf(Factor = 0, 1, Factor)
                End If

                .Factor = Factor
                ' NumLinha serves as the original line, the line number and the origin line all at
                ' once.
                .LinhaOriginal = GcHlpDb.NotNull(row("NumLinha"), 0)
                .LinhaRelacionada = lnContagemPai
                .NumeroDaLinha = GcHlpDb.NotNull(row("NumLinha"), 0)
                .OrDoc = GcHlpDb.NotNull(row("Or_TpDoc"), "")
                .OrAno = GcHlpDb.NotNull(row("Or_Ano"), 0)
                .OrNum = GcHlpDb.NotNull(row("Or_Numero"), 0)
                .OrSerie = GcHlpDb.NotNull(row("Or_Serie"), "")
                .OrLinha = GcHlpDb.NotNull(row("NumLinha"), 0)
                ' A null price, or one of 0 or less, falls back to the default price. For example,
                ' -3 becomes 0 with UseDefaultPrecoUnitario set.
                If row("PrecoUnitario") Is Nothing Then
                    .UseDefaultPrecoUnitario = True
                Else
                    ' foi enviado o Preço Unitário
                    If IsDBNull(row("PrecoUnitario")) Then
                        .UseDefaultPrecoUnitario = True
                    Else
                        .PrecoUnitario = GcHlpDb.NotNull(row("PrecoUnitario"), 0)
                        .UseDefaultPrecoUnitario = False
                        If .PrecoUnitario <= 0 Then
                            .PrecoUnitario = 0
                            .UseDefaultPrecoUnitario = True
                        End If
                    End If
                End If
                ' The quantity and its copy come from the picked quantity. Qtd_Nec is the amount
                ' the split pass compares Quantidade against.
                .Quantidade = GcHlpDb.NotNull(row("Qtd_Pic"), 0)
                .QuantidadeCopia = GcHlpDb.NotNull(row("Qtd_Pic"), 0)
                .QuantidadeNecessaria = GcHlpDb.NotNull(row("Qtd_Nec"), 0)
                .QuantidadeSatisfeita = 0
                .ArmazemSatisfacao = ""
                ' A discount text such as "30+20+5" is kept as text and converted by
                ' CalcularDescontoComposto to a rate of 46.8.
                If row("LinDescTxt") Is Nothing Then
                    .UseDefaultDesconto = True
                Else
                    If IsDBNull(row("LinDescTxt")) Then
                        .UseDefaultDesconto = True
                    Else
                        .Desconto = GcHlpDb.NotNull(row("LinDescTxt"), "")
                        .TaxaDesconto = CalcularDescontoComposto(.Desconto)
                        .UseDefaultDesconto = False
                    End If
                End If
                .TaxaIva = 0
                .UseDefaultTaxaIva = True
                ' TpLinha defaults to 1 when null, so an untyped picking row becomes an item line.
                .TipoDeLinha = GcHlpDb.NotNull(row("TpLinha"), 1)
                .ValorDescontoLinha = 0
                .Vendedor = ""

                .MotivoIsencao = ""

                .EcotaxaProcessada = True   ' Default Behavior in XGCO.

                .LanlaniaComRolo = ""
                .LanlaniaComLocal = ""
                .LanlaniaComLocalDest = ""


                ' Only rows with all four origin fields set register an origin key. Find compares
                ' the fields one by one, so each origin document appears once in DocsOriginais, in
                ' the order it was first met.
                If .OrAno <> 0 And
                .OrNum <> 0 And
                .OrSerie <> "" And
                .OrDoc <> "" Then

                    orKey = velvovoDoc.DocsOriginais.Find(Function(x As VelvovoDocComKey) x.TipoDocumento = cmLin.OrDoc AndAlso
                                                                                  x.Serie = cmLin.OrSerie AndAlso
                                                                                  x.Numero = cmLin.OrNum AndAlso
                                                                                  x.Ano = cmLin.OrAno)
                    If IsNothing(orKey) Then
                        orKey = New VelvovoDocComKey
                        orKey.Ano = cmLin.OrAno
                        orKey.Numero = cmLin.OrNum
                        orKey.TipoDocumento = cmLin.OrDoc
                        orKey.Serie = cmLin.OrSerie
                        velvovoDoc.DocsOriginais.Add(orKey)
                    End If

                End If

                ' Lot data comes from the first lot row for the line's Linha_Id; without a lot row
                ' the lot fields keep their defaults.
                Dim drLst As DataRow() = dtLot.Select("Linha_Id =" & GcHlpDb.NotNull(row("Linha_Id"), 1), "")
                If drLst.Length > 0 Then
                    Dim itLt1 As DataRow = drLst(0)
                    .NossoLote = GcHlpDb.NotNull(itLt1("NossoLote"), "")
                    .VossoLote = GcHlpDb.NotNull(itLt1("VossoLote"), "")
                    .DataValidadeLote = GcHlpDb.NotNull(itLt1("DataValidade"), "")
                    .NumeroSerie = GcHlpDb.NotNull(itLt1("NumeroSerie"), "")
                End If
            End With

            ' The line is added only after it is filled, so an exception leaves it out even though
            ' lnContagem has already advanced.
            velvovoDoc.Lines.Add(cmLin)

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = "DocComercialBuildAddLineMovInf::" & ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem = res.Mensagem & vbNewLine & ex.InnerException.Message
            End If
        End Try

        Return res
    End Function

    Private Function DocToImportFindById(id As String) As DataRow
        ' Returns the first row whose Id equals id, or Nothing when none matches. The loop exits
        ' on its first pass and does not run at all for an empty match.
        Dim drFind As DataRow = Nothing
        Dim qry As String
        qry = "Id ='" & id & "'"
        Dim rows() As DataRow = mDocToImport.Select(qry)
        Dim itm As Integer

        For itm = 0 To rows.GetUpperBound(0)
            drFind = rows(itm)
            Exit For
        Next

        Return drFind
    End Function

    Private Function ApiInicializar() As Result
        Dim res As Result = Nothing
        ' The API object is created once. Later calls only refresh ApiDebug and call Inicializar
        ' again with the current settings.
        If IsNothing(mApiXGCO) Then
            mApiXGCO = New BaseXGCOApi()
            ' The module code selects the API version. M11 and any unlisted code, M5 and M6
            ' included, use the 2016 version. M22 and M22S use the two 2023 variants, and M12 uses
            ' external files.
            If GcHlpDb.mModulo = "M11" Then
                mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.GestaoEmpresarial2016
            ElseIf GcHlpDb.mModulo = "M22" Then
                mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.GestaoEmpresarial2023
            ElseIf GcHlpDb.mModulo = "M22S" Then
                mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.GestaoEmpresarial2023S
            ElseIf GcHlpDb.mModulo = "M12" Then
                mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.FicheirosExternos
            Else
                mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.GestaoEmpresarial2016
            End If
        End If
        mApiXGCO.ApiDebug = mWriteDebug
        res = mApiXGCO.Inicializar(mXGCOPercWin, mXGCOPercLog, mXGCOEmpresa, mXGCOLogin, mXGCOPassword, mXGCOLoginAlt, mXGCOPasswordAlt)
        Return res
    End Function

    Private Function ApiFinalizar() As Result
        Dim res As New Result(Result.EnumResultType.Info, "")
        ' Ends the API session and always returns Info; mApiXGCO must already exist, which
        ' ConnectionsOpen ensures.
        mApiXGCO.Terminar()
        Return res
    End Function

    Private Function LibertarEstruturasEntreDocumentos() As Result
        ' Called after post-processing and after cancelling. The tables are cleared and disposed
        ' but stay assigned, so later checks find zero rows rather than Nothing.
        Dim res As New Result(Result.EnumResultType.Info, "")

        ' Se documento Original foi carregado, libertar alocação
        If Not IsNothing(mDocOriginal) Then
            mDocCom.Release(mDocOriginal)
        End If

        If Not IsNothing(mDocOriginalCpLiv) Then
            mDocOriginalCpLiv.Clear()
            mDocOriginalCpLiv.Dispose()
        End If

        If Not IsNothing(mDocOriginalLines) Then
            mDocOriginalLines.Clear()
            mDocOriginalLines.Dispose()
        End If
        Return res
    End Function

    Private Function LibertarEstruturasEntreExecucoes() As Result
        Dim res As New Result(Result.EnumResultType.Info, "")

        Return res
    End Function

    Private Function CalcularDescontoComposto(ByVal sDesconto As String) As Double
        On Error Resume Next
        'Converte uma expressao com o desconto em %, windows style
        ' ex. 30+20+5 em decimal
        'Notas:
        '   tem de ser usados numeros REAIS
        'a rotina ainda nao avalia parentisis
        'traduz de Desconto em % : Composto + Outro Comp
        ' para Desconto Global %

        Dim ContadorI As Decimal
        Dim I As Decimal
        Dim Desconto As Decimal
        Dim Restante As Decimal
        Dim vDesconto() As String

        ' Each term takes its percentage of what remains. For 30+20+5: 30 off 100 leaves 70, 14
        ' off 70 leaves 56, and 2.8 off 56 leaves 53.2, so the result is 46.8. A character other
        ' than a digit, dot, comma or plus sets -1.
        Desconto = 0

        ' converter expressao e tentar avaliar por instrucao
        If sDesconto > "" Then
            ' Dots become commas before the character check and before each term is converted, so
            ' "12.5" is converted as "12,5".
            sDesconto = Replace(sDesconto, ".", ",")

            'verificar caracteres indesejaveis
            For I = 1 To Len(sDesconto)

                If InStr("0123456789.,+", Mid$(sDesconto, I, 1)) = 0 Then
                    Desconto = -1
                    Exit For
                End If
            Next

            ' se nao foi encontrado nenhum caracter suspeito na expressao
            If Desconto <> -1 Then
                ContadorI = 1
                Restante = 100
                Desconto = 0

                'dividir expressão nas parcelas
                vDesconto = Split(sDesconto, "+")
                For I = 0 To UBound(vDesconto)
                    ' An empty term, as in "10++5" or a trailing "+", counts as 0 and leaves the
                    ' remainder unchanged.
                    If vDesconto(I) = "" Then vDesconto(I) = 0
                    Desconto = vDesconto(I)

                    Desconto = Desconto / 100

                    Desconto = Restante * Desconto
                    Restante = Restante - Desconto
                    ContadorI = ContadorI + 1
                Next

                Desconto = 100 - Restante
            End If
        End If

        ' Negative results, including the -1 for rejected characters, end as 0; an empty text also
        ' gives 0.
        If Desconto < 0 Then
            Desconto = 0
        End If
        CalcularDescontoComposto = Desconto

    End Function

End Class
