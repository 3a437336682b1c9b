' Stands in for the Syncfusion grouping engine (Syncfusion.Grouping.Base): records of a grouping grid's table and
' the enumerations the screens use.
Namespace Global.Syncfusion.Grouping

    <Flags>
    Public Enum EngineOptimizations
        None = 0
        DisableCounters = 1
    End Enum

    Public Enum DisplayElementKind
        None
        Caption
        ColumnHeader
        Record
    End Enum

    ''' <summary>One row of the grid's table, over the item of the bound list (a DataRowView for a DataTable).</summary>
    Public Class Record
        Friend ReadOnly Owner As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
        Friend ReadOnly Item As Object

        Friend Sub New(owner As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl, item As Object)
            Me.Owner = owner
            Me.Item = item
        End Sub

        ''' <summary>The value of the named field (bound column), hidden or not.</summary>
        Public Function GetValue(name As String) As Object
            Return Owner.FieldProperty(name).GetValue(Item)
        End Function

        Public Sub SetValue(name As String, value As Object)
            Owner.FieldProperty(name).SetValue(Item, value)
        End Sub

        ''' <summary>The bound item itself (DataRowView for a DataTable or DataView).</summary>
        Public Function GetData() As Object
            Return Item
        End Function

        ''' <summary>Makes this record the grid's current row.</summary>
        Public Sub SetCurrent()
            Owner.SetCurrentItem(Item)
        End Sub

        Public Sub SetSelected(selected As Boolean)
            Owner.SetSelectedItem(Item, selected)
        End Sub
    End Class

    Public Class SelectedRecord
        Friend Sub New(record As Record)
            Me.Record = record
        End Sub

        Public ReadOnly Property Record As Record
    End Class

    Public Class SelectedRecordsCollection
        Implements IEnumerable

        Private ReadOnly mList As List(Of SelectedRecord)

        Friend Sub New(list As List(Of SelectedRecord))
            mList = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As SelectedRecord
            Get
                Return mList(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

    ''' <summary>The records of the table in display order (Records and FilteredRecords of a GridTable).</summary>
    Public Class RecordsInTableCollection
        Implements IEnumerable

        Private ReadOnly mOwner As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl

        Friend Sub New(owner As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)
            mOwner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mOwner.RecordItems().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Record
            Get
                ' Each read wraps the bound item in a new Record, so reading the same index twice
                ' gives two different objects that are not equal by reference. Syncfusion's engine
                ' keeps one Record object per row and returns that same instance.
                Return New Record(mOwner, mOwner.RecordItems()(index))
            End Get
        End Property

        Public Function GetEnumerator() As RecordsInTableCollectionEnumerator
            Return New RecordsInTableCollectionEnumerator(mOwner)
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class RecordsInTableCollectionEnumerator
        Implements IEnumerator

        Private ReadOnly mOwner As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
        Private ReadOnly mItems As IList
        Private mIndex As Integer = -1

        Friend Sub New(owner As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl)
            mOwner = owner
            mItems = owner.RecordItems()
        End Sub

        Public ReadOnly Property Current As Record
            Get
                ' Each read of Current also builds a new Record around the item.
                Return New Record(mOwner, mItems(mIndex))
            End Get
        End Property

        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            mIndex += 1
            Return mIndex < mItems.Count
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            mIndex = -1
        End Sub
    End Class

    ''' <summary>What a grid cell shows.</summary>
    Public Class Element
        Friend Sub New(kind As DisplayElementKind)
            Me.Kind = kind
        End Sub

        Public ReadOnly Property Kind As DisplayElementKind
    End Class

End Namespace
