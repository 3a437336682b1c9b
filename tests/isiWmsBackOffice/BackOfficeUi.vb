''' <summary>Helpers of the back office tests: controls by name, private handlers and fields by reflection, a scratch INI.</summary>
Public Module BackOfficeUi

    Public Function Ctl(Of T As Control)(root As Control, name As String) As T
        Return CType(root.Controls.Find(name, True)(0), T)
    End Function

    Private Function Membro(Of T As Reflection.MemberInfo)(obj As Object, name As String, find As Func(Of Type, T)) As T
        Dim tp As Type = obj.GetType()
        While tp IsNot Nothing
            Dim m As T = find(tp)
            If m IsNot Nothing Then Return m
            tp = tp.BaseType
        End While
        Throw New MissingMemberException(obj.GetType().Name, name)
    End Function

    Public Const Todos As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    ''' <summary>Calls a (private) method of obj, e.g. a click handler.</summary>
    Public Function Chama(obj As Object, name As String, ParamArray args() As Object) As Object
        Return Membro(obj, name, Function(tp) tp.GetMethod(name, Todos Or Reflection.BindingFlags.DeclaredOnly)).Invoke(obj, args)
    End Function

    Public Function Clica(obj As Object, handler As String) As Object
        Return Chama(obj, handler, obj, EventArgs.Empty)
    End Function

    Public Function Campo(obj As Object, name As String) As Object
        Return Membro(obj, name, Function(tp) tp.GetField(name, Todos Or Reflection.BindingFlags.DeclaredOnly)).GetValue(obj)
    End Function

    Public Sub DefineCampo(obj As Object, name As String, value As Object)
        Membro(obj, name, Function(tp) tp.GetField(name, Todos Or Reflection.BindingFlags.DeclaredOnly)).SetValue(obj, value)
    End Sub

    ''' <summary>The table a screen's grid shows.</summary>
    Public Function Grelha(form As Control) As DataTable
        Return CType(Ctl(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)(form, "gridGroupingControl1").DataSource, DataTable)
    End Function

    ''' <summary>An INI file whose [Ligação] points at catalog on the SQL stand-in (or at nothing when catalog is "").</summary>
    Public Function NovoIni(catalog As String) As String
        Dim p As String = IO.Path.Combine(IO.Path.GetTempPath(), "backoffice_" & Guid.NewGuid().ToString("N") & ".INI")
        IO.File.WriteAllText(p, "[Ligação]" & vbLf & "Servidor=" & SqlStandIn.Server & vbLf & "Basedados=" & catalog & vbLf &
                             "Utilizador=sa" & vbLf & "PassWord=sa" & vbLf, New Text.UTF8Encoding(False))
        Return p
    End Function

End Module

''' <summary>
''' Answers, from a timer on the test thread, the modal windows a handler opens: message boxes (their text is
''' kept in Mensagens), the save dialog (file name Ficheiro) and the login dialog (database Basedados).
''' </summary>
Public Class RespostasModais
    Implements IDisposable

    Public ReadOnly Mensagens As New List(Of String)
    Public ReadOnly Dialogos As New List(Of String)
    Public Property Ficheiro As String
    Public Property Basedados As String
    Public Property RespostaMensagem As DialogResult = DialogResult.No
    Private ReadOnly mVistos As New HashSet(Of Form)
    Private WithEvents mTimer As New Timer With {.Interval = 100, .Enabled = True}

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If mVistos.Contains(f) OrElse Not f.Visible Then Continue For
            Select Case f.GetType().Name
                Case "MessageBoxForm"
                    mVistos.Add(f)
                    Mensagens.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)))
                    f.DialogResult = RespostaMensagem
                Case "DialogForm"
                    mVistos.Add(f)
                    Dialogos.Add(f.Text)
                    For Each c As Control In f.Controls
                        If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = Ficheiro
                    Next
                    For Each c As Control In f.Controls
                        If TypeOf c Is Button AndAlso c.Text = "Save" Then CType(c, Button).PerformClick()
                    Next
                Case "FrmConfigSqlServer"
                    If Not "Login".Equals(f.Tag) Then Continue For
                    mVistos.Add(f)
                    Dialogos.Add("Login")
                    Ctl(Of TextBox)(f, "TxtBasedados").Text = Basedados
                    Clica(f, "BtGravar_Click")
            End Select
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mTimer.Dispose()
    End Sub
End Class
