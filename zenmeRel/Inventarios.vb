' Runs stock inventory work against a database and a commercial-documents API. The constructor
' makes sure the inventory tables exist and are upgraded. Grid or table data is written into
' preparation lines, and uncounted articles can be turned into a manual count. The main path is
' PreparacaoGerarInventario: it loads the open preparation lines of one header into an in-memory
' document, starts the API from INI settings, and then, by inventory type, calls the Doc*
' builders, which split lines into batches of surplus, loss or inventory documents. Each inserted
' document is recorded in a shared DataTable, which is used to link the preparation lines on
' success and to delete those documents on failure. The builders and the delete helper use mDocCom
' and mApiXGCO, so they only work after the API has started and mDocCom is assigned; the session
' is terminated in Finally after each run.
Imports velvovoKernel2022S
Imports velvovoGcoConnector2022S
Imports System.Drawing
Imports System.IO

''' <summary>
''' Keeps the API session and the document writer between the steps of one generation run, while the
''' database helpers it calls use the connection string set in the constructor.
''' </summary>
Public Class Inventarios

#Region "Constantes"

    ''' <summary>
    ''' Module codes searched for inside the licence module string; the trailing semicolon marks the
    ''' end of one code, see ModuloLicContagensManuaisOk.
    ''' </summary>
    Private Const ModuloLic_ContagensManuais = "CM;"
    Private Const ModuloLic_GestaoArmazensEGRILO = "GAE;"

    Private Const SageConf_Bisiness_win = "Business.win"
    Private Const SageConf_100c_win = "100c.win"

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' API session created lazily by ApiInicializar and terminated, but kept, by ApiFinalizar, so a
    ''' later run reinitializes the same instance.
    ''' </summary>
    Private mApiXGCO As BaseXGCOApi
    ''' <summary>
    ''' Document writer built on mApiXGCO at the start of each generation run; the Doc* builders and
    ''' DocsCriadosDelete call it, so they fail with a null reference if used before
    ''' PreparacaoGerarInventario assigns it.
    ''' </summary>
    Private mDocCom As DocumentoComercial = Nothing

#End Region

#Region "Config File"

    ''' <summary>
    ''' Path of the INI file from which ApiInicializar reads company, paths and credentials in the
    ''' API section.
    ''' </summary>
    Private mConfigFile As String = String.Empty

#End Region

#Region "ConnectionString"

    ''' <summary>
    ''' Copied into InvHelpDb only in the constructor, so setting it later does not change the
    ''' connection that the database helper uses.
    ''' </summary>
    Public Property ConnectionString As String


#End Region

#Region "Creator"
    ''' <summary>
    ''' Prepares the schema before any other method is used: InvHelpDb receives the connection
    ''' string first because every exists, create and upgrade call goes through it. Tables are
    ''' created only when missing, but the version upgrade calls run again each time an instance is
    ''' created.
    ''' </summary>
    Public Sub New(ByVal Connstring As String, ByVal ConfigFile As String)
        mConfigFile = ConfigFile
        ConnectionString = Connstring
        ' Shared helper state, set before the table checks below because all of them use it.
        InvHelpDb.ConnectionString = Me.ConnectionString
        'verifica se existe a tabela de parametrosde inventarios
        If Not InvHelpDb.InventarioParamExists Then
            InvHelpDb.InventarioParamCreate()
        End If
        ' Parameter table upgrades run in this order right after the existence check, on every
        ' construction.
        InvHelpDb.InventarioParamSetToVersao_002()
        InvHelpDb.InventarioParamSetToVersao_003()
        InvHelpDb.InventarioParamSetToVersao_004()

        'verifica se existe a table de preparacao de inventario cabecalho
        If Not InvHelpDb.InventarioPrepHdrExists Then
            InvHelpDb.InventarioPrepHdrCreate()
        End If

        'verifica se existe a table de preparacao de inventario linhas
        If Not InvHelpDb.InventarioPrepLnsExists Then
            InvHelpDb.InventarioPrepLnsCreate()
        End If
        ' Line table upgrades; unlike the parameter table there is no step for version 003 here.
        InvHelpDb.InventarioPrepLnsSetToVersao_002()
        InvHelpDb.InventarioPrepLnsSetToVersao_004()

        'verifica se existe a tabela de contegans manuais
        If Not InvHelpDb.InventarioContManuaisExists Then
            InvHelpDb.InventarioContManuaisCreate()
        End If

        'verifica se existe a tabela de contegans manuais e integrado (contabilidade interna / Licensas)
        If Not InvHelpDb.InventarioContManuaisIntegracaoExists Then
            InvHelpDb.InventarioContManuaisIntegracaoCreate()
        End If

        'verifica se existe a tabela de contegans de observacoes/notas
        If Not InvHelpDb.InventarioContObservacoesExists Then
            InvHelpDb.InventarioContObservacoesCreate()
        End If
    End Sub

#End Region

#Region "Modulo Lic Contagens Manuais"

    ''' <summary>
    ''' Returns True when the CM; code appears anywhere in the module list. A semicolon is appended
    ''' first so a code at the very end of the list without its own terminator still matches:
    ''' "GAE;CM" becomes "GAE;CM;" and contains "CM;". An empty list becomes ";" and returns False.
    ''' </summary>
    Public Function ModuloLicContagensManuaisOk(ByVal sModulos As String) As Boolean
        Dim bOk As Boolean = False
        If InStr(sModulos & ";", ModuloLic_ContagensManuais) > 0 Then
            bOk = True
        End If

        Return bOk
    End Function

    ''' <summary>
    ''' Same substring test for the GAE; code: "CM;GAE" becomes "CM;GAE;" and returns True, while
    ''' "CM" becomes "CM;" and returns False.
    ''' </summary>
    Public Function ModuloLicGestaoArmGriloOk(ByVal sModulos As String) As Boolean
        Dim bOk As Boolean = False
        If InStr(sModulos & ";", ModuloLic_GestaoArmazensEGRILO) > 0 Then
            bOk = True
        End If

        Return bOk
    End Function

#End Region

#Region "Preparaer Inventario"

    ''' <summary>
    ''' Writes one preparation line into header headerid for each record that passes the grid's
    ''' current filter; hidden records are skipped. The average cost comes from the
    ''' article/warehouse stock row, but the stock quantity stored is the grid's own EXISTENC
    ''' column. With Tipo 2 that quantity and the run timestamp are also stored as adjustment stock
    ''' and date. The first exception stops the loop and is returned as Fail, and rows already
    ''' written stay in place.
    ''' </summary>
    Public Function PreparacaoActualizarDesdeGrid(ByVal headerid As Integer, ByVal Tipo As Integer, ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl) As Result

        Dim oResult As New Result

        Dim CodigoProd As String = String.Empty
        Dim CodigoLote As String = String.Empty
        Dim VossoLote As String = String.Empty
        Dim NumSerie As String = String.Empty
        ' Never assigned in this method, so every line is saved with an empty location.
        Dim Locazi As String = String.Empty

        Dim CodArmazem As String = String.Empty
        Dim Existencia As Double = 0.0
        Dim sDataAcert As String = String.Empty
        Dim CustoMedio As Double = 0.0
        Dim ValorExist As Double = 0.0
        Dim ExistDataAcert As Double = 0.0

        ' Taken once so that all lines written in this call share one timestamp.
        Dim sDataActual As String = Now.ToString("yyyy-MM-dd HH:mm:ss")

        Try
            'Header_Id	
            'Artigo	
            'CodLote	
            'VossoLote	
            'NumSer	
            'Locazi	
            'PrCustoMedio	
            'Armazem	
            'ArmExistencia	
            'DataCriacao	
            'ArmExistenciaDataAcerto	
            'DataAcerto	
            Dim enumer = grd.Table.FilteredRecords.GetEnumerator
            While enumer.MoveNext
                Dim row = enumer.Current
                CodigoProd = row.GetValue("ARTIGO").ToString
                CodigoLote = row.GetValue("CODLOTE").ToString
                VossoLote = row.GetValue("VOSSLOTE").ToString
                NumSerie = row.GetValue("NUMSER").ToString
                CodArmazem = row.GetValue("ARMAZEM").ToString

                ' Reset for each record so a missing stock row or zero stock cannot carry the
                ' previous article's values into this one.
                Existencia = 0.0
                sDataAcert = ""
                ExistDataAcert = 0.0
                CustoMedio = 0.0
                ValorExist = 0.0

                ' SqlStr doubles quotes because the values are concatenated into the filter
                ' string.
                Dim ds As DataTable = InvHelpDb.ArtigosArmazensGenericQuery("ARTIGO='" & SqlStr(CodigoProd) & "' AND ARMAZEM='" & SqlStr(CodArmazem) & "'", "")
                If ds.Rows.Count > 0 Then
                    With ds.Rows(0)
                        Double.TryParse(.Item("EXISTENC").ToString, Existencia)
                        Double.TryParse(.Item("VLREXIST").ToString, ValorExist)
                        ' Guard against division by zero: with no stock the cost stays 0. Example:
                        ' 8 units valued at 20.0 give a cost of 2.5.
                        If Existencia <> 0.0 Then
                            CustoMedio = ValorExist / Existencia
                        End If
                    End With
                End If
                ' Replaces the warehouse stock used above for the cost with the grid value;
                ' TryParse leaves 0 if the cell is empty or not numeric.
                Double.TryParse(row.GetValue("EXISTENC").ToString, Existencia)

                ' Only type 2 records an adjustment quantity and date; other types pass 0 and an
                ' empty date.
                If Tipo = 2 Then 'fecha inventario
                    ExistDataAcert = Existencia
                    sDataAcert = sDataActual
                End If

                ' Argument order matters: location comes before cost, then warehouse, stock,
                ' creation date, adjustment stock and adjustment date.
                InvHelpDb.InventarioPrepLnsAlteraArt(headerid, CodigoProd, CodigoLote, VossoLote, NumSerie, Locazi, CustoMedio, CodArmazem, Existencia, sDataActual, ExistDataAcert, sDataAcert)

            End While

        Catch ex As Exception
            ' The message joins the exception text and, when present, the inner exception text.
            Dim msg As String = "Surgiram problemas na geração de Preparação de Inventário." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            oResult.Tipo = Result.EnumResultType.Fail
            oResult.Mensagem = msg
        End Try

        Return oResult
    End Function


    ''' <summary>
    ''' Same as PreparacaoActualizarDesdeGrid but for every row of a DataTable, which needs the
    ''' ARTIGO, CODLOTE, VOSSLOTE, NUMSER, ARMAZEM and EXISTENC columns; a missing column raises an
    ''' exception that ends the loop and is returned as Fail. There is no type argument, so the
    ''' adjustment stock is always 0 and the adjustment date empty.
    ''' </summary>
    Public Function PreparacaoActualizarDesdeRecordSet(ByVal headerid As Integer, ByVal dt As DataTable) As Result

        Dim oResult As New Result

        Dim CodigoProd As String = String.Empty
        Dim CodigoLote As String = String.Empty
        Dim VossoLote As String = String.Empty
        Dim NumSerie As String = String.Empty
        Dim Locazi As String = String.Empty

        Dim CodArmazem As String = String.Empty
        Dim Existencia As Double = 0.0
        Dim sDataAcert As String = String.Empty
        Dim CustoMedio As Double = 0.0
        Dim ValorExist As Double = 0.0
        Dim ExistDataAcert As Double = 0.0

        Dim sDataActual As String = Now.ToString("yyyy-MM-dd HH:mm:ss")

        Try
            'Header_Id	
            'Artigo	
            'CodLote	
            'VossoLote	
            'NumSer	
            'Locazi	
            'PrCustoMedio	
            'Armazem	
            'ArmExistencia	
            'DataCriacao	
            'ArmExistenciaDataAcerto	
            'DataAcerto	
            For Each row As DataRow In dt.Rows
                CodigoProd = row("ARTIGO").ToString
                CodigoLote = row("CODLOTE").ToString
                VossoLote = row("VOSSLOTE").ToString
                NumSerie = row("NUMSER").ToString
                Locazi = ""
                CodArmazem = row("ARMAZEM").ToString

                Existencia = 0.0
                CustoMedio = 0.0
                sDataAcert = ""
                ExistDataAcert = 0.0
                ValorExist = 0.0

                ' Cost is VLREXIST divided by EXISTENC from the first matching stock row, e.g.
                ' 50.0 / 4 = 12.5; no row or zero stock keeps 0.
                Dim ds As DataTable = InvHelpDb.ArtigosArmazensGenericQuery("ARTIGO='" & SqlStr(CodigoProd) & "' AND ARMAZEM='" & SqlStr(CodArmazem) & "'", "")
                If ds.Rows.Count > 0 Then
                    With ds.Rows(0)
                        Double.TryParse(.Item("EXISTENC").ToString, Existencia)
                        Double.TryParse(.Item("VLREXIST").ToString, ValorExist)
                        If Existencia <> 0.0 Then
                            CustoMedio = ValorExist / Existencia
                        End If
                    End With
                End If
                ' The stored stock is the DataTable's value, not the warehouse value read above.
                Double.TryParse(row("EXISTENC").ToString, Existencia)

                InvHelpDb.InventarioPrepLnsAlteraArt(headerid, CodigoProd, CodigoLote, VossoLote, NumSerie, Locazi, CustoMedio, CodArmazem, Existencia, sDataActual, ExistDataAcert, sDataAcert)

            Next

        Catch ex As Exception
            Dim msg As String = "Surgiram problemas na gearação de Preparação de Inventário." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            oResult.Tipo = Result.EnumResultType.Fail
            oResult.Mensagem = msg
        End Try

        Return oResult
    End Function

    ''' <summary>
    ''' Creates one manual count under a single new header id, with one line tagged NAOCONTADOS for
    ''' each visible grid record. Each line carries the current warehouse stock, the quantity in
    ''' dispatch when bTrataEmExpedicao is set, and zero as both counted and adjusted quantity.
    ''' Lines already added stay written if a later record fails.
    ''' </summary>
    Public Function NaoContadosCriarDesdeGrid(ByVal grd As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, ByVal Descr As String, ByVal bTrataEmExpedicao As Boolean) As Result

        Dim oResult As New Result

        Dim CodigoProd As String = String.Empty
        Dim CodigoLote As String = String.Empty
        Dim VossoLote As String = String.Empty
        Dim NumSerie As String = String.Empty
        Dim Locazi As String = String.Empty

        Dim CodArmazem As String = String.Empty
        Dim Existencia As Double = 0.0

        Dim sDataActual As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
        ' Captured once so all lines of the count share this header date, while each line gets its
        ' own Now below.
        Dim MaxdataModif As Date = Now

        Dim idnewHdr As Long = 0
        Dim idNewLine As Long

        Try
            'Tenta obter o ultimo id de cabecalho de inventario manual
            Dim dsidTmp = InvHelpDb.InventarioContManuaisLastIdGet
            ' The new id is the last id plus one, e.g. 41 gives 42. A null LastIdContagem gives 0
            ' + 1 = 1, and with no row returned the id stays 0.
            If dsidTmp.Rows.Count > 0 Then
                idnewHdr = InvHelpDb.NotNull(dsidTmp.Rows(0).Item("LastIdContagem"), 0)
                idnewHdr += 1
            End If

            Dim enumer = grd.Table.FilteredRecords.GetEnumerator
            While enumer.MoveNext
                Dim row = enumer.Current
                CodigoProd = row.GetValue("ARTIGO").ToString
                CodigoLote = row.GetValue("CODLOTE").ToString
                VossoLote = row.GetValue("VOSSLOTE").ToString
                NumSerie = row.GetValue("NUMSER").ToString
                CodArmazem = row.GetValue("ARMAZEM").ToString

                Existencia = 0.0

                'Cacula existencia
                Dim dsArtArm As DataTable = InvHelpDb.ArtigosArmazensGenericQuery("ARTIGO='" & SqlStr(CodigoProd) & "' AND ARMAZEM='" & SqlStr(CodArmazem) & "'", "")
                ' Stock is read from the article/warehouse row, not from the grid; no row leaves
                ' 0.
                If dsArtArm.Rows.Count > 0 Then
                    Double.TryParse(dsArtArm.Rows(0).Item("EXISTENC").ToString, Existencia)
                End If

                'BUSCA A QUANTIDADE EM EXPEDICAO
                Dim QtdEmExp As Double = 0.0
                ' The dispatch quantity is looked up only when requested; otherwise 0 is stored.
                If bTrataEmExpedicao Then
                    Dim ds As DataTable = InvHelpDb.GestArmExistenciaEmExpedicao(CodigoProd, CodArmazem)
                    If ds.Rows.Count > 0 Then
                        QtdEmExp = InvHelpDb.NotNull(ds.Rows(0).Item("EmExpedicao"), 0)
                    End If
                End If

                Dim qtacert As Double = 0.0
                Dim MaxdataModifTmp As Date = Now
                ' Rows(0) is taken without a check, so an article code missing from the article
                ' table raises an exception and ends the whole count with Fail.
                Dim UnMed As String = InvHelpDb.ArtigosGenericQuery("CODIGO='" & SqlStr(CodigoProd) & "'", "").Rows(0).Item("UNBASE").ToString

                ' The same header id and header date are used for every line, so all lines belong
                ' to one count; qtacert is passed as 0 in both its positions.
                InvHelpDb.InventarioContManuaisAddLine(CInt(idnewHdr), "NAOCONTADOS", CodArmazem, MaxdataModif, 0, Descr, CodigoProd, "",
                                                   qtacert, UnMed, MaxdataModifTmp,
                                                   Existencia, QtdEmExp, qtacert, idNewLine)

            End While

        Catch ex As Exception
            Dim msg As String = "Surgiram problemas na geração de Contagem Manual." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            oResult.Tipo = Result.EnumResultType.Fail
            oResult.Mensagem = msg
        End Try

        Return oResult
    End Function

#End Region

#Region "Gerar Inventario"

    ''' <summary>
    ''' Turns the open lines of preparation header headerId into stock documents. TipoInventario 0
    ''' creates one initial-inventory document. Type 1 reads GeraPelaDiferenca and either zeroes
    ''' stock at datazerar and then restores the counted stock at dataacertar, or posts only the
    ''' differences at datazerar. Type 2 only zeroes stock. Each step runs only if the previous one
    ''' succeeded. On success the lines are linked to the created documents and the header is
    ''' closed; on failure every created document is deleted.
    ''' </summary>
    Public Function PreparacaoGerarInventario(ByVal headerId As Integer, ByVal TipoInventario As Integer, ByVal datazerar As String, ByVal dataacertar As String, ByVal frmpg As FrmViewProgress) As Result
        Dim oResult As New Result 'primária com que vai retornar o estado geral da operação
        Dim oResultTmp As Result = Nothing 'auxiliar para retornar os estados das sub-operacoes

        'Inicializar os documentos
        Dim doc As New VelvovoDocComercial
        ' These three are filled by PrepararCabecalho only in type 0; each Doc* builder reads its
        ' own copies.
        Dim Maxlinhas As Integer = 0 'maximo de linhas por documento criado
        Dim Valorizacao As Integer = 0 'indica o valor a utilizar na valorização: 0=custo medio; 1=ultimo preco de compra
        Dim dtDocsCriados As DataTable = Nothing
        Dim GeraSimetricos As Boolean = True
        Try

            'tabela interna para gravar os documentos 
            dtDocsCriados = InvHelpDb.IntegracaoDocumentosCriadosBuild()

            ' Lines are loaded before the API starts, so a load failure returns without a session;
            ' Finally still calls ApiFinalizar, which only terminates when mApiXGCO exists.
            oResultTmp = PreparacaoLinhasLoad(headerId, doc, frmpg)
            If oResultTmp.Tipo <> Result.EnumResultType.Success Then
                Return oResultTmp
            End If

            'inicializar a API
            If Not IsNothing(frmpg) Then frmpg.SetValue("7", 20, "")
            oResultTmp = ApiInicializar()
            If oResultTmp.Tipo <> Result.EnumResultType.Success Then
                If Not IsNothing(frmpg) Then frmpg.SetMessage("7", oResultTmp.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                Return oResultTmp
            End If
            If Not IsNothing(frmpg) Then frmpg.SetValue("7", 100, "OK")

            If Not IsNothing(frmpg) Then frmpg.SetValue("5", 35, "")

            ' Created after ApiInicializar because it wraps the session; every builder below
            ' inserts through it.
            mDocCom = New DocumentoComercial(mApiXGCO)

            'de acordo com o tipo, prepara o docbase para criar as linhas
            Select Case TipoInventario
                ' All loaded lines go into one document with the II header, with no split at
                ' Maxlinhas.
                Case 0
                    'Gera o documento simétrico com o tipo de documeto
                    oResultTmp = PrepararCabecalho("II", doc, Maxlinhas, Valorizacao, dataacertar, GeraSimetricos)
                    If oResultTmp.Tipo <> Result.EnumResultType.Success Then
                        Return oResultTmp
                    End If

                    'insere o documento
                    oResultTmp = mDocCom.InsertFromVelvovoDoc(doc, Nothing)
                    ' If insertion fails nothing is recorded, oResultTmp carries the failure, and
                    ' the rollback below finds no document.
                    If oResultTmp.Tipo = Result.EnumResultType.Success Then DocsCriadosInsert(dtDocsCriados, "ACFI", doc) ' type 0 lines are linked to the ACFI entries

                Case 1 '1 - Parametrizado

                    Dim GeraPelaDiferenca As Integer = 0
                    Dim dsP = InvHelpDb.InventarioParamGenericQuery("", "")
                    If dsP.Rows.Count > 0 Then
                        With dsP.Rows(0)
                            ' The text value is converted implicitly to Integer, so a non-numeric
                            ' value raises an exception caught below; with no parameter row the
                            ' default 0 selects the zero-and-restore path.
                            GeraPelaDiferenca = .Item("GeraPelaDiferenca").ToString
                        End With
                    End If

                    If GeraPelaDiferenca = 0 Then
                        '*** Gera o que foi contado zero + sobra
                        oResultTmp = DocZerarStockSobra(doc, dtDocsCriados, datazerar, frmpg)
                        If Not IsNothing(frmpg) Then frmpg.SetValue("5", 41, "")
                        '' 1)  FAZ um sobre (com o tipo de documeto de sobra)
                        '* se Data zerar => contados a ZERO

                        '*** Gera o que foi contado zero + quebra
                        If oResultTmp.Tipo = Result.EnumResultType.Success Then
                            ' Each later step here runs only on a plain Success, so a "Continua"
                            ' answer from the previous step still stops the chain, unlike type 2.
                            oResultTmp = DocZerarStockQuebra(doc, dtDocsCriados, datazerar, frmpg)
                        End If
                        If Not IsNothing(frmpg) Then frmpg.SetValue("5", 60, "")
                        '' 2) FAZ uma quebra (com o infos do tipo de documento de quebra)
                        '* se Data zerar => contados a ZERO

                        '*** Acerta o que foi contado - correspondente
                        If oResultTmp.Tipo = Result.EnumResultType.Success Then
                            ' Restores the counted stock with inventory documents dated
                            ' dataacertar, after the two zeroing steps dated datazerar.
                            oResultTmp = DocAcertarStockSobra(doc, dtDocsCriados, dataacertar, frmpg)
                        End If
                        If Not IsNothing(frmpg) Then frmpg.SetValue("5", 80, "")
                        '' 3) FAZ uma sobra e quebra (com o tipo de documento de inventario) com a diferença:
                        '*** Se COntado> mov.existencia => quebra do respectivo quantidade => com existencia diferente será na data ACERTAR
                        '*** Se COntado< mov.existencia => sobra do respectivo quantidade => com existencia diferente será na data ACERTAR

                    Else
                        '*** Acerta o que foi contado - correspondente
                        oResultTmp = DocPorDiferencaStockSobra(doc, dtDocsCriados, datazerar, frmpg)
                        If Not IsNothing(frmpg) Then frmpg.SetValue("5", 60, "")
                        '' 3) FAZ uma sobra e quebra (com o tipo de documento de inventario) com a diferença:
                        '*** Se COntado> mov.existencia => quebra do respectivo quantidade => com existencia diferente será na data ACERTAR
                        '*** Se COntado< mov.existencia => sobra do respectivo quantidade => com existencia diferente será na data ACERTAR

                        '*** Gera o que foi contado zero + quebra
                        If oResultTmp.Tipo = Result.EnumResultType.Success Then
                            ' Both difference steps use datazerar; dataacertar is not used on this
                            ' path, and progress step "10" is then shown as skipped.
                            oResultTmp = DocPorDiferencaStockQuebra(doc, dtDocsCriados, datazerar, frmpg)
                        End If
                        If Not IsNothing(frmpg) Then frmpg.SetValue("5", 80, "")
                        '' 2) FAZ uma quebra (com o infos do tipo de documento de quebra)
                        '* se Data zerar => contados a ZERO
                        If Not IsNothing(frmpg) Then frmpg.SetValue("10", 100, "Ignorado")

                    End If

                ' Only zeroes stock; nothing restores the counted quantities and no inventory
                ' document is created.
                Case 2 '2 - Contados a zero
                    'Por sobra (contados zero a data zerar , restantes artigos a data actual)
                    oResultTmp = DocZerarStockSobra(doc, dtDocsCriados, datazerar, frmpg)
                    If Not IsNothing(frmpg) Then frmpg.SetValue("5", 41, "")
                    '' 1)  FAZ um sobre (com o tipo de documeto de sobra)
                    '' a) por contados artigos ou sem movimentos na data Zerar tudo por sobra
                    '' b) por não contados manter existencia, logo não existe movimento

                    'por quebra (artigos contados a zero)
                    If oResultTmp.Tipo = Result.EnumResultType.Success Or oResultTmp.Mensagem = "Continua" Then
                        ' Here the loss step also runs when the surplus step failed but the user
                        ' chose to continue, which leaves Mensagem as "Continua".
                        oResultTmp = DocZerarStockQuebra(doc, dtDocsCriados, datazerar, frmpg)
                    End If
                    If Not IsNothing(frmpg) Then frmpg.SetValue("5", 60, "")
                    '' 2) FAZ uma quebra (com o infos do tipo de documento de quebra)
                    '' a) por contados, cria quebra apanas dos artigos com stock em sobra, logo só gera linhas quebra
                    '' b) por não contados, não gera nem quebra nem sobra, fica tudo nas contas

                    If Not IsNothing(frmpg) Then frmpg.SetValue("10", 100, "Ignorado")
                    If Not IsNothing(frmpg) Then frmpg.SetValue("5", 80, "")
                    '' 3) não tratar por correspondentes nem IIs
            End Select

            ' When TipoInventario is not 0, 1 or 2, no step runs and oResultTmp still holds the
            ' successful ApiInicializar result, so the run is reported as success without
            ' documents.
            oResult.Tipo = oResultTmp.Tipo
            oResult.Mensagem = oResultTmp.Mensagem

            If oResultTmp.Tipo = Result.EnumResultType.Success Then
                'inserir ligacao linhas preparacao com os docs criados: linhas criadas sao as restantes linhas existentes no doc preparação com datageracao NULL
                DocsCriadosActualizaPreparacao(headerId, TipoInventario, doc, dtDocsCriados, frmpg)

                'passar a documento gerado todas as linhas fechadas
                If InvHelpDb.InventarioPrepLnsTodosGerados(headerId) Then
                    InvHelpDb.InventarioPrepHdrMarcaFechado(headerId, "")
                End If
                If Not IsNothing(frmpg) Then frmpg.SetValue("12", 100, "Ignorado")
            Else
                'apagar os documentos criados
                DocsCriadosDelete(dtDocsCriados, frmpg)
            End If

            If Not IsNothing(frmpg) Then frmpg.SetValue("5", 100, "")

        Catch ex As Exception
            Dim msg As String = "Surgiram problemas na geração de Inventário." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            ' An exception here does not delete documents already inserted, since the rollback
            ' only runs in the Else branch above.
            oResult.Tipo = Result.EnumResultType.Fail
            oResult.Mensagem = msg
        Finally
            'terminar conexao com Gcp
            oResultTmp = ApiFinalizar()
        End Try

        Return oResult
    End Function

#Region "Carrega Preparacao de Inventario para Doc"

    ''' <summary>
    ''' Builds the base document from the lines of headerId whose DataGeracao is null, with one line
    ''' for each counted row. StkArm and PrecoUnitario come from the stock and average cost saved at
    ''' preparation, while QuantidadeOriginal is read again now, so movements since preparation are
    ''' reflected. Rows whose Contagem is null are read but not added. The Doc* builders and
    ''' DocsCriadosActualizaPreparacao depend on LinhaOriginal holding the preparation line Id.
    ''' </summary>
    Public Function PreparacaoLinhasLoad(ByVal headerId As Integer, ByVal doc As VelvovoDocComercial, ByVal frmpg As FrmViewProgress) As Result
        Dim resulRetorno As New Result
        Dim NumLinha As Integer = 0
        Dim linha As VelvovoDocComLine = Nothing
        Try
            Dim ds = InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=" & headerId & " AND DataGeracao IS NULL ", "")
            For Each row As DataRow In ds.Rows
                ' Counted for every row, including rows later skipped for having no count, so
                ' LinhaDeContagem may have gaps.
                NumLinha += 1
                If Not IsNothing(frmpg) Then frmpg.SetValue("6", 100 * NumLinha / ds.Rows.Count, "")
                linha = New VelvovoDocComLine

                linha.LinhaDeContagem = NumLinha

                linha.Armazem = GcHlpDb.NotNull(row.Item("Armazem"), "")
                linha.Artigo = GcHlpDb.NotNull(row.Item("Artigo"), "")

                linha.UseDefaultDescricao = True
                linha.UseDefaultUnidade = True

                ' Preparation line Id, later used to match created document lines back to this
                ' row.
                linha.LinhaOriginal = GcHlpDb.NotNull(row.Item("Id"), 0)

                linha.UseDefaultTaxaIva = True
                linha.TipoDeLinha = 1 'Em Sage indica indica que é artigo

                'preço de custo no caso da transformaçao deve ser do docbase (via o desc pecentual)
                linha.StkArm = GcHlpDb.NotNull(row.Item("ArmExistencia"), 0)
                linha.PrecoUnitario = GcHlpDb.NotNull(row.Item("PrCustoMedio"), 0)
                linha.UseDefaultPrecoUnitario = False

                linha.NumeroSerie = GcHlpDb.NotNull(row.Item("NumSerie"), "")

                linha.NossoLote = GcHlpDb.NotNull(row.Item("Lote"), "")
                linha.VossoLote = GcHlpDb.NotNull(row.Item("VossoLote"), "")
                linha.DataValidadeLote = GcHlpDb.NotNull(row.Item("DataValidade"), "")

                'obtem existencia NaoArm
                If linha.NossoLote = "" And linha.NumeroSerie = "" Then
                    Dim ds2 = InvHelpDb.ArtigosArmazensGenericQuery("ARTIGO='" & SqlStr(linha.Artigo) & "' AND ARMAZEM='" & SqlStr(linha.Armazem) & "'", "")
                    If ds2.Rows.Count > 0 Then
                        Dim stkArm As String = ds2.Rows(0).Item("EXISTENC").ToString
                        Double.TryParse(stkArm, linha.QuantidadeOriginal)
                        'arredonda existencia
                        linha.QuantidadeOriginal = Math.Round(linha.QuantidadeOriginal, 4)
                    End If

                    'obter existencia de num series
                ElseIf linha.NossoLote = "" And linha.NumeroSerie <> "" Then

                    Dim ds2 = InvHelpDb.ArtigosNumSeriesExistGenericQuery("ARMAZEM='" & SqlStr(linha.Armazem) & "' AND ARTIGO='" & SqlStr(linha.Artigo) & "' AND NUMSER='" & SqlStr(linha.NumeroSerie) & "'", "")
                    If ds2.Rows.Count > 0 Then
                        'Obtem existência
                        linha.QuantidadeOriginal = 1.0 '##STOCK IGUAL UNIDADES LOTE

                    Else
                        linha.QuantidadeOriginal = 0.0
                    End If

                    'obtem quantidades (ARTGOSLOTES=entrada-saida)
                ElseIf linha.NossoLote <> "" And linha.NumeroSerie = "" Then
                    ' VossoLote is added to the filter only when set, so an empty one matches any
                    ' supplier lot and the first row returned is used.
                    Dim ds2 = InvHelpDb.ArtigosLotesExistGenericQuery("ARMAZEM='" & SqlStr(linha.Armazem) & "' AND ARTIGO='" & SqlStr(linha.Artigo) & "' AND CODLOTE='" & SqlStr(linha.NossoLote) & "'" & IIf(linha.VossoLote = "", "", " AND VOSSLOTE='" & SqlStr(linha.VossoLote) & "'"), "")
                    If ds2.Rows.Count > 0 Then
                        Dim dr = ds2.Rows(0)
                        Dim QtdIni As Double = 0
                        Dim QtdSId As Double = 0
                        Double.TryParse(dr.Item("QTDINICI").ToString, QtdIni)
                        Double.TryParse(dr.Item("QTDSID").ToString, QtdSId)
                        'Obtem existência arredondada
                        linha.QuantidadeOriginal = Math.Round(QtdIni - QtdSId, 4)
                    Else
                        linha.QuantidadeOriginal = 0.0
                    End If

                End If

                ' Only lines with a count reach the document; a DBNull count skips the line.
                If Not row.Item("Contagem") Is Nothing Then
                    If Not IsDBNull(row.Item("Contagem")) Then
                        linha.Quantidade = GcHlpDb.NotNull(row.Item("Contagem"), 0)
                        ' Q = Q - (StkArm - Quantidade) holds when StkArm equals the count, so
                        ' InvGeraMovim is False when the count matches the stock saved at
                        ' preparation: StkArm 10 and count 10 give False, while count 8 gives
                        ' True. The Double values are compared without tolerance.
                        linha.InvGeraMovim = IIf(linha.QuantidadeOriginal = linha.QuantidadeOriginal - (linha.StkArm - linha.Quantidade), False, True)
                        linha.InvMensagem = ""

                        'adicona linha
                        doc.Lines.Add(linha)
                    End If
                End If

            Next

            ' The text reports all rows read, counted or not.
            If Not IsNothing(frmpg) Then frmpg.SetValue("6", 100, "Preparados " & ds.Rows.Count.ToString & " artigos")
            If Not IsNothing(frmpg) Then frmpg.SetValue("5", 16, "")

        Catch ex As Exception
            Dim msg As String = "Surgiram problemas na preparação de linhas de Inventário." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            resulRetorno.Tipo = Result.EnumResultType.Fail
            resulRetorno.Mensagem = msg
        End Try

        Return resulRetorno
    End Function

#End Region

#Region "Criacao dos documentos"

#Region "Cabecalho"

    ''' <summary>
    ''' Fills doc.Header from the first row of the inventory parameter table for one document kind.
    ''' II and ACFI use the inventory settings, ACQU the loss settings and ACSO the surplus
    ''' settings, with price types 0, 4, 6 and 6. Through ByRef it also returns the batch size, the
    ''' valuation mode and whether symmetric lines are generated. An unknown kind leaves type,
    ''' series and sector empty.
    ''' </summary>
    Private Function PrepararCabecalho(ByVal tipohdr As String, ByVal doc As VelvovoDocComercial,
                                        ByRef Maxlinhas As Integer, ByRef Valorizacao As Integer, ByVal datadoc As String, ByRef GeraSimetricos As Boolean) As Result
        Dim resultRetorno As New Result
        Dim IITpDoc As String = String.Empty
        Dim IISerie As String = String.Empty
        Dim IISector As String = String.Empty
        Try

            Dim ds = InvHelpDb.InventarioParamGenericQuery("", "")

            If ds.Rows.Count > 0 Then
                With ds.Rows(0)
                    'tipo documento para IIs
                    Select Case tipohdr
                        Case "II"
                            IITpDoc = .Item("InventarioIniTpDoc").ToString
                            IISerie = .Item("InventarioIniSerie").ToString
                            IISector = .Item("InventarioIniSector").ToString
                            doc.Header.TipoPreco = 0
                        Case "ACQU"
                            IITpDoc = .Item("QuebraTpDoc").ToString
                            IISerie = .Item("QuebraSerie").ToString
                            IISector = .Item("QuebraSector").ToString
                            doc.Header.TipoPreco = 6


                        Case "ACSO"
                            IITpDoc = .Item("SobraTpDoc").ToString
                            IISerie = .Item("SobraSerie").ToString
                            IISector = .Item("SobraSector").ToString
                            doc.Header.TipoPreco = 6


                        Case "ACFI"
                            IITpDoc = .Item("InventarioTpDoc").ToString
                            IISerie = .Item("InventarioSerie").ToString
                            IISector = .Item("InventarioSector").ToString
                            doc.Header.TipoPreco = 4
                    End Select


                    ' CType converts the text, so an empty or non-numeric value raises an
                    ' exception and the result becomes Fail.
                    Maxlinhas = CType(.Item("MaxLinInventario").ToString, Integer)
                    Valorizacao = CType(.Item("ValorizacaoAcerto").ToString, Integer)
                    Dim tmpgera As Integer = InvHelpDb.NotNull(.Item("GeraSimetricos"), 1)
                    ' A null GeraSimetricos defaults to 1, so only an explicit 0 turns it off.
                    GeraSimetricos = IIf(tmpgera = 0, False, True)
                    'defaults
                    If Maxlinhas <= 0 Then
                        Maxlinhas = 200
                    End If
                End With
            End If

            doc.Header.TipoMovimento = "E"
            doc.Header.TipoTerceiro = 3
            ' The sector is used both as the document's third party and as its sector.
            doc.Header.Terceiro = IISector
            doc.Header.DescontoCabecalho = 0

            doc.Header.TipoDocumento = IITpDoc
            doc.Header.Serie = IISerie
            doc.Header.Sector = IISector

            doc.Header.Finaliza = False
            doc.Header.GeraMovContabilistico = True
            doc.Header.Imprime = False
            doc.Header.Observacoes = ""
            doc.Header.Moeda = "EUR"
            doc.Header.IVAIncluido = 0
            ' The date string is passed as given; the callers supply datazerar or dataacertar.
            doc.Header.Data = datadoc
            doc.Header.Origem = BaseXGCOApi.NextOrigemDocumento.Inventario 'Tipo do Documento
            ' DocsCriadosInsert later records whatever NossoNoDocumento holds after insertion.
            doc.Header.NossoNoDocumento = 0 'proximo

        Catch ex As Exception
            Dim msg As String = "Surgiram problemas na criação de cabeçalho de Inventário. (" & tipohdr & ")" & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            resultRetorno.Tipo = Result.EnumResultType.Fail
            resultRetorno.Mensagem = msg
        End Try

        Return resultRetorno
    End Function

#End Region

#Region "Linhas"

#Region "Ajuste contados a zerar - top up or offf - sobre( nao contados será por sobra)"
    ''' <summary>
    ''' Builds surplus (ACSO) documents dated datadoc that raise every negative current stock to
    ''' zero: a base line with QuantidadeOriginal below 0 becomes a line of its absolute value, e.g.
    ''' -3.5 gives 3.5. Lines are inserted in batches of Maxlinhas. On a failed batch the lines are
    ''' discarded, the first error is kept, and the user is asked whether to go on. The Result is
    ''' Success, or Fail with message "Continua" or an empty message, depending on that answer.
    ''' </summary>
    Private Function DocZerarStockSobra(ByVal docBase As VelvovoDocComercial, ByVal dtDocsCriados As DataTable, ByVal datadoc As String, ByVal frmpg As FrmViewProgress) As Result
        Dim resultInsert As New Result
        Dim resultPrepara As Result = Nothing
        Dim resultMsgErro As Result = Nothing

        Dim doc As New VelvovoDocComercial
        Dim Valorizacao As Integer = 0
        Dim Maxlinhas As Integer = 0
        Dim NumLinhas As Integer = 0
        Dim GeraSimetricos As Boolean = True
        Try

            'Prepara doc com o cabecalho
            resultPrepara = PrepararCabecalho("ACSO", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
            If resultPrepara.Tipo <> Result.EnumResultType.Success Then
                Return resultPrepara
            End If

            '############################# GERA LINHAS DO DOCUMENTO
            '1)  Quanto ao ajuste por Sobra (doc)
            For Each docline As VelvovoDocComLine In docBase.Lines
                NumLinhas += 1
                If Not IsNothing(frmpg) Then frmpg.SetValue("8", 100 * NumLinhas / docBase.Lines.Count, "")
                ' Zero or positive stock is left to DocZerarStockQuebra; GeraSimetricos is not
                ' checked in this builder.
                If docline.QuantidadeOriginal < 0.0 Then
                    Dim newline As New VelvovoDocComLine

                    newline.LinhaDeContagem = docline.LinhaDeContagem
                    newline.Armazem = docline.Armazem
                    newline.Artigo = docline.Artigo
                    newline.UseDefaultDescricao = docline.UseDefaultDescricao
                    newline.UseDefaultUnidade = docline.UseDefaultUnidade
                    newline.LinhaOriginal = docline.LinhaOriginal
                    newline.UseDefaultTaxaIva = docline.UseDefaultTaxaIva
                    newline.TipoDeLinha = docline.TipoDeLinha
                    newline.PrecoUnitario = docline.PrecoUnitario
                    newline.UseDefaultPrecoUnitario = docline.UseDefaultPrecoUnitario
                    newline.Quantidade = Math.Abs(docline.QuantidadeOriginal)
                    newline.NumeroSerie = docline.NumeroSerie
                    newline.NossoLote = docline.NossoLote
                    newline.VossoLote = docline.VossoLote
                    newline.DataValidadeLote = docline.DataValidadeLote

                    doc.Lines.Add(newline)

                    '####################################
                    If doc.Lines.Count >= Maxlinhas Then
                        resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)
                        If resultInsert.Tipo = Result.EnumResultType.Success Then
                            ' Recorded before Lines.Clear, because DocsCriadosInsert reads the
                            ' line ids from the document's lines.
                            DocsCriadosInsert(dtDocsCriados, "ACSO", doc)

                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACSO", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
                        Else 'se falha o doc , não cria mais e sai do loop
                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACSO", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)

                            ' Only the first failure creates the result; later failures only
                            ' overwrite its message with the user's answer.
                            If IsNothing(resultMsgErro) Then
                                resultMsgErro = New Result
                                resultMsgErro.Tipo = Result.EnumResultType.Fail
                                resultMsgErro.Mensagem = resultInsert.Mensagem
                            End If
                            ' Without a progress form a failed batch is skipped silently and the
                            ' loop goes on.
                            If Not IsNothing(frmpg) Then
                                frmpg.SetMessage("8", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                                'faz o set mensagem e fica a espera da resposta 
                                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                                    resultMsgErro.Mensagem = "Continua"

                                Else
                                    resultMsgErro.Mensagem = ""
                                    Exit For
                                End If
                            End If

                        End If
                    End If

                    '####################################

                End If
            Next

            'Insere Doc
            If doc.Lines.Count > 0 Then
                ' Inserts the remaining lines; after an Exit For the current document is new and
                ' empty, so nothing is inserted.
                resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)

                If resultInsert.Tipo = Result.EnumResultType.Success Then
                    DocsCriadosInsert(dtDocsCriados, "ACSO", doc)
                Else
                    '' filtra os errode existenci por forçã drástrica, aborta documento actual e pede para continuar
                    'cria a mensagem de erro original
                    If IsNothing(resultMsgErro) Then
                        resultMsgErro = New Result
                        resultMsgErro.Tipo = Result.EnumResultType.Fail
                        resultMsgErro.Mensagem = resultInsert.Mensagem
                    End If
                    If Not IsNothing(frmpg) Then
                        frmpg.SetMessage("8", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                        'faz o set mensagem e fica a espera da resposta 
                        If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                            resultMsgErro.Mensagem = "Continua"
                        Else
                            resultMsgErro.Mensagem = ""
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            ' An exception replaces any earlier batch error with its own message.
            resultMsgErro = New Result
            Dim msg As String = "Surgiram problemas ao zerar stock com sobras." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            resultMsgErro.Tipo = Result.EnumResultType.Fail
            resultMsgErro.Mensagem = msg

            If Not IsNothing(frmpg) Then
                frmpg.SetMessage("8", msg, FrmViewProgress.ProgressMessageType.Erro)
                'faz o set mensagem e fica a espera da resposta 
                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                    resultMsgErro.Mensagem = "Continua"
                Else
                    resultMsgErro.Mensagem = ""
                End If
            End If

        Finally
            ' Counts all ACSO entries in the shared table for the progress text.
            Dim rows = dtDocsCriados.Select("Tipo='ACSO'")
            If Not IsNothing(frmpg) Then frmpg.SetValue("8", 100, "Criados " & rows.Length.ToString & " documentos " & doc.Header.TipoDocumento)
        End Try

        ' No failure was seen, so Success is reported.
        If IsNothing(resultMsgErro) Then
            resultMsgErro = New Result
            resultMsgErro.Tipo = Result.EnumResultType.Success
        End If

        'retorna a mensagem de erro vinda da API
        Return resultMsgErro
    End Function

#End Region

#Region "Ajuste contados a zerar - top up or offf - quebra"
    ''' <summary>
    ''' Builds loss (ACQU) documents dated datadoc that remove positive current stock: a base line
    ''' with QuantidadeOriginal above 0 becomes a line of that quantity, e.g. 7 gives 7. Batching,
    ''' recording, error handling and the returned Result follow DocZerarStockSobra.
    ''' </summary>
    Private Function DocZerarStockQuebra(ByVal docBase As VelvovoDocComercial, ByVal dtDocsCriados As DataTable, ByVal datadoc As String, ByVal frmpg As FrmViewProgress) As Result
        Dim resultInsert As New Result
        Dim resultPrepara As Result = Nothing
        Dim resultMsgErro As Result = Nothing

        Dim doc As New VelvovoDocComercial
        Dim Valorizacao As Integer = 0
        Dim Maxlinhas As Integer = 0
        Dim NumLinhas As Integer = 0
        Dim GeraSimetricos As Boolean = True
        Try

            'Prepara doc com o cabecalho
            resultPrepara = PrepararCabecalho("ACQU", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
            If resultPrepara.Tipo <> Result.EnumResultType.Success Then
                Return resultPrepara
            End If

            '############################# GERA LINHAS DO DOCUMENTO
            '2) Quanto ao acerto por QUEBRA (docBase)
            For Each docline As VelvovoDocComLine In docBase.Lines
                NumLinhas += 1
                If Not IsNothing(frmpg) Then frmpg.SetValue("9", 100 * NumLinhas / docBase.Lines.Count, "")

                If docline.QuantidadeOriginal > 0.0 Then
                    Dim newline As New VelvovoDocComLine

                    newline.LinhaDeContagem = docline.LinhaDeContagem
                    newline.Armazem = docline.Armazem
                    newline.Artigo = docline.Artigo
                    newline.UseDefaultDescricao = docline.UseDefaultDescricao
                    newline.UseDefaultUnidade = docline.UseDefaultUnidade
                    newline.LinhaOriginal = docline.LinhaOriginal
                    newline.UseDefaultTaxaIva = docline.UseDefaultTaxaIva
                    newline.TipoDeLinha = docline.TipoDeLinha
                    newline.PrecoUnitario = docline.PrecoUnitario
                    newline.UseDefaultPrecoUnitario = docline.UseDefaultPrecoUnitario
                    newline.Quantidade = docline.QuantidadeOriginal
                    newline.NumeroSerie = docline.NumeroSerie
                    newline.NossoLote = docline.NossoLote
                    newline.VossoLote = docline.VossoLote
                    newline.DataValidadeLote = docline.DataValidadeLote

                    ' With GeraSimetricos on, every positive line is added; with it off, only
                    ' lines whose count differs from the prepared stock are added, so the others
                    ' are not zeroed by this step.
                    If GeraSimetricos Then
                        doc.Lines.Add(newline)
                    Else
                        If docline.InvGeraMovim Then
                            doc.Lines.Add(newline)
                        End If
                    End If
                    '####################################
                    If doc.Lines.Count >= Maxlinhas Then
                        resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)
                        If resultInsert.Tipo = Result.EnumResultType.Success Then
                            ' Recorded as ACQU, so the linking step stores it in the loss fields
                            ' of the preparation line.
                            DocsCriadosInsert(dtDocsCriados, "ACQU", doc)
                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACQU", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
                        Else  'se falha o doc , não cria mais e sai do loop
                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACQU", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)

                            If IsNothing(resultMsgErro) Then
                                resultMsgErro = New Result
                                resultMsgErro.Tipo = Result.EnumResultType.Fail
                                resultMsgErro.Mensagem = resultInsert.Mensagem
                            End If
                            If Not IsNothing(frmpg) Then
                                frmpg.SetMessage("9", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                                'faz o set mensagem e fica a espera da resposta 
                                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                                    resultMsgErro.Mensagem = "Continua"
                                Else
                                    resultMsgErro.Mensagem = ""
                                    Exit For
                                End If
                            End If
                        End If

                    End If
                    '####################################

                End If
            Next

            'Insere Doc
            If doc.Lines.Count > 0 Then
                ' Final partial batch, skipped when the loop stopped or no line was added.
                resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)

                If resultInsert.Tipo = Result.EnumResultType.Success Then
                    DocsCriadosInsert(dtDocsCriados, "ACQU", doc)
                Else
                    '' filtra os errode existenci por forçã drástrica, aborta documento actual e pede para continuar
                    'cria a mensagem de erro original
                    If IsNothing(resultMsgErro) Then
                        resultMsgErro = New Result
                        resultMsgErro.Tipo = Result.EnumResultType.Fail
                        resultMsgErro.Mensagem = resultInsert.Mensagem
                    End If
                    If Not IsNothing(frmpg) Then
                        frmpg.SetMessage("9", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                        'faz o set mensagem e fica a espera da resposta 
                        If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                            resultMsgErro.Mensagem = "Continua"
                        Else
                            resultMsgErro.Mensagem = ""
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            ' An exception replaces any earlier batch error with its own message.
            resultMsgErro = New Result
            Dim msg As String = "Surgiram problemas ao zerar stock com quebras." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            resultMsgErro.Tipo = Result.EnumResultType.Fail
            resultMsgErro.Mensagem = msg
            If Not IsNothing(frmpg) Then
                frmpg.SetMessage("9", msg, FrmViewProgress.ProgressMessageType.Erro)
                'faz o set mensagem e fica a espera da resposta 
                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                    resultMsgErro.Mensagem = "Continua"
                Else
                    resultMsgErro.Mensagem = ""
                End If
            End If
        Finally
            ' The progress text reports how many ACQU documents the shared table holds.
            Dim rows = dtDocsCriados.Select("Tipo='ACQU'")
            If Not IsNothing(frmpg) Then frmpg.SetValue("9", 100, "Criados " & rows.Length.ToString & " documentos " & doc.Header.TipoDocumento)
        End Try

        If IsNothing(resultMsgErro) Then
            resultMsgErro = New Result
            resultMsgErro.Tipo = Result.EnumResultType.Success
        End If

        'retorna a mensagem de erro vinda da API
        Return resultMsgErro
    End Function

#End Region

#Region "Acertar Stock Sobras"
    ''' <summary>
    ''' Builds inventory (ACFI) documents dated datadoc that restore the stock implied by the count
    ''' after stock was zeroed. For each base line the difference is current stock minus the
    ''' shortfall found at counting. Example: current 10, prepared 12, counted 9 gives 10 - (12 - 9)
    ''' = 7, so 7 units are entered. A result of 0 or below creates no line. With Valorizacao 1 the
    ''' price is the article's last purchase price; otherwise it is the prepared average cost.
    ''' </summary>
    Private Function DocAcertarStockSobra(ByVal docBase As VelvovoDocComercial, ByVal dtDocsCriados As DataTable, ByVal datadoc As String, ByVal frmpg As FrmViewProgress) As Result
        Dim resultInsert As New Result
        Dim resultPrepara As Result = Nothing
        Dim resultMsgErro As Result = Nothing

        Dim doc As New VelvovoDocComercial
        Dim Valorizacao As Integer = 0
        Dim Maxlinhas As Integer = 0
        Dim NumLinhas As Integer = 0
        Dim DiferencaQtd As Double = 0.0
        Dim GeraSimetricos As Boolean = True
        Try

            'Prepara doc com o cabecalho
            resultPrepara = PrepararCabecalho("ACFI", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
            If resultPrepara.Tipo <> Result.EnumResultType.Success Then
                Return resultPrepara
            End If

            '############################# GERA LINHAS DO DOCUMENTO
            '1)  Quanto ao tipod e doc de inventario
            '### a diferenca fica em data acertar e no acumulado da mov. existencia
            For Each docline As VelvovoDocComLine In docBase.Lines
                NumLinhas += 1
                If Not IsNothing(frmpg) Then frmpg.SetValue("10", 100 * NumLinhas / docBase.Lines.Count, "")

                DiferencaQtd = (docline.QuantidadeOriginal - (docline.StkArm - docline.Quantidade))

                If DiferencaQtd > 0 Then
                    Dim newline As New VelvovoDocComLine

                    With newline
                        .Quantidade = DiferencaQtd

                        .LinhaDeContagem = docline.LinhaDeContagem
                        .Armazem = docline.Armazem
                        .Artigo = docline.Artigo
                        .UseDefaultDescricao = docline.UseDefaultDescricao
                        .UseDefaultUnidade = docline.UseDefaultUnidade
                        .LinhaOriginal = docline.LinhaOriginal
                        .UseDefaultTaxaIva = docline.UseDefaultTaxaIva

                        .TipoDeLinha = docline.TipoDeLinha
                        .PrecoUnitario = docline.PrecoUnitario
                        ' Valuation 1 reads ULTPRCOM from the article, and an article not found
                        ' gets price 0; any other value keeps the prepared cost.
                        If Valorizacao = 1 Then
                            Dim ds As DataTable = InvHelpDb.ArtigosGenericQuery("CODIGO='" & SqlStr(docline.Artigo) & "' ", "")
                            If ds.Rows.Count > 0 Then
                                Dim dr As DataRow = ds.Rows(0)
                                .PrecoUnitario = GcHlpDb.NotNull(dr.Item("ULTPRCOM"), 0)
                            Else
                                .PrecoUnitario = 0.0
                            End If
                        End If

                        .UseDefaultPrecoUnitario = docline.UseDefaultPrecoUnitario

                        ' Recomputes the same difference; only positive values reach this point,
                        ' so Abs leaves it unchanged.
                        .Quantidade = (docline.QuantidadeOriginal - (docline.StkArm - docline.Quantidade))
                        .Quantidade = Math.Abs(.Quantidade) 'transforma os valores positivos
                        .NumeroSerie = docline.NumeroSerie
                        .NossoLote = docline.NossoLote
                        .VossoLote = docline.VossoLote
                        .DataValidadeLote = docline.DataValidadeLote

                    End With
                    ' With GeraSimetricos off, lines whose count equals the prepared stock are
                    ' left out.
                    If GeraSimetricos Then
                        doc.Lines.Add(newline)
                    Else
                        If docline.InvGeraMovim Then
                            doc.Lines.Add(newline)
                        End If
                    End If
                    '####################################
                    If doc.Lines.Count >= Maxlinhas Then
                        resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)
                        If resultInsert.Tipo = Result.EnumResultType.Success Then
                            ' Recorded as ACFI; DocsCriadosActualizaPreparacao stores these in the
                            ' inventory fields of the line.
                            DocsCriadosInsert(dtDocsCriados, "ACFI", doc)
                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACFI", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
                        Else 'se falha o doc , não cria mais e sai do loop
                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACFI", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)

                            If IsNothing(resultMsgErro) Then
                                resultMsgErro = New Result
                                resultMsgErro.Tipo = Result.EnumResultType.Fail
                                resultMsgErro.Mensagem = resultInsert.Mensagem
                            End If
                            If Not IsNothing(frmpg) Then
                                frmpg.SetMessage("10", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                                'faz o set mensagem e fica a espera da resposta 
                                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                                    resultMsgErro.Mensagem = "Continua"
                                Else
                                    resultMsgErro.Mensagem = ""
                                    Exit For
                                End If
                            End If
                        End If
                    End If

                    '####################################

                End If
            Next

            'Insere Doc
            If doc.Lines.Count > 0 Then
                ' The remaining lines are inserted as the last document.
                resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)

                If resultInsert.Tipo = Result.EnumResultType.Success Then
                    DocsCriadosInsert(dtDocsCriados, "ACFI", doc)
                Else
                    '' filtra os errode existenci por forçã drástrica, aborta documento actual e pede para continuar
                    'cria a mensagem de erro original
                    If IsNothing(resultMsgErro) Then
                        resultMsgErro = New Result
                        resultMsgErro.Tipo = Result.EnumResultType.Fail
                        resultMsgErro.Mensagem = resultInsert.Mensagem
                    End If
                    If Not IsNothing(frmpg) Then
                        frmpg.SetMessage("10", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                        'faz o set mensagem e fica a espera da resposta 
                        If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                            resultMsgErro.Mensagem = "Continua"
                        Else
                            resultMsgErro.Mensagem = ""
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            ' The exception message overrides any earlier batch error.
            resultMsgErro = New Result
            Dim msg As String = "Surgiram problemas ao acertar stock com sobras." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            resultMsgErro.Tipo = Result.EnumResultType.Fail
            resultMsgErro.Mensagem = msg

            If Not IsNothing(frmpg) Then
                frmpg.SetMessage("10", msg, FrmViewProgress.ProgressMessageType.Erro)
                'faz o set mensagem e fica a espera da resposta 
                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                    resultMsgErro.Mensagem = "Continua"
                Else
                    resultMsgErro.Mensagem = ""
                End If
            End If

        Finally
            ' Counts all ACFI entries in the shared table for the progress text.
            Dim rows = dtDocsCriados.Select("Tipo='ACFI'")
            If Not IsNothing(frmpg) Then frmpg.SetValue("10", 100, "Criados " & rows.Length.ToString & " documentos " & doc.Header.TipoDocumento)
        End Try

        If IsNothing(resultMsgErro) Then
            resultMsgErro = New Result
            resultMsgErro.Tipo = Result.EnumResultType.Success
        End If

        'retorna a mensagem de erro vinda da API
        Return resultMsgErro
    End Function

#End Region

#Region "Acertar Stock por Diferenca - Artigos com stock em sobra"
    ''' <summary>
    ''' Builds surplus (ACSO) documents for the difference path. The current stock cancels out of
    ''' NewQtdOriginal, since QuantidadeOriginal - (QuantidadeOriginal - (StkArm - Quantidade))
    ''' equals StkArm - Quantidade. A negative value means more was counted than was prepared, and
    ''' its absolute value is entered: prepared 4 and counted 6 give -2, a line of 2. GeraSimetricos
    ''' is not applied here; Valorizacao 1 uses the last purchase price.
    ''' </summary>
    Private Function DocPorDiferencaStockSobra(ByVal docBase As VelvovoDocComercial, ByVal dtDocsCriados As DataTable, ByVal datadoc As String, ByVal frmpg As FrmViewProgress) As Result
        '### a diferenca de stock ja esta em data ZERAR , logo aqui basicamente é quantida contada - mvm. exisencia
        Dim resultInsert As New Result
        Dim resultPrepara As Result = Nothing
        Dim resultMsgErro As Result = Nothing

        Dim doc As New VelvovoDocComercial
        Dim Valorizacao As Integer = 0
        Dim Maxlinhas As Integer = 0
        Dim NumLinhas As Integer = 0
        Dim DiferencaQtd As Double = 0.0
        Dim NewQtdOriginal As Double = 0.0
        Dim GeraSimetricos As Boolean = True
        Try

            'Prepara doc com o cabecalho
            resultPrepara = PrepararCabecalho("ACSO", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
            If resultPrepara.Tipo <> Result.EnumResultType.Success Then
                Return resultPrepara
            End If

            '############################# GERA LINHAS DO DOCUMENTO
            '1)  Quanto ao tipod e doc de inventario
            For Each docline As VelvovoDocComLine In docBase.Lines
                NumLinhas += 1
                If Not IsNothing(frmpg) Then frmpg.SetValue("8", 100 * NumLinhas / docBase.Lines.Count, "")

                DiferencaQtd = (docline.QuantidadeOriginal - (docline.StkArm - docline.Quantidade))
                NewQtdOriginal = docline.QuantidadeOriginal - DiferencaQtd ' a qtd a acertai será = original - dif(original, contado)
                ' exemplo  contado: -7 e mov. existencia: -5 => diferenca = 2 sobra
                '          contado: 5 e mov. existencia: 7 => dif= 7 - 5 = 2 quebra
                '          contado: 5 e mov. existencia: 3 => diferenca = 5-3 = 2 sobra
                '          contado: -5 e mov. existencia: -3 => diferenca = 5-3 = 2 quebra

                If NewQtdOriginal < 0.0 Then
                    Dim newline As New VelvovoDocComLine

                    With newline
                        .Quantidade = Math.Abs(NewQtdOriginal)
                        .LinhaDeContagem = docline.LinhaDeContagem
                        .Armazem = docline.Armazem
                        .Artigo = docline.Artigo
                        .UseDefaultDescricao = docline.UseDefaultDescricao
                        .UseDefaultUnidade = docline.UseDefaultUnidade
                        .LinhaOriginal = docline.LinhaOriginal
                        .UseDefaultTaxaIva = docline.UseDefaultTaxaIva
                        .TipoDeLinha = docline.TipoDeLinha
                        .PrecoUnitario = docline.PrecoUnitario
                        ' Same price rule as DocAcertarStockSobra: last purchase price, or 0 when
                        ' the article is missing.
                        If Valorizacao = 1 Then
                            Dim ds As DataTable = InvHelpDb.ArtigosGenericQuery("CODIGO='" & SqlStr(docline.Artigo) & "' ", "")
                            If ds.Rows.Count > 0 Then
                                Dim dr As DataRow = ds.Rows(0)
                                .PrecoUnitario = GcHlpDb.NotNull(dr.Item("ULTPRCOM"), 0)
                            Else
                                .PrecoUnitario = 0.0
                            End If
                        End If

                        .UseDefaultPrecoUnitario = docline.UseDefaultPrecoUnitario
                        .NumeroSerie = docline.NumeroSerie
                        .NossoLote = docline.NossoLote
                        .VossoLote = docline.VossoLote
                        .DataValidadeLote = docline.DataValidadeLote

                    End With
                    ' Every negative result is added, since this builder has no InvGeraMovim
                    ' filter.
                    doc.Lines.Add(newline)

                    '####################################
                    If doc.Lines.Count >= Maxlinhas Then
                        resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)
                        If resultInsert.Tipo = Result.EnumResultType.Success Then
                            ' Recorded as ACSO, the same kind as the zeroing surplus documents, so
                            ' the linking step stores both in the same fields.
                            DocsCriadosInsert(dtDocsCriados, "ACSO", doc)
                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACSO", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
                        Else 'se falha o doc , não cria mais e sai do loop
                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACSO", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)

                            If IsNothing(resultMsgErro) Then
                                resultMsgErro = New Result
                                resultMsgErro.Tipo = Result.EnumResultType.Fail
                                resultMsgErro.Mensagem = resultInsert.Mensagem
                            End If
                            If Not IsNothing(frmpg) Then
                                frmpg.SetMessage("8", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                                'faz o set mensagem e fica a espera da resposta 
                                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                                    resultMsgErro.Mensagem = "Continua"
                                Else
                                    resultMsgErro.Mensagem = ""
                                    Exit For
                                End If
                            End If
                        End If
                    End If

                    '####################################

                End If
            Next

            'Insere Doc
            If doc.Lines.Count > 0 Then
                ' Final partial batch.
                resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)

                If resultInsert.Tipo = Result.EnumResultType.Success Then
                    DocsCriadosInsert(dtDocsCriados, "ACSO", doc)
                Else
                    '' filtra os errode existenci por forçã drástrica, aborta documento actual e pede para continuar
                    'cria a mensagem de erro original
                    If IsNothing(resultMsgErro) Then
                        resultMsgErro = New Result
                        resultMsgErro.Tipo = Result.EnumResultType.Fail
                        resultMsgErro.Mensagem = resultInsert.Mensagem
                    End If
                    If Not IsNothing(frmpg) Then
                        frmpg.SetMessage("8", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                        'faz o set mensagem e fica a espera da resposta 
                        If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                            resultMsgErro.Mensagem = "Continua"
                        Else
                            resultMsgErro.Mensagem = ""
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            ' The exception message overrides any earlier batch error.
            resultMsgErro = New Result
            Dim msg As String = "Surgiram problemas ao acertar stock com sobras." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            resultMsgErro.Tipo = Result.EnumResultType.Fail
            resultMsgErro.Mensagem = msg
            If Not IsNothing(frmpg) Then
                frmpg.SetMessage("8", msg, FrmViewProgress.ProgressMessageType.Erro)
                'faz o set mensagem e fica a espera da resposta 
                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                    resultMsgErro.Mensagem = "Continua"
                Else
                    resultMsgErro.Mensagem = ""
                End If
            End If
        Finally
            ' Counts ACSO entries in the shared table for the progress text.
            Dim rows = dtDocsCriados.Select("Tipo='ACSO'")
            If Not IsNothing(frmpg) Then frmpg.SetValue("8", 100, "Criados " & rows.Length.ToString & " documentos " & doc.Header.TipoDocumento)
        End Try

        If IsNothing(resultMsgErro) Then
            resultMsgErro = New Result
            resultMsgErro.Tipo = Result.EnumResultType.Success
        End If

        'retorna a mensagem de erro vinda da API
        Return resultMsgErro
    End Function

#End Region

#Region "Acertar Stock por Diferenca - Artigos com stock em quebra"
    ''' <summary>
    ''' Builds loss (ACQU) documents for the difference path. The amount is StkArm - Quantidade,
    ''' capped at the current stock QuantidadeOriginal, and a line is made only when it stays above
    ''' 0. Example: prepared 10, counted 6 and current 3 give 4, capped to 3. If current stock is 0
    ''' or negative, the cap makes the amount non-positive and no line is made. Prices are the
    ''' prepared cost, and Valorizacao and GeraSimetricos are not applied.
    ''' </summary>
    Private Function DocPorDiferencaStockQuebra(ByVal docBase As VelvovoDocComercial, ByVal dtDocsCriados As DataTable, ByVal datadoc As String, ByVal frmpg As FrmViewProgress) As Result
        Dim resultInsert As New Result
        Dim resultPrepara As Result = Nothing
        Dim resultMsgErro As Result = Nothing

        Dim doc As New VelvovoDocComercial
        Dim Valorizacao As Integer = 0
        Dim Maxlinhas As Integer = 0
        Dim NumLinhas As Integer = 0
        Dim GeraSimetricos As Boolean = True
        Dim DiferencaQtd As Double = 0.0
        Dim QtdQuebraAcertar As Double = 0.0
        Try

            'Prepara doc com o cabecalho
            resultPrepara = PrepararCabecalho("ACQU", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
            If resultPrepara.Tipo <> Result.EnumResultType.Success Then
                Return resultPrepara
            End If

            '############################# GERA LINHAS DO DOCUMENTO
            '2) Quanto ao acerto por QUEBRA (docBase)
            For Each docline As VelvovoDocComLine In docBase.Lines
                NumLinhas += 1
                If Not IsNothing(frmpg) Then frmpg.SetValue("9", 100 * NumLinhas / docBase.Lines.Count, "")

                DiferencaQtd = (docline.QuantidadeOriginal - (docline.StkArm - docline.Quantidade))
                ' Equal to StkArm - Quantidade, since DiferencaQtd already contains
                ' QuantidadeOriginal.
                QtdQuebraAcertar = docline.QuantidadeOriginal - DiferencaQtd
                'se quantidade a acertar maior que quantidade original EntIns
                If QtdQuebraAcertar > docline.QuantidadeOriginal Then

                    ' Never removes more than is in stock now.
                    QtdQuebraAcertar = docline.QuantidadeOriginal
                End If

                If QtdQuebraAcertar > 0.0 Then
                    Dim newline As New VelvovoDocComLine

                    With newline
                        .LinhaDeContagem = docline.LinhaDeContagem
                        .Armazem = docline.Armazem
                        .Artigo = docline.Artigo
                        .UseDefaultDescricao = docline.UseDefaultDescricao
                        .UseDefaultUnidade = docline.UseDefaultUnidade
                        .LinhaOriginal = docline.LinhaOriginal
                        .UseDefaultTaxaIva = docline.UseDefaultTaxaIva
                        .TipoDeLinha = docline.TipoDeLinha
                        .PrecoUnitario = docline.PrecoUnitario
                        .UseDefaultPrecoUnitario = docline.UseDefaultPrecoUnitario
                        .Quantidade = QtdQuebraAcertar
                        .NumeroSerie = docline.NumeroSerie
                        .NossoLote = docline.NossoLote
                        .VossoLote = docline.VossoLote
                        .DataValidadeLote = docline.DataValidadeLote
                    End With
                    doc.Lines.Add(newline)

                    '####################################
                    If doc.Lines.Count >= Maxlinhas Then
                        resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)
                        If resultInsert.Tipo = Result.EnumResultType.Success Then
                            ' Recorded as ACQU for the linking step.
                            DocsCriadosInsert(dtDocsCriados, "ACQU", doc)
                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACQU", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)
                        Else  'se falha o doc , não cria mais e sai do loop
                            doc.Lines.Clear()
                            doc = New VelvovoDocComercial
                            resultPrepara = PrepararCabecalho("ACQU", doc, Maxlinhas, Valorizacao, datadoc, GeraSimetricos)

                            If IsNothing(resultMsgErro) Then
                                resultMsgErro = New Result
                                resultMsgErro.Tipo = Result.EnumResultType.Fail
                                resultMsgErro.Mensagem = resultInsert.Mensagem
                            End If
                            If Not IsNothing(frmpg) Then
                                frmpg.SetMessage("9", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                                'faz o set mensagem e fica a espera da resposta 
                                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                                    resultMsgErro.Mensagem = "Continua"
                                Else
                                    resultMsgErro.Mensagem = ""
                                    Exit For
                                End If
                            End If
                        End If

                    End If
                    '####################################


                End If
            Next

            'Insere Doc
            If doc.Lines.Count > 0 Then
                ' Final partial batch.
                resultInsert = mDocCom.InsertFromVelvovoDoc(doc, Nothing)

                If resultInsert.Tipo = Result.EnumResultType.Success Then
                    DocsCriadosInsert(dtDocsCriados, "ACQU", doc)
                Else
                    '' filtra os errode existenci por forçã drástrica, aborta documento actual e pede para continuar
                    'cria a mensagem de erro original
                    If IsNothing(resultMsgErro) Then
                        resultMsgErro = New Result
                        resultMsgErro.Tipo = Result.EnumResultType.Fail
                        resultMsgErro.Mensagem = resultInsert.Mensagem
                    End If
                    If Not IsNothing(frmpg) Then
                        frmpg.SetMessage("9", resultInsert.Mensagem, FrmViewProgress.ProgressMessageType.Erro)
                        'faz o set mensagem e fica a espera da resposta 
                        If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                            resultMsgErro.Mensagem = "Continua"
                        Else
                            resultMsgErro.Mensagem = ""
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
            ' The exception message overrides earlier batch errors.
            resultMsgErro = New Result
            Dim msg As String = "Surgiram problemas ao acertar stock com quebras." & vbNewLine
            msg &= ex.Message
            If Not IsNothing(ex.InnerException) Then
                msg &= ex.InnerException.Message
            End If
            resultMsgErro.Tipo = Result.EnumResultType.Fail
            resultMsgErro.Mensagem = msg
            If Not IsNothing(frmpg) Then
                frmpg.SetMessage("9", msg, FrmViewProgress.ProgressMessageType.Erro)
                'faz o set mensagem e fica a espera da resposta 
                If frmpg.GetStatus() = FrmViewProgress.ProgressResultStatus.Continua Then
                    resultMsgErro.Mensagem = "Continua"
                Else
                    resultMsgErro.Mensagem = ""
                End If
            End If
        Finally
            ' Counts ACQU entries in the shared table for the progress text.
            Dim rows = dtDocsCriados.Select("Tipo='ACQU'")
            If Not IsNothing(frmpg) Then frmpg.SetValue("9", 100, "Criados " & rows.Length.ToString & " documentos " & doc.Header.TipoDocumento)
        End Try

        If IsNothing(resultMsgErro) Then
            resultMsgErro = New Result
            resultMsgErro.Tipo = Result.EnumResultType.Success
        End If

        'retorna a mensagem de erro vinda da API
        Return resultMsgErro
    End Function

#End Region

#End Region

#Region "Funcoes uteis para a criação e apagar docs duma lista de criados"

    ''' <summary>
    ''' Appends one record for a document that was just inserted: kind, type, series, number and
    ''' year come from the header. Linhas holds the LinhaOriginal of each line with a positive
    ''' NumeroDaLinhaIns, each followed by a comma; lines with ids 12 and 15 give "12,15,". Callers
    ''' must call it before clearing the document's lines, or Linhas would be empty.
    ''' </summary>
    Private Sub DocsCriadosInsert(ByVal dt As DataTable, ByVal tipo As String, ByVal doc As VelvovoDocComercial)
        Dim dr As DataRow = dt.NewRow
        dr.Item("Tipo") = tipo
        dr.Item("TpDoc") = doc.Header.TipoDocumento
        dr.Item("Serie") = doc.Header.Serie
        dr.Item("Numero") = doc.Header.NossoNoDocumento
        dr.Item("Ano") = doc.Header.Ano
        Dim linhas As String = String.Empty
        For Each linha As VelvovoDocComLine In doc.Lines
            If linha.NumeroDaLinhaIns > 0 Then
                linhas &= linha.LinhaOriginal.ToString & ","
            End If
        Next
        dr.Item("Linhas") = linhas
        dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Rolls back a failed run by deleting every recorded document through mDocCom, after showing
    ''' the error message. Records with an empty Numero are skipped, and the result of each Delete
    ''' is not checked. The final count reports all records, including skipped ones.
    ''' </summary>
    Private Sub DocsCriadosDelete(ByVal dtDocsCriados As DataTable, ByVal frmpg As FrmViewProgress)
        Dim cntr As Integer = 0
        If Not IsNothing(frmpg) Then frmpg.SetMessage("100", "A geração do Inventário terminou com erros.", FrmViewProgress.ProgressMessageType.Erro)
        For Each dr As DataRow In dtDocsCriados.Rows
            cntr += 1
            If Not IsNothing(frmpg) Then frmpg.SetValue("12", 100 * cntr / dtDocsCriados.Rows.Count, "")

            If dr.Item("Numero").ToString <> "" Then
                ' Numero and Ano are converted back from text; a non-numeric value raises an
                ' exception that is not caught here, which ends the deletions and reaches the
                ' caller's Catch.
                mDocCom.Delete(dr.Item("TpDoc").ToString, CLng(dr.Item("Numero").ToString), dr.Item("Serie").ToString, CInt(dr.Item("Ano").ToString))
            End If
        Next
        If Not IsNothing(frmpg) Then frmpg.SetValue("12", 100, "Foram removidos " & dtDocsCriados.Rows.Count.ToString & " documentos")
    End Sub

    ''' <summary>
    ''' Writes back, for each preparation line of headerId still without DataGeracao, which created
    ''' documents contain it and the stock read for it. Type 0 looks only at ACFI documents. Types 1
    ''' and 2 look at ACSO, ACQU and ACFI, stored as second adjustment, adjustment and inventory.
    ''' Number -1 means no document contained the line. Any exception is swallowed, so a failure
    ''' silently leaves the remaining lines unlinked.
    ''' </summary>
    Private Sub DocsCriadosActualizaPreparacao(ByVal headerId As Integer, ByVal TipoInventario As Integer, ByVal doc As VelvovoDocComercial, ByVal dtDocsCriados As DataTable, ByVal frmpg As FrmViewProgress)
        Dim docline As VelvovoDocComLine

        Dim TPCriadoInv As String = String.Empty
        Dim SerCriadoInv As String = String.Empty
        Dim NumCriadoInv As Integer = 0
        Dim TPCriadoAc As String = String.Empty
        Dim NumCriadoAc As Integer = 0
        Dim SerCriadoAc As String = String.Empty
        Dim TPCriadoAc2 As String = String.Empty
        Dim NumCriadoAc2 As Integer = 0
        Dim SerCriadoAc2 As String = String.Empty
        Dim linhaId As Integer = 0

        Dim QuantContagemDoc As Double = 0.0
        Dim FlagGeracao As Integer = 0
        Dim CriadoPorInvnt As String = String.Empty
        Dim cntr As Integer = 0
        Try
            ' Same selection as PreparacaoLinhasLoad, so each loaded base line has its row here.
            Dim ds = InvHelpDb.InventarioPrepLnsGenericQuery("Header_Id=" & headerId & " AND DataGeracao IS  NULL ", "")
            For Each row As DataRow In ds.Rows
                cntr += 1
                If Not IsNothing(frmpg) Then frmpg.SetValue("11", 100 * cntr / ds.Rows.Count, "")

                linhaId = GcHlpDb.NotNull(row.Item("Id"), 0)
                TPCriadoInv = String.Empty
                SerCriadoInv = String.Empty
                ' Reset for each line, so a line found in no document gets an empty type and
                ' series and number -1.
                NumCriadoInv = -1
                TPCriadoAc = String.Empty
                NumCriadoAc = -1
                SerCriadoAc = String.Empty
                TPCriadoAc2 = String.Empty
                NumCriadoAc2 = -1
                SerCriadoAc2 = String.Empty
                QuantContagemDoc = 0.0
                FlagGeracao = 0
                CriadoPorInvnt = String.Empty
                ' Finds the base line by preparation Id; lines without a count were never added,
                ' so their stored stock stays 0.
                docline = doc.Lines.Find(Function(l) l.LinhaOriginal = linhaId)
                If Not IsNothing(docline) Then
                    ' Stores the current stock read at load time, not the counted quantity.
                    QuantContagemDoc = docline.QuantidadeOriginal
                End If
                Select Case TipoInventario

                    Case 0 'contado para zerar
                        Dim rows = dtDocsCriados.Select("Tipo='ACFI'")
                        For Each row2 As DataRow In rows
                            ' The first document whose list, read with a leading comma, contains ",Id," wins.
                            If ("," & row2.Item("Linhas").ToString).IndexOf("," & linhaId.ToString & ",") >= 0 Then
                                TPCriadoInv = row2.Item("TpDoc").ToString
                                SerCriadoInv = row2.Item("Serie").ToString
                                NumCriadoInv = CType(row2.Item("Numero").ToString, Integer)
                                Exit For
                            End If
                        Next

                    Case 1, 2 'parametrizado e contados a zerar
                        'ACSO
                        Dim rows = dtDocsCriados.Select("Tipo='ACSO'")
                        For Each row2 As DataRow In rows
                            ' Matching with a leading comma avoids partial ids: "12,15," becomes
                            ' ",12,15,", which contains ",15," but neither ",1," nor ",5,".
                            If ("," & row2.Item("Linhas").ToString).IndexOf("," & linhaId.ToString & ",") >= 0 Then
                                TPCriadoAc2 = row2.Item("TpDoc").ToString
                                SerCriadoAc2 = row2.Item("Serie").ToString
                                NumCriadoAc2 = CType(row2.Item("Numero").ToString, Integer)
                                Exit For
                            End If
                        Next

                        'ACQU
                        rows = dtDocsCriados.Select("Tipo='ACQU'")
                        For Each row2 As DataRow In rows
                            If ("," & row2.Item("Linhas").ToString).IndexOf("," & linhaId.ToString & ",") >= 0 Then
                                TPCriadoAc = row2.Item("TpDoc").ToString
                                SerCriadoAc = row2.Item("Serie").ToString
                                NumCriadoAc = CType(row2.Item("Numero").ToString, Integer)
                                Exit For
                            End If
                        Next

                        'ACFI
                        rows = dtDocsCriados.Select("Tipo='ACFI'")
                        For Each row2 As DataRow In rows
                            If ("," & row2.Item("Linhas").ToString).IndexOf("," & linhaId.ToString & ",") >= 0 Then
                                TPCriadoInv = row2.Item("TpDoc").ToString
                                SerCriadoInv = row2.Item("Serie").ToString
                                NumCriadoInv = CType(row2.Item("Numero").ToString, Integer)
                                Exit For
                            End If
                        Next
                End Select

                ' Argument order differs between groups: the inventory group is type, series,
                ' number, while both adjustment groups are type, number, series. FlagGeracao 0 and
                ' an empty CriadoPorInvnt are always passed.
                InvHelpDb.InventarioPrepLnsAlteraGeracao(linhaId,
                                                         TPCriadoInv, SerCriadoInv, NumCriadoInv,
                                                         TPCriadoAc, NumCriadoAc, SerCriadoAc,
                                                         TPCriadoAc2, NumCriadoAc2, SerCriadoAc2, QuantContagemDoc, FlagGeracao, CriadoPorInvnt)
            Next
            If Not IsNothing(frmpg) Then frmpg.SetValue("11", 100, "Actualizadas " & ds.Rows.Count.ToString & " linhas de preparação ")
        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region

#End Region

#Region "Iniciar Comunicação GCP"
    ''' <summary>
    ''' Reads company, log path, application path, user and password from the API section of
    ''' mConfigFile and starts the session. The API object is created once with version Gcp_500 and
    ''' reused on later runs. User and password are each passed twice to Inicializar. Its Result is
    ''' returned unchanged, and the caller decides whether to go on.
    ''' </summary>
    Private Function ApiInicializar() As Result
        Dim ini As New IniFile(mConfigFile)
        Dim Emp As String = ini.Read("Empresa", "API")
        Dim PercursoLog As String = ini.Read("PercursoLog", "API")
        Dim PercursoDll As String = ini.Read("PercursoApp", "API")
        Dim Utilizador As String = ini.Read("Utilizador", "API")
        Dim Passw As String = ini.Read("PassWord", "API")

        If IsNothing(mApiXGCO) Then
            mApiXGCO = New BaseXGCOApi
            mApiXGCO.VersaoGestaoEmpresarial = BaseXGCOApi.VersoesGestaoEmpresarial.Gcp_500
        End If

        Return mApiXGCO.Inicializar(PercursoDll, PercursoLog, Emp, Utilizador, Passw, Utilizador, Passw)

    End Function
    ''' <summary>
    ''' Terminates the session if one was ever created, keeping the object, and always returns
    ''' Success.
    ''' </summary>
    Private Function ApiFinalizar() As Result
        Dim resulRetorno As New Result(Result.EnumResultType.Success, "")
        If Not IsNothing(mApiXGCO) Then mApiXGCO.Terminar()
        Return resulRetorno
    End Function
#End Region


#Region "Uteis"

    ''' <summary>
    ''' A blank or whitespace-only path returns False without touching the file system; otherwise
    ''' FileInfo.Exists decides, and it is False for a directory.
    ''' </summary>
    Private Function FileExists(FileFullPath As String) As Boolean
        If Trim(FileFullPath) = "" Then
            Return False
        Else
            Return New IO.FileInfo(FileFullPath).Exists
        End If
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal in the filters
    ''' above, e.g. D'OR becomes D''OR.
    ''' </summary>
    Private Function SqlStr(ByVal valor As String) As String
        Return Replace(valor, "'", "''")
    End Function

#End Region

End Class
