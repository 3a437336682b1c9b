' Turns pending reading batches from terminals, each a set of GenericBusinessLeituras rows keyed
' by terminal and sync time, into commercial documents created through the XGCO API.
' ConnectionsOpen configures GcHlpDb and the API, DocumentosParaImportar caches the pending
' batches that every id-based method searches, and the DocumentosEquivalencias setter fills the
' mapping from origin document to destination document. For each batch, DocumentoParaImportar
' builds the lines and checks stock, DocumentoPreProcessar loads the original document,
' DocumentoImportar picks the destination type and inserts the document, and DocumentoPosProcessar
' copies free header fields and then releases per-document state. DocumentoCancelarProcessamento
' undoes an import. A batch's reading state moves between Agendado, Importado and PorImportar
' through GcHlpDb.EstadoLeitura.
Imports velvovoGcoConnector2022S
Imports velvovoKernel2022S
Public Class DTGenericVendasBusiness
    Implements IDataProvider

    ''' <summary>
    ''' Message templates filled by String.Format, with {0}, {1} and so on as positional arguments.
    ''' errDocIdInvalido is used by every id lookup, errNoValidLines when a batch yields no lines,
    ''' errNoStkNoArmazem heads the list of errNoStkNoArtigo entries built by the stock check, and
    ''' errNoEqvParaDoc is used when no equivalence matches.
    ''' </summary>
    Private Const errCodBarrasSemArtigo As String = "Código de Barras < {0] > sem artigo associado. Na linha {1} do ficheiro de Contagens"
    Private Const errLocalNaoExiste As String = "O Local < {0} > indicado na linha {1} do ficheiro de Contagens, não existe."
    Private Const errLocalDestinoNaoExiste As String = "O Local Destino < {0} > indicado na linha {1} do ficheiro de Contagens, não existe."
    Private Const errNaoComposto As String = "O artigo < {0} > indicado na linha {1} do ficheiro de Contagens, não é um composto."
    Private Const errDocIdInvalido As String = "Não existe documento com o Identificador < {0} >."
    Private Const errDocOrigId As String = "Surgiram problemas ao extrair identificação do documento original."
    Private Const errNoValidLines As String = "Ficheiro de leituras < {0} > sem linhas válidas."
    Private Const errNoStock As String = "Artigo < {0} > indicado na linha {1}, sem existência suficiente {2}."
    Private Const errNoQntSuficiente As String = "A quantidade {0} importada do artigo {1}, é superior á quantidade {2} existente no documento {3}-{4}-{5}-{6}."
    Private Const errNoStkNoArmazem As String = "Não existe quantidade suficiente no armazém para os artigos:"
    Private Const errNoStkNoArtigo As String = "{0} necessita de {1} existem {2} no armazem {3}. "
    Private Const errNoEqvParaDoc As String = "Documento com ID {0} não tem documento de equivalência. Não foi processado."

    Private Const ParametrosArmazemOrigem As String = "001"
    Private Const ParametrosArmazemDestino As String = "002"
    Private Const ParametrosTransTipoDoc As String = "TRF"
    Private Const ParametrosTransSerie As Integer = 1
    Private Const ParametrosTransSector As String = "ANS"

    ''' <summary>
    ''' Settings set by the caller through the properties below. Of these, ConnectionsOpen passes
    ''' only the four mBD* values on to GcHlpDb, and ApiInicializar passes the seven mXGCO* values
    ''' on to BaseXGCOApi.Inicializar.
    ''' </summary>
    Private mBook As String
    Private mDataSource As String
    Private mInitialCatalog As String
    Private mUser As String
    Private mPassword As String
    Private mBDServer As String
    Private mBDDataBase As String
    Private mBDUser As String
    Private mBDPassword As String

    Private mXGCOPercWin As String
    Private mXGCOPercLog As String
    Private mXGCOEmpresa As String
    Private mXGCOLogin As String
    Private mXGCOPassword As String
    Private mXGCOLoginAlt As String
    Private mXGCOPasswordAlt As String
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
    ''' Created once by ApiInicializar and kept across later ConnectionsOpen calls.
    ''' DocumentoPreProcessar wraps it in each new DocumentoComercial, so ConnectionsOpen has to run
    ''' before any document work.
    ''' </summary>
    Private mApiXGCO As BaseXGCOApi

    ''' <summary>
    ''' The cache of pending batches that DocumentosParaImportar fills. DocToImportFindById searches
    ''' it, so it has to be loaded before any method that takes an id.
    ''' </summary>
    Private mDocToImport As DataTable
    ''' <summary>
    ''' Filled by the DocumentosEquivalencias setter and searched by DocComercialBuildHeader.
    ''' ConnectionsClose empties it, so the mapping has to be set again before the next run.
    ''' </summary>
    Private mDocsEquival As New List(Of VelvovoDocComKeyPar)
    ''' <summary>
    ''' Replaced at the start of every DocumentoPreProcessar call. DocumentoImportar,
    ''' DocumentoCancelarProcessamento and LibertarEstruturasEntreDocumentos then use that instance.
    ''' </summary>
    Private mDocCom As DocumentoComercial = Nothing
    ''' <summary>
    ''' Late-bound result of DocumentoComercial.Load. DocComercialBuildHeader reads its Cab and
    ''' Cliente members by name at run time.
    ''' </summary>
    Private mDocOriginal As Object
    ''' <summary>
    ''' Lines of the original document, handed to InsertFromVelvovoDoc. They are filled only when
    ''' the original loads without error.
    ''' </summary>
    Private mDocOriginalLines As DataTable
    ''' <summary>
    ''' Free header fields (CP-Livres) of the original document. When this table has rows, the copy
    ''' in DocumentoPosProcessar and the delete in DocumentoCancelarProcessamento both run.
    ''' </summary>
    Private mDocOriginalCpLiv As DataTable
    Private mAlterouLinhasOriginal As Boolean = False
    ''' <summary>
    ''' Created in ConnectionsOpen. SysLog fails if it is called before that.
    ''' </summary>
    Private mSysLog As Logger = Nothing

    Public Property ExtraParam01 As String Implements IDataProvider.ExtraParam01
        Get
            Return mExtraParam01
        End Get
        Set(value As String)
            mExtraParam01 = value
        End Set
    End Property

    Public Property ExtraParam02 As String Implements IDataProvider.ExtraParam02
        Get
            Return mExtraParam02
        End Get
        Set(value As String)
            mExtraParam02 = value
        End Set
    End Property

    Public Property ExtraParam03 As String Implements IDataProvider.ExtraParam03
        Get
            Return mExtraParam03
        End Get
        Set(value As String)
            mExtraParam03 = value
        End Set
    End Property

    Public Property ExtraParam04 As String Implements IDataProvider.ExtraParam04
        Get
            Return mExtraParam04
        End Get
        Set(value As String)
            mExtraParam04 = value
        End Set
    End Property

    Public Property ExtraParam05 As String Implements IDataProvider.ExtraParam05
        Get
            Return mExtraParam05
        End Get
        Set(value As String)
            mExtraParam05 = value
        End Set
    End Property

    Public Property ExtraParam06 As String Implements IDataProvider.ExtraParam06
        Get
            Return mExtraParam06
        End Get
        Set(value As String)
            mExtraParam06 = value
        End Set
    End Property

    Public Property ExtraParam07 As String Implements IDataProvider.ExtraParam07
        Get
            Return mExtraParam07
        End Get
        Set(value As String)
            mExtraParam07 = value
        End Set
    End Property

    Public Property ExtraParam08 As String Implements IDataProvider.ExtraParam08
        Get
            Return mExtraParam08
        End Get
        Set(value As String)
            mExtraParam08 = value
        End Set
    End Property

    Public Property ExtraParam09 As String Implements IDataProvider.ExtraParam09
        Get
            Return mExtraParam09
        End Get
        Set(value As String)
            mExtraParam09 = value
        End Set
    End Property

    Public Property ExtraParam10 As String Implements IDataProvider.ExtraParam10
        Get
            Return mExtraParam10
        End Get
        Set(value As String)
            mExtraParam10 = value
        End Set
    End Property

    Public Property ExtraParam11 As String Implements IDataProvider.ExtraParam11
        Get
            Return mExtraParam11
        End Get
        Set(value As String)
            mExtraParam11 = value
        End Set
    End Property

    Public Property Book As String Implements IDataProvider.Book
        Get
            Return mBook
        End Get
        Set(value As String)
            mBook = value
        End Set
    End Property

    Public Property DataSource As String Implements IDataProvider.DataSource
        Get
            Return mDataSource
        End Get
        Set(value As String)
            mDataSource = value
        End Set
    End Property

    ''' <summary>
    ''' Always returns Nothing. The list to work on comes from DocumentosParaImportar instead.
    ''' </summary>
    Public ReadOnly Property DocumentosTodos As DataTable Implements IDataProvider.DocumentosTodos
        Get
            Return Nothing
        End Get
    End Property

    Public Property InitialCatalog As String Implements IDataProvider.InitialCatalog
        Get
            Return mInitialCatalog
        End Get
        Set(value As String)
            mInitialCatalog = value
        End Set
    End Property

    Public Property Password As String Implements IDataProvider.Password
        Get
            Return mPassword
        End Get
        Set(value As String)
            mPassword = value
        End Set
    End Property

    Public Property User As String Implements IDataProvider.User
        Get
            Return mUser
        End Get
        Set(value As String)
            mUser = value
        End Set
    End Property

    Public Property XGCOPercWin As String Implements IDataProvider.XGCOPercWin
        Get
            Return mXGCOPercWin
        End Get
        Set(value As String)
            mXGCOPercWin = value
        End Set
    End Property

    Public Property XGCOPercLog As String Implements IDataProvider.XGCOPercLog
        Get
            Return mXGCOPercLog
        End Get
        Set(value As String)
            mXGCOPercLog = value
        End Set
    End Property
    Public Property XGCOEmpresa As String Implements IDataProvider.XGCOEmpresa
        Get
            Return mXGCOEmpresa
        End Get
        Set(value As String)
            mXGCOEmpresa = value
        End Set
    End Property

    Public Property XGCOLogin As String Implements IDataProvider.XGCOLogin
        Get
            Return mXGCOLogin
        End Get
        Set(value As String)
            mXGCOLogin = value
        End Set
    End Property

    Public Property XGCOPassword As String Implements IDataProvider.XGCOPassword
        Get
            Return mXGCOPassword
        End Get
        Set(value As String)
            mXGCOPassword = value
        End Set
    End Property

    Public Property XGCOLoginAlt As String Implements IDataProvider.XGCOLoginAlt
        Get
            Return mXGCOLoginAlt
        End Get
        Set(value As String)
            mXGCOLoginAlt = value
        End Set
    End Property

    Public Property XGCOPasswordAlt As String Implements IDataProvider.XGCOPasswordAlt
        Get
            Return mXGCOPasswordAlt
        End Get
        Set(value As String)
            mXGCOPasswordAlt = value
        End Set
    End Property

    Public Property BDServer As String Implements IDataProvider.BDServer
        Get
            Return mBDServer
        End Get
        Set(value As String)
            mBDServer = value
        End Set
    End Property

    Public Property BDDataBase As String Implements IDataProvider.BDDataBase
        Get
            Return mBDDataBase
        End Get
        Set(value As String)
            mBDDataBase = value
        End Set
    End Property

    Public Property BDUser As String Implements IDataProvider.BDUser
        Get
            Return mBDUser
        End Get
        Set(value As String)
            mBDUser = value
        End Set
    End Property

    Public Property BDPassword As String Implements IDataProvider.BDPassword
        Get
            Return mBDPassword
        End Get
        Set(value As String)
            mBDPassword = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only in effect: the getter returns Nothing, and the setter rebuilds mDocsEquival from
    ''' scratch. Each element has the form
    ''' "type,series,sector,direction;type,series,sector,finalise". For example, "A,1,X,s;B,,Y,S"
    ''' maps origin A, series 1, sector X, direction S to destination B, series 0, sector Y, with
    ''' Finaliza True.
    ''' </summary>
    Public Property DocumentosEquivalencias As String() Implements IDataProvider.DocumentosEquivalencias
        Get
            Return Nothing
        End Get
        Set(value As String())
            Dim docsParam As String()
            Dim docParts As String()
            Dim i As Integer = 0
            Dim eqvKey As VelvovoDocComKeyPar = Nothing
            mDocsEquival.Clear()
            docsParam = value
            ' Starts at index 1, so element 0 of the array never becomes a pair. Empty elements
            ' are skipped, but any other element with the wrong shape throws, and the pairs added
            ' before it stay in the list.
            For i = 1 To docsParam.Length - 1
                If docsParam(i) <> "" Then
                    ' There must be exactly one ';', splitting origin from destination. Each side
                    ' must then split into exactly four comma-separated parts.
                    docParts = docsParam(i).Split(";")
                    If docParts.Length <> 2 Then
                        Throw New Exception("Conjunto " & i.ToString & " de equivalência de documentos está mal definido.")
                    Else
                        Dim DocOrigemParts As String() = docParts(0).Split(",")
                        Dim DocDestinoParts As String() = docParts(1).Split(",")
                        If DocOrigemParts.Length <> 4 Then
                            Throw New Exception("Documento origem do Conjunto " & i.ToString & " de equivalência de documentos está mal definido.")
                        Else
                            If DocDestinoParts.Length <> 4 Then
                                Throw New Exception("Documento destino do Conjunto " & i.ToString & " de equivalência de documentos está mal definido.")
                            Else
                                eqvKey = New VelvovoDocComKeyPar
                                eqvKey.Origem.TipoDocumento = DocOrigemParts(0).Trim
                                ' A blank series becomes 0. This is the same value
                                ' DocComercialBuildHeader uses as the series when a batch has no
                                ' original document.
                                eqvKey.Origem.Serie = IIf(DocOrigemParts(1).Trim = "", 0, DocOrigemParts(1).Trim)
                                eqvKey.Origem.Sector = DocOrigemParts(2).Trim
                                ' Stored in upper case so that it matches the upper-cased
                                ' TipoMovimento that DocComercialBuildHeader builds its search key
                                ' from.
                                eqvKey.Origem.DirecaoMovimento = DocOrigemParts(3).ToUpper.Trim
                                eqvKey.Destino.TipoDocumento = DocDestinoParts(0).Trim
                                eqvKey.Destino.Serie = IIf(DocDestinoParts(1).Trim = "", 0, DocDestinoParts(1).Trim)
                                eqvKey.Destino.Sector = DocDestinoParts(2).Trim
                                ' Only "S", in any case, sets Finaliza; any other value keeps the
                                ' default of VelvovoDocComKeyPar.
                                If DocDestinoParts(3).Trim.ToUpper = "S" Then
                                    eqvKey.Destino.Finaliza = True
                                End If
                                mDocsEquival.Add(eqvKey)
                            End If
                        End If
                    End If
                End If
            Next
        End Set
    End Property


    ''' <summary>
    ''' All setup happens in ConnectionsOpen and the property setters, not here.
    ''' </summary>
    Sub New()

    End Sub


    ''' <summary>
    ''' Reloads the cache on every read, so the id lookups work against the list from the most
    ''' recent read.
    ''' </summary>
    Public ReadOnly Property DocumentosParaImportar As DataTable Implements IDataProvider.DocumentosParaImportar
        Get
            Try
                ' Asks GcHlpDb for the batches that are not yet imported, passing the filter
                ' values unchanged.
                mDocToImport = GcHlpDb.GenericBusinessLeiturasNotImportedGet("'S','E'", 0)
            Catch ex As Exception
                ' On any failure the cache becomes an empty table with the expected columns. The
                ' Id filter in DocToImportFindById then finds nothing, so callers get an
                ' errDocIdInvalido result instead of an exception.
                mDocToImport = BuildDocumentsList()
            End Try

            Return mDocToImport
        End Get

    End Property


    ''' <summary>
    ''' Marks the batch as Agendado, using the terminal and sync time from its cached row. Every
    ''' failure, including an unknown id, comes back as an error Result rather than as an exception.
    ''' </summary>
    Public Function DocumentoEmProcessamento(id As String) As Result Implements IDataProvider.DocumentoEmProcessamento
        Dim res As New Result(Result.EnumResultType.Ok, "")
        Dim r As DataRow = Nothing
        Try
            r = DocToImportFindById(id)
            If Not IsNothing(r) Then
                res = GcHlpDb.GenericBusinessLeiturasEstadoSet(r.Item("Terminal"), r.Item("Datasync"), GcHlpDb.EstadoLeitura.Agendado)
            Else
                res.Tipo = Result.EnumResultType.Error
                res.Mensagem = String.Format(errDocIdInvalido, id)
            End If
        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem &= vbNewLine & ex.InnerException.Message
            End If
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Builds the document for one batch from its reading rows. Errors are never thrown; they are
    ''' stored in doc.Res, so the caller has to check doc.Res.Tipo before it goes on to
    ''' DocumentoPreProcessar and DocumentoImportar.
    ''' </summary>
    Public Function DocumentoParaImportar(id As String) As VelvovoDocComercial Implements IDataProvider.DocumentoParaImportar
        Dim doc As New VelvovoDocComercial
        Dim res As New Result(Result.EnumResultType.Ok, "")

        Dim r As DataRow = Nothing
        Dim msgStocks As String

        Try
            r = DocToImportFindById(id)
            If IsNothing(r) Then
                res.Tipo = Result.EnumResultType.Error
                res.Mensagem = String.Format(errDocIdInvalido, id)
            End If
            ' Set even when the id is unknown. DocumentoCancelarProcessamento later finds the
            ' batch again through ExternalId.
            doc.Header.ExternalId = id
            If res.Tipo = Result.EnumResultType.Ok Then
                res = CustFile_GetLines(r.Item("Terminal"), r.Item("Datasync"), doc)
            End If

            If res.Tipo = Result.EnumResultType.Ok Then
                If doc.Lines.Count = 0 Then
                    res.Tipo = Result.EnumResultType.Error
                    res.Mensagem = String.Format(errNoValidLines, r.Item("Terminal") & " / " & r.Item("DataSync"))
                End If
            End If

            ' The stock check only runs for movement type "S". It runs whatever res already holds,
            ' so a shortfall message replaces any earlier error text.
            If doc.Header.TipoMovimento = "S" Then
                msgStocks = String.Empty

                For Each dl In doc.Lines
                    ' Only lines flagged -1 for stock control are checked. For example, a line
                    ' with Quantidade 5 and StkArm 3 adds one errNoStkNoArtigo entry; if no line
                    ' falls short, res is left as it was.
                    If dl.StkCtrlStock = -1 Then
                        If dl.Quantidade > dl.StkArm Then
                            msgStocks &= String.Format(errNoStkNoArtigo, dl.Artigo, dl.Quantidade, dl.StkArm, dl.Armazem) & vbNewLine
                        End If
                    End If
                Next

                If msgStocks <> String.Empty Then
                    msgStocks = errNoStkNoArmazem & vbNewLine & msgStocks
                    res.Tipo = Result.EnumResultType.Error
                    res.Mensagem = msgStocks
                End If
            End If

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem &= vbNewLine & ex.InnerException.Message
            End If
        End Try

        ' Only the type, message and error are copied back, because doc.Res is what the caller
        ' reads.
        doc.Res.Tipo = res.Tipo
        doc.Res.Mensagem = res.Mensagem
        doc.Res.Erro = res.Erro

        Return doc
    End Function

    ''' <summary>
    ''' Marks the batch as Importado. There is no Try here, so a failure in the lookup or in the
    ''' state update reaches the caller as an exception, not as a Result.
    ''' </summary>
    Public Function DocumentoProcessado(id As String) As Result Implements IDataProvider.DocumentoProcessado
        Dim r As DataRow = Nothing
        Dim res As New Result(Result.EnumResultType.Ok, "")

        r = DocToImportFindById(id)
        If Not IsNothing(r) Then
            res = GcHlpDb.GenericBusinessLeiturasEstadoSet(r.Item("Terminal"), r.Item("Datasync"), GcHlpDb.EstadoLeitura.Importado)
        Else
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = String.Format(errDocIdInvalido, id)
        End If
        Return res
    End Function

    ''' <summary>
    ''' Prepares the state that DocumentoImportar and DocumentoPosProcessar use. Only the first
    ''' original document is used. When there is none, the fields keep whatever
    ''' LibertarEstruturasEntreDocumentos left in them.
    ''' </summary>
    Public Sub DocumentoPreProcessar(doc As VelvovoDocComercial) Implements IDataProvider.DocumentoPreProcessar
        Dim res As New Result(Result.EnumResultType.Ok, "")
        Try
            ' Created on every call, even when doc is Nothing, so that DocumentoImportar always
            ' has an instance tied to the current API.
            mDocCom = New DocumentoComercial(mApiXGCO)
            If Not IsNothing(doc) Then
                If doc.DocsOriginais.Count > 0 Then
                    ' The res passed to Load is checked afterwards. If the load fails, the
                    ' original's lines are not fetched and doc.Res carries Load's message.
                    mDocOriginal = mDocCom.Load(doc.DocsOriginais(0).TipoDocumento, doc.DocsOriginais(0).Numero, doc.DocsOriginais(0).Serie, doc.DocsOriginais(0).Ano, res)
                    If res.Tipo = Result.EnumResultType.Ok Then
                        mDocOriginalLines = GcHlpDb.DocGcLinGenericGet(doc.DocsOriginais(0).TipoDocumento, doc.DocsOriginais(0).Numero, doc.DocsOriginais(0).Serie, doc.DocsOriginais(0).Ano)
                    Else
                        doc.Res.Tipo = Result.EnumResultType.Error
                        doc.Res.Mensagem = res.Mensagem
                    End If

                    ' Fetched whether or not Load succeeded, so DocumentoPosProcessar can still
                    ' copy free fields from an original that failed to load.
                    mDocOriginalCpLiv = GcHlpDb.DocGcCabCpLivresGet(doc.DocsOriginais(0).TipoDocumento, doc.DocsOriginais(0).Numero, doc.DocsOriginais(0).Serie, doc.DocsOriginais(0).Ano)
                Else

                End If
            End If
        Catch ex As Exception
            doc.Res.Tipo = Result.EnumResultType.Error
            doc.Res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                doc.Res.Mensagem &= vbNewLine & ex.InnerException.Message
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Needs DocumentoPreProcessar to have run for the same document, because mDocCom and
    ''' mDocOriginalLines come from it. The outcome is written to velvovoDoc.Res and not returned.
    ''' </summary>
    Public Sub DocumentoImportar(velvovoDoc As VelvovoDocComercial) Implements IDataProvider.DocumentoImportar
        Dim res As New Result(Result.EnumResultType.Ok, "")

        Try
            res = DocComercialBuildHeader(velvovoDoc)

            For Each l In velvovoDoc.Lines
                ' With an original document, the line's own discount and unit price are kept;
                ' without one, the defaults are used. Description and VAT rate always use
                ' defaults, and the unit never does.
                l.UseDefaultDesconto = velvovoDoc.DocsOriginais.Count = 0
                l.UseDefaultDescricao = True
                l.UseDefaultPrecoUnitario = velvovoDoc.DocsOriginais.Count = 0
                l.UseDefaultTaxaIva = True
                l.UseDefaultUnidade = False
            Next

            If res.Tipo = Result.EnumResultType.Ok Then
                ' Insertion happens only when a destination equivalence was found. Otherwise the
                ' errNoEqvParaDoc result from DocComercialBuildHeader is what is reported.
                res = mDocCom.InsertFromVelvovoDoc(velvovoDoc, mDocOriginalLines)
            End If
        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = "DocumentoImportar Erro: " & ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem &= vbNewLine & ex.InnerException.Message
            End If
        End Try
        velvovoDoc.Res.Tipo = res.Tipo
        velvovoDoc.Res.Mensagem = res.Mensagem
    End Sub

    ''' <summary>
    ''' Runs after a successful import. It copies the original's free header fields to the new
    ''' document and then clears per-document state, so it has to run before the next document's
    ''' DocumentoPreProcessar.
    ''' </summary>
    Public Sub DocumentoPosProcessar(velvovoDoc As VelvovoDocComercial) Implements IDataProvider.DocumentoPosProcessar
        Dim res As New Result(Result.EnumResultType.Ok, "")

        Dim dtCpLiv As DataTable = Nothing
        Dim drCpLiv As DataRow = Nothing

        Try

            If Not IsNothing(mDocOriginalCpLiv) Then
                ' Copiar os CP-Livres do cabeçalho da original para o destino
                If mDocOriginalCpLiv.Rows.Count > 0 Then
                    ' Read only to get a table with the right columns for NewRow. Both tables come
                    ' from DocGcCabCpLivresGet, so their column names match.
                    dtCpLiv = GcHlpDb.DocGcCabCpLivresGet(velvovoDoc.Header.TipoDocumento, velvovoDoc.Header.NossoNoDocumento, velvovoDoc.Header.Serie, velvovoDoc.Header.Ano)
                    drCpLiv = dtCpLiv.NewRow
                    For Each c As DataColumn In dtCpLiv.Columns
                        ' Copies every column from the original's first row. If the original has
                        ' more than one row, only the first is copied.
                        drCpLiv(c.ColumnName) = mDocOriginalCpLiv.Rows(0).Item(c.ColumnName)
                    Next
                    ' The key columns are overwritten with the new document's key, as the header
                    ' holds it after the import.
                    drCpLiv.Item("TIPODOC") = velvovoDoc.Header.TipoDocumento
                    drCpLiv.Item("SERIE") = velvovoDoc.Header.Serie
                    drCpLiv.Item("NDOC") = velvovoDoc.Header.NossoNoDocumento
                    drCpLiv.Item("ANO") = velvovoDoc.Header.Ano

                    res = GcHlpDb.DocGcCabCpLivresAdd(drCpLiv)
                    If res.Tipo <> Result.EnumResultType.Ok Then velvovoDoc.Res = res
                End If
            End If

            ' If an exception is raised earlier, this release is skipped, and the tables keep the
            ' current document's data.
            LibertarEstruturasEntreDocumentos()
        Catch ex As Exception
            velvovoDoc.Res.Tipo = Result.EnumResultType.Error
            velvovoDoc.Res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                velvovoDoc.Res.Mensagem &= vbNewLine & ex.InnerException.Message
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Undoes an import. It deletes the created document and its copied free fields, and returns
    ''' the batch to PorImportar so it can be picked up again.
    ''' </summary>
    Public Function DocumentoCancelarProcessamento(velvovoDoc As VelvovoDocComercial) As Result Implements IDataProvider.DocumentoCancelarProcessamento
        Dim res As New Result(Result.EnumResultType.Ok, "")
        Dim resDelete As New Result(Result.EnumResultType.Ok, "")
        Dim r As DataRow = Nothing

        Try
            ' A number of 0 means no document was inserted, since DocComercialBuildHeader sets it
            ' to 0 before the insert. In that case there is nothing to delete.
            If Not velvovoDoc.Header.NossoNoDocumento = 0 Then
                With velvovoDoc.Header
                    resDelete = mDocCom.Delete(.TipoDocumento, .NossoNoDocumento, .Serie, .Ano)
                End With
            End If


            If Not IsNothing(mDocOriginalCpLiv) Then
                If mDocOriginalCpLiv.Rows.Count > 0 Then
                    ' Only when the original had free fields, which is the same condition under
                    ' which DocumentoPosProcessar would have copied them. A failure here is
                    ' overwritten by the state update that follows.
                    res = GcHlpDb.DocGcCabCpLivresDel(velvovoDoc.Header.TipoDocumento, velvovoDoc.Header.NossoNoDocumento, velvovoDoc.Header.Serie, velvovoDoc.Header.Ano)
                End If
            End If


            r = DocToImportFindById(velvovoDoc.Header.ExternalId)
            If Not IsNothing(r) Then
                ' The batch is found again through the ExternalId that DocumentoParaImportar
                ' stored.
                res = GcHlpDb.GenericBusinessLeiturasEstadoSet(r.Item("Terminal"), r.Item("Datasync"), GcHlpDb.EstadoLeitura.PorImportar)
            Else
                res.Tipo = Result.EnumResultType.Error
                res.Mensagem = String.Format(errDocIdInvalido, velvovoDoc.Header.ExternalId)
            End If
            LibertarEstruturasEntreDocumentos()
        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem &= vbNewLine & ex.InnerException.Message
            End If
        End Try
        ' A failed delete leaves the document in the ERP: that outcome wins over the later steps.
        If resDelete.Tipo <> Result.EnumResultType.Ok Then res = resDelete

        Return res
    End Function

    ''' <summary>
    ''' Has to be the first call. It sets the shared GcHlpDb connection values, the logger and the
    ''' API, and the other methods depend on all three.
    ''' </summary>
    Public Function ConnectionsOpen() As Result Implements IDataProvider.ConnectionsOpen

        GcHlpDb.mDbServer = mBDServer
        GcHlpDb.mDbDataBase = mBDDataBase
        GcHlpDb.mDbUserId = mBDUser
        GcHlpDb.mDbPassword = mBDPassword
        ' With this module value, ApiInicializar selects the VelvovoProfessional version.
        GcHlpDb.mModulo = "M122"
        ' Built after the database values are set, because the connection string is derived from
        ' them.
        mSysLog = New Logger(GcHlpDb.DbSysBuildConnectionString(), "Vendas Business", "Sistema")

        Return ApiInicializar()

    End Function

    ''' <summary>
    ''' Clears the equivalences and ends the API session. It assumes ConnectionsOpen created
    ''' mApiXGCO.
    ''' </summary>
    Public Function ConnectionsClose() As Result Implements IDataProvider.ConnectionsClose
        If Not IsNothing(mDocsEquival) Then
            mDocsEquival.Clear()
        End If
        Return ApiFinalizar()
    End Function

    ''' <summary>
    ''' Writes through the logger created in ConnectionsOpen, passing True as the third argument of
    ''' WriteEntry.
    ''' </summary>
    Public Sub SysLog(texto As String, tipo As Logger.LogEntryType) Implements IDataProvider.SysLog
        mSysLog.WriteEntry(texto, tipo, True)
    End Sub


    ''' <summary>
    ''' An empty table with the columns the rest of the class expects from the pending list. The ID
    ''' column is what DocToImportFindById filters on.
    ''' </summary>
    Private Function BuildDocumentsList() As DataTable
        Dim documents As New DataTable

        documents.Columns.Add("ID", GetType(String))
        documents.Columns.Add("FileName", GetType(String))
        documents.Columns.Add("Terminal", GetType(String))
        documents.Columns.Add("DataSync", GetType(String))
        documents.Columns.Add("Terceiro", GetType(String))
        documents.Columns.Add("TerceiroNome", GetType(String))

        documents.Columns.Add("DocOrTipo", GetType(String))
        documents.Columns.Add("DocOrSerie", GetType(String))
        documents.Columns.Add("DocOrNumero", GetType(String))
        documents.Columns.Add("DocOrAno", GetType(String))
        documents.Columns.Add("Estado", GetType(Integer))

        Return documents
    End Function



    ''' <summary>
    ''' Chooses the destination document from the equivalence list and fills the header, either from
    ''' the loaded original or, without one, from the third party's master data. Fields not set here
    ''' keep the values CustFile_GetLines gave them.
    ''' </summary>
    Private Function DocComercialBuildHeader(velvovoDoc As VelvovoDocComercial) As Result
        Dim res As New Result(Result.EnumResultType.Ok, "")
        Dim eqvKey As VelvovoDocComKeyPar = Nothing
        Dim docOrTipo As String = String.Empty
        Dim docOrSerie As Integer = 0
        Dim docOrSector As String = String.Empty
        Dim docOrDirecao As String = String.Empty
        Dim detalhesTerceiro As DataTable = Nothing
        Dim terceiro As DataRow = Nothing

        Try
            ' The search key is the first original's type, series and sector, plus the upper-cased
            ' movement type. Without an original, the key is "", 0, "" and the direction, so it
            ' only matches a pair written like ",,,S".
            If velvovoDoc.DocsOriginais.Count > 0 Then
                docOrTipo = velvovoDoc.DocsOriginais(0).TipoDocumento
                docOrSerie = velvovoDoc.DocsOriginais(0).Serie
                docOrSector = velvovoDoc.DocsOriginais(0).Sector
            End If
            docOrDirecao = velvovoDoc.Header.TipoMovimento.ToUpper
            ' Find returns the first matching pair, so when the same origin is defined twice, the
            ' earlier definition wins.
            eqvKey = Me.mDocsEquival.Find(Function(x) x.Origem.TipoDocumento = docOrTipo AndAlso x.Origem.Serie = docOrSerie AndAlso x.Origem.Sector = docOrSector AndAlso x.Origem.DirecaoMovimento = docOrDirecao)

            If IsNothing(eqvKey) Then
                res.Tipo = Result.EnumResultType.Error
                res.Mensagem = String.Format(errNoEqvParaDoc, velvovoDoc.Header.ExternalId)
            Else
                With velvovoDoc.Header
                    .TipoDocumento = eqvKey.Destino.TipoDocumento
                    .Serie = eqvKey.Destino.Serie
                    .Sector = eqvKey.Destino.Sector
                    .Finaliza = eqvKey.Destino.Finaliza
                    ' The date is stored as text in dd-MM-yyyy form, set to the day of the import.
                    .Data = DateTime.Now.ToString("dd-MM-yyyy")
                    .Origem = BaseXGCOApi.NextOrigemDocumento.Importacao
                    ' A number of 0 is what DocumentoCancelarProcessamento treats as "nothing
                    ' inserted".
                    .NossoNoDocumento = 0

                    If velvovoDoc.DocsOriginais.Count > 0 Then
                        ' When the original failed to load, mDocOriginal may be Nothing. These
                        ' fields are then skipped and keep their defaults.
                        If Not IsNothing(mDocOriginal) Then
                            .CodigoPostalDescarga = mDocOriginal.Cab.CodigoPostalDescarga
                            .MoradaDescarga = mDocOriginal.Cab.MoradaDescarga
                            .LocalDescarga = mDocOriginal.Cab.LocalDescarga
                            .PaisDescarga = mDocOriginal.Cab.PaisDescarga
                            .Observacoes = mDocOriginal.Cab.Observacoes
                            .OndeCobrar = mDocOriginal.Cab.OndeCobrar
                            .OndeEntregarDoc = mDocOriginal.Cab.OndeEntregarDoc
                            .OndeEnviarDoc = mDocOriginal.Cab.OndeEnviarDoc
                            .TipoTerceiro = mDocOriginal.Cab.TipoTerceiro
                            .Moeda = mDocOriginal.Cab.Moeda
                            ' The VAT regime is taken from the original's customer and not from
                            ' its header.
                            .RegimeIva = mDocOriginal.Cliente.REGIVA
                            .VossoNoDocumento = mDocOriginal.Cab.VossoNoDocumento
                            .DescontoCabecalho = mDocOriginal.Cab.DescontoCabecalho
                            .Vendedor = mDocOriginal.Cab.Vendedor
                            .NumeroContribuinte = mDocOriginal.Cab.NumeroContribuinte
                            ' When the original has no load date, the load is set for 30 minutes
                            ' from now. For example, a run at 23:45 gives tomorrow's date at 00:15.
                            If mDocOriginal.Cab.DataCarga = "" Then
                                .DataCarga = DateAdd("n", 30, Now).ToString("dd-MM-yyyy")
                                .HoraCarga = Format(DateAdd("n", 30, Now), "HH:mm")
                            Else
                                .DataCarga = mDocOriginal.Cab.DataCarga
                                .HoraCarga = mDocOriginal.Cab.HoraCarga
                            End If
                            .IVAIncluido = mDocOriginal.Cab.IvaIncluido
                            .Matricula = mDocOriginal.Cab.Matricula
                            .MatriculaReboque = mDocOriginal.Cab.MatriculaReboque
                            .MeioDeTransporte = mDocOriginal.Cab.MeioDeTransporte
                            .ModoExpedicao = mDocOriginal.Cab.ModoExpedicao
                            .TipoPreco = mDocOriginal.Cab.TipoPreco
                            .Processo = mDocOriginal.Cab.Processo
                            'Campos adicionais
                            .DOCREFNUMBERCODE_ORIGINAL = mDocOriginal.cab.DocRefNumberCodeOriginal
                            .DOCREFNUMBER_ORIGINAL = mDocOriginal.cab.DocRefNumberOriginal
                            .FEGLNEMPRESA = mDocOriginal.cab.FEGLNEmpresa
                            .FEIDDEPTERCEIRO = mDocOriginal.cab.FEIdDepTerceiro
                            .FETPDOCOUTRO = mDocOriginal.cab.FETpDocOutro
                            .DTPRESTACAO = mDocOriginal.cab.DtPrestacao
                        End If
                    Else
                        ' A third-party type of 1 is looked up among suppliers and 2 among
                        ' customers. Any other value skips the lookup, and the discount,
                        ' salesperson and tax number stay as they are.
                        If .TipoTerceiro = 1 Then
                            ' Single quotes in the code are doubled so the value stays inside the
                            ' quoted filter literal.
                            detalhesTerceiro = GcHlpDb.FornecedoresGenericQuery("CODIGO='" & Replace(.Terceiro, "'", "''") & "'", "", GcHlpDb.Atributos.Nenhum)
                            If detalhesTerceiro.Rows.Count > 0 Then
                                terceiro = detalhesTerceiro.Rows(0)

                                ' A value that cannot be parsed gives a header discount of 0
                                ' instead of an error.
                                If Double.TryParse(terceiro.Item("DESCCOM"), .DescontoCabecalho) Then
                                Else
                                    .DescontoCabecalho = 0
                                End If
                                .NumeroContribuinte = terceiro.Item("NCONTRIB")
                            End If
                        ElseIf .TipoTerceiro = 2 Then
                            ' The customer lookup also supplies the salesperson, which the
                            ' supplier branch does not set.
                            detalhesTerceiro = GcHlpDb.ClientesGenericQuery("CODIGO='" & Replace(.Terceiro, "'", "''") & "'", "", GcHlpDb.Atributos.Nenhum)
                            If detalhesTerceiro.Rows.Count > 0 Then
                                terceiro = detalhesTerceiro.Rows(0)

                                If Double.TryParse(terceiro.Item("DESCCOMP"), .DescontoCabecalho) Then
                                Else
                                    .DescontoCabecalho = 0
                                End If
                                .Vendedor = terceiro.Item("VENDEDOR")
                                .NumeroContribuinte = terceiro.Item("NCONTRIB")
                            End If
                        End If
                        ' Unlike the original branch, the date is always today while the time is
                        ' now plus 30 minutes. A run at 23:45 therefore gives today's date with
                        ' 00:15.
                        .DataCarga = DateTime.Now.ToString("dd-MM-yyyy")
                        .HoraCarga = Format(DateAdd("n", 30, Now), "HH:mm")
                        ' Fixed values for documents without an original: price type 6, euro
                        ' currency and VAT not included.
                        .TipoPreco = 6
                        .Moeda = "EUR"
                        .IVAIncluido = 0

                        'Campos adicionais
                        .DOCREFNUMBERCODE_ORIGINAL = ""
                        .DOCREFNUMBER_ORIGINAL = ""
                        .FEGLNEMPRESA = ""
                        .FEIDDEPTERCEIRO = ""
                        .FETPDOCOUTRO = ""
                        .DTPRESTACAO = ""
                    End If
                End With
            End If

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem &= vbNewLine & ex.InnerException.Message
            End If
        Finally

        End Try
        Return res
    End Function

    ''' <summary>
    ''' Turns a batch's reading rows into document lines. Every row becomes one line, with NotNull
    ''' supplying a default wherever a column holds a null value. Header fields are taken from the
    ''' first row only.
    ''' </summary>
    Public Function CustFile_GetLines(sTerminal As String, sDataSync As String, velvovoDoc As VelvovoDocComercial) As Result
        Dim res As New Result(Result.EnumResultType.Ok, "")
        Dim velvovoDL As VelvovoDocComLine = Nothing

        Dim custFileLines As DataTable = Nothing
        Dim docOrigKey As New VelvovoDocComKey
        Dim nLineCount As Integer = 0

        Try
            ' The order of the rows returned here is the order of the lines and of
            ' LinhaDeContagem.
            custFileLines = GcHlpDb.GenericBusinessLeiturasGet(sTerminal, sDataSync)

            ' An exception part-way through leaves the lines already added in velvovoDoc while the
            ' result reports the error.
            For Each r As DataRow In custFileLines.Rows
                ' Counts from 1, so the first row gets LinhaDeContagem 1, and the header fields
                ' are taken from the first row alone.
                nLineCount += 1
                velvovoDL = New VelvovoDocComLine
                With velvovoDL
                    .Armazem = GcHlpDb.NotNull(r.Item("Armazem"), "")
                    .Artigo = GcHlpDb.NotNull(r.Item("Artigo"), "")
                    .Desconto = ""
                    .DescontoValor = 0
                    .Descricao = ""
                    ' Defaults on null: state 1, line type 1, packing and transport factors 1,
                    ' stock 0, stock control 0, which leaves the line out of the stock check, and
                    ' ArtOuDesc -1.
                    .Estado = GcHlpDb.NotNull(r.Item("Estado"), 1)
                    .UseDefaultDescricao = True
                    .Factor = 1
                    .LinhaOriginal = 0
                    .LinhaRelacionada = 0
                    .NumeroDaLinha = GcHlpDb.NotNull(r.Item("NumeroLinha"), 0)
                    .NumeroOriginal = GcHlpDb.NotNull(r.Item("Ordenaca"), 0)
                    .OrDoc = GcHlpDb.NotNull(r.Item("DocOrigTipo"), 0)
                    .OrAno = GcHlpDb.NotNull(r.Item("DocOrigAno"), 0)
                    .OrNum = GcHlpDb.NotNull(r.Item("DocOrigNumero"), 0)
                    .OrSerie = GcHlpDb.NotNull(r.Item("DocOrigSerie"), 0)
                    .PrecoUnitario = 0
                    .UseDefaultPrecoUnitario = True
                    .Quantidade = GcHlpDb.NotNull(r.Item("Quantidade"), 0)
                    .TaxaDesconto = 0
                    .UseDefaultDesconto = True
                    .TaxaIva = 0
                    .UseDefaultTaxaIva = True
                    .TipoDeLinha = GcHlpDb.NotNull(r.Item("TpLinha"), 1)
                    .Unidade = GcHlpDb.NotNull(r.Item("Unidade"), "")
                    .UseDefaultUnidade = False
                    .ValorDescontoLinha = 0
                    .Vendedor = ""

                    .NossoLote = GcHlpDb.NotNull(r.Item("NossoLote"), "")
                    .VossoLote = GcHlpDb.NotNull(r.Item("VossoLote"), "")
                    .DataValidadeLote = GcHlpDb.NotNull(r.Item("DataValidade"), "")
                    .NumeroSerie = GcHlpDb.NotNull(r.Item("NumeroSerie"), "")
                    .MotivoIsencao = ""
                    ' The reading's position in the batch, kept separately from NumeroDaLinha,
                    ' which comes from the data.
                    .LinhaDeContagem = nLineCount
                    .EcotaxaProcessada = True
                    .LanlaniaComRolo = ""
                    .LanlaniaComLocal = ""
                    .LanlaniaComLocalDest = ""

                    .StkUnEmbalagem = GcHlpDb.NotNull(r.Item("UnEmbalagem"), "")
                    .StkUnTransporte = GcHlpDb.NotNull(r.Item("UnTransporte"), "")
                    .StkFactorEmb = GcHlpDb.NotNull(r.Item("FactorEmb"), 1)
                    .StkFactorTrp = GcHlpDb.NotNull(r.Item("FactorTrp"), 1)
                    .StkArm = GcHlpDb.NotNull(r.Item("StockArm"), 0)
                    .StkCtrlStock = GcHlpDb.NotNull(r.Item("CtrlStock"), 0)
                    .StkArtOuDesc = GcHlpDb.NotNull(r.Item("ArtOuDesc"), -1)

                    ' These three columns are read without NotNull, so a null value here raises an
                    ' exception. The exception is caught below and reported as an error, with any
                    ' lines added so far left in place.
                    If nLineCount = 1 Then
                        velvovoDoc.Header.TipoMovimento = r.Item("TipoMov")
                        velvovoDoc.Header.TipoTerceiro = r.Item("Tpterc")
                        velvovoDoc.Header.Terceiro = r.Item("Terceiro")

                        ' The original is recorded only when year, number, series and type are all
                        ' set. For example, a row with series 0 produces a document without an
                        ' original, which then takes the master-data branch of
                        ' DocComercialBuildHeader.
                        If .OrAno <> 0 And .OrNum <> 0 And .OrSerie <> 0 And .OrDoc <> "" Then
                            With docOrigKey
                                .Ano = velvovoDL.OrAno
                                .Numero = velvovoDL.OrNum
                                .TipoDocumento = velvovoDL.OrDoc
                                .Serie = velvovoDL.OrSerie
                            End With
                            ' At most one original key is added, because this block only runs for
                            ' the first row.
                            velvovoDoc.DocsOriginais.Add(docOrigKey)
                        End If
                    End If
                End With

                velvovoDoc.Lines.Add(velvovoDL)
            Next

        Catch ex As Exception
            res.Tipo = Result.EnumResultType.Error
            res.Mensagem = "CustFile_GetLines :: " & ex.Message
            If Not IsNothing(ex.InnerException) Then
                res.Mensagem &= vbNewLine & ex.InnerException.Message
            End If
        End Try
        Return res
    End Function


    ''' <summary>
    ''' Returns the first cached row whose Id matches, or Nothing when no row does. It needs
    ''' DocumentosParaImportar to have filled mDocToImport.
    ''' </summary>
    Private Function DocToImportFindById(id As String) As DataRow
        Dim r As DataRow = Nothing
        ' The id is put between quotes in a DataTable.Select filter expression.
        Dim condition As String = "Id ='" & id & "'"
        Dim results() As DataRow = mDocToImport.Select(condition)
        ' When nothing matches, the upper bound is -1, so the loop body never runs and Nothing is
        ' returned.
        For i As Integer = 0 To results.GetUpperBound(0)
            r = results(i)
            Exit For
        Next
        Return r
    End Function


    ''' <summary>
    ''' Creates the API object on the first call only, selects the management version from
    ''' GcHlpDb.mModulo, and starts a session with the XGCO settings.
    ''' </summary>
    Private Function ApiInicializar() As Result
        Dim res As Result = Nothing

        If IsNothing(mApiXGCO) Then
            mApiXGCO = New BaseXGCOApi
        End If

        ' A module value other than "M1" or "M122" leaves the version the API already has.
        If GcHlpDb.mModulo = "M1" Then
            mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.VelvovoBasic
        ElseIf GcHlpDb.mModulo = "M122" Then
            mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.VelvovoProfessional
        End If

        ' Whatever Result Inicializar returns becomes ConnectionsOpen's result.
        res = mApiXGCO.Inicializar(mXGCOPercWin, mXGCOPercLog, mXGCOEmpresa, mXGCOLogin, mXGCOPassword, mXGCOLoginAlt, mXGCOPasswordAlt)

        Return res
    End Function


    ''' <summary>
    ''' Always reports Ok. Whatever happens inside Terminar is not turned into a Result.
    ''' </summary>
    Private Function ApiFinalizar() As Result
        Dim res As New Result(Result.EnumResultType.Ok, "")

        ' Needs ConnectionsOpen to have created mApiXGCO.
        mApiXGCO.Terminar()

        Return res
    End Function


    ''' <summary>
    ''' Clears per-document state between documents. It is called from DocumentoPosProcessar and
    ''' DocumentoCancelarProcessamento, and it always returns Ok.
    ''' </summary>
    Private Function LibertarEstruturasEntreDocumentos() As Result
        Dim res As New Result(Result.EnumResultType.Ok, "")

        If Not IsNothing(mDocOriginal) Then
            ' Release goes through mDocCom, the instance that loaded the original. The field
            ' itself still refers to the released object afterwards.
            mDocCom.Release(mDocOriginal)
        End If

        If Not IsNothing(mDocOriginalCpLiv) Then
            ' Fields keep their references after this release. Clearing the rows is what makes the
            ' Rows.Count checks in DocumentoPosProcessar and DocumentoCancelarProcessamento skip
            ' this table when the next document has no original. For the same reason,
            ' mDocOriginalLines reaches InsertFromVelvovoDoc with no rows in that case.
            mDocOriginalCpLiv.Clear()
            mDocOriginalCpLiv.Dispose()
        End If

        If Not IsNothing(mDocOriginalLines) Then
            mDocOriginalLines.Clear()
            mDocOriginalLines.Dispose()
        End If

        Return res
    End Function
    ''' <summary>
    ''' Returns an Ok result without touching any state.
    ''' </summary>
    Private Function LibertarEstruturasEntreExecucoes() As Result
        Dim res As New Result(Result.EnumResultType.Ok, "")

        Return res
    End Function

End Class
