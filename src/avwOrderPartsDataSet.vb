Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwOrderParts query, holding one aOrderParts table: the parts on orders,
''' with part number, description and quantities. The query adapter fills it and never writes it
''' back, so the table has no key and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwOrderPartsDataSet
    Inherits DataSet

    ''' <summary>
    ''' The DataSet's only table. It is created once in InitClass and then returned unchanged by the
    ''' aOrderParts property, so every reader and the adapter see the same rows.
    ''' </summary>
    Private tableaOrderParts As aOrderPartsDataTable

    Public ReadOnly Property aOrderParts() As aOrderPartsDataTable
        Get
            Return Me.tableaOrderParts
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass runs between BeginInit and EndInit, so the table is built and registered as
        ' part of initialising the DataSet.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwOrderPartsDataSet"
        Me.tableaOrderParts = New aOrderPartsDataTable()
        ' After this step the table is reachable both as aOrderParts and as Tables("aOrderParts").
        Me.Tables.Add(Me.tableaOrderParts)
    End Sub

    <Serializable()> Public Class aOrderPartsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aOrderParts"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Counts every row in Rows, including rows marked deleted that have not yet been accepted.
        ''' The attribute hides the property from designers.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aOrderPartsRow
            Get
                ' Safe to cast because NewRowFromBuilder produces only aOrderPartsRow instances.
                ' Indexes run from 0 to Count - 1, and anything else throws.
                Return CType(Me.Rows(index), aOrderPartsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Walks Rows, so each item can be taken as an aOrderPartsRow.
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaOrderPartsRow() As aOrderPartsRow
            ' The row comes back detached, with every column holding DBNull. It only joins the
            ' table when it is passed to AddaOrderPartsRow.
            Return CType(Me.NewRow, aOrderPartsRow)
        End Function

        Public Sub AddaOrderPartsRow(ByVal row As aOrderPartsRow)
            ' Throws on Nothing, on a row that is already attached, and on a row created by a
            ' different table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Both NewRow and loading create rows here, so every row of the table is an
            ' aOrderPartsRow.
            Return New aOrderPartsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Gives DataTable the typed row class for the row arrays it creates.
            Return GetType(aOrderPartsRow)
        End Function

        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("OrderPartID", GetType(System.Int64), "", MappingType.Element))
            ' Columns get ordinals in the order they are added, from OrderPartID at 0 to
            ' OrderPartBackOrderQuantity at 7. The three quantity columns are Decimal, so a
            ' quantity such as 2.5 is held exactly.
            Me.Columns.Add(New DataColumn("PartDescription", GetType(System.String), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("PartNumber", GetType(System.String), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("OrderPartQuantity", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("OrderID", GetType(System.Int64), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("PartID", GetType(System.Int64), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("OrderPartReceiveQuantity", GetType(System.Decimal), "", MappingType.Element))
            Me.Columns.Add(New DataColumn("OrderPartBackOrderQuantity", GetType(System.Decimal), "", MappingType.Element))
        End Sub
    End Class

    Public Class aOrderPartsRow
        Inherits DataRow
        Private tableaOrderParts As aOrderPartsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Keeps a typed reference to the table that built this row.
            Me.tableaOrderParts = CType(Me.Table, aOrderPartsDataTable)
        End Sub
    End Class
End Class
