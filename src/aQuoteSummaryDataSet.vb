Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aQuoteSummary table, which aQuoteSummaryDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aQuoteSummaryDataSet
    Inherits DataSet

    ''' <summary>
    ''' The DataSet's single table. It is assigned once in InitClass and exposed through
    ''' aQuoteSummary.
    ''' </summary>
    Private tableaQuoteSummary As aQuoteSummaryDataTable

    Public ReadOnly Property aQuoteSummary() As aQuoteSummaryDataTable
        Get
            Return Me.tableaQuoteSummary
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' aQuoteSummary is Nothing until InitClass has created the table and put it in Tables.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aQuoteSummaryDataSet"
        Me.tableaQuoteSummary = New aQuoteSummaryDataTable()
        Me.Tables.Add(Me.tableaQuoteSummary)
    End Sub

    <Serializable()> _
    Public Class aQuoteSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnQuoteSummaryID As DataColumn
        ''' <summary>
        ''' Besides the key, only JobSectionID is held in a field, which gives it a typed accessor
        ''' and a null test. The JobID column is reached by name only.
        ''' </summary>
        Private columnJobSectionID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aQuoteSummary"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' The count includes rows marked Deleted until they are accepted, so it can be
                ' larger than the number of live summaries.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aQuoteSummaryRow
            Get
                ' All rows come from NewRowFromBuilder, so the cast succeeds. An index outside 0
                ' to Count - 1 throws.
                Return CType(Me.Rows(index), aQuoteSummaryRow)
            End Get
        End Property

        Public ReadOnly Property QuoteSummaryIDColumn() As DataColumn
            Get
                Return Me.columnQuoteSummaryID
            End Get
        End Property

        Public ReadOnly Property JobSectionIDColumn() As DataColumn
            Get
                Return Me.columnJobSectionID
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table walks its rows, deleted ones included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaQuoteSummaryRow() As aQuoteSummaryRow
            ' NewRow goes through NewRowFromBuilder, so the row is already typed. It is detached
            ' until AddaQuoteSummaryRow.
            Return CType(Me.NewRow(), aQuoteSummaryRow)
        End Function

        Public Sub AddaQuoteSummaryRow(ByVal row As aQuoteSummaryRow)
            ' Rows.Add enforces the Unique QuoteSummaryID, so a repeated ID raises
            ' ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aQuoteSummaryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' This matches the class made in NewRowFromBuilder, so typed row arrays built by the
            ' base table use aQuoteSummaryRow.
            Return GetType(aQuoteSummaryRow)
        End Function

        Private Sub InitClass()
            ' The column is stored for QuoteSummaryIDColumn and the row's QuoteSummaryID property.
            Me.columnQuoteSummaryID = Me.Columns.Add("QuoteSummaryID", GetType(Long))
            Me.columnQuoteSummaryID.AllowDBNull = False
            Me.columnQuoteSummaryID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnQuoteSummaryID.AutoIncrement = True
            ' For example, three summaries created in memory get QuoteSummaryID -1, -2 and -3.
            Me.columnQuoteSummaryID.AutoIncrementSeed = -1
            Me.columnQuoteSummaryID.AutoIncrementStep = -1
            ' The Decimal cost columns from here to QuoteSummaryInsurance have no typed accessors,
            ' so code reads and writes them by these exact names.
            Me.Columns.Add("QuoteSummaryAdministration", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryQualification", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryFacility", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryEquipment", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryShopFabrication", GetType(Decimal))
            Me.Columns.Add("QuoteSummarySiteFabrication", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryDemobilisation", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryMaterial", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryAdmin", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryProfit", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryContingency", GetType(Decimal))
            Me.Columns.Add("QuoteSummaryInsurance", GetType(Decimal))
            ' JobSectionID keeps the default AllowDBNull, so a summary row may have no job
            ' section. IsJobSectionIDNull tests for this.
            Me.columnJobSectionID = Me.Columns.Add("JobSectionID", GetType(Long))
            ' JobID is added but not kept in a field, so it has no typed property and is read
            ' through the row indexer by name.
            Me.Columns.Add("JobID", GetType(Long))
            ' The key allows Rows.Find(quoteSummaryId) and keeps QuoteSummaryID non-null and
            ' unique.
            Me.PrimaryKey = New DataColumn() {Me.columnQuoteSummaryID}
        End Sub
    End Class

    Public Class aQuoteSummaryRow
        Inherits DataRow

        Private tableaQuoteSummary As aQuoteSummaryDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Only this table's NewRowFromBuilder calls this Friend constructor, so the cast to
            ' aQuoteSummaryDataTable holds.
            Me.tableaQuoteSummary = CType(Me.Table, aQuoteSummaryDataTable)
        End Sub

        Public Property QuoteSummaryID() As Long
            Get
                ' QuoteSummaryID refuses DBNull, so the cast to Long always has a value.
                Return CType(Me(Me.tableaQuoteSummary.QuoteSummaryIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuoteSummary.QuoteSummaryIDColumn) = value
            End Set
        End Property

        Public Property JobSectionID() As Long
            Get
                ' A DBNull in this column makes the cast to Long fail, so call IsJobSectionIDNull
                ' first and read the value only when it returns False.
                Return CType(Me(Me.tableaQuoteSummary.JobSectionIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuoteSummary.JobSectionIDColumn) = value
            End Set
        End Property

        Public Function IsJobSectionIDNull() As Boolean
            ' This returns True when the cell holds DBNull, which is the one case in which the
            ' JobSectionID getter cannot convert the value.
            Return Me.IsNull(Me.tableaQuoteSummary.JobSectionIDColumn)
        End Function
    End Class
End Class
