' Loads rows of the aWeldTests table from SQL Server into a typed aWeldTestsDataSet and writes
' changed rows back, through IDataAdapter and a typed interface. Each public operation follows the
' same sequence. InitializeMembers builds a fresh DataStore and resets state, a connection is
' taken under the current transaction, the work runs through the shared field rowaWeldTests and
' shared reader fields, and Cleanup disposes the DataStore. Reads build a SELECT, plain or paged
' with TOP or ROW_NUMBER, then copy each reader record into rowaWeldTests and add it to the table.
' Update walks the changed rows inside one database transaction, checks each for concurrent
' changes, sends an insert, update or delete, and raises Updating before and Updated after each
' statement.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class aWeldTestsDataAdapter
	Implements IDataAdapter, IaWeldTestsDataAdapter

	' Declare DataSet for Adapter's Access
	Private aWeldTestsSet As aWeldTestsDataSet
	''' <summary>
	''' Passed to GetReadWriteConnection on every call; Nothing means no transaction was set and
	''' none was found in the thread slot.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread's named data slot rather than from the
	''' Transaction setter, so Initialize reads the slot again on the next call.
	''' </summary>
	Private m_TransactionFromSlot As Boolean

	' Declare Dataset's Row
	Private rowaWeldTests As aWeldTestsDataSet.aWeldTestsRow

	''' <summary>
	''' Created lazily by GetFillParameters; Fill(aWeldTestsDataSet) reads the Value of its first
	''' parameter to choose between a single-key load and a full load.
	''' </summary>
	Private fillDataParameters As DbParameter()

#Region "Fill Overloads"

	''' <summary>
	''' Adds no schema: it ignores schemaType and returns the tables the given DataSet already
	''' holds, copied into a new array.
	''' </summary>
	Public Overridable Overloads Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables

	End Function

	''' <summary>
	''' Reads the WeldTestID column, converts it to Long and defers to the single-key Fill, so the
	''' record must contain that column with a value that converts to Long.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As aWeldTestsDataSet, ByVal dataRecord As IDataRecord) As Integer

		Return Fill(dataSet, CType(dataRecord("WeldTestID"), Long))

	End Function
	Public Overridable Overloads Function Fill(ByVal dataSet As aWeldTestsDataSet, ByVal dataRecord As DataRow) As Integer

		Return Fill(dataSet, CType(dataRecord("WeldTestID"), Long))

	End Function

	''' <summary>
	''' Returns 0 on success rather than a row count; a missing key is reported by throwing
	''' aWeldTestsNotFoundException, using the localized "inex" message with the table's name.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As aWeldTestsDataSet, ByVal weldTestID As Long) As Integer Implements IaWeldTestsDataAdapter.Fill

		If (Not FillByWeldTestID(dataSet, weldTestID)) Then
			Throw New aWeldTestsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, _
				resourceManager.GetString("inex"), resourceManagerTables.GetString("aWeldTests")))
		End If
		Return 0
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As aWeldTestsDataSet) As Integer Implements IaWeldTestsDataAdapter.Fill
		' Once GetFillParameters has been called and its first parameter has a Value, this
		' overload loads only the record whose WeldTestID is in it, taken through its text
		' form. Until then it loads every record.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			' Parsing the text form means that a Long 42 and a string "42" both load WeldTestID
			' 42; text that is not an integer throws FormatException.
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Try
				' InitializeMembers must run before aWeldTestsSet is assigned, because it replaces
				' that field with a new empty set.
				InitializeMembers()

				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
				aWeldTestsSet = dataSet
				' startRow 0 with maxRows -1 takes the unpaged branch of the SELECT, so every row
				' is loaded.
				LoadChildAweldtests(0, -1)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If
		Return 0
	End Function

	''' <summary>
	''' Returns True when at least one row was loaded, judged from RcdFound64 as LoadDataAweldtests
	''' leaves it.
	''' </summary>
	Public Overridable Function FillByWeldTestID(ByVal dataSet As aWeldTestsDataSet, ByVal weldTestID As Long) As Boolean Implements IaWeldTestsDataAdapter.FillByWeldTestID

		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		aWeldTestsSet = dataSet

		' This row first only carries the key that ScanByWeldTestID binds to @WeldTestID; if a
		' record is found, the scan fills the row with it and adds it to the table.
		rowaWeldTests = aWeldTestsSet.aWeldTests.NewaWeldTestsRow()

		rowaWeldTests.WeldTestID = weldTestID


		Try
			LoadByWeldTestID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return RcdFound64 <> 0
	End Function
	''' <summary>
	''' Loads every aWeldTests row with the given WeldID, ordered by WeldTestID, and returns 0
	''' whatever the number of rows.
	''' </summary>
	Public Overridable Function FillByWeldID(ByVal dataSet As aWeldTestsDataSet, ByVal weldID As Long) As Integer Implements IaWeldTestsDataAdapter.FillByWeldID
		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		aWeldTestsSet = dataSet

		rowaWeldTests = aWeldTestsSet.aWeldTests.NewaWeldTestsRow()

		rowaWeldTests.WeldID = weldID

		Try
			LoadByWeldID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Works like FillByWeldID but skips startRow matching rows and keeps at most maxRows;
	''' ScanByWeldID chooses the SQL.
	''' </summary>
	Public Overridable Function FillPageByWeldID(ByVal dataSet As aWeldTestsDataSet, ByVal weldID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaWeldTestsDataAdapter.FillPageByWeldID
		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		aWeldTestsSet = dataSet

		rowaWeldTests = aWeldTestsSet.aWeldTests.NewaWeldTestsRow()

		rowaWeldTests.WeldID = weldID

		Try
			LoadByWeldID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Builds its own DataStore for the count and disposes it even when the query throws.
	''' </summary>
	Public Overridable Function GetRecordCountByWeldID(ByVal weldID As Long) As Integer Implements IaWeldTestsDataAdapter.GetRecordCountByWeldID

		Try
			InitializeMembers()
			Return GetInternalRecordCountByWeldID(weldID)
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCountByWeldID(ByVal weldID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' NOLOCK reads uncommitted data, so the count can include rows of transactions that are
		' not yet committed.
		cmaWeldTestsSelect1 = connDefault.GetCommand( _
		"SELECT COUNT(*) FROM [aWeldTests] WITH (NOLOCK) " & _
		"WHERE [WeldID] = @WeldID ", False)

		' Parameters are added only when the command has none, so a command that already carries
		' @WeldID is not given a second one.
		If cmaWeldTestsSelect1.IDbCommand.Parameters.Count = 0 Then
			cmaWeldTestsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		End If

		cmaWeldTestsSelect1.SetParameter(0, weldID)

		aWeldTestsSelect1 = cmaWeldTestsSelect1.FetchData()

		If aWeldTestsSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = aWeldTestsSelect1.GetInt32(0)

		End If
		aWeldTestsSelect1.Close()

		Return recordCount

	End Function

	''' <summary>
	''' When the argument is not an aWeldTestsDataSet, a new typed set is filled and then merged
	''' into the caller's DataSet, so the caller receives the aWeldTests table under DataSet.Merge
	''' rules.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaWeldTestsDataAdapter.Fill

		aWeldTestsSet = TryCast(dataSet, aWeldTestsDataSet)

		If Not aWeldTestsSet Is Nothing Then
			Return Fill(aWeldTestsSet)

		Else

			aWeldTestsSet = New aWeldTestsDataSet()

			Fill(aWeldTestsSet)

			dataSet.Merge(aWeldTestsSet)

		End If

		Return 0

	End Function

	''' <summary>
	''' startRow is zero-based: for example, startRow 20 with maxRows 10 loads the 21st to 30th rows
	''' in WeldTestID order.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As aWeldTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaWeldTestsDataAdapter.FillPage
		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		aWeldTestsSet = dataSet

		Try
			LoadChildAweldtests(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	Public Overridable Function GetRecordCount() As Integer Implements IaWeldTestsDataAdapter.GetRecordCount

		Try
			InitializeMembers()

			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaWeldTestsSelect2 = connDefault.GetCommand( _
		"SELECT COUNT(*) FROM [aWeldTests] WITH (NOLOCK) ", False)

		aWeldTestsSelect2 = cmaWeldTestsSelect2.FetchData()

		If aWeldTestsSelect2.IsDBNull(0) Then
			recordCount = 0

		Else

			recordCount = aWeldTestsSelect2.GetInt32(0)

		End If

		aWeldTestsSelect2.Close()
		Return recordCount

	End Function

	''' <summary>
	''' The parameter is built once from the SqlClient provider factory, and the same array is
	''' returned on later calls, so a Value the caller sets on it is later seen by
	''' Fill(aWeldTestsDataSet).
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim WeldTestIDParam As DbParameter = factory.CreateParameter()
			WeldTestIDParam.ParameterName = "WeldTestID"
			WeldTestIDParam.DbType = DbType.Int64

			fillDataParameters = New DbParameter() {WeldTestIDParam}

		End If

		Return fillDataParameters

	End Function
#End Region

#Region "Transaction"

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' An explicitly set transaction stops Initialize from re-reading the thread slot, so
			' this value is kept across calls.
			m_TransactionFromSlot = False
		End Set
	End Property
#End Region

#Region "Missing Mapping"

	''' <summary>
	''' Fixed at Passthrough; assignments are ignored.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Fixed at Ignore; assignments are ignored.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Returns a new empty collection on each read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim tableMapping As New DataTableMappingCollection()

			Return tableMapping

		End Get
	End Property

#End Region

#Region "Update"
	''' <summary>
	''' Each row changed since the last AcceptChanges is handled in table order: Added rows are
	''' inserted, Deleted rows are deleted and other changed rows are updated. A Nothing DataSet
	''' raises ArgumentException after Cleanup.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaWeldTestsDataAdapter.Update
		InitializeMembers()

		aWeldTestsSet = CType(dataSet, aWeldTestsDataSet)
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		If Not aWeldTestsSet Is Nothing Then

			Try
				' All statements of this call share one database transaction, so a failure on any
				' row also rolls back the rows already written.
				connDefault.BeginTransaction()
				For Each rowaWeldTests In aWeldTestsSet.aWeldTests
					If (Helpers.IsRowChanged(rowaWeldTests)) Then
						' This must run before the branch: it sets Gx_mode, captures the original
						' values for the concurrency check and sets _Gxremove.
						ReadRowAweldtests()
						If rowaWeldTests.RowState = DataRowState.Added Then
							InsertAweldtests()
						Else
							If _Gxremove Then
								Delete()
							Else
								UpdateAweldtests()
							End If
						End If
					End If
				Next
				' AcceptChanges runs after Commit. If Commit throws, the rollback runs and the
				' rows keep their pending states.
				connDefault.Commit()
				dataSet.AcceptChanges()
			Catch ex As Exception
				connDefault.Rollback()
				Throw ex
			Finally
				Cleanup()
			End Try

		Else
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0

	End Function

#End Region

#Region "LoadRow"
	''' <summary>
	''' Adds the filled cursor row to the table; LoadDataAweldtests calls it once for each fetched
	''' record.
	''' </summary>
	Private Sub LoadRowAweldtests()
		AddRowAweldtests()

	End Sub
#End Region
#Region "Read"

	Private Sub ReadRowAweldtests()

		Gx_mode = Mode.FromRowState(rowaWeldTests.RowState)

		' Added rows have no Original version, so their current values stand in as the originals.
		If rowaWeldTests.RowState <> DataRowState.Added Then
			m__WeldTestTestIDOriginal = rowaWeldTests("WeldTestTestID", DataRowVersion.Original)
			m__WeldIDOriginal = rowaWeldTests("WeldID", DataRowVersion.Original)

		Else
			m__WeldTestTestIDOriginal = rowaWeldTests("WeldTestTestID")
			m__WeldIDOriginal = rowaWeldTests("WeldID")

		End If

		_Gxremove = rowaWeldTests.RowState = DataRowState.Deleted
		If _Gxremove Then
			' A deleted row's current values cannot be read, so the work continues on a copy built
			' from its original values, and later steps read WeldTestID from that copy.
			rowaWeldTests = CType(DataSetUtil.CloneOriginalDataRow(rowaWeldTests), aWeldTestsDataSet.aWeldTestsRow)
		End If

	End Sub
#End Region

#Region "Check Extended Table"

	''' <summary>
	''' Runs only after a statement reported a foreign-key error, and it throws in both branches:
	''' aWeldsForeignKeyNotFoundException when the WeldID is absent from aWelds, otherwise the
	''' generic ForeignKeyNotFoundException with the "refinterror" message.
	''' </summary>
	Private Sub CheckIntegrityErrorsAweldtests()

		Dim aWeldsCheck As ReadWriteCommand = connDefault.GetCommand( _
			"SELECT [WeldID] FROM [aWelds] WITH (NOLOCK) WHERE [WeldID] = @WeldID ", False)

		If aWeldsCheck.IDbCommand.Parameters.Count = 0 Then
			aWeldsCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		End If
		aWeldsCheck.SetParameter(0, rowaWeldTests("WeldID"))
		Dim dR As IDataReader = aWeldsCheck.FetchData()

		If Not aWeldsCheck.HasMoreRows Then
			dR.Close()

			Throw New aWeldsForeignKeyNotFoundException( _
				String.Format(System.Globalization.CultureInfo.InvariantCulture, _
				resourceManager.GetString("inex"), resourceManagerTables.GetString("aWelds")))
		End If
		dR.Close()
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	''' <summary>
	''' Reads one row by WeldTestID into rowaWeldTests and sets RcdFound64 to 1 or 0; Gx_mode ends
	''' as it started.
	''' </summary>
	Private Sub GetByPrimaryKey()

		Dim pkcmaWeldTestsSelect As ReadWriteCommand = connDefault.GetCommand( _
		"SELECT [WeldTestID], [WeldTestTestID], [WeldID] FROM [aWeldTests] WITH (NOLOCK) WHERE [WeldTestID] = @WeldTestID ", False)

		If pkcmaWeldTestsSelect.IDbCommand.Parameters.Count = 0 Then
			pkcmaWeldTestsSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTestID", DbType.Int64))
		End If
		pkcmaWeldTestsSelect.SetParameter(0, rowaWeldTests("WeldTestID"))
		Dim pkaWeldTestsSelect As IDataReader = pkcmaWeldTestsSelect.FetchData()

		If pkcmaWeldTestsSelect.HasMoreRows Then
			RcdFound64 = 1
			rowaWeldTests("WeldTestID") = dsDefault.Db.GetInt64(pkaWeldTestsSelect, 0)

			rowaWeldTests("WeldTestTestID") = dsDefault.Db.GetInt64(pkaWeldTestsSelect, 1)

			rowaWeldTests("WeldID") = dsDefault.Db.GetInt64(pkaWeldTestsSelect, 2)

			sMode64 = Gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode64
		Else
			RcdFound64 = 0
		End If
		pkaWeldTestsSelect.Close()
	End Sub

	''' <summary>
	''' For modes other than Insert, this re-reads the stored row under UPDLOCK, which holds an
	''' update lock on it for the rest of the transaction. It then compares WeldTestTestID and
	''' WeldID with the values captured by ReadRowAweldtests. For example, if the row was loaded
	''' with WeldID 7 and another user changed it to 8, the comparison fails and
	''' aWeldTestsDataChangedException is thrown; a row that has vanished fails the same way.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyAweldtests()
		If Gx_mode <> StatementType.Insert Then
			Dim readcmaWeldTestsSelect As ReadWriteCommand = connDefault.GetCommand( _
		"SELECT [WeldTestID], [WeldTestTestID], [WeldID] FROM [aWeldTests] WITH (UPDLOCK) WHERE [WeldTestID] = @WeldTestID ", False)

			If readcmaWeldTestsSelect.IDbCommand.Parameters.Count = 0 Then
				readcmaWeldTestsSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTestID", DbType.Int64))
			End If
			readcmaWeldTestsSelect.SetParameter(0, rowaWeldTests("WeldTestID"))
			Dim readaWeldTestsSelect As IDataReader = readcmaWeldTestsSelect.FetchData()

			' Locked is checked before the values, so a lock conflict is reported as
			' aWeldTestsDataLockedException rather than as a change.
			If readcmaWeldTestsSelect.Locked Then
				readaWeldTestsSelect.Close()
				Throw New aWeldTestsDataLockedException( _
				String.Format(System.Globalization.CultureInfo.InvariantCulture, _
				resourceManager.GetString("lock"), resourceManagerTables.GetString("aWeldTests")))
			End If

			If Not (readcmaWeldTestsSelect.HasMoreRows AndAlso m__WeldTestTestIDOriginal.Equals(dsDefault.Db.GetInt64(readaWeldTestsSelect, 1)) AndAlso m__WeldIDOriginal.Equals(dsDefault.Db.GetInt64(readaWeldTestsSelect, 2))) Then
				readaWeldTestsSelect.Close()
				Throw New aWeldTestsDataChangedException( _
					String.Format(System.Globalization.CultureInfo.InvariantCulture, _
					resourceManager.GetString("waschg"), resourceManagerTables.GetString("aWeldTests")))
			End If
			readaWeldTestsSelect.Close()
		End If
	End Sub
#End Region

#Region "Insert"


	''' <summary>
	''' The concurrency check skips its read only when Gx_mode is Insert. The Updating event fires
	''' before the INSERT is sent, so a handler sees the row before the database does.
	''' </summary>
	Private Sub InsertAweldtests()

		CheckOptimisticConcurrencyAweldtests()
		AfterConfirmAweldtests()

		Dim cmaWeldTestsInsert As ReadWriteCommand = connDefault.GetCommand( _
			"INSERT INTO [aWeldTests] ([WeldTestTestID], [WeldID]) VALUES (@WeldTestTestID, @WeldID); SELECT SCOPE_IDENTITY()", False)

		If cmaWeldTestsInsert.IDbCommand.Parameters.Count = 0 Then
			cmaWeldTestsInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTestTestID", DbType.Int64))
			cmaWeldTestsInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		End If
		' ForeignKeyError and DupKey, tested below after FetchData, are the outcomes these bits
		' cover.
		cmaWeldTestsInsert.ErrorMask = cmaWeldTestsInsert.ErrorMask Or ErrorMask.ForeignKeyNotFound
		cmaWeldTestsInsert.ErrorMask = cmaWeldTestsInsert.ErrorMask Or ErrorMask.PrimaryDuplication

		cmaWeldTestsInsert.SetParameter(0, rowaWeldTests("WeldTestTestID"))
		cmaWeldTestsInsert.SetParameter(1, rowaWeldTests("WeldID"))


		Dim aWeldTestsReader As IDataReader = cmaWeldTestsInsert.FetchData()
		If Not (cmaWeldTestsInsert.ForeignKeyError OrElse cmaWeldTestsInsert.DupKey) Then
			' SCOPE_IDENTITY() comes back as a decimal, so a new identity such as 57D is converted
			' to Long 57 and written to the row's WeldTestID.
			rowaWeldTests.WeldTestID = Convert.ToInt64(aWeldTestsReader.GetDecimal(0))
			aWeldTestsReader.Close()
		End If
		If cmaWeldTestsInsert.DupKey Then
			aWeldTestsReader.Close()
			Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, _
				"Duplicate key in {0}.", resourceManagerTables.GetString("aWeldTests")))
		End If
		' CheckIntegrityErrorsAweldtests always throws, so the Updated event is not raised for an
		' insert that failed on a foreign key.
		If cmaWeldTestsInsert.ForeignKeyError Then
			CheckIntegrityErrorsAweldtests()
		End If

		OnaWeldTestsUpdated(New aWeldTestsEventArgs(rowaWeldTests, StatementType.Insert))
		EndLevelAweldtests()

	End Sub
#End Region
#Region "Update"

	''' <summary>
	''' Every column is sent, not only the changed ones, keyed by WeldTestID; the concurrency check
	''' beforehand is what detects a row changed by someone else.
	''' </summary>
	Private Sub UpdateAweldtests()

		CheckOptimisticConcurrencyAweldtests()
		AfterConfirmAweldtests()
		Dim cmaWeldTestsUpdate As ReadWriteCommand = connDefault.GetCommand( _
		"UPDATE [aWeldTests] SET [WeldTestTestID]=@WeldTestTestID, [WeldID]=@WeldID  WHERE [WeldTestID] = @WeldTestID", False)

		If cmaWeldTestsUpdate.IDbCommand.Parameters.Count = 0 Then
			cmaWeldTestsUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTestTestID", DbType.Int64))
			cmaWeldTestsUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
			cmaWeldTestsUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTestID", DbType.Int64))
		End If
		cmaWeldTestsUpdate.ErrorMask = cmaWeldTestsUpdate.ErrorMask Or ErrorMask.ForeignKeyNotFound
		cmaWeldTestsUpdate.SetParameter(0, rowaWeldTests("WeldTestTestID"))
		cmaWeldTestsUpdate.SetParameter(1, rowaWeldTests("WeldID"))
		cmaWeldTestsUpdate.SetParameter(2, rowaWeldTests("WeldTestID"))
		cmaWeldTestsUpdate.ExecuteStmt()

		If cmaWeldTestsUpdate.ForeignKeyError Then
			CheckIntegrityErrorsAweldtests()
		End If

		OnaWeldTestsUpdated(New aWeldTestsEventArgs(rowaWeldTests, StatementType.Update))
		EndLevelAweldtests()
	End Sub

#End Region
#Region "Delete"
	Private Sub Delete()

		' Gx_mode is set to Delete first so that the concurrency check below runs and the Updating
		' event reports a delete.
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyAweldtests()
		AfterConfirmAweldtests()
		Dim cmaWeldTestsDelete As ReadWriteCommand = connDefault.GetCommand( _
			"DELETE FROM [aWeldTests]  WHERE [WeldTestID] = @WeldTestID", False)

		If cmaWeldTestsDelete.IDbCommand.Parameters.Count = 0 Then
			cmaWeldTestsDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTestID", DbType.Int64))
		End If
		cmaWeldTestsDelete.ErrorMask = cmaWeldTestsDelete.ErrorMask Or ErrorMask.ForeignKeyNotFound
		cmaWeldTestsDelete.SetParameter(0, rowaWeldTests("WeldTestID"))
		cmaWeldTestsDelete.ExecuteStmt()
		' A foreign-key failure on delete is raised as InvalidDeleteException, without a lookup of
		' which row refers to this one.
		If cmaWeldTestsDelete.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()


		OnaWeldTestsUpdated(New aWeldTestsEventArgs(rowaWeldTests, StatementType.Delete))
		' The working row is marked deleted only after the database delete and the Updated event
		' have succeeded.
		rowaWeldTests.Delete()
		sMode64 = Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelAweldtests()
		Gx_mode = sMode64

	End Sub

#End Region
#Region "EndLevel"

	''' <summary>
	''' Only resets IsModified; it is called at the end of each write.
	''' </summary>
	Private Sub EndLevelAweldtests()
		IsModified = 0
	End Sub
#End Region
#Region "Used Access Methods"

	''' <summary>
	''' Builds one of three SELECTs. When maxRows is below 0, all matching rows are loaded. When
	''' startRow is 0, TOP maxRows is used. Otherwise ROW_NUMBER over WeldTestID keeps rows
	''' startRow+1 to startRow+maxRows; for example, startRow 10 with maxRows 5 keeps rows 11 to 15.
	''' Only integers are concatenated into the text, and the key is bound as a parameter.
	''' </summary>
	Private Sub ScanByWeldTestID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[WeldTestID] = @WeldTestID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString64 & _
							"  FROM [aWeldTests] TM1 WITH (NOLOCK)" & m_WhereString & _
							" ORDER BY TM1.[WeldTestID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString64 & _
					", ROW_NUMBER() OVER " & _
					" ( " & _
					" ORDER BY TM1.[WeldTestID] " & _
					") AS DK_PAGENUM " & _
					"  FROM [aWeldTests] TM1 WITH (NOLOCK) " & m_WhereString & _
					" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & _
					(startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else


			scmdbuf = "SELECT " & m_SelectString64 & " FROM [aWeldTests] TM1 WITH (NOLOCK)" & _
						m_WhereString & _
						" ORDER BY TM1.[WeldTestID] "


		End If

		cmaWeldTestsSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmaWeldTestsSelect5.IDbCommand.Parameters.Count = 0 Then
			cmaWeldTestsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTestID", DbType.Int64))
		End If
		' The key comes from the carrier row that FillByWeldTestID created.
		cmaWeldTestsSelect5.SetParameter(0, rowaWeldTests("WeldTestID"))
		aWeldTestsSelect5 = cmaWeldTestsSelect5.FetchData()

		RcdFound64 = 0

		ScanLoadAweldtests()
		LoadDataAweldtests(maxRows)
	End Sub
	''' <summary>
	''' Uses the same paging choices as ScanByWeldTestID, but filters on WeldID while still ordering
	''' by WeldTestID.
	''' </summary>
	Private Sub ScanByWeldID(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE TM1.[WeldID] = @WeldID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString64 & _
							"  FROM [aWeldTests] TM1 WITH (NOLOCK)" & m_WhereString & _
							" ORDER BY TM1.[WeldTestID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString64 & _
					", ROW_NUMBER() OVER " & _
					" ( " & _
					" ORDER BY TM1.[WeldTestID] " & _
					") AS DK_PAGENUM " & _
					"  FROM [aWeldTests] TM1 WITH (NOLOCK) " & m_WhereString & _
					" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & _
					(startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else


			scmdbuf = "SELECT " & m_SelectString64 & " FROM [aWeldTests] TM1 WITH (NOLOCK)" & _
						m_WhereString & _
						" ORDER BY TM1.[WeldTestID] "


		End If

		cmaWeldTestsSelect5 = connDefault.GetCommand(scmdbuf, False)
		If cmaWeldTestsSelect5.IDbCommand.Parameters.Count = 0 Then
			cmaWeldTestsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		End If
		cmaWeldTestsSelect5.SetParameter(0, rowaWeldTests("WeldID"))
		aWeldTestsSelect5 = cmaWeldTestsSelect5.FetchData()

		RcdFound64 = 0

		ScanLoadAweldtests()
		LoadDataAweldtests(maxRows)
	End Sub


	''' <summary>
	''' The unfiltered form used by Fill and FillPage; m_WhereString is emptied so the shared SQL
	''' templates carry no WHERE clause, and the command needs no parameter.
	''' </summary>
	Private Sub ScanStartAweldtests(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString64 & _
							"  FROM [aWeldTests] TM1 WITH (NOLOCK)" & m_WhereString & _
							" ORDER BY TM1.[WeldTestID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString64 & _
					", ROW_NUMBER() OVER " & _
					" ( " & _
					" ORDER BY TM1.[WeldTestID] " & _
					") AS DK_PAGENUM " & _
					"  FROM [aWeldTests] TM1 WITH (NOLOCK) " & m_WhereString & _
					" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & _
					(startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else


			scmdbuf = "SELECT " & m_SelectString64 & " FROM [aWeldTests] TM1 WITH (NOLOCK)" & _
						m_WhereString & _
						" ORDER BY TM1.[WeldTestID] "


		End If

		cmaWeldTestsSelect5 = connDefault.GetCommand(scmdbuf, False)
		aWeldTestsSelect5 = cmaWeldTestsSelect5.FetchData()

		RcdFound64 = 0

		ScanLoadAweldtests()
		LoadDataAweldtests(maxRows)
	End Sub

	''' <summary>
	''' Advances the shared reader and stores the result in HasMoreRows, which ScanLoadAweldtests
	''' reads to decide whether a record was found.
	''' </summary>
	Private Sub ScanNextAweldtests()
		cmaWeldTestsSelect5.HasMoreRows = aWeldTestsSelect5.Read()
		RcdFound64 = 0
		ScanLoadAweldtests()
	End Sub

	''' <summary>
	''' Copies the reader's current record into rowaWeldTests by ordinal, which relies on
	''' m_SelectString64 listing WeldTestID, WeldTestTestID and WeldID in that order. With no
	''' record, RcdFound64 keeps the 0 set by the caller and the row is left unchanged.
	''' </summary>
	Private Sub ScanLoadAweldtests()
		Gx_mode = StatementType.Select
		If cmaWeldTestsSelect5.HasMoreRows Then
			RcdFound64 = 1
			rowaWeldTests("WeldTestID") = dsDefault.Db.GetInt64(aWeldTestsSelect5, 0)

			rowaWeldTests("WeldTestTestID") = dsDefault.Db.GetInt64(aWeldTestsSelect5, 1)

			rowaWeldTests("WeldID") = dsDefault.Db.GetInt64(aWeldTestsSelect5, 2)

		End If
	End Sub

	Private Sub ScanEndAweldtests()
		aWeldTestsSelect5.Close()
	End Sub

	''' <summary>
	''' Raises Updating with the current Gx_mode before each INSERT, UPDATE or DELETE is sent.
	''' </summary>
	Private Sub AfterConfirmAweldtests()
		OnaWeldTestsUpdating(New aWeldTestsEventArgs(rowaWeldTests, Gx_mode))
	End Sub

	Private Sub CreateNewRowAweldtests()
		rowaWeldTests = aWeldTestsSet.aWeldTests.NewaWeldTestsRow()
	End Sub

#End Region
#Region "LoadChild"

	''' <summary>
	''' BeginLoadData suspends notifications, index upkeep and constraint checks while the rows are
	''' added; EnforceConstraints is saved before and restored after.
	''' </summary>
	Private Sub LoadChildAweldtests(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowAweldtests()

		Dim enforceConstraints As Boolean = aWeldTestsSet.EnforceConstraints
		aWeldTestsSet.aWeldTests.BeginLoadData()
		ScanStartAweldtests(startRow, maxRows)
		aWeldTestsSet.aWeldTests.EndLoadData()
		aWeldTestsSet.EnforceConstraints = enforceConstraints

	End Sub

#End Region

#Region "LoadData"

	''' <summary>
	''' Loops while a record is found and the counter differs from maxRows; the counter starts at 0
	''' and only rises, so maxRows -1 never stops it. For maxRows 3 with five matches, three rows
	''' are added. Each pass adds the filled row, creates a fresh one and reads the next record into
	''' it, so the last fresh row is never added. The reader is closed at the end, and rowaWeldTests
	''' is left on the table's last row.
	''' </summary>
	Private Sub LoadDataAweldtests(ByVal maxRows As Integer)
		Dim rcdCounter As Integer = 0

		If RcdFound64 <> 0 Then

			ScanLoadAweldtests()

			Do While (RcdFound64 <> 0) AndAlso rcdCounter <> maxRows

				rcdCounter = rcdCounter + 1

				LoadRowAweldtests()
				CreateNewRowAweldtests()

				ScanNextAweldtests()
			Loop
		End If
		' RcdFound64 can be 0 once the reader runs out, so it is set back to 1 whenever any row
		' was loaded, because FillByWeldTestID reads it.
		If rcdCounter > 0 Then
			RcdFound64 = 1
		End If
		ScanEndAweldtests()
		If aWeldTestsSet.aWeldTests.Count > 0 Then
			rowaWeldTests = aWeldTestsSet.aWeldTests.Item(aWeldTestsSet.aWeldTests.Count - 1)
		End If
	End Sub

#End Region


#Region "Load By Primary Key"

	''' <summary>
	''' Unlike LoadChildAweldtests, this creates no new row, because FillByWeldTestID has already
	''' made the carrier row holding the key.
	''' </summary>
	Private Sub LoadByWeldTestID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = aWeldTestsSet.EnforceConstraints
		aWeldTestsSet.aWeldTests.BeginLoadData()
		ScanByWeldTestID(startRow, maxRows)
		aWeldTestsSet.aWeldTests.EndLoadData()
		aWeldTestsSet.EnforceConstraints = enforceConstraints

		If aWeldTestsSet.aWeldTests.Count > 0 Then
			rowaWeldTests = aWeldTestsSet.aWeldTests.Item(aWeldTestsSet.aWeldTests.Count - 1)
		End If
	End Sub


	Private Sub LoadByWeldID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean = aWeldTestsSet.EnforceConstraints
		aWeldTestsSet.aWeldTests.BeginLoadData()
		ScanByWeldID(startRow, maxRows)
		aWeldTestsSet.aWeldTests.EndLoadData()
		aWeldTestsSet.EnforceConstraints = enforceConstraints

		If aWeldTestsSet.aWeldTests.Count > 0 Then
			rowaWeldTests = aWeldTestsSet.aWeldTests.Item(aWeldTestsSet.aWeldTests.Count - 1)
		End If
	End Sub

#End Region

	Private Sub AddRowAweldtests()
		aWeldTestsSet.aWeldTests.AddaWeldTestsRow(rowaWeldTests)
	End Sub

	'  Declare Dataset Rows level changed events

	Public Event aWeldTestsUpdated As aWeldTestsUpdateEventHandler
	''' <summary>
	''' Raised after each successful INSERT, UPDATE or DELETE, with the row and its statement type.
	''' </summary>
	Private Sub OnaWeldTestsUpdated(ByVal e As aWeldTestsEventArgs)
		If Not aWeldTestsUpdatedEvent Is Nothing Then
			RaiseEvent aWeldTestsUpdated(Me, e)
		End If
	End Sub

	Public Event aWeldTestsUpdating As aWeldTestsUpdateEventHandler
	Private Sub OnaWeldTestsUpdating(ByVal e As aWeldTestsEventArgs)
		If Not aWeldTestsUpdatingEvent Is Nothing Then
			RaiseEvent aWeldTestsUpdating(Me, e)
		End If
	End Sub

	''' <summary>
	''' Disposes the DataStore made by InitializeMembers; each public call builds its own, so the
	''' two must be paired within every call.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets per-call state; the original-value fields start as fresh Objects, which
	''' ReadRowAweldtests replaces before any comparison.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		RcdFound64 = 0
		scmdbuf = ""
		recordCount = 0
		_Gxremove = False
		m__WeldTestTestIDOriginal = New Object
		m__WeldIDOriginal = New Object
		IsModified = 0
		m_WhereString = ""

		' With no transaction set, one stored in the thread's named data slot is used, read again
		' on each call, so work done on the same thread joins that transaction.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData( _
			System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' This is set after the property assignment because the Transaction setter clears the
			' flag.
			m_TransactionFromSlot = True
		End If

	End Sub

	' Declare Class Level Variables

	Private RcdFound64 As Short
	Private IsModified As Short
	' Declare command objects

	Private recordCount As Integer

	Private cmaWeldTestsSelect1 As ReadWriteCommand
	Private aWeldTestsSelect1 As IDataReader

	Private cmaWeldTestsSelect2 As ReadWriteCommand
	Private aWeldTestsSelect2 As IDataReader

	Private scmdbuf As String

	''' <summary>
	''' Command and reader shared by every scan method, ScanNextAweldtests and ScanEndAweldtests, so
	''' only one scan can be open at a time.
	''' </summary>
	Private cmaWeldTestsSelect5 As ReadWriteCommand
	Private aWeldTestsSelect5 As IDataReader

	Private m_WhereString As String
	''' <summary>
	''' True while the current row is a deletion; ReadRowAweldtests sets it and Update reads it to
	''' route the row.
	''' </summary>
	Private _Gxremove As Boolean

	Dim dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection

	''' <summary>
	''' Statement kind of the current step: ReadRowAweldtests sets it from the row state, scans set
	''' it to Select and Delete sets it to Delete.
	''' </summary>
	Dim Gx_mode As StatementType
	Dim sMode64 As StatementType
	Dim m__WeldTestTestIDOriginal As Object
	Dim m__WeldIDOriginal As Object

	' Class Constructor
	Public Sub New()
		MyBase.New()
	End Sub

	' Initialize class instance
	Private Sub InitializeMembers()
		aWeldTestsSet = New aWeldTestsDataSet
		Initialize()

		' A new DataStore is built on every call, using the SQL Server 2005 handler, the
		' configured connection string and the same thread slot name that Initialize reads.
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

	End Sub

	''' <summary>
	''' Passed to Updating and Updated handlers; Row can be replaced, while the statement type is
	''' fixed at construction.
	''' </summary>
	Public Class aWeldTestsEventArgs
		Inherits EventArgs

		Public Sub New(ByVal row As aWeldTestsDataSet.aWeldTestsRow, ByVal statementType As StatementType)
			MyBase.New()
			m_dataRow = row
			m_statementType = statementType
		End Sub


		Private m_statementType As StatementType
		Private m_dataRow As aWeldTestsDataSet.aWeldTestsRow

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As aWeldTestsDataSet.aWeldTestsRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As aWeldTestsDataSet.aWeldTestsRow)
				m_dataRow = Value
			End Set
		End Property

	End Class


	''' <summary>
	''' The column order here fixes the ordinals 0, 1 and 2 read in ScanLoadAweldtests, including
	''' from the paged SELECT *, where DK_PAGENUM comes fourth.
	''' </summary>
	Private ReadOnly m_SelectString64 As String = "TM1.[WeldTestID], TM1.[WeldTestTestID], TM1.[WeldID]"

	''' <summary>
	''' Thrown by the single-key Fill when no row has the requested WeldTestID.
	''' </summary>
	<Serializable()> Public Class aWeldTestsNotFoundException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	' Standard Foreign Key Exception
	<Serializable()> Public Class aWeldsForeignKeyNotFoundException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	' Standard Foreign Key Exception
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	''' <summary>
	''' Thrown when the UPDLOCK read in the concurrency check reports the row as locked.
	''' </summary>
	<Serializable()> Public Class aWeldTestsDataLockedException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	''' <summary>
	''' Thrown when the stored row is gone, or when its values differ from those the DataSet loaded.
	''' </summary>
	<Serializable()> Public Class aWeldTestsDataChangedException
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

	End Class
	''' <summary>
	''' Signature shared by the Updating and Updated events.
	''' </summary>
	Public Delegate Sub aWeldTestsUpdateEventHandler(ByVal sender As Object, ByVal e As aWeldTestsEventArgs)

End Class
