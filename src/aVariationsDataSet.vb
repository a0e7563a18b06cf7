Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aVariations table, filled and saved by aVariationsDataAdapter. VariationID is
'''the key; new rows get negative IDs until the insert reads back the real one.
'''</summary>
<Serializable()> _
Public Class aVariationsDataSet
    Inherits DataSet

    Private tableaVariations As aVariationsDataTable

    Public ReadOnly Property aVariations() As aVariationsDataTable
        Get
            Return Me.tableaVariations
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket InitClass, so the DataSet is in its initializing state while
    ''' its one table is built and added.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The name set here and the name aVariations that the table's constructor gives it are the
    ''' names used when the DataSet is written as XML.
    ''' </summary>
    Private Sub InitClass()
        Me.DataSetName = "aVariationsDataSet"
        Me.tableaVariations = New aVariationsDataTable()
        Me.Tables.Add(Me.tableaVariations)
    End Sub

    ''' <summary>
    ''' Every row this table creates comes from NewRowFromBuilder, so each member of Rows is an
    ''' aVariationsRow, and a For Each over the table walks Rows in their current order.
    ''' </summary>
    <Serializable()> _
    Public Class aVariationsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnVariationID As DataColumn
        Private columnVariationNumber As DataColumn
        Private columnChargeTypeID As DataColumn
        Private columnJobID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aVariations"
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
        ''' The cast holds for any row of this table; an index below zero or at or beyond Count
        ''' throws from the Rows collection.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aVariationsRow
            Get
                Return CType(Me.Rows(index), aVariationsRow)
            End Get
        End Property

        Public ReadOnly Property VariationIDColumn() As DataColumn
            Get
                Return Me.columnVariationID
            End Get
        End Property

        Public ReadOnly Property VariationNumberColumn() As DataColumn
            Get
                Return Me.columnVariationNumber
            End Get
        End Property

        Public ReadOnly Property ChargeTypeIDColumn() As DataColumn
            Get
                Return Me.columnChargeTypeID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder and fills VariationID from the auto-increment
        ''' straight away, but the row stays detached until AddaVariationsRow; in a fresh table
        ''' three calls give -1, -2 and -3.
        ''' </summary>
        Public Function NewaVariationsRow() As aVariationsRow
            Return CType(Me.NewRow(), aVariationsRow)
        End Function

        ''' <summary>
        ''' A row whose VariationID another row already holds throws a ConstraintException here,
        ''' because the column is both Unique and the primary key.
        ''' </summary>
        Public Sub AddaVariationsRow(ByVal row As aVariationsRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aVariationsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aVariationsRow)
        End Function

        ''' <summary>
        ''' Columns are added in this order, which fixes their ordinals: VariationID at 0,
        ''' ChargeTypeID at 6 and JobID at 7. Only four columns keep a field and a typed property;
        ''' VariationDate, VariationDescription, VariationQuantity and VariationName are reached by
        ''' name, as row("VariationDate").
        ''' </summary>
        Private Sub InitClass()
            Me.columnVariationID = New DataColumn("VariationID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnVariationID.AllowDBNull = False
            Me.columnVariationID.Unique = True
            Me.columnVariationID.AutoIncrement = True
            ' With seed -1 and step -1, the generated IDs run -1, -2, -3, and so on.
            Me.columnVariationID.AutoIncrementSeed = -1
            Me.columnVariationID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnVariationID)
            Me.columnVariationNumber = New DataColumn("VariationNumber", GetType(Integer), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnVariationNumber)
            Me.Columns.Add(New DataColumn("VariationDate", GetType(Date), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationDescription", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationQuantity", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("VariationName", GetType(String), "", System.Data.MappingType.Element))
            Me.columnChargeTypeID = New DataColumn("ChargeTypeID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnChargeTypeID)
            Me.columnJobID = New DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnJobID)
            ' As the primary key, VariationID lets Rows.Find locate a row by ID, as Rows.Find(-2L)
            ' for the second new row.
            Me.PrimaryKey = New DataColumn() {Me.columnVariationID}
        End Sub

    End Class

    Public Class aVariationsRow
        Inherits DataRow

        Private tableaVariations As aVariationsDataTable

        ''' <summary>
        ''' Friend limits direct construction to this assembly, so outside it rows come only through
        ''' NewRowFromBuilder. The owning table is cached once, which lets each property reach its
        ''' column object without a lookup by name.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaVariations = CType(Me.Table, aVariationsDataTable)
        End Sub

        Public Property VariationID() As Long
            Get
                Return CType(Me(Me.tableaVariations.VariationIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Setting an ID that another row already holds throws a ConstraintException, and
                ' on a saved row this changes the row's key.
                Me(Me.tableaVariations.VariationIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Every column but VariationID allows DBNull, and these getters' CType throws
        ''' InvalidCastException on a DBNull value, so test IsNull with the column first.
        ''' </summary>
        Public Property VariationNumber() As Integer
            Get
                Return CType(Me(Me.tableaVariations.VariationNumberColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.tableaVariations.VariationNumberColumn) = value
            End Set
        End Property

        Public Property ChargeTypeID() As Long
            Get
                Return CType(Me(Me.tableaVariations.ChargeTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaVariations.ChargeTypeIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                Return CType(Me(Me.tableaVariations.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaVariations.JobIDColumn) = value
            End Set
        End Property

    End Class

End Class
