Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwPartCheckNumber query, holding one aParts table: the ids of the parts
''' that match a part-number check. The query adapter fills it and never writes it back, so the
''' table has no key and every column allows DBNull.
''' </summary>
<Serializable()> _
Public Class avwPartCheckNumberDataSet
    Inherits DataSet

    Private tableaParts As aPartsDataTable

    Public ReadOnly Property aParts() As aPartsDataTable
        Get
            Return Me.tableaParts
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwPartCheckNumberDataSet"
        Me.tableaParts = New aPartsDataTable()
        Me.Tables.Add(Me.tableaParts)
    End Sub

    <Serializable()> Public Class aPartsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aParts"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aPartsRow
            Get
                Return CType(Me.Rows(index), aPartsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Function NewaPartsRow() As aPartsRow
            Return CType(Me.NewRow, aPartsRow)
        End Function

        Public Sub AddaPartsRow(ByVal row As aPartsRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aPartsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aPartsRow)
        End Function

        Private Sub InitClass()
            ' Column names and types follow what the adapter writes into each row.
            Me.Columns.Add(New DataColumn("PartID", GetType(System.Int64), "", MappingType.Element))
        End Sub
    End Class

    Public Class aPartsRow
        Inherits DataRow
        Private tableaParts As aPartsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaParts = CType(Me.Table, aPartsDataTable)
        End Sub
    End Class
End Class
