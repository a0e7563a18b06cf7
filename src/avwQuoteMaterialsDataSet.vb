Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwQuoteMaterials query, holding one aQuoteMaterials table: quote materials
''' with their part number, costs and areas. The query adapter fills it and never writes it back, so
''' the table has no key and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwQuoteMaterialsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Only InitClass assigns this field, so the property below hands back the same table instance
    ''' for as long as the set lives.
    ''' </summary>
    Private tableaQuoteMaterials As aQuoteMaterialsDataTable

    Public ReadOnly Property aQuoteMaterials() As aQuoteMaterialsDataTable
        Get
            Return Me.tableaQuoteMaterials
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket InitClass so the table joins the set during its
        ' initializing state. Running InitClass inside the constructor is what makes
        ' aQuoteMaterials return a table rather than Nothing once New returns.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwQuoteMaterialsDataSet"
        Me.tableaQuoteMaterials = New aQuoteMaterialsDataTable()
        ' Adding the table sets its DataSet property to this set. Tables.Add throws if a table of
        ' the same name is already present, which cannot happen here because the set holds just
        ' this one.
        Me.Tables.Add(Me.tableaQuoteMaterials)
    End Sub

    <Serializable()> Public Class aQuoteMaterialsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' WriteXml uses this name as the element of each row. It is also the name a
            ' DataAdapter has to target for Fill to put rows here rather than into a new table.
            Me.TableName = "aQuoteMaterials"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder gives this table only aQuoteMaterialsRow
        ''' objects. An index outside 0 to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aQuoteMaterialsRow
            Get
                Return CType(Me.Rows(index), aQuoteMaterialsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The row comes back detached with every field DBNull. It joins the table only when passed
        ''' to AddaQuoteMaterialsRow.
        ''' </summary>
        Public Function NewaQuoteMaterialsRow() As aQuoteMaterialsRow
            Return CType(Me.NewRow, aQuoteMaterialsRow)
        End Function

        ''' <summary>
        ''' Rows.Add sets the row's state to Added. It throws if the row is Nothing or already
        ''' belongs to a table.
        ''' </summary>
        Public Sub AddaQuoteMaterialsRow(ByVal row As aQuoteMaterialsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' DataTable.NewRow calls this override, which is why the casts in Item and
        ''' NewaQuoteMaterialsRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aQuoteMaterialsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aQuoteMaterialsRow)
        End Function

        ''' <summary>
        ''' Adding order fixes ItemArray positions. QuoteMaterialID is 0, PartNumber 1,
        ''' QuoteMaterialUnit 2, and PartID, added last, is 9 of the 10 columns.
        ''' </summary>
        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("QuoteMaterialID", GetType(System.Int64), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("PartNumber", GetType(System.String), "", MappingType.Element))
            ' A Decimal column converts what is assigned to it, so a Double 12.5 is stored as
            ' Decimal 12.5. A value that cannot convert throws.
            Me.Columns.Add(New DataColumn("QuoteMaterialUnit", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteMaterialUnitCost", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteMaterialMarkup", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteMaterialTotalCost", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteMaterialSqm", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("QuoteMaterialTotalSqm", GetType(System.Decimal), "", MappingType.Element))
            ' MaxLength stays at its default of -1, so notes of any length are accepted.
            Me.Columns.Add(New DataColumn("QuoteMaterialNotes", GetType(System.String), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("PartID", GetType(System.Int64), "", MappingType.Element))
        End Sub
    End Class

    ''' <summary>
    ''' The row class adds no typed accessors, so fields are read by name, as row("PartNumber"), and
    ''' give DBNull where the query returned none.
    ''' </summary>
    Public Class aQuoteMaterialsRow
        Inherits DataRow
        Private tableaQuoteMaterials As aQuoteMaterialsDataTable

        ''' <summary>
        ''' Because this constructor is Friend, rows can be built only inside this assembly, through
        ''' the builder the table passes to NewRowFromBuilder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaQuoteMaterials = CType(Me.Table, aQuoteMaterialsDataTable)
        End Sub
    End Class
End Class
