' Reads and writes rows of the SQL Server table aJobs through a typed aJobsDataSet, with a
' Deklarit DataStore supplying connections and commands. Each public Fill, FillPage, count and
' Update call first rebuilds its state with InitializeMembers and opens a connection tied to the
' current transaction. It then works through the shared rowaJobs row and reader fields, and
' finally disposes the store in Cleanup. Loads go from a Scan method through ScanLoadAjobs and
' LoadDataAjobs, copying reader columns into rowaJobs and adding it to the table one row at a
' time. Update writes every changed row inside one transaction, raising aJobsUpdating and
' aJobsUpdated around each write.
Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Threading
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Adapter for the aJobs table that serves both the plain IDataAdapter contract and the typed
''' IaJobsDataAdapter one. The current row, the open readers, the original-value snapshots and the
''' mode flags all live in instance fields, so two calls running on one instance at the same time
''' would overwrite each other's state. Every public method reinitializes those fields before use,
''' so nothing is carried from one call to the next except the transaction and the fill parameters.
''' </summary>
Public Class aJobsDataAdapter
    Implements IDataAdapter, IaJobsDataAdapter

    ' implementation of IDataAdapter interface. Uses the Fill() and Update() method without params.
    ' Simply assumes default values

    ' instance of data set. To share it with datasets
    Private aJobsSet As aJobsDataSet

    ''' <summary>
    ''' Transaction handed to dsDefault.GetReadWriteConnection on every call. It is set either by
    ''' the Transaction property or, when that is Nothing or was itself taken from the slot, by
    ''' Initialize reading the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the caller.
    ''' Initialize reads the slot again whenever this is set, while a transaction given through the
    ''' Transaction property is kept as is.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Row that every load and write step reads from or writes into. Fill methods start it as a
    ''' detached row that only carries the filter key. The scan code replaces it with a new row
    ''' before each database record. Update points it at each changed row in turn.
    ''' </summary>
    Private rowaJobs As aJobsDataSet.aJobsRow

    ''' <summary>
    ''' Raised after a row has been inserted, updated or deleted in the database, but before the
    ''' transaction commits. Handlers see the row and the StatementType, and an exception thrown
    ''' here rolls back the whole Update.
    ''' </summary>
    Public Event aJobsUpdated As aJobsUpdateEventHandler
    ''' <summary>
    ''' Raised through AfterConfirmAjobs once the concurrency check has passed and before the
    ''' INSERT, UPDATE or DELETE statement runs, so a handler can still change the row values that
    ''' are about to be written.
    ''' </summary>
    Public Event aJobsUpdating As aJobsUpdateEventHandler

    ''' <summary>
    ''' Created lazily by GetFillParameters and holding one JobID parameter. Fill(aJobsDataSet)
    ''' looks at its first element to decide between loading one job and loading all jobs.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Column list shared by all scan queries. The reader indexes 0 to 18 in ScanLoadAjobs depend
    ''' on this exact order, so a column added or moved here must be matched there, in
    ''' GetByPrimaryKey and in CheckOptimisticConcurrencyAjobs.
    ''' </summary>
    Private ReadOnly m_SelectString24 As String = "TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], TM1.[JobOrderNumber], TM1.[JobDescription], TM1.[JobDate], TM1.[JobNote], TM1.[JobContactID], TM1.[JobPhone], TM1.[JobEmail], TM1.[SupervisorID], TM1.[JobRequestSurfaceTest], TM1.[JobSurfaceTestType], TM1.[JobRequestHydroTest], TM1.[JobHydroTestType], TM1.[StatusID], TM1.[ConstructionCodeID], TM1.[MaterialID], TM1.[CompanyID]"

    ''' <summary>
    ''' 1 while the scan reader stands on a row, or once LoadDataAjobs has loaded at least one row,
    ''' and 0 otherwise. FillByJobID turns it into its Boolean result.
    ''' </summary>
    Private RcdFound24 As Short
    Private IsModified As Short
    ''' <summary>
    ''' Last count read by one of the GetInternalRecordCount functions. It is reset to 0 in
    ''' Initialize and overwritten on each count call.
    ''' </summary>
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private _Condition As Boolean
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmaJobsSelect1 As ReadWriteCommand
    Private aJobsSelect1 As IDataReader
    Private cmaJobsSelect2 As ReadWriteCommand
    Private aJobsSelect2 As IDataReader
    Private cmaJobsSelect3 As ReadWriteCommand
    Private aJobsSelect3 As IDataReader
    Private cmaJobsSelect4 As ReadWriteCommand
    Private aJobsSelect4 As IDataReader
    Private cmaJobsSelect5 As ReadWriteCommand
    Private aJobsSelect5 As IDataReader
    ''' <summary>
    ''' Command and reader used by every Scan method. ScanNextAjobs and ScanLoadAjobs read from them
    ''' without knowing which filter built the query, and ScanEndAjobs closes the reader.
    ''' </summary>
    Private cmaJobsSelect8 As ReadWriteCommand
    Private aJobsSelect8 As IDataReader
    ''' <summary>
    ''' Statement kind for the row now being handled. ReadRowAjobs sets it from the row state,
    ''' Delete forces it to Delete, and ScanLoadAjobs sets it to Select.
    ''' CheckOptimisticConcurrencyAjobs skips its check only when it is Insert.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode24 As StatementType
    ''' <summary>
    ''' These eighteen fields hold the column values that ReadRowAjobs captured for the current row.
    ''' CheckOptimisticConcurrencyAjobs compares them with the database copy to detect changes made
    ''' by someone else since the row was read.
    ''' </summary>
    Private m__JobNumberOriginal As Object
    Private m__JobRevisionOriginal As Object
    Private m__JobOrderNumberOriginal As Object
    Private m__JobDescriptionOriginal As Object
    Private m__JobDateOriginal As Object
    Private m__JobNoteOriginal As Object
    Private m__JobContactIDOriginal As Object
    Private m__JobPhoneOriginal As Object
    Private m__JobEmailOriginal As Object
    Private m__SupervisorIDOriginal As Object
    Private m__JobRequestSurfaceTestOriginal As Object
    Private m__JobSurfaceTestTypeOriginal As Object
    Private m__JobRequestHydroTestOriginal As Object
    Private m__JobHydroTestTypeOriginal As Object
    Private m__StatusIDOriginal As Object
    Private m__ConstructionCodeIDOriginal As Object
    Private m__MaterialIDOriginal As Object
    Private m__CompanyIDOriginal As Object

    ''' <summary>
    ''' Rebuilds per-call state: a throwaway typed dataset (each caller replaces it with its own),
    ''' the reset fields and transaction from Initialize, and a new DataStore. The DataStore uses
    ''' the SqlServer2005Handler, the System.Data.SqlClient provider, Configuration.ConnectionString
    ''' and the transaction slot name. Cleanup disposes this store at the end of every public call,
    ''' so each call opens its own.
    ''' </summary>
    Private Sub InitializeMembers()
        aJobsSet = New aJobsDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting a value pins that transaction for later calls and stops Initialize from replacing it
    ''' with the slot's transaction. Setting Nothing makes the next call read the slot again.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
        Get
            Return daCurrentTransaction
        End Get
    End Property

    ''' <summary>
    ''' The getter always reports Passthrough and the setter discards its value, so callers cannot
    ''' change how missing mappings are treated.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            MissingMappingAction = System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' do nothing to keep original settings
        End Set
    End Property

    ''' <summary>
    ''' The getter always reports Ignore and the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' do nothing to keep original settings
        End Set
    End Property

    ''' <summary>
    ''' Table mappings of the adapter.
    ''' </summary>
    ''' <remarks>
    ''' This implementation perform no mapping.
    ''' </remarks>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new, empty collection is built on each read, so mappings a caller adds to the
            ' returned object are lost and never used by Fill or Update.
            Dim tableMapping As ITableMappingCollection = New DataTableMappingCollection
            Return tableMapping
        End Get
    End Property

    ''' <summary>
    ''' Loads no schema and ignores schemaType; it only returns the tables the dataset already
    ''' holds. For a dataset with no tables, the bound Tables.Count - 1 is -1, which gives an empty
    ''' array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim datatables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(datatables, 0)
        Return datatables
    End Function

    ''' <summary>
    ''' Reads the JobID column from the record and loads that job. CLng throws InvalidCastException
    ''' when the column holds DBNull, and a key with no matching job throws aJobsNotFoundException
    ''' from the keyed overload.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aJobsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("JobID")))
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As aJobsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("JobID")))
    End Function

    'Llena el dataSet con los datos del elemento con la llave primaria dada.
    Public Overridable Overloads Function Fill(ByVal dataSet As aJobsDataSet, ByVal jobID As Int64) As Integer Implements IaJobsDataAdapter.Fill
        ' FillByJobID reports whether any row came back. A missing job becomes
        ' aJobsNotFoundException, whose message is the resource string inex formatted with the
        ' aJobs table name.
        If Not (FillByJobID(dataSet, jobID)) Then
            Throw New aJobsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobs")))
        End If
        ' Returns 0 whether or not rows were loaded; callers that need a row count must read it
        ' from the dataset.
        Return 0
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As aJobsDataSet) As Integer Implements IaJobsDataAdapter.Fill
        ' Once the JobID parameter from GetFillParameters has a Value, this overload loads only
        ' that job. The parameter's Value must then convert to text that Int64.Parse accepts, and a key
        ' with no job throws aJobsNotFoundException.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Goes through the keyed overload, so a missing job throws instead of leaving the
            ' dataset unchanged.
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                ' Here InitializeMembers runs inside the Try, so Cleanup runs even if setup fails
                ' after the DataStore has been created.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                Me.aJobsSet = dataSet
                ' startRow 0 and maxRows -1 select the unpaged query in ScanStartAjobs and let
                ' LoadDataAjobs read until the reader runs out, so every job is loaded.
                LoadChildAjobs(0, -1)
                ' Marks the freshly loaded rows as Unchanged, so a later Update does not treat
                ' them as new inserts.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ' llena un registro aJobs en el dataset
    Public Overridable Function FillByJobID(ByVal dataSet As aJobsDataSet, ByVal jobID As Int64) As Boolean Implements IaJobsDataAdapter.FillByJobID
        ' Unlike the count methods, setup here runs before the Try, so a failure while connecting
        ' leaves the new DataStore for Cleanup-less exit.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet

        ' The new row is never added to the table at this point; it only carries the JobID that
        ' ScanByJobID reads as its query parameter. The scan then replaces rowaJobs with rows
        ' built from the reader.
        rowaJobs = aJobsSet.aJobs.NewaJobsRow
        rowaJobs.JobID = jobID
        Try
            LoadByJobID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' True exactly when LoadDataAjobs loaded at least one row, because it sets RcdFound24 back
        ' to 1 whenever its row count is above zero.
        Return IIf(RcdFound24 = 0, False, True)
    End Function

    ' llena el dataset con varios registros aJobs. 
    Public Overridable Function FillByStatusID(ByVal dataSet As aJobsDataSet, ByVal statusID As Int64) As Integer Implements IaJobsDataAdapter.FillByStatusID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet

        ' As with FillByJobID, this detached row only carries StatusID for ScanByStatusID to bind
        ' as @StatusID.
        rowaJobs = aJobsSet.aJobs.NewaJobsRow
        rowaJobs.StatusID = statusID
        Try
            LoadByStatusID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Loads one page of jobs with the given StatusID, ordered by JobID. For example, startRow 20
    ''' and maxRows 10 give database rows 21 to 30 of that ordering. The page rows are added to
    ''' whatever the dataset already holds.
    ''' </summary>
    Public Overridable Function FillPageByStatusID(ByVal dataSet As aJobsDataSet, ByVal statusID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaJobsDataAdapter.FillPageByStatusID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet

        rowaJobs = aJobsSet.aJobs.NewaJobsRow
        rowaJobs.StatusID = statusID
        Try
            LoadByStatusID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts matching rows without loading them. It pairs with FillPageByStatusID so a caller can
    ''' work out how many pages exist.
    ''' </summary>
    Public Overridable Function GetRecordCountByStatusID(ByVal statusID As Int64) As Integer Implements IaJobsDataAdapter.GetRecordCountByStatusID
        Dim count As Integer
        Try
            InitializeMembers()
            count = GetInternalRecordCountByStatusID(statusID)
        Finally
            Cleanup()
        End Try
        Return count
    End Function

    Private Function GetInternalRecordCountByStatusID(ByVal statusID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The NOLOCK hint reads without taking shared locks, so the count can include rows that
        ' other transactions have not yet committed. COUNT(*) returns an int, which is why
        ' GetInt32 reads it.
        cmaJobsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobs] WITH (NOLOCK) WHERE [StatusID] = @StatusID ", False)
        ' The parameter is added only when the returned command has none yet, so a command that
        ' already carries @StatusID is not given a second one. SetParameter(0, …) then fills it by
        ' position.
        If (cmaJobsSelect1.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID", DbType.Int64))
        End If
        cmaJobsSelect1.SetParameter(0, statusID)
        aJobsSelect1 = cmaJobsSelect1.FetchData()
        ' COUNT(*) never returns NULL, but the DBNull test still maps that case to 0 before
        ' GetInt32 could fail on it.
        If (aJobsSelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aJobsSelect1.GetInt32(0)
        End If
        aJobsSelect1.Close()

        Return recordCount
    End Function

    ' llena el dataset con varios registros aJobs. 
    Public Overridable Function FillByConstructionCodeID(ByVal dataSet As aJobsDataSet, ByVal constructionCodeID As Int64) As Integer Implements IaJobsDataAdapter.FillByConstructionCodeID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet

        rowaJobs = aJobsSet.aJobs.NewaJobsRow
        ' Detached carrier row for the @ConstructionCodeID filter that ScanByConstructionCodeID
        ' reads.
        rowaJobs.ConstructionCodeID = constructionCodeID
        Try
            LoadByConstructionCodeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillByConstructionCodeID. startRow and maxRows follow the rules in
    ''' ScanByConstructionCodeID, where a negative maxRows means no limit.
    ''' </summary>
    Public Overridable Function FillPageByConstructionCodeID(ByVal dataSet As aJobsDataSet, ByVal constructionCodeID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaJobsDataAdapter.FillPageByConstructionCodeID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet

        rowaJobs = aJobsSet.aJobs.NewaJobsRow
        rowaJobs.ConstructionCodeID = constructionCodeID
        Try
            LoadByConstructionCodeID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCountByConstructionCodeID(ByVal constructionCodeID As Int64) As Integer Implements IaJobsDataAdapter.GetRecordCountByConstructionCodeID
        Dim count As Integer
        Try
            InitializeMembers()
            count = GetInternalRecordCountByConstructionCodeID(constructionCodeID)
        Finally
            Cleanup()
        End Try
        Return count
    End Function

    Private Function GetInternalRecordCountByConstructionCodeID(ByVal constructionCodeID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The same count pattern as for StatusID, filtered on ConstructionCodeID and also read
        ' with NOLOCK.
        cmaJobsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobs] WITH (NOLOCK) WHERE [ConstructionCodeID] = @ConstructionCodeID ", False)
        If (cmaJobsSelect2.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
        End If
        cmaJobsSelect2.SetParameter(0, constructionCodeID)
        aJobsSelect2 = cmaJobsSelect2.FetchData()
        If (aJobsSelect2.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aJobsSelect2.GetInt32(0)
        End If
        aJobsSelect2.Close()

        Return recordCount
    End Function

    ' llena el dataset con varios registros aJobs. 
    Public Overridable Function FillByMaterialID(ByVal dataSet As aJobsDataSet, ByVal materialID As Int64) As Integer Implements IaJobsDataAdapter.FillByMaterialID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet

        rowaJobs = aJobsSet.aJobs.NewaJobsRow
        ' Detached carrier row for the @MaterialID filter that ScanByMaterialID reads.
        rowaJobs.MaterialID = materialID
        Try
            LoadByMaterialID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function FillPageByMaterialID(ByVal dataSet As aJobsDataSet, ByVal materialID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaJobsDataAdapter.FillPageByMaterialID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet

        rowaJobs = aJobsSet.aJobs.NewaJobsRow
        rowaJobs.MaterialID = materialID
        Try
            LoadByMaterialID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCountByMaterialID(ByVal materialID As Int64) As Integer Implements IaJobsDataAdapter.GetRecordCountByMaterialID
        Dim count As Integer
        Try
            InitializeMembers()
            count = GetInternalRecordCountByMaterialID(materialID)
        Finally
            Cleanup()
        End Try
        Return count
    End Function

    Private Function GetInternalRecordCountByMaterialID(ByVal materialID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The same count pattern, filtered on MaterialID.
        cmaJobsSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobs] WITH (NOLOCK) WHERE [MaterialID] = @MaterialID ", False)
        If (cmaJobsSelect3.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaterialID", DbType.Int64))
        End If
        cmaJobsSelect3.SetParameter(0, materialID)
        aJobsSelect3 = cmaJobsSelect3.FetchData()
        If (aJobsSelect3.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aJobsSelect3.GetInt32(0)
        End If
        aJobsSelect3.Close()

        Return recordCount
    End Function

    ' llena el dataset con varios registros aJobs. 
    Public Overridable Function FillByCompanyID(ByVal dataSet As aJobsDataSet, ByVal companyID As Int64) As Integer Implements IaJobsDataAdapter.FillByCompanyID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet

        rowaJobs = aJobsSet.aJobs.NewaJobsRow
        ' Detached carrier row for the @CompanyID filter that ScanByCompanyID reads.
        rowaJobs.CompanyID = companyID
        Try
            LoadByCompanyID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function FillPageByCompanyID(ByVal dataSet As aJobsDataSet, ByVal companyID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaJobsDataAdapter.FillPageByCompanyID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet

        rowaJobs = aJobsSet.aJobs.NewaJobsRow
        rowaJobs.CompanyID = companyID
        Try
            LoadByCompanyID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCountByCompanyID(ByVal companyID As Int64) As Integer Implements IaJobsDataAdapter.GetRecordCountByCompanyID
        Dim count As Integer
        Try
            InitializeMembers()
            count = GetInternalRecordCountByCompanyID(companyID)
        Finally
            Cleanup()
        End Try
        Return count
    End Function

    Private Function GetInternalRecordCountByCompanyID(ByVal companyID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The same count pattern, filtered on CompanyID.
        cmaJobsSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobs] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)
        If (cmaJobsSelect4.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If
        cmaJobsSelect4.SetParameter(0, companyID)
        aJobsSelect4 = cmaJobsSelect4.FetchData()
        If (aJobsSelect4.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aJobsSelect4.GetInt32(0)
        End If
        aJobsSelect4.Close()

        Return recordCount
    End Function

    ' llena el dataset con todos los registros por defecto
    ' se utiliza cuando se accede por primera vez a la clase
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaJobsDataAdapter.Fill
        ' The typed path is taken when the caller passes an aJobsDataSet. It then goes through
        ' Fill(aJobsDataSet), so a JobID set in the fill parameters is honoured here too.
        aJobsSet = TryCast(dataSet, aJobsDataSet)
        If (Not aJobsSet Is Nothing) Then
            Return Fill(aJobsSet)
        Else
            ' For any other DataSet, jobs are loaded into a new typed set and merged in. The merge
            ' copies the aJobs table and its rows into the caller's dataset, adding the table if
            ' it is missing.
            aJobsSet = New aJobsDataSet
            Fill(aJobsSet)
            dataSet.Merge(aJobsSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Pages over all jobs ordered by JobID. For example, startRow 0 and maxRows 25 use SELECT TOP
    ''' 25, while startRow 25 and maxRows 25 use the ROW_NUMBER form for rows 26 to 50.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aJobsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaJobsDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet
        Try
            LoadChildAjobs(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCount() As Integer Implements IaJobsDataAdapter.GetRecordCount
        Dim count As Integer
        Try
            InitializeMembers()
            count = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return count
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The count of the whole table has no parameter, so no Parameters.Count check is needed
        ' before FetchData.
        cmaJobsSelect5 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobs] WITH (NOLOCK) ", False)
        aJobsSelect5 = cmaJobsSelect5.FetchData()
        If (aJobsSelect5.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aJobsSelect5.GetInt32(0)
        End If
        aJobsSelect5.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Builds the single JobID parameter once, through the SqlClient provider factory, and then
    ''' returns the same array on every call. A caller sets its Value to make Fill(aJobsDataSet)
    ''' load only that job. Once the Value is set, it stays in effect for later Fill calls on this
    ''' instance until it is set back to Nothing.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory
            dbFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim pJobID As DbParameter
            pJobID = dbFactory.CreateParameter()
            pJobID.ParameterName = "JobID"
            pJobID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {pJobID}
        End If
        Return fillDataParameters
    End Function

    ' Ejecuta las modificaciones de datos a partir de los cambios en el dataSet.
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaJobsDataAdapter.Update
        ' Writes every changed aJobs row to the database in one transaction. Each row's state
        ' decides between insert, delete and update, and the original values captured by
        ' ReadRowAjobs drive the concurrency check. The result is always 0 when no exception
        ' occurs.
        InitializeMembers()
        ' CType throws InvalidCastException for a DataSet that is not an aJobsDataSet, while a
        ' Nothing argument passes through as Nothing and ends in the ArgumentException below.
        Me.aJobsSet = CType(dataSet, aJobsDataSet)

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If (Not Me.aJobsSet Is Nothing) Then
            Try
                ' Every row write and every lookup made by the integrity and delete checks runs
                ' inside this transaction, so the Rollback in the Catch undoes all rows written
                ' earlier in the loop.
                connDefault.BeginTransaction()
                Dim row As aJobsDataSet.aJobsRow
                For Each row In aJobsSet.aJobs
                    rowaJobs = row
                    ' Rows that Helpers.IsRowChanged does not report as changed are skipped
                    ' entirely; no snapshot is taken and no event is raised for them.
                    If (Helpers.IsRowChanged(rowaJobs)) Then
                        ReadRowAjobs()
                        ' Added is tested before the delete flag, so a row that is both new and
                        ' deleted is never sent to Delete. A row reaches UpdateAjobs only when it
                        ' is neither Added nor Deleted.
                        If (rowaJobs.RowState = DataRowState.Added) Then
                            InsertAjobs()
                        ElseIf (_Gxremove) Then
                            Delete()
                        Else
                            UpdateAjobs()
                        End If
                    End If
                Next
                ' Reached only after every changed row was written and committed, so a failure in
                ' the loop or the commit leaves the DataSet row states as they were. This call
                ' accepts the whole DataSet, not only the aJobs table.
                connDefault.Commit()
                ' AcceptChanges removes rows left in the Deleted state and turns Added and
                ' Modified rows into Unchanged, so calling Update again on the same dataset writes
                ' nothing.
                dataSet.AcceptChanges()
            Catch e As Exception
                ' The transaction is rolled back before the exception is passed on, and Cleanup in
                ' the Finally still disposes the store afterwards.
                connDefault.Rollback()
                Throw e
            Finally
                Cleanup()
            End Try
        Else
            ' The store opened above is disposed here because this path throws without reaching
            ' the Try.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Used by LoadDataAjobs for each row read from the scan reader; the row is added to the
    ''' caller's table before rowaJobs is replaced.
    ''' </summary>
    Private Sub LoadRowAjobs()
        AddRowAjobs()
    End Sub

    Private Sub ReadRowAjobs()
        ' Records the kind of write for this row before any of its values are read, so the
        ' concurrency check and the Updating event both see it.
        Gx_mode = Mode.FromRowState(rowaJobs.RowState)

        ' A Deleted row's current values cannot be read or set in ADO.NET, so JobDate is passed
        ' through DateTimeUtil.ResetTimeObject only for rows that still have current values.
        If (rowaJobs.RowState <> DataRowState.Deleted) Then
            rowaJobs.Item("JobDate") = DateTimeUtil.ResetTimeObject(rowaJobs.Item("JobDate"))
        End If

        ' Rows that are not Added have an Original version, which holds the values as they were
        ' loaded. Those are what the database copy must still match for the write to go ahead.
        If (rowaJobs.RowState <> DataRowState.Added) Then
            m__JobNumberOriginal = rowaJobs.Item("JobNumber", DataRowVersion.Original)
            m__JobRevisionOriginal = rowaJobs.Item("JobRevision", DataRowVersion.Original)
            m__JobOrderNumberOriginal = rowaJobs.Item("JobOrderNumber", DataRowVersion.Original)
            m__JobDescriptionOriginal = rowaJobs.Item("JobDescription", DataRowVersion.Original)
            m__JobDateOriginal = rowaJobs.Item("JobDate", DataRowVersion.Original)
            m__JobNoteOriginal = rowaJobs.Item("JobNote", DataRowVersion.Original)
            m__JobContactIDOriginal = rowaJobs.Item("JobContactID", DataRowVersion.Original)
            m__JobPhoneOriginal = rowaJobs.Item("JobPhone", DataRowVersion.Original)
            m__JobEmailOriginal = rowaJobs.Item("JobEmail", DataRowVersion.Original)
            m__SupervisorIDOriginal = rowaJobs.Item("SupervisorID", DataRowVersion.Original)
            m__JobRequestSurfaceTestOriginal = rowaJobs.Item("JobRequestSurfaceTest", DataRowVersion.Original)
            m__JobSurfaceTestTypeOriginal = rowaJobs.Item("JobSurfaceTestType", DataRowVersion.Original)
            m__JobRequestHydroTestOriginal = rowaJobs.Item("JobRequestHydroTest", DataRowVersion.Original)
            m__JobHydroTestTypeOriginal = rowaJobs.Item("JobHydroTestType", DataRowVersion.Original)
            m__StatusIDOriginal = rowaJobs.Item("StatusID", DataRowVersion.Original)
            m__ConstructionCodeIDOriginal = rowaJobs.Item("ConstructionCodeID", DataRowVersion.Original)
            m__MaterialIDOriginal = rowaJobs.Item("MaterialID", DataRowVersion.Original)
            m__CompanyIDOriginal = rowaJobs.Item("CompanyID", DataRowVersion.Original)
        Else
            m__JobNumberOriginal = rowaJobs.Item("JobNumber")
            m__JobRevisionOriginal = rowaJobs.Item("JobRevision")
            m__JobOrderNumberOriginal = rowaJobs.Item("JobOrderNumber")
            m__JobDescriptionOriginal = rowaJobs.Item("JobDescription")
            m__JobDateOriginal = rowaJobs.Item("JobDate")
            m__JobNoteOriginal = rowaJobs.Item("JobNote")
            m__JobContactIDOriginal = rowaJobs.Item("JobContactID")
            m__JobPhoneOriginal = rowaJobs.Item("JobPhone")
            m__JobEmailOriginal = rowaJobs.Item("JobEmail")
            m__SupervisorIDOriginal = rowaJobs.Item("SupervisorID")
            m__JobRequestSurfaceTestOriginal = rowaJobs.Item("JobRequestSurfaceTest")
            m__JobSurfaceTestTypeOriginal = rowaJobs.Item("JobSurfaceTestType")
            m__JobRequestHydroTestOriginal = rowaJobs.Item("JobRequestHydroTest")
            m__JobHydroTestTypeOriginal = rowaJobs.Item("JobHydroTestType")
            m__StatusIDOriginal = rowaJobs.Item("StatusID")
            m__ConstructionCodeIDOriginal = rowaJobs.Item("ConstructionCodeID")
            m__MaterialIDOriginal = rowaJobs.Item("MaterialID")
            m__CompanyIDOriginal = rowaJobs.Item("CompanyID")
        End If

        ' Must be read before the line below replaces rowaJobs, since the replacement row may not
        ' be in the Deleted state.
        _Gxremove = (rowaJobs.RowState = DataRowState.Deleted)

        If (_Gxremove) Then
            ' Later steps read JobID from rowaJobs for the lock query, the DELETE and the
            ' child-table checks. Here rowaJobs becomes the row that
            ' DataSetUtil.CloneOriginalDataRow returns in place of the Deleted row.
            rowaJobs = CType(DataSetUtil.CloneOriginalDataRow(rowaJobs), aJobsDataSet.aJobsRow)
        End If
    End Sub

    ''' <summary>
    ''' Called only after an INSERT or UPDATE reports a foreign key error. It looks up the row's
    ''' ConstructionCodeID, MaterialID, StatusID and CompanyID in their parent tables, in that
    ''' order, and throws the specific exception for the first one not found. It never returns
    ''' normally: when all four parents exist, it throws the generic ForeignKeyNotFoundException at
    ''' the end.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAjobs()

        Dim testcmd As ReadWriteCommand
        Dim dr1 As IDataReader
        Dim dr2 As IDataReader
        Dim dr3 As IDataReader
        Dim dr4 As IDataReader

        ' The lookup runs on the same connection, and so in the same transaction, as the failed
        ' write.
        testcmd = connDefault.GetCommand("SELECT [ConstructionCodeID] FROM [aConstructionCodes] WITH (NOLOCK) WHERE [ConstructionCodeID] = @ConstructionCodeID ", False)

        If (testcmd.IDbCommand.Parameters.Count = 0) Then
            testcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
        End If
        testcmd.SetParameter(0, rowaJobs.Item("ConstructionCodeID"))
        dr1 = testcmd.FetchData()

        ' With no row, the ConstructionCodeID value has no parent. The reader is closed before the
        ' throw so it does not stay open while the caller rolls back.
        If Not (testcmd.HasMoreRows) Then
            dr1.Close()
            Throw New aConstructionCodesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aConstructionCodes")))
        End If
        dr1.Close()
        testcmd = connDefault.GetCommand("SELECT [MaterialID] FROM [aMaterials] WITH (NOLOCK) WHERE [MaterialID] = @MaterialID ", False)

        If (testcmd.IDbCommand.Parameters.Count = 0) Then
            testcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaterialID", DbType.Int64))
        End If
        testcmd.SetParameter(0, rowaJobs.Item("MaterialID"))
        dr2 = testcmd.FetchData()

        If Not (testcmd.HasMoreRows) Then
            dr2.Close()
            Throw New aMaterialsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aMaterials")))
        End If
        dr2.Close()
        testcmd = connDefault.GetCommand("SELECT [StatusID] FROM [xStatus] WITH (NOLOCK) WHERE [StatusID] = @StatusID ", False)

        If (testcmd.IDbCommand.Parameters.Count = 0) Then
            testcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID", DbType.Int64))
        End If
        testcmd.SetParameter(0, rowaJobs.Item("StatusID"))
        dr3 = testcmd.FetchData()

        If Not (testcmd.HasMoreRows) Then
            dr3.Close()
            Throw New xStatusForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xStatus")))
        End If
        dr3.Close()
        testcmd = connDefault.GetCommand("SELECT [CompanyID] FROM [xCompanies] WITH (NOLOCK) WHERE [CompanyID] = @CompanyID ", False)

        If (testcmd.IDbCommand.Parameters.Count = 0) Then
            testcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If
        testcmd.SetParameter(0, rowaJobs.Item("CompanyID"))
        dr4 = testcmd.FetchData()

        If Not (testcmd.HasMoreRows) Then
            dr4.Close()
            Throw New xCompaniesForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xCompanies")))
        End If
        dr4.Close()
        ' Reached only when all four parents exist. Unqualified, this name refers to the nested
        ' ForeignKeyNotFoundException class below, not the Deklarit base type, and it carries the
        ' resource string refinterror.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub

#Region "data retrieval"
    ''' <summary>
    ''' Loads one job by the JobID held in rowaJobs, writing all nineteen columns into rowaJobs and
    ''' setting RcdFound24 to 1, or to 0 when no row matches. The column order is the same as
    ''' m_SelectString24.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmd As ReadWriteCommand
        Dim dr As IDataReader
        cmd = connDefault.GetCommand("SELECT [JobID], [JobNumber], [JobRevision], [JobOrderNumber], [JobDescription], [JobDate], [JobNote], [JobContactID], [JobPhone], [JobEmail], [SupervisorID], [JobRequestSurfaceTest], [JobSurfaceTestType], [JobRequestHydroTest], [JobHydroTestType], [StatusID], [ConstructionCodeID], [MaterialID], [CompanyID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowaJobs.Item("JobID"))
        dr = cmd.FetchData()
        If (cmd.HasMoreRows) Then
            RcdFound24 = 1
            rowaJobs.Item("JobID") = dsDefault.Db.GetInt64(dr, 0)
            rowaJobs.Item("JobNumber") = dsDefault.Db.GetString(dr, 1)
            rowaJobs.Item("JobRevision") = dsDefault.Db.GetString(dr, 2)
            rowaJobs.Item("JobOrderNumber") = dsDefault.Db.GetString(dr, 3)
            rowaJobs.Item("JobDescription") = dsDefault.Db.GetString(dr, 4)
            rowaJobs.Item("JobDate") = dsDefault.Db.GetDateTime(dr, 5)
            rowaJobs.Item("JobNote") = dsDefault.Db.GetString(dr, 6)
            rowaJobs.Item("JobContactID") = dsDefault.Db.GetInt32(dr, 7)
            rowaJobs.Item("JobPhone") = dsDefault.Db.GetString(dr, 8)
            rowaJobs.Item("JobEmail") = dsDefault.Db.GetString(dr, 9)
            rowaJobs.Item("SupervisorID") = dsDefault.Db.GetInt32(dr, 10)
            rowaJobs.Item("JobRequestSurfaceTest") = dsDefault.Db.GetBoolean(dr, 11)
            rowaJobs.Item("JobSurfaceTestType") = dsDefault.Db.GetString(dr, 12)
            rowaJobs.Item("JobRequestHydroTest") = dsDefault.Db.GetBoolean(dr, 13)
            rowaJobs.Item("JobHydroTestType") = dsDefault.Db.GetString(dr, 14)
            rowaJobs.Item("StatusID") = dsDefault.Db.GetInt64(dr, 15)
            rowaJobs.Item("ConstructionCodeID") = dsDefault.Db.GetInt64(dr, 16)
            rowaJobs.Item("MaterialID") = dsDefault.Db.GetInt64(dr, 17)
            rowaJobs.Item("CompanyID") = dsDefault.Db.GetInt64(dr, 18)
            ' Gx_mode is saved, set to Select and restored with nothing in between, so this method
            ' leaves Gx_mode as it found it.
            sMode24 = Gx_mode
            Gx_mode = StatementType.Select

            Gx_mode = sMode24
        Else
            RcdFound24 = 0
        End If
        dr.Close()
    End Sub
#End Region

    ' Verifica las condiciones de concurrencia optimista
    Private Sub CheckOptimisticConcurrencyAjobs()
        Dim cmd As ReadWriteCommand
        Dim dr As IDataReader
        ' New rows have nothing in the database to compare against, so only updates and deletes
        ' take the lock and check.
        If (Not (Gx_mode = StatementType.Insert)) Then
            ' UPDLOCK keeps the job row update-locked until the transaction ends. Another writer
            ' therefore cannot change it between this comparison and the UPDATE or DELETE that
            ' follows.
            cmd = connDefault.GetCommand("SELECT [JobID], [JobNumber], [JobRevision], [JobOrderNumber], [JobDescription], [JobDate], [JobNote], [JobContactID], [JobPhone], [JobEmail], [SupervisorID], [JobRequestSurfaceTest], [JobSurfaceTestType], [JobRequestHydroTest], [JobHydroTestType], [StatusID], [ConstructionCodeID], [MaterialID], [CompanyID] FROM [aJobs] WITH (UPDLOCK) WHERE [JobID] = @JobID ", False)
            If (cmd.IDbCommand.Parameters.Count = 0) Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            End If
            cmd.SetParameter(0, rowaJobs.Item("JobID"))
            dr = cmd.FetchData()
            ' A row that is locked elsewhere fails the whole Update with aJobsDataLockedException,
            ' using the resource string lock, instead of waiting for the other writer.
            If (cmd.Locked) Then
                dr.Close()
                Throw New aJobsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aJobs")))
            End If
            _Condition = False

            ' The comparison is spread over four If blocks, with _Condition carrying a mismatch
            ' forward; any earlier mismatch makes the later OrElse chains stop at once. A missing
            ' row also counts as changed, so a job deleted by someone else raises
            ' aJobsDataChangedException. String and date columns use the StringUtil and
            ' DateTimeUtil helpers, while numeric and Boolean columns use Equals on the boxed
            ' snapshot.
            If ((Not cmd.HasMoreRows) OrElse _
            (Not (StringUtil.ObjectStringEquals(m__JobNumberOriginal, dsDefault.Db.GetString(dr, 1)))) OrElse _
            (Not (StringUtil.ObjectStringEquals(m__JobRevisionOriginal, dsDefault.Db.GetString(dr, 2)))) OrElse _
            (Not (StringUtil.ObjectStringEquals(m__JobOrderNumberOriginal, dsDefault.Db.GetString(dr, 3)))) OrElse _
            (Not (StringUtil.ObjectStringEquals(m__JobDescriptionOriginal, dsDefault.Db.GetString(dr, 4)))) OrElse _
            (Not (DateTimeUtil.ObjectDateEquals(m__JobDateOriginal, dsDefault.Db.GetDateTime(dr, 5))))) Then
                _Condition = True
            End If
            ' Equals on a boxed Integer is true only for another Integer of the same value. For
            ' example, a JobContactID snapshot of 7 matches GetInt32 returning 7, and fails
            ' against any other value.
            If (_Condition OrElse _
            (Not (StringUtil.ObjectStringEquals(m__JobNoteOriginal, dsDefault.Db.GetString(dr, 6)))) OrElse _
            (Not (m__JobContactIDOriginal.Equals(dsDefault.Db.GetInt32(dr, 7)))) OrElse _
            (Not (StringUtil.ObjectStringEquals(m__JobPhoneOriginal, dsDefault.Db.GetString(dr, 8)))) OrElse _
            (Not (StringUtil.ObjectStringEquals(m__JobEmailOriginal, dsDefault.Db.GetString(dr, 9)))) OrElse _
            (Not (m__SupervisorIDOriginal.Equals(dsDefault.Db.GetInt32(dr, 10))))) Then
                _Condition = True
            End If
            If (_Condition OrElse _
            (Not (m__JobRequestSurfaceTestOriginal.Equals(dsDefault.Db.GetBoolean(dr, 11)))) OrElse _
            (Not (StringUtil.ObjectStringEquals(m__JobSurfaceTestTypeOriginal, dsDefault.Db.GetString(dr, 12)))) OrElse _
            (Not (m__JobRequestHydroTestOriginal.Equals(dsDefault.Db.GetBoolean(dr, 13)))) OrElse _
            (Not (StringUtil.ObjectStringEquals(m__JobHydroTestTypeOriginal, dsDefault.Db.GetString(dr, 14)))) OrElse _
            (Not (m__StatusIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 15))))) Then
                _Condition = True
            End If
            ' The last block both tests the three remaining foreign key columns and throws, so the
            ' reader is closed on both the failing and the passing path.
            If (_Condition OrElse _
            (Not (m__ConstructionCodeIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 16)))) OrElse _
            (Not (m__MaterialIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 17)))) OrElse _
            (Not (m__CompanyIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 18))))) Then
                dr.Close()
                Throw New aJobsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aJobs")))
            End If
            dr.Close()
        End If
    End Sub

#Region "INSERT"
    ''' <summary>
    ''' Inserts the current row and writes the database-generated JobID back into it, then raises
    ''' aJobsUpdated. The row stays Added in the dataset until Update calls AcceptChanges.
    ''' </summary>
    Private Sub InsertAjobs()
        ' Called in every mode, but the check does nothing when Gx_mode is Insert.
        CheckOptimisticConcurrencyAjobs()
        ' Handlers of aJobsUpdating run here, before the parameters are filled, so any value they
        ' change on the row is the one written.
        AfterConfirmAjobs()
        Dim cmd As ReadWriteCommand
        Dim dr As IDataReader
        ' JobID is not in the column list because the database generates it. SCOPE_IDENTITY in the
        ' same batch returns the identity made by this INSERT, not one made by a trigger in
        ' another scope.
        cmd = connDefault.GetCommand("INSERT INTO [aJobs] ([JobNumber], [JobRevision], [JobOrderNumber], [JobDescription], [JobDate], [JobNote], [JobContactID], [JobPhone], [JobEmail], [SupervisorID], [JobRequestSurfaceTest], [JobSurfaceTestType], [JobRequestHydroTest], [JobHydroTestType], [StatusID], [ConstructionCodeID], [MaterialID], [CompanyID]) VALUES (@JobNumber, @JobRevision, @JobOrderNumber, @JobDescription, @JobDate, @JobNote, @JobContactID, @JobPhone, @JobEmail, @SupervisorID, @JobRequestSurfaceTest, @JobSurfaceTestType, @JobRequestHydroTest, @JobHydroTestType, @StatusID, @ConstructionCodeID, @MaterialID, @CompanyID); SELECT SCOPE_IDENTITY()", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then
            ' The order in which parameters are added must match the SetParameter indexes 0 to 17
            ' below, because values are bound by position, not by name.
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobNumber", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobRevision", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobOrderNumber", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobDescription", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobDate", DbType.Date))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobNote", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobContactID", DbType.Int32))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPhone", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobEmail", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SupervisorID", DbType.Int32))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobRequestSurfaceTest", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSurfaceTestType", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobRequestHydroTest", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobHydroTestType", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaterialID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If
        ' With these bits set, the code reads cmd.ForeignKeyError and cmd.DupKey after FetchData
        ' to decide what to throw.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyNotFound
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.PrimaryKeyViolated
        cmd.SetParameter(0, rowaJobs.Item("JobNumber"))
        cmd.SetParameter(1, rowaJobs.Item("JobRevision"))
        cmd.SetParameter(2, rowaJobs.Item("JobOrderNumber"))
        cmd.SetParameter(3, rowaJobs.Item("JobDescription"))
        ' JobDate is bound through SetParameterDateObject rather than SetParameter, matching its
        ' DbType.Date parameter.
        cmd.SetParameterDateObject(4, rowaJobs.Item("JobDate"))
        cmd.SetParameter(5, rowaJobs.Item("JobNote"))
        cmd.SetParameter(6, rowaJobs.Item("JobContactID"))
        cmd.SetParameter(7, rowaJobs.Item("JobPhone"))
        cmd.SetParameter(8, rowaJobs.Item("JobEmail"))
        cmd.SetParameter(9, rowaJobs.Item("SupervisorID"))
        cmd.SetParameter(10, rowaJobs.Item("JobRequestSurfaceTest"))
        cmd.SetParameter(11, rowaJobs.Item("JobSurfaceTestType"))
        cmd.SetParameter(12, rowaJobs.Item("JobRequestHydroTest"))
        cmd.SetParameter(13, rowaJobs.Item("JobHydroTestType"))
        cmd.SetParameter(14, rowaJobs.Item("StatusID"))
        cmd.SetParameter(15, rowaJobs.Item("ConstructionCodeID"))
        cmd.SetParameter(16, rowaJobs.Item("MaterialID"))
        cmd.SetParameter(17, rowaJobs.Item("CompanyID"))
        ' FetchData runs both the INSERT and the SELECT SCOPE_IDENTITY, and the reader is
        ' positioned on that single result.
        dr = cmd.FetchData()
        If (Not (cmd.ForeignKeyError OrElse cmd.DupKey)) Then
            ' SCOPE_IDENTITY comes back as a decimal, so it is read with GetDecimal and converted;
            ' for example 1042D becomes the Int64 1042 and is stored in the row's JobID.
            rowaJobs.JobID = Convert.ToInt64(dr.GetDecimal(0))
            dr.Close()
        End If
        If (cmd.ForeignKeyError) Then
            ' This throws in every case, so the DupKey test and the Updated event below are not
            ' reached after a foreign key error.
            CheckIntegrityErrorsAjobs()
        End If
        ' A duplicate key ends the insert with a ConstraintException whose message is the
        ' localized table name followed by ": duplicate key.".
        If (cmd.DupKey) Then
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "{0}: duplicate key.", resourceManagerTables.GetString("aJobs")))
        End If

        ' The event row now carries its new JobID, so handlers can use the key to write related
        ' rows in the same transaction.
        Me.OnaJobsUpdated(New aJobsEventArgs(rowaJobs, StatementType.Insert))
        EndLevelAjobs()
    End Sub
#End Region

#Region "UPDATE"
    ''' <summary>
    ''' Overwrites every column of the job identified by JobID with the row's current values, after
    ''' the concurrency check has confirmed the stored row still matches the snapshot.
    ''' </summary>
    Private Sub UpdateAjobs()
        CheckOptimisticConcurrencyAjobs()
        AfterConfirmAjobs()
        Dim cmd As ReadWriteCommand
        cmd = connDefault.GetCommand("UPDATE [aJobs] SET [JobNumber]=@JobNumber, [JobRevision]=@JobRevision, [JobOrderNumber]=@JobOrderNumber, [JobDescription]=@JobDescription, [JobDate]=@JobDate, [JobNote]=@JobNote, [JobContactID]=@JobContactID, [JobPhone]=@JobPhone, [JobEmail]=@JobEmail, [SupervisorID]=@SupervisorID, [JobRequestSurfaceTest]=@JobRequestSurfaceTest, [JobSurfaceTestType]=@JobSurfaceTestType, [JobRequestHydroTest]=@JobRequestHydroTest, [JobHydroTestType]=@JobHydroTestType, [StatusID]=@StatusID, [ConstructionCodeID]=@ConstructionCodeID, [MaterialID]=@MaterialID, [CompanyID]=@CompanyID  WHERE [JobID] = @JobID", False)
        If (cmd.IDbCommand.Parameters.Count = 0) Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobNumber", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobRevision", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobOrderNumber", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobDescription", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobDate", DbType.Date))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobNote", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobContactID", DbType.Int32))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPhone", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobEmail", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SupervisorID", DbType.Int32))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobRequestSurfaceTest", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSurfaceTestType", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobRequestHydroTest", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobHydroTestType", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaterialID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
            ' @JobID is the nineteenth parameter (index 18) and feeds only the WHERE clause, so
            ' the key itself is never changed by this statement.
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyNotFound
        cmd.SetParameter(0, rowaJobs.Item("JobNumber"))
        cmd.SetParameter(1, rowaJobs.Item("JobRevision"))
        cmd.SetParameter(2, rowaJobs.Item("JobOrderNumber"))
        cmd.SetParameter(3, rowaJobs.Item("JobDescription"))
        cmd.SetParameterDateObject(4, rowaJobs.Item("JobDate"))
        cmd.SetParameter(5, rowaJobs.Item("JobNote"))
        cmd.SetParameter(6, rowaJobs.Item("JobContactID"))
        cmd.SetParameter(7, rowaJobs.Item("JobPhone"))
        cmd.SetParameter(8, rowaJobs.Item("JobEmail"))
        cmd.SetParameter(9, rowaJobs.Item("SupervisorID"))
        cmd.SetParameter(10, rowaJobs.Item("JobRequestSurfaceTest"))
        cmd.SetParameter(11, rowaJobs.Item("JobSurfaceTestType"))
        cmd.SetParameter(12, rowaJobs.Item("JobRequestHydroTest"))
        cmd.SetParameter(13, rowaJobs.Item("JobHydroTestType"))
        cmd.SetParameter(14, rowaJobs.Item("StatusID"))
        cmd.SetParameter(15, rowaJobs.Item("ConstructionCodeID"))
        cmd.SetParameter(16, rowaJobs.Item("MaterialID"))
        cmd.SetParameter(17, rowaJobs.Item("CompanyID"))
        cmd.SetParameter(18, rowaJobs.Item("JobID"))
        ' Unlike the insert, the update does not test DupKey, so only foreign key errors are
        ' turned into specific exceptions here.
        cmd.ExecuteStmt()
        If (cmd.ForeignKeyError) Then
            CheckIntegrityErrorsAjobs()
        End If

        Me.OnaJobsUpdated(New aJobsEventArgs(rowaJobs, StatementType.Update))
        EndLevelAjobs()
    End Sub
#End Region

#Region "DELETE"

    ''' <summary>
    ''' Deletes the job from the database after the lock and concurrency check, then marks rowaJobs
    ''' deleted and raises aJobsUpdated.
    ''' </summary>
    Private Sub Delete()
        ' Forces Delete mode so the concurrency check runs even if the mode from ReadRowAjobs were
        ' Insert.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAjobs()
        AfterConfirmAjobs()

        'Delete the record from the datasource
        Dim cmd As ReadWriteCommand
        ' A foreign key error from this statement means child rows still point at the job;
        ' CheckDeleteErrorsAjobs then finds which table holds them.
        cmd = connDefault.GetCommand("DELETE FROM [aJobs]  WHERE [JobID] = @JobID", False)

        If (cmd.IDbCommand.Parameters.Count = 0) Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyNotFound
        cmd.SetParameter(0, rowaJobs.Item("JobID"))
        cmd.ExecuteStmt()
        If (cmd.ForeignKeyError) Then
            ' When CheckDeleteErrorsAjobs finds no child row, it returns normally and the method
            ' goes on as if the delete had succeeded.
            CheckDeleteErrorsAjobs()
        End If
        OnaJobsUpdated(New aJobsDataAdapter.aJobsEventArgs(rowaJobs, StatementType.Delete))
        ' This acts on whatever rowaJobs holds; for a removal coming from Update, that is the row
        ' returned by DataSetUtil.CloneOriginalDataRow in ReadRowAjobs.
        rowaJobs.Delete()
        ' Delete mode is kept while EndLevelAjobs runs, then the saved mode is put back.
        sMode24 = Gx_mode
        Gx_mode = StatementType.Delete

        EndLevelAjobs()

        Gx_mode = sMode24
    End Sub

    ' Revisar si existen registros dependientes que impiden el borrado
    ' No necesita parametro, ya que los datos se toman para la llave primaria del registro (ReadRow())
    Private Sub CheckDeleteErrorsAjobs()
        ' Probes the sixteen child tables that reference aJobs through JobID, one SELECT TOP 1
        ' each, and throws the matching InvalidDeleteException for the first table that still
        ' holds a row. The resource string del is formatted with that table's name. The check
        ' order is fixed, so a job with rows in several child tables always reports the first one
        ' in this sequence.
        Dim testcmdTm1, testcmdTm0, testcmd As ReadWriteCommand

        Dim dr24aJobSections As IDataReader
        Dim dr24aTraceability As IDataReader
        Dim dr24aOrderJobs As IDataReader
        Dim dr24aJobParts As IDataReader
        Dim dr24aSpools As IDataReader
        Dim dr24aQuoteSummary As IDataReader
        Dim dr24aQuotePrices As IDataReader
        Dim dr24aVariationsSummary As IDataReader
        Dim dr24aVariations As IDataReader
        Dim dr24aWorkSummary As IDataReader
        Dim dr24aWorkHours As IDataReader
        Dim dr24aHydroSummary As IDataReader
        Dim dr24aVariationMaterials As IDataReader
        Dim dr24aHydroHours As IDataReader
        Dim dr24aClientSupply As IDataReader
        Dim dr24aJobTests As IDataReader
        ' TOP 1 is enough because only the presence of a child row matters, not how many there
        ' are.
        testcmd = connDefault.GetCommand("SELECT TOP 1 [JobSectionID] FROM [aJobSections] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmd.IDbCommand.Parameters.Count = 0) Then
            testcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmd.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aJobSections = testcmd.FetchData()

        ' Each reader is closed before the throw, and again on the path that goes on to the next
        ' table.
        If (testcmd.HasMoreRows) Then
            dr24aJobSections.Close()
            Throw New aJobSectionsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aJobSections"))
        End If

        dr24aJobSections.Close()
        testcmdTm0 = connDefault.GetCommand("SELECT TOP 1 [TraceabilityID] FROM [aTraceability] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm0.IDbCommand.Parameters.Count = 0) Then
            testcmdTm0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm0.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aTraceability = testcmdTm0.FetchData()

        If (testcmdTm0.HasMoreRows) Then
            dr24aTraceability.Close()
            Throw New aTraceabilityInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aTraceability"))
        End If

        dr24aTraceability.Close()
        testcmdTm1 = connDefault.GetCommand("SELECT TOP 1 [OrderJobsID] FROM [aOrderJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm1.IDbCommand.Parameters.Count = 0) Then
            testcmdTm1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm1.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aOrderJobs = testcmdTm1.FetchData()

        If (testcmdTm1.HasMoreRows) Then
            dr24aOrderJobs.Close()
            Throw New aOrderJobsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aOrderJobs"))
        End If

        dr24aOrderJobs.Close()
        testcmd = connDefault.GetCommand("SELECT TOP 1 [JobPartID] FROM [aJobParts] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmd.IDbCommand.Parameters.Count = 0) Then
            testcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmd.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aJobParts = testcmd.FetchData()

        If (testcmd.HasMoreRows) Then
            dr24aJobParts.Close()
            Throw New aJobPartsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aJobParts"))
        End If

        dr24aJobParts.Close()
        testcmdTm1 = connDefault.GetCommand("SELECT TOP 1 [SpoolID] FROM [aSpools] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm1.IDbCommand.Parameters.Count = 0) Then
            testcmdTm1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm1.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aSpools = testcmdTm1.FetchData()

        If (testcmdTm1.HasMoreRows) Then
            dr24aSpools.Close()
            Throw New aSpoolsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aSpools"))
        End If

        dr24aSpools.Close()
        testcmdTm1 = connDefault.GetCommand("SELECT TOP 1 [QuoteSummaryID] FROM [aQuoteSummary] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm1.IDbCommand.Parameters.Count = 0) Then
            testcmdTm1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm1.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aQuoteSummary = testcmdTm1.FetchData()

        If (testcmdTm1.HasMoreRows) Then
            dr24aQuoteSummary.Close()
            Throw New aQuoteSummaryInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aQuoteSummary"))
        End If

        dr24aQuoteSummary.Close()
        testcmdTm1 = connDefault.GetCommand("SELECT TOP 1 [QuotePriceID] FROM [aQuotePrices] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm1.IDbCommand.Parameters.Count = 0) Then
            testcmdTm1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm1.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aQuotePrices = testcmdTm1.FetchData()

        If (testcmdTm1.HasMoreRows) Then
            dr24aQuotePrices.Close()
            Throw New aQuotePricesInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aQuotePrices"))
        End If

        dr24aQuotePrices.Close()
        testcmdTm1 = connDefault.GetCommand("SELECT TOP 1 [VariationSummaryID] FROM [aVariationsSummary] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm1.IDbCommand.Parameters.Count = 0) Then
            testcmdTm1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm1.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aVariationsSummary = testcmdTm1.FetchData()

        If (testcmdTm1.HasMoreRows) Then
            dr24aVariationsSummary.Close()
            Throw New aVariationsSummaryInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aVariationsSummary"))
        End If

        dr24aVariationsSummary.Close()
        testcmdTm1 = connDefault.GetCommand("SELECT TOP 1 [VariationID] FROM [aVariations] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm1.IDbCommand.Parameters.Count = 0) Then
            testcmdTm1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm1.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aVariations = testcmdTm1.FetchData()

        If (testcmdTm1.HasMoreRows) Then
            dr24aVariations.Close()
            Throw New aVariationsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aVariations"))
        End If

        dr24aVariations.Close()
        testcmdTm0 = connDefault.GetCommand("SELECT TOP 1 [WorkSummaryID] FROM [aWorkSummary] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm0.IDbCommand.Parameters.Count = 0) Then
            testcmdTm0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm0.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aWorkSummary = testcmdTm0.FetchData()

        If (testcmdTm0.HasMoreRows) Then
            dr24aWorkSummary.Close()
            Throw New aWorkSummaryInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aWorkSummary"))
        End If

        dr24aWorkSummary.Close()
        testcmdTm1 = connDefault.GetCommand("SELECT TOP 1 [WorkHourID] FROM [aWorkHours] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm1.IDbCommand.Parameters.Count = 0) Then
            testcmdTm1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm1.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aWorkHours = testcmdTm1.FetchData()

        If (testcmdTm1.HasMoreRows) Then
            dr24aWorkHours.Close()
            Throw New aWorkHoursInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aWorkHours"))
        End If

        dr24aWorkHours.Close()
        testcmdTm0 = connDefault.GetCommand("SELECT TOP 1 [HydroSummaryID] FROM [aHydroSummary] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm0.IDbCommand.Parameters.Count = 0) Then
            testcmdTm0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm0.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aHydroSummary = testcmdTm0.FetchData()

        If (testcmdTm0.HasMoreRows) Then
            dr24aHydroSummary.Close()
            Throw New aHydroSummaryInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aHydroSummary"))
        End If

        dr24aHydroSummary.Close()
        testcmd = connDefault.GetCommand("SELECT TOP 1 [VariationMaterialID] FROM [aVariationMaterials] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmd.IDbCommand.Parameters.Count = 0) Then
            testcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmd.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aVariationMaterials = testcmd.FetchData()

        If (testcmd.HasMoreRows) Then
            dr24aVariationMaterials.Close()
            Throw New aVariationMaterialsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aVariationMaterials"))
        End If

        dr24aVariationMaterials.Close()
        testcmdTm0 = connDefault.GetCommand("SELECT TOP 1 [HydroHourID] FROM [aHydroHours] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm0.IDbCommand.Parameters.Count = 0) Then
            testcmdTm0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm0.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aHydroHours = testcmdTm0.FetchData()

        If (testcmdTm0.HasMoreRows) Then
            dr24aHydroHours.Close()
            Throw New aHydroHoursInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aHydroHours"))
        End If

        dr24aHydroHours.Close()
        testcmdTm1 = connDefault.GetCommand("SELECT TOP 1 [ClientSupplyID] FROM [aClientSupply] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmdTm1.IDbCommand.Parameters.Count = 0) Then
            testcmdTm1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmdTm1.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aClientSupply = testcmdTm1.FetchData()

        If (testcmdTm1.HasMoreRows) Then
            dr24aClientSupply.Close()
            Throw New aClientSupplyInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aClientSupply"))
        End If

        dr24aClientSupply.Close()
        testcmd = connDefault.GetCommand("SELECT TOP 1 [JobTestID] FROM [aJobTests] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If (testcmd.IDbCommand.Parameters.Count = 0) Then
            testcmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        testcmd.SetParameter(0, rowaJobs.Item("JobID"))
        dr24aJobTests = testcmd.FetchData()

        If (testcmd.HasMoreRows) Then
            dr24aJobTests.Close()
            Throw New aJobTestsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aJobTests"))
        End If

        ' After all sixteen probes come back empty, the method returns without an exception.
        dr24aJobTests.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Resets the modified flag after each insert, update or delete.
    ''' </summary>
    Private Sub EndLevelAjobs()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds the query for one job, or for a page of the matches when maxRows is 0 or more, and
    ''' reads it into the table through ScanLoadAjobs and LoadDataAjobs.
    ''' </summary>
    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE" _
            & " TM1.[JobID] = @JobID"

        ' A negative maxRows means no limit. With a limit, startRow 0 uses TOP, and any other
        ' startRow uses ROW_NUMBER over JobID with the 1-based range startRow + 1 to startRow +
        ' maxRows.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString24 + "  FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID]"
            Else ' Ordering by primary key
                ' For example, startRow 40 and maxRows 20 give DK_PAGENUM BETWEEN 41 AND 60. A
                ' negative startRow such as -5 with maxRows 10 gives -4 to 5, which returns rows 1
                ' to 5. Only these two integers are written into the SQL text; the filter value
                ' stays a parameter.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString24 + ", ROW_NUMBER() OVER " _
                    & " (  ORDER BY TM1.[JobID] ) AS DK_PAGENUM  " _
                    & " FROM [aJobs] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                    & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' The unlimited form has no TOP and no row numbering, and still orders by JobID.
            scmdbuf = "SELECT " + m_SelectString24 + " FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID] "
        End If
        cmaJobsSelect8 = connDefault.GetCommand(scmdbuf, False)

        If (cmaJobsSelect8.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        ' The key comes from the detached carrier row that FillByJobID prepared.
        cmaJobsSelect8.SetParameter(0, rowaJobs.Item("JobID"))
        aJobsSelect8 = cmaJobsSelect8.FetchData()
        ' RcdFound24 is cleared before ScanLoadAjobs, which sets it back to 1 only if the reader
        ' stands on a row.
        RcdFound24 = 0
        ScanLoadAjobs()
        LoadDataAjobs(maxRows)
    End Sub

    ''' <summary>
    ''' The same paging and loading rules as ScanByJobID, filtered on CompanyID.
    ''' </summary>
    Private Sub ScanByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE" _
            & " TM1.[CompanyID] = @CompanyID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString24 + "  FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID]"
            Else ' Ordering by primary key
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString24 + ", ROW_NUMBER() OVER " _
                    & " (  ORDER BY TM1.[JobID] ) AS DK_PAGENUM  " _
                    & " FROM [aJobs] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                    & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString24 + " FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID] "
        End If
        cmaJobsSelect8 = connDefault.GetCommand(scmdbuf, False)

        If (cmaJobsSelect8.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
        End If

        cmaJobsSelect8.SetParameter(0, rowaJobs.Item("CompanyID"))
        aJobsSelect8 = cmaJobsSelect8.FetchData()
        RcdFound24 = 0
        ScanLoadAjobs()
        LoadDataAjobs(maxRows)
    End Sub

    ''' <summary>
    ''' The same paging and loading rules as ScanByJobID, filtered on MaterialID.
    ''' </summary>
    Private Sub ScanByMaterialID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE" _
            & " TM1.[MaterialID] = @MaterialID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString24 + "  FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID]"
            Else ' Ordering by primary key
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString24 + ", ROW_NUMBER() OVER " _
                    & " (  ORDER BY TM1.[JobID] ) AS DK_PAGENUM  " _
                    & " FROM [aJobs] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                    & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString24 + " FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID] "
        End If
        cmaJobsSelect8 = connDefault.GetCommand(scmdbuf, False)

        If (cmaJobsSelect8.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaterialID", DbType.Int64))
        End If

        cmaJobsSelect8.SetParameter(0, rowaJobs.Item("MaterialID"))
        aJobsSelect8 = cmaJobsSelect8.FetchData()
        RcdFound24 = 0
        ScanLoadAjobs()
        LoadDataAjobs(maxRows)
    End Sub

    ''' <summary>
    ''' The same paging and loading rules as ScanByJobID, filtered on ConstructionCodeID.
    ''' </summary>
    Private Sub ScanByConstructionCodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE" _
            & " TM1.[ConstructionCodeID] = @ConstructionCodeID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString24 + "  FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID]"
            Else ' Ordering by primary key
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString24 + ", ROW_NUMBER() OVER " _
                    & " (  ORDER BY TM1.[JobID] ) AS DK_PAGENUM  " _
                    & " FROM [aJobs] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                    & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString24 + " FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID] "
        End If
        cmaJobsSelect8 = connDefault.GetCommand(scmdbuf, False)

        If (cmaJobsSelect8.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
        End If

        cmaJobsSelect8.SetParameter(0, rowaJobs.Item("ConstructionCodeID"))
        aJobsSelect8 = cmaJobsSelect8.FetchData()
        RcdFound24 = 0
        ScanLoadAjobs()
        LoadDataAjobs(maxRows)
    End Sub

    ''' <summary>
    ''' The same paging and loading rules as ScanByJobID, filtered on StatusID.
    ''' </summary>
    Private Sub ScanByStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE" _
            & " TM1.[StatusID] = @StatusID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString24 + "  FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID]"
            Else ' Ordering by primary key
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString24 + ", ROW_NUMBER() OVER " _
                    & " (  ORDER BY TM1.[JobID] ) AS DK_PAGENUM  " _
                    & " FROM [aJobs] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                    & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString24 + " FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID] "
        End If
        cmaJobsSelect8 = connDefault.GetCommand(scmdbuf, False)

        If (cmaJobsSelect8.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect8.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID", DbType.Int64))
        End If

        cmaJobsSelect8.SetParameter(0, rowaJobs.Item("StatusID"))
        aJobsSelect8 = cmaJobsSelect8.FetchData()
        RcdFound24 = 0
        ScanLoadAjobs()
        LoadDataAjobs(maxRows)
    End Sub

    ''' <summary>
    ''' Unfiltered scan over the whole table. m_WhereString is empty, so the same three query shapes
    ''' apply with no WHERE clause and no parameter to bind.
    ''' </summary>
    Private Sub ScanStartAjobs(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString24 + "  FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID]"
            Else ' Ordering by primary key
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString24 + ", ROW_NUMBER() OVER " _
                    & " (  ORDER BY TM1.[JobID] ) AS DK_PAGENUM  " _
                    & " FROM [aJobs] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                    & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString24 + " FROM [aJobs] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobID] "
        End If
        cmaJobsSelect8 = connDefault.GetCommand(scmdbuf, False)

        aJobsSelect8 = cmaJobsSelect8.FetchData()

        RcdFound24 = 0

        ScanLoadAjobs()

        LoadDataAjobs(maxRows)
    End Sub

    ''' <summary>
    ''' Moves the reader forward and stores whether a row exists in HasMoreRows, which ScanLoadAjobs
    ''' reads. RcdFound24 becomes 0 at the end of the data.
    ''' </summary>
    Private Sub ScanNextAjobs()
        cmaJobsSelect8.HasMoreRows = aJobsSelect8.Read()
        RcdFound24 = 0
        ScanLoadAjobs()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowaJobs by column index, in the same order as
    ''' m_SelectString24. When HasMoreRows is False, it leaves rowaJobs untouched and RcdFound24 as
    ''' the caller set it.
    ''' </summary>
    Private Sub ScanLoadAjobs()
        Gx_mode = StatementType.Select

        If (cmaJobsSelect8.HasMoreRows) Then
            RcdFound24 = 1
            rowaJobs.Item("JobID") = dsDefault.Db.GetInt64(aJobsSelect8, 0)
            rowaJobs.Item("JobNumber") = dsDefault.Db.GetString(aJobsSelect8, 1)
            rowaJobs.Item("JobRevision") = dsDefault.Db.GetString(aJobsSelect8, 2)
            rowaJobs.Item("JobOrderNumber") = dsDefault.Db.GetString(aJobsSelect8, 3)
            rowaJobs.Item("JobDescription") = dsDefault.Db.GetString(aJobsSelect8, 4)
            rowaJobs.Item("JobDate") = dsDefault.Db.GetDateTime(aJobsSelect8, 5)
            rowaJobs.Item("JobNote") = dsDefault.Db.GetString(aJobsSelect8, 6)
            rowaJobs.Item("JobContactID") = dsDefault.Db.GetInt32(aJobsSelect8, 7)
            rowaJobs.Item("JobPhone") = dsDefault.Db.GetString(aJobsSelect8, 8)
            rowaJobs.Item("JobEmail") = dsDefault.Db.GetString(aJobsSelect8, 9)
            rowaJobs.Item("SupervisorID") = dsDefault.Db.GetInt32(aJobsSelect8, 10)
            rowaJobs.Item("JobRequestSurfaceTest") = dsDefault.Db.GetBoolean(aJobsSelect8, 11)
            rowaJobs.Item("JobSurfaceTestType") = dsDefault.Db.GetString(aJobsSelect8, 12)
            rowaJobs.Item("JobRequestHydroTest") = dsDefault.Db.GetBoolean(aJobsSelect8, 13)
            rowaJobs.Item("JobHydroTestType") = dsDefault.Db.GetString(aJobsSelect8, 14)
            rowaJobs.Item("StatusID") = dsDefault.Db.GetInt64(aJobsSelect8, 15)
            rowaJobs.Item("ConstructionCodeID") = dsDefault.Db.GetInt64(aJobsSelect8, 16)
            rowaJobs.Item("MaterialID") = dsDefault.Db.GetInt64(aJobsSelect8, 17)
            rowaJobs.Item("CompanyID") = dsDefault.Db.GetInt64(aJobsSelect8, 18)
        End If
    End Sub

    ''' <summary>
    ''' Closes the shared scan reader; LoadDataAjobs calls it once the loop ends, whether or not any
    ''' row was read.
    ''' </summary>
    Private Sub ScanEndAjobs()
        aJobsSelect8.Close()
    End Sub

    ''' <summary>
    ''' Raises aJobsUpdating with the current row and mode. The event args are built fresh on each
    ''' call, so the adapter never reads back a Row a handler replaces in them.
    ''' </summary>
    Private Sub AfterConfirmAjobs()
        Me.OnaJobsUpdating(New aJobsEventArgs(rowaJobs, Gx_mode))
    End Sub

#Region "Load data"

    ''' <summary>
    ''' Each loaded record needs its own row object, because the previous one has just been added to
    ''' the table and must not be overwritten.
    ''' </summary>
    Private Sub CreateNewRowAjobs()
        rowaJobs = aJobsSet.aJobs.NewaJobsRow()
    End Sub

    ' Carga los datos de la tabla aJobs
    Private Sub LoadChildAjobs(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Initialize row
        CreateNewRowAjobs()
        ' The dataset's EnforceConstraints setting is saved before the load and written back
        ' afterwards, so the caller's setting is the same after the fill as before.
        Dim enforceConstraints As Boolean = aJobsSet.EnforceConstraints
        ' BeginLoadData turns off notifications, index upkeep and constraint checks while rows are
        ' added. EndLoadData turns them back on and can throw ConstraintException if the loaded
        ' rows break a constraint.
        aJobsSet.aJobs.BeginLoadData()
        ScanStartAjobs(startRow, maxRows)
        aJobsSet.aJobs.EndLoadData()

        aJobsSet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' Adds rows from the open scan reader to the table until the reader runs out or maxRows rows
    ''' have been added. Afterwards it closes the reader and points rowaJobs at the table's last
    ''' row.
    ''' </summary>
    Private Sub LoadDataAjobs(ByVal maxRows As Integer)
        Dim rowCount As Integer = 0
        If (RcdFound24 <> 0) Then
            ' The scan method has already loaded the current reader row; reading it again here
            ' gives the same values and keeps rowaJobs filled before the loop adds it.
            ScanLoadAjobs()
            ' With maxRows -1, rowCount never equals it, so the loop runs until the reader is
            ' empty. With maxRows 0, the loop does not run at all, and with 3, it stops after
            ' three rows even if the query returned more.
            Do While (RcdFound24 <> 0 AndAlso rowCount <> maxRows)
                rowCount = rowCount + 1
                LoadRowAjobs()
                CreateNewRowAjobs()
                ScanNextAjobs()
            Loop
        End If

        ' The loop leaves RcdFound24 at 0 when the reader ran out, so it is set back to 1 to mean
        ' that something was loaded.
        If (rowCount > 0) Then
            RcdFound24 = 1
        End If

        ScanEndAjobs()
        ' The last row of the table may be one the caller already had before this fill, when this
        ' call added no rows.
        If (aJobsSet.aJobs.Count > 0) Then
            rowaJobs = Me.aJobsSet.aJobs(aJobsSet.aJobs.Count - 1)
        End If
    End Sub

    ' Carga los datos de la tabla aJobs en el row aJobs. 
    Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same load wrapper as LoadChildAjobs, with EnforceConstraints saved and restored around
        ' BeginLoadData and EndLoadData, but scanning by JobID.
        Dim enforceConstraints As Boolean = aJobsSet.EnforceConstraints
        aJobsSet.aJobs.BeginLoadData()
        ScanByJobID(startRow, maxRows)
        aJobsSet.aJobs.EndLoadData()
        aJobsSet.EnforceConstraints = enforceConstraints
        ' Repeats the step LoadDataAjobs already took, so rowaJobs ends on the table's last row
        ' after EndLoadData.
        If (Me.aJobsSet.aJobs.Count > 0) Then
            rowaJobs = Me.aJobsSet.aJobs(aJobsSet.aJobs.Count - 1)
        End If
    End Sub

    ' Carga los datos de la tabla aJobs en el row aJobs. 
    Private Sub LoadByStatusID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same wrapper, scanning by StatusID.
        Dim enforceConstraints As Boolean = aJobsSet.EnforceConstraints
        aJobsSet.aJobs.BeginLoadData()
        ScanByStatusID(startRow, maxRows)
        aJobsSet.aJobs.EndLoadData()
        aJobsSet.EnforceConstraints = enforceConstraints
        If (Me.aJobsSet.aJobs.Count > 0) Then
            rowaJobs = Me.aJobsSet.aJobs(aJobsSet.aJobs.Count - 1)
        End If
    End Sub

    ' Carga los datos de la tabla aJobs en el row aJobs. 
    Private Sub LoadByConstructionCodeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same wrapper, scanning by ConstructionCodeID.
        Dim enforceConstraints As Boolean = aJobsSet.EnforceConstraints
        aJobsSet.aJobs.BeginLoadData()
        ScanByConstructionCodeID(startRow, maxRows)
        aJobsSet.aJobs.EndLoadData()
        aJobsSet.EnforceConstraints = enforceConstraints
        If (Me.aJobsSet.aJobs.Count > 0) Then
            rowaJobs = Me.aJobsSet.aJobs(aJobsSet.aJobs.Count - 1)
        End If
    End Sub

    ' Carga los datos de la tabla aJobs en el row aJobs. 
    Private Sub LoadByMaterialID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same wrapper, scanning by MaterialID.
        Dim enforceConstraints As Boolean = aJobsSet.EnforceConstraints
        aJobsSet.aJobs.BeginLoadData()
        ScanByMaterialID(startRow, maxRows)
        aJobsSet.aJobs.EndLoadData()
        aJobsSet.EnforceConstraints = enforceConstraints
        If (Me.aJobsSet.aJobs.Count > 0) Then
            rowaJobs = Me.aJobsSet.aJobs(aJobsSet.aJobs.Count - 1)
        End If
    End Sub

    ' Carga los datos de la tabla aJobs en el row aJobs. 
    Private Sub LoadByCompanyID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same wrapper, scanning by CompanyID.
        Dim enforceConstraints As Boolean = aJobsSet.EnforceConstraints
        aJobsSet.aJobs.BeginLoadData()
        ScanByCompanyID(startRow, maxRows)
        aJobsSet.aJobs.EndLoadData()
        aJobsSet.EnforceConstraints = enforceConstraints
        If (Me.aJobsSet.aJobs.Count > 0) Then
            rowaJobs = Me.aJobsSet.aJobs(aJobsSet.aJobs.Count - 1)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Adds the current row to the caller's table; the row must come from that table's NewaJobsRow,
    ''' which CreateNewRowAjobs ensures.
    ''' </summary>
    Private Sub AddRowAjobs()
        aJobsSet.aJobs.AddaJobsRow(rowaJobs)
    End Sub

    Private Sub OnaJobsUpdated(ByVal e As aJobsEventArgs)
        RaiseEvent aJobsUpdated(Me, e)
    End Sub

    Private Sub OnaJobsUpdating(ByVal e As aJobsEventArgs)
        RaiseEvent aJobsUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers; every public call reaches this either in a
    ''' Finally block or just before throwing.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets all per-call fields so nothing from an earlier call, such as RcdFound24 or a
    ''' snapshot, affects the next one.
    ''' </summary>
    Private Sub Initialize()
        ' Messages come from two sources: fixed keys such as inex, lock, waschg, del, nulldset and
        ' refinterror from the Deklarit resource manager, and table names from the Tables resource
        ' of this assembly.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound24 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Each snapshot starts as a distinct new Object that equals no value read from the
        ' database. ReadRowAjobs overwrites all of them before any comparison.
        m__JobNumberOriginal = New Object
        m__JobRevisionOriginal = New Object
        m__JobOrderNumberOriginal = New Object
        m__JobDescriptionOriginal = New Object
        m__JobDateOriginal = New Object
        m__JobNoteOriginal = New Object
        m__JobContactIDOriginal = New Object
        m__JobPhoneOriginal = New Object
        m__JobEmailOriginal = New Object
        m__SupervisorIDOriginal = New Object
        m__JobRequestSurfaceTestOriginal = New Object
        m__JobSurfaceTestTypeOriginal = New Object
        m__JobRequestHydroTestOriginal = New Object
        m__JobHydroTestTypeOriginal = New Object
        m__StatusIDOriginal = New Object
        m__ConstructionCodeIDOriginal = New Object
        m__MaterialIDOriginal = New Object
        m__CompanyIDOriginal = New Object
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        ' When no transaction was set, the adapter takes the one stored in the thread's named
        ' DeklaritTransaction slot. Slots are per thread, so a transaction begun on another thread
        ' is not seen. A transaction taken from the slot is read again on every call, so an ended
        ' one is not reused.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    ' Arguments for the event raised by the dataadapter when an update is made 
    Public Class aJobsEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Statement kind and row handed to aJobsUpdating and aJobsUpdated handlers.
        ''' </summary>
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As aJobsDataSet.aJobsRow

        ''' <summary>
        ''' The row is stored by reference, so a handler that changes its values changes the row the
        ''' adapter goes on to write.
        ''' </summary>
        Sub New(ByVal row As aJobsDataSet.aJobsRow, ByVal statementType As System.Data.StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Writable, but the adapter keeps no reference to the args after raising the event, so
        ''' replacing the row here has no effect on the write.
        ''' </summary>
        Property Row() As aJobsDataSet.aJobsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aJobsDataSet.aJobsRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

#Region "Exceptions"

    ''' <summary>
    ''' Thrown by the keyed Fill overload when no job has the requested JobID; it derives from
    ''' Deklarit.DataNotFoundException, so handlers for that base type also catch it.
    ''' </summary>
    <SerializableAttribute()> _
    Public Class aJobsNotFoundException
        Inherits Deklarit.DataNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        ''' <summary>
        ''' Serialization constructor required for an exception marked Serializable, so the
        ''' exception can be rebuilt on the far side of a remoting or serialization boundary.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' One of the four parent-specific exceptions thrown by CheckIntegrityErrorsAjobs, here for a
    ''' ConstructionCodeID with no row in aConstructionCodes.
    ''' </summary>
    <SerializableAttribute()> _
    Public Class aConstructionCodesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aMaterialsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class xStatusForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class xCompaniesForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' This nested class shares its name with the Deklarit base type. Inside aJobsDataAdapter the
    ''' short name means this nested class, which CheckIntegrityErrorsAjobs throws when no specific
    ''' parent is missing.
    ''' </summary>
    <SerializableAttribute()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the job row is locked by another transaction at the
    ''' time of the update or delete.
    ''' </summary>
    <SerializableAttribute()> _
    Public Class aJobsDataLockedException
        Inherits Deklarit.DataLockedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored job no longer matches the snapshot taken from the row's Original
    ''' version, including when the job has been deleted meanwhile.
    ''' </summary>
    <SerializableAttribute()> _
    Public Class aJobsDataChangedException
        Inherits Deklarit.DataChangedException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' First of sixteen InvalidDeleteException types, one per child table probed by
    ''' CheckDeleteErrorsAjobs, so callers can tell which child table blocked the delete.
    ''' </summary>
    <SerializableAttribute()> _
    Public Class aJobSectionsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aTraceabilityInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aOrderJobsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aJobPartsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aSpoolsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aQuoteSummaryInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aQuotePricesInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aVariationsSummaryInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aVariationsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aWorkSummaryInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aWorkHoursInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aHydroSummaryInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aVariationMaterialsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aHydroHoursInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aClientSupplyInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <SerializableAttribute()> _
    Public Class aJobTestsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected Sub New(ByVal info As SerializationInfo, _
         ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

#End Region

    ''' <summary>
    ''' Signature shared by aJobsUpdated and aJobsUpdating: the adapter as sender and the row with
    ''' its statement kind.
    ''' </summary>
    Public Delegate Sub aJobsUpdateEventHandler(ByVal sender As Object, ByVal e As aJobsEventArgs)

End Class
