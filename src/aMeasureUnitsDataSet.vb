Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aMeasureUnits component: the single aMeasureUnits table, keyed by
''' MeasureUnitID.
''' </summary>
<Serializable()> _
Public Class aMeasureUnitsDataSet
    Inherits DataSet

    ''' <summary>
    ''' The single table instance, created in InitClass and added to Tables. The aMeasureUnits
    ''' property returns this same object on every read.
    ''' </summary>
    Private tableaMeasureUnits As aMeasureUnitsDataTable

    Public ReadOnly Property aMeasureUnits() As aMeasureUnitsDataTable
        Get
            Return Me.tableaMeasureUnits
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' InitClass has to run here, before any caller reads aMeasureUnits, or the property would
        ' return Nothing.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aMeasureUnitsDataSet"
        Me.Namespace = "http://www.tempuri.org/aMeasureUnits"
        Me.tableaMeasureUnits = New aMeasureUnitsDataTable()
        Me.Tables.Add(Me.tableaMeasureUnits)
    End Sub

    <Serializable()> _
    Public Class aMeasureUnitsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnMeasureUnitID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aMeasureUnits"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Rows still holds rows marked Deleted until AcceptChanges, so they are included
                ' in this count.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aMeasureUnitsRow
            Get
                ' The cast succeeds because NewRowFromBuilder makes every row of this table an
                ' aMeasureUnitsRow. An index outside 0 to Count - 1 throws.
                Return CType(Me.Rows(index), aMeasureUnitsRow)
            End Get
        End Property

        Public ReadOnly Property MeasureUnitIDColumn() As DataColumn
            Get
                Return Me.columnMeasureUnitID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaMeasureUnitsRow() As aMeasureUnitsRow
            ' NewRow takes the next key from the counter at once, so successive calls give -1, -2,
            ' -3, even for rows that are never added.
            Return CType(Me.NewRow(), aMeasureUnitsRow)
        End Function

        Public Sub AddaMeasureUnitsRow(ByVal row As aMeasureUnitsRow)
            ' Rows.Add throws a ConstraintException when MeasureUnitID repeats a key already in
            ' the table, because the column is unique and is the primary key.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' DataTable calls this each time it builds a row, so rows made by NewRow, Load or
            ' Merge are all aMeasureUnitsRow.
            Return New aMeasureUnitsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aMeasureUnitsRow)
        End Function

        Private Sub InitClass()
            ' Columns.Add returns the new column, and it is kept for MeasureUnitIDColumn.
            ' MeasureUnitID takes ordinal 0 and MeasureUnitDescription ordinal 1.
            Me.columnMeasureUnitID = Me.Columns.Add("MeasureUnitID", GetType(Long))
            Me.Columns.Add("MeasureUnitDescription", GetType(String))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnMeasureUnitID.AllowDBNull = False
            Me.columnMeasureUnitID.Unique = True
            Me.columnMeasureUnitID.AutoIncrement = True
            Me.columnMeasureUnitID.AutoIncrementSeed = -1
            Me.columnMeasureUnitID.AutoIncrementStep = -1
            ' Making the column the primary key lets Rows.Find locate a row by MeasureUnitID.
            Me.PrimaryKey = New DataColumn() {Me.columnMeasureUnitID}
        End Sub
    End Class

    Public Class aMeasureUnitsRow
        Inherits DataRow

        Private tableaMeasureUnits As aMeasureUnitsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Cached once, so the accessors reach the column without casting Table on every
            ' access.
            Me.tableaMeasureUnits = CType(Me.Table, aMeasureUnitsDataTable)
        End Sub

        Public Property MeasureUnitID() As Long
            Get
                ' Reading fails once the row is Deleted, because its current version is gone.
                Return CType(Me(Me.tableaMeasureUnits.MeasureUnitIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Giving a row in the table a key that another row already holds throws a
                ' ConstraintException.
                Me(Me.tableaMeasureUnits.MeasureUnitIDColumn) = value
            End Set
        End Property
    End Class
End Class
