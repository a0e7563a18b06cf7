Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwOrderSuppliers query, holding one aOrderSuppliers table: the suppliers
''' linked to orders. The query adapter fills it and never writes it back, so the table has no key
''' and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwOrderSuppliersDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds the single table. It is assigned once in InitClass, and the aOrderSuppliers property
    ''' returns that same object every time.
    ''' </summary>
    Private tableaOrderSuppliers As aOrderSuppliersDataTable

    Public ReadOnly Property aOrderSuppliers() As aOrderSuppliersDataTable
        Get
            Return Me.tableaOrderSuppliers
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit wrap InitClass so the table setup counts as the DataSet's
        ' initialisation.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwOrderSuppliersDataSet"
        Me.tableaOrderSuppliers = New aOrderSuppliersDataTable()
        ' Registers the table so it can also be reached as Tables("aOrderSuppliers").
        Me.Tables.Add(Me.tableaOrderSuppliers)
    End Sub

    <Serializable()> Public Class aOrderSuppliersDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aOrderSuppliers"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Same value as Rows.Count, so rows marked deleted but not yet accepted are still
        ''' included. The property is hidden from designers.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aOrderSuppliersRow
            Get
                ' Every row of this table is built by NewRowFromBuilder, so the cast cannot fail
                ' for a valid index from 0 to Count - 1.
                Return CType(Me.Rows(index), aOrderSuppliersRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows directly, and each item can be read as an aOrderSuppliersRow.
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaOrderSuppliersRow() As aOrderSuppliersRow
            ' Returns a detached row whose three columns are DBNull. It becomes part of the table
            ' only through AddaOrderSuppliersRow.
            Return CType(Me.NewRow, aOrderSuppliersRow)
        End Function

        Public Sub AddaOrderSuppliersRow(ByVal row As aOrderSuppliersRow)
            ' Fails for Nothing, for a row already in a table, and for a row created by another
            ' table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' All rows, whether made by NewRow or while loading, come from here.
            Return New aOrderSuppliersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Lets DataTable build row arrays of the typed class.
            Return GetType(aOrderSuppliersRow)
        End Function

        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("OrderSuppliersID", GetType(System.Int64), "", MappingType.Element))
            ' The three Int64 columns sit at ordinals 0, 1 and 2 in the order added here.
            Me.Columns.Add(New DataColumn("OrderSuppliersSupplierID", GetType(System.Int64), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("OrderID", GetType(System.Int64), "", MappingType.Element))
        End Sub
    End Class

    Public Class aOrderSuppliersRow
        Inherits DataRow
        Private tableaOrderSuppliers As aOrderSuppliersDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Stores the owning table in its typed form when the row is built.
            Me.tableaOrderSuppliers = CType(Me.Table, aOrderSuppliersDataTable)
        End Sub
    End Class
End Class
