Option Strict Off
Option Explicit On

''' <summary>
''' Typed DataSet of the aJobs component: the single aJobs table, keyed by
''' JobID.
''' </summary>
<Serializable()> _
Public Class aJobsDataSet
    Inherits DataSet

    ''' <summary>
    ''' Set only by InitClass, so aJobs always gives the table that Tables holds.
    ''' </summary>
    Private tableaJobs As aJobsDataTable

    Public ReadOnly Property aJobs() As aJobsDataTable
        Get
            Return Me.tableaJobs
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        Me.InitClass()
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "aJobsDataSet"
        ' The namespace qualifies the XML that WriteXml and ReadXml exchange for this DataSet.
        Me.Namespace = "http://www.tempuri.org/aJobs"
        Me.tableaJobs = New aJobsDataTable()
        Me.Tables.Add(Me.tableaJobs)
    End Sub

    <Serializable()> _
    Public Class aJobsDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Only the key and the four Long references to other records are held as fields. The other
        ''' columns are reached by name.
        ''' </summary>
        Private columnJobID As DataColumn
        Private columnStatusID As DataColumn
        Private columnConstructionCodeID As DataColumn
        Private columnMaterialID As DataColumn
        Private columnCompanyID As DataColumn

        Public Sub New()
            MyBase.New()
            Me.TableName = "aJobs"
            Me.InitClass()
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As aJobsRow
            Get
                Return CType(Me.Rows(index), aJobsRow)
            End Get
        End Property

        Public ReadOnly Property JobIDColumn() As DataColumn
            Get
                Return Me.columnJobID
            End Get
        End Property

        Public ReadOnly Property StatusIDColumn() As DataColumn
            Get
                Return Me.columnStatusID
            End Get
        End Property

        Public ReadOnly Property ConstructionCodeIDColumn() As DataColumn
            Get
                Return Me.columnConstructionCodeID
            End Get
        End Property

        Public ReadOnly Property MaterialIDColumn() As DataColumn
            Get
                Return Me.columnMaterialID
            End Get
        End Property

        Public ReadOnly Property CompanyIDColumn() As DataColumn
            Get
                Return Me.columnCompanyID
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Walks Rows in index order, deleted rows included, giving DataRow objects that can be
            ' cast to aJobsRow.
            Return Me.Rows.GetEnumerator()
        End Function

        Public Function NewaJobsRow() As aJobsRow
            Return CType(Me.NewRow(), aJobsRow)
        End Function

        Public Sub AddaJobsRow(ByVal row As aJobsRow)
            ' Throws if the row's JobID is already present or if the row belongs to a table
            ' already.
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Ensures every row the base table creates, including rows made while loading, is an
            ' aJobsRow.
            Return New aJobsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(aJobsRow)
        End Function

        Private Sub InitClass()
            ' The column ordinals follow this order: JobID is 0, StatusID 15, ConstructionCodeID
            ' 16, MaterialID 17 and CompanyID 18.
            Me.columnJobID = Me.Columns.Add("JobID", GetType(Long))
            Me.Columns.Add("JobNumber", GetType(String))
            Me.Columns.Add("JobRevision", GetType(String))
            Me.Columns.Add("JobOrderNumber", GetType(String))
            Me.Columns.Add("JobDescription", GetType(String))
            ' JobDate has no default, so a new row holds DBNull there until a date is set.
            Me.Columns.Add("JobDate", GetType(Date))
            Me.Columns.Add("JobNote", GetType(String))
            ' JobContactID and SupervisorID are Integer, not Long like the other IDs, and have no
            ' typed accessor. Read them by name and convert to Integer.
            Me.Columns.Add("JobContactID", GetType(Integer))
            Me.Columns.Add("JobPhone", GetType(String))
            Me.Columns.Add("JobEmail", GetType(String))
            Me.Columns.Add("SupervisorID", GetType(Integer))
            ' The two request flags start as DBNull on a new row, not False, because no
            ' DefaultValue is set.
            Me.Columns.Add("JobRequestSurfaceTest", GetType(Boolean))
            Me.Columns.Add("JobSurfaceTestType", GetType(String))
            Me.Columns.Add("JobRequestHydroTest", GetType(Boolean))
            Me.Columns.Add("JobHydroTestType", GetType(String))
            Me.columnStatusID = Me.Columns.Add("StatusID", GetType(Long))
            Me.columnConstructionCodeID = Me.Columns.Add("ConstructionCodeID", GetType(Long))
            Me.columnMaterialID = Me.Columns.Add("MaterialID", GetType(Long))
            Me.columnCompanyID = Me.Columns.Add("CompanyID", GetType(Long))
            ' The database assigns the key on insert. Rows made here count down from -1 until
            ' the adapter writes the stored key back.
            Me.columnJobID.AllowDBNull = False
            Me.columnJobID.Unique = True
            Me.columnJobID.AutoIncrement = True
            ' Rows added in turn get -1, -2 and -3. A deleted row's value is not handed out again.
            Me.columnJobID.AutoIncrementSeed = -1
            Me.columnJobID.AutoIncrementStep = -1
            ' The key backs Rows.Find(id) and makes Rows.Add reject a duplicate JobID.
            Me.PrimaryKey = New DataColumn() {Me.columnJobID}
        End Sub
    End Class

    Public Class aJobsRow
        Inherits DataRow

        ''' <summary>
        ''' Taken from the row's own table so each accessor uses the column object directly.
        ''' </summary>
        Private tableaJobs As aJobsDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableaJobs = CType(Me.Table, aJobsDataTable)
        End Sub

        Public Property JobID() As Long
            Get
                ' AllowDBNull is False, so a row in the table always has a JobID to read here.
                Return CType(Me(Me.tableaJobs.JobIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobs.JobIDColumn) = value
            End Set
        End Property

        Public Property StatusID() As Long
            Get
                ' StatusID, ConstructionCodeID, MaterialID and CompanyID allow DBNull. Reading any
                ' of them while empty throws InvalidCastException.
                Return CType(Me(Me.tableaJobs.StatusIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobs.StatusIDColumn) = value
            End Set
        End Property

        Public Property ConstructionCodeID() As Long
            Get
                Return CType(Me(Me.tableaJobs.ConstructionCodeIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobs.ConstructionCodeIDColumn) = value
            End Set
        End Property

        Public Property MaterialID() As Long
            Get
                Return CType(Me(Me.tableaJobs.MaterialIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableaJobs.MaterialIDColumn) = value
            End Set
        End Property

        Public Property CompanyID() As Long
            Get
                Return CType(Me(Me.tableaJobs.CompanyIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                ' Only this row changes. The DataSet holds a single table, so no relation checks
                ' the value.
                Me(Me.tableaJobs.CompanyIDColumn) = value
            End Set
        End Property
    End Class
End Class
