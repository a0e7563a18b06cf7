Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aJobTests component: the single aJobTests table, keyed by
''' JobTestID.
''' </summary>
<Serializable()> _
Public Class aJobTestsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in InitClass, so aJobTests and Tables("aJobTests") refer to the same object.
    ''' </summary>
    Private tableaJobTests As aJobTestsDataTable

    Public ReadOnly Property aJobTests() As aJobTestsDataTable
        Get
            Return Me.tableaJobTests
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aJobTestsDataSet"
        ' The namespace qualifies the XML this DataSet writes and the XML it expects to read.
        Me.Namespace = "http://www.tempuri.org/aJobTests"
        Me.tableaJobTests = New aJobTestsDataTable()
        Me.Tables.Add(Me.tableaJobTests)
    End Sub

    <Serializable()> _
    Public Class aJobTestsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnJobTestID As DataColumn
        Private columnTestID As DataColumn
        Private columnJobID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aJobTests"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aJobTestsRow
            Get
                Return CType(Me.Rows(index), aJobTestsRow)
            End Get
        End Property

        Public ReadOnly Property JobTestIDColumn() As DataColumn
            Get
                Return Me.columnJobTestID
            End Get
        End Property

        Public ReadOnly Property TestIDColumn() As DataColumn
            Get
                Return Me.columnTestID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaJobTestsRow() As aJobTestsRow
            ' Gives a typed row with JobTestID already counting down and every other column
            ' DBNull. It is not in the table until AddaJobTestsRow is called.
            Return CType(Me.NewRow(), aJobTestsRow)
        End Function

        Public Sub AddaJobTestsRow(ByVal row As aJobTestsRow)
            ' Adding a row whose JobTestID is already present throws, because the key is unique.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Every row the base table creates goes through here, so all rows in this table are
            ' aJobTestsRow.
            Return New aJobTestsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aJobTestsRow)
        End Function

        Private Sub InitClass()
            ' The columns get ordinals in this order: JobTestID 0, JobTestPercentage 1, TestID 2
            ' and JobID 3.
            Me.columnJobTestID = Me.Columns.Add("JobTestID", GetType(Long))
            ' JobTestPercentage has no typed accessor and no range check. Any Decimal or DBNull is
            ' accepted, so read it by name and check IsNull first.
            Me.Columns.Add("JobTestPercentage", GetType(Decimal))
            Me.columnTestID = Me.Columns.Add("TestID", GetType(Long))
            Me.columnJobID = Me.Columns.Add("JobID", GetType(Long))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnJobTestID.AllowDBNull = False
            Me.columnJobTestID.Unique = True
            Me.columnJobTestID.AutoIncrement = True
            ' The first three rows added get -1, -2 and -3. The counter keeps going down even
            ' after rows are removed.
            Me.columnJobTestID.AutoIncrementSeed = -1
            Me.columnJobTestID.AutoIncrementStep = -1
            ' Setting the key ties it to the unique, non-null column, so Rows.Find(id) can look
            ' rows up by JobTestID.
            Me.PrimaryKey = New DataColumn() {Me.columnJobTestID}
        End Sub
    End Class

    Public Class aJobTestsRow
        Inherits DataRow

        Private tableaJobTests As aJobTestsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaJobTests = CType(Me.Table, aJobTestsDataTable)
        End Sub

        ''' <summary>
        ''' The key can be overwritten. If another row in the table holds the new value, the set
        ''' throws.
        ''' </summary>
        Public Property JobTestID() As Long
            Get
                Return CType(Me(Me.tableaJobTests.JobTestIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobTests.JobTestIDColumn) = value
            End Set
        End Property

        Public Property TestID() As Long
            Get
                ' TestID and JobID allow DBNull, and reading either one while empty throws
                ' InvalidCastException.
                Return CType(Me(Me.tableaJobTests.TestIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobTests.TestIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                Return CType(Me(Me.tableaJobTests.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobTests.JobIDColumn) = value
            End Set
        End Property
    End Class
End Class
