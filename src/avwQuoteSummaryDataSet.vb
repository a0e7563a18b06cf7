Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwQuoteSummary query, holding one aQuoteSummary table: the cost summary
''' lines of quotes. The query adapter fills it and never writes it back, so the table has no key
''' and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwQuoteSummaryDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds the single table created in InitClass.
    ''' </summary>
    Private tableaQuoteSummary As aQuoteSummaryDataTable

    Public ReadOnly Property aQuoteSummary() As aQuoteSummaryDataTable
        Get
            Return Me.tableaQuoteSummary
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit wrap the table set-up so it happens while the set is in its
    ''' initializing state.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwQuoteSummaryDataSet"
        ' The table is created with all 13 columns before it is added to the set.
        Me.tableaQuoteSummary = New aQuoteSummaryDataTable()
        Me.Tables.Add(Me.tableaQuoteSummary)
    End Sub

    <Serializable()> Public Class aQuoteSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' This name links the table to Fill and becomes the row element in XML output.
            Me.TableName = "aQuoteSummary"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                ' The count includes every row in Rows, whatever its RowState.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aQuoteSummaryRow
            Get
                ' The cast works because NewRowFromBuilder produces only aQuoteSummaryRow objects.
                ' A bad index throws from Rows.
                Return CType(Me.Rows(index), aQuoteSummaryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaQuoteSummaryRow() As aQuoteSummaryRow
            ' The row is detached, and all 13 fields start as DBNull.
            Return CType(Me.NewRow, aQuoteSummaryRow)
        End Function

        Public Sub AddaQuoteSummaryRow(ByVal row As aQuoteSummaryRow)
            ' A row from another table, or one already added, makes Rows.Add throw.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' DataTable.NewRow reaches this override, so summary rows are typed from creation.
            Return New aQuoteSummaryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aQuoteSummaryRow)
        End Function

        ''' <summary>
        ''' The columns take ItemArray indices in adding order: QuoteSummaryID is 0,
        ''' QuoteSummaryAdministration 1, QuoteSummaryMaterial 8, and QuoteSummaryInsurance, added
        ''' last, is 12.
        ''' </summary>
        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("QuoteSummaryID", GetType(System.Int64), "", MappingType.Element))
            ' Column names must be unique ignoring case. QuoteSummaryAdministration and
            ' QuoteSummaryAdmin differ, so both can be added, but reusing either name would throw
            ' DuplicateNameException.
            Me.Columns.Add(New DataColumn("QuoteSummaryAdministration", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSummaryQualification", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSummaryFacility", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSummaryEquipment", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSummarySiteFabrication", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSummaryShopFabrication", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSummaryDemobilisation", GetType(System.Decimal), "", MappingType.Element))
            ' Each cost column is Decimal, so amounts such as 1234.56 are stored exactly rather
            ' than as binary floating point.
            Me.Columns.Add(New DataColumn("QuoteSummaryMaterial", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSummaryAdmin", GetType(System.Decimal), "", MappingType.Element))
            ' Reading a DBNull field with CDec throws, so a caller checking
            ' IsNull("QuoteSummaryProfit") first avoids that.
            Me.Columns.Add(New DataColumn("QuoteSummaryProfit", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSummaryContingency", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteSummaryInsurance", GetType(System.Decimal), "", MappingType.Element))
        End Sub
    End Class

    ''' <summary>
    ''' The row exposes no typed properties, so values are fetched by column name or by ItemArray
    ''' index.
    ''' </summary>
    Public Class aQuoteSummaryRow
        Inherits DataRow
        Private tableaQuoteSummary As aQuoteSummaryDataTable

        ''' <summary>
        ''' Friend limits row construction to this assembly; the builder comes from the table.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaQuoteSummary = CType(Me.Table, aQuoteSummaryDataTable)
        End Sub
    End Class
End Class
