''' <summary>
''' A form for editing one observation text tied to an origin and a line id. The caller sets Origem,
''' LinhaId and Obs before showing it, and Obs holds the record id, with zero meaning no record yet.
''' When the form is shown, and again on cancel, FrmRefresh loads the stored text. Saving inserts or
''' updates depending on Obs, and deleting resets Obs to zero, so the caller can read Obs after the
''' form closes.
''' </summary>
Public Class FrmEditObsContagens
    Private mConnectionString As String = String.Empty

    Private mLoading As Boolean = False

    Private mOrigem As String = String.Empty
    Private mLinhaId As Long = 0
    Private mObs As Long = 0

    ' Constructors

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ConnectionString As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Only this constructor sets the helper's connection string; the parameterless one leaves
        ' whatever value it already had.
        InvHelpDb.ConnectionString = ConnectionString
    End Sub

    Public Property Origem As String
        Get
            Return mOrigem
        End Get
        Set(value As String)
            mOrigem = value
        End Set
    End Property

    Public Property LinhaId As Long
        Get
            Return mLinhaId
        End Get
        Set(value As Long)
            mLinhaId = value
        End Set
    End Property

    Public Property Obs As Long
        Get
            Return mObs
        End Get
        Set(value As Long)
            mObs = value
        End Set
    End Property

    Private Sub FrmEditObsContagens_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        FrmRefresh()
    End Sub

    Private Sub BtGravar_Click(sender As Object, e As EventArgs) Handles BtGravar.Click
        ' A zero id means nothing is stored yet, so save inserts; any other value is taken as an
        ' existing record.
        If mObs = 0 Then
            InvHelpDb.InventarioContObservacoesInsert(mOrigem, mLinhaId, txtObs.Text, mObs)
        Else
            ' CInt narrows the Long id; an id outside the Int32 range throws OverflowException
            ' here.
            InvHelpDb.InventarioContObservacoesUpdate(CInt(mObs), txtObs.Text)
        End If
        Me.Close()
    End Sub

    Private Sub BtAnular_Click(sender As Object, e As EventArgs) Handles BtAnular.Click
        If mObs <> 0 Then
            InvHelpDb.InventarioContObservacoesDelete(CInt(mObs))
            mObs = 0
        End If
        Me.Close()
    End Sub

    Private Sub BtCancelar_Click(sender As Object, e As EventArgs) Handles BtCancelar.Click
        ' Cancel discards edits by reloading the stored text, or by clearing the box when Obs is
        ' zero.
        FrmRefresh()
    End Sub

    Private Sub BtSair_Click(sender As Object, e As EventArgs) Handles BtSair.Click
        Me.Close()
    End Sub

    Private Sub FrmRefresh()

        If mObs <> 0 Then
            ' For example, Obs 42 gives the filter "Id=42"; if no row matches, the text box keeps
            ' its current contents.
            Dim dt As DataTable = InvHelpDb.InventarioContObservacoesGenericQuery("Id=" & mObs, "")
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                txtObs.Text = row("Observacoes").ToString
            End If
        Else
            txtObs.Text = ""
        End If

    End Sub

End Class
