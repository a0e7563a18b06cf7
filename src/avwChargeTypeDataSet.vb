Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the avwChargeType query: the single aChargeType table, holding the
''' columns its adapter loads. The table has no key.
''' </summary>
<Serializable()> _
Public Class avwChargeTypeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds charge-type data in memory. The DataSet constructor creates one aChargeTypeDataTable,
    ''' whose constructor adds five columns, and NewRowFromBuilder makes each of its rows an
    ''' aChargeTypeRow. The row class adds no properties, so values are read by column name, for
    ''' example row("ChargeTypeRate").
    ''' </summary>
    Private tableaChargeType As aChargeTypeDataTable

    Public ReadOnly Property aChargeType() As aChargeTypeDataTable
        Get
            Return Me.tableaChargeType
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "avwChargeTypeDataSet"
        Me.Namespace = "http://www.tempuri.org/avwChargeType"
        Me.tableaChargeType = New aChargeTypeDataTable()
        Me.Tables.Add(Me.tableaChargeType)
    End Sub

    <Serializable()> _
    Public Class aChargeTypeDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Public Sub New()
            MyBase.New()
            Me.TableName = "aChargeType"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' With no key, duplicate rows are allowed, and all of them count.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aChargeTypeRow
            Get
                ' Out-of-range indexes raise IndexOutOfRangeException.
                Return CType(Me.Rows(index), aChargeTypeRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaChargeTypeRow() As aChargeTypeRow
            Return CType(Me.NewRow(), aChargeTypeRow)
        End Function

        Public Sub AddaChargeTypeRow(ByVal row As aChargeTypeRow)
            ' No column is unique or keyed, so Rows.Add accepts a ChargeTypeID that repeats
            ' another row's. Rows.Find raises MissingPrimaryKeyException on this table.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aChargeTypeRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aChargeTypeRow)
        End Function

        Private Sub InitClass()
            ' ChargeTypeID is a plain Long column here, not auto-numbered, and it may hold DBNull.
            Me.Columns.Add("ChargeTypeID", GetType(Long))
            Me.Columns.Add("ChargeTypeDescription", GetType(String))
            Me.Columns.Add("ChargeTypeRate", GetType(Decimal))
            ' Both rate columns are Decimal, so values such as 85.50 are held exactly.
            Me.Columns.Add("ChargeTypeHyRate", GetType(Decimal))
            Me.Columns.Add("ChargeTypeCategory", GetType(String))
        End Sub
    End Class

    Public Class aChargeTypeRow
        Inherits DataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            ' Only the base constructor runs; no table reference is cached because the row has no
            ' typed properties.
            MyBase.New(rb)
        End Sub
    End Class
End Class
