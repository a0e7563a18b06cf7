Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aQuotes table, which aQuotesDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aQuotesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in InitClass. The property returns this same instance, which also sits in
    ''' Tables.
    ''' </summary>
    Private tableaQuotes As aQuotesDataTable

    Public ReadOnly Property aQuotes() As aQuotesDataTable
        Get
            Return Me.tableaQuotes
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass has to run here, otherwise aQuotes is Nothing and the set has no tables.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aQuotesDataSet"
        Me.tableaQuotes = New aQuotesDataTable()
        ' Adding the table to Tables makes it part of this set, so Merge, AcceptChanges and
        ' serialization of the set include it.
        Me.Tables.Add(Me.tableaQuotes)
    End Sub

    <Serializable()> _
    Public Class aQuotesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Every column has its own field, filled by InitClass, so the row properties read columns
        ''' through these references rather than by name, and a column's name string appears only in
        ''' InitClass.
        ''' </summary>
        Private columnQuoteID As DataColumn
        Private columnQuoteDescription As DataColumn
        Private columnQuoteOperation As DataColumn
        Private columnQuoteRate As DataColumn
        Private columnQuoteUnit As DataColumn
        Private columnQuoteExt As DataColumn
        Private columnQuoteExtValue As DataColumn
        Private columnQuoteSubbie As DataColumn
        Private columnQuoteERW As DataColumn
        Private columnQuoteLabour As DataColumn
        Private columnQuoteGroup As DataColumn
        Private columnQuoteOrder As DataColumn
        Private columnQuoteSectionID As DataColumn
        Private columnJobSectionID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aQuotes"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aQuotesRow
            Get
                ' Rows made by this table are aQuotesRow through NewRowFromBuilder, so the cast
                ' holds. An index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), aQuotesRow)
            End Get
        End Property

        ''' <summary>
        ''' These column properties would return Nothing before InitClass, but the constructor calls
        ''' it first, so after construction each one is set.
        ''' </summary>
        Public ReadOnly Property QuoteIDColumn() As DataColumn
            Get
                Return Me.columnQuoteID
            End Get
        End Property

        Public ReadOnly Property QuoteDescriptionColumn() As DataColumn
            Get
                Return Me.columnQuoteDescription
            End Get
        End Property

        Public ReadOnly Property QuoteOperationColumn() As DataColumn
            Get
                Return Me.columnQuoteOperation
            End Get
        End Property

        Public ReadOnly Property QuoteRateColumn() As DataColumn
            Get
                Return Me.columnQuoteRate
            End Get
        End Property

        Public ReadOnly Property QuoteUnitColumn() As DataColumn
            Get
                Return Me.columnQuoteUnit
            End Get
        End Property

        Public ReadOnly Property QuoteExtColumn() As DataColumn
            Get
                Return Me.columnQuoteExt
            End Get
        End Property

        Public ReadOnly Property QuoteExtValueColumn() As DataColumn
            Get
                Return Me.columnQuoteExtValue
            End Get
        End Property

        Public ReadOnly Property QuoteSubbieColumn() As DataColumn
            Get
                Return Me.columnQuoteSubbie
            End Get
        End Property

        Public ReadOnly Property QuoteERWColumn() As DataColumn
            Get
                Return Me.columnQuoteERW
            End Get
        End Property

        Public ReadOnly Property QuoteLabourColumn() As DataColumn
            Get
                Return Me.columnQuoteLabour
            End Get
        End Property

        Public ReadOnly Property QuoteGroupColumn() As DataColumn
            Get
                Return Me.columnQuoteGroup
            End Get
        End Property

        Public ReadOnly Property QuoteOrderColumn() As DataColumn
            Get
                Return Me.columnQuoteOrder
            End Get
        End Property

        Public ReadOnly Property QuoteSectionIDColumn() As DataColumn
            Get
                Return Me.columnQuoteSectionID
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

        Public Function NewaQuotesRow() As aQuotesRow
            ' NewRow builds the row through NewRowFromBuilder and assigns the next negative
            ' QuoteID, but the row stays detached until AddaQuotesRow.
            Return CType(Me.NewRow(), aQuotesRow)
        End Function

        Public Sub AddaQuotesRow(ByVal row As aQuotesRow)
            ' Adding checks the unique primary key, so a second row with an existing QuoteID
            ' throws a ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Overriding this makes every row this table creates an aQuotesRow, which the typed
            ' Item and NewaQuotesRow casts depend on.
            Return New aQuotesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' GetRowType tells DataTable which row type to expect, matching the type returned by
            ' NewRowFromBuilder.
            Return GetType(aQuotesRow)
        End Function

        Private Sub InitClass()
            Me.columnQuoteID = Me.Columns.Add("QuoteID", GetType(Long))
            Me.columnQuoteID.AllowDBNull = False
            ' QuoteID is not null, unique and the primary key below, so every row needs a distinct
            ' value.
            Me.columnQuoteID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnQuoteID.AutoIncrement = True
            Me.columnQuoteID.AutoIncrementSeed = -1
            ' For example, two rows added after loading IDs 5 and 7 get QuoteID -1 and -2,
            ' distinct from both.
            Me.columnQuoteID.AutoIncrementStep = -1
            ' The remaining columns keep the DataColumn default of AllowDBNull True, so they can
            ' hold DBNull, which the typed getters below cannot convert.
            Me.columnQuoteDescription = Me.Columns.Add("QuoteDescription", GetType(String))
            Me.columnQuoteOperation = Me.Columns.Add("QuoteOperation", GetType(String))
            Me.columnQuoteRate = Me.Columns.Add("QuoteRate", GetType(Decimal))
            Me.columnQuoteUnit = Me.Columns.Add("QuoteUnit", GetType(Decimal))
            Me.columnQuoteExt = Me.Columns.Add("QuoteExt", GetType(Decimal))
            Me.columnQuoteExtValue = Me.Columns.Add("QuoteExtValue", GetType(Decimal))
            Me.columnQuoteSubbie = Me.Columns.Add("QuoteSubbie", GetType(Decimal))
            Me.columnQuoteERW = Me.Columns.Add("QuoteERW", GetType(Decimal))
            Me.columnQuoteLabour = Me.Columns.Add("QuoteLabour", GetType(Decimal))
            ' QuoteGroup and QuoteOrder are Decimal in this table, so sorting on them compares
            ' numbers, and a fractional value such as 1.5 is stored as is.
            Me.columnQuoteGroup = Me.Columns.Add("QuoteGroup", GetType(Decimal))
            Me.columnQuoteOrder = Me.Columns.Add("QuoteOrder", GetType(Decimal))
            ' Both section IDs are plain Long columns. The set declares no relation or foreign
            ' key, so nothing here checks that they match any other row.
            Me.columnQuoteSectionID = Me.Columns.Add("QuoteSectionID", GetType(Long))
            Me.columnJobSectionID = Me.Columns.Add("JobSectionID", GetType(Long))
            ' The primary key enables Rows.Find(quoteId) and is what the unique check on Add is
            ' measured against.
            Me.PrimaryKey = New DataColumn() {Me.columnQuoteID}
        End Sub
    End Class

    Public Class aQuotesRow
        Inherits DataRow

        ''' <summary>
        ''' Set once by the constructor from Me.Table, and every property below goes through it to
        ''' find its column.
        ''' </summary>
        Private tableaQuotes As aQuotesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Rows are only built through the table's NewRowFromBuilder, so Me.Table is an
            ' aQuotesDataTable and the cast succeeds.
            Me.tableaQuotes = CType(Me.Table, aQuotesDataTable)
        End Sub

        Public Property QuoteID() As Long
            Get
                ' QuoteID cannot be DBNull in a row from NewRow, because AutoIncrement sets it
                ' when the row is created.
                Return CType(Me(Me.tableaQuotes.QuoteIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuotes.QuoteIDColumn) = value
            End Set
        End Property

        Public Property QuoteDescription() As String
            Get
                ' A DBNull value makes this CType throw InvalidCastException, so check
                ' IsNull(table.QuoteDescriptionColumn) before reading a field that may be empty.
                Return CType(Me(Me.tableaQuotes.QuoteDescriptionColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.tableaQuotes.QuoteDescriptionColumn) = value
            End Set
        End Property

        Public Property QuoteOperation() As String
            Get
                Return CType(Me(Me.tableaQuotes.QuoteOperationColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.tableaQuotes.QuoteOperationColumn) = value
            End Set
        End Property

        Public Property QuoteRate() As Decimal
            Get
                ' Like all the Decimal getters, this throws InvalidCastException when the column
                ' holds DBNull, which is allowed for every column except QuoteID.
                Return CType(Me(Me.tableaQuotes.QuoteRateColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                ' The setter stores a Decimal and cannot store DBNull. To clear the field, assign
                ' DBNull.Value through the row indexer.
                Me(Me.tableaQuotes.QuoteRateColumn) = value
            End Set
        End Property

        Public Property QuoteUnit() As Decimal
            Get
                Return CType(Me(Me.tableaQuotes.QuoteUnitColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuotes.QuoteUnitColumn) = value
            End Set
        End Property

        Public Property QuoteExt() As Decimal
            Get
                Return CType(Me(Me.tableaQuotes.QuoteExtColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuotes.QuoteExtColumn) = value
            End Set
        End Property

        Public Property QuoteExtValue() As Decimal
            Get
                Return CType(Me(Me.tableaQuotes.QuoteExtValueColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuotes.QuoteExtValueColumn) = value
            End Set
        End Property

        Public Property QuoteSubbie() As Decimal
            Get
                Return CType(Me(Me.tableaQuotes.QuoteSubbieColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuotes.QuoteSubbieColumn) = value
            End Set
        End Property

        Public Property QuoteERW() As Decimal
            Get
                Return CType(Me(Me.tableaQuotes.QuoteERWColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuotes.QuoteERWColumn) = value
            End Set
        End Property

        Public Property QuoteLabour() As Decimal
            Get
                Return CType(Me(Me.tableaQuotes.QuoteLabourColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuotes.QuoteLabourColumn) = value
            End Set
        End Property

        Public Property QuoteGroup() As Decimal
            Get
                ' The value comes back as Decimal because the column is Decimal, so code expecting
                ' an Integer group number must convert it.
                Return CType(Me(Me.tableaQuotes.QuoteGroupColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuotes.QuoteGroupColumn) = value
            End Set
        End Property

        Public Property QuoteOrder() As Decimal
            Get
                Return CType(Me(Me.tableaQuotes.QuoteOrderColumn), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableaQuotes.QuoteOrderColumn) = value
            End Set
        End Property

        Public Property QuoteSectionID() As Long
            Get
                ' Both section ID getters throw InvalidCastException on DBNull, since these
                ' columns allow it.
                Return CType(Me(Me.tableaQuotes.QuoteSectionIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuotes.QuoteSectionIDColumn) = value
            End Set
        End Property

        Public Property JobSectionID() As Long
            Get
                Return CType(Me(Me.tableaQuotes.JobSectionIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuotes.JobSectionIDColumn) = value
            End Set
        End Property
    End Class
End Class
