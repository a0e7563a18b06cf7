Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aOrderParts table, which aOrderPartsDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aOrderPartsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in InitClass. The aOrderParts property returns this same object.
    ''' </summary>
    Private tableaOrderParts As aOrderPartsDataTable

    Public ReadOnly Property aOrderParts() As aOrderPartsDataTable
        Get
            Return Me.tableaOrderParts
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass has to run before aOrderParts is first read, or the property would return
        ' Nothing.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aOrderPartsDataSet"
        ' The table's constructor names it aOrderParts and builds its columns, so the table is
        ' complete when it is added here.
        Me.tableaOrderParts = New aOrderPartsDataTable()
        Me.Tables.Add(Me.tableaOrderParts)
    End Sub

    <Serializable()> _
    Public Class aOrderPartsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnOrderPartID As DataColumn
        Private columnPartID As DataColumn
        Private columnOrderID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aOrderParts"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows keeps rows marked Deleted until AcceptChanges, so they are included in the
                ' count.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aOrderPartsRow
            Get
                ' The cast succeeds because NewRowFromBuilder makes every row here an
                ' aOrderPartsRow. An index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), aOrderPartsRow)
            End Get
        End Property

        Public ReadOnly Property OrderPartIDColumn() As DataColumn
            Get
                Return Me.columnOrderPartID
            End Get
        End Property

        Public ReadOnly Property PartIDColumn() As DataColumn
            Get
                Return Me.columnPartID
            End Get
        End Property

        Public ReadOnly Property OrderIDColumn() As DataColumn
            Get
                Return Me.columnOrderID
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table walks its rows, deleted ones included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaOrderPartsRow() As aOrderPartsRow
            ' The new row is detached but already holds the next key from the counter: -1, then
            ' -2, and so on for each call.
            Return CType(Me.NewRow(), aOrderPartsRow)
        End Function

        Public Sub AddaOrderPartsRow(ByVal row As aOrderPartsRow)
            ' Fails with a ConstraintException when OrderPartID duplicates an existing key.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' The DataTable calls this for each row it builds, which keeps every row in the table
            ' typed.
            Return New aOrderPartsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' DataTable uses this type for the row arrays it creates, such as the results of
            ' Select.
            Return GetType(aOrderPartsRow)
        End Function

        Private Sub InitClass()
            ' The key column is ordinal 0. Its DataColumn is kept for OrderPartIDColumn.
            Me.columnOrderPartID = Me.Columns.Add("OrderPartID", GetType(Long))
            Me.columnOrderPartID.AllowDBNull = False
            Me.columnOrderPartID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnOrderPartID.AutoIncrement = True
            Me.columnOrderPartID.AutoIncrementSeed = -1
            Me.columnOrderPartID.AutoIncrementStep = -1
            ' Ordinals follow the order of addition: OrderPartIsCommitted is 1 and the three
            ' quantity columns are 2 to 4.
            Me.Columns.Add("OrderPartIsCommitted", GetType(Boolean))
            ' The quantities are Decimal, so values such as 2.5 are stored exactly, without binary
            ' rounding.
            Me.Columns.Add("OrderPartQuantity", GetType(Decimal))
            Me.Columns.Add("OrderPartReceiveQuantity", GetType(Decimal))
            Me.Columns.Add("OrderPartBackOrderQuantity", GetType(Decimal))
            ' PartID becomes ordinal 5 and OrderID ordinal 6. Both allow nulls by default.
            Me.columnPartID = Me.Columns.Add("PartID", GetType(Long))
            Me.columnOrderID = Me.Columns.Add("OrderID", GetType(Long))
            ' Making OrderPartID the primary key lets Rows.Find locate a row by that value.
            Me.PrimaryKey = New DataColumn() {Me.columnOrderPartID}
        End Sub
    End Class

    Public Class aOrderPartsRow
        Inherits DataRow

        Private tableaOrderParts As aOrderPartsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Cached so the accessors reach their columns without casting Table each time.
            Me.tableaOrderParts = CType(Me.Table, aOrderPartsDataTable)
        End Sub

        Public Property OrderPartID() As Long
            Get
                ' Reading throws on a Deleted row, since its current version is no longer
                ' available.
                Return CType(Me(Me.tableaOrderParts.OrderPartIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaOrderParts.OrderPartIDColumn) = value
            End Set
        End Property

        Public Property PartID() As Long
            Get
                ' PartID may be DBNull, and converting DBNull to Long throws an
                ' InvalidCastException. IsNull on PartIDColumn tells whether the value can be
                ' read.
                Return CType(Me(Me.tableaOrderParts.PartIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaOrderParts.PartIDColumn) = value
            End Set
        End Property

        Public Property OrderID() As Long
            Get
                ' Like PartID, OrderID allows nulls, so this getter throws for a row with no order
                ' set.
                Return CType(Me(Me.tableaOrderParts.OrderIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Any Long is stored as given. Nothing here checks it against the orders table.
                Me(Me.tableaOrderParts.OrderIDColumn) = value
            End Set
        End Property
    End Class
End Class
