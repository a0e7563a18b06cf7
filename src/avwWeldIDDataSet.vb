Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the avwWeldID query: one table aWelds, filled by avwWeldIDDataAdapter.
'''</summary>
<Serializable()> _
Public Class avwWeldIDDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in InitClass and also added to Tables, so the aWelds property and
    ''' Tables("aWelds") reach the same table object.
    ''' </summary>
    Private tableaWelds As aWeldsDataTable

    Public ReadOnly Property aWelds() As aWeldsDataTable
        Get
            Return Me.tableaWelds
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwWeldIDDataSet"
        Me.tableaWelds = New aWeldsDataTable()
        Me.Tables.Add(Me.tableaWelds)
    End Sub

    <Serializable()> _
    Public Class aWeldsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aWelds"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aWeldsRow
            Get
                ' The cast holds for rows this table creates, since NewRowFromBuilder builds every
                ' such row as aWeldsRow; an index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), aWeldsRow)
            End Get
        End Property

        ''' <summary>
        ''' Enumerates the DataRowCollection, so For Each over the table yields the same row objects
        ''' as Item, but typed as Object.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' NewRow returns a detached row with this table's columns; it joins the table only when
        ''' passed to AddaWeldsRow.
        ''' </summary>
        Public Function NewaWeldsRow() As aWeldsRow
            Return CType(Me.NewRow, aWeldsRow)
        End Function

        Public Sub AddaWeldsRow(ByVal row As aWeldsRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow calls this override to build each row, which is why Item can cast to aWeldsRow;
        ''' GetRowType must name the same type.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aWeldsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWeldsRow)
        End Function

        Private Sub InitClass()
            ' A query result: no primary key, and every column allows DBNull.
            Me.Columns.Add(New DataColumn("WeldID", GetType(System.Int64)))
            ' The order of adding sets the ordinals: WeldID is column 0 and WeldNumber is column
            ' 1.
            Me.Columns.Add(New DataColumn("WeldNumber", GetType(System.String)))
        End Sub

    End Class

    Public Class aWeldsRow
        Inherits DataRow
        Private tableaWelds As aWeldsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaWelds = CType(Me.Table, aWeldsDataTable)
        End Sub

    End Class

End Class
