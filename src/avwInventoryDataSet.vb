Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwInventory query, holding one aInventory table: inventory levels of each
''' part, with its part number and category. The query adapter fills it and never writes it back, so
''' the table has no key and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwInventoryDataSet
    Inherits DataSet

    ''' <summary>
    ''' Filled once in InitClass; aInventory returns this same table for the life of the set.
    ''' </summary>
    Private tableaInventory As aInventoryDataTable

    Public ReadOnly Property aInventory() As aInventoryDataTable
        Get
            Return Me.tableaInventory
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit, so the base DataSet finishes its
        ' initialization after the table is in Tables.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwInventoryDataSet"
        Me.tableaInventory = New aInventoryDataTable()
        Me.Tables.Add(Me.tableaInventory)
    End Sub

    <Serializable()> Public Class aInventoryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aInventory"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Browsable(False) keeps Count out of property grids; the value counts Rows, so a loaded
        ''' row marked Deleted stays counted until AcceptChanges.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aInventoryRow
            Get
                ' Rows of this table come from NewRowFromBuilder, which makes this cast succeed;
                ' Item(Count) throws.
                Return CType(Me.Rows(index), aInventoryRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Yields rows in Rows order, Deleted ones included.
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaInventoryRow() As aInventoryRow
            ' The new row is detached, and all nine columns hold DBNull until they are set.
            Return CType(Me.NewRow, aInventoryRow)
        End Function

        Public Sub AddaInventoryRow(ByVal row As aInventoryRow)
            ' Only a detached row made by this table is accepted; a second add of the same row
            ' raises an ArgumentException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aInventoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' The base table uses this type when it builds row arrays such as the results of
            ' Select.
            Return GetType(aInventoryRow)
        End Function

        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("InventoryID", GetType(System.Int64), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("PartNumber", GetType(System.String), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("PartCategoryID", GetType(System.Int64), "", MappingType.Element))
            ' No constraint ties on-hand quantity to the minimum and maximum levels, so a quantity
            ' of 5 with a minimum of 10 is stored as it is.
            Me.Columns.Add(New DataColumn("InventoryQuantityOnHand", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("InventoryMinimumLevel", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("InventoryMaximumLevel", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("PartID", GetType(System.Int64), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("InventoryHeatNo", GetType(System.String), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("InventoryBatchNo", GetType(System.String), "", MappingType.Element))
        End Sub
    End Class

    Public Class aInventoryRow
        Inherits DataRow
        Private tableaInventory As aInventoryDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Taken from Me.Table once the builder has attached the row, so it refers to the
            ' owning aInventoryDataTable.
            Me.tableaInventory = CType(Me.Table, aInventoryDataTable)
        End Sub
    End Class
End Class
