Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aEquipment component: the single aEquipment table, keyed by
''' EquipmentID.
''' </summary>
<Serializable()> _
Public Class aEquipmentDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in InitClass; aEquipment always returns this instance from Tables.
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
        Me.DataSetName = "aEquipmentDataSet"
        Me.Namespace = "http://www.tempuri.org/aEquipment"
        ' Tables.Add makes this set the table's owner; a DataTable can belong to only one DataSet.
        Me.tableaEquipment = New aEquipmentDataTable()
        Me.Tables.Add(Me.tableaEquipment)
    End Sub

    <Serializable()> _
    Public Class aEquipmentDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only the key column is kept in a field; code, description, IsActive and rate are reached
        ''' by name.
        ''' </summary>
        Private columnEquipmentID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aEquipment"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Rows.Count, so rows marked Deleted count until changes are accepted.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aEquipmentRow
            Get
                Return CType(Me.Rows(index), aEquipmentRow)
            End Get
        End Property

        Public ReadOnly Property EquipmentIDColumn() As DataColumn
            Get
                Return Me.columnEquipmentID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The new row is detached but already keyed: -1 for the first row made, -2 for the second.
        ''' </summary>
        Public Function NewaEquipmentRow() As aEquipmentRow
            Return CType(Me.NewRow(), aEquipmentRow)
        End Function

        ''' <summary>
        ''' Raises ConstraintException on a repeated EquipmentID and ArgumentException if the row is
        ''' already in a table.
        ''' </summary>
        Public Sub AddaEquipmentRow(ByVal row As aEquipmentRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Without this override rows would be plain DataRow and every typed cast in this file
        ''' would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aEquipmentRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aEquipmentRow)
        End Function

        Private Sub InitClass()
            Me.columnEquipmentID = Me.Columns.Add("EquipmentID", GetType(Long))
            Me.Columns.Add("EquipmentCode", GetType(String))
            Me.Columns.Add("EquipmentDescription", GetType(String))
            ' EquipmentIsActive and EquipmentRate carry no constraints and may be DBNull; no typed
            ' property reads them.
            Me.Columns.Add("EquipmentIsActive", GetType(Boolean))
            Me.Columns.Add("EquipmentRate", GetType(Decimal))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnEquipmentID.AllowDBNull = False
            Me.columnEquipmentID.Unique = True
            Me.columnEquipmentID.AutoIncrement = True
            Me.columnEquipmentID.AutoIncrementSeed = -1
            Me.columnEquipmentID.AutoIncrementStep = -1
            ' The primary key lets Rows.Find(id) find a row by EquipmentID.
            Me.PrimaryKey = New DataColumn() {Me.columnEquipmentID}
        End Sub
    End Class

    Public Class aEquipmentRow
        Inherits DataRow

        Private tableaEquipment As aEquipmentDataTable

        ''' <summary>
        ''' Friend, so only the table's row builder creates rows; callers go through
        ''' NewaEquipmentRow.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaEquipment = CType(Me.Table, aEquipmentDataTable)
        End Sub

        Public Property EquipmentID() As Long
            Get
                ' The key column never holds DBNull once the row is in the table, so this cast
                ' does not meet a null there.
                Return CType(Me(Me.tableaEquipment.EquipmentIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaEquipment.EquipmentIDColumn) = value
            End Set
        End Property
    End Class
End Class
