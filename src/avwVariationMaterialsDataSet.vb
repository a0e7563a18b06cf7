Option Strict Off
Option Explicit On

'''<summary>
'''Read-only result of avwVariationMaterialsDataAdapter: variation materials of a job with the
'''company name. No key; every column may be DBNull.
'''</summary>
<Serializable()> _
Public Class avwVariationMaterialsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in InitClass and never replaced, so callers may keep the reference for the life of
    ''' the set.
    ''' </summary>
    Private tableaVariationMaterials As aVariationMaterialsDataTable

    Public ReadOnly Property aVariationMaterials() As aVariationMaterialsDataTable
        Get
            Return Me.tableaVariationMaterials
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket InitClass, so the name, table and columns are applied as one
    ''' initialization step.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwVariationMaterialsDataSet"
        Me.tableaVariationMaterials = New aVariationMaterialsDataTable()
        Me.Tables.Add(Me.tableaVariationMaterials)
    End Sub

    <Serializable()> _
    Public Class aVariationMaterialsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' The TableName is set before InitClass adds the columns; Merge and Tables lookups match
        ''' tables on this name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "aVariationMaterials"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Mirrors Rows.Count, which is 0 before any rows are loaded.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Rows are returned in insertion order; the cast succeeds because NewRowFromBuilder built
        ''' them.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aVariationMaterialsRow
            Get
                Return CType(Me.Rows(index), aVariationMaterialsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The row gets all thirteen columns as DBNull and is not in Rows until
        ''' AddaVariationMaterialsRow adds it.
        ''' </summary>
        Public Function NewaVariationMaterialsRow() As aVariationMaterialsRow
            Return CType(Me.NewRow(), aVariationMaterialsRow)
        End Function

        Public Sub AddaVariationMaterialsRow(ByVal row As aVariationMaterialsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow calls this override, so every row in this table is an aVariationMaterialsRow, as
        ''' GetRowType also reports.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aVariationMaterialsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aVariationMaterialsRow)
        End Function

        Private Sub InitClass()
            ' The thirteen columns in this order fix their ordinals, from VariationMaterialID at 0
            ' to JobID at 12, and any code reading by position depends on that order.
            Me.Columns.Add(New DataColumn("VariationMaterialID", GetType(Long), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationMaterialPO", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationMaterialDate", GetType(Date), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("CompanyName", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationMaterialDD", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationMaterialPart", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationMaterialHeatNo", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationMaterialHeatCert", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationMaterialQuantity", GetType(Decimal), "", System.Data.MappingType.Element))
            ' Column names are matched exactly, so code that reads this column by name must use
            ' this spelling.
            Me.Columns.Add(New DataColumn("VaiationMaterialAmount", GetType(Decimal), "", System.Data.MappingType.Element))
            ' CostEx and CostInc are stored as separate columns; nothing in this table derives one
            ' from the other.
            Me.Columns.Add(New DataColumn("VariationMaterialCostEx", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationMaterialCostInc", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element))
        End Sub

    End Class

    Public Class aVariationMaterialsRow
        Inherits DataRow

        Private tableaVariationMaterials As aVariationMaterialsDataTable

        ''' <summary>
        ''' Only NewRowFromBuilder creates rows, so casting Me.Table to the typed table holds.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaVariationMaterials = CType(Me.Table, aVariationMaterialsDataTable)
        End Sub

    End Class

End Class
