''' <summary>
''' Reads print settings from the "Impressão de Documentos" ini section and builds the Modelos list,
''' which ProcurarModelo then searches by document type and series. Load has to run first, and it
''' appends to Modelos without clearing it.
''' </summary>
Public Class ParametrosImpressao

    Public Property DefaultPrinter As String
    Public Property DefaultFolder As String
    Public Property ModelosFolder As String
    Public Property CertificacaoSage As String
    Public Property Modelos As New List(Of ixviMex.Modelo)

    Public Sub Load(ini As garvaRen2022S.IniFile)
        Dim section As String = "Impressão de Documentos"
        Dim key As String = String.Empty
        Dim value As String = String.Empty

        Me.DefaultPrinter = ini.Read("DefaultPrinter", section)
        Me.DefaultFolder = ini.Read("DefaultFolder", section)
        Me.ModelosFolder = ini.Read("ModelosFolder", section)
        Me.CertificacaoSage = ini.Read("CertificacaoSage", section)

        ' Keys Modelo1 to Modelo99 are each probed, and missing numbers are skipped, so the
        ' numbering may have gaps.
        For i As Integer = 1 To 99
            key = "Modelo" + i.ToString()
            If ini.KeyExists(key, section) Then
                value = ini.Read(key, section)
                If value.Length > 0 Then
                    Dim param() As String = value.Split(","c)
                    ' Split keeps empty fields, so "FA,,m,P,x,2" still has six fields, with an
                    ' empty series. Any other field count drops the entry.
                    If param.Length = 6 Then
                        Dim modelo As New Modelo()
                        modelo.Id = key
                        modelo.TipoDocumento = param(0).ToUpper()
                        ' Only the series is trimmed. An empty series makes the entry the fallback
                        ' for its type.
                        modelo.Serie = param(1).ToUpper().Trim()
                        modelo.NomeModelo = param(2)
                        modelo.Destino = param(3).ToUpper()
                        modelo.PrinterOrFolder = param(4)

                        Dim nr As Integer = 1
                        ' A count that will not parse, such as "two", becomes one copy.
                        If Integer.TryParse(param(5), nr) Then
                            modelo.NumeroVias = nr
                        Else
                            modelo.NumeroVias = 1
                        End If

                        Me.Modelos.Add(modelo)
                    End If
                End If
            End If
        Next
    End Sub


    Public Function ProcurarModelo(tpdoc As String, serie As String) As Modelo

        Dim tmp As Modelo = Nothing

        ' Stored values are already upper-cased, so the caller's case does not matter. The first
        ' match in ini order wins.
        tmp = Me.Modelos.Find(Function(x) x.TipoDocumento = tpdoc.ToUpper() AndAlso x.Serie = serie.ToUpper())

        If (IsNothing(tmp)) Then
            ' If no exact series matches, this falls back to the same type with an empty series.
            ' It returns Nothing if that also fails.
            tmp = Me.Modelos.Find(Function(x) x.TipoDocumento = tpdoc.ToUpper() AndAlso x.Serie = "")
        End If

        Return tmp
    End Function

End Class
