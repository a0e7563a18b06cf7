' Loads and saves rows of the aJobTests table (JobTestID, JobTestPercentage, TestID, JobID)
' between SQL Server and a typed aJobTestsDataSet. Every public call first runs InitializeMembers
' and ends with Cleanup. InitializeMembers resets the shared scan state, picks up a transaction
' from the thread's named data slot when none was set explicitly, and builds a fresh DataStore.
' Cleanup disposes that store. Reads build a SELECT in one of the Scan methods and stream the
' results through ScanLoadAjobtests and LoadDataAjobtests into the shared rowaJobTests field,
' adding one table row per result. Update walks the changed rows inside one database transaction,
' checks each non-insert row against its stored original values under an update lock, issues
' INSERT, UPDATE or DELETE, and raises aJobTestsUpdating before and aJobTestsUpdated after each
' statement.
Option Strict Off

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Reflection
Imports System.Resources
Imports System.Globalization
Imports System.Runtime.Serialization

Imports Deklarit.Data

	
Public Class aJobTestsDataAdapter
	Inherits System.Object
	Implements System.Data.IDataAdapter	
	Implements RalroLix.IaJobTestsDataAdapter
	
	''' <summary>
	''' Typed set that every load and save works on. InitializeMembers creates a new one, and each
	''' public method then replaces it with the caller's set, so rows land directly in the caller's
	''' tables.
	''' </summary>
	Private aJobTestsSet As aJobTestsDataSet
	''' <summary>
	''' Transaction handed to GetReadWriteConnection. m_TransactionFromSlot records whether it came
	''' from the thread data slot, so Initialize refreshes it from the slot on each call unless a
	''' caller assigned it through the Transaction property.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean

	''' <summary>
	''' Shared working row. Scans write each result into it before it is added, the Fill methods use
	''' a detached instance to carry the filter key into the scan, and Update points it at the row
	''' being saved.
	''' </summary>
	Private rowaJobTests As aJobTestsDataSet.aJobTestsRow
	''' <summary>
	''' Created lazily by GetFillParameters; once its first entry has a Value,
	''' Fill(aJobTestsDataSet) loads only that JobTestID.
	''' </summary>
	Private fillDataParameters() As DbParameter

	''' <summary>
	''' Column list shared by every scan query. Readers pick columns by ordinal, so this order (0
	''' JobTestID, 1 JobTestPercentage, 2 TestID, 3 JobID) must match the GetInt64/GetDecimal calls
	''' in ScanLoadAjobtests.
	''' </summary>
	Private ReadOnly m_SelectString35 As String = "TM1.[JobTestID], TM1.[JobTestPercentage], TM1.[TestID], TM1.[JobID]"

	
	''' <summary>
	''' Set to 1 when the current reader position holds a row and 0 otherwise; LoadDataAjobtests
	''' loops on it and FillByJobTestID turns it into its Boolean result.
	''' </summary>
	Private RcdFound35 As Int16
	Private IsModified As Int16
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	
	''' <summary>
	''' True while Update is saving a row whose RowState is Deleted; ReadRowAjobtests sets it and
	''' Update uses it to choose Delete over UpdateAjobtests.
	''' </summary>
	Private _Gxremove As Boolean
	
	
	''' <summary>
	''' Recreated by every InitializeMembers call and disposed by Cleanup, so each instance lives
	''' for one public call only.
	''' </summary>
	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As ReadWriteConnection

	

	Private cmaJobTestsSelect1 As ReadWriteCommand
	Private aJobTestsSelect1 As IDataReader
	Private cmaJobTestsSelect2 As ReadWriteCommand
	Private aJobTestsSelect2 As IDataReader
	Private cmaJobTestsSelect3 As ReadWriteCommand
	Private aJobTestsSelect3 As IDataReader
	''' <summary>
	''' Command and reader shared by all row scans; ScanNextAjobtests advances this reader and
	''' ScanEndAjobtests closes it.
	''' </summary>
	Private cmaJobTestsSelect6 As ReadWriteCommand
	Private aJobTestsSelect6 As IDataReader
	
	
  	Private Gx_mode As System.Data.StatementType

	Private sMode35 As System.Data.StatementType

	
	''' <summary>
	''' Snapshot of the row's original column values, taken by ReadRowAjobtests and compared by
	''' CheckOptimisticConcurrencyAjobtests against the database before a change is written.
	''' </summary>
	Private m__JobTestPercentageOriginal As Object
	Private m__TestIDOriginal As Object
	Private m__JobIDOriginal As Object
	
	''' <summary>
	''' Payload for the aJobTestsUpdating and aJobTestsUpdated events: the row being saved and
	''' whether the statement is an insert, update or delete.
	''' </summary>
	Public Class aJobTestsEventArgs
		Inherits EventArgs
		
		Private m_statementType As StatementType
		Private m_dataRow As aJobTestsDataSet.aJobTestsRow
		
		Public Sub New(ByVal row As aJobTestsDataSet.aJobTestsRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As aJobTestsDataSet.aJobTestsRow
			Get
				Return Me.m_dataRow
			End Get
			Set(ByVal value As aJobTestsDataSet.aJobTestsRow)
				Me.m_dataRow = value
			End Set
		End Property

	End Class

	''' <summary>
	''' Thrown by Fill(dataSet, jobTestID) when no row has the requested JobTestID.
	''' </summary>
	<Serializable()> _
	Public Class aJobTestsNotFoundException
		Inherits Deklarit.DataNotFoundException

		Public Sub New()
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
	''' Thrown from CheckIntegrityErrorsAjobtests when a save reported a foreign key error and no
	''' aJobs row has the row's JobID.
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Thrown from CheckIntegrityErrorsAjobtests when a save reported a foreign key error and no
	''' aTests row has the row's TestID.
	''' </summary>
	<Serializable()> _
	Public Class aTestsForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

		Public Sub New()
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
	''' Thrown from CheckIntegrityErrorsAjobtests when a foreign key error was reported yet both
	''' parent rows are found.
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

		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Raised by the concurrency check when the target row is reported locked.
	''' </summary>
	<Serializable()> _
	Public Class aJobTestsDataLockedException
		Inherits Deklarit.DataLockedException

		Public Sub New()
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
	''' Raised by the concurrency check when the row is gone or any stored original value differs
	''' from the database.
	''' </summary>
	<Serializable()> _
	Public Class aJobTestsDataChangedException
		Inherits Deklarit.DataChangedException

		Public Sub New()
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

	Public Delegate Sub aJobTestsUpdateEventHandler(ByVal sender As Object, ByVal e As aJobTestsEventArgs)
	
	Public Sub New()
		MyBase.New()
	End Sub
	
	''' <summary>
	''' Order matters here. Initialize sets the resource managers and resolves the transaction
	''' before the DataStore is built. Every public method calls this before touching dsDefault,
	''' because Cleanup disposed it at the end of the previous call.
	''' </summary>
	Private Sub InitializeMembers()
		Me.aJobTestsSet = New aJobTestsDataSet

		Initialize()

		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", _
			Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

	End Sub

	''' <summary>
	''' Assigning here clears m_TransactionFromSlot, so Initialize keeps this transaction instead of
	''' reloading one from the thread data slot; assigning Nothing lets the slot be used again.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property


	''' <summary>
	''' The getter always reports Passthrough and the setter stores nothing; MissingSchemaAction
	''' below follows the same pattern and always reports Ignore.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return Data.MissingMappingAction.Passthrough
		End Get
		Set
		End Set
	End Property


	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return Data.MissingSchemaAction.Ignore
		End Get
		Set
		End Set
	End Property


	''' <summary>
	''' Returns a new, empty collection on each call, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim mappings As DataTableMappingCollection = New DataTableMappingCollection
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Reads no schema from the database. It returns the set's existing tables copied into an
	''' array; for example, a set with two tables gives a two-element array.
	''' </summary>
	Public Overridable Overloads Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim dt(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dt, 0)

		Return dt
	End Function


	''' <summary>
	''' Takes the key from the record's JobTestID column and fills by it. CLng throws if that column
	''' is DBNull or not numeric.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As aJobTestsDataSet, _
			ByVal dataRecord As IDataRecord) As Integer
		Return Fill(dataSet, CLng(dataRecord("JobTestID")))
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As aJobTestsDataSet, _
			ByVal dataRecord As DataRow) As Integer
		Return Fill(dataSet, CLng(dataRecord("JobTestID")))
	End Function

	
	Public Overridable Overloads Function Fill(ByVal dataSet As aJobTestsDataSet, _
			ByVal jobTestID As Int64) As Integer Implements IaJobTestsDataAdapter.Fill
		' FillByJobTestID runs InitializeMembers, which also sets resourceManager; the message
		' below relies on that call having run first.
		If Not FillByJobTestID(dataSet, jobTestID) Then
			Throw New aJobTestsDataAdapter.aJobTestsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobTests")))
		End If

		Return 0
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As aJobTestsDataSet) As Integer Implements IaJobTestsDataAdapter.Fill
		' Once the first parameter from GetFillParameters has a Value, Fill loads a single row by
		' it. That Value must parse as an Int64.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			' Full-table load: maxRows -1 makes LoadChildAjobtests read every row in JobTestID
			' order.
			Try
				InitializeMembers
				connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

				aJobTestsSet = dataSet
				

				LoadChildAjobtests(0, -1)
		
				dataSet.AcceptChanges()
			Finally
				
				Cleanup()
		
			End Try
		End If

		Return 0
	End Function

	
	''' <summary>
	''' Returns True when at least one row was loaded and False when none matched. The row built
	''' here is detached: ScanByJobTestID reads its JobTestID as the query parameter, then
	''' overwrites it with the first result, which LoadDataAjobtests adds to the table.
	''' </summary>
	Public Overridable Overloads Function FillByJobTestID(ByVal dataSet As aJobTestsDataSet, _
			ByVal jobTestID As Int64) As Boolean Implements IaJobTestsDataAdapter.FillByJobTestID
			
		InitializeMembers
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aJobTestsSet = dataSet
		rowaJobTests = aJobTestsSet.aJobTests.NewaJobTestsRow()
		rowaJobTests.JobTestID = jobTestID

		Try
			LoadByJobTestID(0, -1)
	
			dataSet.AcceptChanges()
		Finally
			
			Cleanup()
	
		End Try

		' LoadDataAjobtests leaves RcdFound35 at 1 when any row was added and at 0 otherwise.
		If RcdFound35 = 0 Then
			Return false
		End If

		Return true
	End Function

	
	''' <summary>
	''' Always returns 0, not the number of rows loaded.
	''' </summary>
	Public Overridable Overloads Function FillByTestID(ByVal dataSet As aJobTestsDataSet, _
			ByVal testID As Int64) As Integer Implements IaJobTestsDataAdapter.FillByTestID
			
		InitializeMembers
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aJobTestsSet = dataSet
		rowaJobTests = aJobTestsSet.aJobTests.NewaJobTestsRow()
		rowaJobTests.TestID = testID

		Try
			LoadByTestID(0, -1)
	
			dataSet.AcceptChanges()
		Finally
			
			Cleanup()
	
		End Try

		Return 0
	End Function

	''' <summary>
	''' startRow is zero-based and maxRows caps the page; ScanByTestID turns the pair into a TOP
	''' clause or a ROW_NUMBER range.
	''' </summary>
	Public Overridable Overloads Function FillPageByTestID(ByVal dataSet As aJobTestsDataSet, _
			ByVal testID As Int64, ByVal startRow As Integer, _
			ByVal maxRows As Integer) As Integer Implements IaJobTestsDataAdapter.FillPageByTestID
			
		InitializeMembers
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aJobTestsSet = dataSet
		rowaJobTests = aJobTestsSet.aJobTests.NewaJobTestsRow()
		rowaJobTests.TestID = testID

		Try
			LoadByTestID(startRow, maxRows)
	
			dataSet.AcceptChanges()
		Finally
			
			Cleanup()
	
		End Try

		Return 0
	End Function

	''' <summary>
	''' Counts rows with the given TestID without loading them; the Finally makes Cleanup run even
	''' when the count query throws.
	''' </summary>
	Public Overridable Overloads Function GetRecordCountByTestID(ByVal testID As Int64) As Integer Implements IaJobTestsDataAdapter.GetRecordCountByTestID
			Dim returnValue As Integer

		Try
			InitializeMembers
			returnValue = GetInternalRecordCountByTestID(testID)
		Finally
			Cleanup()
		End Try
		
		Return returnValue
	End Function

	''' <summary>
	''' Counts with NOLOCK, so the total can include uncommitted rows; a NULL scalar is read as 0.
	''' </summary>
	Private Overloads Function GetInternalRecordCountByTestID(ByVal testID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaJobTestsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobTests] WITH (NOLOCK) WHERE [TestID] = @TestID ", false)
		If cmaJobTestsSelect1.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
		End If
		
		cmaJobTestsSelect1.SetParameter(0, testID)
		aJobTestsSelect1 = cmaJobTestsSelect1.FetchData()
		If (aJobTestsSelect1.IsDBNull(0)) Then
		recordCount = 0
		Else
			recordCount = aJobTestsSelect1.GetInt32(0)
		End If
		
		aJobTestsSelect1.Close()
		
		Return recordCount
	End Function

	''' <summary>
	''' Loads every row with the given JobID; like FillByTestID, it returns 0 rather than a row
	''' count.
	''' </summary>
	Public Overridable Overloads Function FillByJobID(ByVal dataSet As aJobTestsDataSet, _
			ByVal jobID As Int64) As Integer Implements IaJobTestsDataAdapter.FillByJobID
			
		InitializeMembers
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aJobTestsSet = dataSet
		rowaJobTests = aJobTestsSet.aJobTests.NewaJobTestsRow()
		rowaJobTests.JobID = jobID

		Try
			LoadByJobID(0, -1)
	
			dataSet.AcceptChanges()
		Finally
			
			Cleanup()
	
		End Try

		Return 0
	End Function

	Public Overridable Overloads Function FillPageByJobID(ByVal dataSet As aJobTestsDataSet, _
			ByVal jobID As Int64, ByVal startRow As Integer, _
			ByVal maxRows As Integer) As Integer Implements IaJobTestsDataAdapter.FillPageByJobID
			
		InitializeMembers
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aJobTestsSet = dataSet
		rowaJobTests = aJobTestsSet.aJobTests.NewaJobTestsRow()
		rowaJobTests.JobID = jobID

		Try
			LoadByJobID(startRow, maxRows)
	
			dataSet.AcceptChanges()
		Finally
			
			Cleanup()
	
		End Try

		Return 0
	End Function

	Public Overridable Overloads Function GetRecordCountByJobID(ByVal jobID As Int64) As Integer Implements IaJobTestsDataAdapter.GetRecordCountByJobID
			Dim returnValue As Integer

		Try
			InitializeMembers
			returnValue = GetInternalRecordCountByJobID(jobID)
		Finally
			Cleanup()
		End Try
		
		Return returnValue
	End Function

	Private Overloads Function GetInternalRecordCountByJobID(ByVal jobID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaJobTestsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobTests] WITH (NOLOCK) WHERE [JobID] = @JobID ", false)
		If cmaJobTestsSelect2.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		
		cmaJobTestsSelect2.SetParameter(0, jobID)
		aJobTestsSelect2 = cmaJobTestsSelect2.FetchData()
		If (aJobTestsSelect2.IsDBNull(0)) Then
		recordCount = 0
		Else
			recordCount = aJobTestsSelect2.GetInt32(0)
		End If
		
		aJobTestsSelect2.Close()
		
		Return recordCount
	End Function

	''' <summary>
	''' A typed aJobTestsDataSet is filled directly. Any other DataSet gets a temporary typed set
	''' that is filled and then merged into it, so the caller's set receives the aJobTests table
	''' through Merge.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaJobTestsDataAdapter.Fill
		aJobTestsSet = TryCast(dataSet, aJobTestsDataSet)

		If aJobTestsSet IsNot Nothing Then
			Return Fill(aJobTestsSet)
		Else
			aJobTestsSet = New aJobTestsDataSet
			Fill(aJobTestsSet)
			dataSet.Merge(aJobTestsSet)
		End If

		Return 0
	End Function

	''' <summary>
	''' Pages through the whole table in JobTestID order; for example, startRow 20 and maxRows 10
	''' load rows 21 to 30.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As aJobTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaJobTestsDataAdapter.FillPage
		InitializeMembers
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aJobTestsSet = dataSet
			
		Try
			LoadChildAjobtests(startRow, maxRows)
	
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	Public Overridable Overloads Function GetRecordCount() As Integer Implements IaJobTestsDataAdapter.GetRecordCount
			Dim returnValue As Integer

		Try
			InitializeMembers
			returnValue = GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
		
		Return returnValue
	End Function

	Private Overloads Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaJobTestsSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobTests] WITH (NOLOCK) ", false)
		aJobTestsSelect3 = cmaJobTestsSelect3.FetchData()
		If (aJobTestsSelect3.IsDBNull(0)) Then
		recordCount = 0
		Else
			recordCount = aJobTestsSelect3.GetInt32(0)
		End If
		
		aJobTestsSelect3.Close()
		
		Return recordCount
	End Function

	''' <summary>
	''' Builds the parameter list once and returns the same array afterwards. A Value set on its
	''' JobTestID parameter therefore persists and switches Fill(aJobTestsDataSet) to a single-row
	''' load.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim dbFactory As DbProviderFactory
			Dim dbParameterJobTestID As DbParameter
			dbFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			dbParameterJobTestID = dbFactory.CreateParameter()
			dbParameterJobTestID.ParameterName = "JobTestID"
			dbParameterJobTestID.DbType = DbType.Int64
			
			fillDataParameters = New DbParameter() {dbParameterJobTestID}
		
		End If
		Return fillDataParameters
	End Function	

	''' <summary>
	''' Saves every changed row of aJobTests in one transaction; the first failure rolls back every
	''' statement already run and rethrows.
	''' </summary>
	Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaJobTestsDataAdapter.Update
			
		Dim rowaJobTests As aJobTestsDataSet.aJobTestsRow
	
		InitializeMembers

		' CType throws for a DataSet that is not an aJobTestsDataSet, so the Else branch below is
		' reached only for Nothing.
		aJobTestsSet = CType(dataSet, aJobTestsDataSet)
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		If Not aJobTestsSet Is Nothing Then
			Try
				connDefault.BeginTransaction()
				
				For Each rowaJobTests In aJobTestsSet.aJobTests
					Me.rowaJobTests = rowaJobTests
					' Only rows that Helpers.IsRowChanged accepts are sent. ReadRowAjobtests must
					' run before the dispatch because it sets Gx_mode, the original-value snapshot
					' and _Gxremove.
					If Helpers.IsRowChanged(Me.rowaJobTests) Then

						ReadRowAjobtests()

						If Me.rowaJobTests.RowState = DataRowState.Added Then
							InsertAjobtests()
						Else
							If _Gxremove Then
								Delete()
							Else	
								UpdateAjobtests()
							End If
						End If
					End If
				Next	
				
				' Row states are reset only after every statement and the commit have succeeded, so
				' a failed save leaves the pending changes in place for a retry.
				connDefault.Commit()
				dataSet.AcceptChanges()
			Catch ex As Exception
				' Rolls back on any exception, including one thrown by an aJobTestsUpdating or
				' aJobTestsUpdated handler.
				connDefault.Rollback()
				Throw ex
			Finally			
				
				Cleanup()

			End Try
		Else
			Cleanup()
			Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
		End If

		Return 0
	End Function

	Private Sub LoadRowAjobtests() 
		
		AddRowAjobtests()
	End Sub

	''' <summary>
	''' For an Added row, the current values stand in as originals because an added DataRow has no
	''' Original version to read.
	''' </summary>
	Private Sub ReadRowAjobtests() 
		
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaJobTests.RowState)
		If Not rowaJobTests.RowState = DataRowState.Added Then
			Me.m__JobTestPercentageOriginal = rowaJobTests.Item("JobTestPercentage", DataRowVersion.Original)
			Me.m__TestIDOriginal = rowaJobTests.Item("TestID", DataRowVersion.Original)
			Me.m__JobIDOriginal = rowaJobTests.Item("JobID", DataRowVersion.Original)

		Else
			Me.m__JobTestPercentageOriginal = rowaJobTests.Item("JobTestPercentage")
			Me.m__TestIDOriginal = rowaJobTests.Item("TestID")
			Me.m__JobIDOriginal = rowaJobTests.Item("JobID")

		End If
		
		' A Deleted row's current values cannot be read, so the working row is replaced by what
		' CloneOriginalDataRow returns; later steps read JobTestID from that copy and pass it to
		' the events.
		_Gxremove = (Me.rowaJobTests.RowState = DataRowState.Deleted)


		If _Gxremove Then
			Me.rowaJobTests = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowaJobTests)
		End If
		
	End Sub

	''' <summary>
	''' Called only after a statement reported a foreign key error, to say which parent is missing.
	''' It looks up aJobs by JobID, then aTests by TestID, and throws the matching exception for the
	''' first one absent. Every path ends in a throw, so when both parents exist the general
	''' ForeignKeyNotFoundException is raised.
	''' </summary>
	Private Sub CheckIntegrityErrorsAjobtests()
		Dim aJobsReader As IDataReader
		Dim aTestsReader As IDataReader
		Dim cmdCheckaJobs As ReadWriteCommand = connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
		Dim cmdCheckaTests As ReadWriteCommand

		If cmdCheckaJobs.IDbCommand.Parameters.Count = 0 Then
			cmdCheckaJobs.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If

		cmdCheckaJobs.SetParameter(0, rowaJobTests.Item("JobID"))
		aJobsReader = cmdCheckaJobs.FetchData()
		If Not cmdCheckaJobs.HasMoreRows Then
			aJobsReader.Close()
			Throw New aJobTestsDataAdapter.aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobs")))
		End If

		aJobsReader.Close()

		cmdCheckaTests = connDefault.GetCommand("SELECT [TestID] FROM [aTests] WITH (NOLOCK) WHERE [TestID] = @TestID ", False)
		If cmdCheckaTests.IDbCommand.Parameters.Count = 0 Then
			cmdCheckaTests.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
		End If

		cmdCheckaTests.SetParameter(0, rowaJobTests.Item("TestID"))
		aTestsReader = cmdCheckaTests.FetchData()
		If Not cmdCheckaTests.HasMoreRows Then
			aTestsReader.Close()
			Throw New aJobTestsDataAdapter.aTestsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aTests")))
		End If

		aTestsReader.Close()

		Throw New aJobTestsDataAdapter.ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub

	Private Sub GetByPrimaryKey()
		Dim primaryKeyReader As IDataReader
		Dim cmdSelectByPrimaryKey As ReadWriteCommand = connDefault.GetCommand("SELECT [JobTestID], [JobTestPercentage], [TestID], [JobID] FROM [aJobTests] WITH (NOLOCK) WHERE [JobTestID] = @JobTestID ", False)

		If cmdSelectByPrimaryKey.IDbCommand.Parameters.Count = 0 Then
			cmdSelectByPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobTestID", DbType.Int64))
		End If

		cmdSelectByPrimaryKey.SetParameter(0, rowaJobTests.Item("JobTestID"))
		primaryKeyReader = cmdSelectByPrimaryKey.FetchData()
		If cmdSelectByPrimaryKey.HasMoreRows Then
			RcdFound35 = 1
			rowaJobTests.Item("JobTestID") = dsDefault.Db.GetInt64(primaryKeyReader, 0)
			rowaJobTests.Item("JobTestPercentage") = dsDefault.Db.GetDecimal(primaryKeyReader, 1)
			rowaJobTests.Item("TestID") = dsDefault.Db.GetInt64(primaryKeyReader, 2)
			rowaJobTests.Item("JobID") = dsDefault.Db.GetInt64(primaryKeyReader, 3)
			sMode35 = Me.Gx_mode
			Me.Gx_mode = StatementType.Select
			Me.Gx_mode = sMode35
		Else
			RcdFound35 = 0
		End If

		primaryKeyReader.Close()
	End Sub

	''' <summary>
	''' The row is read WITH (UPDLOCK) inside the save transaction, so other writers are held off
	''' until commit. Example: a row loaded with JobTestPercentage 0.50 that another user has since
	''' set to 0.75 fails the Equals test and raises aJobTestsDataChangedException. A row no longer
	''' present fails HasMoreRows and raises the same exception.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyAjobtests()
		Dim concurrencyReader As IDataReader
		Dim cmdCheckConcurrency As ReadWriteCommand

		' Inserts have no stored row to compare, so they skip the check.
		If Not (Me.Gx_mode = StatementType.Insert) Then
			cmdCheckConcurrency = connDefault.GetCommand("SELECT [JobTestID], [JobTestPercentage], [TestID], [JobID] FROM [aJobTests] WITH (UPDLOCK) WHERE [JobTestID] = @JobTestID ", False)
			If cmdCheckConcurrency.IDbCommand.Parameters.Count = 0 Then
				cmdCheckConcurrency.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobTestID", DbType.Int64))
			End If

			cmdCheckConcurrency.SetParameter(0, rowaJobTests.Item("JobTestID"))
			concurrencyReader = cmdCheckConcurrency.FetchData()
			If cmdCheckConcurrency.Locked Then
				concurrencyReader.Close()
				Throw New aJobTestsDataAdapter.aJobTestsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aJobTests")))
			End If

			If Not cmdCheckConcurrency.HasMoreRows OrElse _
				Not m__JobTestPercentageOriginal.Equals(dsDefault.Db.GetDecimal(concurrencyReader, 1)) OrElse _
				Not m__TestIDOriginal.Equals(dsDefault.Db.GetInt64(concurrencyReader, 2)) OrElse _
				Not m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(concurrencyReader, 3)) Then
				concurrencyReader.Close()
				Throw New aJobTestsDataAdapter.aJobTestsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aJobTests")))
			End If

			concurrencyReader.Close()
		End If
	End Sub

	''' <summary>
	''' JobTestID is not sent. SCOPE_IDENTITY() in the same batch returns the value SQL Server
	''' generated, as a decimal, which is converted to Int64 and written back to the row.
	''' </summary>
	Private Sub InsertAjobtests()
		CheckOptimisticConcurrencyAjobtests()

		AfterConfirmAjobtests()

		Dim insertReader As IDataReader
		Dim cmdInsertAjobtests As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aJobTests] ([JobTestPercentage], [TestID], [JobID]) VALUES (@JobTestPercentage, @TestID, @JobID); SELECT SCOPE_IDENTITY()", False)
		If cmdInsertAjobtests.IDbCommand.Parameters.Count = 0 Then
			cmdInsertAjobtests.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobTestPercentage", DbType.Currency))
			cmdInsertAjobtests.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
			cmdInsertAjobtests.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If

		' With these masks set, the code reads the command's ForeignKeyError and DupKey flags
		' after FetchData; the identity is read only when neither flag is set.
		cmdInsertAjobtests.ErrorMask = cmdInsertAjobtests.ErrorMask Or ErrorMask.DuplicateKeyError
		cmdInsertAjobtests.ErrorMask = cmdInsertAjobtests.ErrorMask Or ErrorMask.ForeignKeyError
		cmdInsertAjobtests.SetParameter(0, rowaJobTests.Item("JobTestPercentage"))
		cmdInsertAjobtests.SetParameter(1, rowaJobTests.Item("TestID"))
		cmdInsertAjobtests.SetParameter(2, rowaJobTests.Item("JobID"))
		insertReader = cmdInsertAjobtests.FetchData()

		If Not (cmdInsertAjobtests.ForeignKeyError OrElse cmdInsertAjobtests.DupKey) Then
			rowaJobTests.JobTestID = Convert.ToInt64(insertReader.GetDecimal(0))
			insertReader.Close()
		End If

		If cmdInsertAjobtests.ForeignKeyError Then
			CheckIntegrityErrorsAjobtests()
		End If
		If cmdInsertAjobtests.DupKey Then
			Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aJobTests")))
		End If

		' aJobTestsUpdated fires only after the statement and its error checks succeed, with the
		' row holding its new JobTestID.
		OnaJobTestsUpdated(New aJobTestsEventArgs(Me.rowaJobTests, StatementType.Insert))
		EndLevelAjobtests()
	End Sub

	''' <summary>
	''' Writes all three data columns by primary key; the concurrency check has already compared the
	''' stored row with the original values.
	''' </summary>
	Private Sub UpdateAjobtests()
		CheckOptimisticConcurrencyAjobtests()

		AfterConfirmAjobtests()

		Dim cmdUpdateAjobtests As ReadWriteCommand = connDefault.GetCommand("UPDATE [aJobTests] SET [JobTestPercentage]=@JobTestPercentage, [TestID]=@TestID, [JobID]=@JobID  WHERE [JobTestID] = @JobTestID", False)
		If cmdUpdateAjobtests.IDbCommand.Parameters.Count = 0 Then
			cmdUpdateAjobtests.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobTestPercentage", DbType.Currency))
			cmdUpdateAjobtests.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
			cmdUpdateAjobtests.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
			cmdUpdateAjobtests.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobTestID", DbType.Int64))
		End If

		cmdUpdateAjobtests.ErrorMask = cmdUpdateAjobtests.ErrorMask Or ErrorMask.DuplicateKeyError
		cmdUpdateAjobtests.SetParameter(0, rowaJobTests.Item("JobTestPercentage"))
		cmdUpdateAjobtests.SetParameter(1, rowaJobTests.Item("TestID"))
		cmdUpdateAjobtests.SetParameter(2, rowaJobTests.Item("JobID"))
		cmdUpdateAjobtests.SetParameter(3, rowaJobTests.Item("JobTestID"))
		cmdUpdateAjobtests.ExecuteStmt()

		If cmdUpdateAjobtests.ForeignKeyError Then
			CheckIntegrityErrorsAjobtests()
		End If
		If cmdUpdateAjobtests.DupKey Then
			Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aJobTests")))
		End If

		OnaJobTestsUpdated(New aJobTestsEventArgs(Me.rowaJobTests, StatementType.Update))
		EndLevelAjobtests()
	End Sub

	''' <summary>
	''' Gx_mode is forced to Delete so the concurrency check runs and aJobTestsUpdating handlers see
	''' StatementType.Delete.
	''' </summary>
	Private Sub Delete() 
			
		Gx_mode = StatementType.Delete

		CheckOptimisticConcurrencyAjobtests()

		AfterConfirmAjobtests()

		Dim cmdDeleteRowAJobTests As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aJobTests]  WHERE [JobTestID] = @JobTestID", False)
		If cmdDeleteRowAJobTests.IDbCommand.Parameters.Count = 0 Then
			cmdDeleteRowAJobTests.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobTestID", DbType.Int64))
		End If
			
		cmdDeleteRowAJobTests.ErrorMask = cmdDeleteRowAJobTests.ErrorMask Or ErrorMask.DuplicateKeyError
		cmdDeleteRowAJobTests.SetParameter(0, rowaJobTests.Item("JobTestID"))
		cmdDeleteRowAJobTests.ExecuteStmt()

		' Handlers receive the row before Delete() is called on it.
		OnaJobTestsUpdated(New aJobTestsEventArgs(Me.rowaJobTests, StatementType.Delete))
		Me.rowaJobTests.Delete()
		sMode35 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		EndLevelAjobtests()

		Me.Gx_mode = sMode35
	End Sub

	Private Sub EndLevelAjobtests()
		IsModified = 0
	End Sub
	
	Private Sub ScanByJobTestID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[JobTestID] = @JobTestID"
		
		If Not (maxRows < 0) Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + _
				"  " + m_SelectString35 + "  FROM [aJobTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobTestID]"
			
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + _
				m_SelectString35 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobTestID] ) AS DK_PAGENUM " + _
				"  FROM [aJobTests] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + _
				(startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
				
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString35 + " FROM [aJobTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobTestID] "
		End If

		cmaJobTestsSelect6 = connDefault.GetCommand(scmdbuf, false)
		If cmaJobTestsSelect6.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobTestID", DbType.Int64))
		End If
		
		cmaJobTestsSelect6.SetParameter(0, rowaJobTests.Item("JobTestID"))
		aJobTestsSelect6 = cmaJobTestsSelect6.FetchData()

		' Resetting the flag lets ScanLoadAjobtests alone decide, from HasMoreRows, whether the
		' first position holds a row.
		RcdFound35 = 0
			
		ScanLoadAjobtests()
		LoadDataAjobtests(maxRows)
	End Sub
	
	''' <summary>
	''' Same paging rules as ScanByJobTestID, filtered on the JobID held by the working row.
	''' </summary>
	Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[JobID] = @JobID"
		
		If Not (maxRows < 0) Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + _
				"  " + m_SelectString35 + "  FROM [aJobTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobTestID]"
			
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + _
				m_SelectString35 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobTestID] ) AS DK_PAGENUM " + _
				"  FROM [aJobTests] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + _
				(startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
				
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString35 + " FROM [aJobTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobTestID] "
		End If

		cmaJobTestsSelect6 = connDefault.GetCommand(scmdbuf, false)
		If cmaJobTestsSelect6.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		
		cmaJobTestsSelect6.SetParameter(0, rowaJobTests.Item("JobID"))
		aJobTestsSelect6 = cmaJobTestsSelect6.FetchData()

		RcdFound35 = 0
			
		ScanLoadAjobtests()
		LoadDataAjobtests(maxRows)
	End Sub
	
	''' <summary>
	''' Same paging rules as ScanByJobTestID, filtered on the TestID held by the working row.
	''' </summary>
	Private Sub ScanByTestID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[TestID] = @TestID"
		
		If Not (maxRows < 0) Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + _
				"  " + m_SelectString35 + "  FROM [aJobTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobTestID]"
			
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + _
				m_SelectString35 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobTestID] ) AS DK_PAGENUM " + _
				"  FROM [aJobTests] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + _
				(startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
				
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString35 + " FROM [aJobTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobTestID] "
		End If

		cmaJobTestsSelect6 = connDefault.GetCommand(scmdbuf, false)
		If cmaJobTestsSelect6.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
		End If
		
		cmaJobTestsSelect6.SetParameter(0, rowaJobTests.Item("TestID"))
		aJobTestsSelect6 = cmaJobTestsSelect6.FetchData()

		RcdFound35 = 0
			
		ScanLoadAjobtests()
		LoadDataAjobtests(maxRows)
	End Sub
	
	''' <summary>
	''' Unfiltered variant used by LoadChildAjobtests; m_WhereString is empty, so no parameter is
	''' bound.
	''' </summary>
	Private Sub ScanStartAjobtests(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
		If Not (maxRows < 0) Then
			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + _
				"  " + m_SelectString35 + "  FROM [aJobTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobTestID]"
			
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + _
				m_SelectString35 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobTestID] ) AS DK_PAGENUM " + _
				"  FROM [aJobTests] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + _
				(startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
				
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString35 + " FROM [aJobTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobTestID] "
		End If

		cmaJobTestsSelect6 = connDefault.GetCommand(scmdbuf, False)

		aJobTestsSelect6 = cmaJobTestsSelect6.FetchData()
        RcdFound35 = 0
        ScanLoadAjobtests()
        LoadDataAjobtests(maxRows)

	End Sub

	''' <summary>
	''' Stores Read's result in HasMoreRows and clears RcdFound35, so ScanLoadAjobtests sets it back
	''' to 1 only when another row exists.
	''' </summary>
	Private Sub ScanNextAjobtests()
		cmaJobTestsSelect6.HasMoreRows = aJobTestsSelect6.Read()
        RcdFound35 = 0
        ScanLoadAjobtests()

    End Sub
    	
	''' <summary>
	''' Copies the reader's current row into rowaJobTests by ordinal. It does not add the row to the
	''' table; LoadRowAjobtests does that.
	''' </summary>
	Private Sub ScanLoadAjobtests()
		Me.Gx_mode = StatementType.Select
		If cmaJobTestsSelect6.HasMoreRows Then
			RcdFound35 = 1
   			rowaJobTests.Item("JobTestID") = dsDefault.Db.GetInt64(aJobTestsSelect6, 0)
			rowaJobTests.Item("JobTestPercentage") = dsDefault.Db.GetDecimal(aJobTestsSelect6, 1)
			rowaJobTests.Item("TestID") = dsDefault.Db.GetInt64(aJobTestsSelect6, 2)
			rowaJobTests.Item("JobID") = dsDefault.Db.GetInt64(aJobTestsSelect6, 3)
		End If
	End Sub

	Private Sub ScanEndAjobtests()
		aJobTestsSelect6.Close()
	End Sub
	
	Private Sub AfterConfirmAjobtests() 

		OnaJobTestsUpdating(New aJobTestsEventArgs(Me.rowaJobTests, Me.Gx_mode))
	End Sub

	Private Sub CreateNewRowAjobtests()
		Me.rowaJobTests = aJobTestsSet.aJobTests.NewaJobTestsRow()
	End Sub

	''' <summary>
	''' A fresh row must exist before the scan because ScanLoadAjobtests writes the first result
	''' into rowaJobTests. BeginLoadData and EndLoadData bracket the bulk add, and the set's
	''' EnforceConstraints value is restored afterwards.
	''' </summary>
	Private Sub LoadChildAjobtests(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean
		CreateNewRowAjobtests()
		enforceConstraints = aJobTestsSet.EnforceConstraints
		aJobTestsSet.aJobTests.BeginLoadData()
		
		ScanStartAjobtests(startRow, maxRows)
		
		aJobTestsSet.aJobTests.EndLoadData()
        aJobTestsSet.EnforceConstraints = enforceConstraints

    End Sub

	''' <summary>
	''' First calls ScanLoadAjobtests again for the current position, which rewrites the same
	''' values. It then loops: add the row, make a new one, advance. The loop stops at the reader's
	''' end or after maxRows rows; with maxRows -1, loopCount never matches. Example: three matches
	''' and maxRows -1 add three rows, after which Read returns False, RcdFound35 drops to 0 and the
	''' loop ends.
	''' </summary>
	Private Sub LoadDataAjobtests(ByVal maxRows As Integer)
		Dim loopCount As Integer = 0

        If Not RcdFound35 = 0 Then
			ScanLoadAjobtests()
			While (Not (RcdFound35 = 0)) And (Not (loopCount = maxRows))
				loopCount = loopCount + 1
				LoadRowAjobtests()
				CreateNewRowAjobtests()
				ScanNextAjobtests()
			End While
		End If

        If loopCount > 0 Then
			RcdFound35 = 1
        End If
        
		ScanEndAjobtests()
		
		' Leaves rowaJobTests on the last row in the table rather than on the spare new row
		' created by the final loop pass.
		If (aJobTestsSet.aJobTests.Count > 0) Then
            rowaJobTests = aJobTestsSet.aJobTests.Item(aJobTestsSet.aJobTests.Count - 1)
		End If
	End Sub

  	
  	''' <summary>
  	''' Same bracketing as LoadChildAjobtests but without creating a row first, because the caller
  	''' has already put a detached row carrying the key into rowaJobTests.
  	''' </summary>
  	Private Sub LoadByJobTestID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean
		
		enforceConstraints = aJobTestsSet.EnforceConstraints
		aJobTestsSet.aJobTests.BeginLoadData()
		
       	ScanByJobTestID(startRow, maxRows)
		
		aJobTestsSet.aJobTests.EndLoadData()
        aJobTestsSet.EnforceConstraints = enforceConstraints

		If (aJobTestsSet.aJobTests.Count > 0) Then
            rowaJobTests = aJobTestsSet.aJobTests.Item(aJobTestsSet.aJobTests.Count - 1)
		End If
	End Sub
  	
  	Private Sub LoadByTestID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean
		
		enforceConstraints = aJobTestsSet.EnforceConstraints
		aJobTestsSet.aJobTests.BeginLoadData()
		
       	ScanByTestID(startRow, maxRows)
		
		aJobTestsSet.aJobTests.EndLoadData()
        aJobTestsSet.EnforceConstraints = enforceConstraints

		If (aJobTestsSet.aJobTests.Count > 0) Then
            rowaJobTests = aJobTestsSet.aJobTests.Item(aJobTestsSet.aJobTests.Count - 1)
		End If
	End Sub
  	
  	Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceConstraints As Boolean
		
		enforceConstraints = aJobTestsSet.EnforceConstraints
		aJobTestsSet.aJobTests.BeginLoadData()
		
       	ScanByJobID(startRow, maxRows)
		
		aJobTestsSet.aJobTests.EndLoadData()
        aJobTestsSet.EnforceConstraints = enforceConstraints

		If (aJobTestsSet.aJobTests.Count > 0) Then
            rowaJobTests = aJobTestsSet.aJobTests.Item(aJobTestsSet.aJobTests.Count - 1)
		End If
	End Sub
	
	Private Sub AddRowAjobtests()
    	aJobTestsSet.aJobTests.AddaJobTestsRow(rowaJobTests)
	End Sub
	
	

	''' <summary>
	''' Raised after each successful insert, update or delete during Update.
	''' </summary>
	Public Event aJobTestsUpdated As aJobTestsUpdateEventHandler 
	Private Sub OnaJobTestsUpdated(ByVal e As aJobTestsEventArgs)
		If Not aJobTestsUpdatedEvent Is Nothing Then
			RaiseEvent aJobTestsUpdated(Me, e) 
		End If
	End Sub

	''' <summary>
	''' Raised before each statement during Update; an exception thrown by a handler aborts the save
	''' and rolls back the transaction.
	''' </summary>
	Public Event aJobTestsUpdating As aJobTestsUpdateEventHandler 
	Private Sub OnaJobTestsUpdating(ByVal e As aJobTestsEventArgs)
		If Not aJobTestsUpdatingEvent Is Nothing Then
			RaiseEvent aJobTestsUpdating(Me, e)
		End If
	End Sub

	''' <summary>
	''' Disposes the DataStore built by InitializeMembers; the Fill, count and Update methods call
	''' it from Finally.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		
		RcdFound35 = 0
		scmdbuf = ""

		recordCount = 0

		_Gxremove = False
		' A fresh Object never equals a database value; ReadRowAjobtests replaces these before any
		' concurrency check.
		m__JobTestPercentageOriginal = New Object
		m__TestIDOriginal = New Object
		m__JobIDOriginal = New Object
		IsModified = 0

		m_WhereString = ""
		
		' Assigning through the Transaction property clears m_TransactionFromSlot, so the flag
		' must be set to True after the assignment. Otherwise the next call would treat the slot
		' transaction as explicitly set and stop refreshing it.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData( _
				System.Threading.Thread.GetNamedDataSlot( DeklaritTransaction.TransactionSlotName)), _
				IDbTransaction)
			m_TransactionFromSlot = True
		End If
		
	End Sub

End Class
