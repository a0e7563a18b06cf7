Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aWorkHours table, filled and saved by aWorkHoursDataAdapter. WorkHourID is
'''the key; new rows get negative IDs until the insert reads back the real one.
'''</summary>
<Serializable()> _
Public Class aWorkHoursDataSet
    Inherits DataSet

    ''' <summary>
    ''' Holds work-hour records in memory. The DataSet constructor creates one aWorkHoursDataTable,
    ''' which defines seven columns keyed by WorkHourID. Rows come from NewaWorkHoursRow, which
    ''' relies on NewRowFromBuilder to produce aWorkHoursRow objects, and they join the table
    ''' through AddaWorkHoursRow. Only WorkHourID, ChargeTypeID and JobID have typed accessors; the
    ''' date, task, quantity and name columns are read by name.
    ''' </summary>
    Private tableaWorkHours As aWorkHoursDataTable

    Public ReadOnly Property aWorkHours() As aWorkHoursDataTable
        Get
            Return Me.tableaWorkHours
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aWorkHoursDataSet"
        Me.tableaWorkHours = New aWorkHoursDataTable()
        Me.Tables.Add(Me.tableaWorkHours)
    End Sub

    <Serializable()> _
    Public Class aWorkHoursDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnWorkHourID As DataColumn
        Private columnChargeTypeID As DataColumn
        Private columnJobID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aWorkHours"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                ' Counts every row in Rows, including rows marked Deleted until AcceptChanges
                ' removes them.
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aWorkHoursRow
            Get
                ' Raises IndexOutOfRangeException for an index outside 0 to Count - 1. The cast
                ' holds because NewRowFromBuilder creates every row.
                Return CType(Me.Rows(index), aWorkHoursRow)
            End Get
        End Property

        Public ReadOnly Property WorkHourIDColumn() As DataColumn
            Get
                Return Me.columnWorkHourID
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
            ' Yields rows in collection order, deleted ones included, so readers check RowState
            ' before touching fields.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaWorkHoursRow() As aWorkHoursRow
            ' The new row is detached and is not counted until it is passed to AddaWorkHoursRow.
            Return CType(Me.NewRow(), aWorkHoursRow)
        End Function

        Public Sub AddaWorkHoursRow(ByVal row As aWorkHoursRow)
            ' A duplicate WorkHourID raises ConstraintException because the column is both unique
            ' and the primary key.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aWorkHoursRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aWorkHoursRow)
        End Function

        Private Sub InitClass()
            ' MappingType.Element writes each value as a child element of the row in XML output,
            ' as do the other columns below.
            Me.columnWorkHourID = New DataColumn("WorkHourID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnWorkHourID.AllowDBNull = False
            Me.columnWorkHourID.Unique = True
            Me.columnWorkHourID.AutoIncrement = True
            ' Each new row gets an ID one step below the last: the first gets -1, the second -2.
            Me.columnWorkHourID.AutoIncrementSeed = -1
            Me.columnWorkHourID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnWorkHourID)
            Me.Columns.Add(New DataColumn("WorkHourDate", GetType(Date), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("WorkHourTask", GetType(String), "", System.Data.MappingType.Element))
            ' WorkHourQuantity is Decimal, so fractional values such as 7.5 are stored exactly.
            Me.Columns.Add(New DataColumn("WorkHourQuantity", GetType(Decimal), "", System.Data.MappingType.Element))
            Me.Columns.Add(New DataColumn("WorkHourName", GetType(String), "", System.Data.MappingType.Element))
            Me.columnChargeTypeID = New DataColumn("ChargeTypeID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnChargeTypeID)
            Me.columnJobID = New DataColumn("JobID", GetType(Long), "", System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnJobID)
            ' With the primary key set, Rows.Find(workHourId) locates a row and Merge matches rows
            ' by this ID.
            Me.PrimaryKey = New DataColumn() {Me.columnWorkHourID}
        End Sub

    End Class

    Public Class aWorkHoursRow
        Inherits DataRow

        Private tableaWorkHours As aWorkHoursDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Caches the typed table so the properties reach their columns directly.
            Me.tableaWorkHours = CType(Me.Table, aWorkHoursDataTable)
        End Sub

        Public Property WorkHourID() As Long
            Get
                Return CType(Me(Me.tableaWorkHours.WorkHourIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWorkHours.WorkHourIDColumn) = value
            End Set
        End Property

        Public Property ChargeTypeID() As Long
            Get
                ' ChargeTypeID allows DBNull, and CType on a DBNull field raises
                ' InvalidCastException. Check IsNull(ChargeTypeIDColumn) before reading.
                Return CType(Me(Me.tableaWorkHours.ChargeTypeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWorkHours.ChargeTypeIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                ' JobID also allows DBNull and fails the same way when read while null.
                Return CType(Me(Me.tableaWorkHours.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaWorkHours.JobIDColumn) = value
            End Set
        End Property

    End Class

End Class
