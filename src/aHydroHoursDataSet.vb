Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aHydroHours table, filled and saved by aHydroHoursDataAdapter. HydroHourID is
'''the key; new rows get negative IDs until the insert reads back the real one.
'''</summary>
<Serializable()> _
Public Class aHydroHoursDataSet
    Inherits DataSet

    ''' <summary>
    ''' Created once in InitClass and also added to Tables, so the aHydroHours property and
    ''' Tables("aHydroHours") reach the same object.
    ''' </summary>
    Private tableaHydroHours As aHydroHoursDataTable

    Public ReadOnly Property aHydroHours() As aHydroHoursDataTable
        Get
            Return Me.tableaHydroHours
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket InitClass, so the table and its columns are set up as one
    ''' initialization step before the set is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aHydroHoursDataSet"
        Me.tableaHydroHours = New aHydroHoursDataTable()
        Me.Tables.Add(Me.tableaHydroHours)
    End Sub

    ''' <summary>
    ''' Typed table that gets seven columns, of which only three keep field references, so
    ''' HydroHourDate, HydroHourTask, HydroHourQuantity and HydroName are reached by name, e.g.
    ''' row("HydroName").
    ''' </summary>
    <Serializable()> _
    Public Class aHydroHoursDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnHydroHourID As DataColumn
        Private columnJobID As DataColumn
        Private columnChargeTypeID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aHydroHours"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Reports Rows.Count, so rows marked Deleted are still counted until AcceptChanges removes
        ''' them.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast holds because NewRowFromBuilder builds every row as aHydroHoursRow; an index
        ''' outside 0 to Count - 1 fails in Rows(index).
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As aHydroHoursRow
            Get
                Return CType(Me.Rows(index), aHydroHoursRow)
            End Get
        End Property

        Public ReadOnly Property HydroHourIDColumn() As DataColumn
            Get
                Return Me.columnHydroHourID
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
        ''' Enumerates Rows directly, so a For Each over the table can declare its variable as
        ''' aHydroHoursRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The returned row is detached; it joins the table only through AddaHydroHoursRow.
        ''' </summary>
        Public Function NewaHydroHoursRow() As aHydroHoursRow
            Return CType(Me.NewRow(), aHydroHoursRow)
        End Function

        Public Sub AddaHydroHoursRow(ByVal row As aHydroHoursRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' This override makes NewRow and loaded rows aHydroHoursRow instances; without it every
        ''' CType to aHydroHoursRow here would fail.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aHydroHoursRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aHydroHoursRow)
        End Function

        Private Sub InitClass()
            ' Seed -1 with step -1 numbers new rows -1, -2, -3 and so on, keeping locally created
            ' keys below zero, while AllowDBNull False and Unique keep each key present and
            ' distinct.
            Me.columnHydroHourID = New DataColumn("HydroHourID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnHydroHourID.AllowDBNull = False
            Me.columnHydroHourID.Unique = True
            Me.columnHydroHourID.AutoIncrement = True
            Me.columnHydroHourID.AutoIncrementSeed = -1
            Me.columnHydroHourID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnHydroHourID)
            Me.Columns.Add(New DataColumn("HydroHourDate", GetType(Date), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroHourTask", GetType(String), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroHourQuantity", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("HydroName", GetType(String), "", System.Data.MappingType.Element))
            ' JobID and ChargeTypeID keep the default AllowDBNull of True, so rows may hold DBNull
            ' there.
            Me.columnJobID = New DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnJobID)
            Me.columnChargeTypeID = New DataColumn("ChargeTypeID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnChargeTypeID)
            ' The key lets Rows.Find(id) look up rows and lets Merge match incoming rows by
            ' HydroHourID.
            Me.PrimaryKey = New DataColumn() {Me.columnHydroHourID}
        End Sub

    End Class

    Public Class aHydroHoursRow
        Inherits DataRow

        Private tableaHydroHours As aHydroHoursDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The table is cast once here, since a row built by this table always belongs to an
            ' aHydroHoursDataTable.
            Me.tableaHydroHours = CType(Me.Table, aHydroHoursDataTable)
        End Sub

        Public Property HydroHourID() As Long
            Get
                Return CType(Me(Me.tableaHydroHours.HydroHourIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaHydroHours.HydroHourIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                ' CType throws when JobID holds DBNull, so test IsNull(JobIDColumn) before
                ' reading; the same applies to ChargeTypeID.
                Return CType(Me(Me.tableaHydroHours.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaHydroHours.JobIDColumn) = value
            End Set
        End Property

        Public Property ChargeTypeID() As Long
            Get
                Return CType(Me(Me.tableaHydroHours.ChargeTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaHydroHours.ChargeTypeIDColumn) = value
            End Set
        End Property

    End Class

End Class
