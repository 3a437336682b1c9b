''' <summary>
''' A dialog that collects two dates, DataZerar and DataAcertar, and reports whether the user
''' confirmed or cancelled. The caller may preset either date as a string, and Shown loads them into
''' the pickers. Either button sets Cancelou and hides the form, and the caller then reads the
''' chosen dates back from the pickers. Enter moves focus like Tab except on controls whose names
''' start with CMD.
''' </summary>
Public Class FrmEditDataInventarios
    Private mCancelou As Boolean = False
    ''' <summary>
    ''' The setters only store these strings, and they are read once in Shown, so setting them after
    ''' the form is shown does not change the pickers.
    ''' </summary>
    Private mDataZerar, mDataAcertar As String
    ''' <summary>
    ''' The buttons clear this so the Enter that clicks a button is not turned into a Tab, and every
    ''' KeyUp sets it back.
    ''' </summary>
    Private mProcessEnter As Boolean = True
    Private mTipoInventario As Integer = 0

#Region "Propriedades"

    Public Property TipoInventario As Integer
        Get
            Return mTipoInventario
        End Get
        Set(value As Integer)
            mTipoInventario = value
        End Set
    End Property

    Public Property Cancelou As Boolean
        Get
            Return mCancelou
        End Get
        Set(ByVal value As Boolean)
            mCancelou = value
        End Set
    End Property

    Public Property DataZerar As String
        Get
            ' The getter reads the picker, not mDataZerar, so the text follows the current
            ' culture's short date format rather than dd-MM-yyyy.
            Return Me.dtpZerar.Value.ToShortDateString
        End Get
        Set(value As String)
            mDataZerar = value
        End Set
    End Property

    Public Property DataAcertar As String
        Get
            Return Me.dtpAcertar.Value.ToShortDateString
        End Get
        Set(value As String)
            mDataAcertar = value
        End Set
    End Property

#End Region

    Private Sub FrmEditDataInventarios_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Dates set by the caller come first; otherwise both pickers start from now. Converting
        ' through a string drops the milliseconds.
        Me.dtpZerar.Value = CDate(If(String.IsNullOrEmpty(mDataZerar), Now.ToString, mDataZerar))
        Me.dtpZerar.Format = DateTimePickerFormat.Custom
        Me.dtpZerar.CustomFormat = "dd-MM-yyyy"
        Me.dtpZerar.ReadOnly = False
        ' When only the Zerar date was supplied, Acertar starts equal to it.
        Me.dtpAcertar.Value = If(String.IsNullOrEmpty(mDataAcertar), Me.dtpZerar.Value, CDate(mDataAcertar))
        Me.dtpAcertar.Format = DateTimePickerFormat.Custom
        Me.dtpAcertar.CustomFormat = "dd-MM-yyyy"
        Me.dtpAcertar.ReadOnly = False
    End Sub

    Private Sub FrmEditDataInventarios_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Dim objactivecontrol As System.Windows.Forms.Control = sender.activecontrol

        objactivecontrol = Me.ActiveControl
        If e.KeyCode = Keys.Enter And mProcessEnter Then
            ' For example, Enter on CmdConfirma is left to the button, while any name shorter than
            ' three characters always tabs.
            If objactivecontrol.Name.Length >= 3 Then
                If objactivecontrol.Name.Substring(0, 3).ToUpper <> "CMD" Then
                    SendKeys.Send("{TAB}")
                    e.Handled = True
                End If
            Else
                SendKeys.Send("{TAB}")
                e.Handled = True
            End If
        End If
        mProcessEnter = True ' Volta a processar as teclas

    End Sub

    Private Sub CmdConfirma_Click(sender As Object, e As EventArgs) Handles CmdConfirma.Click
        mCancelou = False
        mProcessEnter = False
        ' Hiding instead of closing keeps the form alive, so the caller can still read Cancelou
        ' and the dates.
        Me.Hide()
    End Sub

    Private Sub CmdCancelar_Click(sender As Object, e As EventArgs) Handles CmdCancelar.Click
        mCancelou = True
        mProcessEnter = False
        Me.Hide()
    End Sub

End Class
