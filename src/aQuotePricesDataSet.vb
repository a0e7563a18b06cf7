Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aQuotePrices table, which aQuotePricesDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aQuotePricesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The DataSet's single table. It is set in InitClass, and aQuotePrices returns it.
    ''' </summary>
    Private tableaQuotePrices As aQuotePricesDataTable

    Public ReadOnly Property aQuotePrices() As aQuotePricesDataTable
        Get
            Return Me.tableaQuotePrices
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' aQuotePrices returns Nothing until InitClass has built the table and added it to Tables.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aQuotePricesDataSet"
        Me.tableaQuotePrices = New aQuotePricesDataTable()
        Me.Tables.Add(Me.tableaQuotePrices)
    End Sub

    <Serializable()> _
    Public Class aQuotePricesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnQuotePriceID As DataColumn
        ''' <summary>
        ''' JobID is held in a field next to the key so the row can expose it as a typed property.
        ''' </summary>
        Private columnJobID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aQuotePrices"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows marked Deleted are included until AcceptChanges, so this count can exceed
                ' the number of live quote prices.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aQuotePricesRow
            Get
                ' NewRowFromBuilder makes every row an aQuotePricesRow, so the cast holds. An
                ' index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), aQuotePricesRow)
            End Get
        End Property

        Public ReadOnly Property QuotePriceIDColumn() As DataColumn
            Get
                Return Me.columnQuotePriceID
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

        Public Function NewaQuotePricesRow() As aQuotePricesRow
            ' The row is created through NewRowFromBuilder and stays detached until
            ' AddaQuotePricesRow adds it.
            Return CType(Me.NewRow(), aQuotePricesRow)
        End Function

        Public Sub AddaQuotePricesRow(ByVal row As aQuotePricesRow)
            ' A QuotePriceID already in the table breaks the Unique constraint, and Rows.Add
            ' throws ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aQuotePricesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aQuotePricesRow)
        End Function

        Private Sub InitClass()
            ' The column is kept for QuotePriceIDColumn and the row's QuotePriceID property.
            Me.columnQuotePriceID = Me.Columns.Add("QuotePriceID", GetType(Long))
            Me.columnQuotePriceID.AllowDBNull = False
            Me.columnQuotePriceID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnQuotePriceID.AutoIncrement = True
            ' For example, two quote prices created in memory get QuotePriceID -1 and -2.
            Me.columnQuotePriceID.AutoIncrementSeed = -1
            Me.columnQuotePriceID.AutoIncrementStep = -1
            ' The two Decimal amount columns have no typed accessors. Code reaches them by these
            ' exact names, spelling included.
            Me.Columns.Add("QuotePriceContingincy", GetType(Decimal))
            Me.Columns.Add("QuotePriceInsurance", GetType(Decimal))
            ' JobID keeps the default AllowDBNull, so a row may exist with no job value.
            Me.columnJobID = Me.Columns.Add("JobID", GetType(Long))
            ' The key makes Rows.Find(quotePriceId) available and keeps QuotePriceID non-null and
            ' unique.
            Me.PrimaryKey = New DataColumn() {Me.columnQuotePriceID}
        End Sub
    End Class

    Public Class aQuotePricesRow
        Inherits DataRow

        Private tableaQuotePrices As aQuotePricesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The cast is valid because only this table's NewRowFromBuilder calls this Friend
            ' constructor.
            Me.tableaQuotePrices = CType(Me.Table, aQuotePricesDataTable)
        End Sub

        Public Property QuotePriceID() As Long
            Get
                ' QuotePriceID refuses DBNull, so this cast to Long always succeeds.
                Return CType(Me(Me.tableaQuotePrices.QuotePriceIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuotePrices.QuotePriceIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                ' JobID may hold DBNull, and the cast to Long fails on a null cell, so callers
                ' should check IsNull(JobIDColumn) before reading.
                Return CType(Me(Me.tableaQuotePrices.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuotePrices.JobIDColumn) = value
            End Set
        End Property
    End Class
End Class
