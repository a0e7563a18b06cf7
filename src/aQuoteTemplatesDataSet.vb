Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aQuoteTemplates table, which aQuoteTemplatesDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aQuoteTemplatesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once by InitClass, and the same instance is placed in Tables, so the typed property and
    ''' Tables("aQuoteTemplates") reach one object.
    ''' </summary>
    Private tableaQuoteTemplates As aQuoteTemplatesDataTable

    Public ReadOnly Property aQuoteTemplates() As aQuoteTemplatesDataTable
        Get
            Return Me.tableaQuoteTemplates
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass must run in the constructor, before anyone reads aQuoteTemplates, which would
        ' otherwise return Nothing.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aQuoteTemplatesDataSet"
        Me.tableaQuoteTemplates = New aQuoteTemplatesDataTable()
        Me.Tables.Add(Me.tableaQuoteTemplates)
    End Sub

    <Serializable()> _
    Public Class aQuoteTemplatesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only the key column is kept in a field. The other twelve columns are reached by name,
        ''' for example row("QuoteTemplateRate"), since no typed accessors exist for them.
        ''' </summary>
        Private columnQuoteTemplateID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aQuoteTemplates"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aQuoteTemplatesRow
            Get
                ' The cast holds because NewRowFromBuilder makes every row of this table an
                ' aQuoteTemplatesRow. An index outside 0 to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), aQuoteTemplatesRow)
            End Get
        End Property

        Public ReadOnly Property QuoteTemplateIDColumn() As DataColumn
            Get
                Return Me.columnQuoteTemplateID
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table walks its rows, deleted ones included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaQuoteTemplatesRow() As aQuoteTemplatesRow
            ' NewRow goes through NewRowFromBuilder, so the row is typed and already has the next
            ' negative key, but it stays detached until AddaQuoteTemplatesRow.
            Return CType(Me.NewRow(), aQuoteTemplatesRow)
        End Function

        Public Sub AddaQuoteTemplatesRow(ByVal row As aQuoteTemplatesRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aQuoteTemplatesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aQuoteTemplatesRow)
        End Function

        Private Sub InitClass()
            Me.columnQuoteTemplateID = Me.Columns.Add("QuoteTemplateID", GetType(Long))
            ' The key is not null, unique and later the primary key, so adding two rows with the
            ' same ID throws a ConstraintException.
            Me.columnQuoteTemplateID.AllowDBNull = False
            Me.columnQuoteTemplateID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnQuoteTemplateID.AutoIncrement = True
            Me.columnQuoteTemplateID.AutoIncrementSeed = -1
            ' With seed -1 and step -1, three new rows get -1, -2 and -3.
            Me.columnQuoteTemplateID.AutoIncrementStep = -1
            Me.Columns.Add("QuoteTemplateDescription", GetType(String))
            Me.Columns.Add("QuoteTemplateOperation", GetType(String))
            Me.Columns.Add("QuoteTemplateRate", GetType(Decimal))
            Me.Columns.Add("QuoteTemplateUnit", GetType(Decimal))
            Me.Columns.Add("QuoteTemplateExt", GetType(Decimal))
            Me.Columns.Add("QuoteTemplateExtValue", GetType(Decimal))
            Me.Columns.Add("QuoteTemplateSubbie", GetType(Decimal))
            Me.Columns.Add("QuoteTemplateERW", GetType(Decimal))
            Me.Columns.Add("QuoteTemplateLabour", GetType(Decimal))
            ' Group and Order are Integer here, while aQuotesDataSet declares its QuoteGroup and
            ' QuoteOrder as Decimal.
            Me.Columns.Add("QuoteTemplateGroup", GetType(Integer))
            Me.Columns.Add("QuoteTemplateOrder", GetType(Integer))
            Me.Columns.Add("QuoteTemplateSectionID", GetType(Long))
            ' The primary key makes Rows.Find(id) work on QuoteTemplateID.
            Me.PrimaryKey = New DataColumn() {Me.columnQuoteTemplateID}
        End Sub
    End Class

    Public Class aQuoteTemplatesRow
        Inherits DataRow

        Private tableaQuoteTemplates As aQuoteTemplatesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caching the typed table lets the property below reach its column without a lookup by
            ' name.
            Me.tableaQuoteTemplates = CType(Me.Table, aQuoteTemplatesDataTable)
        End Sub

        Public Property QuoteTemplateID() As Long
            Get
                ' AutoIncrement fills the key when the row is created, so even a new, detached row
                ' already returns a value here.
                Return CType(Me(Me.tableaQuoteTemplates.QuoteTemplateIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaQuoteTemplates.QuoteTemplateIDColumn) = value
            End Set
        End Property
    End Class
End Class
