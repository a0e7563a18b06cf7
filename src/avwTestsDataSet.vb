Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwTests query: one table aTests, filled by avwTestsDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwTestsDataSet
    Inherits DataSet

    ''' <summary>
    ''' The one table of the set, assigned in InitClass.
    ''' </summary>
    Private tableaTests As aTestsDataTable

    Public ReadOnly Property aTests() As aTestsDataTable
        Get
            Return Me.tableaTests
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs without BeginInit or EndInit, so columns and table are set up in the ordinary
    ''' state.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwTestsDataSet"
        Me.tableaTests = New aTestsDataTable()
        Me.Tables.Add(Me.tableaTests)
    End Sub

    <Serializable()> _
    Public Class aTestsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' This is the name the adapter must fill for rows to reach this table.
            Me.TableName = "aTests"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aTestsRow
            Get
                ' NewRowFromBuilder types every row, so the cast holds; the index runs from 0 to
                ' Count - 1.
                Return CType(Me.Rows(index), aTestsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaTestsRow() As aTestsRow
            ' The row starts detached, with all four fields DBNull.
            Return CType(Me.NewRow, aTestsRow)
        End Function

        Public Sub AddaTestsRow(ByVal row As aTestsRow)
            ' Rows.Add throws if the row is Nothing or is already in a table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' NewRow and Fill both create rows through this override.
            Return New aTestsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aTestsRow)
        End Function

        ''' <summary>
        ''' ItemArray order follows adding order: TestID is 0, TestDescription 1, TestWeldType 2 and
        ''' TestTypeDescription 3.
        ''' </summary>
        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("TestID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("TestDescription", GetType(System.String)))
            Me.Columns.Add(New DataColumn("TestWeldType", GetType(System.String)))
            ' TestTypeDescription is stored as text here, so filters on it compare strings, as
            ' Select("TestTypeDescription = 'X'").
            Me.Columns.Add(New DataColumn("TestTypeDescription", GetType(System.String)))
        End Sub

    End Class

    Public Class aTestsRow
        Inherits DataRow
        Private tableaTests As aTestsDataTable

        ''' <summary>
        ''' The builder belongs to this table, so Me.Table casts to aTestsDataTable.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaTests = CType(Me.Table, aTestsDataTable)
        End Sub

    End Class

End Class
