Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwWeldsAll query: one table aWelds, filled by avwWeldsAllDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwWeldsAllDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once in InitClass. The aWelds property and Tables("aWelds") refer to this one
    ''' object.
    ''' </summary>
    Private tableaWelds As aWeldsDataTable

    Public ReadOnly Property aWelds() As aWeldsDataTable
        Get
            Return Me.tableaWelds
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' The table and all of its columns exist once the constructor returns.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwWeldsAllDataSet"
        Me.tableaWelds = New aWeldsDataTable()
        ' Attaching the table puts it under DataSet-level Clear, AcceptChanges and XML output. A
        ' DataTable can belong to only one DataSet.
        Me.Tables.Add(Me.tableaWelds)
    End Sub

    <Serializable()> _
    Public Class aWeldsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' This aWeldsDataTable is distinct from the same-named nested types in the other weld
            ' DataSets, so their rows cannot be cast to one another.
            Me.TableName = "aWelds"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows marked Deleted are included until AcceptChanges removes them.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aWeldsRow
            Get
                ' Valid indexes run from 0 to Count-1. The cast works because NewRowFromBuilder
                ' creates every row.
                Return CType(Me.Rows(index), aWeldsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Returns an untyped enumerator over the rows. Adding or removing rows during
            ' enumeration throws InvalidOperationException.
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaWeldsRow() As aWeldsRow
            ' The new row is Detached and all 34 columns are DBNull, because no column sets a
            ' default.
            Return CType(Me.NewRow, aWeldsRow)
        End Function

        Public Sub AddaWeldsRow(ByVal row As aWeldsRow)
            ' Throws if the row is Nothing or already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Without this override, Item and NewaWeldsRow would fail their casts with
            ' InvalidCastException.
            Return New aWeldsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Must match the class NewRowFromBuilder returns.
            Return GetType(aWeldsRow)
        End Function

        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("WeldID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("WeldNumber", GetType(System.String)))
            ' The ordinals differ from the other aWelds tables: SpoolID is ordinal 2 here but 1 in
            ' avwWeldNumberDataSet, so code shared between them must index by name.
            Me.Columns.Add(New DataColumn("SpoolID", GetType(System.Int64)))
            ' DateTime columns hold both date and time. A row with no value holds DBNull, so check
            ' IsNull before converting.
            Me.Columns.Add(New DataColumn("WeldDate", GetType(System.DateTime)))
            Me.Columns.Add(New DataColumn("WeldNote", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldStatus", GetType(System.Int64)))
            ' Boolean columns have three states: True, False, or DBNull when no value is set.
            Me.Columns.Add(New DataColumn("WeldHasHistory", GetType(System.Boolean)))
            Me.Columns.Add(New DataColumn("WeldIsActive", GetType(System.Boolean)))
            Me.Columns.Add(New DataColumn("WeldCompleteDate", GetType(System.DateTime)))
            Me.Columns.Add(New DataColumn("WeldIsInspected", GetType(System.Boolean)))
            Me.Columns.Add(New DataColumn("WeldInspectedDate", GetType(System.DateTime)))
            Me.Columns.Add(New DataColumn("WeldIsNDTRequired", GetType(System.Boolean)))
            ' Assigning a value that cannot convert to the column type, such as "x" to this Int64
            ' column, throws ArgumentException.
            Me.Columns.Add(New DataColumn("WeldNDTID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("WeldNDTReportLocation", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldNDTReportName", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldNDTResultPass", GetType(System.Boolean)))
            Me.Columns.Add(New DataColumn("WeldNDTResultDNC", GetType(System.Boolean)))
            Me.Columns.Add(New DataColumn("WeldDrawing", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldProcessID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("WeldProcedureID", GetType(System.Int64)))
            ' The Part1 and Part2 columns form parallel sets of heat number, heat cert and batch
            ' number, with ID, Index and Description columns further down.
            Me.Columns.Add(New DataColumn("WeldPart1HeatNumber", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldPart1HeatCert", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldPart1BatchNumber", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldPart2HeatNumber", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldPart2HeatCert", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldPart2BatchNumber", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldPart1ID", GetType(System.Int64)))
            ' The Index columns are Int32 while the matching ID columns are Int64, so a value
            ' copied between them has to fit the narrower type.
            Me.Columns.Add(New DataColumn("WeldPart1Index", GetType(System.Int32)))
            Me.Columns.Add(New DataColumn("WeldPart2ID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("WeldPart2Index", GetType(System.Int32)))
            ' WeldOrder is Int32 here, as it is in the other weld DataSets.
            Me.Columns.Add(New DataColumn("WeldOrder", GetType(System.Int32)))
            Me.Columns.Add(New DataColumn("WeldPart1Description", GetType(System.String)))
            Me.Columns.Add(New DataColumn("WeldPart2Description", GetType(System.String)))
            ' The last column added, so it sits at ordinal 33 of the 34 columns (0 to 33).
            Me.Columns.Add(New DataColumn("WeldTypeID", GetType(System.Int64)))
        End Sub

    End Class

    Public Class aWeldsRow
        Inherits DataRow
        Private tableaWelds As aWeldsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Keeps a typed reference to the owning table, taken from the Table set by the
            ' builder.
            Me.tableaWelds = CType(Me.Table, aWeldsDataTable)
        End Sub

    End Class

End Class
