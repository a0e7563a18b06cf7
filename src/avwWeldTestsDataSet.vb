Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwWeldTests query: one table aWeldTests, filled by avwWeldTestsDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwWeldTestsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once by InitClass. The aWeldTests property hands out this instance, not a copy.
    ''' </summary>
    Private tableaWeldTests As aWeldTestsDataTable

    Public ReadOnly Property aWeldTests() As aWeldTestsDataTable
        Get
            Return Me.tableaWeldTests
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' The table and its columns exist as soon as the constructor returns, so aWeldTests is
        ' never Nothing after construction.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwWeldTestsDataSet"
        Me.tableaWeldTests = New aWeldTestsDataTable()
        ' Once added, the table is reachable through Tables("aWeldTests") and is included in
        ' DataSet-wide Clear, AcceptChanges and XML output.
        Me.Tables.Add(Me.tableaWeldTests)
    End Sub

    <Serializable()> _
    Public Class aWeldTestsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' The name must be unique among the DataSet's tables. It is also the key used when the
            ' table is looked up by name.
            Me.TableName = "aWeldTests"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Includes rows in the Deleted state until changes are accepted.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aWeldTestsRow
            Get
                ' With 2 rows, valid indexes are 0 and 1, and index 2 throws
                ' IndexOutOfRangeException.
                Return CType(Me.Rows(index), aWeldTestsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaWeldTestsRow() As aWeldTestsRow
            ' Returns a Detached row whose three columns are all DBNull. It is not counted until
            ' AddaWeldTestsRow adds it.
            Return CType(Me.NewRow, aWeldTestsRow)
        End Function

        Public Sub AddaWeldTestsRow(ByVal row As aWeldTestsRow)
            ' Throws if the row is Nothing or already belongs to this table or another one.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' This override makes NewRow produce the typed row that Item and NewaWeldTestsRow cast
            ' to.
            Return New aWeldTestsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Must agree with the class created in NewRowFromBuilder.
            Return GetType(aWeldTestsRow)
        End Function

        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("WeldTestID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("WeldID", GetType(System.Int64)))
            ' All three columns are Int64. Assigning a value that cannot convert, such as "abc",
            ' throws ArgumentException, and a DBNull value must be checked with IsNull before it
            ' is converted.
            Me.Columns.Add(New DataColumn("WeldTestTestID", GetType(System.Int64)))
        End Sub

    End Class

    Public Class aWeldTestsRow
        Inherits DataRow
        Private tableaWeldTests As aWeldTestsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Table is already set by the base constructor, so the cast here always sees an
            ' aWeldTestsDataTable.
            Me.tableaWeldTests = CType(Me.Table, aWeldTestsDataTable)
        End Sub

    End Class

End Class
