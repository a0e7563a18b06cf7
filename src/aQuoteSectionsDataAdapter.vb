' Moves rows of the aQuoteSections table between SQL Server and an aQuoteSectionsDataSet,
' implementing both IDataAdapter and IaQuoteSectionsDataAdapter. Every public call that touches
' the database starts with InitializeMembers, which builds a fresh DataStore and picks up a
' transaction. It ends with Cleanup, which disposes that DataStore. Reads build a SELECT for all
' rows, one key or a ROW_NUMBER page, then a scan loop copies each record into rowaQuoteSections,
' adds it to the table and creates the next empty row. Update walks the changed rows inside one
' transaction and checks each existing row against the database under UPDLOCK. It then runs
' INSERT, UPDATE or DELETE, raising aQuoteSectionsUpdating before and aQuoteSectionsUpdated after
' each statement. Per-call state lives in fields such as rowaQuoteSections, Gx_mode and
' RcdFound47, so overlapping calls on one instance would share them.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Resources
Imports System.Reflection
Imports System.Threading
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.DataUtils
Imports Deklarit.Utils

''' <summary> 
''' Represents the data adapter class handling operations against aQuoteSections table
''' </summary>
Public Class aQuoteSectionsDataAdapter
	Implements System.Data.IDataAdapter
	Implements IaQuoteSectionsDataAdapter
	
	''' <summary>
	''' Target typed dataset for the current operation; each public method replaces the empty set
	''' built by InitializeMembers with the caller's set.
	''' </summary>
	Private aQuoteSectionsSet As aQuoteSectionsDataSet
	
	''' <summary>
	''' The active DbTransaction if any.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread data slot rather than the Transaction
	''' setter, so Initialize re-reads the slot on every call in that case.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	
	''' <summary>
	''' This datarow is used to store the key value, in particular in the fill methods
	''' </summary>
	Private rowaQuoteSections As aQuoteSectionsDataSet.aQuoteSectionsRow
	
	''' <summary>
	''' Created lazily by GetFillParameters; when its first parameter has a Value, Fill(dataSet)
	''' loads only that key.
	''' </summary>
	Private fillDataParameters As DbParameter()
	
	''' <summary>
	''' String to read a record from the table  - aQuoteSections WITH NO LOCK
	''' </summary>
	Private ReadOnly m_SelectString47 As String = "TM1.[QuoteSectionID], TM1.[QuoteSectionDescription], TM1.[QuoteSectionCode]"

  #Region "public EventArgs"
	''' <summary>
	''' Is used to notify a row in dataset has been modified after insert, update or delete.
	''' </summary>
	Public Class aQuoteSectionsEventArgs
		Inherits EventArgs
		
		''' <summary>
		''' Set once by the constructor and exposed read-only, unlike Row, which handlers may
		''' replace.
		''' </summary>
		Private m_statementType As StatementType
		Private m_dataRow As aQuoteSectionsDataSet.aQuoteSectionsRow
		
		''' <summary>
		''' Built by AfterConfirmAquotesections for the Updating event and by the insert, update and
		''' delete routines for the Updated event, always with the current rowaQuoteSections.
		''' </summary>
		Public Sub New(ByVal row As aQuoteSectionsDataSet.aQuoteSectionsRow, ByVal statementType As StatementType)
			MyBase.New()
			m_dataRow = row
			m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return m_statementType
			End Get
		End Property

		Public Property Row() As aQuoteSectionsDataSet.aQuoteSectionsRow
			Get
				Return m_dataRow
			End Get
			Set(ByVal Value As aQuoteSectionsDataSet.aQuoteSectionsRow)
				m_dataRow = Value
			End Set
		End Property

	End Class
		
	#End Region
	
#Region "Data Exception"
	''' <summary> 
	''' Is thrown when aQuoteSections is not found in table (no rows cannot be returned by Fill methods).
	''' </summary>
	<Serializable()> _
	Public Class aQuoteSectionsNotFoundException
		Inherits DataNotFoundException
		
		''' <summary>
		''' Thrown by Fill(dataSet, quoteSectionID) when FillByQuoteSectionID reports no matching
		''' row.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub
		
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
		
		Public Sub New(ByVal message As String, ByVal inner As Exception)
			MyBase.New(message, inner)
		End Sub
		
		''' <summary>
		''' Serialization constructor required by the Serializable attribute so the exception can
		''' cross serialization boundaries.
		''' </summary>
		Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class
	
	''' <summary> 
	''' Is thrown when aQuoteSections cannot be locked due to optimistic concurrency.
	''' </summary>
	<Serializable()> _
	Public Class aQuoteSectionsDataLockedException
		Inherits DataLockedException
		
		''' <summary>
		''' Thrown by CheckOptimisticConcurrencyAquotesections when the UPDLOCK read reports the row
		''' as locked.
		''' </summary>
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
	''' Is thrown when aQuoteSections was changed due to optimistic concurrency.
	''' </summary>
	<Serializable()> _
	Public Class aQuoteSectionsDataChangedException
		Inherits DataChangedException
		
		''' <summary>
		''' Thrown by CheckOptimisticConcurrencyAquotesections when the row is gone or its
		''' description or code no longer match the values originally read.
		''' </summary>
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
	''' Is thrown when aQuotes have relations with aQuoteSections and the integrity restrictions do not allow to delete rows.
	''' </summary>
	<Serializable()> _
	Public Class aQuotesInvalidDeleteException
		Inherits InvalidDeleteException
		
		''' <summary>
		''' Thrown by CheckDeleteErrorsAquotesections when a delete hits a foreign-key error and an
		''' aQuotes row still references the section.
		''' </summary>
		Public Sub New()
			MyBase.New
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
	''' 1 when the most recent read placed a record in rowaQuoteSections, 0 otherwise; the scan loop
	''' and FillByQuoteSectionID both test it.
	''' </summary>
	Private RcdFound47 As Short
	Private IsModified As Short
	Private recordCount As Integer
	Private scmdbuf As String
	Private m_WhereString As String
	Private _Gxremove As Boolean
	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmaQuoteSectionsSelect1 As ReadWriteCommand
	Private aQuoteSectionsSelect1 As IDataReader
	Private cmaQuoteSectionsSelect4 As ReadWriteCommand
	Private aQuoteSectionsSelect4 As IDataReader
	''' <summary>
	''' Gx_mode is the statement kind of the row being processed and is passed to the Updating
	''' event; sMode47 saves it while it is temporarily overwritten.
	''' </summary>
	Private Gx_mode, sMode47 As StatementType
	''' <summary>
	''' Original column values captured by ReadRowAquotesections and compared against the database
	''' by the concurrency check.
	''' </summary>
	Private m__QuoteSectionDescriptionOriginal As Object
	Private m__QuoteSectionCodeOriginal As Object
	
	private sub InitializeMembers()
		' A new empty set is created here but each caller immediately swaps in its own dataset.
		aQuoteSectionsSet = new aQuoteSectionsDataSet        
			
		Initialize()
		' Connection details come from Configuration.ConnectionString; the transaction slot name
		' lets the DataStore join the same thread-level transaction that Initialize reads.
		dsDefault = new DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' Gets or sets the current transaction.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			' Either the transaction assigned by a caller or the one Initialize fetched from the
			' thread data slot.
			Return daCurrentTransaction
		end Get
		Set 
			daCurrentTransaction = value
			' An explicit assignment stops Initialize from overwriting this transaction with the
			' slot value on later calls.
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' Fixed value; the setter ignores assignments.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set 
		End Set
	End Property
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			' Fixed value; the setter ignores assignments.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set 
		End Set
	End Property

	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new, empty mapping collection is returned on each access, so mappings added to it
			' are not kept.
			Dim oMap As New DataTableMappingCollection
			Return oMap
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		
		' Returns the tables already present in the given dataset; no schema is read from the
		' database and schemaType is not consulted.
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function


	''' <summary>
	''' Fills a aQuoteSectionsDataSet with values from a Data Source using the given IDataRecord.
	''' </summary>
	''' <param name="dataSet">The aQuoteSectionsDataSet to be filled.</param>
	''' <param name="dataRecord">The IDataRecord used since values.</param>
	''' <returns>Number of rows affected.</returns>
	''' <exception cref="aQuoteSectionsNotFoundException"></exception>
	Public Overridable Overloads Function Fill(  ByVal dataSet As aQuoteSectionsDataSet, ByVal dataRecord As IDataRecord ) As Integer 
		' The record must contain a QuoteSectionID convertible to Long; the row is then loaded by
		' key as in Fill(dataSet, quoteSectionID).
		Return Fill(dataSet, CLng(dataRecord("QuoteSectionID")))
	End Function

	''' <summary>
	''' Fills a aQuoteSectionsDataSet with values from a Data Source using the given DataRow.
	''' </summary>
	''' <param name="dataSet">The aQuoteSectionsDataSet to be filled.</param>
	''' <param name="dataRecord">The DataRow used since values.</param>
	''' <returns>Number of rows affected.</returns>
	''' <exception cref="aQuoteSectionsNotFoundException"></exception>
	Public Overridable Overloads Function Fill(  ByVal dataSet As aQuoteSectionsDataSet, ByVal dataRecord As DataRow ) As Integer 
		Return Fill(dataSet, CLng(dataRecord("QuoteSectionID")))
	End Function

	''' <summary>
	''' Fills a aQuoteSectionsDataSet with values from a Data Source using the given Primary Key.
	''' </summary>
	''' <param name="dataSet">The aQuoteSectionsDataSet to be filled.</param>
	''' <returns>Number of rows affected.</returns>
	''' <exception cref="aQuoteSectionsNotFoundException"></exception>
	Public Overridable Overloads Function Fill(  ByVal dataSet As aQuoteSectionsDataSet, ByVal quoteSectionID As Long ) As Integer Implements IaQuoteSectionsDataAdapter.Fill
		If Not FillByQuoteSectionID( dataSet, quoteSectionID) Then
			' The message is formatted from the "inex" resource with the localized table name from
			' the Tables resources.
			Throw New aQuoteSectionsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), New Object(){resourceManagerTables.GetString("aQuoteSections")}))
		End If
		' The return value is 0 even when a row was loaded.
		Return 0
	End Function

	''' <summary>
	''' Fills a aQuoteSectionsDataSet with values from a Data Source.
	''' </summary>
	''' <param name="dataSet">The aQuoteSectionsDataSet to be filled.</param>
	''' <returns>Number of rows affected.</returns>
	''' <exception cref="aQuoteSectionsNotFoundException"></exception>
	Public Overridable Overloads Function Fill( _
		ByVal dataSet As aQuoteSectionsDataSet) As Integer Implements IaQuoteSectionsDataAdapter.Fill
		
		' Once GetFillParameters has created the parameters and parameter 0 holds a value, this
		' overload loads that single key, so the value must parse as Long.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill( dataSet, long.Parse(fillDataParameters(0).Value.ToString()) )
		Else
			Try
				' Loads every row: startRow 0 with maxRows -1 selects the unpaged query.
				InitializeMembers()
				connDefault = dsDefault.GetReadWriteConnection( daCurrentTransaction )
				aQuoteSectionsSet = dataSet
				LoadChildAquotesections( 0, -1 )
				' Marks loaded rows Unchanged so a later Update does not treat them as inserts.
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
		End If
		Return 0
	End Function
	Public Overridable Function FillByQuoteSectionID( ByVal dataSet As aQuoteSectionsDataSet, ByVal quoteSectionID As Long ) As Boolean Implements IaQuoteSectionsDataAdapter.FillByQuoteSectionID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection( daCurrentTransaction )
		' Rows are loaded into the caller's dataset, not into a copy.
		aQuoteSectionsSet = dataSet
		rowaQuoteSections = aQuoteSectionsSet.aQuoteSections.NewaQuoteSectionsRow()
		' The key is stored in a detached row so ScanByQuoteSectionID can read it as the query
		' parameter; the scan then fills this same row and adds it.
		rowaQuoteSections.QuoteSectionID = quoteSectionID
		Try
			LoadByQuoteSectionID( 0, -1 )
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		' RcdFound47 is left at 1 by LoadDataAquotesections only if at least one row was loaded.
		If RcdFound47 = 0 Then
			Return False
		End If
		Return True
	End Function

	''' <summary>
	''' Fills a DataSet with values from a Data Source.
	''' </summary>
	''' <param name="dataSet">The DataSet to be filled.</param>
	''' <returns>Number of rows affected.</returns>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill,IaQuoteSectionsDataAdapter.Fill
		
		' A typed dataset is filled in place; any other DataSet receives the rows through Merge
		' from a temporary typed set.
		aQuoteSectionsSet = TryCast(dataSet, aQuoteSectionsDataSet)
		If Not aQuoteSectionsSet Is Nothing Then
			Return Fill(aQuoteSectionsSet)
		Else 
			aQuoteSectionsSet = new aQuoteSectionsDataSet()
			Fill(aQuoteSectionsSet)
			dataSet.Merge(aQuoteSectionsSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Fills a aQuoteSectionsDataSet with values from a Data Source.
	''' </summary>
	''' <param name="dataSet">The aQuoteSectionsDataSet to be filled.</param>
	''' <returns>Number of rows affected.</returns>
	Public Overridable Overloads Function FillPage( _
		ByVal dataSet As aQuoteSectionsDataSet,ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaQuoteSectionsDataAdapter.FillPage
		
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection( daCurrentTransaction )
		aQuoteSectionsSet = dataSet
		Try
			' Example: startRow 20 and maxRows 10 load the rows numbered 21 to 30 by
			' QuoteSectionID; maxRows below 0 loads all rows.
			LoadChildAquotesections( startRow, maxRows )
			dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary> 
	''' Reads database command to get the number of records.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IaQuoteSectionsDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			' The count is read on a fresh connection and the DataStore is disposed in Finally
			' even if the query fails.
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary> 
	''' Gets the record count based on an existing connection.
	''' </summary>
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection( daCurrentTransaction )
		' NOLOCK means the count may include uncommitted rows.
		cmaQuoteSectionsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aQuoteSections] WITH (NOLOCK) ", False)
		aQuoteSectionsSelect1 = cmaQuoteSectionsSelect1.FetchData()
		' A NULL count is reported as 0.
		If aQuoteSectionsSelect1.IsDBNull(0) then
			recordCount = 0
		Else
			recordCount = aQuoteSectionsSelect1.GetInt32(0)
		End If
		aQuoteSectionsSelect1.Close()
		Return recordCount
	End Function
	''' <summary>
	''' Returns the Fill parameters in an IDataParameter array.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		
		' The array is built once and the same instance is returned afterwards, so a Value set by
		' the caller persists into Fill(dataSet).
		If fillDataParameters Is Nothing Then
			
			'---------------------------------------------------
			' 1) Instantiate the parameters
			'   It is necessary to call the GetParameter method
			'   because the instance type of the parameters
			'   is specific of the targeted Rdbms
			'---------------------------------------------------
			Dim _factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")		
			
				
			' The parameter comes from the SqlClient provider factory so its concrete type matches
			' the provider used by the DataStore.
			Dim paramQuoteSectionID As DbParameter = _factory.CreateParameter()
			paramQuoteSectionID.ParameterName = "QuoteSectionID"
			paramQuoteSectionID.DbType = DbType.Int64
							
			fillDataParameters = New DbParameter() { _
				paramQuoteSectionID}
				
		End If
		
		Return fillDataParameters
		
	End Function

	''' <summary>
	''' Updates a Data Source with values from the given DataSet.
	''' </summary>
	''' <param name="dataSet">The DataSet to be updated.</param>
	''' <returns>Number of rows affected.</returns>
	Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update,IaQuoteSectionsDataAdapter.Update
		
		InitializeMembers()
		aQuoteSectionsSet = TryCast(dataSet, aQuoteSectionsDataSet)
		connDefault = dsDefault.GetReadWriteConnection( daCurrentTransaction )
		If Not aQuoteSectionsSet Is Nothing Then
			Try
				' All changed rows are written in one transaction; any exception rolls back every
				' row and is rethrown.
				connDefault.BeginTransaction()
				' The loop variable is the rowaQuoteSections field itself, so every helper below
				' works on the row currently being written.
				For Each rowaQuoteSections In aQuoteSectionsSet.aQuoteSections
					' Only rows accepted by Helpers.IsRowChanged are written.
					If Helpers.IsRowChanged(rowaQuoteSections) Then
						ReadRowAquotesections
						If rowaQuoteSections.RowState = DataRowState.Added Then
							' New rows are inserted; other changed rows are deleted when
							' ReadRowAquotesections found them Deleted, otherwise updated.
							InsertAquotesections
						Else
							If _Gxremove Then
								Delete
							Else
								UpdateAquotesections
							End If
						End If
					End If
				Next
				connDefault.Commit()
				' Runs only after Commit, so on failure the dataset keeps its pending changes for
				' a retry.
				dataSet.AcceptChanges()
			Catch _e As Exception
				connDefault.Rollback()
				Throw _e
			Finally
				Cleanup()
			End Try
		Else
			' The Finally block above covers only the typed path, so the DataStore is disposed
			' here before rejecting a plain DataSet.
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If
		Return 0
	End Function

	''' <summary>
	''' Adds the filled rowaQuoteSections to the table; the scan loop calls it once per record.
	''' </summary>
	Private Sub LoadRowAquotesections
		AddRowAquotesections
	End Sub

	Private Sub ReadRowAquotesections
		Gx_mode = Mode.FromRowState(rowaQuoteSections.RowState)
		' Added rows have no Original version, and reading one would throw, so current values are
		' taken instead.
		If Not rowaQuoteSections.RowState = DataRowState.Added Then
				m__QuoteSectionDescriptionOriginal = rowaQuoteSections("QuoteSectionDescription", DataRowVersion.Original)
				m__QuoteSectionCodeOriginal = rowaQuoteSections("QuoteSectionCode", DataRowVersion.Original)
		Else
				m__QuoteSectionDescriptionOriginal = rowaQuoteSections("QuoteSectionDescription")
				m__QuoteSectionCodeOriginal = rowaQuoteSections("QuoteSectionCode")
		End If
		' Deleted rows cannot be read through their Current version, so the row is replaced by the
		' copy from DataSetUtil.CloneOriginalDataRow, whose values remain readable.
		_Gxremove = (rowaQuoteSections.RowState = DataRowState.Deleted)
		If _Gxremove Then
			rowaQuoteSections = CType(DataSetUtil.CloneOriginalDataRow(rowaQuoteSections),aQuoteSectionsDataSet.aQuoteSectionsRow)
		End If
	End Sub

	Private Sub GetByPrimaryKey
		
		Dim tDataReader As IDataReader
		Dim cmdBuffer As ReadWriteCommand
		' Reads one row by key without locking and copies its columns into rowaQuoteSections,
		' setting RcdFound47 to 1 or 0.
		cmdBuffer = connDefault.GetCommand("SELECT [QuoteSectionID], [QuoteSectionDescription], [QuoteSectionCode] FROM [aQuoteSections] WITH (NOLOCK) WHERE [QuoteSectionID] = @QuoteSectionID ", False)
		If ( cmdBuffer.IDbCommand.Parameters.Count = 0 ) Then
			cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
		End If
		cmdBuffer.SetParameter(0, rowaQuoteSections("QuoteSectionID"))
		tDataReader = cmdBuffer.FetchData()
	    If cmdBuffer.HasMoreRows Then
			RcdFound47 = 1
			rowaQuoteSections("QuoteSectionID") = dsDefault.Db.GetInt64(tDataReader, 0)
			rowaQuoteSections("QuoteSectionDescription") = dsDefault.Db.GetString(tDataReader, 1)
			rowaQuoteSections("QuoteSectionCode") = dsDefault.Db.GetString(tDataReader, 2)
			sMode47 = Gx_mode
			Gx_mode = StatementType.select
			Gx_mode = sMode47
		Else
			RcdFound47 = 0
		End If
		tDataReader.Close()
	End Sub

	Private Sub CheckOptimisticConcurrencyAquotesections()
		' Inserts have no stored row to compare with, so the check runs only for updates and
		' deletes.
		If Not (Gx_mode = StatementType.Insert) Then
			Dim tDataReader As IDataReader
			Dim cmdBuffer As ReadWriteCommand
			' UPDLOCK keeps the read row locked until the surrounding transaction ends, so the
			' statement that follows acts on the values just compared.
			cmdBuffer = connDefault.GetCommand("SELECT [QuoteSectionID], [QuoteSectionDescription], [QuoteSectionCode] FROM [aQuoteSections] WITH (UPDLOCK) WHERE [QuoteSectionID] = @QuoteSectionID ", False)
			If ( cmdBuffer.IDbCommand.Parameters.Count = 0 ) Then
				cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
			End If
			cmdBuffer.SetParameter(0, rowaQuoteSections("QuoteSectionID"))
			tDataReader = cmdBuffer.FetchData()
			If cmdBuffer.Locked Then
				tDataReader.Close()
				Throw New aQuoteSectionsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), New Object(){resourceManagerTables.GetString("aQuoteSections")}))
			End If
			' Throws when no row came back or when either the stored description or code differs
			' from the original values captured in ReadRowAquotesections; example: the original
			' code was "A" and the database now holds "B".
			If ( ( ( If((Not cmdBuffer.HasMoreRows) OrElse Not (((StringUtil.ObjectStringEquals( m__QuoteSectionDescriptionOriginal, dsDefault.Db.GetString(tDataReader, 1))) AndAlso (StringUtil.ObjectStringEquals( m__QuoteSectionCodeOriginal, dsDefault.Db.GetString(tDataReader, 2))))), 1, 0) ) <> 0 ) ) Then
				tDataReader.Close()
				Throw New aQuoteSectionsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), New Object(){resourceManagerTables.GetString("aQuoteSections")}))
			End If
				tDataReader.Close()
		End If
	End Sub

	''' <summary>
	''' The database assigns the key, so only description and code are sent and the identity is
	''' written back to the row afterwards.
	''' </summary>
	Private Sub InsertAquotesections()
		CheckOptimisticConcurrencyAquotesections
		' Raises aQuoteSectionsUpdating before the INSERT runs, letting handlers see or change the
		' row first.
		AfterConfirmAquotesections
		Dim tDataReader As IDataReader
		Dim cmdBuffer As ReadWriteCommand
		cmdBuffer = connDefault.GetCommand("INSERT INTO [aQuoteSections] ([QuoteSectionDescription], [QuoteSectionCode]) VALUES (@QuoteSectionDescription, @QuoteSectionCode); SELECT SCOPE_IDENTITY()", False)
		If ( cmdBuffer.IDbCommand.Parameters.Count = 0 ) Then
			cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionDescription", DbType.AnsiString, 250))
			cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionCode", DbType.AnsiString, 250))
		End If
		cmdBuffer.ErrorMask = (cmdBuffer.ErrorMask or 16)
		'Autoincrement updates primary key
		cmdBuffer.SetParameter(0, rowaQuoteSections("QuoteSectionDescription"))
		cmdBuffer.SetParameter(1, rowaQuoteSections("QuoteSectionCode"))
		tDataReader = cmdBuffer.FetchData()
		' A duplicate-key failure is turned into a ConstraintException naming the table; the
		' transaction in Update then rolls back.
		If cmdBuffer.DupKey Then
			tDataReader.Close()
			Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aQuoteSections")))
		End If
		' SCOPE_IDENTITY returns a decimal, which is converted to Long; example: 42.0 becomes 42
		' and is stored as QuoteSectionID.
		rowaQuoteSections.QuoteSectionID = convert.ToInt64(tDataReader.GetDecimal(0))
		tDataReader.Close()
		OnaQuoteSectionsUpdated(New aQuoteSectionsEventArgs(rowaQuoteSections, StatementType.Insert))
		EndLevelAquotesections()
	End Sub

	Private Sub UpdateAquotesections()
		CheckOptimisticConcurrencyAquotesections
		AfterConfirmAquotesections
		Dim cmdBuffer As ReadWriteCommand
		' Matches by key only; the earlier locked comparison covers concurrent changes.
		cmdBuffer = connDefault.GetCommand("UPDATE [aQuoteSections] SET [QuoteSectionDescription]=@QuoteSectionDescription, [QuoteSectionCode]=@QuoteSectionCode  WHERE [QuoteSectionID] = @QuoteSectionID", False)
		If ( cmdBuffer.IDbCommand.Parameters.Count = 0 ) Then
			cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionDescription", DbType.AnsiString, 250))
			cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionCode", DbType.AnsiString, 250))
			cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
		End If
		cmdBuffer.SetParameter(0, rowaQuoteSections("QuoteSectionDescription"))
		cmdBuffer.SetParameter(1, rowaQuoteSections("QuoteSectionCode"))
		cmdBuffer.SetParameter(2, rowaQuoteSections("QuoteSectionID"))
		cmdBuffer.ExecuteStmt()
		' Handlers of the Updated event see the row after the statement, while the transaction is
		' still open.
		OnaQuoteSectionsUpdated(New aQuoteSectionsEventArgs(rowaQuoteSections, StatementType.Update))
		EndLevelAquotesections()
	End Sub

	Private Sub Delete()
		' Set explicitly so the concurrency check and the Updating event treat this row as a
		' delete.
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyAquotesections
		AfterConfirmAquotesections
		Dim cmdBuffer As ReadWriteCommand
		cmdBuffer = connDefault.GetCommand("DELETE FROM [aQuoteSections]  WHERE [QuoteSectionID] = @QuoteSectionID", False)
		If ( cmdBuffer.IDbCommand.Parameters.Count = 0 ) Then
			cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
		End If
		cmdBuffer.ErrorMask = (cmdBuffer.ErrorMask or 2)
		cmdBuffer.SetParameter(0, rowaQuoteSections("QuoteSectionID"))
		cmdBuffer.ExecuteStmt()
		' A foreign-key failure is examined for a referencing aQuotes row, which turns it into
		' aQuotesInvalidDeleteException.
		If cmdBuffer.ForeignKeyError Then
			CheckDeleteErrorsAquotesections
		End If
		OnaQuoteSectionsUpdated(New aQuoteSectionsEventArgs(rowaQuoteSections, StatementType.Delete))
		' Deletes the cloned row held in rowaQuoteSections; the row in the dataset keeps its
		' Deleted state until AcceptChanges in Update.
		rowaQuoteSections.Delete()
		' Gx_mode is Delete around EndLevelAquotesections and then restored to its earlier value.
		sMode47 = Gx_mode
		Gx_mode = StatementType.Delete
		EndLevelAquotesections()
		Gx_mode = sMode47
	End Sub

	Private Sub CheckDeleteErrorsAquotesections()
		Dim tDataReader As IDataReader
		Dim cmdBuffer As ReadWriteCommand
		' Only existence matters, so TOP 1 stops at the first referencing quote.
		cmdBuffer = connDefault.GetCommand("SELECT TOP 1 [QuoteID] FROM [aQuotes] WITH (NOLOCK) WHERE [QuoteSectionID] = @QuoteSectionID ", False)
		If ( cmdBuffer.IDbCommand.Parameters.Count = 0 ) Then
			cmdBuffer.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
		End If
		cmdBuffer.SetParameter(0, rowaQuoteSections("QuoteSectionID"))
		tDataReader = cmdBuffer.FetchData()
		If cmdBuffer.HasMoreRows Then
			tDataReader.Close()
			' The message is formatted from the "del" resource with the literal table name
			' aQuotes.
			Throw New aQuotesInvalidDeleteException(String.Format(resourceManager.GetString("del"), New Object(){"aQuotes"}))
		End If
		tDataReader.Close()
	End Sub

	Private Sub EndLevelAquotesections()
		' Resets the modification flag after each row so the next row starts clean.
		IsModified = 0
	End Sub
	
	Private Sub ScanByQuoteSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
		' The key comes from rowaQuoteSections, which FillByQuoteSectionID prepared before the
		' scan.
		m_WhereString = " WHERE TM1.[QuoteSectionID] = @QuoteSectionID"
		
		If maxRows >= 0 Then
			
			If startRow = 0 Then
				' With startRow 0 a TOP clause is enough; example: maxRows 5 gives SELECT TOP 5.
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString47 & "  FROM [aQuoteSections] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteSectionID]"
			Else
				' For later pages rows are numbered by QuoteSectionID and filtered; example:
				' startRow 20 and maxRows 10 keep DK_PAGENUM 21 through 30.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString47 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteSectionID] ) AS DK_PAGENUM   FROM [aQuoteSections] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
						
		Else
			' A negative maxRows means no limit.
			scmdbuf = "SELECT " & m_SelectString47 & " FROM [aQuoteSections] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteSectionID] "
		End If
		
		cmaQuoteSectionsSelect4 = connDefault.GetCommand(scmdbuf, False)
			  
			
		' Parameters are added only when the command returned by GetCommand has none, so one that
		' already carries them is reused as is.
		If cmaQuoteSectionsSelect4.IDbCommand.Parameters.Count = 0 Then  
			cmaQuoteSectionsSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
		End If
		
		
		cmaQuoteSectionsSelect4.SetParameter(0, rowaQuoteSections("QuoteSectionID"))
		aQuoteSectionsSelect4 = cmaQuoteSectionsSelect4.FetchData()
		' Cleared before ScanLoadAquotesections so it reflects only whether the reader produced a
		' current row.
		RcdFound47 = 0
			
		' Loads the first record, then LoadDataAquotesections adds rows and reads the rest.
		ScanLoadAquotesections
		LoadDataAquotesections( maxRows )
	End Sub
	
	Private Sub ScanStartAquotesections(ByVal startRow As Integer, ByVal maxRows As Integer)
		' Empty filter: this scan reads the whole table, paged the same way as
		' ScanByQuoteSectionID.
		m_WhereString = ""
		
		If maxRows >= 0 Then
			
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString47 & "  FROM [aQuoteSections] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteSectionID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString47 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteSectionID] ) AS DK_PAGENUM   FROM [aQuoteSections] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
						
		Else
			scmdbuf = "SELECT " & m_SelectString47 & " FROM [aQuoteSections] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteSectionID] "
		End If
		cmaQuoteSectionsSelect4 = connDefault.GetCommand(scmdbuf, False)
		aQuoteSectionsSelect4 = cmaQuoteSectionsSelect4.FetchData()
		RcdFound47 = 0
			
		ScanLoadAquotesections
		LoadDataAquotesections( maxRows )
	End Sub
	
					
	Private Sub ScanNextAquotesections
		' Advances the reader; when no record remains HasMoreRows becomes False and
		' ScanLoadAquotesections leaves RcdFound47 at 0.
		cmaQuoteSectionsSelect4.HasMoreRows = aQuoteSectionsSelect4.Read()
		RcdFound47 = 0
		ScanLoadAquotesections
	End Sub
					
	Private Sub ScanLoadAquotesections
		
		Gx_mode = StatementType.Select
		' Copies the reader's current record into rowaQuoteSections only when one exists; the row
		' is not yet added to the table.
		If cmaQuoteSectionsSelect4.HasMoreRows Then
			RcdFound47 = 1
			rowaQuoteSections("QuoteSectionID") = dsDefault.Db.GetInt64(aQuoteSectionsSelect4, 0)
			rowaQuoteSections("QuoteSectionDescription") = dsDefault.Db.GetString(aQuoteSectionsSelect4, 1)
			rowaQuoteSections("QuoteSectionCode") = dsDefault.Db.GetString(aQuoteSectionsSelect4, 2)		
			
		End If
	End Sub
					
	Private Sub ScanEndAquotesections
		' Closes the reader opened by the scan start; LoadDataAquotesections calls it once after
		' the loop.
		aQuoteSectionsSelect4.Close()
	End Sub

	Private Sub AfterConfirmAquotesections
		' The Updating event carries Gx_mode, so handlers learn whether an insert, update or
		' delete follows.
		OnaQuoteSectionsUpdating(New aQuoteSectionsEventArgs(rowaQuoteSections, Gx_mode))
	End Sub

	Private Sub CreateNewRowAquotesections
		' A new detached row to receive the next record; the scan writes into it before it is
		' added.
		rowaQuoteSections = aQuoteSectionsSet.aQuoteSections.NewaQuoteSectionsRow()
	End Sub

	Private Sub LoadChildAquotesections(ByVal startRow As Integer, ByVal maxRows As Integer)
		CreateNewRowAquotesections
		Dim aQuoteSectionsEnforceConstraints As Boolean
		' EnforceConstraints is saved and restored around the bulk load, which BeginLoadData and
		' EndLoadData bracket.
		aQuoteSectionsEnforceConstraints = aQuoteSectionsSet.EnforceConstraints
		aQuoteSectionsSet.aQuoteSections.BeginLoadData
			
		ScanStartAquotesections(startRow, maxRows)
		
		aQuoteSectionsSet.aQuoteSections.EndLoadData
		aQuoteSectionsSet.EnforceConstraints = aQuoteSectionsEnforceConstraints
	End Sub

	Private Sub LoadDataAquotesections(ByVal maxRows As Integer)
		Dim rowCount As Integer = 0
		
		If Not RcdFound47 = 0 Then
			ScanLoadAquotesections
				
			' Stops when no record is current or maxRows rows were added; a negative maxRows never
			' matches the count, which starts at 0 and only grows. Example: maxRows 2 with five
			' rows adds two.
			Do While ( Not (RcdFound47 = 0 OrElse (rowCount = maxRows)))
				rowCount = rowCount + 1
				LoadRowAquotesections
				' The added row is now owned by the table, so a new empty row is created before
				' the next read overwrites the field.
				CreateNewRowAquotesections
				ScanNextAquotesections
			Loop
		End If
		
		' A normal end leaves RcdFound47 at 0 from the failed read, so it is set back to 1 when
		' anything was loaded.
		If rowCount > 0 Then
			RcdFound47 = 1
		End If
		ScanEndAquotesections()
			
		If aQuoteSectionsSet.aQuoteSections.Count > 0 Then
			' The loop leaves rowaQuoteSections pointing at an unused empty row, so it is
			' repointed to the last row in the table.
			rowaQuoteSections = aQuoteSectionsSet.aQuoteSections( aQuoteSectionsSet.aQuoteSections.Count - 1 )
		End If
	End Sub

	Private Sub LoadByQuoteSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim aQuoteSectionsEnforceConstraints As Boolean
		aQuoteSectionsEnforceConstraints = aQuoteSectionsSet.EnforceConstraints
		aQuoteSectionsSet.aQuoteSections.BeginLoadData
			
		' The key lookup uses the same paging rules and load loop as the full scan.
		ScanByQuoteSectionID(startRow, maxRows)
		
		aQuoteSectionsSet.aQuoteSections.EndLoadData
		aQuoteSectionsSet.EnforceConstraints = aQuoteSectionsEnforceConstraints
		' Repoints rowaQuoteSections to the last table row, as LoadDataAquotesections already
		' does.
		If aQuoteSectionsSet.aQuoteSections.Count > 0 Then
			rowaQuoteSections = aQuoteSectionsSet.aQuoteSections( aQuoteSectionsSet.aQuoteSections.Count - 1)
		End If
	End Sub

	Private Sub AddRowAquotesections
		aQuoteSectionsSet.aQuoteSections.AddaQuoteSectionsRow(rowaQuoteSections)
	End Sub

	''' <summary>
	''' This delegate is used to handle the aQuoteSectionsUpdated and aQuoteSectionsUpdating events
	''' </summary>
	Public delegate Sub aQuoteSectionsUpdateEventHandler(ByVal sender As Object, ByVal e As aQuoteSectionsEventArgs)

	''' <summary>
	''' The aQuoteSectionsUpdated event is fired when a row in the aQuoteSectionsDataSet has been modified after insert, update or delete.
	''' </summary>
	Public Event aQuoteSectionsUpdated As aQuoteSectionsUpdateEventHandler

	''' <summary>
	''' The aQuoteSectionsUpdating event is fired when a row in the aQuoteSectionsDataSet is about to be modified after insert, update or delete.
	''' </summary>
	Public Event aQuoteSectionsUpdating As aQuoteSectionsUpdateEventHandler

	''' <summary>
	''' Raises the aQuoteSectionsUpdated event 
	''' </summary>
	Private Sub OnaQuoteSectionsUpdated(ByVal e As aQuoteSectionsEventArgs)
		' Tests the event's backing delegate so no arguments are raised when nothing is
		' subscribed.
		If Not aQuoteSectionsUpdatedEvent Is Nothing Then
				RaiseEvent aQuoteSectionsUpdated(Me, e)
		End If
	End Sub

	''' <summary>
	''' Raises the aQuoteSectionsUpdating event 
	''' </summary>
	Private Sub OnaQuoteSectionsUpdating(ByVal e As aQuoteSectionsEventArgs)
		If Not aQuoteSectionsUpdatingEvent Is Nothing Then
				RaiseEvent aQuoteSectionsUpdating(Me, e)
		End If
	End Sub

	Protected Sub Cleanup()
		' Disposes the DataStore created by InitializeMembers; every public database call creates
		' a new one, so this instance is not reused.
		dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		' Localized table names used in exception messages are read from the Tables resources of
		' this assembly.
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
		RcdFound47 = 0
		scmdbuf = "" 
		recordCount = 0
		_Gxremove = False
		m__QuoteSectionDescriptionOriginal = new Object()
		m__QuoteSectionCodeOriginal = new Object()
		IsModified = 0
		m_WhereString = ""
		' A transaction set explicitly is kept; otherwise the current value from the thread's
		' named data slot is taken on every call.
		If Transaction is Nothing OrElse m_TransactionFromSlot then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Must follow the assignment above, because the Transaction setter clears this flag.
			m_TransactionFromSlot = True
		End If
	End Sub
End Class
