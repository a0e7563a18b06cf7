Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwMaterials query: the single aMaterials table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class avwMaterialsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Built in InitClass and never reassigned; aMaterials returns it.
    ''' </summary>
    Private tableaMaterials As aMaterialsDataTable

    Public ReadOnly Property aMaterials() As aMaterialsDataTable
        Get
            Return Me.tableaMaterials
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwMaterialsDataSet"
        ' XML namespace the set uses when written to or read from XML.
        Me.Namespace = "http://www.tempuri.org/avwMaterials"
        Me.tableaMaterials = New aMaterialsDataTable()
        Me.Tables.Add(Me.tableaMaterials)
    End Sub

    <Serializable()> _
    Public Class aMaterialsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aMaterials"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts all of Rows: loaded rows that are marked Deleted stay counted until
                ' AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aMaterialsRow
            Get
                ' The cast holds because the table builds its rows through NewRowFromBuilder;
                ' Item(Count) throws.
                Return CType(Me.Rows(index), aMaterialsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaMaterialsRow() As aMaterialsRow
            ' NewRow returns an aMaterialsRow built by NewRowFromBuilder, detached, with both
            ' columns DBNull.
            Return CType(Me.NewRow(), aMaterialsRow)
        End Function

        Public Sub AddaMaterialsRow(ByVal row As aMaterialsRow)
            ' Rows.Add accepts only a detached row made by this table; otherwise it raises an
            ' ArgumentException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aMaterialsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Used by the base table to type the row arrays it returns, such as from Select.
            Return GetType(aMaterialsRow)
        End Function

        Private Sub InitClass()
            ' This Add overload keeps AllowDBNull on, so MaterialID may be DBNull and may repeat.
            Me.Columns.Add("MaterialID", GetType(Long))
            Me.Columns.Add("MaterialDescription", GetType(String))
        End Sub
    End Class

    Public Class aMaterialsRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
