' Stands in for the Syncfusion Windows Forms tools (Syncfusion.Tools.Windows): text boxes, pickers, combos, panels,
' tabs, progress bar, status bar and tooltips, each on top of the matching Windows Forms control.
Namespace Global.Syncfusion.Windows.Forms.Tools

    Public Enum ComboFlatStyle
        [Default]
        Flat
        Standard
        Popup
        System
    End Enum

    Public Enum CheckBoxAdvStyle
        [Default]
        Office2016Colorful
        Metro
    End Enum

    Public Enum ProgressBarBackgroundStyles
        [Gradient]
        VerticalGradient
        Tube
        Classic
        VisualStudio2005
    End Enum

    Public Enum ProgressBarStyles
        [Default]
        Constant
        RoundedStripes
    End Enum

    Public Class TextBoxExt
        Inherits System.Windows.Forms.TextBox
        Implements ISupportInitialize

        Public Enum theme
            [Default]
            Metro
        End Enum

        ''' <summary>
        ''' Metrocolor and Style are only stored and never read, so the box looks like a plain
        ''' Windows Forms text box. In Syncfusion, the Metro style paints the border in Metrocolor.
        ''' </summary>
        Public Property BeforeTouchSize As Size
        Public Property Metrocolor As Color
        Public Property Style As theme

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Digits only; IntegerValue reads and writes the text, clamped to MinValue..MaxValue when leaving the box.</summary>
    Public Class IntegerTextBox
        Inherits System.Windows.Forms.TextBox
        Implements ISupportInitialize

        Public Property BeforeTouchSize As Size
        Public Property Metrocolor As Color
        Public Property NullString As String = ""
        Public Property MinValue As Long = Long.MinValue
        Public Property MaxValue As Long = Long.MaxValue

        Public Property IntegerValue As Long
            Get
                Dim v As Long
                Long.TryParse(Text, v)
                Return v
            End Get
            Set(value As Long)
                Text = value.ToString()
            End Set
        End Property

        Protected Overrides Sub OnKeyPress(e As System.Windows.Forms.KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not (e.KeyChar = "-"c AndAlso MinValue < 0) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            If Text.Length > 0 Then IntegerValue = Math.Min(MaxValue, Math.Max(MinValue, IntegerValue))
            MyBase.OnValidating(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class DateTimePickerAdv
        Inherits System.Windows.Forms.DateTimePicker
        Implements ISupportInitialize

        Public Property Border3DStyle As System.Windows.Forms.Border3DStyle
        Public Property BorderColor As Color
        Public Property BorderStyle As System.Windows.Forms.BorderStyle
        Public Property CalendarSize As Size
        Public Property DropDownImage As Image
        Public Property DropDownNormalColor As Color
        Public Property DropDownPressedColor As Color
        Public Property DropDownSelectedColor As Color
        Public Property MetroColor As Color
        ''' <summary>
        ''' The border and drop-down colours, DropDownImage, CalendarSize, MetroColor and Style are
        ''' only stored. The standard Windows Forms picker draws itself, while Syncfusion's picker
        ''' paints with these properties.
        ''' </summary>
        Public Property Style As VisualStyle

        ''' <summary>The earliest date; dates before the Windows Forms minimum keep that minimum.</summary>
        Public Property MinValue As Date
            Get
                Return MinDate
            End Get
            Set(value As Date)
                MinDate = If(value < System.Windows.Forms.DateTimePicker.MinimumDateTime, System.Windows.Forms.DateTimePicker.MinimumDateTime, value)
            End Set
        End Property

        ''' <summary>A read-only picker keeps its value and is disabled for input.</summary>
        Public Property [ReadOnly] As Boolean
            Get
                Return Not Enabled
            End Get
            Set(value As Boolean)
                ' Here read-only means disabled, so the picker greys out, takes no focus and
                ' Enabled reads false as well. Syncfusion's ReadOnly blocks changes while the
                ' control stays enabled.
                Enabled = Not value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CheckBoxAdv
        Inherits System.Windows.Forms.CheckBox
        Implements ISupportInitialize

        Public Property BeforeTouchSize As Size
        Public Property MetroColor As Color
        Public Property Style As CheckBoxAdvStyle
        Public Property ThemesEnabled As Boolean

        ''' <summary>In read-only mode a click no longer changes Checked.</summary>
        Public Property ReadOnlyMode As Boolean
            Get
                Return Not AutoCheck
            End Get
            Set(value As Boolean)
                AutoCheck = Not value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Shared by the combo stand-ins: finds an item by its value member, comparing as text when the
    ''' types differ (a text "1" selects the item whose value is the number 1).</summary>
    Friend Module ComboValues
        Friend Function IndexOfValue(cb As System.Windows.Forms.ComboBox, value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) Then Return -1
            Dim wanted As String = value.ToString()
            For i As Integer = 0 To cb.Items.Count - 1
                Dim item As Object = cb.Items(i)
                Dim v As Object = item
                If Not String.IsNullOrEmpty(cb.ValueMember) Then
                    Dim pd As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(cb.ValueMember, True)
                    If pd IsNot Nothing Then v = pd.GetValue(item)
                End If
                If v IsNot Nothing AndAlso (v.Equals(value) OrElse v.ToString() = wanted) Then Return i
            Next
            Return -1
        End Function
    End Module

    ''' <summary>A drop-down list of the rows of its DataSource; with MultiColumn the list shows every column.</summary>
    Public Class MultiColumnComboBox
        Inherits System.Windows.Forms.ComboBox
        Implements ISupportInitialize

        Private ReadOnly mItems As ItemCollection
        Private mMultiColumn As Boolean
        Private mColumnWidths As List(Of Integer)

        Public Sub New()
            mItems = New ItemCollection(Me)
        End Sub

        Public Property AlphaBlendSelectionColor As Color
        Public Property BeforeTouchSize As Size
        Public Shadows Property FlatStyle As ComboFlatStyle
        Public Property MetroColor As Color
        Public Property ScrollMetroColorTable As MetroColorTable
        Public Property Style As VisualStyle
        ''' <summary>
        ''' ShowColumnHeader is only stored, and no header row is drawn above the list. Syncfusion
        ''' shows the column names there when it is set.
        ''' </summary>
        Public Property ShowColumnHeader As Boolean

        Public Property MultiColumn As Boolean
            Get
                Return mMultiColumn
            End Get
            Set(value As Boolean)
                mMultiColumn = value
                DrawMode = If(value, System.Windows.Forms.DrawMode.OwnerDrawFixed, System.Windows.Forms.DrawMode.Normal)
            End Set
        End Property

        ''' <summary>A read-only combo keeps its selection and is disabled for input.</summary>
        Public Property [ReadOnly] As Boolean
            Get
                Return Not Enabled
            End Get
            Set(value As Boolean)
                ' As with the picker, ReadOnly disables the combo here instead of leaving it
                ' enabled but uneditable as Syncfusion does.
                Enabled = Not value
            End Set
        End Property

        ''' <summary>The edit part; here the combo itself.</summary>
        Public ReadOnly Property TextBox As System.Windows.Forms.Control
            Get
                ' Syncfusion returns the separate edit text box inside the combo. Here callers get
                ' the combo itself, so anything set through this property applies to the whole
                ' control.
                Return Me
            End Get
        End Property

        Public Shadows ReadOnly Property Items As ItemCollection
            Get
                Return mItems
            End Get
        End Property

        Public Shadows Property SelectedValue As Object
            Get
                Return MyBase.SelectedValue
            End Get
            Set(value As Object)
                If SelectedIndex >= 0 AndAlso SelectedIndex = IndexOfValue(Me, value) Then Text = GetItemText(SelectedItem) ' same index: Mono keeps a blanked Text
                SelectedIndex = IndexOfValue(Me, value)
            End Set
        End Property

        ''' <summary>The combo's items; Clear also drops a bound DataSource (the loaders bind a new one after it).</summary>
        Public Class ItemCollection
            Private ReadOnly mOwner As MultiColumnComboBox
            Friend Sub New(owner As MultiColumnComboBox)
                mOwner = owner
            End Sub
            Public Sub Clear()
                If mOwner.DataSource IsNot Nothing Then mOwner.DataSource = Nothing
                DirectCast(mOwner, System.Windows.Forms.ComboBox).Items.Clear()
            End Sub
        End Class

        Private Function ColumnTexts(item As Object) As String()
            Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
            Dim texts(props.Count - 1) As String
            For i As Integer = 0 To props.Count - 1
                texts(i) = String.Format("{0}", props(i).GetValue(item))
            Next
            Return texts
        End Function

        ''' <summary>Before the list opens, each column gets the width of its widest text.</summary>
        Protected Overrides Sub OnDropDown(e As EventArgs)
            If mMultiColumn Then
                Dim base As System.Windows.Forms.ComboBox = Me
                Dim widths As New List(Of Integer)
                Using g As Graphics = CreateGraphics()
                    For Each item As Object In base.Items
                        Dim texts As String() = ColumnTexts(item)
                        For i As Integer = 0 To texts.Length - 1
                            Dim w As Integer = CInt(g.MeasureString(texts(i), Font).Width) + 12
                            If i < widths.Count Then widths(i) = Math.Max(widths(i), w) Else widths.Add(w)
                        Next
                    Next
                End Using
                mColumnWidths = widths
                Dim total As Integer = 20
                For Each w As Integer In widths
                    total += w
                Next
                DropDownWidth = Math.Min(Math.Max(Width, total), 800)
            End If
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnDrawItem(e As System.Windows.Forms.DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 Then
                Dim base As System.Windows.Forms.ComboBox = Me
                Dim item As Object = base.Items(e.Index)
                Using brush As New SolidBrush(e.ForeColor)
                    If (e.State And System.Windows.Forms.DrawItemState.ComboBoxEdit) <> 0 OrElse mColumnWidths Is Nothing Then
                        e.Graphics.DrawString(GetItemText(item), e.Font, brush, e.Bounds.X, e.Bounds.Y)
                    Else
                        Dim x As Integer = e.Bounds.X
                        Dim texts As String() = ColumnTexts(item)
                        For i As Integer = 0 To Math.Min(texts.Length, mColumnWidths.Count) - 1
                            e.Graphics.DrawString(texts(i), e.Font, brush, x, e.Bounds.Y)
                            x += mColumnWidths(i)
                        Next
                    End If
                End Using
            End If
            e.DrawFocusRectangle()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ComboBoxAdv
        Inherits System.Windows.Forms.ComboBox
        Implements ISupportInitialize

        Public Property BeforeTouchSize As Size
        Public Shadows Property FlatStyle As ComboFlatStyle
        Public Property Style As VisualStyle

        ''' <summary>A read-only combo keeps its selection and is disabled for input.</summary>
        Public Property [ReadOnly] As Boolean
            Get
                Return Not Enabled
            End Get
            Set(value As Boolean)
                ' ReadOnly disables this combo too, so it greys out and cannot take focus, unlike
                ' Syncfusion's read-only combo.
                Enabled = Not value
            End Set
        End Property

        ''' <summary>The edit part; here the combo itself.</summary>
        Public ReadOnly Property TextBox As System.Windows.Forms.Control
            Get
                ' Returns the combo itself, not a separate edit text box as in Syncfusion.
                Return Me
            End Get
        End Property

        Public Shadows Property SelectedValue As Object
            Get
                Return MyBase.SelectedValue
            End Get
            Set(value As Object)
                If SelectedIndex >= 0 AndAlso SelectedIndex = IndexOfValue(Me, value) Then Text = GetItemText(SelectedItem) ' same index: Mono keeps a blanked Text
                SelectedIndex = IndexOfValue(Me, value)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A panel whose single border is drawn in BorderColor on BorderSides.</summary>
    Public Class GradientPanel
        Inherits System.Windows.Forms.Panel
        Implements ISupportInitialize

        Private mBorderStyle As System.Windows.Forms.BorderStyle
        ''' <summary>
        ''' Border3DStyle is only stored. A Fixed3D style falls through to the Windows Forms panel's
        ''' own 3D border, whereas Syncfusion draws the chosen 3D style.
        ''' </summary>
        Public Property Border3DStyle As System.Windows.Forms.Border3DStyle
        Public Property BorderColor As Color = Color.Black
        Public Property BorderSides As System.Windows.Forms.Border3DSide = System.Windows.Forms.Border3DSide.All

        Public Shadows Property BorderStyle As System.Windows.Forms.BorderStyle
            Get
                Return mBorderStyle
            End Get
            Set(value As System.Windows.Forms.BorderStyle)
                mBorderStyle = value
                MyBase.BorderStyle = If(value = System.Windows.Forms.BorderStyle.Fixed3D, value, System.Windows.Forms.BorderStyle.None)
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If mBorderStyle <> System.Windows.Forms.BorderStyle.FixedSingle Then Return
            Dim r As Rectangle = ClientRectangle
            Using p As New Pen(BorderColor)
                If (BorderSides And System.Windows.Forms.Border3DSide.Left) <> 0 Then e.Graphics.DrawLine(p, r.Left, r.Top, r.Left, r.Bottom - 1)
                If (BorderSides And System.Windows.Forms.Border3DSide.Top) <> 0 Then e.Graphics.DrawLine(p, r.Left, r.Top, r.Right - 1, r.Top)
                If (BorderSides And System.Windows.Forms.Border3DSide.Right) <> 0 Then e.Graphics.DrawLine(p, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
                If (BorderSides And System.Windows.Forms.Border3DSide.Bottom) <> 0 Then e.Graphics.DrawLine(p, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1)
            End Using
        End Sub

        Protected Overrides Sub OnResize(eventargs As EventArgs)
            MyBase.OnResize(eventargs)
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A status bar that lays its panels out left to right in Controls order, Spacing apart.</summary>
    Public Class StatusBarAdv
        Inherits GradientPanel

        Public Property BeforeTouchSize As Size
        Public Property CustomLayoutBounds As Rectangle
        Public Property Spacing As Size = New Size(2, 2)

        Protected Overrides Sub OnLayout(levent As System.Windows.Forms.LayoutEventArgs)
            Dim x As Integer = 0
            For Each c As System.Windows.Forms.Control In Controls
                If Not c.Visible Then Continue For
                c.Location = New Point(x, Spacing.Height)
                x += c.Width + Spacing.Width
            Next
            MyBase.OnLayout(levent)
        End Sub
    End Class

    ''' <summary>One panel of a StatusBarAdv: paints its icon and text; with SizeToContent its width follows them.</summary>
    Public Class StatusBarAdvPanel
        Inherits GradientPanel

        Private mIcon As Icon
        Private mSizeToContent As Boolean
        Private mToolTipText As String
        Private mToolTip As System.Windows.Forms.ToolTip

        Public Sub New()
            SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw Or System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Public Property BeforeTouchSize As Size
        Public Property BorderSingle As System.Windows.Forms.ButtonBorderStyle

        Public Property Icon As Icon
            Get
                Return mIcon
            End Get
            Set(value As Icon)
                mIcon = value
                FitContent()
            End Set
        End Property

        Public Property SizeToContent As Boolean
            Get
                Return mSizeToContent
            End Get
            Set(value As Boolean)
                mSizeToContent = value
                FitContent()
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return mToolTipText
            End Get
            Set(value As String)
                mToolTipText = value
                If mToolTip Is Nothing Then mToolTip = New System.Windows.Forms.ToolTip()
                mToolTip.SetToolTip(Me, value)
            End Set
        End Property

        <Browsable(True)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                FitContent()
                Invalidate()
            End Set
        End Property

        Private Sub FitContent()
            If Not mSizeToContent Then Return
            Dim w As Integer = Padding.Horizontal + 4
            If mIcon IsNot Nothing Then w += Height - 4
            If Not String.IsNullOrEmpty(Text) Then w += System.Windows.Forms.TextRenderer.MeasureText(Text, Font).Width
            Width = w
            If Parent IsNot Nothing Then Parent.PerformLayout()
        End Sub

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            Dim x As Integer = Padding.Left + 2
            If mIcon IsNot Nothing Then
                Dim s As Integer = Height - 4
                e.Graphics.DrawIcon(mIcon, New Rectangle(x, 2, s, s))
                x += s
            End If
            If Not String.IsNullOrEmpty(Text) Then
                System.Windows.Forms.TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(x, 0, Width - x, Height), ForeColor,
                    System.Windows.Forms.TextFormatFlags.VerticalCenter Or System.Windows.Forms.TextFormatFlags.Left Or System.Windows.Forms.TextFormatFlags.NoPrefix)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' An empty class here, usable only as a type to hand to TabStyle. Syncfusion's renderer of
    ''' this name paints the tabs.
    ''' </summary>
    Public Class TabRendererOffice2016Colorful
    End Class

    Public Class TabControlAdv
        Inherits System.Windows.Forms.TabControl
        Implements ISupportInitialize

        Public Property ActiveTabFont As Font
        Public Property BeforeTouchSize As Size
        ''' <summary>
        ''' TabStyle, ActiveTabFont and ThemeName are only stored, and the Windows Forms TabControl
        ''' draws the tabs. Syncfusion creates a renderer of the TabStyle type to paint them.
        ''' </summary>
        Public Property TabStyle As Type
        Public Property ThemeName As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class TabPageAdv
        Inherits System.Windows.Forms.TabPage

        ''' <summary>
        ''' Image, ImageSize and ShowCloseButton are only stored. The tab shows no image and no
        ''' close button, unlike Syncfusion's TabPageAdv.
        ''' </summary>
        Public Property Image As Image
        Public Property ImageSize As Size
        Public Property ShowCloseButton As Boolean
        Public Property ThemesEnabled As Boolean
    End Class

    ''' <summary>Draws a bar for Value in Minimum..Maximum with CustomText, else Text, else the percentage.</summary>
    Public Class ProgressBarAdv
        Inherits System.Windows.Forms.Control
        Implements ISupportInitialize

        Private mMinimum As Integer = 0
        Private mMaximum As Integer = 100
        Private mValue As Integer = 0

        Public Sub New()
            SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw Or System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer Or System.Windows.Forms.ControlStyles.AllPaintingInWmPaint Or System.Windows.Forms.ControlStyles.UserPaint, True)
        End Sub

        ''' <summary>
        ''' The background, segment, colour, image and waiting properties are only stored. The bar
        ''' is always one solid ForeColor fill from the left with black text, whereas Syncfusion's
        ''' bar paints these styles.
        ''' </summary>
        Public Property BackgroundStyle As ProgressBarBackgroundStyles
        Public Property BackMultipleColors As Color()
        Public Property BackSegments As Boolean
        Public Property Border3DStyle As System.Windows.Forms.Border3DStyle
        Public Property BorderSingle As System.Windows.Forms.ButtonBorderStyle
        Public Property BorderStyle As System.Windows.Forms.BorderStyle
        Public Property CustomText As String
        Public Property CustomWaitingRender As Boolean
        Public Property ForegroundImage As Image
        Public Property ForeSegments As Boolean
        Public Property MultipleColors As Color()
        Public Property SegmentWidth As Integer
        Public Property WaitingGradientWidth As Integer

        Public Property Minimum As Integer
            Get
                Return mMinimum
            End Get
            Set(value As Integer)
                mMinimum = value
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return mMaximum
            End Get
            Set(value As Integer)
                mMaximum = value
                Invalidate()
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return mValue
            End Get
            Set(value As Integer)
                mValue = value
                Invalidate()
                Update()
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            e.Graphics.Clear(BackColor)
            Dim range As Integer = mMaximum - mMinimum
            Dim fraction As Double = If(range > 0, Math.Min(1.0, Math.Max(0.0, (mValue - mMinimum) / range)), 0.0)
            Using b As New SolidBrush(ForeColor)
                e.Graphics.FillRectangle(b, 0, 0, CInt(Width * fraction), Height)
            End Using
            Dim caption As String = If(Not String.IsNullOrEmpty(CustomText), CustomText, If(Not String.IsNullOrEmpty(Text), Text, CInt(fraction * 100).ToString() & " %"))
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, caption, Font, ClientRectangle, Color.Black,
                System.Windows.Forms.TextFormatFlags.HorizontalCenter Or System.Windows.Forms.TextFormatFlags.VerticalCenter Or System.Windows.Forms.TextFormatFlags.EndEllipsis)
            If BorderStyle <> System.Windows.Forms.BorderStyle.None Then
                System.Windows.Forms.ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Color.Gray, System.Windows.Forms.ButtonBorderStyle.Solid)
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The body text of a tooltip.</summary>
    Public Class ToolTipInfo
        ''' <summary>
        ''' Only the body exists here. Syncfusion's ToolTipInfo also has a header and a footer.
        ''' </summary>
        Public ReadOnly Property Body As New ToolTipItem()

        Public Class ToolTipItem
            Public Property Text As String
        End Class
    End Class

    ''' <summary>Shows a ToolTipInfo's body text over a control (a Windows Forms ToolTip underneath).</summary>
    Public Class SuperToolTip
        Inherits Component

        Private ReadOnly mToolTip As New System.Windows.Forms.ToolTip()

        Public Sub New(owner As System.Windows.Forms.Control)
        End Sub

        Public Property MetroColor As Color

        Public Sub SetToolTip(ctrl As System.Windows.Forms.Control, info As ToolTipInfo)
            mToolTip.SetToolTip(ctrl, If(info Is Nothing, Nothing, info.Body.Text))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then mToolTip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
