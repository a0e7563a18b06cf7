Imports System
Imports System.Runtime.Serialization
Imports System.Data
Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports Deklarit.Utils
Imports Deklarit.Data

''' <summary>
''' Data adapter for the aWorkSummary table. It keeps no open connection between calls; each public
''' operation sets up and disposes its own DataStore.
''' </summary>
Public Class aWorkSummaryDataAdapter
	Implements System.Data.IDataAdapter, IaWorkSummaryDataAdapter
	''' <summary>
	''' Overwritten by the caller's DataSet on every fill or update, so the empty set
	''' InitializeMembers creates is used only until that assignment, or not at all by the count
	''' methods.
	''' </summary>
	Private aWorkSummarySet As aWorkSummaryDataSet
	''' <summary>
	''' Handed to GetReadWriteConnection by every operation. It holds either what the caller
	''' assigned through Transaction or what Initialize read from the thread's named data slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True while daCurrentTransaction came from the thread slot, which makes Initialize read the
	''' slot again on the next call. Assigning Transaction clears it.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	''' <summary>
	''' Working row shared by all steps. It serves as the key source for parameterised scans, as the
	''' target the reader columns are copied into, and as the row being written during Update.
	''' </summary>
	Private rowaWorkSummary As aWorkSummaryDataSet.aWorkSummaryRow
	''' <summary>
	''' Stays Nothing until GetFillParameters builds it. Fill(aWorkSummaryDataSet) then checks its
	''' first element for a key value.
	''' </summary>
	Private fillDataParameters() As DbParameter

	''' <summary>
	''' Does no setup of its own; resources, the data store and the transaction are prepared per
	''' call by InitializeMembers.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Must run before any use of dsDefault or connDefault, and Cleanup must follow. Initialize
	''' runs before the store is created, so the transaction fields are current when the caller next
	''' asks for a connection.
	''' </summary>
	Private Sub InitializeMembers()
		Me.aWorkSummarySet = New aWorkSummaryDataSet
		Call Initialize()
		' A new DataStore is built for the SqlClient provider on each call, using the configured
		' connection string and the transaction slot name; Cleanup disposes it at the end of the
		' operation.
		Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' Get/Set the transaction used by this DataAdapter.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			' Setting this by hand marks the transaction as caller-owned, so Initialize keeps it
			' instead of reading the thread slot. Assigning Nothing clears it, and the next call
			' falls back to the slot.
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
			Return
		End Set
	End Property

	''' <summary>
	''' Not implemented.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' Read-only property
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
			' Ignore set requests
		End Set
	End Property

	''' <summary>
	''' Not implemented.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			' Read-only property
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
			' Ignore set requests
		End Set
	End Property

	''' <summary>
	''' The generated code does not allow table mapping. It is assume that the tablename
	''' within the input dataset matches the database tablename.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is built on every read, so mappings added to it are dropped
			' and table names must match the database.
			Dim tableMapping As New DataTableMappingCollection
			Return tableMapping
		End Get
	End Property

	''' <summary>
	''' Makes no database call and ignores schemaType: it copies the DataSet's own tables into an
	''' array, in order. A DataSet with no tables gives an empty array, because the bound is Count -
	''' 1 = -1.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Just return the dataset tables as the datatables.
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	''' <summary>
	''' Fill the dataset with the records in the datarecord.
	''' </summary>
	''' <seealso cref="IDataReader">IDataReader</seealso>
	Public Overridable Function Fill(ByVal dataSet As aWorkSummaryDataSet, ByVal dataRecord As IDataRecord) As Integer
		' Only the WorkSummaryID column of the record is used; CLng converts it and the keyed Fill
		' does the lookup, throwing if no row matches.
		Return Me.Fill(dataSet, CLng(dataRecord("WorkSummaryID")))
	End Function
	''' <summary>
	''' Same as the IDataRecord overload, but the key comes from a DataRow column of the same name.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As aWorkSummaryDataSet, ByVal dataRecord As DataRow) As Integer
		Return Me.Fill(dataSet, CLng(dataRecord("WorkSummaryID")))
	End Function

	''' <summary>
	''' Fills a typed aWorkSummaryDataSet with a record.
	''' </summary>
	''' <param name="dataSet">The aWorkSummaryDataSet.</param>
	''' <param name="workSummaryID">The WorkSummaryID field value.</param>
	''' <returns>Int32 value: 0 = No error | Other = Sql Error code.</returns>
	Public Overridable Function Fill(ByVal dataSet As aWorkSummaryDataSet, ByVal workSummaryID As System.Int64) As Integer Implements RalroLix.IaWorkSummaryDataAdapter.Fill
		' FillByWorkSummaryID reports whether a row came back; a miss becomes an
		' aWorkSummaryNotFoundException, with the message built from the "inex" resource and the
		' table's display name.
		If (Not Me.FillByWorkSummaryID(dataSet, workSummaryID)) Then
			Throw New aWorkSummaryNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), Me.resourceManagerTables.GetString("aWorkSummary")))
		End If
		' Always 0 here. Both a missing row and a database failure come out as exceptions, not as
		' a code.
		Return 0
	End Function

	''' <summary>
	''' Fills a typed DataSet with the record(s) returned from the database.
	''' </summary>
	''' <param name="dataSet">The aWorkSummaryDataSet.</param>
	''' <returns>Int32 value: 0 = No error | Other = Sql Error code.</returns>
	Public Overridable Function Fill(ByVal dataSet As aWorkSummaryDataSet) As Integer Implements RalroLix.IaWorkSummaryDataAdapter.Fill
		' Once GetFillParameters has created the array and the first parameter has a Value, this
		' overload loads only the record whose WorkSummaryID is in it, parsed as Int64.
		If (Not (Me.fillDataParameters) Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing) Then
			' The parameter value is parsed from its string form. For example, a Value of 42
			' becomes "42" and then 42L, and the call goes to the keyed Fill, which throws if that
			' ID is absent. A value whose text is not an integer makes Int64.Parse throw.
			Return Me.Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString()))
		End If
		' Without a key parameter the whole table is loaded. Cleanup in Finally disposes the store
		' even if the scan throws.
		Try
			InitializeMembers()

			Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

			' Assign the aWorkSummarySet to our DataSet
			aWorkSummarySet = dataSet

			' A startRow of 0 with a maxRows of -1 means no TOP and no page window, so every row
			' of the table is read, ordered by WorkSummaryID.
			Call LoadChildAworksummary(0, -1)

			' Accept our changes
			dataSet.AcceptChanges()
		Finally
			' Disposes the DataStore created by InitializeMembers.
			Call Cleanup()
		End Try
		Return 0
	End Function


	''' <summary>
	''' Fills a typed aWorkSummaryDataSet with a record.
	''' </summary>
	''' <param name="dataSet">The aWorkSummaryDataSet.</param>
	''' <param name="workSummaryID">The WorkSummaryID field value.</param>
	''' <returns>Boolean value indicating the presence of the record</returns>
	Public Overridable Function FillByWorkSummaryID(ByVal dataSet As aWorkSummaryDataSet, ByVal workSummaryID As System.Int64) As Boolean Implements RalroLix.IaWorkSummaryDataAdapter.FillByWorkSummaryID
		' Runs outside the Try, so Cleanup only covers failures that happen once the scan has
		' started.
		InitializeMembers()

		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Assign the aWorkSummarySet to our DataSet
		aWorkSummarySet = dataSet
		' Create a row for input of primary key
		Me.rowaWorkSummary = Me.aWorkSummarySet.aWorkSummary.NewaWorkSummaryRow()

		' The key is placed on a detached row, which ScanByWorkSummaryID reads as its parameter.
		' ScanLoadAworksummary then overwrites the same row with the fetched columns, and it
		' becomes the first row added to the table.
		Me.rowaWorkSummary.WorkSummaryID = workSummaryID

		Try
			' A maxRows of -1 leaves the query unbounded; with a primary-key filter at most one
			' row is expected.
			Call LoadByWorkSummaryID(0, -1)

			' Accept our changes
			dataSet.AcceptChanges()

		Finally
			Call Cleanup()
		End Try
		' RcdFound43 is 1 after LoadDataAworksummary whenever at least one row was added, even
		' though the final ScanNextAworksummary reset it to 0.
		If (Not (Me.RcdFound43) = 0) Then
			Return True
		End If
		Return False
	End Function


	''' <summary>
	''' For Strategy pattern, this method implements Fill(...)
	''' </summary>
	Public Overridable Function FillByChargeTypeID(ByVal dataSet As aWorkSummaryDataSet, ByVal chargeTypeID As System.Int64) As Integer Implements RalroLix.IaWorkSummaryDataAdapter.FillByChargeTypeID
		' Loads every row with the given ChargeTypeID into the caller's set. It returns 0 whether
		' or not any row matched; nothing here clears the table first.
		InitializeMembers()

		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Assign the aWorkSummarySet to our DataSet
		aWorkSummarySet = dataSet
		' Create a row for input of primary key
		Me.rowaWorkSummary = Me.aWorkSummarySet.aWorkSummary.NewaWorkSummaryRow()

		' Only ChargeTypeID on the detached key row is meaningful; ScanByChargeTypeID reads it as
		' the query parameter.
		Me.rowaWorkSummary.ChargeTypeID = chargeTypeID

		Try
			' Unbounded scan: maxRows of -1 skips both TOP and the ROW_NUMBER window.
			Call LoadByChargeTypeID(0, -1)

			' Accept our changes
			dataSet.AcceptChanges()

		Finally
			Call Cleanup()
		End Try
		' No not-found check; callers count rows in the table to learn what was loaded.
		Return 0
	End Function


	''' <summary>
	''' For Strategy pattern, this method implements Fill(...)
	''' </summary>
	Public Overridable Function FillPageByChargeTypeID(ByVal dataSet As aWorkSummaryDataSet, ByVal chargeTypeID As System.Int64, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements RalroLix.IaWorkSummaryDataAdapter.FillPageByChargeTypeID
		' Paged form of FillByChargeTypeID. The startRow and maxRows values pass straight to the
		' scan, which turns them into TOP or a ROW_NUMBER window.
		InitializeMembers()

		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Assign the aWorkSummarySet to our DataSet
		aWorkSummarySet = dataSet
		' Create a row for input of primary key
		Me.rowaWorkSummary = Me.aWorkSummarySet.aWorkSummary.NewaWorkSummaryRow()

		Me.rowaWorkSummary.ChargeTypeID = chargeTypeID

		Try
			' For example, a startRow of 20 and a maxRows of 10 select DK_PAGENUM 21 to 30, and
			' LoadDataAworksummary also stops after 10 rows.
			Call LoadByChargeTypeID(startRow, maxRows)

			' Accept our changes
			dataSet.AcceptChanges()

		Finally
			Call Cleanup()
		End Try
		Return 0
	End Function


	''' <summary>
	''' For Strategy pattern, this method implements GetRecordCount(...)
	''' </summary>
	Public Overridable Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As System.Int64) As Integer Implements RalroLix.IaWorkSummaryDataAdapter.GetRecordCountByChargeTypeID
		' InitializeMembers runs inside the Try here, so Cleanup disposes the store even if setup
		' or the count query fails.
		Try
			InitializeMembers()

			Return GetInternalRecordCountByChargeTypeID(chargeTypeID)
		Finally
			Call Cleanup()
		End Try
	End Function

	''' <summary>
	''' Expects InitializeMembers to have run. It counts matching rows with a NOLOCK read, so
	''' uncommitted changes from other transactions may be counted.
	''' </summary>
	Private Function GetInternalRecordCountByChargeTypeID(ByVal chargeTypeID As System.Int64) As Integer
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Create the command object
		Me.cmaWorkSummarySelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aWorkSummary] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)

		' Set parameters
		If cmaWorkSummarySelect1.IDbCommand.Parameters.Count = 0 Then
			' Added only when the command that GetCommand returned has no parameters yet, so a
			' command that already carries @ChargeTypeID does not get a second one.
			cmaWorkSummarySelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
		End If
		' The value is set by position; index 0 is the only parameter.
		cmaWorkSummarySelect1.SetParameter(0, chargeTypeID)

		' Define the output variables and execute the command object
		Me.aWorkSummarySelect1 = cmaWorkSummarySelect1.FetchData()
		' A DBNull scalar is treated as a count of 0.
		If aWorkSummarySelect1.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			' COUNT(*) returns int in SQL Server, so GetInt32 matches the column type.
			Me.recordCount = Me.aWorkSummarySelect1.GetInt32(0)
		End If
		' The reader is closed before returning so the connection is free for the store's
		' disposal.
		aWorkSummarySelect1.Close()

		Return recordCount
	End Function

	''' <summary>
	''' For Strategy pattern, this method implements Fill(...)
	''' </summary>
	Public Overridable Function FillByJobID(ByVal dataSet As aWorkSummaryDataSet, ByVal jobID As System.Int64) As Integer Implements RalroLix.IaWorkSummaryDataAdapter.FillByJobID
		' Loads every row with the given JobID; like FillByChargeTypeID it always returns 0 and
		' keeps rows that are already in the table.
		InitializeMembers()

		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Assign the aWorkSummarySet to our DataSet
		aWorkSummarySet = dataSet
		' Create a row for input of primary key
		Me.rowaWorkSummary = Me.aWorkSummarySet.aWorkSummary.NewaWorkSummaryRow()

		' The JobID on the detached key row is what ScanByJobID binds to @JobID.
		Me.rowaWorkSummary.JobID = jobID

		Try
			Call LoadByJobID(0, -1)

			' Accept our changes
			dataSet.AcceptChanges()

		Finally
			Call Cleanup()
		End Try
		Return 0
	End Function


	''' <summary>
	''' For Strategy pattern, this method implements Fill(...)
	''' </summary>
	Public Overridable Function FillPageByJobID(ByVal dataSet As aWorkSummaryDataSet, ByVal jobID As System.Int64, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements RalroLix.IaWorkSummaryDataAdapter.FillPageByJobID
		' Paged load by JobID, with the same startRow and maxRows rules as FillPageByChargeTypeID.
		InitializeMembers()

		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Assign the aWorkSummarySet to our DataSet
		aWorkSummarySet = dataSet
		' Create a row for input of primary key
		Me.rowaWorkSummary = Me.aWorkSummarySet.aWorkSummary.NewaWorkSummaryRow()

		Me.rowaWorkSummary.JobID = jobID

		Try
			' A negative maxRows returns all matches, whatever startRow is.
			Call LoadByJobID(startRow, maxRows)

			' Accept our changes
			dataSet.AcceptChanges()

		Finally
			Call Cleanup()
		End Try
		Return 0
	End Function


	''' <summary>
	''' For Strategy pattern, this method implements GetRecordCount(...)
	''' </summary>
	Public Overridable Function GetRecordCountByJobID(ByVal jobID As System.Int64) As Integer Implements RalroLix.IaWorkSummaryDataAdapter.GetRecordCountByJobID
		' Same pattern as GetRecordCountByChargeTypeID: set up, count, and dispose in Finally.
		Try
			InitializeMembers()

			Return GetInternalRecordCountByJobID(jobID)
		Finally
			Call Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts the rows whose JobID matches, with the same NOLOCK, DBNull and close handling as the
	''' ChargeTypeID count.
	''' </summary>
	Private Function GetInternalRecordCountByJobID(ByVal jobID As System.Int64) As Integer
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Create the command object
		Me.cmaWorkSummarySelect2 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aWorkSummary] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

		' Set parameters
		If cmaWorkSummarySelect2.IDbCommand.Parameters.Count = 0 Then
			' The guard keeps @JobID from being added twice to a command that already carries it.
			cmaWorkSummarySelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmaWorkSummarySelect2.SetParameter(0, jobID)

		' Define the output variables and execute the command object
		Me.aWorkSummarySelect2 = cmaWorkSummarySelect2.FetchData()
		' A NULL scalar is read as zero rows.
		If aWorkSummarySelect2.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.aWorkSummarySelect2.GetInt32(0)
		End If
		' Closed before returning so Cleanup can dispose the store.
		aWorkSummarySelect2.Close()

		Return recordCount
	End Function

	''' <summary>
	''' Fills a typed DataSet with the record(s) returned from the database.
	''' </summary>
	''' <param name="dataSet">The DataSet.</param>
	''' <returns>Int32 value: 0 = No error | Other = Sql Error code.</returns>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, RalroLix.IaWorkSummaryDataAdapter.Fill
		' Cast our generic DataSet to aWorkSummaryDataSet
		aWorkSummarySet = TryCast(dataSet, aWorkSummaryDataSet)
		' The TryCast succeeds only for an aWorkSummaryDataSet. Because aWorkSummarySet is
		' declared with the typed class, the call below binds to the typed overload and not back
		' to this method.
		If (Not (aWorkSummarySet) Is Nothing) Then
			' If the cast was OK, the use our typed DataSet
			Return Me.Fill(aWorkSummarySet)
		Else
			' For any other DataSet, a temporary typed set is filled and then merged in. The
			' caller gets the aWorkSummary table added or merged by DataSet.Merge rules instead of
			' being filled directly.
			aWorkSummarySet = New aWorkSummaryDataSet
			Call Fill(aWorkSummarySet)
			' Merge copies the rows; the temporary set is not kept beyond this call, apart from
			' the field reference.
			dataSet.Merge(aWorkSummarySet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Fills a typed aWorkSummaryDataSet with a page of records.
	''' </summary>
	''' <param name="dataSet">The aWorkSummaryDataSet.</param>
	''' <param name="startRow">The start row.</param>
	''' <param name="maxRows">The number of rows to return.</param>
	''' <returns>Int32 value: 0 = No error | Other = Sql Error code.</returns>
	Public Overridable Function FillPage(ByVal dataSet As aWorkSummaryDataSet, ByVal startRow As System.Int32, ByVal maxRows As System.Int32) As Integer Implements RalroLix.IaWorkSummaryDataAdapter.FillPage
		' Loads one page of the whole table. It shares the scan path with the unbounded Fill, but
		' passes the caller's window.
		InitializeMembers()

		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Assign the aWorkSummarySet to our DataSet
		aWorkSummarySet = dataSet

		Try
			' With a startRow of 0 and a maxRows of 25 the query is TOP 25. With a startRow of 50
			' it becomes a ROW_NUMBER window of rows 51 to 75.
			Call LoadChildAworksummary(startRow, maxRows)

			dataSet.AcceptChanges()
		Finally
			Call Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' For Strategy pattern, this method implements GetRecordCount(...)
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements RalroLix.IaWorkSummaryDataAdapter.GetRecordCount
		Try
			InitializeMembers()

			Return GetInternalRecordCount()
		Finally
			Call Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts the whole table with a NOLOCK read. No parameter is needed, so the parameter guard
	''' used by the filtered counts is absent.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Create the command object
		Me.cmaWorkSummarySelect3 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aWorkSummary] WITH (NOLOCK) ", False)

		' Define the output variables and execute the command object
		Me.aWorkSummarySelect3 = cmaWorkSummarySelect3.FetchData()
		' A NULL scalar is read as zero.
		If aWorkSummarySelect3.IsDBNull(0) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.aWorkSummarySelect3.GetInt32(0)
		End If
		' Closed before the count is returned.
		aWorkSummarySelect3.Close()

		Return recordCount
	End Function


	''' <summary>
	''' Gets the array of <see cref="IDataParameter">Parameters</see> used
	''' to select records in the database.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' Built lazily on the first call and then reused, so a caller that sets Value on the
		' returned element changes what Fill(aWorkSummaryDataSet) will load.
		If (fillDataParameters Is Nothing) Then
			Dim objProviderFactory As DbProviderFactory
			' The parameter object comes from the SqlClient provider factory, matching the
			' provider the DataStore is created with.
			objProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim oparameter As DbParameter

			oparameter = objProviderFactory.CreateParameter()
			' The name carries no @ prefix; the parameter is only read back by
			' Fill(aWorkSummaryDataSet) and is never bound to a command.
			oparameter.ParameterName = "WorkSummaryID"
			oparameter.DbType = DbType.Int64

			' A one-element array, so index 0 in Fill(aWorkSummaryDataSet) always refers to this
			' WorkSummaryID parameter.
			Me.fillDataParameters = New DbParameter(0) {oparameter}

		End If

		' The same array instance is returned on every call.
		Return fillDataParameters
	End Function

	''' <summary>
	''' Updates the database with the changes made to the DataSet.
	''' </summary>
	''' <remarks>
	''' One-record only update, transaction controlled by caller.
	''' </remarks>
	''' <returns>Integer value, 0 when succeeded, otherwise database error code.</returns>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, RalroLix.IaWorkSummaryDataAdapter.Update
		' Called before the Nothing check, so the else branch still has a store to dispose.
		Call InitializeMembers()

		' Cast our generic DataSet to aWorkSummaryDataSet
		aWorkSummarySet = CType(dataSet, aWorkSummaryDataSet)

		' The connection uses daCurrentTransaction; BeginTransaction below is then called on this
		' connection.
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' CType throws for a DataSet of another type, so only a Nothing argument reaches the else
		' branch.
		If Not (aWorkSummarySet Is Nothing) Then
			Try
				' Every row change below runs inside this transaction, so any failing row rolls
				' back the whole batch.
				connDefault.BeginTransaction()

				Dim currentRow As aWorkSummaryDataSet.aWorkSummaryRow

				' Rows are processed in table order, and each row becomes rowaWorkSummary because
				' every helper below reads that field.
				For Each currentRow In aWorkSummarySet.aWorkSummary
					Me.rowaWorkSummary = currentRow
					' Unchanged rows are skipped, so no concurrency check or event happens for
					' them.
					If Helpers.IsRowChanged(rowaWorkSummary) Then
						' Must run before choosing the branch, because it captures the original
						' values for the concurrency check and sets _Gxremove for deleted rows.
						Call ReadRowAworksummary()
						' Added rows are inserted. Of the rest, deleted rows (flagged by
						' _Gxremove) go to Delete and all others to UpdateAworksummary.
						If (rowaWorkSummary.RowState = DataRowState.Added) Then
							Call InsertAworksummary()
						Else
							' Set by ReadRowAworksummary from a RowState of Deleted; by then
							' rowaWorkSummary is the cloned row, so the state is not read again
							' here.
							If (_Gxremove) Then
								Call Delete()
							Else
								Call UpdateAworksummary()
							End If
						End If
					End If
				Next

				' Commit comes before AcceptChanges, so a failed commit leaves the row states
				' intact for a retry.
				connDefault.Commit()
				' Clears the Added, Modified and Deleted states only after the database has
				' accepted all rows.
				dataSet.AcceptChanges()
			Catch ex As Exception
				' Any failure, including concurrency, lock and foreign-key exceptions, undoes all
				' rows written in this call before the exception is thrown again.
				connDefault.Rollback()
				Throw ex
			Finally
				Call Cleanup()
			End Try

		Else
			' Disposes the store that InitializeMembers created before the argument exception is
			' thrown.
			Call Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

	''' <summary>
	''' One loaded row is added to the table; LoadDataAworksummary calls this once per reader row.
	''' </summary>
	Private Sub LoadRowAworksummary()
		Call AddRowAworksummary()
	End Sub

	''' <summary>
	''' Prepares rowaWorkSummary for writing. It sets Gx_mode from the row state, keeps a copy of
	''' each non-key column's starting value for the concurrency check, and flags deletions.
	''' </summary>
	Private Sub ReadRowAworksummary()
		' Gx_mode here decides whether CheckOptimisticConcurrencyAworksummary runs and which
		' statement type the Updating event reports.
		Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaWorkSummary.RowState)
		' Only rows that are not Added have an Original version. An Added row has none, so its
		' current values stand in and the capture does not throw.
		If (rowaWorkSummary.RowState <> DataRowState.Added) Then
			Me.m__WorkSummaryChargeOriginal = rowaWorkSummary("WorkSummaryCharge", DataRowVersion.Original)
			Me.m__WorkSummaryQuantityOriginal = rowaWorkSummary("WorkSummaryQuantity", DataRowVersion.Original)
			Me.m__WorkSummaryQuotedUnitOriginal = rowaWorkSummary("WorkSummaryQuotedUnit", DataRowVersion.Original)
			Me.m__WorkSummaryVarianceOriginal = rowaWorkSummary("WorkSummaryVariance", DataRowVersion.Original)
			Me.m__WorkSummaryTotalOriginal = rowaWorkSummary("WorkSummaryTotal", DataRowVersion.Original)
			Me.m__WorkSummaryVarianceTotalOriginal = rowaWorkSummary("WorkSummaryVarianceTotal", DataRowVersion.Original)
			Me.m__JobIDOriginal = rowaWorkSummary("JobID", DataRowVersion.Original)
			Me.m__ChargeTypeIDOriginal = rowaWorkSummary("ChargeTypeID", DataRowVersion.Original)
		Else
			Me.m__WorkSummaryChargeOriginal = rowaWorkSummary("WorkSummaryCharge")
			Me.m__WorkSummaryQuantityOriginal = rowaWorkSummary("WorkSummaryQuantity")
			Me.m__WorkSummaryQuotedUnitOriginal = rowaWorkSummary("WorkSummaryQuotedUnit")
			Me.m__WorkSummaryVarianceOriginal = rowaWorkSummary("WorkSummaryVariance")
			Me.m__WorkSummaryTotalOriginal = rowaWorkSummary("WorkSummaryTotal")
			Me.m__WorkSummaryVarianceTotalOriginal = rowaWorkSummary("WorkSummaryVarianceTotal")
			Me.m__JobIDOriginal = rowaWorkSummary("JobID")
			Me.m__ChargeTypeIDOriginal = rowaWorkSummary("ChargeTypeID")
		End If
		' A deleted row's current values cannot be read in ADO.NET, hence the flag and the
		' replacement below.
		_Gxremove = (rowaWorkSummary.RowState = DataRowState.Deleted)
		If (_Gxremove) Then
			' Later steps read key and column values from the row CloneOriginalDataRow returns,
			' not from the deleted row itself.
			rowaWorkSummary = CType(DataSetUtil.CloneOriginalDataRow(rowaWorkSummary), aWorkSummaryDataSet.aWorkSummaryRow)
		End If
	End Sub

	''' <summary>
	''' Reached only after an insert or update reported a foreign-key error. It checks each
	''' referenced parent in turn and throws a parent-specific exception for the first one that is
	''' missing.
	''' </summary>
	Private Sub CheckIntegrityErrorsAworksummary()
		' ----- aJobs -----
		Dim aJobsCmd As ReadWriteCommand

		' NOLOCK lookup of the referenced job by the row's JobID.
		aJobsCmd = Me.connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
		If (aJobsCmd.IDbCommand.Parameters.Count = 0) Then
			aJobsCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		aJobsCmd.SetParameter(0, rowaWorkSummary("JobID"))

		Dim rdrDefaultAJobs As IDataReader
		rdrDefaultAJobs = aJobsCmd.FetchData()

		' No row back means the JobID has no aJobs record. The reader is closed before the throw.
		If Not aJobsCmd.HasMoreRows Then
			rdrDefaultAJobs.Close()
			Throw New aJobsForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), Me.resourceManagerTables.GetString("aJobs")))
		End If

		rdrDefaultAJobs.Close()
		' ----- aChargeType -----
		Dim aChargeTypeCmd As ReadWriteCommand

		' Same check against aChargeType, using the row's ChargeTypeID.
		aChargeTypeCmd = Me.connDefault.GetCommand("SELECT [ChargeTypeID] FROM [aChargeType] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
		If (aChargeTypeCmd.IDbCommand.Parameters.Count = 0) Then
			aChargeTypeCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
		End If
		aChargeTypeCmd.SetParameter(0, rowaWorkSummary("ChargeTypeID"))

		Dim rdrDefaultAChargeType As IDataReader
		rdrDefaultAChargeType = aChargeTypeCmd.FetchData()

		' No row means the ChargeTypeID has no parent.
		If Not aChargeTypeCmd.HasMoreRows Then
			rdrDefaultAChargeType.Close()
			Throw New aChargeTypeForeignKeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), Me.resourceManagerTables.GetString("aChargeType")))
		End If

		' If both parents exist, the violation came from some other constraint, and the generic
		' ForeignKeyNotFoundException below is thrown with the "refinterror" message.
		rdrDefaultAChargeType.Close()
		' Check for undefined foreign key
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	''' <summary>
	''' Reads a single record by the WorkSummaryID on rowaWorkSummary into that same row, and sets
	''' RcdFound43 to 1 on a hit or 0 on a miss.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim rdrDefault As IDataReader
		Dim readCmd As ReadWriteCommand
		readCmd = Me.connDefault.GetCommand("SELECT [WorkSummaryID], [WorkSummaryCharge], [WorkSummaryQuantity], [WorkSummaryQuotedUnit], [WorkSummaryVariance], [WorkSummaryTotal], [WorkSummaryVarianceTotal], [JobID], [ChargeTypeID] FROM [aWorkSummary] WITH (NOLOCK) WHERE [WorkSummaryID] = @WorkSummaryID ", False)
		If (readCmd.IDbCommand.Parameters.Count = 0) Then
			readCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryID", DbType.Int64))
		End If
		' The key is read from the working row, so rowaWorkSummary must hold WorkSummaryID before
		' this runs.
		readCmd.SetParameter(0, rowaWorkSummary("WorkSummaryID"))

		rdrDefault = readCmd.FetchData()

		' Columns 0 to 8 follow the SELECT list order: the ID, six decimal columns, then JobID and
		' ChargeTypeID.
		If readCmd.HasMoreRows Then
			Me.RcdFound43 = 1
			rowaWorkSummary("WorkSummaryID") = dsDefault.Db.GetInt64(rdrDefault, 0)
			rowaWorkSummary("WorkSummaryCharge") = dsDefault.Db.GetDecimal(rdrDefault, 1)
			rowaWorkSummary("WorkSummaryQuantity") = dsDefault.Db.GetDecimal(rdrDefault, 2)
			rowaWorkSummary("WorkSummaryQuotedUnit") = dsDefault.Db.GetDecimal(rdrDefault, 3)
			rowaWorkSummary("WorkSummaryVariance") = dsDefault.Db.GetDecimal(rdrDefault, 4)
			rowaWorkSummary("WorkSummaryTotal") = dsDefault.Db.GetDecimal(rdrDefault, 5)
			rowaWorkSummary("WorkSummaryVarianceTotal") = dsDefault.Db.GetDecimal(rdrDefault, 6)
			rowaWorkSummary("JobID") = dsDefault.Db.GetInt64(rdrDefault, 7)
			rowaWorkSummary("ChargeTypeID") = dsDefault.Db.GetInt64(rdrDefault, 8)

			' Gx_mode ends with the value it had before the read.
			Me.sMode43 = Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode43
		Else
			Me.RcdFound43 = 0
		End If

		rdrDefault.Close()
	End Sub

	''' <summary>
	''' Re-reads the stored record and throws if it vanished or differs from the values
	''' ReadRowAworksummary captured. An update or delete therefore fails instead of overwriting a
	''' change made by someone else since the row was loaded.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyAworksummary()
		' When Gx_mode is Insert there is no stored record to compare, so the check is skipped.
		If (Gx_mode <> StatementType.Insert) Then

			Dim rdrDefault As IDataReader
			Dim readCmd As ReadWriteCommand
			' UPDLOCK, unlike the NOLOCK reads elsewhere, holds an update lock on the record for
			' the rest of the transaction, so it cannot change between this check and the write.
			readCmd = Me.connDefault.GetCommand("SELECT [WorkSummaryID], [WorkSummaryCharge], [WorkSummaryQuantity], [WorkSummaryQuotedUnit], [WorkSummaryVariance], [WorkSummaryTotal], [WorkSummaryVarianceTotal], [JobID], [ChargeTypeID] FROM [aWorkSummary] WITH (UPDLOCK) WHERE [WorkSummaryID] = @WorkSummaryID ", False)
			If (readCmd.IDbCommand.Parameters.Count = 0) Then
				readCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryID", DbType.Int64))
			End If
			readCmd.SetParameter(0, rowaWorkSummary("WorkSummaryID"))
			rdrDefault = readCmd.FetchData()
			' Locked reports that the record is held by another transaction; the reader is closed
			' before the lock exception.
			If (readCmd.Locked) Then
				rdrDefault.Close()
				Throw New aWorkSummaryDataLockedException(String.Format(Globalization.CultureInfo.InvariantCulture, Me.resourceManager.GetString("lock"), Me.resourceManagerTables.GetString("aWorkSummary")))
			End If
			' The comparison is split in two because the condition is long. _Condition carries the
			' result of the first five columns into the second test.
			_Condition = False
			' A missing record short-circuits before any column is read. Otherwise the captured
			' objects are compared with Equals, so a stored 10.50 against a captured 10.50
			' matches, and 10.50 against 10.00 marks the row as changed.
			If (Not readCmd.HasMoreRows OrElse Not (Me.m__WorkSummaryChargeOriginal.Equals(dsDefault.Db.GetDecimal(rdrDefault, 1))) OrElse Not (Me.m__WorkSummaryQuantityOriginal.Equals(dsDefault.Db.GetDecimal(rdrDefault, 2))) OrElse Not (Me.m__WorkSummaryQuotedUnitOriginal.Equals(dsDefault.Db.GetDecimal(rdrDefault, 3))) OrElse Not (Me.m__WorkSummaryVarianceOriginal.Equals(dsDefault.Db.GetDecimal(rdrDefault, 4))) OrElse Not (Me.m__WorkSummaryTotalOriginal.Equals(dsDefault.Db.GetDecimal(rdrDefault, 5)))) Then
				_Condition = True
			End If
			' The remaining three columns are checked the same way; any difference throws
			' DataChanged with the "waschg" message.
			If (_Condition OrElse Not (Me.m__WorkSummaryVarianceTotalOriginal.Equals(dsDefault.Db.GetDecimal(rdrDefault, 6))) OrElse Not (Me.m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(rdrDefault, 7))) OrElse Not (Me.m__ChargeTypeIDOriginal.Equals(dsDefault.Db.GetInt64(rdrDefault, 8)))) Then
				rdrDefault.Close()
				Throw New aWorkSummaryDataChangedException(String.Format(Globalization.CultureInfo.InvariantCulture, Me.resourceManager.GetString("waschg"), Me.resourceManagerTables.GetString("aWorkSummary")))
			End If

			' Closed on the success path; the throw paths above close it themselves.
			rdrDefault.Close()
		End If
	End Sub

	''' <summary>
	''' Inserts rowaWorkSummary. It raises Updating, runs the INSERT, writes the identity back to
	''' the row, maps foreign-key and duplicate errors to exceptions, and then raises Updated.
	''' </summary>
	Private Sub InsertAworksummary()
		' Gx_mode comes from the Added row state here, so the check does nothing when that mode is
		' Insert.
		Call CheckOptimisticConcurrencyAworksummary()
		' The Updating event fires before the SQL, so handlers see the row before the write.
		Call AfterConfirmAworksummary()
		Dim rdrDefault As IDataReader
		Dim addCmd As ReadWriteCommand
		' WorkSummaryID is omitted from the column list and read back with SELECT
		' SCOPE_IDENTITY(), which returns the identity generated by this statement in this scope.
		addCmd = Me.connDefault.GetCommand("INSERT INTO [aWorkSummary] ([WorkSummaryCharge], [WorkSummaryQuantity], [WorkSummaryQuotedUnit], [WorkSummaryVariance], [WorkSummaryTotal], [WorkSummaryVarianceTotal], [JobID], [ChargeTypeID]) VALUES (@WorkSummaryCharge, @WorkSummaryQuantity, @WorkSummaryQuotedUnit, @WorkSummaryVariance, @WorkSummaryTotal, @WorkSummaryVarianceTotal, @JobID, @ChargeTypeID); SELECT SCOPE_IDENTITY()", False)
		If (addCmd.IDbCommand.Parameters.Count = 0) Then
			addCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryCharge", DbType.Currency))
			addCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryQuantity", DbType.Decimal))
			addCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryQuotedUnit", DbType.Decimal))
			addCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryVariance", DbType.Decimal))
			addCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryTotal", DbType.Currency))
			addCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryVarianceTotal", DbType.Currency))
			addCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
			addCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
		End If
		' With these bits set, an integrity or unique-key failure is read back below through
		' ForeignKeyError and DupKey.
		addCmd.ErrorMask = addCmd.ErrorMask Or ErrorMask.IntegrityViolation
		addCmd.ErrorMask = addCmd.ErrorMask Or ErrorMask.UniqueConstraint
		' Parameter indexes follow the order the parameters were added: 0 to 5 are the value
		' columns, 6 is JobID and 7 is ChargeTypeID.
		addCmd.SetParameter(0, rowaWorkSummary("WorkSummaryCharge"))
		addCmd.SetParameter(1, rowaWorkSummary("WorkSummaryQuantity"))
		addCmd.SetParameter(2, rowaWorkSummary("WorkSummaryQuotedUnit"))
		addCmd.SetParameter(3, rowaWorkSummary("WorkSummaryVariance"))
		addCmd.SetParameter(4, rowaWorkSummary("WorkSummaryTotal"))
		addCmd.SetParameter(5, rowaWorkSummary("WorkSummaryVarianceTotal"))
		addCmd.SetParameter(6, rowaWorkSummary("JobID"))
		addCmd.SetParameter(7, rowaWorkSummary("ChargeTypeID"))


		' ----- Execute Insert command -----
		rdrDefault = addCmd.FetchData()
		' The identity is read only when the insert succeeded. SCOPE_IDENTITY comes back as
		' numeric, so it is read as Decimal and converted to Int64; the new key lands on the row,
		' and the caller sees it after AcceptChanges.
		If Not (addCmd.ForeignKeyError OrElse addCmd.DupKey) Then
			' ----- Assign return value -----
			rowaWorkSummary.WorkSummaryID = Convert.ToInt64(rdrDefault.GetDecimal(0))
			rdrDefault.Close()
		End If
		' A foreign-key failure is sorted into a specific exception by
		' CheckIntegrityErrorsAworksummary, which always throws.
		If (addCmd.ForeignKeyError) Then
			Call CheckIntegrityErrorsAworksummary()
		End If
		' A unique-key clash becomes a ConstraintException naming the table.
		If addCmd.DupKey Then Throw New ConstraintException(String.Format(Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", Me.resourceManagerTables.GetString("aWorkSummary")))

		' Updated fires only after the insert and its error checks succeed.
		OnaWorkSummaryUpdated(New aWorkSummaryEventArgs(Me.rowaWorkSummary, StatementType.Insert))
		' Resets IsModified for the row that was just written.
		Call EndLevelAworksummary()
	End Sub

	''' <summary>
	''' Writes every non-key column of rowaWorkSummary back by WorkSummaryID, after the locked
	''' concurrency check has confirmed the stored record still matches the captured originals.
	''' </summary>
	Private Sub UpdateAworksummary()
		Call CheckOptimisticConcurrencyAworksummary()
		Call AfterConfirmAworksummary()
		Dim updCmd As ReadWriteCommand
		' All eight columns are written, changed or not, keyed on WorkSummaryID.
		updCmd = Me.connDefault.GetCommand("UPDATE [aWorkSummary] SET [WorkSummaryCharge]=@WorkSummaryCharge, [WorkSummaryQuantity]=@WorkSummaryQuantity, [WorkSummaryQuotedUnit]=@WorkSummaryQuotedUnit, [WorkSummaryVariance]=@WorkSummaryVariance, [WorkSummaryTotal]=@WorkSummaryTotal, [WorkSummaryVarianceTotal]=@WorkSummaryVarianceTotal, [JobID]=@JobID, [ChargeTypeID]=@ChargeTypeID  WHERE [WorkSummaryID] = @WorkSummaryID", False)
		If (updCmd.IDbCommand.Parameters.Count = 0) Then
			updCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryCharge", DbType.Currency))
			updCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryQuantity", DbType.Decimal))
			updCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryQuotedUnit", DbType.Decimal))
			updCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryVariance", DbType.Decimal))
			updCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryTotal", DbType.Currency))
			updCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryVarianceTotal", DbType.Currency))
			updCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
			updCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
			updCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryID", DbType.Int64))
		End If
		' Only integrity violations are masked; an update cannot create a new key, so duplicates
		' are not expected here.
		updCmd.ErrorMask = updCmd.ErrorMask Or ErrorMask.IntegrityViolation
		updCmd.SetParameter(0, rowaWorkSummary("WorkSummaryCharge"))
		updCmd.SetParameter(1, rowaWorkSummary("WorkSummaryQuantity"))
		updCmd.SetParameter(2, rowaWorkSummary("WorkSummaryQuotedUnit"))
		updCmd.SetParameter(3, rowaWorkSummary("WorkSummaryVariance"))
		updCmd.SetParameter(4, rowaWorkSummary("WorkSummaryTotal"))
		updCmd.SetParameter(5, rowaWorkSummary("WorkSummaryVarianceTotal"))
		updCmd.SetParameter(6, rowaWorkSummary("JobID"))
		updCmd.SetParameter(7, rowaWorkSummary("ChargeTypeID"))
		' Index 8 is the WHERE key, added last to match the parameter order.
		updCmd.SetParameter(8, rowaWorkSummary("WorkSummaryID"))

		' ----- Execute Update command -----
		updCmd.ExecuteStmt()
		' A foreign-key error means a new JobID or ChargeTypeID has no parent; the integrity check
		' turns this into a specific exception.
		If (updCmd.ForeignKeyError) Then
			Call CheckIntegrityErrorsAworksummary()
		End If

		' Reports Update after the statement has run without a foreign-key error.
		OnaWorkSummaryUpdated(New aWorkSummaryEventArgs(Me.rowaWorkSummary, StatementType.Update))
		Call EndLevelAworksummary()
	End Sub

	''' <summary>
	''' Deletes the record behind the cloned row, after the concurrency check has confirmed it is
	''' unchanged.
	''' </summary>
	Private Sub Delete()
		' Set before the check so that the check runs and the Updating event reports Delete.
		Gx_mode = StatementType.Delete

		Call CheckOptimisticConcurrencyAworksummary()
		Call AfterConfirmAworksummary()

		Dim delCmd As ReadWriteCommand
		' Deletes by key only; the concurrency check above has already compared every other
		' column.
		delCmd = Me.connDefault.GetCommand("DELETE FROM [aWorkSummary]  WHERE [WorkSummaryID] = @WorkSummaryID", False)
		If (delCmd.IDbCommand.Parameters.Count = 0) Then
			delCmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryID", DbType.Int64))
		End If
		delCmd.ErrorMask = delCmd.ErrorMask Or ErrorMask.IntegrityViolation
		delCmd.SetParameter(0, rowaWorkSummary("WorkSummaryID"))
		delCmd.ExecuteStmt()
		' A foreign-key error on delete means other rows still reference this record, and it is
		' reported as InvalidDeleteException.
		If (delCmd.ForeignKeyError) Then Throw New Deklarit.InvalidDeleteException()

		' Updated fires before the working row is marked deleted, so handlers can still read its
		' values.
		OnaWorkSummaryUpdated(New aWorkSummaryEventArgs(Me.rowaWorkSummary, StatementType.Delete))
		' Marks the cloned working row as deleted.
		Me.rowaWorkSummary.Delete()

		' Gx_mode is saved and restored around EndLevelAworksummary, so after this call it still
		' reads Delete.
		Me.sMode43 = Gx_mode
		Gx_mode = StatementType.Delete
		Call EndLevelAworksummary()
		Gx_mode = sMode43
	End Sub

	''' <summary>
	''' Clears IsModified at the end of each insert, update or delete.
	''' </summary>
	Private Sub EndLevelAworksummary()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds and runs the SELECT for one WorkSummaryID, then hands the open reader to
	''' LoadDataAworksummary. startRow and maxRows pick one of three query forms.
	''' </summary>
	Private Sub ScanByWorkSummaryID(ByVal startRow As Int32, ByVal maxRows As Int32)
		Me.m_WhereString = " WHERE TM1.[WorkSummaryID] = @WorkSummaryID"
		' A negative maxRows means unbounded; zero or more limits the result.
		If maxRows >= 0 Then
			' On the first page TOP is enough. For example, a maxRows of 10 gives SELECT TOP 10
			' ordered by WorkSummaryID.
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString43 & "  FROM [aWorkSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkSummaryID]"
			Else
				' Return only records between startRow and maxRows
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString43 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WorkSummaryID] ) AS DK_PAGENUM " & "  FROM [aWorkSummary] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else
			' With no limit the full ordered result is read.
			Me.scmdbuf = "SELECT " & Me.m_SelectString43 & " FROM [aWorkSummary] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[WorkSummaryID] "
		End If
		' The same command field serves all scans, and ScanNextAworksummary and
		' ScanEndAworksummary use it later.
		Me.cmaWorkSummarySelect6 = Me.connDefault.GetCommand(scmdbuf, False)
		If (Me.cmaWorkSummarySelect6.IDbCommand.Parameters.Count = 0) Then
			Me.cmaWorkSummarySelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@WorkSummaryID", DbType.Int64))
		End If
		' The key comes from the working row that the caller prepared.
		Me.cmaWorkSummarySelect6.SetParameter(0, rowaWorkSummary("WorkSummaryID"))

		' ScanLoadAworksummary below relies on HasMoreRows reflecting the first row after this
		' fetch.
		Me.aWorkSummarySelect6 = Me.cmaWorkSummarySelect6.FetchData()
		' Cleared here so that only a row actually loaded sets it to 1.
		Me.RcdFound43 = 0

		' Copies the first reader row, if any, into rowaWorkSummary and sets RcdFound43.
		Call ScanLoadAworksummary()

		' Adds rows until the reader is exhausted or maxRows rows have been added.
		Call LoadDataAworksummary(maxRows)
	End Sub

	''' <summary>
	''' Same three query forms as ScanByWorkSummaryID, filtered on JobID and ordered by
	''' WorkSummaryID.
	''' </summary>
	Private Sub ScanByJobID(ByVal startRow As Int32, ByVal maxRows As Int32)
		Me.m_WhereString = " WHERE TM1.[JobID] = @JobID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString43 & "  FROM [aWorkSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkSummaryID]"
			Else
				' Return only records between startRow and maxRows
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString43 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WorkSummaryID] ) AS DK_PAGENUM " & "  FROM [aWorkSummary] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else
			Me.scmdbuf = "SELECT " & Me.m_SelectString43 & " FROM [aWorkSummary] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[WorkSummaryID] "
		End If
		Me.cmaWorkSummarySelect6 = Me.connDefault.GetCommand(scmdbuf, False)
		If (Me.cmaWorkSummarySelect6.IDbCommand.Parameters.Count = 0) Then
			Me.cmaWorkSummarySelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		' JobID is taken from the detached key row that FillByJobID or FillPageByJobID set up.
		Me.cmaWorkSummarySelect6.SetParameter(0, rowaWorkSummary("JobID"))

		Me.aWorkSummarySelect6 = Me.cmaWorkSummarySelect6.FetchData()
		Me.RcdFound43 = 0

		Call ScanLoadAworksummary()

		Call LoadDataAworksummary(maxRows)
	End Sub

	''' <summary>
	''' Same as ScanByJobID, but filtered on ChargeTypeID.
	''' </summary>
	Private Sub ScanByChargeTypeID(ByVal startRow As Int32, ByVal maxRows As Int32)
		Me.m_WhereString = " WHERE TM1.[ChargeTypeID] = @ChargeTypeID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString43 & "  FROM [aWorkSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkSummaryID]"
			Else
				' Return only records between startRow and maxRows
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString43 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WorkSummaryID] ) AS DK_PAGENUM " & "  FROM [aWorkSummary] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else
			Me.scmdbuf = "SELECT " & Me.m_SelectString43 & " FROM [aWorkSummary] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[WorkSummaryID] "
		End If
		Me.cmaWorkSummarySelect6 = Me.connDefault.GetCommand(scmdbuf, False)
		If (Me.cmaWorkSummarySelect6.IDbCommand.Parameters.Count = 0) Then
			Me.cmaWorkSummarySelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
		End If
		' ChargeTypeID is taken from the key row that the ChargeTypeID fill methods prepared.
		Me.cmaWorkSummarySelect6.SetParameter(0, rowaWorkSummary("ChargeTypeID"))

		Me.aWorkSummarySelect6 = Me.cmaWorkSummarySelect6.FetchData()
		Me.RcdFound43 = 0

		Call ScanLoadAworksummary()

		Call LoadDataAworksummary(maxRows)
	End Sub

	''' <summary>
	''' Unfiltered scan of the whole table. The WHERE text is empty, so no parameter is added, and
	''' the same paging forms apply.
	''' </summary>
	Private Sub ScanStartAworksummary(ByVal startRow As Int32, ByVal maxRows As Int32)
		Me.m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString43 & "  FROM [aWorkSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkSummaryID]"
			Else
				' Return only records between startRow and maxRows
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString43 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WorkSummaryID] ) AS DK_PAGENUM " & "  FROM [aWorkSummary] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else
			Me.scmdbuf = "SELECT " & Me.m_SelectString43 & " FROM [aWorkSummary] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[WorkSummaryID] "
		End If
		Me.cmaWorkSummarySelect6 = Me.connDefault.GetCommand(scmdbuf, False)
		Me.aWorkSummarySelect6 = Me.cmaWorkSummarySelect6.FetchData()
		Me.RcdFound43 = 0

		Call ScanLoadAworksummary()

		Call LoadDataAworksummary(maxRows)
	End Sub

	''' <summary>
	''' Advances the reader by one row and loads it into rowaWorkSummary, leaving RcdFound43 at 0
	''' once the reader is exhausted.
	''' </summary>
	Private Sub ScanNextAworksummary()
		' Read's result is stored as HasMoreRows because ScanLoadAworksummary decides from that
		' flag, not from the reader.
		Me.cmaWorkSummarySelect6.HasMoreRows = Me.aWorkSummarySelect6.Read()
		Me.RcdFound43 = 0
		Call ScanLoadAworksummary()
	End Sub
	' Scan New Part
	Private Sub ScanLoadAworksummary()
		' Copies the current reader row into rowaWorkSummary. Ordinals 0 to 8 must match the
		' column order of m_SelectString43, and in the paged form DK_PAGENUM comes after them and
		' is ignored.
		Gx_mode = StatementType.Select
		' When the reader has no current row, the working row is left untouched and RcdFound43
		' keeps the 0 its caller set.
		If (Me.cmaWorkSummarySelect6.HasMoreRows) Then
			Me.RcdFound43 = 1
			Me.rowaWorkSummary("WorkSummaryID") = Me.dsDefault.Db.GetInt64(Me.aWorkSummarySelect6, 0)
			Me.rowaWorkSummary("WorkSummaryCharge") = Me.dsDefault.Db.GetDecimal(Me.aWorkSummarySelect6, 1)
			Me.rowaWorkSummary("WorkSummaryQuantity") = Me.dsDefault.Db.GetDecimal(Me.aWorkSummarySelect6, 2)
			Me.rowaWorkSummary("WorkSummaryQuotedUnit") = Me.dsDefault.Db.GetDecimal(Me.aWorkSummarySelect6, 3)
			Me.rowaWorkSummary("WorkSummaryVariance") = Me.dsDefault.Db.GetDecimal(Me.aWorkSummarySelect6, 4)
			Me.rowaWorkSummary("WorkSummaryTotal") = Me.dsDefault.Db.GetDecimal(Me.aWorkSummarySelect6, 5)
			Me.rowaWorkSummary("WorkSummaryVarianceTotal") = Me.dsDefault.Db.GetDecimal(Me.aWorkSummarySelect6, 6)
			Me.rowaWorkSummary("JobID") = Me.dsDefault.Db.GetInt64(Me.aWorkSummarySelect6, 7)
			Me.rowaWorkSummary("ChargeTypeID") = Me.dsDefault.Db.GetInt64(Me.aWorkSummarySelect6, 8)
		End If
	End Sub

	''' <summary>
	''' Closes the scan reader; LoadDataAworksummary calls this once the loop is done.
	''' </summary>
	Private Sub ScanEndAworksummary()
		Me.aWorkSummarySelect6.Close()
	End Sub

	''' <summary>
	''' Raises Updating with the current row and Gx_mode; called by insert, update and delete before
	''' their SQL runs.
	''' </summary>
	Private Sub AfterConfirmAworksummary()
		OnaWorkSummaryUpdating(New aWorkSummaryEventArgs(Me.rowaWorkSummary, Gx_mode))
	End Sub

	''' <summary>
	''' A fresh detached row is needed before each reader row is copied, because the previous one
	''' has just been added to the table.
	''' </summary>
	Private Sub CreateNewRowAworksummary()
		Me.rowaWorkSummary = aWorkSummarySet.aWorkSummary.NewaWorkSummaryRow()
	End Sub

	''' <summary>
	''' Loads the whole table, or one page of it, into aWorkSummarySet. It starts from a new working
	''' row, since there is no key row to reuse.
	''' </summary>
	Private Sub LoadChildAworksummary(ByVal startRow As Int32, ByVal maxRows As Int32)
		Call CreateNewRowAworksummary()

		' The DataSet-level EnforceConstraints flag is saved so it can be written back after
		' loading.
		Dim enfCons As Boolean = Me.aWorkSummarySet.EnforceConstraints
		' BeginLoadData switches off notifications, index upkeep and constraints on the table
		' while rows are added; EndLoadData switches them back on and applies the constraints.
		Me.aWorkSummarySet.aWorkSummary.BeginLoadData()

		Call ScanStartAworksummary(startRow, maxRows)

		' Constraint errors among the loaded rows can surface here, when constraints are checked
		' again.
		Me.aWorkSummarySet.aWorkSummary.EndLoadData()
		' Restores the caller's setting whatever the load changed.
		Me.aWorkSummarySet.EnforceConstraints = enfCons
	End Sub

	''' <summary>
	''' Drains the open scan reader into the table. The first row was already loaded by the Scan
	''' method; each pass adds the working row, starts a new one and loads the next reader row. For
	''' example, with 3 matching rows and a maxRows of 2, two rows are added and the third is left
	''' unread.
	''' </summary>
	Private Sub LoadDataAworksummary(ByVal maxRows As Int32)
		Dim counter As Integer = 0

		' A zero here means the query returned nothing, so no row is added.
		If Me.RcdFound43 <> 0 Then
			' Loads the same first reader row into rowaWorkSummary a second time; the values are
			' unchanged.
			Call ScanLoadAworksummary()


			' A negative maxRows removes the limit, so only an exhausted reader ends the loop.
			Do While Me.RcdFound43 <> 0 AndAlso ((counter < maxRows) OrElse maxRows < 0)
				counter = counter + 1

				' Adds the current working row to the table.
				Call LoadRowAworksummary()
				' Adds a new detached row that receives the next reader row. After the last pass
				' this row is left out of the table.
				Call CreateNewRowAworksummary()
				' Reads the next row and sets RcdFound43 to 0 when none remains, which ends the
				' loop.
				Call ScanNextAworksummary()
			Loop
		End If

		' The last ScanNextAworksummary leaves RcdFound43 at 0. Setting it back to 1 when any row
		' was added lets FillByWorkSummaryID report a hit.
		If counter > 0 Then
			Me.RcdFound43 = 1
		End If

		' The reader is closed whether or not rows were found.
		Call ScanEndAworksummary()

		' Leaves rowaWorkSummary pointing at the last row in the table, which is not necessarily
		' one loaded by this scan if the table already held rows.
		If aWorkSummarySet.aWorkSummary.Count > 0 Then
			rowaWorkSummary = aWorkSummarySet.aWorkSummary(aWorkSummarySet.aWorkSummary.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Runs the key scan inside BeginLoadData and EndLoadData, restores EnforceConstraints, and
	''' points rowaWorkSummary at the table's last row.
	''' </summary>
	Private Sub LoadByWorkSummaryID(ByVal startRow As Int32, ByVal maxRows As Int32)
		Dim enfCons As Boolean = Me.aWorkSummarySet.EnforceConstraints
		Me.aWorkSummarySet.aWorkSummary.BeginLoadData()

		Call ScanByWorkSummaryID(startRow, maxRows)

		Me.aWorkSummarySet.aWorkSummary.EndLoadData()
		Me.aWorkSummarySet.EnforceConstraints = enfCons

		If aWorkSummarySet.aWorkSummary.Count > 0 Then
			rowaWorkSummary = aWorkSummarySet.aWorkSummary(aWorkSummarySet.aWorkSummary.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same wrapper as LoadByWorkSummaryID, around the ChargeTypeID scan.
	''' </summary>
	Private Sub LoadByChargeTypeID(ByVal startRow As Int32, ByVal maxRows As Int32)
		Dim enfCons As Boolean = Me.aWorkSummarySet.EnforceConstraints
		Me.aWorkSummarySet.aWorkSummary.BeginLoadData()

		Call ScanByChargeTypeID(startRow, maxRows)

		Me.aWorkSummarySet.aWorkSummary.EndLoadData()
		Me.aWorkSummarySet.EnforceConstraints = enfCons

		If aWorkSummarySet.aWorkSummary.Count > 0 Then
			rowaWorkSummary = aWorkSummarySet.aWorkSummary(aWorkSummarySet.aWorkSummary.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Same wrapper as LoadByWorkSummaryID, around the JobID scan.
	''' </summary>
	Private Sub LoadByJobID(ByVal startRow As Int32, ByVal maxRows As Int32)
		Dim enfCons As Boolean = Me.aWorkSummarySet.EnforceConstraints
		Me.aWorkSummarySet.aWorkSummary.BeginLoadData()

		Call ScanByJobID(startRow, maxRows)

		Me.aWorkSummarySet.aWorkSummary.EndLoadData()
		Me.aWorkSummarySet.EnforceConstraints = enfCons

		If aWorkSummarySet.aWorkSummary.Count > 0 Then
			rowaWorkSummary = aWorkSummarySet.aWorkSummary(aWorkSummarySet.aWorkSummary.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Adds the working row through the typed table, so the same row object becomes part of
	''' aWorkSummarySet.
	''' </summary>
	Private Sub AddRowAworksummary()
		Me.aWorkSummarySet.aWorkSummary.AddaWorkSummaryRow(rowaWorkSummary)
	End Sub


	''' <summary>
	''' Event fired after a record of the aWorkSummary table is inserted, updated or deleted.
	''' </summary>
	Public Event aWorkSummaryUpdated As aWorkSummaryUpdateEventHandler
	''' <summary>
	''' Raised after each insert, update or delete succeeds at the database, with the affected row
	''' and statement type.
	''' </summary>
	Private Sub OnaWorkSummaryUpdated(ByVal e As aWorkSummaryEventArgs)
		RaiseEvent aWorkSummaryUpdated(Me, e)
	End Sub

	''' <summary>
	''' Event fired before a record of the aWorkSummary table is inserted, updated or deleted.
	''' </summary>
	Public Event aWorkSummaryUpdating As aWorkSummaryUpdateEventHandler
	''' <summary>
	''' Raised before each write statement; handlers get the row that is about to be written.
	''' </summary>
	Private Sub OnaWorkSummaryUpdating(ByVal e As aWorkSummaryEventArgs)
		RaiseEvent aWorkSummaryUpdating(Me, e)
	End Sub

	''' <summary>
	''' Disposes the DataStore built by InitializeMembers. Every public database operation calls it
	''' once it has finished.
	''' </summary>
	Protected Sub Cleanup()
		Me.dsDefault.Dispose()
	End Sub

#Region "Generated code"

	''' <summary>
	''' Recreated by each InitializeMembers call and disposed by Cleanup, so it is valid only during
	''' an operation.
	''' </summary>
	Private dsDefault As DataStore
	''' <summary>
	''' Holds the message templates ("inex", "lock", "waschg", "refinterror", "nulldset") used for
	''' exceptions.
	''' </summary>
	Private resourceManager As System.Resources.ResourceManager
	''' <summary>
	''' Looks up the display names of tables for exception messages, from the "Tables" resources of
	''' this assembly.
	''' </summary>
	Private resourceManagerTables As System.Resources.ResourceManager
	''' <summary>
	''' Connection for the current operation, taken from dsDefault with daCurrentTransaction.
	''' </summary>
	Private connDefault As ReadWriteConnection
	''' <summary>
	''' Command and reader for the ChargeTypeID count; the 2 and 3 pairs serve the JobID count and
	''' the whole-table count.
	''' </summary>
	Private cmaWorkSummarySelect1 As ReadWriteCommand
	Private aWorkSummarySelect1 As IDataReader
	Private cmaWorkSummarySelect2 As ReadWriteCommand
	Private aWorkSummarySelect2 As IDataReader
	Private cmaWorkSummarySelect3 As ReadWriteCommand
	Private aWorkSummarySelect3 As IDataReader
	''' <summary>
	''' Command and reader shared by all scans. They stay open from the Scan method through
	''' LoadDataAworksummary until ScanEndAworksummary closes them.
	''' </summary>
	Private cmaWorkSummarySelect6 As ReadWriteCommand
	Private aWorkSummarySelect6 As IDataReader
	''' <summary>
	''' Statement type of the current step. It gates the concurrency check and is passed to both
	''' update events.
	''' </summary>
	Private Gx_mode As System.Data.StatementType
	''' <summary>
	''' Column order here fixes the ordinals 0 to 8 read in ScanLoadAworksummary. Reordering it, or
	''' inserting a column, shifts every read.
	''' </summary>
	Private ReadOnly m_SelectString43 As String = "TM1.[WorkSummaryID], TM1.[WorkSummaryCharge], TM1.[WorkSummaryQuantity], TM1.[WorkSummaryQuotedUnit], TM1.[WorkSummaryVariance], TM1.[WorkSummaryTotal], TM1.[WorkSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID]"
	''' <summary>
	''' Resets all per-call fields so that state left from a previous operation on this instance
	''' does not leak into the next one, then settles which transaction to use.
	''' </summary>
	Private Sub Initialize()
		' Shared resource manager holding the exception message templates.
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		' Looks up table display names in the "Tables" resources of the executing assembly.
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		' No record found yet; the scans and LoadDataAworksummary set this.
		Me.RcdFound43 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		' Placeholder objects until ReadRowAworksummary captures the real starting values.
		Me.m__WorkSummaryChargeOriginal = New Object
		Me.m__WorkSummaryQuantityOriginal = New Object
		Me.m__WorkSummaryQuotedUnitOriginal = New Object
		Me.m__WorkSummaryVarianceOriginal = New Object
		Me.m__WorkSummaryTotalOriginal = New Object
		Me.m__WorkSummaryVarianceTotalOriginal = New Object
		Me.m__JobIDOriginal = New Object
		Me.m__ChargeTypeIDOriginal = New Object
		Me._Condition = False
		Me.IsModified = 0
		Me.m_WhereString = ""
		' A transaction set by the caller takes precedence. Otherwise the one stored in this
		' thread's named data slot is used, read again on each call. An empty slot leaves
		' Transaction as Nothing.
		If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub
	#Region "Events"


	''' <summary>
	''' Represents the method that will handle an Update event.
	''' </summary>
	Public Delegate Sub aWorkSummaryUpdateEventHandler(ByVal sender As Object, ByVal e As aWorkSummaryEventArgs)

	''' <summary>
	''' Provides data for the Update event.
	''' </summary>
	Public Class aWorkSummaryEventArgs
		Inherits System.EventArgs
		''' <summary>
		''' The statement type is fixed at construction; only Row can be changed by handlers.
		''' </summary>
		Private m_statementType As StatementType
		Private m_dataRow As aWorkSummaryDataSet.aWorkSummaryRow

		''' <summary>
		''' Passes the working row itself, not a copy, so handlers see and can change the same row
		''' object the adapter writes from.
		''' </summary>
		Public Sub New(ByVal row As aWorkSummaryDataSet.aWorkSummaryRow, ByVal statementType As StatementType)
			MyBase.New
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		''' <summary>
		''' Settable, so a handler can swap in a different row object on the event args; the adapter
		''' keeps its own field.
		''' </summary>
		Public Property Row() As aWorkSummaryDataSet.aWorkSummaryRow
			Get
				Return m_dataRow
			End Get
			Set
				m_dataRow = Value
			End Set
		End Property
	End Class
	#End Region

	''' <summary>
	''' Thrown by the keyed Fill when no record has the requested WorkSummaryID.
	''' </summary>
	<Serializable()> Public Class aWorkSummaryNotFoundException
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
		''' The protected serialization constructor lets the exception be rebuilt after it crosses a
		''' serialization boundary.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	''' <summary>
	''' Thrown when a written row's JobID has no matching aJobs record.
	''' </summary>
	<Serializable()> Public Class aJobsForeignKeyNotFoundException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	''' <summary>
	''' Thrown when a written row's ChargeTypeID has no matching aChargeType record.
	''' </summary>
	<Serializable()> Public Class aChargeTypeForeignKeyNotFoundException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	''' <summary>
	''' Thrown when a foreign-key error occurred but both aJobs and aChargeType parents exist.
	''' </summary>
	<Serializable()> Public Class ForeignKeyNotFoundException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	''' <summary>
	''' Thrown when the UPDLOCK re-read reports that the record is locked by another transaction.
	''' </summary>
	<Serializable()> Public Class aWorkSummaryDataLockedException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	''' <summary>
	''' Thrown when the stored record is missing or differs from the values captured before an
	''' update or delete.
	''' </summary>
	<Serializable()> Public Class aWorkSummaryDataChangedException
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class

#End Region
	''' <summary>
	''' 1 once a scan step has loaded a row, 0 otherwise; FillByWorkSummaryID turns it into its
	''' Boolean result.
	''' </summary>
	Private RcdFound43 As Int16
	''' <summary>
	''' Reset to 0 by Initialize and EndLevelAworksummary.
	''' </summary>
	Private IsModified As Int16
	''' <summary>
	''' Last count read by one of the count queries.
	''' </summary>
	Private recordCount As System.Int32
	''' <summary>
	''' Holds Gx_mode while it is changed briefly, so it can be put back.
	''' </summary>
	Private sMode43 As System.Data.StatementType
	''' <summary>
	''' SELECT text built by the last Scan method and passed to GetCommand.
	''' </summary>
	Private scmdbuf As String
	''' <summary>
	''' WHERE clause of the last scan; empty for the whole-table scan.
	''' </summary>
	Private m_WhereString As String
#Region "Generated code"
	#Region "Member variables"
	''' <summary>
	''' Starting value of the column, captured by ReadRowAworksummary from the Original version, or
	''' from the current one for Added rows, and compared by CheckOptimisticConcurrencyAworksummary;
	''' the fields below do the same for their columns.
	''' </summary>
	Private m__WorkSummaryChargeOriginal As Object
	Private m__WorkSummaryQuantityOriginal As Object
	Private m__WorkSummaryQuotedUnitOriginal As Object
	Private m__WorkSummaryVarianceOriginal As Object
	Private m__WorkSummaryTotalOriginal As Object
	Private m__WorkSummaryVarianceTotalOriginal As Object
	Private m__JobIDOriginal As Object
	Private m__ChargeTypeIDOriginal As Object
	#End Region

	''' <summary>
	''' True when the current row was Deleted; it sends Update to the Delete branch.
	''' </summary>
	Private _Gxremove As Boolean
	''' <summary>
	''' Carries the first half of the concurrency comparison into the second If.
	''' </summary>
	Private _Condition As Boolean
#End Region
End Class
