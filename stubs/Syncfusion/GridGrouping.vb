' Stands in for the Syncfusion grouping grid (Syncfusion.Grid.Grouping.Windows): GridGroupingControl and its
' descriptors, options and events, on top of a Windows Forms DataGridView (its TableControl).
Namespace Global.Syncfusion.Windows.Forms.Grid.Grouping

    <Flags>
    Public Enum GridListBoxSelectionCurrentCellOptions
        None = 0
        HideCurrentCell = 1
        MoveCurrentCellWithMouse = 2
    End Enum

    Public Enum GridListBoxSelectionColorOptions
        None
        ApplySelectionColor
    End Enum

    ''' <summary>The style of the record cells of a column.</summary>
    Public Class GridTableCellStyleInfo
        Inherits GridStyleInfo
    End Class

    Public Class GridTableCellAppearance
        Public ReadOnly Property AnyRecordFieldCell As New GridTableCellStyleInfo()
    End Class

    ''' <summary>One field of the bound data, by its name; HeaderText, Width and the record cell style are shown
    ''' when the column is in the TableDescriptor's VisibleColumns.</summary>
    Public Class GridColumnDescriptor
        Friend Changed As Action
        Private mHeaderText As String
        Private mWidth As Integer = 100

        Friend Sub New(name As String, changed As Action)
            Me.Name = name
            mHeaderText = name
            Me.Changed = changed
            Appearance.AnyRecordFieldCell.Changed = changed
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Appearance As New GridTableCellAppearance()

        Public Property HeaderText As String
            Get
                Return mHeaderText
            End Get
            Set(value As String)
                mHeaderText = value
                Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return mWidth
            End Get
            Set(value As Integer)
                mWidth = value
                Changed()
            End Set
        End Property
    End Class

    ''' <summary>The bound fields by name.</summary>
    Public Class GridColumnDescriptorCollection
        Friend ReadOnly List As New List(Of GridColumnDescriptor)

        Default Public ReadOnly Property Item(name As String) As GridColumnDescriptor
            Get
                For Each c As GridColumnDescriptor In List
                    If String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Throw New ArgumentException("Column '" & name & "' not found.")
            End Get
        End Property
    End Class

    ''' <summary>The names of the columns shown, in display order; a freshly bound table shows every field.</summary>
    Public Class GridVisibleColumnDescriptorCollection
        Friend ReadOnly Names As New List(Of String)
        Private ReadOnly mChanged As Action

        Friend Sub New(changed As Action)
            mChanged = changed
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Names.Count
            End Get
        End Property

        Public Sub Add(name As String)
            Names.Add(name)
            mChanged()
        End Sub

        Public Sub Remove(name As String)
            Dim i As Integer = Names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
            If i >= 0 Then
                Names.RemoveAt(i)
                mChanged()
            End If
        End Sub

        Public Sub Clear()
            Names.Clear()
            mChanged()
        End Sub
    End Class

    Public Class GridTableDescriptor
        Private ReadOnly mChanged As Action
        Private mAllowEdit As Boolean = True
        Private mAllowNew As Boolean = True
        Private mAllowRemove As Boolean = True

        Friend Sub New(changed As Action, columnsChanged As Action)
            mChanged = changed
            VisibleColumns = New GridVisibleColumnDescriptorCollection(columnsChanged)
        End Sub

        Public ReadOnly Property Columns As New GridColumnDescriptorCollection()
        Public ReadOnly Property VisibleColumns As GridVisibleColumnDescriptorCollection

        Public Property AllowEdit As Boolean
            Get
                Return mAllowEdit
            End Get
            Set(value As Boolean)
                mAllowEdit = value
                mChanged()
            End Set
        End Property

        Public Property AllowNew As Boolean
            Get
                Return mAllowNew
            End Get
            Set(value As Boolean)
                mAllowNew = value
                mChanged()
            End Set
        End Property

        Public Property AllowRemove As Boolean
            Get
                Return mAllowRemove
            End Get
            Set(value As Boolean)
                mAllowRemove = value
                mChanged()
            End Set
        End Property
    End Class

    ''' <summary>Selection and sorting options of the grid's table.</summary>
    Public Class GridTableOptionsStyleInfo
        Private ReadOnly mChanged As Action
        Private mMode As System.Windows.Forms.SelectionMode = System.Windows.Forms.SelectionMode.None
        Private mSort As Boolean = True
        Private mSelBack As Color = Color.Empty
        Private mSelText As Color = Color.Empty

        Friend Sub New(changed As Action)
            mChanged = changed
        End Sub

        ''' <summary>None: no record is ever selected (SelectedRecords stays empty); One; MultiSimple/MultiExtended.</summary>
        Public Property ListBoxSelectionMode As System.Windows.Forms.SelectionMode
            Get
                Return mMode
            End Get
            Set(value As System.Windows.Forms.SelectionMode)
                mMode = value
                mChanged()
            End Set
        End Property

        Public Property AllowSortColumns As Boolean
            Get
                Return mSort
            End Get
            Set(value As Boolean)
                mSort = value
                mChanged()
            End Set
        End Property

        ''' <summary>
        ''' AllowSelection, ListBoxSelectionCurrentCellOptions and ListBoxSelectionColorOptions are
        ''' only stored here and have no effect on the DataGridView, unlike Syncfusion, where
        ''' AllowSelection governs which cell ranges the user can select.
        ''' </summary>
        Public Property AllowSelection As GridSelectionFlags = GridSelectionFlags.Default
        Public Property ListBoxSelectionCurrentCellOptions As GridListBoxSelectionCurrentCellOptions
        Public Property ListBoxSelectionColorOptions As GridListBoxSelectionColorOptions

        Public Property SelectionBackColor As Color
            Get
                Return mSelBack
            End Get
            Set(value As Color)
                mSelBack = value
                mChanged()
            End Set
        End Property

        Public Property SelectionTextColor As Color
            Get
                Return mSelText
            End Get
            Set(value As Color)
                mSelText = value
                mChanged()
            End Set
        End Property
    End Class

    ''' <summary>Options of a group level; the top level's caption row shows CaptionText ({RecordCount} is replaced).</summary>
    Public Class GridGroupOptionsStyleInfo
        Private ReadOnly mChanged As Action
        Private mShowCaption As Boolean = True
        Private mShowColumnHeaders As Boolean = True
        Private mAfter As Boolean = False
        Private mBefore As Boolean = True

        Friend Sub New(changed As Action)
            mChanged = changed
        End Sub

        ''' <summary>
        ''' Unlike the other options, setting CaptionText raises no change, so the caption strip
        ''' keeps its old text until some other option runs ApplyOptions.
        ''' </summary>
        Public Property CaptionText As String

        Public Property ShowCaption As Boolean
            Get
                Return mShowCaption
            End Get
            Set(value As Boolean)
                mShowCaption = value
                mChanged()
            End Set
        End Property

        Public Property ShowColumnHeaders As Boolean
            Get
                Return mShowColumnHeaders
            End Get
            Set(value As Boolean)
                mShowColumnHeaders = value
                mChanged()
            End Set
        End Property

        Public Property ShowAddNewRecordAfterDetails As Boolean
            Get
                Return mAfter
            End Get
            Set(value As Boolean)
                mAfter = value
                mChanged()
            End Set
        End Property

        Public Property ShowAddNewRecordBeforeDetails As Boolean
            Get
                Return mBefore
            End Get
            Set(value As Boolean)
                mBefore = value
                mChanged()
            End Set
        End Property
    End Class

    ''' <summary>The strip above the grid that invites dragging a column header.</summary>
    Public Class GridGroupDropArea
        Inherits System.Windows.Forms.Label

        Private mDragText As String

        ''' <summary>
        ''' The drop area here is only a label that shows text; dropping a column header on it does
        ''' nothing in this stub, unlike Syncfusion, where doing so groups the records by that
        ''' column.
        ''' </summary>
        Friend Sub New()
            Dock = System.Windows.Forms.DockStyle.Top
            Height = 30
            TextAlign = ContentAlignment.MiddleLeft
            BackColor = SystemColors.ControlDark
            ForeColor = SystemColors.ControlLightLight
            Visible = False
        End Sub

        Public Property DragColumnHeaderText As String
            Get
                Return mDragText
            End Get
            Set(value As String)
                mDragText = value
                UpdateText()
            End Set
        End Property

        Friend Sub UpdateText()
            Text = If(String.IsNullOrEmpty(mDragText),
                      LocalizationProvider.GetText("GroupDropAreaText", "Drag a column header here to group by that column.", Parent),
                      mDragText)
        End Sub
    End Class

    Public Class GridTableModel
        Inherits GridModel

        Friend Sub New(width As Func(Of Integer, Integer))
            MyBase.New(width)
        End Sub
    End Class

    ''' <summary>The table shown by a GridGroupingControl: its records, selection and row heights.</summary>
    Public Class GridTable
        Private ReadOnly mOwner As GridGroupingControl
        Private mCaptionHeight As Integer = 25

        Friend Sub New(owner As GridGroupingControl)
            mOwner = owner
            Records = New Syncfusion.Grouping.RecordsInTableCollection(owner)
            ' This stub applies no record filters, so FilteredRecords holds the same records as
            ' Records; in Syncfusion FilteredRecords leaves out the records hidden by the table's
            ' filters.
            FilteredRecords = New Syncfusion.Grouping.RecordsInTableCollection(owner)
        End Sub

        Public ReadOnly Property Records As Syncfusion.Grouping.RecordsInTableCollection
        Public ReadOnly Property FilteredRecords As Syncfusion.Grouping.RecordsInTableCollection

        Public ReadOnly Property SelectedRecords As Syncfusion.Grouping.SelectedRecordsCollection
            Get
                Return New Syncfusion.Grouping.SelectedRecordsCollection(mOwner.SelectedItems().ConvertAll(Function(i) New Syncfusion.Grouping.SelectedRecord(New Syncfusion.Grouping.Record(mOwner, i))))
            End Get
        End Property

        Public Property DefaultCaptionRowHeight As Integer
            Get
                Return mCaptionHeight
            End Get
            Set(value As Integer)
                mCaptionHeight = value
                mOwner.ApplyOptions()
            End Set
        End Property

        Public Property DefaultRecordRowHeight As Integer
            Get
                Return mOwner.TableControl.RowTemplate.Height
            End Get
            Set(value As Integer)
                mOwner.TableControl.RowTemplate.Height = value
                For Each r As System.Windows.Forms.DataGridViewRow In mOwner.TableControl.Rows
                    r.Height = value
                Next
            End Set
        End Property
    End Class

    ''' <summary>The grid's drawing surface: a DataGridView bound to the grouping grid's data.</summary>
    Public Class GridTableControl
        Inherits System.Windows.Forms.DataGridView

        Friend Sub New(owner As GridGroupingControl)
            Me.GroupingControl = owner
        End Sub

        Friend ReadOnly GroupingControl As GridGroupingControl
    End Class

    ''' <summary>Where a cell is: its column and what the row shows.</summary>
    Public Class GridTableCellStyleInfoIdentity
        Friend Sub New(column As GridColumnDescriptor, element As Syncfusion.Grouping.Element)
            Me.Column = column
            DisplayElement = element
        End Sub

        Public ReadOnly Property Column As GridColumnDescriptor
        Public ReadOnly Property DisplayElement As Syncfusion.Grouping.Element
    End Class

    Public Class GridTableCellStyleInfoEventArgs
        Inherits EventArgs

        Friend Sub New(identity As GridTableCellStyleInfoIdentity, style As GridTableCellStyleInfo)
            TableCellIdentity = identity
            Me.Style = style
        End Sub

        Public ReadOnly Property TableCellIdentity As GridTableCellStyleInfoIdentity
        Public ReadOnly Property Style As GridTableCellStyleInfo
    End Class

    Public Delegate Sub GridTableCellStyleInfoEventHandler(sender As Object, e As GridTableCellStyleInfoEventArgs)

    ''' <summary>
    ''' A grid over a DataTable, DataView or list given as DataSource. TableDescriptor.Columns holds one column per
    ''' bound field, VisibleColumns the ones shown; Table gives the records. The rows are drawn by TableControl,
    ''' a DataGridView bound to the same list.
    ''' </summary>
    Public Class GridGroupingControl
        Inherits System.Windows.Forms.Control
        Implements ISupportInitialize

        Private mDataSource As Object
        Private mList As IList
        Private mProps As PropertyDescriptorCollection
        Private mBrowseOnly As Boolean
        Private mShowGroupDropArea As Boolean
        Private mShowColumnHeaders As Boolean = True
        Private mShowRowHeaders As Boolean = True
        Private mHLines As Boolean = True
        Private mVLines As Boolean = True
        Private mAlpha As Color = Color.FromArgb(64, 0, 120, 215)
        Private mApplying As Boolean
        Private ReadOnly mCaption As System.Windows.Forms.Label
        Private Const RowHeaderWidth As Integer = 20

        Public Event QueryCellStyleInfo As GridTableCellStyleInfoEventHandler

        Public Sub New()
            TableControl = New GridTableControl(Me)
            TableModel = New GridTableModel(AddressOf ColWidth)
            TableModel.LayoutChanged = AddressOf ApplyColWidths
            TableModel.Options.Changed = AddressOf ApplyOptions
            TableDescriptor = New GridTableDescriptor(AddressOf ApplyOptions, AddressOf ApplyColumns)
            TableOptions = New GridTableOptionsStyleInfo(AddressOf ApplyOptions)
            TopLevelGroupOptions = New GridGroupOptionsStyleInfo(AddressOf ApplyOptions)
            ' ChildGroupOptions and NestedTableGroupOptions are stored but never read in this
            ' stub, which shows no groups or nested tables; in Syncfusion they set how the groups
            ' and child tables of a grouped or related grid are shown.
            ChildGroupOptions = New GridGroupOptionsStyleInfo(AddressOf ApplyOptions)
            NestedTableGroupOptions = New GridGroupOptionsStyleInfo(AddressOf ApplyOptions)
            Table = New GridTable(Me)
            GridGroupDropArea = New GridGroupDropArea()
            mCaption = New System.Windows.Forms.Label() With {.Dock = System.Windows.Forms.DockStyle.Top, .TextAlign = ContentAlignment.MiddleLeft, .Visible = False}

            With TableControl
                .Dock = System.Windows.Forms.DockStyle.Fill
                .AutoGenerateColumns = False
                .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .AllowUserToResizeRows = False
                .RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
                .RowHeadersWidth = RowHeaderWidth
                .BackgroundColor = SystemColors.Window
                .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            End With
            AddHandler TableControl.CellFormatting, AddressOf TableControl_CellFormatting
            AddHandler TableControl.CellPainting, AddressOf TableControl_CellPainting
            AddHandler TableControl.DataError, Sub(s, e) e.ThrowException = False
            AddHandler TableControl.Resize, Sub(s, e) ApplyColWidths()
            AddHandler TableControl.DataBindingComplete, Sub(s, e) ApplyRowHeights()
            Controls.Add(TableControl)
            Controls.Add(mCaption)
            Controls.Add(GridGroupDropArea)
            GridGroupDropArea.UpdateText()
            ApplyOptions()
        End Sub

        Public ReadOnly Property TableControl As GridTableControl
        Public ReadOnly Property TableModel As GridTableModel
        Public ReadOnly Property TableDescriptor As GridTableDescriptor
        Public ReadOnly Property TableOptions As GridTableOptionsStyleInfo
        Public ReadOnly Property TopLevelGroupOptions As GridGroupOptionsStyleInfo
        Public ReadOnly Property ChildGroupOptions As GridGroupOptionsStyleInfo
        Public ReadOnly Property NestedTableGroupOptions As GridGroupOptionsStyleInfo
        Public ReadOnly Property Table As GridTable
        Public ReadOnly Property GridGroupDropArea As GridGroupDropArea

        Public Property ActivateCurrentCellBehavior As GridCellActivateAction
        ''' <summary>
        ''' These settings are only stored and nothing in this stub reads them, so they change
        ''' nothing on screen, whereas in Syncfusion GridVisualStyles, for one, changes how the
        ''' whole grid is drawn.
        ''' </summary>
        Public Property ColorStyles As ColorStyles
        Public Property GridVisualStyles As GridVisualStyles
        Public Property GridOfficeScrollBars As OfficeScrollBars
        Public Property ShowCurrentCellBorderBehavior As GridShowCurrentCellBorder
        Public Property UseRightToLeftCompatibleTextBox As Boolean
        Public Property VersionInfo As String
        Public Property EnableAutoSize As Boolean
        Public Property AllowedOptimizations As Syncfusion.Grouping.EngineOptimizations

        ''' <summary>A DataTable, DataView or list; Nothing empties the grid. Each new source rebuilds the columns.</summary>
        Public Property DataSource As Object
            Get
                Return mDataSource
            End Get
            Set(value As Object)
                mDataSource = value
                mList = Nothing
                If TypeOf value Is System.ComponentModel.IListSource Then
                    mList = DirectCast(value, System.ComponentModel.IListSource).GetList()
                ElseIf TypeOf value Is IList Then
                    mList = DirectCast(value, IList)
                End If
                mProps = If(mList Is Nothing, Nothing, System.Windows.Forms.ListBindingHelper.GetListItemProperties(mList))
                mApplying = True
                TableDescriptor.Columns.List.Clear()
                TableDescriptor.VisibleColumns.Names.Clear()
                If mProps IsNot Nothing Then
                    For Each p As PropertyDescriptor In mProps
                        TableDescriptor.Columns.List.Add(New GridColumnDescriptor(p.Name, AddressOf ApplyColumns))
                        TableDescriptor.VisibleColumns.Names.Add(p.Name)
                    Next
                End If
                mApplying = False
                TableControl.DataSource = Nothing
                TableControl.Columns.Clear()
                ApplyColumns()
                TableControl.DataSource = mList
                ApplyOptions()
            End Set
        End Property

        ''' <summary>Without WantTabKey the Tab key leaves the grid for the next control.</summary>
        Public Property WantTabKey As Boolean
            Get
                Return Not TableControl.StandardTab
            End Get
            Set(value As Boolean)
                TableControl.StandardTab = Not value
            End Set
        End Property

        ''' <summary>With BrowseOnly the records cannot be edited, added or removed.</summary>
        Public Property BrowseOnly As Boolean
            Get
                Return mBrowseOnly
            End Get
            Set(value As Boolean)
                mBrowseOnly = value
                ApplyOptions()
            End Set
        End Property

        Public Property ShowGroupDropArea As Boolean
            Get
                Return mShowGroupDropArea
            End Get
            Set(value As Boolean)
                mShowGroupDropArea = value
                ApplyOptions()
            End Set
        End Property

        Public Property ShowColumnHeaders As Boolean
            Get
                Return mShowColumnHeaders
            End Get
            Set(value As Boolean)
                mShowColumnHeaders = value
                ApplyOptions()
            End Set
        End Property

        Public Property ShowRowHeaders As Boolean
            Get
                Return mShowRowHeaders
            End Get
            Set(value As Boolean)
                mShowRowHeaders = value
                ApplyOptions()
            End Set
        End Property

        Public Property DisplayHorizontalLines As Boolean
            Get
                Return mHLines
            End Get
            Set(value As Boolean)
                mHLines = value
                ApplyOptions()
            End Set
        End Property

        Public Property DisplayVerticalLines As Boolean
            Get
                Return mVLines
            End Get
            Set(value As Boolean)
                mVLines = value
                ApplyOptions()
            End Set
        End Property

        Public Property AlphaBlendSelectionColor As Color
            Get
                Return mAlpha
            End Get
            Set(value As Color)
                mAlpha = value
                ApplyOptions()
            End Set
        End Property

        Public Property BorderStyle As System.Windows.Forms.BorderStyle
            Get
                Return TableControl.BorderStyle
            End Get
            Set(value As System.Windows.Forms.BorderStyle)
                TableControl.BorderStyle = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

#Region "Data"

        ''' <summary>The bound items in display order (the DataView's order, which header clicks sort).</summary>
        Friend Function RecordItems() As IList
            If mList Is Nothing Then Return New ArrayList()
            Return mList
        End Function

        Friend Function FieldProperty(name As String) As PropertyDescriptor
            Dim p As PropertyDescriptor = If(mProps Is Nothing, Nothing, mProps.Find(name, True))
            If p Is Nothing Then Throw New ArgumentException("Field '" & name & "' not found.")
            Return p
        End Function

        Friend Function VisibleDescriptors() As List(Of GridColumnDescriptor)
            Dim l As New List(Of GridColumnDescriptor)
            For Each n As String In TableDescriptor.VisibleColumns.Names
                l.Add(TableDescriptor.Columns(n))
            Next
            Return l
        End Function

        Private Shared Function SameItem(a As Object, b As Object) As Boolean
            If TypeOf a Is DataRowView AndAlso TypeOf b Is DataRowView Then Return DirectCast(a, DataRowView).Row Is DirectCast(b, DataRowView).Row
            Return Object.Equals(a, b)
        End Function

        Private Function RowOf(item As Object) As System.Windows.Forms.DataGridViewRow
            For Each r As System.Windows.Forms.DataGridViewRow In TableControl.Rows
                If Not r.IsNewRow AndAlso SameItem(r.DataBoundItem, item) Then Return r
            Next
            Return Nothing
        End Function

        Friend Sub SetCurrentItem(item As Object)
            Dim r As System.Windows.Forms.DataGridViewRow = RowOf(item)
            If r Is Nothing OrElse TableControl.Columns.Count = 0 Then Return
            TableControl.CurrentCell = r.Cells(0)
        End Sub

        Friend Sub SetSelectedItem(item As Object, selected As Boolean)
            Dim r As System.Windows.Forms.DataGridViewRow = RowOf(item)
            If r Is Nothing Then Return
            If selected AndAlso Not TableControl.MultiSelect Then TableControl.ClearSelection()
            r.Selected = selected
        End Sub

        ''' <summary>The items of the selected rows, top to bottom; none when ListBoxSelectionMode is None.</summary>
        Friend Function SelectedItems() As List(Of Object)
            Dim l As New List(Of Object)
            If TableOptions.ListBoxSelectionMode = System.Windows.Forms.SelectionMode.None Then Return l
            For Each r As System.Windows.Forms.DataGridViewRow In TableControl.Rows
                If r.Selected AndAlso Not r.IsNewRow AndAlso r.DataBoundItem IsNot Nothing Then l.Add(r.DataBoundItem)
            Next
            Return l
        End Function

        ''' <summary>The style of a record cell: the column's style with Text set to the value as shown (formatted, or
        ''' for a combo-box cell the DisplayMember of the matching row), after the QueryCellStyleInfo handlers.</summary>
        Friend Function CellStyle(item As Object, col As GridColumnDescriptor) As GridTableCellStyleInfo
            Dim style As GridTableCellStyleInfo = col.Appearance.AnyRecordFieldCell.CloneStyle(Of GridTableCellStyleInfo)()
            Dim value As Object = FieldProperty(col.Name).GetValue(item)
            style.Text = FormatValue(value, style)
            ' The identity always names a record element, and CellStyle is called only while
            ' formatting or painting record cells (boolean check-box columns skip formatting), so
            ' handlers here never see header, caption or check-box cells, whereas Syncfusion
            ' raises QueryCellStyleInfo for every cell, headers and captions included.
            Dim id As New GridTableCellStyleInfoIdentity(col, New Syncfusion.Grouping.Element(Syncfusion.Grouping.DisplayElementKind.Record))
            RaiseEvent QueryCellStyleInfo(Me, New GridTableCellStyleInfoEventArgs(id, style))
            Return style
        End Function

        Private Shared Function FormatValue(value As Object, style As GridStyleInfo) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            If style.CellType = GridCellTypeName.ComboBox AndAlso style.DataSource IsNot Nothing AndAlso style.ValueMember <> "" Then
                Dim lst As IList = If(TypeOf style.DataSource Is System.ComponentModel.IListSource, DirectCast(style.DataSource, System.ComponentModel.IListSource).GetList(), TryCast(style.DataSource, IList))
                If lst IsNot Nothing Then
                    Dim props As PropertyDescriptorCollection = System.Windows.Forms.ListBindingHelper.GetListItemProperties(lst)
                    Dim vp As PropertyDescriptor = props.Find(style.ValueMember, True)
                    Dim dp As PropertyDescriptor = props.Find(If(style.DisplayMember = "", style.ValueMember, style.DisplayMember), True)
                    If vp IsNot Nothing AndAlso dp IsNot Nothing Then
                        For Each it As Object In lst
                            Dim v As Object = vp.GetValue(it)
                            If v IsNot Nothing AndAlso v.ToString() = value.ToString() Then Return String.Format("{0}", dp.GetValue(it))
                        Next
                    End If
                End If
                Return value.ToString()
            End If
            If style.Format <> "" AndAlso TypeOf value Is IFormattable Then Return DirectCast(value, IFormattable).ToString(style.Format, Nothing)
            Return value.ToString()
        End Function

#End Region

#Region "Layout"

        ''' <summary>Width of column index i: 0 is the row header, i is visible column i - 1.</summary>
        Private Function ColWidth(i As Integer) As Integer
            If i = 0 Then Return If(mShowRowHeaders, RowHeaderWidth, 0)
            Dim names As List(Of String) = TableDescriptor.VisibleColumns.Names
            If i - 1 < names.Count Then Return TableDescriptor.Columns(names(i - 1)).Width
            Return 0
        End Function

        ''' <summary>Rebuilds the DataGridView columns from VisibleColumns and the column descriptors.</summary>
        Friend Sub ApplyColumns()
            If mApplying Then Return
            mApplying = True
            Try
                Dim cols As List(Of GridColumnDescriptor) = VisibleDescriptors()
                Dim same As Boolean = TableControl.Columns.Count = cols.Count
                For i As Integer = 0 To cols.Count - 1
                    If Not same Then Exit For
                    Dim isBar As Boolean = TypeOf TableControl.Columns(i) Is ProgressBarColumn
                    same = TableControl.Columns(i).Name = cols(i).Name AndAlso isBar = (cols(i).Appearance.AnyRecordFieldCell.CellType = GridCellTypeName.ProgressBar)
                Next
                If Not same Then
                    TableControl.Columns.Clear()
                    For Each d As GridColumnDescriptor In cols
                        Dim c As System.Windows.Forms.DataGridViewColumn
                        Dim p As PropertyDescriptor = If(mProps Is Nothing, Nothing, mProps.Find(d.Name, True))
                        If d.Appearance.AnyRecordFieldCell.CellType = GridCellTypeName.ProgressBar Then
                            c = New ProgressBarColumn()
                        ElseIf p IsNot Nothing AndAlso p.PropertyType Is GetType(Boolean) Then
                            c = New System.Windows.Forms.DataGridViewCheckBoxColumn()
                        Else
                            c = New System.Windows.Forms.DataGridViewTextBoxColumn()
                        End If
                        c.Name = d.Name
                        c.DataPropertyName = d.Name
                        TableControl.Columns.Add(c)
                    Next
                End If
                For i As Integer = 0 To cols.Count - 1
                    Dim d As GridColumnDescriptor = cols(i)
                    Dim c As System.Windows.Forms.DataGridViewColumn = TableControl.Columns(i)
                    Dim st As GridStyleInfo = d.Appearance.AnyRecordFieldCell
                    c.HeaderText = d.HeaderText
                    c.SortMode = If(TableOptions.AllowSortColumns AndAlso Not TypeOf c Is System.Windows.Forms.DataGridViewCheckBoxColumn,
                                    System.Windows.Forms.DataGridViewColumnSortMode.Automatic, System.Windows.Forms.DataGridViewColumnSortMode.NotSortable)
                    c.DefaultCellStyle.WrapMode = If(st.WrapText, System.Windows.Forms.DataGridViewTriState.True, System.Windows.Forms.DataGridViewTriState.False)
                    c.DefaultCellStyle.Alignment = If(st.HorizontalAlignment = GridHorizontalAlignment.Center, System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter,
                                                      If(st.HorizontalAlignment = GridHorizontalAlignment.Right, System.Windows.Forms.DataGridViewContentAlignment.MiddleRight,
                                                         System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft))
                Next
            Finally
                mApplying = False
            End Try
            ApplyColWidths()
            TableControl.Invalidate()
        End Sub

        ''' <summary>Sets each column's width: the descriptor's Width unless a QueryColWidth handler sets another.</summary>
        Friend Sub ApplyColWidths()
            If mApplying Then Return
            Dim names As List(Of String) = TableDescriptor.VisibleColumns.Names
            For i As Integer = 0 To Math.Min(names.Count, TableControl.Columns.Count) - 1
                Dim e As New GridRowColSizeEventArgs(i + 1, TableDescriptor.Columns(names(i)).Width)
                TableModel.OnQueryColWidth(e)
                TableControl.Columns(i).Width = Math.Max(5, e.Size)
            Next
        End Sub

        Private Sub ApplyRowHeights()
            For Each r As System.Windows.Forms.DataGridViewRow In TableControl.Rows
                r.Height = TableControl.RowTemplate.Height
            Next
        End Sub

        ''' <summary>Carries the options over to the DataGridView and the caption and drop-area strips.</summary>
        Friend Sub ApplyOptions()
            If TableControl Is Nothing OrElse TableOptions Is Nothing OrElse TopLevelGroupOptions Is Nothing OrElse Table Is Nothing Then Return
            With TableControl
                Dim canEdit As Boolean = Not mBrowseOnly AndAlso TableDescriptor.AllowEdit
                .ReadOnly = Not canEdit
                .AllowUserToAddRows = Not mBrowseOnly AndAlso TableDescriptor.AllowNew AndAlso
                    (TopLevelGroupOptions.ShowAddNewRecordBeforeDetails OrElse TopLevelGroupOptions.ShowAddNewRecordAfterDetails)
                .AllowUserToDeleteRows = Not mBrowseOnly AndAlso TableDescriptor.AllowRemove
                .EditMode = If(canEdit, System.Windows.Forms.DataGridViewEditMode.EditOnKeystrokeOrF2, System.Windows.Forms.DataGridViewEditMode.EditProgrammatically)
                .MultiSelect = TableOptions.ListBoxSelectionMode = System.Windows.Forms.SelectionMode.MultiSimple OrElse
                               TableOptions.ListBoxSelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
                .ColumnHeadersVisible = mShowColumnHeaders AndAlso TopLevelGroupOptions.ShowColumnHeaders
                .RowHeadersVisible = mShowRowHeaders
                .CellBorderStyle = If(mHLines AndAlso mVLines, System.Windows.Forms.DataGridViewCellBorderStyle.Single,
                                   If(mHLines, System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal,
                                   If(mVLines, System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical, System.Windows.Forms.DataGridViewCellBorderStyle.None)))
                Dim alpha As Color = TableModel.Options.AlphaBlendSelectionColor
                If mAlpha <> Color.FromArgb(64, 0, 120, 215) Then alpha = mAlpha
                ' The alpha colour is blended once over the window colour into an opaque selection
                ' colour, so a cell's own back colour does not show through a selected row as it
                ' does with Syncfusion's alpha-blended selection.
                Dim selBack As Color = If(TableOptions.SelectionBackColor.IsEmpty, Blend(alpha, SystemColors.Window), TableOptions.SelectionBackColor)
                Dim selText As Color = If(TableOptions.SelectionTextColor.IsEmpty, SystemColors.WindowText, TableOptions.SelectionTextColor)
                ' Without ListBoxSelectionMode no row shows as selected.
                If TableOptions.ListBoxSelectionMode = System.Windows.Forms.SelectionMode.None Then
                    selBack = SystemColors.Window
                    selText = SystemColors.WindowText
                End If
                .DefaultCellStyle.SelectionBackColor = selBack
                .DefaultCellStyle.SelectionForeColor = selText
            End With
            GridGroupDropArea.Visible = mShowGroupDropArea
            mCaption.Visible = TopLevelGroupOptions.ShowCaption AndAlso mList IsNot Nothing
            mCaption.Height = Table.DefaultCaptionRowHeight
            mCaption.Text = If(TopLevelGroupOptions.CaptionText, LocalizationProvider.GetText("CaptionText", "{RecordCount} Items", Me)).Replace("{RecordCount}", RecordItems().Count.ToString())
            For i As Integer = 0 To TableControl.Columns.Count - 1
                TableControl.Columns(i).SortMode = If(TableOptions.AllowSortColumns AndAlso Not TypeOf TableControl.Columns(i) Is System.Windows.Forms.DataGridViewCheckBoxColumn,
                    System.Windows.Forms.DataGridViewColumnSortMode.Automatic, System.Windows.Forms.DataGridViewColumnSortMode.NotSortable)
            Next
        End Sub

        Private Shared Function Blend(c As Color, over As Color) As Color
            Dim a As Double = c.A / 255.0
            Return Color.FromArgb(CInt(c.R * a + over.R * (1 - a)), CInt(c.G * a + over.G * (1 - a)), CInt(c.B * a + over.B * (1 - a)))
        End Function

#End Region

#Region "TableControl events"

        Private Function Descriptor(colIndex As Integer) As GridColumnDescriptor
            If colIndex < 0 OrElse colIndex >= TableControl.Columns.Count Then Return Nothing
            Return TableDescriptor.Columns(TableControl.Columns(colIndex).Name)
        End Function

        Private Sub TableControl_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse mList Is Nothing Then Return
            Dim row As System.Windows.Forms.DataGridViewRow = TableControl.Rows(e.RowIndex)
            Dim d As GridColumnDescriptor = Descriptor(e.ColumnIndex)
            If row.IsNewRow OrElse row.DataBoundItem Is Nothing OrElse d Is Nothing Then Return
            If TypeOf TableControl.Columns(e.ColumnIndex) Is System.Windows.Forms.DataGridViewCheckBoxColumn Then Return
            Dim st As GridTableCellStyleInfo = CellStyle(row.DataBoundItem, d)
            e.Value = st.Text
            e.FormattingApplied = True
        End Sub

        Private Sub TableControl_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse Not TypeOf TableControl.Columns(e.ColumnIndex) Is ProgressBarColumn Then Return
            Dim row As System.Windows.Forms.DataGridViewRow = TableControl.Rows(e.RowIndex)
            If row.IsNewRow OrElse row.DataBoundItem Is Nothing Then Return
            Dim st As GridTableCellStyleInfo = CellStyle(row.DataBoundItem, Descriptor(e.ColumnIndex))
            e.PaintBackground(e.ClipBounds, False)
            Syncfusion.Drawing.BrushPaint.DrawProgressBar(e.Graphics, e.CellBounds, st, e.CellStyle.Font)
            e.Handled = True
        End Sub

#End Region

        ''' <summary>A column whose cells the grid paints as progress bars.</summary>
        Private Class ProgressBarColumn
            Inherits System.Windows.Forms.DataGridViewTextBoxColumn
        End Class

    End Class

End Namespace

Namespace Global.Syncfusion.Drawing

    ''' <summary>Painting shared by the grid and its printout.</summary>
    Public NotInheritable Class BrushPaint
        Private Sub New()
        End Sub

        ''' <summary>Draws a progress-bar cell: the bar for ProgressValue (0-100) and the percentage.</summary>
        Friend Shared Sub DrawProgressBar(g As Graphics, bounds As Rectangle, st As Syncfusion.Windows.Forms.Grid.GridStyleInfo, font As Font)
            Dim r As New Rectangle(bounds.X + 2, bounds.Y + 2, bounds.Width - 5, bounds.Height - 5)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Dim pb As Syncfusion.Windows.Forms.Grid.GridProgressBarInfo = st.ProgressBar
            Dim fraction As Double = Math.Min(100, Math.Max(0, pb.ProgressValue)) / 100.0
            Dim filled As New Rectangle(r.X, r.Y, CInt(r.Width * fraction), r.Height)
            If filled.Width > 0 Then
                Using b As New Drawing2D.LinearGradientBrush(New Rectangle(r.X, r.Y, r.Width + 1, r.Height), pb.GradientStartColor, pb.GradientEndColor, Drawing2D.LinearGradientMode.Horizontal)
                    g.FillRectangle(b, filled)
                End Using
            End If
            g.DrawRectangle(Pens.Gray, r)
            Using b As New SolidBrush(pb.FontColor), sf As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                g.DrawString(CInt(fraction * 100).ToString() & " %", font, b, New RectangleF(r.X, r.Y, r.Width, r.Height), sf)
            End Using
        End Sub
    End Class

End Namespace
