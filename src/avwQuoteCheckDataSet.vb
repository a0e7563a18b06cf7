Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwQuoteCheck query, holding one aQuotes table: the ids of the quote lines
''' that match a check. The query adapter fills it and never writes it back, so the table has no key
''' and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwQuoteCheckDataSet
    Inherits DataSet

    Private tableaQuotes As aQuotesDataTable

    Public ReadOnly Property aQuotes() As aQuotesDataTable
        Get
            Return Me.tableaQuotes
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwQuoteCheckDataSet"
        Me.tableaQuotes = New aQuotesDataTable()
        Me.Tables.Add(Me.tableaQuotes)
    End Sub

    <Serializable()> Public Class aQuotesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aQuotes"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aQuotesRow
            Get
                Return CType(Me.Rows(index), aQuotesRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaQuotesRow() As aQuotesRow
            Return CType(Me.NewRow, aQuotesRow)
        End Function

        Public Sub AddaQuotesRow(ByVal row As aQuotesRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aQuotesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aQuotesRow)
        End Function

        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("QuoteID", GetType(System.Int64), "", MappingType.Element))
        End Sub
    End Class

    Public Class aQuotesRow
        Inherits DataRow
        Private tableaQuotes As aQuotesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaQuotes = CType(Me.Table, aQuotesDataTable)
        End Sub
    End Class
End Class
