Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwClientSupply query: the single aClientSupply table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class avwClientSupplyDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds client-supply records in memory. The DataSet constructor creates one
    ''' aClientSupplyDataTable, whose constructor adds eleven columns, and NewRowFromBuilder makes
    ''' each of its rows an aClientSupplyRow. The row class has no properties, so every value is
    ''' read by column name, such as row("ClientSupplyQuantity").
    ''' </summary>
    Private tableaClientSupply As aClientSupplyDataTable

    Public ReadOnly Property aClientSupply() As aClientSupplyDataTable
        Get
            Return Me.tableaClientSupply
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwClientSupplyDataSet"
        Me.Namespace = "http://www.tempuri.org/avwClientSupply"
        Me.tableaClientSupply = New aClientSupplyDataTable()
        Me.Tables.Add(Me.tableaClientSupply)
    End Sub

    <Serializable()> _
    Public Class aClientSupplyDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aClientSupply"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts every row in Rows, including rows marked Deleted until AcceptChanges
                ' removes them.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aClientSupplyRow
            Get
                ' Raises IndexOutOfRangeException for an index outside 0 to Count - 1.
                Return CType(Me.Rows(index), aClientSupplyRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaClientSupplyRow() As aClientSupplyRow
            Return CType(Me.NewRow(), aClientSupplyRow)
        End Function

        Public Sub AddaClientSupplyRow(ByVal row As aClientSupplyRow)
            ' With no key or unique column, Rows.Add accepts repeated rows, and Rows.Find raises
            ' MissingPrimaryKeyException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aClientSupplyRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aClientSupplyRow)
        End Function

        Private Sub InitClass()
            ' ClientSupplyID is neither keyed nor auto-numbered, so the table keeps loaded values
            ' as given, repeats included.
            Me.Columns.Add("ClientSupplyID", GetType(Long))
            Me.Columns.Add("ClientSupplyDate", GetType(Date))
            Me.Columns.Add("ClientSupplySupplier", GetType(String))
            Me.Columns.Add("ClientSupplyDeliveryDocket", GetType(String))
            Me.Columns.Add("ClientSupplyInvoiceNo", GetType(String))
            ' Both quantity columns are Decimal, so arithmetic between them, such as 10.5 - 4.25,
            ' gives exactly 6.25.
            Me.Columns.Add("ClientSupplyQuantity", GetType(Decimal))
            Me.Columns.Add("ClientSupplyPartNumber", GetType(String))
            Me.Columns.Add("ClientSupplyPartDescription", GetType(String))
            Me.Columns.Add("ClientSupplyHeatNumber", GetType(String))
            Me.Columns.Add("ClientSupplyQuantityUsed", GetType(Decimal))
            ' No default value is set, so a new row leaves ClientSupplyIsReturn as DBNull rather
            ' than False.
            Me.Columns.Add("ClientSupplyIsReturn", GetType(Boolean))
        End Sub
    End Class

    Public Class aClientSupplyRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            ' Only the base constructor runs; the row keeps no table reference because it has no
            ' typed properties.
            MyBase.New(rb)
        End Sub
    End Class
End Class
