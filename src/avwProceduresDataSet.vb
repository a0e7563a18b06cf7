Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwProcedures query: one table aProcedures, filled by avwProceduresDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwProceduresDataSet
    Inherits DataSet

    ''' <summary>
    ''' The only table. InitClass creates it once, and the aProcedures property returns that same
    ''' object every time.
    ''' </summary>
    Private tableaProcedures As aProceduresDataTable

    Public ReadOnly Property aProcedures() As aProceduresDataTable
        Get
            Return Me.tableaProcedures
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass is called without BeginInit and EndInit, so the table is added as ordinary
        ' construction.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwProceduresDataSet"
        Me.tableaProcedures = New aProceduresDataTable()
        ' Once added, the table is available as aProcedures and as Tables("aProcedures").
        Me.Tables.Add(Me.tableaProcedures)
    End Sub

    <Serializable()> _
    Public Class aProceduresDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aProcedures"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Same as Rows.Count, so rows marked deleted but not yet accepted still count. This
        ''' property is not hidden from designers.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aProceduresRow
            Get
                ' Safe to cast because NewRowFromBuilder is the only source of rows. An index must
                ' lie between 0 and Count - 1.
                Return CType(Me.Rows(index), aProceduresRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows, and each item can be read as an aProceduresRow.
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaProceduresRow() As aProceduresRow
            ' Returns a detached row with both columns DBNull. It joins the table only through
            ' AddaProceduresRow.
            Return CType(Me.NewRow, aProceduresRow)
        End Function

        Public Sub AddaProceduresRow(ByVal row As aProceduresRow)
            ' Throws on Nothing, on a row already in a table, and on a row created elsewhere.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' NewRow and loading both create rows here, so every row is typed.
            Return New aProceduresRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Lets DataTable build arrays of the typed row class.
            Return GetType(aProceduresRow)
        End Function

        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("ProcedureID", GetType(System.Int64)))
            ' The two-argument constructor gives a plain stored column with element mapping.
            ' ProcedureID sits at ordinal 0 and ProcedureDescription at 1.
            Me.Columns.Add(New DataColumn("ProcedureDescription", GetType(System.String)))
        End Sub

    End Class

    Public Class aProceduresRow
        Inherits DataRow
        Private tableaProcedures As aProceduresDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Stores the owning table, typed.
            Me.tableaProcedures = CType(Me.Table, aProceduresDataTable)
        End Sub

    End Class

End Class
