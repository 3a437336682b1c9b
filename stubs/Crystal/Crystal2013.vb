' Stand-in for Crystal2013, the maker's wrapper over the Crystal Reports 2013 runtime (Windows only).
' It loads no report: for a PDF or XLS destination it writes that file with the report name, the
' parameters and the print-queue rows (table IMPRESSA) the report would print; for a printer it only
' reports where it would print.
Public Class Crystal2013

    Public Enum EnumDestino
        Printer
        FicheiroPDF
        FicheiroXLS
    End Enum

    Public Property Destino As EnumDestino = EnumDestino.Printer
    Public Property MapaNome As String = ""
    Public Property MapaPercurso As String = ""
    Public Property PrinterName As String = ""
    Public Property FicheiroDestino As String = ""
    Public Property SqlServidor As String = ""
    Public Property SqlBaseDados As String = ""
    Public Property SqlUser As String = ""
    Public Property SqlPassword As String = ""
    Public Property Parametros As DataTable

    Public Sub New()
        Parametros = New DataTable("Parametros")
        Parametros.Columns.Add("Parametro", GetType(String))
        Parametros.Columns.Add("vTexto", GetType(String))
        Parametros.Columns.Add("vNumero", GetType(Double))
    End Sub

    Public Function ExecutaMapa() As Result
        Try
            Dim mapa As String = MapaPercurso & MapaNome
            If Destino = EnumDestino.Printer Then
                Return New Result(Result.EnumResultType.ok, "Mapa " & mapa & " enviado para a impressora " & PrinterName)
            End If
            Dim linhas As New List(Of String)
            linhas.Add("Mapa: " & mapa)
            linhas.Add("Base de dados: " & SqlServidor & " / " & SqlBaseDados)
            For Each p As DataRow In Parametros.Rows
                linhas.Add("Parametro " & p("Parametro").ToString() & " = " & If(IsDBNull(p("vTexto")), p("vNumero").ToString(), p("vTexto").ToString()))
            Next
            Dim utiliz As DataRow() = Parametros.Select("Parametro='INF_UTILIZADOR'")
            Dim fila As DataTable = FilaImpressao(If(utiliz.Length > 0, utiliz(0)("vTexto").ToString(), ""))
            For Each r As DataRow In fila.Rows
                linhas.Add(String.Join(" ", (From c As DataColumn In fila.Columns Select c.ColumnName & "=" & r(c).ToString()).ToArray()))
            Next
            If Destino = EnumDestino.FicheiroPDF Then
                File.WriteAllBytes(FicheiroDestino, Pdf(linhas))
            Else
                File.WriteAllLines(FicheiroDestino, linhas, New UTF8Encoding(False))
            End If
            Return New Result(Result.EnumResultType.ok, "Mapa " & mapa & " exportado para " & FicheiroDestino)
        Catch ex As Exception
            Return New Result(Result.EnumResultType.erro, ex.Message)
        End Try
    End Function

    ' The rows of the print queue the report reads: those of the report's user, by key.
    Private Function FilaImpressao(utiliz As String) As DataTable
        Dim b As New SqlConnectionStringBuilder()
        b.DataSource = SqlServidor
        b.InitialCatalog = SqlBaseDados
        b.UserID = SqlUser
        b.Password = SqlPassword
        Dim dt As New DataTable()
        Using cn As New SqlConnection(b.ConnectionString)
            Using cmd As New SqlCommand("SELECT * FROM [IMPRESSA] WHERE UTILIZ = @u ORDER BY CHAVE", cn)
                cmd.Parameters.AddWithValue("@u", utiliz)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ' A one-page PDF (Helvetica, WinAnsi) with one text line per item.
    Private Shared Function Pdf(linhas As List(Of String)) As Byte()
        Dim texto As New StringBuilder("BT /F1 10 Tf 40 800 Td 14 TL" & vbLf)
        For Each l As String In linhas
            Dim s As New StringBuilder()
            For Each ch As Char In l
                Dim c As Integer = AscW(ch)
                If ch = "("c Or ch = ")"c Or ch = "\"c Then
                    s.Append("\"c).Append(ch)
                ElseIf c < 32 Or c > 255 Then
                    s.Append("?"c)
                ElseIf c > 126 Then
                    s.Append("\" & Convert.ToString(c, 8))
                Else
                    s.Append(ch)
                End If
            Next
            texto.Append("(" & s.ToString() & ") ' ")
            texto.Append(vbLf)
        Next
        texto.Append("ET")
        Dim objs As String() = {
            "<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
            "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 4 0 R >> >> /Contents 5 0 R >>",
            "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
            "<< /Length " & texto.Length & " >>" & vbLf & "stream" & vbLf & texto.ToString() & vbLf & "endstream"}
        Dim pdfTxt As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i As Integer = 0 To objs.Length - 1
            offsets.Add(pdfTxt.Length)
            pdfTxt.Append((i + 1) & " 0 obj" & vbLf & objs(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = pdfTxt.Length
        pdfTxt.Append("xref" & vbLf & "0 " & (objs.Length + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each o As Integer In offsets
            pdfTxt.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        pdfTxt.Append("trailer" & vbLf & "<< /Size " & (objs.Length + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        Return Encoding.ASCII.GetBytes(pdfTxt.ToString())
    End Function

End Class
