Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aHydroSummary table, filled and saved by aHydroSummaryDataAdapter.
'''HydroSummaryID is the key; new rows get negative IDs until the insert reads back the real one.
'''</summary>
<Serializable()> _
Public Class aHydroSummaryDataSet
    Inherits DataSet

    ''' <summary>
    ''' Built once in InitClass and added to Tables, so the property and Tables("aHydroSummary")
    ''' hand out the same table.
    ''' </summary>
    Private tableaHydroSummary As aHydroSummaryDataTable

    Public ReadOnly Property aHydroSummary() As aHydroSummaryDataTable
        Get
            Return Me.tableaHydroSummary
        End Get
    End Property

    ''' <summary>
    ''' InitClass runs between BeginInit and EndInit so the table is complete before the set is
    ''' used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aHydroSummaryDataSet"
        Me.tableaHydroSummary = New aHydroSummaryDataTable()
        Me.Tables.Add(Me.tableaHydroSummary)
    End Sub

    ''' <summary>
    ''' Typed table with nine columns; only the key, JobID and ChargeTypeID have field references,
    ''' and the six Decimal columns are read by name, e.g. row("HydroSummaryTotal").
    ''' </summary>
    <Serializable()> _
    Public Class aHydroSummaryDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnHydroSummaryID As DataColumn
        Private columnJobID As DataColumn
        Private columnChargeTypeID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aHydroSummary"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Counts every entry in Rows, including rows marked Deleted until AcceptChanges removes
        ''' them.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Each row is an aHydroSummaryRow because NewRowFromBuilder creates it, so the cast holds;
        ''' a bad index fails in Rows(index).
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aHydroSummaryRow
            Get
                Return CType(Me.Rows(index), aHydroSummaryRow)
            End Get
        End Property

        Public ReadOnly Property HydroSummaryIDColumn() As DataColumn
            Get
                Return Me.columnHydroSummaryID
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

        ''' <summary>
        ''' Returns the Rows enumerator, letting For Each declare its variable as aHydroSummaryRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The new row stays detached until AddaHydroSummaryRow adds it.
        ''' </summary>
        Public Function NewaHydroSummaryRow() As aHydroSummaryRow
            Return CType(Me.NewRow(), aHydroSummaryRow)
        End Function

        Public Sub AddaHydroSummaryRow(ByVal row As aHydroSummaryRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' This override is why NewRow and rows added during loading are aHydroSummaryRow
        ''' instances, so the casts in Item and NewaHydroSummaryRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aHydroSummaryRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aHydroSummaryRow)
        End Function

        Private Sub InitClass()
            ' Seed -1 with step -1 numbers new rows -1, -2, -3, keeping locally created keys below
            ' zero, while AllowDBNull False with Unique keeps each key present and distinct.
            Me.columnHydroSummaryID = New DataColumn("HydroSummaryID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnHydroSummaryID.AllowDBNull = False
            Me.columnHydroSummaryID.Unique = True
            Me.columnHydroSummaryID.AutoIncrement = True
            Me.columnHydroSummaryID.AutoIncrementSeed = -1
            Me.columnHydroSummaryID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnHydroSummaryID)
            ' The empty third argument is the column Expression, so HydroSummaryTotal and
            ' HydroSummaryVarianceTotal are stored values, not computed from the quantity or unit
            ' columns; whatever fills the row must set them.
            Me.Columns.Add(New DataColumn("HydroSummaryCharge", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryQuantity", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryQuoteUnit", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryVariance", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryTotal", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroSummaryVarianceTotal", GetType(Decimal), "", System.Data.MappingType.Element))
            ' JobID and ChargeTypeID keep the default AllowDBNull of True, so they may hold
            ' DBNull.
            Me.columnJobID = New DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnJobID)
            Me.columnChargeTypeID = New DataColumn("ChargeTypeID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnChargeTypeID)
            ' The primary key enables Rows.Find(id) and lets Merge match rows by HydroSummaryID.
            Me.PrimaryKey = New DataColumn() {Me.columnHydroSummaryID}
        End Sub

    End Class

    Public Class aHydroSummaryRow
        Inherits DataRow

        Private tableaHydroSummary As aHydroSummaryDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is cast once here; a row built by this table always belongs to an
            ' aHydroSummaryDataTable.
            Me.tableaHydroSummary = CType(Me.Table, aHydroSummaryDataTable)
        End Sub

        Public Property HydroSummaryID() As Long
            Get
                Return CType(Me(Me.tableaHydroSummary.HydroSummaryIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaHydroSummary.HydroSummaryIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                ' CType of DBNull throws, so a null JobID or ChargeTypeID must be tested with
                ' IsNull before it is read.
                Return CType(Me(Me.tableaHydroSummary.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaHydroSummary.JobIDColumn) = value
            End Set
        End Property

        Public Property ChargeTypeID() As Long
            Get
                Return CType(Me(Me.tableaHydroSummary.ChargeTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaHydroSummary.ChargeTypeIDColumn) = value
            End Set
        End Property

    End Class

End Class
