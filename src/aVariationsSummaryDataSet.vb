Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aVariationsSummary table, filled and saved by aVariationsSummaryDataAdapter.
'''VariationSummaryID is the key; new rows get negative IDs until the insert reads back the real one.
'''</summary>
<Serializable()> _
Public Class aVariationsSummaryDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds the one table that InitClass creates; the aVariationsSummary property returns this
    ''' same instance, so rows added through it belong to this DataSet.
    ''' </summary>
    Private tableaVariationsSummary As aVariationsSummaryDataTable

    Public ReadOnly Property aVariationsSummary() As aVariationsSummaryDataTable
        Get
            Return Me.tableaVariationsSummary
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs between BeginInit and EndInit, so the table is created and added while the
    ''' DataSet is still initializing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aVariationsSummaryDataSet"
        Me.tableaVariationsSummary = New aVariationsSummaryDataTable()
        Me.Tables.Add(Me.tableaVariationsSummary)
    End Sub

    ''' <summary>
    ''' Rows are created only through NewRowFromBuilder, so each entry in Rows is an
    ''' aVariationsSummaryRow; GetEnumerator hands back the Rows enumerator, so For Each sees rows
    ''' in collection order.
    ''' </summary>
    <Serializable()> _
    Public Class aVariationsSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnVariationSummaryID As DataColumn
        Private columnJobID As DataColumn
        Private columnChargeTypeID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aVariationsSummary"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds for any row of this table; an index outside 0 to Count minus 1 throws
        ''' from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aVariationsSummaryRow
            Get
                Return CType(Me.Rows(index), aVariationsSummaryRow)
            End Get
        End Property

        Public ReadOnly Property VariationSummaryIDColumn() As DataColumn
            Get
                Return Me.columnVariationSummaryID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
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
        ''' The new row already carries its generated VariationSummaryID but is detached until
        ''' AddaVariationsSummaryRow adds it; in a fresh table the first two calls give -1 and -2.
        ''' </summary>
        Public Function NewaVariationsSummaryRow() As aVariationsSummaryRow
            Return CType(Me.NewRow(), aVariationsSummaryRow)
        End Function

        ''' <summary>
        ''' Adding a row with a VariationSummaryID that is already present throws a
        ''' ConstraintException from the Unique and primary-key rules.
        ''' </summary>
        Public Sub AddaVariationsSummaryRow(ByVal row As aVariationsSummaryRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aVariationsSummaryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aVariationsSummaryRow)
        End Function

        ''' <summary>
        ''' Column order sets ordinals: VariationSummaryID at 0, the seven Decimal columns at 1 to
        ''' 7, JobID at 8 and ChargeTypeID at 9. Those seven columns have no field or typed
        ''' property, and VariationSummaryNumber is Decimal here rather than Integer as in
        ''' aVariations, so read it as Decimal by name.
        ''' </summary>
        Private Sub InitClass()
            Me.columnVariationSummaryID = New DataColumn("VariationSummaryID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnVariationSummaryID.AllowDBNull = False
            Me.columnVariationSummaryID.Unique = True
            Me.columnVariationSummaryID.AutoIncrement = True
            ' Seed -1 with step -1 makes the generated keys -1, -2, -3, and so on.
            Me.columnVariationSummaryID.AutoIncrementSeed = -1
            Me.columnVariationSummaryID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnVariationSummaryID)
            Me.Columns.Add(New DataColumn("VariationSummaryCharge", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationSummaryQuantity", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationSummaryQuoted", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationSummaryVariance", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationSummaryTotal", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationSummaryVarianceTotal", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationSummaryNumber", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.columnJobID = New DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnJobID)
            Me.columnChargeTypeID = New DataColumn("ChargeTypeID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnChargeTypeID)
            ' As the primary key, VariationSummaryID lets Rows.Find fetch a row by ID, as
            ' Rows.Find(-1L) for the first new row.
            Me.PrimaryKey = New DataColumn() {Me.columnVariationSummaryID}
        End Sub

    End Class

    Public Class aVariationsSummaryRow
        Inherits DataRow

        Private tableaVariationsSummary As aVariationsSummaryDataTable

        ''' <summary>
        ''' Friend keeps direct construction within this assembly, so outside it rows come through
        ''' the table's builder; the owning table is cached so the properties read column objects
        ''' rather than looking columns up by name.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaVariationsSummary = CType(Me.Table, aVariationsSummaryDataTable)
        End Sub

        Public Property VariationSummaryID() As Long
            Get
                Return CType(Me(Me.tableaVariationsSummary.VariationSummaryIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Giving a row an ID that another row of the table already holds throws a
                ' ConstraintException, and on a saved row it changes the row's key.
                Me(Me.tableaVariationsSummary.VariationSummaryIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' JobID and ChargeTypeID allow DBNull, and the CType in these getters throws
        ''' InvalidCastException on DBNull, so check IsNull on the column before reading.
        ''' </summary>
        Public Property JobID() As Long
            Get
                Return CType(Me(Me.tableaVariationsSummary.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaVariationsSummary.JobIDColumn) = value
            End Set
        End Property

        Public Property ChargeTypeID() As Long
            Get
                Return CType(Me(Me.tableaVariationsSummary.ChargeTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Any Long is accepted here: nothing in this DataSet checks the value against
                ' another table.
                Me(Me.tableaVariationsSummary.ChargeTypeIDColumn) = value
            End Set
        End Property

    End Class

End Class
