' Reads and writes isiPicking5_Config rows and creates missing isiPicking5_ tables by running SQL
' script files from the working directory, using Geral.AcessoDados with sConnectionString
' throughout. Verifica_tabelas walks a fixed list of table names and asks ExisteTabela whether
' each one exists in INFORMATION_SCHEMA. For each missing table it runs the script that
' GetFileName derives from the table's list position, and ExecutaSQL splits that script on GO
' lines. Progress comes through the progresso event once per table, and database failures in the
' parameter methods come through Alerta.
Imports System.IO

Public Class MasterDB

    ''' <summary>
    ''' Parametro_Put also hands this select to DataTable_Set together with the edited table, so
    ''' both methods depend on the same Id, Titulo and Configuracao columns.
    ''' </summary>
    Private Const ParametrosLer As String = "SELECT Id, Titulo, Configuracao FROM isiPicking5_Config WHERE (Id = {0})"
    Private Const ProcuraStored As String = "SELECT COUNT(SPECIFIC_NAME) FROM INFORMATION_SCHEMA.ROUTINES WHERE (SPECIFIC_NAME = N'@P1@')"
    Private Const ProcuraTabela As String = "Select count(Table_Name) FROM INFORMATION_SCHEMA.TABLES where (Table_Type='BASE TABLE') and (Table_Name='@P1@') "
    Private Const ProcuraVista As String = "SELECT COUNT(TABLE_NAME)  FROM INFORMATION_SCHEMA.VIEWS WHERE (TABLE_NAME = N'@P1@')"

    ''' <summary>
    ''' Returns the Configuracao value of row Id after passing it through TransformaEmString. It
    ''' returns "" both when no row matches and when the query throws; in the throwing case Alerta
    ''' is raised first.
    ''' </summary>
    Public Function Parametro_Get(idParametro As Integer) As String
        Dim sSql As String = String.Empty
        Dim dt As DataTable
        Dim sRet As String = String.Empty

        Try
            sSql = String.Format(ParametrosLer, idParametro)
            Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = sConnectionString}
            dt = ad.DataTable_Get(sSql)
            If dt.Rows.Count = 0 Then
                sRet = ""
            Else
                sRet = TransformaEmString(dt.Rows(0).Item("Configuracao"))
            End If
            ad = Nothing
        Catch ex As Exception
            RaiseEvent Alerta("Deve verificar a base de dados")
            sRet = ""
        End Try
        Return sRet
    End Function
    ''' <summary>
    ''' Inserts or updates one parameter. It loads the row with the same select as Parametro_Get,
    ''' edits the returned DataTable in memory and returns the result of DataTable_Set. A new row
    ''' takes its Titulo from the fixed map: Id 3 gets "Porta" and Id 12 gets "". An existing row
    ''' keeps its Titulo, and only Configuracao changes. Any exception raises Alerta and gives
    ''' False.
    ''' </summary>
    Public Function Parametro_Put(idParametro As Integer, sValor As String) As Boolean
        Dim sSql As String = String.Empty
        Dim dt As DataTable
        Dim sRet As String = String.Empty
        Dim bRet As Boolean

        Try
            sSql = String.Format(ParametrosLer, idParametro)
            Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = sConnectionString}
            dt = ad.DataTable_Get(sSql)
            If dt.Rows.Count = 0 Then
                Dim dr As DataRow
                dr = dt.NewRow
                dr.Item("Id") = idParametro
                Select Case idParametro
                    Case 1 : dr.Item("Titulo") = "Integrador"
                    Case 2 : dr.Item("Titulo") = "MIS"
                    Case 3 : dr.Item("Titulo") = "Porta"
                    Case 4 : dr.Item("Titulo") = "Password"
                    Case 5 : dr.Item("Titulo") = "Encriptado"
                    Case 6 : dr.Item("Titulo") = "Prioridade"
                    Case 7 : dr.Item("Titulo") = "Vosso Lote = Cod Lote"
                    Case 8 : dr.Item("Titulo") = "Ignorar Data de Validade"
                    Case 9 : dr.Item("Titulo") = "Ignorar Lote e Número de Série"
                    Case Else : dr.Item("Titulo") = ""
                End Select
                dr.Item("Configuracao") = sValor
                dt.Rows.Add(dr)
            Else
                dt.Rows(0).Item("Configuracao") = sValor
            End If
            bRet = ad.DataTable_Set(dt, sSql)
            ad = Nothing
        Catch ex As Exception
            RaiseEvent Alerta("Deve verificar a base de dados")
            bRet = False
        End Try
        Return bRet
    End Function

    Public Event Alerta(sMensagem As String)
    Public Event progresso(iValor As Integer, iMaximo As Integer, sAccao As String)

    ''' <summary>
    ''' Returns False when a missing table's script fails to open or its file is absent. In that
    ''' case GetFileName gives "" and ExecutaSQL rejects it. Tables that already exist leave the
    ''' result untouched.
    ''' </summary>
    Public Function Verifica_tabelas() As Boolean
        Dim iMaximo As Integer = 0
        Dim sSQl As String = String.Empty
        Dim sFicheiro As String = String.Empty
        Dim oTabelas As New List(Of String)
        Dim bRet As Boolean = True

        ' List position picks the script file, so index 0 (isiPicking5_Config) maps to TB0000.sql
        ' and index 10 (isiPicking5_Log) to TB0010.sql. Inserting a name here shifts the file for
        ' every later table.
        oTabelas.Add("isiPicking5_Config")
        oTabelas.Add("isiPicking5_DocCab")
        oTabelas.Add("isiPicking5_DocLin")
        oTabelas.Add("isiPicking5_DocLotesSerie")
        oTabelas.Add("isiPicking5_Etiquetas")
        oTabelas.Add("isiPicking5_Impressoras")
        oTabelas.Add("isiPicking5_InventarioParam")
        oTabelas.Add("isiPicking5_KeyPic_KeyDoc")
        oTabelas.Add("isiPicking5_Listas")
        oTabelas.Add("isiPicking5_ListasPesquisa")
        oTabelas.Add("isiPicking5_Log")
        oTabelas.Add("isiPicking5_Operacoes")
        oTabelas.Add("isiPicking5_OperacoesDocumentos")
        oTabelas.Add("isiPicking5_OperacoesOpcoes")
        oTabelas.Add("isiPicking5_OrdenadoPor")
        oTabelas.Add("isiPicking5_Sql")
        oTabelas.Add("isiPicking5_Terminais")
        oTabelas.Add("isiPicking5_Utilizadores")
        oTabelas.Add("isiPicking5_UtilizadoresArmazens")
        oTabelas.Add("isiPicking5_UtilizadoresOperacoes")
        oTabelas.Add("isiPicking5_UserOperOpcoes")
        oTabelas.Add("isiPicking5_UtilizadoresArmazensVirtuais")

        iMaximo = oTabelas.Count

        For i As Integer = 0 To oTabelas.Count - 1
            ' Raised before the check with a 1-based position, so the last event reports iMaximo
            ' of iMaximo.
            RaiseEvent progresso(i + 1, iMaximo, "Tabelas")

            sSQl = ProcuraTabela
            sSQl = Replace(sSQl, "@P1@", oTabelas(i))

            If ExisteTabela(sSQl) = True Then
            Else
                sFicheiro = GetFileName(1, i)
                ' And, unlike AndAlso, evaluates both operands, so ExecutaSQL runs for every
                ' missing table and an earlier False stays False.
                bRet = ExecutaSQL(sFicheiro) And bRet
            End If
        Next

        Return bRet
    End Function
    ''' <summary>
    ''' Lines are trimmed and joined with CRLF until a line equal to "GO" is read untrimmed, so "
    ''' GO" counts as SQL. The accumulated batch then runs and is reset, and any text left after the
    ''' last GO runs at end of file. A failing batch shows a message box, and reading continues with
    ''' the next batch.
    ''' </summary>
    Private Function ExecutaSQL(sFile As String) As Boolean
        Dim sLinha As String = String.Empty
        Dim bRet As Boolean
        Dim sComando As String = String.Empty

        ' For strings, > "" holds for any non-empty path, and Dir returns "" when the file does
        ' not exist.
        If sFile > "" AndAlso Dir(sFile) > "" Then
            Try
                Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = sConnectionString}
                Using oSr As StreamReader = File.OpenText(sFile)

                    Do While oSr.EndOfStream = False
                        sLinha = oSr.ReadLine
                        If sLinha = "GO" Then
                            Try
                                bRet = ad.ExecutaSql(sComando)
                                sComando = ""
                            Catch ex As Exception
                                MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Executar " & sFile)
                                sComando = ""
                            End Try
                        Else
                            sComando = sComando & sLinha.Trim & vbCrLf
                        End If
                    Loop

                    If sComando.Trim > "" Then
                        Try
                            bRet = ad.ExecutaSql(sComando)
                        Catch ex As Exception
                            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Executar " & sFile)
                            sComando = ""
                        End Try
                    End If

                End Using

                Return True

            Catch ex As Exception
                MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "WMS")
                Return False
            End Try
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Takes a count query whose placeholder is already substituted and reads the scalar at row 0,
    ''' column 0; any count above zero means the object exists.
    ''' </summary>
    Private Function ExisteTabela(sSql As String) As Boolean
        Dim sRet As String = String.Empty
        Dim dt As DataTable
        Dim ad As Geral.AcessoDados = New Geral.AcessoDados With {.ConectionString = sConnectionString}

        dt = ad.DataTable_Get(sSql)
        Dim i As Integer = TransformaEmInteiro(dt.Rows(0).Item(0))
        If i = 0 Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' iTipo picks the file prefix, and iNumero is padded to four digits. For example, iTipo 1 and
    ''' iNumero 7 give CurDir\TB0007.sql. CurDir is the working directory, which need not be the
    ''' program folder. Returns "" for an unknown iTipo or a missing file.
    ''' </summary>
    Private Function GetFileName(iTipo As Integer, iNumero As Integer) As String
        Dim sRet As String = String.Empty

        Select Case iTipo
            Case 1 : sRet = CurDir() & "\" & "TB" & Format(iNumero, "0000") & ".sql"
            Case 2 : sRet = CurDir() & "\" & "VT" & Format(iNumero, "0000") & ".sql"
            Case 3 : sRet = CurDir() & "\" & "ST" & Format(iNumero, "0000") & ".sql"
            Case 4 : sRet = CurDir() & "\" & "CT" & Format(iNumero, "0000") & ".sql"
            Case Else : sRet = ""
        End Select

        If Dir(sRet) > "" Then
            Return sRet
        Else
            Return ""
        End If

    End Function
    Public Function Verifica_Storeds() As Boolean

        Dim bRet As Boolean = False

        Return bRet
    End Function
    Public Function Verifica_Vistas() As Boolean
        Dim bRet As Boolean = False

        Return bRet
    End Function


End Class
