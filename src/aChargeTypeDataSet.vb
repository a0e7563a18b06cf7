Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aChargeType component: the single aChargeType table, keyed by
''' ChargeTypeID.
''' </summary>
<Serializable()> _
Public Class aChargeTypeDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in InitClass and never replaced, so aChargeType always returns the same table
    ''' that sits in Tables.
    ''' </summary>
    Private tableaChargeType As aChargeTypeDataTable

    Public ReadOnly Property aChargeType() As aChargeTypeDataTable
        Get
            Return Me.tableaChargeType
        End Get
    End Property

    ''' <summary>
    ''' The table exists from construction on, so aChargeType is never Nothing on a set made with
    ''' New.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aChargeTypeDataSet"
        ' Used as the XML namespace when the set is written or read as XML.
        Me.Namespace = "http://www.tempuri.org/aChargeType"
        Me.tableaChargeType = New aChargeTypeDataTable()
        Me.Tables.Add(Me.tableaChargeType)
    End Sub

    <Serializable()> _
    Public Class aChargeTypeDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only the key column is held in a field; the other six are reached by name through
        ''' Columns.
        ''' </summary>
        Private columnChargeTypeID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aChargeType"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' This is Rows.Count, so rows marked Deleted still count until changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder makes every row an aChargeTypeRow; an index
        ''' outside 0 to Count - 1 throws.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aChargeTypeRow
            Get
                Return CType(Me.Rows(index), aChargeTypeRow)
            End Get
        End Property

        Public ReadOnly Property ChargeTypeIDColumn() As DataColumn
            Get
                Return Me.columnChargeTypeID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' NewRow assigns the next key at once: the first row made gets -1 and the second -2, even
        ''' if neither is added.
        ''' </summary>
        Public Function NewaChargeTypeRow() As aChargeTypeRow
            Return CType(Me.NewRow(), aChargeTypeRow)
        End Function

        ''' <summary>
        ''' Throws if the row's key is already in the table or the row already belongs to a table.
        ''' </summary>
        Public Sub AddaChargeTypeRow(ByVal row As aChargeTypeRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' DataTable calls this for every row it makes; without it rows would be plain DataRow and
        ''' the casts in Item and NewaChargeTypeRow would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aChargeTypeRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aChargeTypeRow)
        End Function

        Private Sub InitClass()
            Me.columnChargeTypeID = Me.Columns.Add("ChargeTypeID", GetType(Long))
            Me.Columns.Add("ChargeTypeDescription", GetType(String))
            Me.Columns.Add("ChargeTypeRate", GetType(Decimal))
            Me.Columns.Add("ChargeTypeHyRate", GetType(Decimal))
            Me.Columns.Add("ChargeTypeGroup", GetType(String))
            Me.Columns.Add("ChargeTypeOrder", GetType(Integer))
            Me.Columns.Add("ChargeTypeCategory", GetType(String))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnChargeTypeID.AllowDBNull = False
            Me.columnChargeTypeID.Unique = True
            Me.columnChargeTypeID.AutoIncrement = True
            Me.columnChargeTypeID.AutoIncrementSeed = -1
            Me.columnChargeTypeID.AutoIncrementStep = -1
            ' Setting PrimaryKey also lets Rows.Find look a row up by ChargeTypeID.
            Me.PrimaryKey = New DataColumn() {Me.columnChargeTypeID}
        End Sub
    End Class

    Public Class aChargeTypeRow
        Inherits DataRow

        Private tableaChargeType As aChargeTypeDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaChargeType = CType(Me.Table, aChargeTypeDataTable)
        End Sub

        Public Property ChargeTypeID() As Long
            Get
                ' The key cannot be DBNull once the row is in the table, so this cast does not
                ' meet a null there.
                Return CType(Me(Me.tableaChargeType.ChargeTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaChargeType.ChargeTypeIDColumn) = value
            End Set
        End Property
    End Class
End Class
