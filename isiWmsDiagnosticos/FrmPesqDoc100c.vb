''' <summary>
''' Searches the Sage 100c commercial documents (DOCGCCAB) by type, series, number, year and
''' customer (code or part of the name), on the database HelpDb points at. Closing only hides the
''' window, so Form1 can show the same one again.
''' </summary>
Public Class FrmPesqDoc100c

    ''' <summary>
    ''' The base query has no WHERE or ORDER BY, because GenericQuery receives the filter and the
    ''' order separately. The LEFT joins keep documents whose type or customer is not found, with
    ''' Descrição or Nome left null.
    ''' </summary>
    Private Const sSql_Documentos As String = "SELECT D.TPDOC AS Tipo, T.DESCR AS Descrição, D.SERIE AS Série, D.NNUMDOC AS Número, D.ANO AS Ano, D.DATA AS Data, " &
        "D.TERCEIRO AS Cliente, C.NOME AS Nome FROM DOCGCCAB D LEFT OUTER JOIN TPDOC T ON T.CODIGO = D.TPDOC " &
        "LEFT OUTER JOIN CLIENTES C ON C.CODIGO = D.TERCEIRO"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only a close by the user is turned into a hide. Closes for other reasons, such as
    ''' application shutdown, go through, so the form can still be disposed.
    ''' </summary>
    Private Sub FrmPesqDoc100c_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub BtPesquisar_Click(sender As Object, e As EventArgs) Handles BtPesquisar.Click
        Dim filtros As New List(Of String)
        Dim parametros As New List(Of SqlParameter)
        ' One variable serves every TryParse, because each parsed value is copied into its
        ' parameter right away. Text that is not a whole number, such as "A1", drops that filter
        ' without a message.
        Dim valor As Integer

        If TxtTipo.Text.Trim <> "" Then
            filtros.Add("D.TPDOC = @tpdoc")
            parametros.Add(New SqlParameter("@tpdoc", TxtTipo.Text.Trim))
        End If
        If Integer.TryParse(TxtSerie.Text, valor) Then
            filtros.Add("D.SERIE = @serie")
            parametros.Add(New SqlParameter("@serie", valor))
        End If
        If Integer.TryParse(TxtNumero.Text, valor) Then
            filtros.Add("D.NNUMDOC = @numero")
            parametros.Add(New SqlParameter("@numero", valor))
        End If
        If Integer.TryParse(TxtAno.Text, valor) Then
            filtros.Add("D.ANO = @ano")
            parametros.Add(New SqlParameter("@ano", valor))
        End If
        If TxtCliente.Text.Trim <> "" Then
            ' One box matches either the exact customer code or any name containing the text. That
            ' needs two parameters, because only the name one is wrapped in "%". A "%" or "_"
            ' typed by the user also acts as a LIKE wildcard.
            filtros.Add("(D.TERCEIRO = @cliente OR C.NOME LIKE @nome)")
            parametros.Add(New SqlParameter("@cliente", TxtCliente.Text.Trim))
            parametros.Add(New SqlParameter("@nome", "%" & TxtCliente.Text.Trim & "%"))
        End If

        Try
            ' The grid is cleared before the query, so a failing query leaves it empty instead of
            ' showing the previous results.
            gridGroupingControl1.DataSource = Nothing
            Dim dt As DataTable = HelpDb.GenericQuery(sSql_Documentos, String.Join(" AND ", filtros), "D.ANO DESC, D.TPDOC, D.SERIE, D.NNUMDOC DESC", parametros.ToArray())
            gridGroupingControl1.DataSource = dt
            gridGroupingControl1.BrowseOnly = True
            gridGroupingControl1.TopLevelGroupOptions.ShowCaption = False
            LblResultado.Text = String.Format("{0} documento(s)", dt.Rows.Count)
        Catch ex As Exception
            ' On failure the label shows the error text where the count would go.
            LblResultado.Text = ex.Message
        End Try
    End Sub

End Class
