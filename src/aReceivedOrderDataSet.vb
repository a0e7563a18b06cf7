Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aReceivedOrder table, which aReceivedOrderDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aReceivedOrderDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in InitClass and never reassigned, so the aReceivedOrder property returns the
    ''' same table object for the whole life of the set.
    ''' </summary>
    Private tableaReceivedOrder As aReceivedOrderDataTable

    Public ReadOnly Property aReceivedOrder() As aReceivedOrderDataTable
        Get
            Return Me.tableaReceivedOrder
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass builds the table and adds it to Tables. Until it has run, the aReceivedOrder
        ' property would return Nothing.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aReceivedOrderDataSet"
        Me.tableaReceivedOrder = New aReceivedOrderDataTable()
        Me.Tables.Add(Me.tableaReceivedOrder)
    End Sub

    <Serializable()> _
    Public Class aReceivedOrderDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only ReceivedOrderID and OrderID keep field references and typed row properties. The
        ''' other four columns are reached by name through the row's Item, for example
        ''' row("ReceivedOrderQuantity").
        ''' </summary>
        Private columnReceivedOrderID As DataColumn
        Private columnOrderID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aReceivedOrder"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count includes rows marked Deleted, because they stay in Rows until
                ' AcceptChanges removes them.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aReceivedOrderRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row of this table an
                ' aReceivedOrderRow. An index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), aReceivedOrderRow)
            End Get
        End Property

        Public ReadOnly Property ReceivedOrderIDColumn() As DataColumn
            Get
                Return Me.columnReceivedOrderID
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

        Public Function NewaReceivedOrderRow() As aReceivedOrderRow
            Return CType(Me.NewRow(), aReceivedOrderRow)
        End Function

        Public Sub AddaReceivedOrderRow(ByVal row As aReceivedOrderRow)
            ' The row must come from NewaReceivedOrderRow on this table. Rows.Add throws for a row
            ' that already belongs to a table, and while constraints are enforced a repeated
            ' ReceivedOrderID fails the Unique rule.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' DataTable.NewRow calls this override, which is why the cast in NewaReceivedOrderRow
            ' succeeds.
            Return New aReceivedOrderRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aReceivedOrderRow)
        End Function

        Private Sub InitClass()
            ' Columns.Add with a name and type returns the column it creates, so the field and the
            ' table share one object. The Add order fixes the ordinals: ReceivedOrderID is 0 and
            ' OrderID is 5.
            Me.columnReceivedOrderID = Me.Columns.Add("ReceivedOrderID", GetType(Long))
            Me.columnReceivedOrderID.AllowDBNull = False
            Me.columnReceivedOrderID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnReceivedOrderID.AutoIncrement = True
            Me.columnReceivedOrderID.AutoIncrementSeed = -1
            Me.columnReceivedOrderID.AutoIncrementStep = -1
            Me.Columns.Add("ReceivedOrderQuantity", GetType(Decimal))
            Me.Columns.Add("ReceiveOrderDate", GetType(Date))
            Me.Columns.Add("ReceivedOrderBackOrder", GetType(Decimal))
            Me.Columns.Add("ReceivedOrderETADate", GetType(Date))
            Me.columnOrderID = Me.Columns.Add("OrderID", GetType(Long))
            ' With the key set, Rows.Find can look up a row by its ReceivedOrderID.
            Me.PrimaryKey = New DataColumn() {Me.columnReceivedOrderID}
        End Sub
    End Class

    Public Class aReceivedOrderRow
        Inherits DataRow

        Private tableaReceivedOrder As aReceivedOrderDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Me.Table is the table whose NewRow built this row, so the cast yields the typed
            ' table that holds the column fields the properties use.
            Me.tableaReceivedOrder = CType(Me.Table, aReceivedOrderDataTable)
        End Sub

        Public Property ReceivedOrderID() As Long
            Get
                ' AllowDBNull False and the auto-increment keep this column filled, so the cast to
                ' Long has a value to convert. Reading a row that is marked Deleted still throws.
                Return CType(Me(Me.tableaReceivedOrder.ReceivedOrderIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaReceivedOrder.ReceivedOrderIDColumn) = value
            End Set
        End Property

        Public Property OrderID() As Long
            Get
                ' OrderID allows DBNull, so this getter throws InvalidCastException when OrderID
                ' was never set or was loaded as null.
                Return CType(Me(Me.tableaReceivedOrder.OrderIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaReceivedOrder.OrderIDColumn) = value
            End Set
        End Property
    End Class
End Class
