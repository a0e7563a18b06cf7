Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet holding the single aPartCategories table, which aPartCategoriesDataAdapter
''' fills and updates.
''' </summary>
<Serializable()> _
Public Class aPartCategoriesDataSet
    Inherits DataSet

    ''' <summary>
    ''' The DataSet's single table. InitClass creates it once, and aPartCategories hands out that
    ''' same reference.
    ''' </summary>
    Private tableaPartCategories As aPartCategoriesDataTable

    Public ReadOnly Property aPartCategories() As aPartCategoriesDataTable
        Get
            Return Me.tableaPartCategories
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' aPartCategories stays Nothing until InitClass has built the table and registered it in
        ' Tables, so InitClass must run in the constructor.
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aPartCategoriesDataSet"
        Me.tableaPartCategories = New aPartCategoriesDataTable()
        Me.Tables.Add(Me.tableaPartCategories)
    End Sub

    <Serializable()> _
    Public Class aPartCategoriesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnPartCategoryID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aPartCategories"
            Me.InitClass()
        End Sub

        ''' <summary>
        ''' Rows.Count includes rows that are marked Deleted but not yet accepted, so it can exceed
        ''' the number of visible categories.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aPartCategoriesRow
            Get
                ' Every row comes from NewRowFromBuilder, which makes the cast to
                ' aPartCategoriesRow valid. Indexes below 0 or at or beyond Count throw.
                Return CType(Me.Rows(index), aPartCategoriesRow)
            End Get
        End Property

        Public ReadOnly Property PartCategoryIDColumn() As DataColumn
            Get
                Return Me.columnPartCategoryID
            End Get
        End Property

        ''' <summary>
        ''' For Each over the table walks its rows, deleted ones included.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaPartCategoriesRow() As aPartCategoriesRow
            ' NewRow calls the NewRowFromBuilder override, so the row is already typed. It remains
            ' detached until AddaPartCategoriesRow puts it into Rows.
            Return CType(Me.NewRow(), aPartCategoriesRow)
        End Function

        Public Sub AddaPartCategoriesRow(ByVal row As aPartCategoriesRow)
            ' A duplicate PartCategoryID breaks the Unique constraint, and Rows.Add rejects the
            ' row with ConstraintException.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aPartCategoriesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aPartCategoriesRow)
        End Function

        Private Sub InitClass()
            ' The returned column is stored so that PartCategoryIDColumn and the typed row
            ' property can use it directly.
            Me.columnPartCategoryID = Me.Columns.Add("PartCategoryID", GetType(Long))
            Me.columnPartCategoryID.AllowDBNull = False
            Me.columnPartCategoryID.Unique = True
            ' The database assigns the key on insert, so rows made here count down from -1
            ' until the adapter writes the identity back.
            Me.columnPartCategoryID.AutoIncrement = True
            ' For example, two categories created in memory get PartCategoryID -1 and then -2.
            Me.columnPartCategoryID.AutoIncrementSeed = -1
            Me.columnPartCategoryID.AutoIncrementStep = -1
            ' PartCategoryDescription has no field or typed accessor. Code reads and writes it by
            ' name through the row indexer.
            Me.Columns.Add("PartCategoryDescription", GetType(String))
            ' Making PartCategoryID the primary key lets Rows.Find(id) look up a category by its
            ' ID.
            Me.PrimaryKey = New DataColumn() {Me.columnPartCategoryID}
        End Sub
    End Class

    Public Class aPartCategoriesRow
        Inherits DataRow

        Private tableaPartCategories As aPartCategoriesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The base constructor has already bound the row to its table, and this cast succeeds
            ' because only this table's NewRowFromBuilder calls this Friend constructor.
            Me.tableaPartCategories = CType(Me.Table, aPartCategoriesDataTable)
        End Sub

        Public Property PartCategoryID() As Long
            Get
                ' DBNull is not allowed in this column, so the cast to Long never meets a null
                ' cell.
                Return CType(Me(Me.tableaPartCategories.PartCategoryIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaPartCategories.PartCategoryIDColumn) = value
            End Set
        End Property
    End Class
End Class
