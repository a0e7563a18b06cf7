Option Strict Off
Option Explicit On

'''<summary>
'''Typed DataSet of the aSpools component: the one table aSpools, keyed by SpoolID.
'''</summary>
<Serializable()> _
Public Class aSpoolsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set once in InitClass and never replaced, so the aSpools property always returns this same
    ''' table.
    ''' </summary>
    Private tableaSpools As aSpoolsDataTable

    Public ReadOnly Property aSpools() As aSpoolsDataTable
        Get
            Return Me.tableaSpools
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        ' BeginInit and EndInit bracket the setup, the ISupportInitialize calls that DataSet
        ' supports.
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aSpoolsDataSet"
        ' The XML namespace applied when the set is serialized or read as XML.
        Me.Namespace = "http://www.tempuri.org/aSpools"
        Me.tableaSpools = New aSpoolsDataTable()
        Me.Tables.Add(Me.tableaSpools)
    End Sub

    <Serializable()> Public Class aSpoolsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only SpoolID and JobID get fields and typed properties. The other 15 columns are read
        ''' and written by name, for example row("SpoolNumber").
        ''' </summary>
        Private columnSpoolID As DataColumn
        Private columnJobID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aSpools"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Hidden from property grids by Browsable(False). Deleted rows still count until
        ''' AcceptChanges removes them.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As aSpoolsRow
            Get
                ' NewRowFromBuilder guarantees the cast. An index of Count or more throws from
                ' Rows.
                Return CType(Me.Rows(index), aSpoolsRow)
            End Get
        End Property

        Public ReadOnly Property SpoolIDColumn() As DataColumn
            Get
                Return Me.columnSpoolID
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows, so rows marked Deleted are included and reading their current
            ' values throws.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaSpoolsRow() As aSpoolsRow
            Return CType(Me.NewRow(), aSpoolsRow)
        End Function

        Public Sub AddaSpoolsRow(ByVal row As aSpoolsRow)
            ' Accepts only a detached row made by this table's NewaSpoolsRow. While constraints
            ' are enforced, a duplicate SpoolID throws.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New aSpoolsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            ' The type DataTable uses when it builds arrays of this table's rows.
            Return GetType(aSpoolsRow)
        End Function

        Private Sub InitClass()
            ' The adapter's INSERT leaves SpoolID to the database and reads it back, so rows
            ' made in memory count down from -1 until then.
            Me.columnSpoolID = New DataColumn("SpoolID", GetType(Long))
            ' A new row always gets an ID from the auto-increment, so AllowDBNull False fails only
            ' when SpoolID is set to DBNull explicitly.
            Me.columnSpoolID.AllowDBNull = False
            Me.columnSpoolID.Unique = True
            Me.columnSpoolID.AutoIncrement = True
            Me.columnSpoolID.AutoIncrementSeed = -1
            Me.columnSpoolID.AutoIncrementStep = -1
            Me.Columns.Add(Me.columnSpoolID)
            Me.Columns.Add("SpoolNumber", GetType(String))
            Me.Columns.Add("SpoolDate", GetType(Date))
            Me.Columns.Add("SpoolNote", GetType(String))
            Me.Columns.Add("SpoolStatusID", GetType(Long))
            Me.Columns.Add("SpoolRevision", GetType(String))
            Me.Columns.Add("SpoolDrawing", GetType(String))
            ' The Boolean columns have no default value, so a new row holds DBNull in them until
            ' they are set. Code that casts them to Boolean must check for null first.
            Me.Columns.Add("SpoolIsHydroRequired", GetType(Boolean))
            Me.Columns.Add("SpoolHydroType", GetType(String))
            Me.Columns.Add("SpoolIsSurfaceRequired", GetType(Boolean))
            Me.Columns.Add("SpoolSurfaceType", GetType(String))
            Me.Columns.Add("SpoolIsPWHTRequired", GetType(Boolean))
            Me.Columns.Add("SpoolPWHTType", GetType(String))
            Me.Columns.Add("SpoolCompletedDate", GetType(Date))
            Me.Columns.Add("SpoolHasHistory", GetType(Boolean))
            Me.Columns.Add("SpoolIsVisualCheck", GetType(Boolean))
            ' JobID is added last, so its ordinal is 16 among the 17 columns, with SpoolID at 0.
            Me.columnJobID = New DataColumn("JobID", GetType(Long))
            Me.Columns.Add(Me.columnJobID)
            ' The key lets Rows.Find look up a spool by SpoolID.
            Me.PrimaryKey = New DataColumn() {Me.columnSpoolID}
        End Sub
    End Class

    Public Class aSpoolsRow
        Inherits DataRow

        Private tableaSpools As aSpoolsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' Holds the typed table that built this row, and the properties read their DataColumn
            ' fields through it.
            Me.tableaSpools = CType(Me.Table, aSpoolsDataTable)
        End Sub

        Public Property SpoolID() As Long
            Get
                Return CType(Me(Me.tableaSpools.SpoolIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaSpools.SpoolIDColumn) = value
            End Set
        End Property

        Public Property JobID() As Long
            Get
                ' JobID allows DBNull. This getter throws InvalidCastException for a row whose
                ' JobID is null.
                Return CType(Me(Me.tableaSpools.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaSpools.JobIDColumn) = value
            End Set
        End Property
    End Class
End Class
