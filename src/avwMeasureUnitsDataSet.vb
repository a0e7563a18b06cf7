Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwMeasureUnits query: the single aMeasureUnits table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class avwMeasureUnitsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Assigned once in InitClass; aMeasureUnits returns this instance on every call.
    ''' </summary>
    Private tableaMeasureUnits As aMeasureUnitsDataTable

    Public ReadOnly Property aMeasureUnits() As aMeasureUnitsDataTable
        Get
            Return Me.tableaMeasureUnits
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwMeasureUnitsDataSet"
        ' XML namespace for this set when it is written or read as XML.
        Me.Namespace = "http://www.tempuri.org/avwMeasureUnits"
        Me.tableaMeasureUnits = New aMeasureUnitsDataTable()
        Me.Tables.Add(Me.tableaMeasureUnits)
    End Sub

    <Serializable()> _
    Public Class aMeasureUnitsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aMeasureUnits"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts every entry in Rows, so loaded rows marked Deleted are counted until
                ' AcceptChanges.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aMeasureUnitsRow
            Get
                ' Each row comes from NewRowFromBuilder, which is why the cast succeeds; an index
                ' of Count or more throws.
                Return CType(Me.Rows(index), aMeasureUnitsRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaMeasureUnitsRow() As aMeasureUnitsRow
            ' The row returned is detached and holds DBNull in both columns until they are set.
            Return CType(Me.NewRow(), aMeasureUnitsRow)
        End Function

        Public Sub AddaMeasureUnitsRow(ByVal row As aMeasureUnitsRow)
            ' A row of another table, or one already in this one, makes Rows.Add raise an
            ' ArgumentException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' The base table calls this for every row it creates, including rows an adapter fill
            ' loads.
            Return New aMeasureUnitsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aMeasureUnitsRow)
        End Function

        Private Sub InitClass()
            ' There is no key or unique constraint, so duplicate MeasureUnitID values are all
            ' kept.
            Me.Columns.Add("MeasureUnitID", GetType(Long))
            Me.Columns.Add("MeasureUnitDescription", GetType(String))
        End Sub
    End Class

    Public Class aMeasureUnitsRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class
