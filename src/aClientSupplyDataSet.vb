Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aClientSupply component: the single aClientSupply table, keyed by
''' ClientSupplyID.
''' </summary>
<Serializable()> _
Public Class aClientSupplyDataSet
    Inherits DataSet

    Private tableaClientSupply As aClientSupplyDataTable

    Public ReadOnly Property aClientSupply() As aClientSupplyDataTable
        Get
            Return Me.tableaClientSupply
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    ''' <summary>
    ''' Tables.Add ties the table to this set; a DataTable can belong to only one DataSet at a time.
    ''' </summary>
    Private Sub InitClass()
        Me.DataSetName = "aClientSupplyDataSet"
        Me.Namespace = "http://www.tempuri.org/aClientSupply"
        Me.tableaClientSupply = New aClientSupplyDataTable()
        Me.Tables.Add(Me.tableaClientSupply)
    End Sub

    <Serializable()> _
    Public Class aClientSupplyDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only the key and JobID columns are held in fields; the other eleven are reached by name
        ''' through Columns.
        ''' </summary>
        Private columnClientSupplyID As DataColumn
        Private columnJobID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aClientSupply"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Counts Rows, with Deleted rows included until changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Every row of this table is made by NewRowFromBuilder, so the cast cannot fail; a bad
        ''' index throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aClientSupplyRow
            Get
                Return CType(Me.Rows(index), aClientSupplyRow)
            End Get
        End Property

        Public ReadOnly Property ClientSupplyIDColumn() As DataColumn
            Get
                Return Me.columnClientSupplyID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        ''' <summary>
        ''' Lets For Each run over the table itself; items come back as Object and need a cast to
        ''' aClientSupplyRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The new row is detached but already has its key: -1 for the first row made, -2 for the
        ''' next.
        ''' </summary>
        Public Function NewaClientSupplyRow() As aClientSupplyRow
            Return CType(Me.NewRow(), aClientSupplyRow)
        End Function

        Public Sub AddaClientSupplyRow(ByVal row As aClientSupplyRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aClientSupplyRow(builder)
        End Function

        ''' <summary>
        ''' DataTable uses this type when it builds arrays of rows, as Select does.
        ''' </summary>
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aClientSupplyRow)
        End Function

        Private Sub InitClass()
            Me.columnClientSupplyID = Me.Columns.Add("ClientSupplyID", GetType(Long))
            Me.Columns.Add("ClientSupplySupplier", GetType(String))
            Me.Columns.Add("ClientSupplyDate", GetType(Date))
            Me.Columns.Add("ClientSupplyDeliveryDocket", GetType(String))
            Me.Columns.Add("ClientSupplyInvoiceNo", GetType(String))
            Me.Columns.Add("ClientSupplyPartNumber", GetType(String))
            Me.Columns.Add("ClientSupplyPartDescription", GetType(String))
            Me.Columns.Add("ClientSupplyHeatNumber", GetType(String))
            Me.Columns.Add("ClientSupplyQuantity", GetType(Decimal))
            ' QuantityUsed is a separate Decimal beside Quantity; nothing here keeps it at or
            ' below Quantity.
            Me.Columns.Add("ClientSupplyQuantityUsed", GetType(Decimal))
            Me.Columns.Add("ClientSupplyIsReturn", GetType(Boolean))
            Me.Columns.Add("ClientSupplyReturnDate", GetType(Date))
            ' JobID has no constraints, so it may hold DBNull or a value that matches no job.
            Me.columnJobID = Me.Columns.Add("JobID", GetType(Long))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnClientSupplyID.AllowDBNull = False
            Me.columnClientSupplyID.Unique = True
            Me.columnClientSupplyID.AutoIncrement = True
            Me.columnClientSupplyID.AutoIncrementSeed = -1
            Me.columnClientSupplyID.AutoIncrementStep = -1
            ' The primary key makes Rows.Find(key) work and repeats the Unique and not-null rules
            ' on the key.
            Me.PrimaryKey = New DataColumn() {Me.columnClientSupplyID}
        End Sub
    End Class

    Public Class aClientSupplyRow
        Inherits DataRow

        ''' <summary>
        ''' Cached in the constructor so each property reaches its typed column without a lookup by
        ''' name.
        ''' </summary>
        Private tableaClientSupply As aClientSupplyDataTable

        ''' <summary>
        ''' Friend, so rows are made only through the table's NewRow and never by callers outside
        ''' the library.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaClientSupply = CType(Me.Table, aClientSupplyDataTable)
        End Sub

        Public Property ClientSupplyID() As Long
            Get
                Return CType(Me(Me.tableaClientSupply.ClientSupplyIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaClientSupply.ClientSupplyIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                ' When JobID is DBNull this cast throws InvalidCastException; check the column
                ' with IsNull first.
                Return CType(Me(Me.tableaClientSupply.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaClientSupply.JobIDColumn) = value
            End Set
        End Property
    End Class
End Class
