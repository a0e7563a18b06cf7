Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aOrders table, which aOrdersDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aOrdersDataSet
    Inherits DataSet

    ''' <summary>
    ''' The DataSet's only table. It is assigned once, in InitClass, and the aOrders property
    ''' returns this same instance on every read.
    ''' </summary>
    Private tableaOrders As aOrdersDataTable

    Public ReadOnly Property aOrders() As aOrdersDataTable
        Get
            Return Me.tableaOrders
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass has to run here. Until the table is created and added to Tables, aOrders
        ' returns Nothing.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aOrdersDataSet"
        Me.tableaOrders = New aOrdersDataTable()
        Me.Tables.Add(Me.tableaOrders)
    End Sub

    <Serializable()> _
    Public Class aOrdersDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnOrderID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aOrders"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Rows.Count includes rows marked Deleted until AcceptChanges removes them, so this count
        ''' can be larger than the number of live orders.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aOrdersRow
            Get
                ' The cast succeeds because NewRowFromBuilder creates every row as an aOrdersRow.
                ' An index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), aOrdersRow)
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

        Public Function NewaOrdersRow() As aOrdersRow
            ' NewRow goes through NewRowFromBuilder below, which is why the cast holds. The row
            ' returned is detached and does not count in Count until it is passed to
            ' AddaOrdersRow.
            Return CType(Me.NewRow(), aOrdersRow)
        End Function

        Public Sub AddaOrdersRow(ByVal row As aOrdersRow)
            ' Rows.Add enforces the Unique constraint on OrderID, so adding a row whose OrderID is
            ' already in the table raises ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aOrdersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aOrdersRow)
        End Function

        Private Sub InitClass()
            ' Columns.Add returns the new column, and it is kept so OrderIDColumn and
            ' aOrdersRow.OrderID can reach it without a name lookup. The other columns are reached
            ' only by their names.
            Me.columnOrderID = Me.Columns.Add("OrderID", GetType(Long))
            Me.columnOrderID.AllowDBNull = False
            Me.columnOrderID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnOrderID.AutoIncrement = True
            ' For example, three rows created one after another get OrderID -1, -2 and -3.
            Me.columnOrderID.AutoIncrementSeed = -1
            Me.columnOrderID.AutoIncrementStep = -1
            Me.Columns.Add("OrderDescription", GetType(String))
            Me.Columns.Add("OrderNumber", GetType(String))
            Me.Columns.Add("OrderDate", GetType(Date))
            Me.Columns.Add("OrderSupplierID", GetType(Long))
            Me.Columns.Add("OrderComplete", GetType(Boolean))
            ' With OrderID as the key, Rows.Find(orderId) returns the matching row, or Nothing if
            ' no row has that ID.
            Me.PrimaryKey = New DataColumn() {Me.columnOrderID}
        End Sub
    End Class

    Public Class aOrdersRow
        Inherits DataRow

        Private tableaOrders As aOrdersDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaOrders = CType(Me.Table, aOrdersDataTable)
        End Sub

        Public Property OrderID() As Long
            Get
                ' The column refuses DBNull, so this cast to Long always has a value to convert.
                Return CType(Me(Me.tableaOrders.OrderIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaOrders.OrderIDColumn) = value
            End Set
        End Property
    End Class
End Class
