Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwSpoolTests query: one table aSpoolTests, filled by avwSpoolTestsDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwSpoolTestsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Filled by InitClass in the constructor and returned unchanged by aSpoolTests.
    ''' </summary>
    Private tableaSpoolTests As aSpoolTestsDataTable

    Public ReadOnly Property aSpoolTests() As aSpoolTestsDataTable
        Get
            Return Me.tableaSpoolTests
        End Get
    End Property

    ''' <summary>
    ''' This constructor has no BeginInit or EndInit call, so the table is added to the set in the
    ''' ordinary state.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwSpoolTestsDataSet"
        Me.tableaSpoolTests = New aSpoolTestsDataTable()
        Me.Tables.Add(Me.tableaSpoolTests)
    End Sub

    <Serializable()> _
    Public Class aSpoolTestsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' The adapter must fill under this table name for its rows to land here.
            Me.TableName = "aSpoolTests"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Count equals Rows.Count; an empty table gives 0.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aSpoolTestsRow
            Get
                ' Index 0 is the first row. An index equal to Count throws from Rows.
                Return CType(Me.Rows(index), aSpoolTestsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaSpoolTestsRow() As aSpoolTestsRow
            ' The new row has SpoolTestID, SpoolID and TestID all DBNull and is not yet in Rows.
            Return CType(Me.NewRow, aSpoolTestsRow)
        End Function

        Public Sub AddaSpoolTestsRow(ByVal row As aSpoolTestsRow)
            ' Rows.Add marks the row Added and rejects a row that already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' NewRow calls this override, so each row of the table is an aSpoolTestsRow.
            Return New aSpoolTestsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aSpoolTestsRow)
        End Function

        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("SpoolTestID", GetType(System.Int64)))
            ' SpoolID and TestID are not unique here, so one spool may appear in several rows.
            ' Select("SpoolID = 7") returns every row for spool 7.
            Me.Columns.Add(New DataColumn("SpoolID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("TestID", GetType(System.Int64)))
        End Sub

    End Class

    Public Class aSpoolTestsRow
        Inherits DataRow
        Private tableaSpoolTests As aSpoolTestsDataTable

        ''' <summary>
        ''' The cast succeeds because the builder belongs to an aSpoolsTestsDataTable instance, that
        ''' is, to aSpoolTestsDataTable.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaSpoolTests = CType(Me.Table, aSpoolTestsDataTable)
        End Sub

    End Class

End Class
