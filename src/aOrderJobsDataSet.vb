Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aOrderJobs table, which aOrderJobsDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aOrderJobsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Built once by InitClass. The aOrderJobs property returns this same instance each time.
    ''' </summary>
    Private tableaOrderJobs As aOrderJobsDataTable

    Public ReadOnly Property aOrderJobs() As aOrderJobsDataTable
        Get
            Return Me.tableaOrderJobs
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass must run before any caller reads aOrderJobs, or the property would return
        ' Nothing.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aOrderJobsDataSet"
        ' The table sets its own name, aOrderJobs, in its constructor.
        Me.tableaOrderJobs = New aOrderJobsDataTable()
        Me.Tables.Add(Me.tableaOrderJobs)
    End Sub

    <Serializable()> _
    Public Class aOrderJobsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnOrderJobsID As DataColumn
        Private columnOrderID As DataColumn
        Private columnJobID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aOrderJobs"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts every entry in Rows, including rows marked Deleted that are still waiting
                ' for AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aOrderJobsRow
            Get
                ' The cast works because NewRowFromBuilder makes every row here an aOrderJobsRow.
                ' An index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), aOrderJobsRow)
            End Get
        End Property

        Public ReadOnly Property OrderJobsIDColumn() As DataColumn
            Get
                Return Me.columnOrderJobsID
            End Get
        End Property

        Public ReadOnly Property OrderIDColumn() As DataColumn
            Get
                Return Me.columnOrderID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table walks its rows, deleted ones included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaOrderJobsRow() As aOrderJobsRow
            ' Each call takes the next value from the key counter, so the keys run -1, -2, -3 even
            ' if some rows are never added.
            Return CType(Me.NewRow(), aOrderJobsRow)
        End Function

        Public Sub AddaOrderJobsRow(ByVal row As aOrderJobsRow)
            ' Throws a ConstraintException when OrderJobsID matches a row already in the table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' The DataTable calls this for every row it creates, so rows from NewRow, Load and
            ' Merge are all typed.
            Return New aOrderJobsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Gives row arrays built by the DataTable, such as those from Select, the element type
            ' aOrderJobsRow.
            Return GetType(aOrderJobsRow)
        End Function

        Private Sub InitClass()
            ' Columns.Add returns the column it creates, and it is kept for OrderJobsIDColumn.
            ' This key column is ordinal 0.
            Me.columnOrderJobsID = Me.Columns.Add("OrderJobsID", GetType(Long))
            Me.columnOrderJobsID.AllowDBNull = False
            Me.columnOrderJobsID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnOrderJobsID.AutoIncrement = True
            Me.columnOrderJobsID.AutoIncrementSeed = -1
            Me.columnOrderJobsID.AutoIncrementStep = -1
            ' Ordinals follow the order of addition: OrderJobsNote is 1, OrderID 2 and JobID 3.
            Me.Columns.Add("OrderJobsNote", GetType(String))
            ' OrderID and JobID keep the default that allows nulls. Only the key column rejects
            ' them.
            Me.columnOrderID = Me.Columns.Add("OrderID", GetType(Long))
            Me.columnJobID = Me.Columns.Add("JobID", GetType(Long))
            ' Making OrderJobsID the primary key lets Rows.Find look up a row by that value.
            Me.PrimaryKey = New DataColumn() {Me.columnOrderJobsID}
        End Sub
    End Class

    Public Class aOrderJobsRow
        Inherits DataRow

        Private tableaOrderJobs As aOrderJobsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The typed table is stored once so the accessors need no further casts.
            Me.tableaOrderJobs = CType(Me.Table, aOrderJobsDataTable)
        End Sub

        Public Property OrderJobsID() As Long
            Get
                ' Throws once the row is Deleted, because its current version is gone.
                Return CType(Me(Me.tableaOrderJobs.OrderJobsIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaOrderJobs.OrderJobsIDColumn) = value
            End Set
        End Property

        Public Property OrderID() As Long
            Get
                ' OrderID can be DBNull, and converting DBNull to Long throws an
                ' InvalidCastException. IsNull on OrderIDColumn tells whether the value can be
                ' read.
                Return CType(Me(Me.tableaOrderJobs.OrderIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaOrderJobs.OrderIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                ' The same applies to JobID: a null value makes this getter throw.
                Return CType(Me(Me.tableaOrderJobs.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' The value is stored as given. No check is made against the order or job tables.
                Me(Me.tableaOrderJobs.JobIDColumn) = value
            End Set
        End Property
    End Class
End Class
