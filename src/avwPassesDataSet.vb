Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwPasses query: one table aPasses, filled by avwPassesDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwPassesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The only table. It is created once in InitClass and always returned by the aPasses property.
    ''' </summary>
    Private tableaPasses As aPassesDataTable

    Public ReadOnly Property aPasses() As aPassesDataTable
        Get
            Return Me.tableaPasses
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass runs directly here, with no BeginInit and EndInit bracket around it.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwPassesDataSet"
        Me.tableaPasses = New aPassesDataTable()
        ' Registering the table makes it reachable as Tables("aPasses") as well as through
        ' aPasses.
        Me.Tables.Add(Me.tableaPasses)
    End Sub

    <Serializable()> _
    Public Class aPassesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aPasses"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Returns Rows.Count, including rows marked deleted but not yet accepted. Without
        ''' Browsable(False), designers list this property.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aPassesRow
            Get
                ' The cast holds because NewRowFromBuilder creates every row. Valid indexes run
                ' from 0 to Count - 1.
                Return CType(Me.Rows(index), aPassesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Walks Rows, and each item can be taken as an aPassesRow.
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaPassesRow() As aPassesRow
            ' The row is detached, with PassID and PassDescription DBNull, until it is passed to
            ' AddaPassesRow.
            Return CType(Me.NewRow, aPassesRow)
        End Function

        Public Sub AddaPassesRow(ByVal row As aPassesRow)
            ' Rejects Nothing, rows already attached, and rows from another table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Every row, whether from NewRow or from loading, is built here.
            Return New aPassesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Gives DataTable the typed row class for row arrays.
            Return GetType(aPassesRow)
        End Function

        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("PassID", GetType(System.Int64)))
            ' The two-argument DataColumn constructor leaves no expression and element mapping, so
            ' PassID is at ordinal 0 and PassDescription at 1.
            Me.Columns.Add(New DataColumn("PassDescription", GetType(System.String)))
        End Sub

    End Class

    Public Class aPassesRow
        Inherits DataRow
        Private tableaPasses As aPassesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the owning table, typed.
            Me.tableaPasses = CType(Me.Table, aPassesDataTable)
        End Sub

    End Class

End Class
