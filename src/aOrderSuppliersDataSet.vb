Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aOrderSuppliers table, which aOrderSuppliersDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aOrderSuppliersDataSet
    Inherits DataSet

    ''' <summary>
    ''' Built once by InitClass. The aOrderSuppliers property returns this same instance.
    ''' </summary>
    Private tableaOrderSuppliers As aOrderSuppliersDataTable

    Public ReadOnly Property aOrderSuppliers() As aOrderSuppliersDataTable
        Get
            Return Me.tableaOrderSuppliers
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass must run before aOrderSuppliers is read, or the property would return Nothing.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aOrderSuppliersDataSet"
        ' The table's constructor names it and builds its columns, so the table is fully set up
        ' before it joins Tables.
        Me.tableaOrderSuppliers = New aOrderSuppliersDataTable()
        Me.Tables.Add(Me.tableaOrderSuppliers)
    End Sub

    <Serializable()> _
    Public Class aOrderSuppliersDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnOrderSuppliersID As DataColumn
        Private columnOrderID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aOrderSuppliers"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts all entries in Rows, including rows marked Deleted that have not yet been
                ' removed by AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aOrderSuppliersRow
            Get
                ' The cast succeeds because NewRowFromBuilder makes every row an
                ' aOrderSuppliersRow. An index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), aOrderSuppliersRow)
            End Get
        End Property

        Public ReadOnly Property OrderSuppliersIDColumn() As DataColumn
            Get
                Return Me.columnOrderSuppliersID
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

        Public Function NewaOrderSuppliersRow() As aOrderSuppliersRow
            ' Each call takes the next key from the counter, so the keys go -1, -2, -3 even for
            ' rows that are never added.
            Return CType(Me.NewRow(), aOrderSuppliersRow)
        End Function

        Public Sub AddaOrderSuppliersRow(ByVal row As aOrderSuppliersRow)
            ' Throws a ConstraintException when OrderSuppliersID repeats a key already in the
            ' table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Every row the DataTable creates, from NewRow, Load or Merge, is built here as an
            ' aOrderSuppliersRow.
            Return New aOrderSuppliersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Gives the row arrays that the DataTable creates, such as those from Select, the
            ' element type aOrderSuppliersRow.
            Return GetType(aOrderSuppliersRow)
        End Function

        Private Sub InitClass()
            ' The key column is ordinal 0, and its DataColumn is kept for OrderSuppliersIDColumn.
            Me.columnOrderSuppliersID = Me.Columns.Add("OrderSuppliersID", GetType(Long))
            Me.columnOrderSuppliersID.AllowDBNull = False
            Me.columnOrderSuppliersID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnOrderSuppliersID.AutoIncrement = True
            Me.columnOrderSuppliersID.AutoIncrementSeed = -1
            Me.columnOrderSuppliersID.AutoIncrementStep = -1
            ' Ordinals follow the order of addition: OrderSuppliersSupplierID is 1, and the
            ' following columns run through OrderSuppliersFollowupDate at 7.
            Me.Columns.Add("OrderSuppliersSupplierID", GetType(Long))
            Me.Columns.Add("OrderSuppliersPrimary", GetType(Boolean))
            Me.Columns.Add("OrderSuppliersNote", GetType(String))
            Me.Columns.Add("OrderSuppliersIsEmailed", GetType(Boolean))
            ' The date columns allow DBNull, so an order supplier that has not been emailed or
            ' followed up can leave them empty.
            Me.Columns.Add("OrderSuppliersEmailedDate", GetType(Date))
            Me.Columns.Add("OrderSuppliersIsFollowup", GetType(Boolean))
            Me.Columns.Add("OrderSuppliersFollowupDate", GetType(Date))
            ' OrderID is added last, at ordinal 8. Like every column except the key, it allows
            ' nulls.
            Me.columnOrderID = Me.Columns.Add("OrderID", GetType(Long))
            ' Making OrderSuppliersID the primary key lets Rows.Find look up a row by that value.
            Me.PrimaryKey = New DataColumn() {Me.columnOrderSuppliersID}
        End Sub
    End Class

    Public Class aOrderSuppliersRow
        Inherits DataRow

        Private tableaOrderSuppliers As aOrderSuppliersDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Cached once so each accessor reaches its column without another cast.
            Me.tableaOrderSuppliers = CType(Me.Table, aOrderSuppliersDataTable)
        End Sub

        Public Property OrderSuppliersID() As Long
            Get
                ' Throws on a Deleted row, because only its original version remains.
                Return CType(Me(Me.tableaOrderSuppliers.OrderSuppliersIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaOrderSuppliers.OrderSuppliersIDColumn) = value
            End Set
        End Property

        Public Property OrderID() As Long
            Get
                ' OrderID may be DBNull, and converting DBNull to Long throws an
                ' InvalidCastException. IsNull on OrderIDColumn tells whether the value can be
                ' read.
                Return CType(Me(Me.tableaOrderSuppliers.OrderIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' The value is stored as given. Nothing here checks it against the orders table.
                Me(Me.tableaOrderSuppliers.OrderIDColumn) = value
            End Set
        End Property
    End Class
End Class
