Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwPartCategoryCheck query, holding one aPartCategories table: the ids of
''' the part categories that match a check. The query adapter fills it and never writes it back, so
''' the table has no key and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwPartCategoryCheckDataSet
    Inherits DataSet

    Private tableaPartCategories As aPartCategoriesDataTable

    Public ReadOnly Property aPartCategories() As aPartCategoriesDataTable
        Get
            Return Me.tableaPartCategories
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwPartCategoryCheckDataSet"
        Me.tableaPartCategories = New aPartCategoriesDataTable()
        Me.Tables.Add(Me.tableaPartCategories)
    End Sub

    <Serializable()> Public Class aPartCategoriesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aPartCategories"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aPartCategoriesRow
            Get
                Return CType(Me.Rows(index), aPartCategoriesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaPartCategoriesRow() As aPartCategoriesRow
            Return CType(Me.NewRow, aPartCategoriesRow)
        End Function

        Public Sub AddaPartCategoriesRow(ByVal row As aPartCategoriesRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aPartCategoriesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aPartCategoriesRow)
        End Function

        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("PartCategoryID", GetType(System.Int64), "", MappingType.Element))
        End Sub
    End Class

    Public Class aPartCategoriesRow
        Inherits DataRow
        Private tableaPartCategories As aPartCategoriesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaPartCategories = CType(Me.Table, aPartCategoriesDataTable)
        End Sub
    End Class
End Class
