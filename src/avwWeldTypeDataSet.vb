Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwWeldType query: one table aWeldTypes, filled by avwWeldTypeDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwWeldTypeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Only InitClass assigns this field. The aWeldTypes property returns this same instance.
    ''' </summary>
    Private tableaWeldTypes As aWeldTypesDataTable

    Public ReadOnly Property aWeldTypes() As aWeldTypesDataTable
        Get
            Return Me.tableaWeldTypes
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass must run before aWeldTypes is read. Otherwise the property returns Nothing.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwWeldTypeDataSet"
        Me.tableaWeldTypes = New aWeldTypesDataTable()
        ' Joining Tables makes the table visible by name and includes its rows in DataSet-level
        ' operations.
        Me.Tables.Add(Me.tableaWeldTypes)
    End Sub

    <Serializable()> _
    Public Class aWeldTypesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' The name is set first so that name-based lookups and table mappings find this table.
            Me.TableName = "aWeldTypes"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows marked Deleted are still counted until AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aWeldTypesRow
            Get
                ' An index outside 0 to Count-1 throws IndexOutOfRangeException. Every row is an
                ' aWeldTypesRow because of NewRowFromBuilder.
                Return CType(Me.Rows(index), aWeldTypesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields untyped DataRow references. The table must not be changed while it is being
            ' enumerated.
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaWeldTypesRow() As aWeldTypesRow
            ' The row starts Detached, with WeldTypeID and WeldTypeDescription both DBNull.
            Return CType(Me.NewRow, aWeldTypesRow)
        End Function

        Public Sub AddaWeldTypesRow(ByVal row As aWeldTypesRow)
            ' Rows.Add rejects Nothing and rejects a row that already belongs to a table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Without this override the casts in Item and NewaWeldTypesRow would throw
            ' InvalidCastException.
            Return New aWeldTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Must name the same class as NewRowFromBuilder.
            Return GetType(aWeldTypesRow)
        End Function

        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("WeldTypeID", GetType(System.Int64)))
            ' An empty string and DBNull are different values in this column. IsNull returns True
            ' only for DBNull.
            Me.Columns.Add(New DataColumn("WeldTypeDescription", GetType(System.String)))
        End Sub

    End Class

    Public Class aWeldTypesRow
        Inherits DataRow
        Private tableaWeldTypes As aWeldTypesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the parent table as its typed class, using the Table set up by the builder.
            Me.tableaWeldTypes = CType(Me.Table, aWeldTypesDataTable)
        End Sub

    End Class

End Class
