Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwEquipment query: the single aEquipment table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class avwEquipmentDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once in InitClass; the aEquipment property hands out this same instance every time.
    ''' </summary>
    Private tableaEquipment As aEquipmentDataTable

    Public ReadOnly Property aEquipment() As aEquipmentDataTable
        Get
            Return Me.tableaEquipment
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwEquipmentDataSet"
        ' Sets the XML namespace used when the set is written or read as XML.
        Me.Namespace = "http://www.tempuri.org/avwEquipment"
        Me.tableaEquipment = New aEquipmentDataTable()
        Me.Tables.Add(Me.tableaEquipment)
    End Sub

    <Serializable()> _
    Public Class aEquipmentDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aEquipment"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Counts every entry in Rows, so loaded rows marked Deleted stay counted until
        ''' AcceptChanges.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aEquipmentRow
            Get
                ' Every row here is built by NewRowFromBuilder, which is why the cast to
                ' aEquipmentRow succeeds; an index out of range throws.
                Return CType(Me.Rows(index), aEquipmentRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaEquipmentRow() As aEquipmentRow
            ' NewRow goes through NewRowFromBuilder; the new row is detached and all its columns
            ' are DBNull until set.
            Return CType(Me.NewRow(), aEquipmentRow)
        End Function

        Public Sub AddaEquipmentRow(ByVal row As aEquipmentRow)
            ' Rows.Add rejects a row that belongs to another table or is already here with an
            ' ArgumentException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aEquipmentRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aEquipmentRow)
        End Function

        Private Sub InitClass()
            ' This overload leaves AllowDBNull on, so any of these columns may be DBNull, and
            ' duplicate rows are accepted.
            Me.Columns.Add("EquipmentID", GetType(Long))
            Me.Columns.Add("EquipmentCode", GetType(String))
            Me.Columns.Add("EquipmentDescription", GetType(String))
            ' Decimal keeps a rate such as 12.35 exact, where Double would not.
            Me.Columns.Add("EquipmentRate", GetType(Decimal))
            Me.Columns.Add("EquipmentIsActive", GetType(Boolean))
        End Sub
    End Class

    Public Class aEquipmentRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
