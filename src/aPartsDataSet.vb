Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aParts table, which aPartsDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aPartsDataSet
    Inherits DataSet

    ''' <summary>
    ''' The DataSet's only table. InitClass assigns it once, and the aParts property returns it.
    ''' </summary>
    Private tableaParts As aPartsDataTable

    Public ReadOnly Property aParts() As aPartsDataTable
        Get
            Return Me.tableaParts
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' aParts returns Nothing until InitClass creates the table and adds it to Tables.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aPartsDataSet"
        Me.tableaParts = New aPartsDataTable()
        Me.Tables.Add(Me.tableaParts)
    End Sub

    <Serializable()> _
    Public Class aPartsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnPartID As DataColumn
        ''' <summary>
        ''' Of the columns besides PartID, only PartCategoryID and MeasureUnitID are held in fields,
        ''' which gives them typed accessors. All other columns are reached by name.
        ''' </summary>
        Private columnPartCategoryID As DataColumn
        Private columnMeasureUnitID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aParts"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' The count includes Deleted rows that are still pending, so it can be larger than
                ' the number of active parts.
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aPartsRow
            Get
                ' Rows are always made by NewRowFromBuilder, so the cast holds. An index outside 0
                ' to Count - 1 throws from Rows.
                Return CType(Me.Rows(index), aPartsRow)
            End Get
        End Property

        Public ReadOnly Property PartIDColumn() As DataColumn
            Get
                Return Me.columnPartID
            End Get
        End Property

        Public ReadOnly Property PartCategoryIDColumn() As DataColumn
            Get
                Return Me.columnPartCategoryID
            End Get
        End Property

        Public ReadOnly Property MeasureUnitIDColumn() As DataColumn
            Get
                Return Me.columnMeasureUnitID
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table walks its rows, deleted ones included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaPartsRow() As aPartsRow
            ' The row comes back already typed because NewRow goes through NewRowFromBuilder. It
            ' is not part of the table until AddaPartsRow adds it.
            Return CType(Me.NewRow(), aPartsRow)
        End Function

        Public Sub AddaPartsRow(ByVal row As aPartsRow)
            ' PartID is Unique, so adding a row whose PartID is already present fails with
            ' ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aPartsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' This matches the row class created by NewRowFromBuilder, so typed row arrays built
            ' by the base table use aPartsRow.
            Return GetType(aPartsRow)
        End Function

        Private Sub InitClass()
            ' The column is kept in a field for PartIDColumn and aPartsRow.PartID.
            Me.columnPartID = Me.Columns.Add("PartID", GetType(Long))
            Me.columnPartID.AllowDBNull = False
            Me.columnPartID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnPartID.AutoIncrement = True
            ' For example, the first three parts created in memory get PartID -1, -2 and -3.
            Me.columnPartID.AutoIncrementSeed = -1
            Me.columnPartID.AutoIncrementStep = -1
            ' The columns from here to PartSupplierCardRecordID have no typed accessors, so code
            ' reads and writes them by the exact names given here.
            Me.Columns.Add("PartNumber", GetType(String))
            Me.Columns.Add("PartName", GetType(String))
            Me.Columns.Add("PartDescription", GetType(String))
            Me.Columns.Add("PartIsActive", GetType(Boolean))
            ' Prices and quantities use Decimal, so amounts keep exact decimal fractions without
            ' binary rounding.
            Me.Columns.Add("PartLastPurchasePrice", GetType(Decimal))
            Me.Columns.Add("PartLastPurchaseDate", GetType(Date))
            Me.Columns.Add("PartMYOBNumber", GetType(String))
            Me.Columns.Add("PartQuantityOnHand", GetType(Decimal))
            Me.Columns.Add("PartMainCategory", GetType(String))
            Me.Columns.Add("PartSubCategory1", GetType(String))
            Me.Columns.Add("PartSubCategory2", GetType(String))
            Me.Columns.Add("PartSubCategory3", GetType(String))
            Me.Columns.Add("PartSubCategory4", GetType(String))
            Me.Columns.Add("PartSubCategory5", GetType(String))
            Me.Columns.Add("PartBatchNumberRequired", GetType(Boolean))
            Me.Columns.Add("PartHeatCertRequired", GetType(Boolean))
            Me.Columns.Add("PartSupplierCardRecordID", GetType(Integer))
            ' Unlike PartID, PartCategoryID and MeasureUnitID keep the default AllowDBNull, so
            ' rows may hold DBNull in them.
            Me.columnPartCategoryID = Me.Columns.Add("PartCategoryID", GetType(Long))
            Me.columnMeasureUnitID = Me.Columns.Add("MeasureUnitID", GetType(Long))
            ' The key enables Rows.Find(partId) and also requires PartID to be non-null and
            ' unique.
            Me.PrimaryKey = New DataColumn() {Me.columnPartID}
        End Sub
    End Class

    Public Class aPartsRow
        Inherits DataRow

        Private tableaParts As aPartsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaParts = CType(Me.Table, aPartsDataTable)
        End Sub

        Public Property PartID() As Long
            Get
                ' PartID cannot be DBNull, so this cast to Long always has a value.
                Return CType(Me(Me.tableaParts.PartIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaParts.PartIDColumn) = value
            End Set
        End Property

        Public Property PartCategoryID() As Long
            Get
                ' The column accepts DBNull, and the cast to Long fails on a null cell, so callers
                ' should check IsNull(PartCategoryIDColumn) before reading.
                Return CType(Me(Me.tableaParts.PartCategoryIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaParts.PartCategoryIDColumn) = value
            End Set
        End Property

        Public Property MeasureUnitID() As Long
            Get
                ' The same rule as PartCategoryID applies: a DBNull here makes the cast fail, so
                ' test IsNull(MeasureUnitIDColumn) first.
                Return CType(Me(Me.tableaParts.MeasureUnitIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaParts.MeasureUnitIDColumn) = value
            End Set
        End Property
    End Class
End Class
