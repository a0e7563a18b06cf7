Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwQuoteSections query, holding one aQuoteSections table: quote sections
''' with their descriptions and codes. The query adapter fills it and never writes it back, so the
''' table has no key and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwQuoteSectionsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once in InitClass and nowhere else in this class.
    ''' </summary>
    Private tableaQuoteSections As aQuoteSectionsDataTable

    Public ReadOnly Property aQuoteSections() As aQuoteSectionsDataTable
        Get
            Return Me.tableaQuoteSections
        End Get
    End Property

    ''' <summary>
    ''' The constructor builds the set and its table in one step, so aQuoteSections is ready as soon
    ''' as New returns.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        ' WriteXml and GetXml use DataSetName as the XML root element.
        Me.DataSetName = "avwQuoteSectionsDataSet"
        Me.tableaQuoteSections = New aQuoteSectionsDataTable()
        Me.Tables.Add(Me.tableaQuoteSections)
    End Sub

    <Serializable()> Public Class aQuoteSectionsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' The adapter's Fill must target this table name for its rows to land in this table.
            Me.TableName = "aQuoteSections"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Browsable(False) hides Count from designer property grids. It equals Rows.Count and is 0
        ''' on an empty table.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aQuoteSectionsRow
            Get
                ' The index is zero-based. Rows throws for an index equal to or past Count.
                Return CType(Me.Rows(index), aQuoteSectionsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The new row starts with all three fields DBNull and stays outside the table until
        ''' AddaQuoteSectionsRow is called.
        ''' </summary>
        Public Function NewaQuoteSectionsRow() As aQuoteSectionsRow
            Return CType(Me.NewRow, aQuoteSectionsRow)
        End Function

        Public Sub AddaQuoteSectionsRow(ByVal row As aQuoteSectionsRow)
            ' Adding the same row twice, or a row from another table, makes Rows.Add throw.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Every row this table creates comes from here, so each one is an aQuoteSectionsRow.
            Return New aQuoteSectionsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aQuoteSectionsRow)
        End Function

        ''' <summary>
        ''' QuoteSectionID sits at ItemArray index 0, the description at 1 and the code at 2.
        ''' </summary>
        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("QuoteSectionID", GetType(System.Int64), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSectionDescription", GetType(System.String), "", MappingType.Element))
            ' Code and description are both text, so a filter on them compares strings, as
            ' Select("QuoteSectionCode = 'A'").
            Me.Columns.Add(New DataColumn("QuoteSectionCode", GetType(System.String), "", MappingType.Element))
        End Sub
    End Class

    Public Class aQuoteSectionsRow
        Inherits DataRow
        Private tableaQuoteSections As aQuoteSectionsDataTable

        ''' <summary>
        ''' The DataRowBuilder comes from the table, so Me.Table is already the owning
        ''' aQuoteSectionsDataTable when the cast runs.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaQuoteSections = CType(Me.Table, aQuoteSectionsDataTable)
        End Sub
    End Class
End Class
