Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwTestTypes query: one table aTestTypes, filled by avwTestTypesDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwTestTypesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Only InitClass sets this field, once, during construction.
    ''' </summary>
    Private tableaTestTypes As aTestTypesDataTable

    Public ReadOnly Property aTestTypes() As aTestTypesDataTable
        Get
            Return Me.tableaTestTypes
        End Get
    End Property

    ''' <summary>
    ''' The set is usable right after New because InitClass creates and attaches the table here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        ' DataSetName becomes the root element when the set is written as XML.
        Me.DataSetName = "avwTestTypesDataSet"
        Me.tableaTestTypes = New aTestTypesDataTable()
        Me.Tables.Add(Me.tableaTestTypes)
    End Sub

    <Serializable()> _
    Public Class aTestTypesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            ' Fill must use this table name for its rows to go into this table instead of a new
            ' one.
            Me.TableName = "aTestTypes"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Count reads Rows.Count, so it is 0 before Fill.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aTestTypesRow
            Get
                ' The index is zero-based; Rows throws past the last row.
                Return CType(Me.Rows(index), aTestTypesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaTestTypesRow() As aTestTypesRow
            ' Both fields of the new row start DBNull until they are set.
            Return CType(Me.NewRow, aTestTypesRow)
        End Function

        Public Sub AddaTestTypesRow(ByVal row As aTestTypesRow)
            ' The row joins Rows with state Added. Adding it a second time throws.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Because NewRow comes here, the casts in Item and NewaTestTypesRow always find an
            ' aTestTypesRow.
            Return New aTestTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aTestTypesRow)
        End Function

        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("TestTypeID", GetType(System.Int64)))
            Me.Columns.Add(New DataColumn("TestTypeDescription", GetType(System.String)))
        End Sub

    End Class

    Public Class aTestTypesRow
        Inherits DataRow
        Private tableaTestTypes As aTestTypesDataTable

        ''' <summary>
        ''' The row can be built only in this assembly, from the table's builder.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaTestTypes = CType(Me.Table, aTestTypesDataTable)
        End Sub

    End Class

End Class
