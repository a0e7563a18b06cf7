Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwSpools query: one table aSpools, filled by avwSpoolsDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwSpoolsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned only by InitClass.
    ''' </summary>
    Private tableaSpools As aSpoolsDataTable

    Public ReadOnly Property aSpools() As aSpoolsDataTable
        Get
            Return Me.tableaSpools
        End Get
    End Property

    ''' <summary>
    ''' Without BeginInit and EndInit, the table is built and added directly during construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwSpoolsDataSet"
        Me.tableaSpools = New aSpoolsDataTable()
        Me.Tables.Add(Me.tableaSpools)
    End Sub

    <Serializable()> _
    Public Class aSpoolsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' Fill has to target this table name for spool rows to reach this table.
            Me.TableName = "aSpools"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aSpoolsRow
            Get
                ' Rows throws for an index outside 0 to Count - 1; the cast holds because
                ' NewRowFromBuilder types every row.
                Return CType(Me.Rows(index), aSpoolsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaSpoolsRow() As aSpoolsRow
            ' The returned row is detached, with all six fields DBNull.
            Return CType(Me.NewRow, aSpoolsRow)
        End Function

        Public Sub AddaSpoolsRow(ByVal row As aSpoolsRow)
            ' Rows.Add throws for a row that is Nothing or already owned by a table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Typed row creation starts here for NewRow and for rows added during Fill.
            Return New aSpoolsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aSpoolsRow)
        End Function

        ''' <summary>
        ''' ItemArray follows adding order: SpoolID is 0, SpoolDrawing 1, SpoolNumber 2, SpoolDate
        ''' 3, SpoolRevision 4 and SpoolStatusID 5.
        ''' </summary>
        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("SpoolID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("SpoolDrawing", GetType(System.String)))
            ' SpoolNumber is text, so sorting on it puts "10" before "9".
            Me.Columns.Add(New DataColumn("SpoolNumber", GetType(System.String)))
            ' SpoolDate keeps the column's default DateTimeMode, UnspecifiedLocal.
            Me.Columns.Add(New DataColumn("SpoolDate", GetType(System.DateTime)))
            Me.Columns.Add(New DataColumn("SpoolRevision", GetType(System.String)))
            Me.Columns.Add(New DataColumn("SpoolStatusID", GetType(System.Int64)))
        End Sub

    End Class

    Public Class aSpoolsRow
        Inherits DataRow
        Private tableaSpools As aSpoolsDataTable

        ''' <summary>
        ''' Friend restricts row construction to this assembly; rows arrive through
        ''' NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaSpools = CType(Me.Table, aSpoolsDataTable)
        End Sub

    End Class

End Class
