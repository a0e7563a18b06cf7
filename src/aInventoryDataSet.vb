Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aInventory table, which aInventoryDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aInventoryDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in InitClass and never reassigned, so the aInventory property always returns the
    ''' same table object that sits in Tables.
    ''' </summary>
    Private tableaInventory As aInventoryDataTable

    Public ReadOnly Property aInventory() As aInventoryDataTable
        Get
            Return Me.tableaInventory
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        ' DataSetName becomes the root element name when the DataSet is written to or read from
        ' XML.
        Me.DataSetName = "aInventoryDataSet"
        Me.tableaInventory = New aInventoryDataTable()
        Me.Tables.Add(Me.tableaInventory)
    End Sub

    <Serializable()> _
    Public Class aInventoryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnInventoryID As DataColumn
        Private columnPartID As DataColumn
        Private columnLocationID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aInventory"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Counts every entry in Rows, so rows marked deleted but not yet accepted still add to the
        ''' total.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Looks up by position in Rows, not by key. An index outside 0 to Count - 1 throws, and a
        ''' deleted row's fields can't be read through the typed properties.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As aInventoryRow
            Get
                Return CType(Me.Rows(index), aInventoryRow)
            End Get
        End Property

        Public ReadOnly Property InventoryIDColumn() As DataColumn
            Get
                Return Me.columnInventoryID
            End Get
        End Property

        Public ReadOnly Property PartIDColumn() As DataColumn
            Get
                Return Me.columnPartID
            End Get
        End Property

        Public ReadOnly Property LocationIDColumn() As DataColumn
            Get
                Return Me.columnLocationID
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table walks its rows, deleted ones included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaInventoryRow() As aInventoryRow
            ' NewRow goes through NewRowFromBuilder, which is why this cast holds. The row stays
            ' detached and outside the table until it is passed to AddaInventoryRow.
            Return CType(Me.NewRow(), aInventoryRow)
        End Function

        Public Sub AddaInventoryRow(ByVal row As aInventoryRow)
            ' Throws if the row already belongs to a table or if its InventoryID clashes with one
            ' already present.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aInventoryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' Must name the same type that NewRowFromBuilder builds, so the base table and the
            ' typed rows agree.
            Return GetType(aInventoryRow)
        End Function

        Private Sub InitClass()
            ' Only InventoryID, PartID and LocationID are kept in fields with typed accessors. The
            ' other columns are read by name, for example row("InventoryHeatNo").
            Me.columnInventoryID = Me.Columns.Add("InventoryID", GetType(Long))
            Me.columnInventoryID.AllowDBNull = False
            Me.columnInventoryID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnInventoryID.AutoIncrement = True
            ' With seed and step both -1, three rows added one after another get -1, -2 and -3.
            ' The counter does not reuse a value after a row is deleted, so the next row gets -4.
            Me.columnInventoryID.AutoIncrementSeed = -1
            Me.columnInventoryID.AutoIncrementStep = -1
            Me.Columns.Add("InventoryQuantityOnHand", GetType(Decimal))
            Me.Columns.Add("InventoryOnOrder", GetType(Decimal))
            Me.Columns.Add("InventoryAssigned", GetType(Boolean))
            Me.Columns.Add("InventoryMinimumLevel", GetType(Decimal))
            Me.Columns.Add("InventoryMaximumLevel", GetType(Decimal))
            Me.Columns.Add("InventoryHeatNo", GetType(String))
            Me.Columns.Add("InventoryHeatCert", GetType(String))
            Me.Columns.Add("InventoryBatchNo", GetType(String))
            Me.columnPartID = Me.Columns.Add("PartID", GetType(Long))
            Me.columnLocationID = Me.Columns.Add("LocationID", GetType(Long))
            ' Making InventoryID the key lets Rows.Find locate a row by its ID. It also makes
            ' Rows.Add reject a second row with the same ID.
            Me.PrimaryKey = New DataColumn() {Me.columnInventoryID}
        End Sub
    End Class

    Public Class aInventoryRow
        Inherits DataRow

        ''' <summary>
        ''' Cached from the row's own table so each accessor reaches its column object directly
        ''' instead of looking it up by name.
        ''' </summary>
        Private tableaInventory As aInventoryDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaInventory = CType(Me.Table, aInventoryDataTable)
        End Sub

        Public Property InventoryID() As Long
            Get
                Return CType(Me(Me.tableaInventory.InventoryIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' If the row is in the table and another row already holds this value, the
                ' assignment throws because the column is unique.
                Me(Me.tableaInventory.InventoryIDColumn) = value
            End Set
        End Property

        Public Property PartID() As Long
            Get
                ' PartID and LocationID may hold DBNull, and reading either one while it does
                ' throws InvalidCastException, so check IsNull first.
                Return CType(Me(Me.tableaInventory.PartIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaInventory.PartIDColumn) = value
            End Set
        End Property

        Public Property LocationID() As Long
            Get
                Return CType(Me(Me.tableaInventory.LocationIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaInventory.LocationIDColumn) = value
            End Set
        End Property
    End Class
End Class
