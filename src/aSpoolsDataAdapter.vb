' Maps the aSpools table of a SQL Server database to the typed aSpoolsDataSet. It loads spools by
' key, by JobID, in pages or in full, counts them, and writes inserted, changed and deleted rows
' back. Each public call rebuilds its working state through InitializeMembers, gets a connection
' from a fresh DataStore, works through the shared field rowaSpools, and disposes the store in
' Cleanup. Reads go through a Scan method, which builds the SQL, then through ScanLoadAspools and
' LoadDataAspools, which copy reader columns into rows. Update handles all changed rows in one
' transaction: it captures original values, compares them with the database under an update lock,
' raises Updating and Updated around each statement, and rolls back on any exception.
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Globalization
Imports System.Data.Common

''' <summary>
''' An instance keeps its working row, commands, readers and flags in fields, so one call must
''' finish before another starts on the same instance.
''' </summary>
Public Class aSpoolsDataAdapter
	Implements IDataAdapter, IaSpoolsDataAdapter

#Region " Class aSpoolsEventArgs "
	''' <summary>
	''' Event data for aSpoolsUpdating and aSpoolsUpdated: the row being written and the kind of
	''' statement. For deletes, the row is the copy built from the original values.
	''' </summary>
	Public Class aSpoolsEventArgs
		Inherits EventArgs

        Sub New(ByVal row As aSpoolsDataSet.aSpoolsRow, ByVal statementType As StatementType)
			m_dataRow = row
			m_statementType = statementType
		End Sub

        Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

        ''' <summary>
        ''' The adapter never reads the row back from the event args, so assigning a different row
        ''' here changes nothing that is written. A handler can still change fields of the row
        ''' passed to Updating, because parameters are set from that same row afterwards.
        ''' </summary>
        Public Property Row() As aSpoolsDataSet.aSpoolsRow
			Get
				Return m_dataRow
			End Get
            Set(ByVal Value As aSpoolsDataSet.aSpoolsRow)
                m_dataRow = Value
            End Set
		End Property

		Private m_statementType As StatementType
        Private m_dataRow As aSpoolsDataSet.aSpoolsRow
	End Class
#End Region

	Public Delegate Sub aSpoolsUpdateEventHandler(ByVal sender As Object, ByVal e As aSpoolsEventArgs)

	''' <summary>
	''' Typed dataset that the current call fills or writes from; it is replaced at the start of
	''' every public call.
	''' </summary>
	Private aSpoolsSet As aSpoolsDataSet
	''' <summary>
	''' Transaction passed to GetReadWriteConnection; Nothing lets the DataStore work without an
	''' outer transaction.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction came from the thread's named data slot rather than the Transaction
	''' setter, so Initialize refreshes it on the next call.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Working row shared by the load and write paths. During a load it is first a detached
    ''' template carrying the key, then the row being filled from the reader. During Update it is
    ''' the row being written.
    ''' </summary>
    Private rowaSpools As aSpoolsDataSet.aSpoolsRow

	''' <summary>
	''' Cached result of GetFillParameters; Fill without a key reads the Value of its only entry.
	''' </summary>
	Private fillDataParameters() As DbParameter

	''' <summary>
	''' Column list used by every scan query. Its order fixes the reader ordinals 0 to 16 used in
	''' ScanLoadAspools, so a column added or moved here must be changed there too.
	''' </summary>
	Private ReadOnly m_SelectString52 As String = "TM1.[SpoolID], TM1.[SpoolNumber], TM1.[SpoolDate], TM1.[SpoolNote], TM1.[SpoolStatusID], TM1.[SpoolRevision], TM1.[SpoolDrawing], TM1.[SpoolIsHydroRequired], TM1.[SpoolHydroType], TM1.[SpoolIsSurfaceRequired], TM1.[SpoolSurfaceType], TM1.[SpoolIsPWHTRequired], TM1.[SpoolPWHTType], TM1.[SpoolCompletedDate], TM1.[SpoolHasHistory], TM1.[SpoolIsVisualCheck], TM1.[JobID]"
	Public Event aSpoolsUpdated As aSpoolsUpdateEventHandler
	Public Event aSpoolsUpdating As aSpoolsUpdateEventHandler

	''' <summary>
	''' Set to 1 when the last scan step read a row and 0 when it did not; FillBySpoolID turns it
	''' into its Boolean result.
	''' </summary>
	Private RcdFound52 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String

    Private _Gxremove As Boolean

    Private _Condition As Boolean

	''' <summary>
	''' Created anew by InitializeMembers and disposed by Cleanup, so its connection and commands
	''' last only for one public call.
	''' </summary>
	Private dsDefault As DataStore

	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Command and reader pairs. Pair 5 is shared by the Scan methods, ScanNextAspools and
    ''' ScanEndAspools, so a Scan method must open it before the other two use it.
    ''' </summary>
    Private cmaSpoolsSelect1 As ReadWriteCommand
    Private aSpoolsSelect1 As IDataReader
    Private cmaSpoolsSelect2 As ReadWriteCommand
    Private aSpoolsSelect2 As IDataReader
    Private cmaSpoolsSelect5 As ReadWriteCommand
    Private aSpoolsSelect5 As IDataReader

	''' <summary>
	''' Gx_mode holds the statement kind of the row in progress and is handed to the Updating event;
	''' sMode52 saves it while Delete changes it.
	''' </summary>
	Private Gx_mode, sMode52 As StatementType

	''' <summary>
	''' Column values as they were when the row was loaded. ReadRowAspools captures them and
	''' CheckOptimisticConcurrencyAspools compares them with the stored row.
	''' </summary>
	Private m__SpoolNumberOriginal As Object
	Private m__SpoolDateOriginal As Object
	Private m__SpoolNoteOriginal As Object
	Private m__SpoolStatusIDOriginal As Object
	Private m__SpoolRevisionOriginal As Object
	Private m__SpoolDrawingOriginal As Object
	Private m__SpoolIsHydroRequiredOriginal As Object
	Private m__SpoolHydroTypeOriginal As Object
	Private m__SpoolIsSurfaceRequiredOriginal As Object
	Private m__SpoolSurfaceTypeOriginal As Object
	Private m__SpoolIsPWHTRequiredOriginal As Object
	Private m__SpoolPWHTTypeOriginal As Object
	Private m__SpoolCompletedDateOriginal As Object
	Private m__SpoolHasHistoryOriginal As Object
	Private m__SpoolIsVisualCheckOriginal As Object
	Private m__JobIDOriginal As Object

	''' <summary>
	''' Runs first in every public call. It sets up a placeholder dataset, resets state and resolves
	''' the transaction in Initialize, then builds a SqlClient DataStore on the configured
	''' connection string that also knows the transaction slot name.
	''' </summary>
	Private Sub InitializeMembers()
		Me.aSpoolsSet = New aSpoolsDataSet
		Me.Initialize()
        Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

    ''' <summary>
    ''' Assigning a transaction clears the slot flag, so Initialize keeps the assigned value on
    ''' later calls instead of replacing it with the thread slot's.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

    ''' <summary>
    ''' Fixed at Passthrough, and the setter ignores its value. Columns are always written by name,
    ''' and TableMappings exposes no mappings.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            'Do nothing
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            'Do nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property


	''' <summary>
	''' Reads no schema from the database: it returns the tables already in the dataset and ignores
	''' schemaType. A dataset with no tables gives a zero-length array, because the bound is Count -
	''' 1 = -1.
	''' </summary>
	Public Overridable Function [FillSchema](ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim dataTables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function

    ''' <summary>
    ''' Takes the key from the record's SpoolID column. A DBNull there makes CLng throw
    ''' InvalidCastException before any query runs.
    ''' </summary>
    Public Overridable Function [Fill](ByVal dataSet As aSpoolsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("SpoolID")))
    End Function

    Public Overridable Function [Fill](ByVal dataSet As aSpoolsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("SpoolID")))
    End Function

    ''' <summary>
    ''' Turns a missing spool into aSpoolsNotFoundException, with the inex resource message
    ''' formatted with the table name from the Tables resources. It returns 0 on success, not a row
    ''' count.
    ''' </summary>
    Public Overridable Function [Fill](ByVal dataSet As aSpoolsDataSet, ByVal spoolID As Long) As Integer Implements IaSpoolsDataAdapter.Fill
        If Not Me.FillBySpoolID(dataSet, spoolID) Then
            Throw New aSpoolsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aSpools")))
        End If
        Return 0
    End Function

    Public Overridable Function [Fill](ByVal dataSet As aSpoolsDataSet) As Integer Implements IaSpoolsDataAdapter.Fill

        ' Once the SpoolID parameter from GetFillParameters has a Value, Fill loads only the spool
        ' whose ID is that value, parsed as Long. Without the parameter or its Value, every spool
        ' is loaded.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' This goes through Fill by key, so a Value with no matching spool throws
            ' aSpoolsNotFoundException, and a Value that is not a whole number makes Long.Parse
            ' throw FormatException.
            [Fill](dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                Me.InitializeMembers()
                ' The connection uses the transaction that InitializeMembers has just resolved, so
                ' the call takes part in an ambient thread-slot transaction when one exists.
                Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
                Me.aSpoolsSet = dataSet
                ' Start row 0 with maxRows -1 loads every spool, with no TOP or paging clause.
                Me.LoadChildAspools(0, -1)
                ' AcceptChanges marks the loaded rows Unchanged, so a later Update on the same
                ' dataset does not insert them again.
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The new row first carries the key for the WHERE parameter. It is then overwritten with the
    ''' matching columns and added to the table by LoadDataAspools, and it is never attached when no
    ''' spool matches.
    ''' </summary>
    Public Overridable Function FillBySpoolID(ByVal dataSet As aSpoolsDataSet, ByVal spoolID As Long) As Boolean Implements IaSpoolsDataAdapter.FillBySpoolID
        Me.InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.aSpoolsSet = dataSet
        Me.rowaSpools = Me.aSpoolsSet.aSpools.NewaSpoolsRow()
        Me.rowaSpools.SpoolID = spoolID
        Try
            Me.LoadBySpoolID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        ' LoadDataAspools leaves RcdFound52 at 1 when at least one row was loaded, so 0 here means
        ' the key does not exist.
        If Me.RcdFound52 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every spool of one job in SpoolID order. It returns 0, not the number of rows, so
    ''' callers count the table or use GetRecordCountByJobID.
    ''' </summary>
    Public Overridable Function FillByJobID(ByVal dataSet As aSpoolsDataSet, ByVal jobID As Long) As Integer Implements IaSpoolsDataAdapter.FillByJobID
        Me.InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.aSpoolsSet = dataSet
        Me.rowaSpools = Me.aSpoolsSet.aSpools.NewaSpoolsRow()
        Me.rowaSpools.JobID = jobID
        Try
            Me.LoadByJobID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Example: startRow 20 and maxRows 10 load the job's spools numbered 21 to 30 in SpoolID
    ''' order, while startRow 0 sends a TOP 10 query instead.
    ''' </summary>
    Public Overridable Function FillPageByJobID(ByVal dataSet As aSpoolsDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaSpoolsDataAdapter.FillPageByJobID
        Me.InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.aSpoolsSet = dataSet
        Me.rowaSpools = Me.aSpoolsSet.aSpools.NewaSpoolsRow()
        Me.rowaSpools.JobID = jobID
        Try
            Me.LoadByJobID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns the count straight from the database without filling any dataset; Cleanup runs even
    ''' when the query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByJobID(ByVal jobID As Long) As Integer Implements IaSpoolsDataAdapter.GetRecordCountByJobID
        Dim count As Integer
        Try
            Me.InitializeMembers()
            count = GetInternalRecordCountByJobID(jobID)
        Finally
            Me.Cleanup()
        End Try
        Return count
    End Function

    Private Function GetInternalRecordCountByJobID(ByVal jobID As Long) As Integer
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' NOLOCK reads without waiting for shared locks, so the count can include rows from
        ' transactions not yet committed.
        Me.cmaSpoolsSelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aSpools] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
        ' Parameters are added only when the command has none, and SetParameter then fills them by
        ' position. Every query below uses the same guard.
        If (Me.cmaSpoolsSelect1.IDbCommand.Parameters.Count = 0) Then
            Me.cmaSpoolsSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        Me.cmaSpoolsSelect1.SetParameter(0, jobID)
        Me.aSpoolsSelect1 = Me.cmaSpoolsSelect1.FetchData()
        If Me.aSpoolsSelect1.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.aSpoolsSelect1.GetInt32(0)
        End If
        Me.aSpoolsSelect1.Close()
        Return Me.recordCount
    End Function

    ''' <summary>
    ''' Entry point for IDataAdapter callers. A typed dataset is filled directly. Any other DataSet
    ''' gets a temporary typed one, which is filled and then merged into it.
    ''' </summary>
    Public Overridable Function [Fill](ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaSpoolsDataAdapter.Fill
        Me.aSpoolsSet = TryCast(dataSet, aSpoolsDataSet)
        If Not Me.aSpoolsSet Is Nothing Then
            Return [Fill](Me.aSpoolsSet)
        End If
        Me.aSpoolsSet = New aSpoolsDataSet
        [Fill](Me.aSpoolsSet)
        ' Merge copies the aSpools table's columns and rows into the caller's dataset; the return
        ' value is 0 in both branches.
        dataSet.Merge(aSpoolsSet)
        Return 0
    End Function

    ''' <summary>
    ''' maxRows -1 loads every spool. maxRows 0 with startRow 0 sends TOP 0 and loads nothing.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aSpoolsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaSpoolsDataAdapter.FillPage
		Me.InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.aSpoolsSet = dataSet
		Try
			Me.LoadChildAspools(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IaSpoolsDataAdapter.GetRecordCount
		Dim count As Integer
		Try
            Me.InitializeMembers()
            count = GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
		Return count
	End Function

	Private Function GetInternalRecordCount() As Integer
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' Counts all spools with the same NOLOCK read as the per-job count, so uncommitted rows
        ' may be included.
        Me.cmaSpoolsSelect2 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aSpools] WITH (NOLOCK) ", False)
        Me.aSpoolsSelect2 = Me.cmaSpoolsSelect2.FetchData()
		If Me.aSpoolsSelect2.IsDBNull(0) Then
			Me.recordCount = 0
		Else
            Me.recordCount = Me.aSpoolsSelect2.GetInt32(0)
		End If
        Me.aSpoolsSelect2.Close()
		Return Me.recordCount
	End Function

	''' <summary>
	''' The parameter is created once through the SqlClient provider factory and cached. A Value the
	''' caller sets on the returned array is therefore seen by the next Fill(aSpoolsDataSet) call.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramSpoolID As DbParameter = dbProviderFactory.CreateParameter()
            paramSpoolID.ParameterName = "SpoolID"
            paramSpoolID.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {paramSpoolID}
        End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' Writes every changed row of the aSpools table, in table order, inside one transaction, and
	''' returns 0. A DataSet of another type fails the implicit conversion to aSpoolsDataSet, and
	''' Nothing ends in ArgumentException with the nulldset message.
	''' </summary>
	Public Overridable Function [Update](ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaSpoolsDataAdapter.Update
		Me.InitializeMembers()
		Me.aSpoolsSet = dataSet
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		If Not (Me.aSpoolsSet Is Nothing) Then
			Try
                ' All statements share this transaction. If a later row fails, the rows already
                ' written are rolled back, so either every change is stored or none is.
                Me.connDefault.BeginTransaction()
                For Each Me.rowaSpools In Me.aSpoolsSet.aSpools
                    ' Rows the helper does not report as changed are skipped entirely, with no
                    ' concurrency check and no events.
                    If Helpers.IsRowChanged(Me.rowaSpools) Then
                        Me.ReadRowAspools()
                        ' Added rows are inserted. Any other changed row is deleted when
                        ' ReadRowAspools found it Deleted, and updated otherwise.
                        If (Me.rowaSpools.RowState = DataRowState.Added) Then
                            Me.InsertAspools()
                        Else
                            If Me._Gxremove Then
                                Me.Delete()
                            Else
                                Me.UpdateAspools()
                            End If
                        End If
                    End If
                Next
                Me.connDefault.Commit()
				' AcceptChanges runs only after Commit, so after a failure the rows keep their
				' Added, Modified or Deleted states and can be submitted again.
				dataSet.AcceptChanges()
            Catch ex As Exception
                Me.connDefault.Rollback()
				' Rollback is issued before the exception is rethrown, and Cleanup in Finally
				' disposes the store whichever way the block ends.
				Throw ex
			Finally
				Me.Cleanup()
			End Try
		Else
			' No Try surrounds this path, so Cleanup is called here before throwing.
			Me.Cleanup()
			Throw New ArgumentException(Me.resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

	Private Sub LoadRowAspools()
		Me.AddRowAspools()
	End Sub

	''' <summary>
	''' Prepares the current row for writing. It sets Gx_mode from the row state, passes both date
	''' columns through DateTimeUtil.ResetTimeObject, captures original values for the concurrency
	''' check, and for deleted rows switches to a copy built from the original version.
	''' </summary>
	Private Sub ReadRowAspools()
        Me.Gx_mode = Utils.Mode.FromRowState(Me.rowaSpools.RowState)
        ' ADO.NET does not allow reading or writing the current values of a Deleted row, so the
        ' date step is skipped for it.
        If Not Me.rowaSpools.RowState = DataRowState.Deleted Then
            Me.rowaSpools("SpoolDate") = Utils.DateTimeUtil.ResetTimeObject(Me.rowaSpools("SpoolDate"))
            Me.rowaSpools("SpoolCompletedDate") = Utils.DateTimeUtil.ResetTimeObject(Me.rowaSpools("SpoolCompletedDate"))
        End If
        ' An Added row has no Original version to read, so its current values are captured
        ' instead.
        If Not Me.rowaSpools.RowState = DataRowState.Added Then
            Me.m__SpoolNumberOriginal = Me.rowaSpools("SpoolNumber", DataRowVersion.Original)
            Me.m__SpoolDateOriginal = Me.rowaSpools("SpoolDate", DataRowVersion.Original)
            Me.m__SpoolNoteOriginal = Me.rowaSpools("SpoolNote", DataRowVersion.Original)
            Me.m__SpoolStatusIDOriginal = Me.rowaSpools("SpoolStatusID", DataRowVersion.Original)
            Me.m__SpoolRevisionOriginal = Me.rowaSpools("SpoolRevision", DataRowVersion.Original)
            Me.m__SpoolDrawingOriginal = Me.rowaSpools("SpoolDrawing", DataRowVersion.Original)
            Me.m__SpoolIsHydroRequiredOriginal = Me.rowaSpools("SpoolIsHydroRequired", DataRowVersion.Original)
            Me.m__SpoolHydroTypeOriginal = Me.rowaSpools("SpoolHydroType", DataRowVersion.Original)
            Me.m__SpoolIsSurfaceRequiredOriginal = Me.rowaSpools("SpoolIsSurfaceRequired", DataRowVersion.Original)
            Me.m__SpoolSurfaceTypeOriginal = Me.rowaSpools("SpoolSurfaceType", DataRowVersion.Original)
            Me.m__SpoolIsPWHTRequiredOriginal = Me.rowaSpools("SpoolIsPWHTRequired", DataRowVersion.Original)
            Me.m__SpoolPWHTTypeOriginal = Me.rowaSpools("SpoolPWHTType", DataRowVersion.Original)
            Me.m__SpoolCompletedDateOriginal = Me.rowaSpools("SpoolCompletedDate", DataRowVersion.Original)
            Me.m__SpoolHasHistoryOriginal = Me.rowaSpools("SpoolHasHistory", DataRowVersion.Original)
            Me.m__SpoolIsVisualCheckOriginal = Me.rowaSpools("SpoolIsVisualCheck", DataRowVersion.Original)
            Me.m__JobIDOriginal = Me.rowaSpools("JobID", DataRowVersion.Original)
        Else
            Me.m__SpoolNumberOriginal = Me.rowaSpools("SpoolNumber")
            Me.m__SpoolDateOriginal = Me.rowaSpools("SpoolDate")
            Me.m__SpoolNoteOriginal = Me.rowaSpools("SpoolNote")
            Me.m__SpoolStatusIDOriginal = Me.rowaSpools("SpoolStatusID")
            Me.m__SpoolRevisionOriginal = Me.rowaSpools("SpoolRevision")
            Me.m__SpoolDrawingOriginal = Me.rowaSpools("SpoolDrawing")
            Me.m__SpoolIsHydroRequiredOriginal = Me.rowaSpools("SpoolIsHydroRequired")
            Me.m__SpoolHydroTypeOriginal = Me.rowaSpools("SpoolHydroType")
            Me.m__SpoolIsSurfaceRequiredOriginal = Me.rowaSpools("SpoolIsSurfaceRequired")
            Me.m__SpoolSurfaceTypeOriginal = Me.rowaSpools("SpoolSurfaceType")
            Me.m__SpoolIsPWHTRequiredOriginal = Me.rowaSpools("SpoolIsPWHTRequired")
            Me.m__SpoolPWHTTypeOriginal = Me.rowaSpools("SpoolPWHTType")
            Me.m__SpoolCompletedDateOriginal = Me.rowaSpools("SpoolCompletedDate")
            Me.m__SpoolHasHistoryOriginal = Me.rowaSpools("SpoolHasHistory")
            Me.m__SpoolIsVisualCheckOriginal = Me.rowaSpools("SpoolIsVisualCheck")
            Me.m__JobIDOriginal = Me.rowaSpools("JobID")
        End If
		' From here on, Delete works on this copy, whose columns are readable, for its key, its
		' concurrency check and its events.
		Me._Gxremove = (Me.rowaSpools.RowState = DataRowState.Deleted)
		If Me._Gxremove Then
            Me.rowaSpools = DataSetUtil.CloneOriginalDataRow(Me.rowaSpools)
		End If
	End Sub

	''' <summary>
	''' Called only after a statement reported a foreign key error, and it always throws. If the
	''' row's JobID is missing from aJobs, it throws aJobsForeignKeyNotFoundException. Otherwise it
	''' throws the nested ForeignKeyNotFoundException with the refinterror message.
	''' </summary>
	Private Sub CheckIntegrityErrorsAspools()
        Dim cmdValidate As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
		If (cmdValidate.IDbCommand.Parameters.Count = 0) Then
			cmdValidate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmdValidate.SetParameter(0, Me.rowaSpools("JobID"))
        Dim reader As IDataReader = cmdValidate.FetchData()
		If Not cmdValidate.HasMoreRows Then
			reader.Close()
			Throw New aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobs")))
		Else
            reader.Close()
            Throw New ForeignKeyNotFoundException(Me.resourceManager.GetString("refinterror"))
		End If
	End Sub

	''' <summary>
	''' Reads one spool by SpoolID into the working row by ordinal and sets RcdFound52 to 1 or 0
	''' depending on whether the key exists.
	''' </summary>
	Private Sub GetByPrimaryKey()
        Dim cmdPrimaryKey As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [SpoolID], [SpoolNumber], [SpoolDate], [SpoolNote], [SpoolStatusID], [SpoolRevision], [SpoolDrawing], [SpoolIsHydroRequired], [SpoolHydroType], [SpoolIsSurfaceRequired], [SpoolSurfaceType], [SpoolIsPWHTRequired], [SpoolPWHTType], [SpoolCompletedDate], [SpoolHasHistory], [SpoolIsVisualCheck], [JobID] FROM [aSpools] WITH (NOLOCK) WHERE [SpoolID] = @SpoolID ", False)
		If (cmdPrimaryKey.IDbCommand.Parameters.Count = 0) Then
			cmdPrimaryKey.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
		cmdPrimaryKey.SetParameter(0, Me.rowaSpools("SpoolID"))
		Dim reader As IDataReader = cmdPrimaryKey.FetchData()
		If cmdPrimaryKey.HasMoreRows Then
            Me.RcdFound52 = CType(1, Short)
			Me.rowaSpools("SpoolID") = Me.dsDefault.Db.GetInt64(reader, 0)
			Me.rowaSpools("SpoolNumber") = Me.dsDefault.Db.GetString(reader, 1)
			Me.rowaSpools("SpoolDate") = Me.dsDefault.Db.GetDateTime(reader, 2)
			Me.rowaSpools("SpoolNote") = Me.dsDefault.Db.GetString(reader, 3)
			Me.rowaSpools("SpoolStatusID") = Me.dsDefault.Db.GetInt64(reader, 4)
			Me.rowaSpools("SpoolRevision") = Me.dsDefault.Db.GetString(reader, 5)
			Me.rowaSpools("SpoolDrawing") = Me.dsDefault.Db.GetString(reader, 6)
			Me.rowaSpools("SpoolIsHydroRequired") = Me.dsDefault.Db.GetBoolean(reader, 7)
			Me.rowaSpools("SpoolHydroType") = Me.dsDefault.Db.GetString(reader, 8)
			Me.rowaSpools("SpoolIsSurfaceRequired") = Me.dsDefault.Db.GetBoolean(reader, 9)
			Me.rowaSpools("SpoolSurfaceType") = Me.dsDefault.Db.GetString(reader, 10)
			Me.rowaSpools("SpoolIsPWHTRequired") = Me.dsDefault.Db.GetBoolean(reader, 11)
			Me.rowaSpools("SpoolPWHTType") = Me.dsDefault.Db.GetString(reader, 12)
			Me.rowaSpools("SpoolCompletedDate") = Me.dsDefault.Db.GetDateTime(reader, 13)
			Me.rowaSpools("SpoolHasHistory") = Me.dsDefault.Db.GetBoolean(reader, 14)
			Me.rowaSpools("SpoolIsVisualCheck") = Me.dsDefault.Db.GetBoolean(reader, 15)
			Me.rowaSpools("JobID") = Me.dsDefault.Db.GetInt64(reader, 16)
            Me.sMode52 = Me.Gx_mode
            Me.Gx_mode = StatementType.Select
            Me.Gx_mode = Me.sMode52
        Else
            Me.RcdFound52 = CType(0, Short)
		End If
		reader.Close()
	End Sub

	''' <summary>
	''' Runs for updates and deletes, and does nothing when Gx_mode is Insert. It rereads the row
	''' with UPDLOCK, which inside the open transaction holds the row against other writers until
	''' commit. It throws aSpoolsDataChangedException if the row is gone or any column differs from
	''' the captured value. Example: a spool is loaded with SpoolNote "A", then another user saves
	''' "B". The comparison fails and nothing is written.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyAspools()
        If Not (Me.Gx_mode = StatementType.Insert) Then
            Dim cmdOptimisticConcurrency As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [SpoolID], [SpoolNumber], [SpoolDate], [SpoolNote], [SpoolStatusID], [SpoolRevision], [SpoolDrawing], [SpoolIsHydroRequired], [SpoolHydroType], [SpoolIsSurfaceRequired], [SpoolSurfaceType], [SpoolIsPWHTRequired], [SpoolPWHTType], [SpoolCompletedDate], [SpoolHasHistory], [SpoolIsVisualCheck], [JobID] FROM [aSpools] WITH (UPDLOCK) WHERE [SpoolID] = @SpoolID ", False)
            If (cmdOptimisticConcurrency.IDbCommand.Parameters.Count = 0) Then
                cmdOptimisticConcurrency.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
            End If
            cmdOptimisticConcurrency.SetParameter(0, Me.rowaSpools("SpoolID"))
            Dim reader As IDataReader = cmdOptimisticConcurrency.FetchData()
            ' A lock held by another session shows up as Locked and becomes
            ' aSpoolsDataLockedException before any column is compared.
            If cmdOptimisticConcurrency.Locked Then
                reader.Close()
                Throw New aSpoolsDataLockedException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("lock"), Me.resourceManagerTables.GetString("aSpools")))
            End If
            ' The comparison is split into four conditions chained through _Condition. Once it is
            ' True, OrElse skips the remaining reads. A missing row short-circuits the first test,
            ' so the reader is never read without a row.
            _Condition = False
            If Not cmdOptimisticConcurrency.HasMoreRows OrElse _
            Not Utils.StringUtil.ObjectStringEquals(Me.m__SpoolNumberOriginal, Me.dsDefault.Db.GetString(reader, 1)) OrElse _
            Not Utils.DateTimeUtil.ObjectDateEquals(Me.m__SpoolDateOriginal, Me.dsDefault.Db.GetDateTime(reader, 2)) OrElse _
            Not Utils.StringUtil.ObjectStringEquals(Me.m__SpoolNoteOriginal, Me.dsDefault.Db.GetString(reader, 3)) OrElse _
            Not Me.m__SpoolStatusIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 4)) OrElse _
            Not Utils.StringUtil.ObjectStringEquals(Me.m__SpoolRevisionOriginal, Me.dsDefault.Db.GetString(reader, 5)) Then
                _Condition = True
            End If
            If (Me._Condition OrElse _
            Not Utils.StringUtil.ObjectStringEquals(Me.m__SpoolDrawingOriginal, Me.dsDefault.Db.GetString(reader, 6)) OrElse _
            Not Me.m__SpoolIsHydroRequiredOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 7)) OrElse _
            Not Utils.StringUtil.ObjectStringEquals(Me.m__SpoolHydroTypeOriginal, Me.dsDefault.Db.GetString(reader, 8)) OrElse _
            Not Me.m__SpoolIsSurfaceRequiredOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 9)) OrElse _
            Not Utils.StringUtil.ObjectStringEquals(Me.m__SpoolSurfaceTypeOriginal, Me.dsDefault.Db.GetString(reader, 10))) Then
                _Condition = True
            End If
            ' Flags and IDs are compared with Object.Equals on boxed values, which also requires
            ' the same type. A boxed Long original equals the Int64 read here, but an Integer
            ' holding the same number would not.
            If (Me._Condition OrElse _
            Not Me.m__SpoolIsPWHTRequiredOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 11)) OrElse _
            Not Utils.StringUtil.ObjectStringEquals(Me.m__SpoolPWHTTypeOriginal, Me.dsDefault.Db.GetString(reader, 12)) OrElse _
            Not Utils.DateTimeUtil.ObjectDateEquals(Me.m__SpoolCompletedDateOriginal, Me.dsDefault.Db.GetDateTime(reader, 13)) OrElse _
            Not Me.m__SpoolHasHistoryOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 14)) OrElse _
            Not Me.m__SpoolIsVisualCheckOriginal.Equals(Me.dsDefault.Db.GetBoolean(reader, 15))) Then
                _Condition = True
            End If
            If (Me._Condition OrElse _
            Not Me.m__JobIDOriginal.Equals(Me.dsDefault.Db.GetInt64(reader, 16))) Then
                reader.Close()
                Throw New aSpoolsDataChangedException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("waschg"), Me.resourceManagerTables.GetString("aSpools")))
            End If
            reader.Close()
        End If
	End Sub

	''' <summary>
	''' Writes a new spool and stores the identity value that SQL Server generated in the row's
	''' SpoolID, so after AcceptChanges the dataset holds the real key.
	''' </summary>
	Private Sub InsertAspools()
		Me.CheckOptimisticConcurrencyAspools()
		' Updating fires before any parameter is set, so changes a handler makes to the row's
		' fields are written.
		Me.AfterConfirmAspools()
		Dim cmdInsert As ReadWriteCommand = Me.connDefault.GetCommand("INSERT INTO [aSpools] ([SpoolNumber], [SpoolDate], [SpoolNote], [SpoolStatusID], [SpoolRevision], [SpoolDrawing], [SpoolIsHydroRequired], [SpoolHydroType], [SpoolIsSurfaceRequired], [SpoolSurfaceType], [SpoolIsPWHTRequired], [SpoolPWHTType], [SpoolCompletedDate], [SpoolHasHistory], [SpoolIsVisualCheck], [JobID]) VALUES (@SpoolNumber, @SpoolDate, @SpoolNote, @SpoolStatusID, @SpoolRevision, @SpoolDrawing, @SpoolIsHydroRequired, @SpoolHydroType, @SpoolIsSurfaceRequired, @SpoolSurfaceType, @SpoolIsPWHTRequired, @SpoolPWHTType, @SpoolCompletedDate, @SpoolHasHistory, @SpoolIsVisualCheck, @JobID); SELECT SCOPE_IDENTITY()", False)
		If (cmdInsert.IDbCommand.Parameters.Count = 0) Then
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolNumber", DbType.AnsiString, 250))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolDate", DbType.Date))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolNote", DbType.AnsiString, 250))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolStatusID", DbType.Int64))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolRevision", DbType.AnsiString, 250))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolDrawing", DbType.AnsiString, 250))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolIsHydroRequired", DbType.Boolean))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolHydroType", DbType.AnsiString, 250))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolIsSurfaceRequired", DbType.Boolean))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolSurfaceType", DbType.AnsiString, 250))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolIsPWHTRequired", DbType.Boolean))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolPWHTType", DbType.AnsiString, 250))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolCompletedDate", DbType.Date))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolHasHistory", DbType.Boolean))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolIsVisualCheck", DbType.Boolean))
			cmdInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		' Foreign key and duplicate key failures are then taken from the ForeignKeyError and
		' DupKey flags checked after FetchData.
		cmdInsert.ErrorMask = cmdInsert.ErrorMask Or ErrorMask.FK_ERROR
		cmdInsert.ErrorMask = cmdInsert.ErrorMask Or ErrorMask.DUPKEY_ERROR
		cmdInsert.SetParameter(0, Me.rowaSpools("SpoolNumber"))
		cmdInsert.SetParameterDateObject(1, Me.rowaSpools("SpoolDate"))
		cmdInsert.SetParameter(2, Me.rowaSpools("SpoolNote"))
		cmdInsert.SetParameter(3, Me.rowaSpools("SpoolStatusID"))
		cmdInsert.SetParameter(4, Me.rowaSpools("SpoolRevision"))
		cmdInsert.SetParameter(5, Me.rowaSpools("SpoolDrawing"))
		cmdInsert.SetParameter(6, Me.rowaSpools("SpoolIsHydroRequired"))
		cmdInsert.SetParameter(7, Me.rowaSpools("SpoolHydroType"))
		cmdInsert.SetParameter(8, Me.rowaSpools("SpoolIsSurfaceRequired"))
		cmdInsert.SetParameter(9, Me.rowaSpools("SpoolSurfaceType"))
		cmdInsert.SetParameter(10, Me.rowaSpools("SpoolIsPWHTRequired"))
		cmdInsert.SetParameter(11, Me.rowaSpools("SpoolPWHTType"))
		cmdInsert.SetParameterDateObject(12, Me.rowaSpools("SpoolCompletedDate"))
		cmdInsert.SetParameter(13, Me.rowaSpools("SpoolHasHistory"))
		cmdInsert.SetParameter(14, Me.rowaSpools("SpoolIsVisualCheck"))
		cmdInsert.SetParameter(15, Me.rowaSpools("JobID"))
		' The batch ends with SELECT SCOPE_IDENTITY(), which returns a decimal, hence GetDecimal
		' and the conversion to Int64. The key is read only when neither error flag is set.
		Dim reader As IDataReader = cmdInsert.FetchData()
		If Not (cmdInsert.ForeignKeyError OrElse cmdInsert.DupKey) Then
			Me.rowaSpools.SpoolID = Convert.ToInt64(reader.GetDecimal(0))
        End If
		reader.Close()
        ' CheckIntegrityErrorsAspools always throws, so a foreign key failure never reaches the
        ' Updated event.
        If cmdInsert.ForeignKeyError Then
            CheckIntegrityErrorsAspools()
        End If
        If cmdInsert.DupKey Then
            ' A duplicate key becomes System.Data.ConstraintException, with a fixed English
            ' message around the table name.
            Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aSpools")))
        End If
		Me.OnaSpoolsUpdated(New aSpoolsEventArgs(Me.rowaSpools, StatementType.Insert))
		Me.EndLevelAspools()
	End Sub

	''' <summary>
	''' Writes every column of the row by SpoolID once the concurrency check has compared and locked
	''' it. A foreign key failure, such as a JobID with no job, ends in CheckIntegrityErrorsAspools.
	''' </summary>
	Private Sub UpdateAspools()
		Me.CheckOptimisticConcurrencyAspools()
		Me.AfterConfirmAspools()
		Dim cmdUpdate As ReadWriteCommand = Me.connDefault.GetCommand("UPDATE [aSpools] SET [SpoolNumber]=@SpoolNumber, [SpoolDate]=@SpoolDate, [SpoolNote]=@SpoolNote, [SpoolStatusID]=@SpoolStatusID, [SpoolRevision]=@SpoolRevision, [SpoolDrawing]=@SpoolDrawing, [SpoolIsHydroRequired]=@SpoolIsHydroRequired, [SpoolHydroType]=@SpoolHydroType, [SpoolIsSurfaceRequired]=@SpoolIsSurfaceRequired, [SpoolSurfaceType]=@SpoolSurfaceType, [SpoolIsPWHTRequired]=@SpoolIsPWHTRequired, [SpoolPWHTType]=@SpoolPWHTType, [SpoolCompletedDate]=@SpoolCompletedDate, [SpoolHasHistory]=@SpoolHasHistory, [SpoolIsVisualCheck]=@SpoolIsVisualCheck, [JobID]=@JobID  WHERE [SpoolID] = @SpoolID", False)
        If (cmdUpdate.IDbCommand.Parameters.Count = 0) Then
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolNumber", DbType.AnsiString, 250))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolDate", DbType.Date))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolNote", DbType.AnsiString, 250))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolStatusID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolRevision", DbType.AnsiString, 250))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolDrawing", DbType.AnsiString, 250))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolIsHydroRequired", DbType.Boolean))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolHydroType", DbType.AnsiString, 250))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolIsSurfaceRequired", DbType.Boolean))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolSurfaceType", DbType.AnsiString, 250))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolIsPWHTRequired", DbType.Boolean))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolPWHTType", DbType.AnsiString, 250))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolCompletedDate", DbType.Date))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolHasHistory", DbType.Boolean))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolIsVisualCheck", DbType.Boolean))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
        cmdUpdate.ErrorMask = cmdUpdate.ErrorMask Or ErrorMask.FK_ERROR
        cmdUpdate.SetParameter(0, Me.rowaSpools("SpoolNumber"))
        cmdUpdate.SetParameterDateObject(1, Me.rowaSpools("SpoolDate"))
        cmdUpdate.SetParameter(2, Me.rowaSpools("SpoolNote"))
        cmdUpdate.SetParameter(3, Me.rowaSpools("SpoolStatusID"))
        cmdUpdate.SetParameter(4, Me.rowaSpools("SpoolRevision"))
        cmdUpdate.SetParameter(5, Me.rowaSpools("SpoolDrawing"))
        cmdUpdate.SetParameter(6, Me.rowaSpools("SpoolIsHydroRequired"))
        cmdUpdate.SetParameter(7, Me.rowaSpools("SpoolHydroType"))
        cmdUpdate.SetParameter(8, Me.rowaSpools("SpoolIsSurfaceRequired"))
        cmdUpdate.SetParameter(9, Me.rowaSpools("SpoolSurfaceType"))
        cmdUpdate.SetParameter(10, Me.rowaSpools("SpoolIsPWHTRequired"))
        cmdUpdate.SetParameter(11, Me.rowaSpools("SpoolPWHTType"))
        cmdUpdate.SetParameterDateObject(12, Me.rowaSpools("SpoolCompletedDate"))
        cmdUpdate.SetParameter(13, Me.rowaSpools("SpoolHasHistory"))
        cmdUpdate.SetParameter(14, Me.rowaSpools("SpoolIsVisualCheck"))
        cmdUpdate.SetParameter(15, Me.rowaSpools("JobID"))
        cmdUpdate.SetParameter(16, Me.rowaSpools("SpoolID"))
        cmdUpdate.ExecuteStmt()
        If cmdUpdate.ForeignKeyError Then
            CheckIntegrityErrorsAspools()
        End If
        Me.OnaSpoolsUpdated(New aSpoolsEventArgs(Me.rowaSpools, StatementType.Update))
        Me.EndLevelAspools()
    End Sub

	''' <summary>
	''' Gx_mode is forced to Delete first, so the concurrency check runs and Updating reports a
	''' delete. A foreign key error from the statement is handed to CheckDeleteErrorsAspools.
	''' </summary>
	Private Sub Delete()
		Me.Gx_mode = StatementType.Delete
		Me.CheckOptimisticConcurrencyAspools()
		Me.AfterConfirmAspools()
		Dim cmdDelete As ReadWriteCommand = Me.connDefault.GetCommand("DELETE FROM [aSpools]  WHERE [SpoolID] = @SpoolID", False)
		If (cmdDelete.IDbCommand.Parameters.Count = 0) Then
			cmdDelete.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
		End If
		cmdDelete.ErrorMask = cmdDelete.ErrorMask Or ErrorMask.FK_ERROR
		cmdDelete.SetParameter(0, Me.rowaSpools("SpoolID"))
		cmdDelete.ExecuteStmt()
		If cmdDelete.ForeignKeyError Then
			Me.CheckDeleteErrorsAspools()
		End If
		Me.OnaSpoolsUpdated(New aSpoolsEventArgs(Me.rowaSpools, StatementType.Delete))
		' Marks the copy as deleted. The dataset's own Deleted row is removed later by the
		' AcceptChanges in Update.
		Me.rowaSpools.Delete()
		Me.sMode52 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelAspools()
		Me.Gx_mode = Me.sMode52
	End Sub

	''' <summary>
	''' Looks for a referencing row in aWelds first and then in aSpoolTests, and throws the
	''' exception for the first table where one is found, using the del resource message. If neither
	''' table has one, it returns without throwing.
	''' </summary>
	Private Sub CheckDeleteErrorsAspools()
        Dim cmdValidateDelete As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [WeldID] FROM [aWelds] WITH (NOLOCK) WHERE [SpoolID] = @SpoolID ", False)
        If (cmdValidateDelete.IDbCommand.Parameters.Count = 0) Then
            cmdValidateDelete.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
		cmdValidateDelete.SetParameter(0, Me.rowaSpools("SpoolID"))
		Dim readerValidateDelete As IDataReader = cmdValidateDelete.FetchData()
		If cmdValidateDelete.HasMoreRows Then
			readerValidateDelete.Close()
			Throw New aWeldsInvalidDeleteException(String.Format(Me.resourceManager.GetString("del"), "aWelds"))
		Else
			readerValidateDelete.Close()

            Dim cmdValidate As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [SpoolTestID] FROM [aSpoolTests] WITH (NOLOCK) WHERE [SpoolID] = @SpoolID ", False)
            If (cmdValidate.IDbCommand.Parameters.Count = 0) Then
                cmdValidate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
            End If
            cmdValidate.SetParameter(0, Me.rowaSpools("SpoolID"))
            Dim reader As IDataReader = cmdValidate.FetchData()
            If cmdValidate.HasMoreRows Then
                reader.Close()
                Throw New aSpoolTestsInvalidDeleteException(String.Format(Me.resourceManager.GetString("del"), "aSpoolTests"))
            End If
            reader.Close()
        End If
	End Sub

	''' <summary>
	''' Resets IsModified after each row is written.
	''' </summary>
	Private Sub EndLevelAspools()
        Me.IsModified = 0
    End Sub

	''' <summary>
	''' Builds the spool-by-key query in one of three forms, reads the first row, then loads the
	''' rest. Example: startRow 0 and maxRows 5 give SELECT TOP 5. startRow 10 and maxRows 5 wrap
	''' the query in ROW_NUMBER over SpoolID and keep DK_PAGENUM 11 to 15. maxRows -1 drops both
	''' limits.
	''' </summary>
	Private Sub ScanBySpoolID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[SpoolID] = @SpoolID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString52 + "  FROM [aSpools] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[SpoolID]"
            Else
                ' The paging bounds are formatted from integers, so only digits enter the SQL text
                ' here; the key itself stays a parameter.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString52 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SpoolID] ) AS DK_PAGENUM   FROM [aSpools] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString52 + " FROM [aSpools] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[SpoolID] "
        End If
        Me.cmaSpoolsSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If (Me.cmaSpoolsSelect5.IDbCommand.Parameters.Count = 0) Then
            Me.cmaSpoolsSelect5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
        Me.cmaSpoolsSelect5.SetParameter(0, Me.rowaSpools("SpoolID"))
        Me.aSpoolsSelect5 = Me.cmaSpoolsSelect5.FetchData()
        ' RcdFound52 is cleared so that ScanLoadAspools alone decides whether a first row was
        ' read.
        Me.RcdFound52 = 0
        Me.ScanLoadAspools()
        Me.LoadDataAspools(maxRows)
    End Sub

    ''' <summary>
    ''' Uses the same three query forms as ScanBySpoolID, filtered on the JobID held by the template
    ''' row.
    ''' </summary>
    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[JobID] = @JobID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString52 + "  FROM [aSpools] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[SpoolID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString52 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SpoolID] ) AS DK_PAGENUM   FROM [aSpools] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString52 + " FROM [aSpools] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[SpoolID] "
        End If
        Me.cmaSpoolsSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If (Me.cmaSpoolsSelect5.IDbCommand.Parameters.Count = 0) Then
            Me.cmaSpoolsSelect5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        Me.cmaSpoolsSelect5.SetParameter(0, Me.rowaSpools("JobID"))
        Me.aSpoolsSelect5 = Me.cmaSpoolsSelect5.FetchData()
        Me.RcdFound52 = 0
        Me.ScanLoadAspools()
        Me.LoadDataAspools(maxRows)
    End Sub

	''' <summary>
	''' Uses the same query forms with an empty WHERE, so all spools are read and no parameter is
	''' added.
	''' </summary>
	Private Sub ScanStartAspools(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString52 + "  FROM [aSpools] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[SpoolID]"
			Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString52 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[SpoolID] ) AS DK_PAGENUM   FROM [aSpools] TM1 WITH (NOLOCK) " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
		Else
            Me.scmdbuf = "SELECT " + m_SelectString52 + " FROM [aSpools] TM1 WITH (NOLOCK)" + Me.m_WhereString + " ORDER BY TM1.[SpoolID] "
		End If
        Me.cmaSpoolsSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        Me.aSpoolsSelect5 = Me.cmaSpoolsSelect5.FetchData()
        Me.RcdFound52 = 0
        Me.ScanLoadAspools()
        Me.LoadDataAspools(maxRows)
    End Sub

	''' <summary>
	''' Advances the shared reader by one row and copies it into the working row. HasMoreRows is set
	''' from Read, so ScanLoadAspools sees the end of the data.
	''' </summary>
	Private Sub ScanNextAspools()
        Me.cmaSpoolsSelect5.HasMoreRows = Me.aSpoolsSelect5.Read()
        Me.RcdFound52 = 0
        Me.ScanLoadAspools()
    End Sub

	''' <summary>
	''' Copies the reader's current row into rowaSpools by ordinal, in the order of
	''' m_SelectString52. With no row left, it leaves the row untouched and RcdFound52 at 0.
	''' </summary>
	Private Sub ScanLoadAspools()
		Me.Gx_mode = StatementType.Select
        If Me.cmaSpoolsSelect5.HasMoreRows Then
            Me.RcdFound52 = 1
            Me.rowaSpools("SpoolID") = Me.dsDefault.Db.GetInt64(Me.aSpoolsSelect5, 0)
            Me.rowaSpools("SpoolNumber") = Me.dsDefault.Db.GetString(Me.aSpoolsSelect5, 1)
            Me.rowaSpools("SpoolDate") = Me.dsDefault.Db.GetDateTime(Me.aSpoolsSelect5, 2)
            Me.rowaSpools("SpoolNote") = Me.dsDefault.Db.GetString(Me.aSpoolsSelect5, 3)
            Me.rowaSpools("SpoolStatusID") = Me.dsDefault.Db.GetInt64(Me.aSpoolsSelect5, 4)
            Me.rowaSpools("SpoolRevision") = Me.dsDefault.Db.GetString(Me.aSpoolsSelect5, 5)
            Me.rowaSpools("SpoolDrawing") = Me.dsDefault.Db.GetString(Me.aSpoolsSelect5, 6)
            Me.rowaSpools("SpoolIsHydroRequired") = Me.dsDefault.Db.GetBoolean(Me.aSpoolsSelect5, 7)
            Me.rowaSpools("SpoolHydroType") = Me.dsDefault.Db.GetString(Me.aSpoolsSelect5, 8)
            Me.rowaSpools("SpoolIsSurfaceRequired") = Me.dsDefault.Db.GetBoolean(Me.aSpoolsSelect5, 9)
            Me.rowaSpools("SpoolSurfaceType") = Me.dsDefault.Db.GetString(Me.aSpoolsSelect5, 10)
            Me.rowaSpools("SpoolIsPWHTRequired") = Me.dsDefault.Db.GetBoolean(Me.aSpoolsSelect5, 11)
            Me.rowaSpools("SpoolPWHTType") = Me.dsDefault.Db.GetString(Me.aSpoolsSelect5, 12)
            Me.rowaSpools("SpoolCompletedDate") = Me.dsDefault.Db.GetDateTime(Me.aSpoolsSelect5, 13)
            Me.rowaSpools("SpoolHasHistory") = Me.dsDefault.Db.GetBoolean(Me.aSpoolsSelect5, 14)
            Me.rowaSpools("SpoolIsVisualCheck") = Me.dsDefault.Db.GetBoolean(Me.aSpoolsSelect5, 15)
            Me.rowaSpools("JobID") = Me.dsDefault.Db.GetInt64(Me.aSpoolsSelect5, 16)
        End If
    End Sub

	''' <summary>
	''' Closes the scan reader; LoadDataAspools calls it once, after its loop.
	''' </summary>
	Private Sub ScanEndAspools()
        Me.aSpoolsSelect5.Close()
    End Sub

	''' <summary>
	''' Raises aSpoolsUpdating with the current mode just before the statement is built.
	''' </summary>
	Private Sub AfterConfirmAspools()
        Me.OnaSpoolsUpdating(New aSpoolsEventArgs(Me.rowaSpools, Me.Gx_mode))
    End Sub

	Private Sub CreateNewRowAspools()
		Me.rowaSpools = Me.aSpoolsSet.aSpools.NewaSpoolsRow()
	End Sub

	''' <summary>
	''' Loads all spools or one page of them. BeginLoadData suspends notifications, index upkeep and
	''' constraint checks while rows are added, and the dataset's EnforceConstraints value is saved
	''' and restored around the load.
	''' </summary>
	Private Sub LoadChildAspools(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.CreateNewRowAspools()
		Dim checkConstraint As Boolean = Me.aSpoolsSet.EnforceConstraints
		Me.aSpoolsSet.aSpools.BeginLoadData()
        Me.ScanStartAspools(startRow, maxRows)
		Me.aSpoolsSet.aSpools.EndLoadData()
		Me.aSpoolsSet.EnforceConstraints = checkConstraint
	End Sub

	''' <summary>
	''' Adds scanned rows to the table until the reader runs out or maxRows rows are loaded; with
	''' maxRows -1 the counter never matches, so only the end of the data stops the loop. Example:
	''' with three matching rows and maxRows -1, three rows are added, the fourth read finds
	''' nothing, and RcdFound52 is set back to 1. The blank row created after the last add is never
	''' attached.
	''' </summary>
	Private Sub LoadDataAspools(ByVal maxRows As Integer)
        Dim recordCount As Integer = 0
        If Me.RcdFound52 <> 0 Then
            Me.ScanLoadAspools()
            While Me.RcdFound52 <> 0 AndAlso recordCount <> maxRows
                recordCount = recordCount + 1
                Me.LoadRowAspools()
                Me.CreateNewRowAspools()
                Me.ScanNextAspools()
            End While
        End If
        If recordCount > 0 Then
            Me.RcdFound52 = 1
        End If
        Me.ScanEndAspools()
        ' Afterwards rowaSpools points at the last row of the table, which can be a row that was
        ' there before this load.
        If Me.aSpoolsSet.aSpools.Count > 0 Then
            Me.rowaSpools = Me.aSpoolsSet.aSpools(Me.aSpoolsSet.aSpools.Count - 1)
        End If
    End Sub

	''' <summary>
	''' Same load wrapper as LoadChildAspools, but keyed by SpoolID, and it also leaves rowaSpools
	''' on the table's last row.
	''' </summary>
	Private Sub LoadBySpoolID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim checkConstraint As Boolean = Me.aSpoolsSet.EnforceConstraints
		Me.aSpoolsSet.aSpools.BeginLoadData()
		Me.ScanBySpoolID(startRow, maxRows)
		Me.aSpoolsSet.aSpools.EndLoadData()
		Me.aSpoolsSet.EnforceConstraints = checkConstraint
		If Me.aSpoolsSet.aSpools.Count > 0 Then
			Me.rowaSpools = Me.aSpoolsSet.aSpools(Me.aSpoolsSet.aSpools.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same load wrapper, filtered on JobID, used by both the full and the paged job fills.
    ''' </summary>
    Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim checkConstraint As Boolean = Me.aSpoolsSet.EnforceConstraints
        Me.aSpoolsSet.aSpools.BeginLoadData()
        Me.ScanByJobID(startRow, maxRows)
        Me.aSpoolsSet.aSpools.EndLoadData()
        Me.aSpoolsSet.EnforceConstraints = checkConstraint
        If Me.aSpoolsSet.aSpools.Count > 0 Then
            Me.rowaSpools = Me.aSpoolsSet.aSpools(Me.aSpoolsSet.aSpools.Count - 1)
        End If
    End Sub

	''' <summary>
	''' Attaches the filled working row to the aSpools table; LoadDataAspools then creates a fresh
	''' row for the next read.
	''' </summary>
	Private Sub AddRowAspools()
		Me.aSpoolsSet.aSpools.AddaSpoolsRow(Me.rowaSpools)
	End Sub

    Private Sub OnaSpoolsUpdated(ByVal e As aSpoolsEventArgs)
        RaiseEvent aSpoolsUpdated(Me, e)
    End Sub

    Private Sub OnaSpoolsUpdating(ByVal e As aSpoolsEventArgs)
        RaiseEvent aSpoolsUpdating(Me, e)
    End Sub

	''' <summary>
	''' Disposes the per-call DataStore. Every public method reaches it, and the instance can be
	''' used again because InitializeMembers builds a new store.
	''' </summary>
	Protected Sub Cleanup()
        Me.dsDefault.Dispose()
    End Sub

	''' <summary>
	''' Resets per-call state and resolves the transaction. The original-value fields get fresh
	''' placeholder objects, which compare unequal to any column value until ReadRowAspools captures
	''' real ones.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		Me.RcdFound52 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
        Me._Gxremove = False
        Me.m__SpoolNumberOriginal = New Object
        Me.m__SpoolDateOriginal = New Object
		Me.m__SpoolNoteOriginal = New Object
		Me.m__SpoolStatusIDOriginal = New Object
		Me.m__SpoolRevisionOriginal = New Object
		Me.m__SpoolDrawingOriginal = New Object
		Me.m__SpoolIsHydroRequiredOriginal = New Object
		Me.m__SpoolHydroTypeOriginal = New Object
		Me.m__SpoolIsSurfaceRequiredOriginal = New Object
		Me.m__SpoolSurfaceTypeOriginal = New Object
		Me.m__SpoolIsPWHTRequiredOriginal = New Object
		Me.m__SpoolPWHTTypeOriginal = New Object
		Me.m__SpoolCompletedDateOriginal = New Object
		Me.m__SpoolHasHistoryOriginal = New Object
		Me.m__SpoolIsVisualCheckOriginal = New Object
		Me.m__JobIDOriginal = New Object
		Me._Condition = False
		Me.IsModified = 0
		Me.m_WhereString = ""
		' The transaction stored in the thread's named data slot is used when none was set
		' explicitly or the last one came from the slot, so each call sees the slot's current
		' value. The setter clears the flag, which is why it is set again after the assignment.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
	End Sub

    ''' <summary>
    ''' Thrown by Fill with a key when no spool has that key. The protected constructor lets the
    ''' exception be rebuilt from serialized data.
    ''' </summary>
    <Serializable()> _
    Public Class aSpoolsNotFoundException
        Inherits DataNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when an insert or update names a JobID that has no row in aJobs.
    ''' </summary>
    <Serializable()> _
    Public Class aJobsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Has the same name as Deklarit.ForeignKeyNotFoundException, and inside this class the
    ''' unqualified name resolves to this nested type. Because it derives from the base type, a
    ''' catch of the base type also catches it.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when another session holds a lock on the row.
    ''' </summary>
    <Serializable()> _
    Public Class aSpoolsDataLockedException
        Inherits DataLockedException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored row is gone or no longer matches the values captured at load.
    ''' </summary>
    <Serializable()> _
    Public Class aSpoolsDataChangedException
        Inherits DataChangedException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a spool being deleted is still referenced by a row in aWelds.
    ''' </summary>
    <Serializable()> _
    Public Class aWeldsInvalidDeleteException
        Inherits InvalidDeleteException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a spool being deleted is still referenced by a row in aSpoolTests and no aWelds
    ''' row was found.
    ''' </summary>
    <Serializable()> _
    Public Class aSpoolTestsInvalidDeleteException
        Inherits InvalidDeleteException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

End Class
