Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwOrderGetID query, holding one aOrders table: the ids of the orders whose
''' number and description match. The query adapter fills it and never writes it back, so the table
''' has no key and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwOrderGetIDDataSet
    Inherits DataSet

    Private tableaOrders As aOrdersDataTable

    Public ReadOnly Property aOrders() As aOrdersDataTable
        Get
            Return Me.tableaOrders
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwOrderGetIDDataSet"
        Me.tableaOrders = New aOrdersDataTable()
        Me.Tables.Add(Me.tableaOrders)
    End Sub

    <Serializable()> Public Class aOrdersDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aOrders"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aOrdersRow
            Get
                Return CType(Me.Rows(index), aOrdersRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaOrdersRow() As aOrdersRow
            Return CType(Me.NewRow, aOrdersRow)
        End Function

        Public Sub AddaOrdersRow(ByVal row As aOrdersRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aOrdersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aOrdersRow)
        End Function

        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("OrderID", GetType(System.Int64), "", MappingType.Element))
        End Sub
    End Class

    Public Class aOrdersRow
        Inherits DataRow
        Private tableaOrders As aOrdersDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaOrders = CType(Me.Table, aOrdersDataTable)
        End Sub
    End Class
End Class
