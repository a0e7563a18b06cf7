Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aProcedures component: the one table aProcedures, keyed by ProcedureID.
'''</summary>
<Serializable()> _
Public Class aProceduresDataSet
    Inherits DataSet

    ''' <summary>
    ''' The DataSet's single table. It is created in InitClass and returned by aProcedures.
    ''' </summary>
    Private tableaProcedures As aProceduresDataTable

    Public ReadOnly Property aProcedures() As aProceduresDataTable
        Get
            Return Me.tableaProcedures
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit wrap InitClass, so the table and its columns are set up as one
        ' initialization batch before the DataSet is used.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aProceduresDataSet"
        ' Namespace is the XML namespace the DataSet uses when it writes or reads XML, so XML
        ' exchanged with this DataSet must use the same namespace.
        Me.Namespace = "http://www.tempuri.org/aProcedures"
        Me.tableaProcedures = New aProceduresDataTable()
        Me.Tables.Add(Me.tableaProcedures)
    End Sub

    <Serializable()> Public Class aProceduresDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnProcedureID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aProcedures"
            ' The table also builds its columns between BeginInit and EndInit, for the same
            ' single-batch setup.
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Browsable(False) hides Count from designers and property grids. The value still includes
        ''' rows marked Deleted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aProceduresRow
            Get
                ' The cast is valid because NewRowFromBuilder creates every row. An index out of
                ' range throws from Rows.
                Return CType(Me.Rows(index), aProceduresRow)
            End Get
        End Property

        Public ReadOnly Property ProcedureIDColumn() As DataColumn
            Get
                Return Me.columnProcedureID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumeration goes straight over Rows, so Deleted rows that are not yet accepted are
            ' returned as well.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaProceduresRow() As aProceduresRow
            ' NewRow routes through NewRowFromBuilder, which makes the cast safe to rely on. The
            ' row stays detached until AddaProceduresRow.
            Return CType(Me.NewRow(), aProceduresRow)
        End Function

        Public Sub AddaProceduresRow(ByVal row As aProceduresRow)
            ' ProcedureID is Unique, so a row that repeats an existing ProcedureID is rejected
            ' with ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aProceduresRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aProceduresRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves ProcedureID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnProcedureID = New DataColumn("ProcedureID", GetType(Long))
            Me.columnProcedureID.AllowDBNull = False
            Me.columnProcedureID.Unique = True
            Me.columnProcedureID.AutoIncrement = True
            ' For example, procedures created in memory get ProcedureID -1, then -2, then -3.
            Me.columnProcedureID.AutoIncrementSeed = -1
            Me.columnProcedureID.AutoIncrementStep = -1
            ' The column is fully configured before it joins Columns, and it must be in Columns
            ' before PrimaryKey can refer to it.
            Me.Columns.Add(Me.columnProcedureID)
            Me.Columns.Add("ProcedureDescription", GetType(String))
            Me.Columns.Add("ProcedureIsActive", GetType(Boolean))
            ' The key enables Rows.Find(procedureId) and keeps ProcedureID non-null and unique.
            Me.PrimaryKey = New DataColumn() {Me.columnProcedureID}
        End Sub
    End Class

    Public Class aProceduresRow
        Inherits DataRow

        Private tableaProcedures As aProceduresDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Only this table's NewRowFromBuilder calls this Friend constructor, so Table is
            ' always an aProceduresDataTable.
            Me.tableaProcedures = CType(Me.Table, aProceduresDataTable)
        End Sub

        Public Property ProcedureID() As Long
            Get
                ' ProcedureID refuses DBNull, so the cast to Long always has a value to convert.
                Return CType(Me(Me.tableaProcedures.ProcedureIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaProcedures.ProcedureIDColumn) = value
            End Set
        End Property
    End Class
End Class
