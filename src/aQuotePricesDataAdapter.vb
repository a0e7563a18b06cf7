#Region "Imports"
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Globalization
Imports System.Data
Imports System.Data.Common
#End Region ' Imports

''' <summary>
''' Represents a data source for the aQuotePrices business object.
''' </summary>
Public Class aQuotePricesDataAdapter
	Implements IDataAdapter
	Implements IaQuotePricesDataAdapter
	#Region "Member Variables"
		''' <summary>
		''' Typed DataSet being filled or updated.
		''' </summary>
		Private aQuotePricesSet As aQuotePricesDataSet
		
		''' <summary>
		''' Represents the current transaction.
		''' </summary>
		Private daCurrentTransaction As IDbTransaction
		Private m_TransactionFromSlot As Boolean

		''' <summary>
		''' Represents the current row.
		''' </summary>
		Private rowaQuotePrices As aQuotePricesDataSet.aQuotePricesRow
		
		''' <summary>
		''' Stores the query parameters used for Fill and GetFillParameters()
		''' </summary>
		Private fillDataParameters() As DbParameter
		
		''' <summary>
		''' Column list used in the select statements.
		''' </summary>
		Private ReadOnly m_SelectString48 As String = "TM1.[QuotePriceID], TM1.[QuotePriceContingincy], TM1.[QuotePriceInsurance], TM1.[JobID]"
		
		''' <summary>
		''' Occurs after a record has been successfully updated.
		''' </summary>
		Public Event aQuotePricesUpdated As aQuotePricesUpdateEventHandler

		''' <summary>
		''' Occurs before a record is updated.
		''' </summary>
		Public Event aQuotePricesUpdating As aQuotePricesUpdateEventHandler

		''' <summary>
		''' Flag for existing records
		''' </summary>
		Private RcdFound48 As Short
		
		''' <summary>
		''' Modified flag
		''' </summary>
		Private IsModified As Short
		
		''' <summary>
		''' Number of records found
		''' </summary>
		Private recordCount As Integer
		
		''' <summary>
		''' Command buffer for select statement.
		''' </summary>
		Private scmdbuf As String
		
		''' <summary>
		''' Where clause fragment for specifying search conditions.
		''' </summary>
		Private m_WhereString As String
		
		''' <summary>
		''' Flag for handling the delete operation.
		''' </summary>
		Private _Gxremove As Boolean
		
		''' <summary>
		''' The default DataStore used by this business object. DataStores are wrappers
		''' for a database instance.
		''' </summary>
		Private dsDefault As DataStore

		''' <summary>
		''' So we can access message resources.
		''' </summary>
		Private resourceManager As System.Resources.ResourceManager

		''' <summary>
		''' So we can access resources for Tables.
		''' </summary>
		Private resourceManagerTables As System.Resources.ResourceManager
		
		''' <summary>
		''' The connection used for database communication.
		''' </summary>
		Private connDefault As ReadWriteConnection

		''' <summary>
		''' The command object used for reading.
		''' </summary>
		Private cmaQuotePricesSelect1 As ReadWriteCommand
		
		''' <summary>
		''' The data reader for reading.
		''' </summary>
		Private aQuotePricesSelect1 As IDataReader

		''' <summary>
		''' The command object used for reading.
		''' </summary>
		Private cmaQuotePricesSelect2 As ReadWriteCommand
		
		''' <summary>
		''' The data reader for reading.
		''' </summary>
		Private aQuotePricesSelect2 As IDataReader

		''' <summary>
		''' The command object used for reading.
		''' </summary>
		Private cmaQuotePricesSelect5 As ReadWriteCommand
		
		''' <summary>
		''' The data reader for reading.
		''' </summary>
		Private aQuotePricesSelect5 As IDataReader

		''' <summary>
		''' The current mode of the command object.
		''' </summary>
		Private Gx_mode As StatementType

		''' <summary>
		''' Temporary storage
		''' </summary>
		Private sMode48 As StatementType
		
		''' <summary>
		''' Internal variables for concurrency.
		''' </summary>
		Private m__QuotePriceContingincyOriginal As Object
		
		''' <summary>
		''' Internal variables for concurrency.
		''' </summary>
		Private m__QuotePriceInsuranceOriginal As Object
		
		''' <summary>
		''' Internal variables for concurrency.
		''' </summary>
		Private m__JobIDOriginal As Object
		
	#End Region ' Member Variables

	#Region "Initialize Members"
			''' <summary>
			''' Initializes members with values by default.
			''' </summary>
			Private Sub InitializeMembers()
				aQuotePricesSet = New aQuotePricesDataSet()
				Initialize()
				' Each public call builds a new DataStore here, and Cleanup disposes it. State is
				' kept in instance fields, so one adapter instance must not run two calls at once.
				dsDefault = New DataStore(new SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
			End Sub

	#End Region ' Initialize Members

	#Region "Transaction"
		''' <summary>
		''' Gets or sets the current transaction.
		''' </summary>
		''' <value></value>
		Public Overloads Property Transaction() As IDbTransaction
			Get
				return daCurrentTransaction
			End Get
			Set(ByVal Value As IDbTransaction)
				daCurrentTransaction = Value
				m_TransactionFromSlot = False
			End Set
		End Property
	#End Region ' Transaction
		
		#Region "Properties"
		Public Overloads Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
			Get
				' Always Passthrough. The setter ignores any value given.
				Return System.Data.MissingMappingAction.Passthrough
			End Get
			Set (ByVal Value As MissingMappingAction)
				'Do nothing.
			End Set
		End Property

		Public Overloads Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
			Get
				' Always Ignore. The setter ignores any value given.
				Return System.Data.MissingSchemaAction.Ignore
			End Get
			Set (ByVal Value As MissingSchemaAction)
				'Do nothing.
			End Set
		End Property

		Public Overloads ReadOnly Property TableMappings() As _
		ITableMappingCollection Implements IDataAdapter.TableMappings
			Get
				' Each call returns a new empty collection, so mappings added to it are not kept.
				Dim mappings As New DataTableMappingCollection()
				Return mappings
			End Get
		End Property
		#End Region ' Properties


		#Region "Fill"
		
		''' <summary>
		''' Fills a DataSet with the schema of the aQuotePrices table.
		''' </summary>
		''' <param name="dataSet">The DataSet.</param>
		''' <param name="schemaType">One of the SchemaType values.</param>
		''' <returns>The DataSet filled with the current schema.</returns>
		Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
			Dim arrDataTable(dataSet.Tables.Count - 1) As DataTable
			dataSet.Tables.CopyTo(arrDataTable,0)
			Return arrDataTable
		End Function

		''' <summary>
		''' Fills aQuotePricesDataSet with values from the database.
		''' </summary>
		''' <param name="dataSet">The aQuotePricesDataSet.</param>
		''' <param name="dataRecord">Specifies the data record whose values
		''' should be used for filtering.</param>
		''' <returns>Returns 0.</returns>
		Public Overridable Overloads Function Fill(dataSet As aQuotePricesDataSet, dataRecord As IDataRecord) As Integer
			' The record must have a QuotePriceID column convertible to Long.
			Return Fill(dataSet, CType(dataRecord("QuotePriceID"),Long))
		End Function

		''' <summary>
		''' Fills aQuotePricesDataSet with values from the database.
		''' </summary>
		''' <param name="dataSet">The aQuotePricesDataSet.</param>
		''' <param name="dataRecord">Specifies the data record whose values
		''' should be used for filtering.</param>
		''' <returns>Returns 0.</returns>
		Public Overridable Overloads Function Fill(dataSet As aQuotePricesDataSet, dataRecord As DataRow) As Integer
			' The row must have a QuotePriceID column convertible to Long.
			Return Fill(dataSet, CType(dataRecord("QuotePriceID"),Long))
		End Function

		''' <summary>
		''' Fills aQuotePricesDataSet with values from the database.
		''' </summary>
		''' <param name="dataSet">The aQuotePricesDataSet.</param>
		''' <param name="quotePriceID">Parameter used in selecting
		''' records.</param>
		''' <returns>Returns 0.</returns>
		Public Overridable Overloads Function Fill(dataSet As aQuotePricesDataSet, _
				quotePriceID As Long) As Integer Implements IaQuotePricesDataAdapter.Fill
			' Unlike FillByQuotePriceID, a missing record raises aQuotePricesNotFoundException
			' instead of returning False.
			If (Not FillByQuotePriceID(dataSet, quotePriceID)) Then
				Throw New aQuotePricesNotFoundException(String.Format(CultureInfo.InvariantCulture, _
					resourceManager.GetString("inex"), new Object() {resourceManagerTables.GetString("aQuotePrices")}))
			End If
			Return 0
		End Function

		''' <summary>
		''' Fills aQuotePricesDataSet with values from the database.
		''' </summary>
		''' <param name="dataSet">The aQuotePricesDataSet.</param>
		''' <returns>Returns 0.</returns>
		''' <remarks>
		''' It is possible to specify query parameters on the fill array.
		''' </remarks>
		Public Overridable Overloads Function Fill(dataSet As aQuotePricesDataSet) As Integer Implements IaQuotePricesDataAdapter.Fill
			' Set once GetFillParameters has been called and the first parameter's value set. That value
			' must be text that Long.Parse accepts, and it is used as QuotePriceID.
			If (fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing)
				Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
			Else
				Try
					InitializeMembers()
					' The connection is opened on the current transaction, if any, so these reads
					' run inside it.
					connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
					aQuotePricesSet = dataSet
					' maxRows -1 means no limit. The SQL takes the unpaged branch, and the load
					' loop's count never equals -1.
					LoadChildAquoteprices(0, -1)
					dataSet.AcceptChanges()
				Finally
					Cleanup()
				End Try
			End If
			Return 0
		End Function

		''' <summary>
		''' Fills aQuotePricesDataSet with values from the database.
		''' </summary>
		''' <param name="dataSet">The aQuotePricesDataSet.</param>
		''' <param name="quotePriceID">Parameter used in selecting
		''' records.</param>
		''' <returns>Returns true if record was found.</returns>
		Public Overridable Function FillByQuotePriceID(dataSet As aQuotePricesDataSet, _
				quotePriceID As Long ) As Boolean Implements IaQuotePricesDataAdapter.FillByQuotePriceID
			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			aQuotePricesSet = dataSet
			' A detached row that only carries the key for the scan's parameter.
			' NewaQuotePricesRow does not add it to the table.
			rowaQuotePrices = aQuotePricesSet.aQuotePrices.NewaQuotePricesRow()
			rowaQuotePrices.QuotePriceID = quotePriceID
			Try
			   LoadByQuotePriceID(0, - 1)
			   dataSet.AcceptChanges()
			Finally
			   Cleanup()
			End Try
			' RcdFound48 is 1 only when at least one row was loaded.
			If (RcdFound48 = 0) Then
			   Return false
			End If
			Return true
		End Function
		''' <summary>
		''' Fills aQuotePricesDataSet with the aQuotePrices rows of a job.
		''' </summary>
		''' <param name="dataSet">The typed DataSet instance.</param>
		''' <param name="jobID">Parameter used in selecting
		''' records.</param>
		''' <returns>Returns 0.</returns>
		Public Overridable Overloads Function FillByJobID(dataSet As aQuotePricesDataSet, _
				jobID As Long) As Integer Implements IaQuotePricesDataAdapter.FillByJobID

			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			aQuotePricesSet = dataSet
			' A detached row that carries JobID for the scan's parameter. It is never added to the
			' table.
			rowaQuotePrices = aQuotePricesSet.aQuotePrices.NewaQuotePricesRow()
			rowaQuotePrices.JobID = jobID
			Try
				LoadByJobID(0,-1)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try

			Return 0
		End Function

		''' <summary>
		''' Fills aQuotePricesDataSet with the aQuotePrices rows of a job.
		''' <para>Only loades rows from startRow and a maximum of maxRows.</para>
		''' </summary>
		''' <param name="dataSet">The typed DataSet instance.</param>
		''' <param name="jobID">Parameter used in selecting
		''' records.</param>
		''' <param name="startRow">The first row to load.</param>
		''' <param name="maxRows">Max rows to load.</param>
		''' <returns>Returns 0.</returns>
		Public Overridable Overloads Function FillPageByJobID(dataSet As aQuotePricesDataSet, _
				jobID As Long, startRow as Integer, maxRows as Integer) As Integer Implements IaQuotePricesDataAdapter.FillPageByJobID
			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			aQuotePricesSet = dataSet
			rowaQuotePrices = aQuotePricesSet.aQuotePrices.NewaQuotePricesRow()
			rowaQuotePrices.JobID = jobID
			Try
				LoadByJobID(startRow, maxRows)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
			Return 0
		End Function

		''' <summary>
		''' Gets number of items in the aQuotePrices table, filtered on jobID
		''' </summary>
		''' <param name="jobID">Parameter used in selecting
		''' records.</param>
		Public Overridable Function GetRecordCountByJobID(  _
				jobID As Long ) As Integer Implements IaQuotePricesDataAdapter.GetRecordCountByJobID
			Try
				InitializeMembers()
				GetRecordCountByJobID = GetInternalRecordCountByJobID(jobID)
			Finally
				Cleanup()
			End Try
		End Function

		''' <summary>
		''' Gets total number of items in the aQuotePrices table
		''' filtered on jobID.
		''' </summary>
		Private Function GetInternalRecordCountByJobID( jobID As Long) As Integer
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			cmaQuotePricesSelect1 = connDefault.GetCommand( _
				"SELECT COUNT(*) FROM [aQuotePrices] WITH (NOLOCK) WHERE [JobID] = @JobID ", _
				False)

			' Parameters are added only when the command has none, so a command that already
			' carries them is not given a second set.
			if (cmaQuotePricesSelect1.IDbCommand.Parameters.Count = 0) then
				cmaQuotePricesSelect1.IDbCommand.Parameters.Add (dsDefault.GetDbParameter("@JobID", DbType.Int64))
			end if
			cmaQuotePricesSelect1.SetParameter(0, jobID)
			aQuotePricesSelect1 = cmaQuotePricesSelect1.FetchData
			If aQuotePricesSelect1.IsDBNull(0) Then
				recordCount = 0
			Else
				recordCount = aQuotePricesSelect1.GetInt32(0)
			End If
			aQuotePricesSelect1.Close()
			Return recordCount
		End Function

		Public Overridable Overloads Function Fill(dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaQuotePricesDataAdapter.Fill
			aQuotePricesSet = TryCast(dataSet, aQuotePricesDataSet)
			If (Not aQuotePricesSet Is Nothing) Then
				Return Fill(aQuotePricesSet)
			End If

			aQuotePricesSet = New aQuotePricesDataSet()
			Fill(aQuotePricesSet)
			dataSet.Merge(aQuotePricesSet)
			Return 0
		End Function

		Public Overridable Overloads Function FillPage(dataSet As aQuotePricesDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IaQuotePricesDataAdapter.FillPage

			InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			aQuotePricesSet = dataSet
			Try
				LoadChildAquoteprices (startRow, maxRows)
				dataSet.AcceptChanges()
			Finally
				Cleanup()
			End Try
			Return 0
		End Function

		''' <summary>
		''' Gets total number of record found.
		''' </summary>
		Public Overridable Function GetRecordCount() As Integer Implements IaQuotePricesDataAdapter.GetRecordCount
			Try
				InitializeMembers()
				GetRecordCount = GetInternalRecordCount()
			Finally
				Cleanup()
			End Try
		End Function

		''' <summary>
		''' Gets total number of records in the table.
		''' </summary>
		Private Function GetInternalRecordCount() As Integer
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			cmaQuotePricesSelect2 = connDefault.GetCommand( _
				"SELECT COUNT(*) FROM [aQuotePrices] WITH (NOLOCK) ", _
				False)

			aQuotePricesSelect2 = cmaQuotePricesSelect2.FetchData
			If aQuotePricesSelect2.IsDBNull(0) Then
				recordCount = 0
			Else
				recordCount = aQuotePricesSelect2.GetInt32(0)
			End If
			aQuotePricesSelect2.Close()
			Return recordCount
		End Function

		''' <summary>
		''' Gets the query parameter array used to perform filtering on
		''' the Fill() function.
		''' </summary>
		''' <returns>The fill parameters.</returns>
		Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
			If fillDataParameters Is Nothing
				' The array is cached so that a Value set on it by the caller is read by the next
				' Fill(dataSet).
				Dim dbFactory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
				Dim parameter As DbParameter = dbFactory.CreateParameter
				parameter.ParameterName = "QuotePriceID"
				parameter.DbType = DbType.Int64
				fillDataParameters = New DbParameter() {parameter}
			End If
			Return fillDataParameters
		End Function

		#End Region ' Fill


		#Region "Update"

		''' <summary>
		''' Updates the datasource with the changed values.
		''' </summary>
		Public Overridable Overloads Function Update(dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaQuotePricesDataAdapter.Update
			InitializeMembers()
			aQuotePricesSet = CType(dataSet, aQuotePricesDataSet)
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			If (Not aQuotePricesSet Is Nothing) Then
				Try
						' Every changed row is written in one transaction. Any exception rolls
						' back all of them and is rethrown.
						connDefault.BeginTransaction()
						Dim rowaQuotePrices As aQuotePricesDataSet.aQuotePricesRow
						 For Each rowaQuotePrices In aQuotePricesSet.aQuotePrices
							Me.rowaQuotePrices = rowaQuotePrices
							' Rows without pending changes cause no database work.
							If (Helpers.IsRowChanged(Me.rowaQuotePrices)) Then
								' This must run before the insert, update or delete call. It sets
								' Gx_mode, the original values and _Gxremove, which those calls
								' rely on.
								ReadRowAquoteprices
								If (Me.rowaQuotePrices.RowState = DataRowState.Added) then
									InsertAquoteprices
								Else
									' Set by ReadRowAquoteprices when the row state was Deleted.
									if (Me._Gxremove) then
										Delete
									Else
										UpdateAquoteprices
									End If
								End If
							End If
						Next rowaQuotePrices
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
		#End Region ' Update


		#Region "Load Rows"

		Private Sub LoadRowAquoteprices()
			AddRowAquoteprices()
		End Sub

		''' <summary>
		''' Stores the mode and the original values of the current row
		''' before it is written to the data source.
		''' </summary>
		Private Sub ReadRowAquoteprices()
			Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaQuotePrices.RowState)
			if (Me.rowaQuotePrices.RowState <> DataRowState.Added) then
				' The concurrency check compares against the values as first loaded. An Added row
				' has no Original version, and reading one would throw, so its current values are
				' used instead.
				m__QuotePriceContingincyOriginal = Me.rowaQuotePrices.Item("QuotePriceContingincy", DataRowVersion.Original)
				m__QuotePriceInsuranceOriginal = Me.rowaQuotePrices.Item("QuotePriceInsurance", DataRowVersion.Original)
				m__JobIDOriginal = Me.rowaQuotePrices.Item("JobID", DataRowVersion.Original)
			Else
				m__QuotePriceContingincyOriginal = Me.rowaQuotePrices.Item("QuotePriceContingincy")
				m__QuotePriceInsuranceOriginal = Me.rowaQuotePrices.Item("QuotePriceInsurance")
				m__JobIDOriginal = Me.rowaQuotePrices.Item("JobID")
			End If
			
			_Gxremove = Me.rowaQuotePrices.RowState = DataRowState.Deleted
			If (_Gxremove) Then
				' A Deleted row throws when its current values are read, and the delete path reads
				' the row through Item. _Gxremove is captured above, before this assignment.
				Me.rowaQuotePrices = ctype(DataSetUtil.CloneOriginalDataRow(Me.rowaQuotePrices), aQuotePricesDataSet.aQuotePricesRow)
			End If
		End Sub

	#End Region ' Load Rows

	#Region "Integrity"
		''' <summary>
		''' Checks foreign key constraints and throws exception if invalid.
		''' </summary>
		Private Sub CheckIntegrityErrorsAquoteprices()
			Dim dataReader As IDataReader
			Dim cmdLocal As ReadWriteCommand = connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", _
					False)
			if (cmdLocal.IDbCommand.Parameters.Count = 0) then
				cmdLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
			End If
			cmdLocal.SetParameter(0, rowaQuotePrices.Item("JobID"))
			dataReader = cmdLocal.FetchData()

			' No aJobs row for this JobID: the error names the missing job.
			If (Not cmdLocal.HasMoreRows) Then
				dataReader.Close()
				Throw New aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, _
					resourceManager.GetString("inex"), new Object() {resourceManagerTables.GetString("aJobs")}))
			End If

			dataReader.Close()
			' The job exists, yet the statement still failed on a foreign key. A general error is
			' thrown, so this method never returns normally.
			Throw new ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
		End Sub

	#End Region 'Checking Integrity

	#Region "Obtain By PK"

		''' <summary>
		''' Selects data from the aQuotePrices table based on the primary key
		''' of the current row and sets the record found flag.
		''' </summary>
		Private Sub GetByPrimaryKey()
			Dim dataReader As IDataReader
			Dim cmdLocal As ReadWriteCommand = connDefault.GetCommand("SELECT [QuotePriceID], [QuotePriceContingincy], [QuotePriceInsurance], [JobID] FROM [aQuotePrices] WITH (NOLOCK) WHERE [QuotePriceID] = @QuotePriceID ", _
					False)
			if (cmdLocal.IDbCommand.Parameters.Count = 0) then
				cmdLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceID", DbType.Int64))
			End If
			cmdLocal.SetParameter(0, rowaQuotePrices.Item("QuotePriceID"))
			dataReader = cmdLocal.FetchData()

			If (cmdLocal.HasMoreRows) Then
				RcdFound48 = 1
			   rowaQuotePrices.Item("QuotePriceID") = dsDefault.Db.GetInt64(dataReader,0)
			   rowaQuotePrices.Item("QuotePriceContingincy") = dsDefault.Db.GetDecimal(dataReader,1)
			   rowaQuotePrices.Item("QuotePriceInsurance") = dsDefault.Db.GetDecimal(dataReader,2)
			   rowaQuotePrices.Item("JobID") = dsDefault.Db.GetInt64(dataReader,3)
				sMode48 = Gx_mode
				Gx_mode = StatementType.Select
				Gx_mode = sMode48
			Else
				RcdFound48 = 0
			End If
			dataReader.Close()
		End Sub

	#End Region ' Obtain By PK

	#Region "Concurrency"

		''' <summary>
		''' Checks if the values currently in the database table are the
		''' same as the values originally selected. Uses optimistic
		''' concurrency checking.
		''' </summary>
		Private Sub CheckOptimisticConcurrencyAquoteprices()
			Dim dataReader As IDataReader
			Dim cmdLocal As ReadWriteCommand

			' Insert mode skips the check because no stored row exists yet to compare against.
			If (Not Gx_mode = StatementType.Insert) Then
				' UPDLOCK keeps the row locked until the transaction begun in Update ends, so the
				' values compared here cannot change before the write that follows.
				cmdLocal = connDefault.GetCommand("SELECT [QuotePriceID], [QuotePriceContingincy], [QuotePriceInsurance], [JobID] FROM [aQuotePrices] WITH (UPDLOCK) WHERE [QuotePriceID] = @QuotePriceID ", _
				False)
				if (cmdLocal.IDbCommand.Parameters.Count = 0) then
					cmdLocal.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceID", DbType.Int64))
				End If
				cmdLocal.SetParameter(0,Me.rowaQuotePrices.Item("QuotePriceID"))
				dataReader = cmdLocal.FetchData()

				' A lock reported by the command is raised as its own exception, before any value
				' is compared.
				If (cmdLocal.Locked) Then
					dataReader.Close()
					Throw New aQuotePricesDataLockedException( _
						String.Format(CultureInfo.InvariantCulture, _
						resourceManager.GetString("lock"), new Object() {resourceManagerTables.GetString("aQuotePrices")}))
				End If

				' A missing row or any differing contingency, insurance or job value counts as a
				' change made by someone else, and the save stops with
				' aQuotePricesDataChangedException.
				If (  _
				(    Not cmdLocal.HasMoreRows) OrElse _
				(    Not m__QuotePriceContingincyOriginal.Equals(dsDefault.Db.GetDecimal(dataReader, 1))) _
				OrElse (    Not m__QuotePriceInsuranceOriginal.Equals(dsDefault.Db.GetDecimal(dataReader, 2))) _
				OrElse (    Not m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 3)))) Then
					dataReader.Close()
					Throw New aQuotePricesDataChangedException( _
						String.Format(CultureInfo.InvariantCulture, _
						resourceManager.GetString("waschg"), new Object() {resourceManagerTables.GetString("aQuotePrices")}))
				End If
				dataReader.Close()
			End If
		End Sub

	#End Region ' Concurrency

	#Region "Insert"

		''' <summary>
		''' Inserts values into the data source based on the values
		''' contained in the DataSet
		''' </summary>
		Private Sub InsertAquoteprices()
			CheckOptimisticConcurrencyAquoteprices
			AfterConfirmAquoteprices()
			Dim reader As IDataReader
			' QuotePriceID is left out of the column list so the database assigns it.
			' SCOPE_IDENTITY returns numeric(38,0), which arrives as a Decimal; hence GetDecimal
			' and the Int64 conversion below.
			Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aQuotePrices] ([QuotePriceContingincy], [QuotePriceInsurance], [JobID]) VALUES (@QuotePriceContingincy, @QuotePriceInsurance, @JobID); SELECT SCOPE_IDENTITY()", _
			False)
			if (cmd.IDbCommand.Parameters.Count = 0) then
				cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceContingincy", DbType.Currency))
				cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceInsurance", DbType.Currency))
				cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
			End If
			' Foreign key and duplicate key failures are read back through cmd.ForeignKeyError and
			' cmd.DupKey after FetchData.
			cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
			cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.DupKeyError
			cmd.SetParameter (0, Me.rowaQuotePrices.Item("QuotePriceContingincy"))
			cmd.SetParameter (1, Me.rowaQuotePrices.Item("QuotePriceInsurance"))
			cmd.SetParameter (2, Me.rowaQuotePrices.Item("JobID"))
			reader = cmd.FetchData
			' The new key is copied into the row only when neither error flag is set.
			if ((Not cmd.ForeignKeyError) AndAlso (Not cmd.DupKey))then
				Me.rowaQuotePrices.QuotePriceID = Convert.ToInt64(reader.GetDecimal(0))
					reader.Close
			End If
			If (cmd.ForeignKeyError) Then
				' This call always throws, so a foreign key failure ends the save. Update then
				' rolls back.
				CheckIntegrityErrorsAquoteprices
			End If
			If (cmd.DupKey) Then
				reader.Close
				Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aQuotePrices")))
			End If
			' Fires before Update commits. A rollback can still follow, so handlers see work that
			' may not be kept.
			OnaQuotePricesUpdated( New aQuotePricesEventArgs(Me.rowaQuotePrices, StatementType.Insert) )
			EndLevelAquoteprices()
		End Sub
		
	#End Region ' Insert

	#Region "Update Row"

		''' <summary>
		''' Updates values in the data source based on the values
		''' contained in the current row.
		''' </summary>
		Private Sub UpdateAquoteprices()
			CheckOptimisticConcurrencyAquoteprices
			' Updating fires after the concurrency check and before SetParameter reads the row, so
			' values changed by a handler are the ones written.
			AfterConfirmAquoteprices()
			Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [aQuotePrices] SET [QuotePriceContingincy]=@QuotePriceContingincy, [QuotePriceInsurance]=@QuotePriceInsurance, [JobID]=@JobID  WHERE [QuotePriceID] = @QuotePriceID", _
			False)
			if (cmd.IDbCommand.Parameters.Count = 0) then
				cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceContingincy", DbType.Currency))
				cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceInsurance", DbType.Currency))
				cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
				cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceID", DbType.Int64))
			End If
			cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
			cmd.SetParameter (0, Me.rowaQuotePrices.Item("QuotePriceContingincy"))
			cmd.SetParameter (1, Me.rowaQuotePrices.Item("QuotePriceInsurance"))
			cmd.SetParameter (2, Me.rowaQuotePrices.Item("JobID"))
			cmd.SetParameter (3, Me.rowaQuotePrices.Item("QuotePriceID"))
			cmd.ExecuteStmt()
			If (cmd.ForeignKeyError) Then
				CheckIntegrityErrorsAquoteprices
			End If
			OnaQuotePricesUpdated( New aQuotePricesEventArgs(Me.rowaQuotePrices, StatementType.Update) )
			EndLevelAquoteprices()
		End Sub
		
	#End Region ' Update Row


	#Region "Delete"

		''' <summary>
		''' Deletes values in the data source based on the values
		''' contained in the current row.
		''' </summary>
		Private Sub Delete()
			' Set before the event and the check so both see Delete mode.
			Gx_mode = StatementType.Delete
			CheckOptimisticConcurrencyAquoteprices()
			AfterConfirmAquoteprices()
			Dim cmd As ReadWriteCommand
			cmd = connDefault.GetCommand("DELETE FROM [aQuotePrices]  WHERE [QuotePriceID] = @QuotePriceID", False)
			if (cmd.IDbCommand.Parameters.Count = 0) then
				cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceID", DbType.Int64))
			end if
			cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError
			cmd.SetParameter(0, rowaQuotePrices.Item("QuotePriceID"))
			cmd.ExecuteStmt()
			If (cmd.ForeignKeyError) Then Throw New Deklarit.InvalidDeleteException()
			OnaQuotePricesUpdated( New aQuotePricesEventArgs(rowaQuotePrices, StatementType.Delete) )
			' The row is marked deleted only after the DELETE statement and the Updated event.
			rowaQuotePrices.Delete()
			sMode48 = Gx_mode
			Gx_mode = StatementType.Delete
			EndLevelAquoteprices()
			Gx_mode = sMode48
		End Sub
		
	#End Region ' Delete

	#Region "End Level"

		''' <summary>
		''' Clears the modified flag.
		''' </summary>
		Private Sub EndLevelAquoteprices()
			IsModified = 0
		End Sub
	#End Region ' End Level

		#Region "Scans"
	#Region "Scan By QuotePriceID"

		''' <summary>
		''' Selects datasource values starting from the record
		''' passed into the DataSet.
		''' <para>Only loades rows from startRow and a maximum of maxRows.</para>
		''' </summary>
		''' <param name="startRow">The first row to load.</param>
		''' <param name="maxRows">Max rows to load.</param>
		''' <remarks>
		''' Used in LoadByQuotePriceID
		''' </remarks>
		Private Sub ScanByQuotePriceID(startRow As Integer, maxRows As Integer)
			m_WhereString = " WHERE TM1.[QuotePriceID] = @QuotePriceID"

			' Negative maxRows loads every match. With startRow 0, TOP maxRows is used, and
			' maxRows 0 returns nothing. Otherwise ROW_NUMBER selects a window: startRow 20 and
			' maxRows 10 give page numbers 21 to 30.
			If (maxRows >= 0) Then
			   If (startRow = 0) Then
				  scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString48 _
		  & "  FROM [aQuotePrices] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuotePriceID]"
			   Else
				  scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString48 _
		  & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuotePriceID] ) AS DK_PAGENUM " _
		  & "  FROM [aQuotePrices] TM1 WITH (NOLOCK) " & m_WhereString _
		  & " ) AS DK_PAGE" & " WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			   End If
			Else
			   scmdbuf = "SELECT " & m_SelectString48 _
		  & " FROM [aQuotePrices] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuotePriceID] "
			End If
			cmaQuotePricesSelect5 = connDefault.GetCommand(scmdbuf, False)

			If (cmaQuotePricesSelect5.IDbCommand.Parameters.Count = 0) Then
				cmaQuotePricesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceID", DbType.Int64))
			End If
			cmaQuotePricesSelect5.SetParameter (0, rowaQuotePrices.Item("QuotePriceID"))
			aQuotePricesSelect5 = cmaQuotePricesSelect5.FetchData()

			RcdFound48 = 0
			ScanLoadAquoteprices()
			LoadDataAquoteprices(maxRows)
		End Sub
	#End Region ' Scan By QuotePriceID
	#Region "Scan By JobID"

		''' <summary>
		''' Selects datasource values starting from the record
		''' passed into the DataSet.
		''' <para>Only loades rows from startRow and a maximum of maxRows.</para>
		''' </summary>
		''' <param name="startRow">The first row to load.</param>
		''' <param name="maxRows">Max rows to load.</param>
		''' <remarks>
		''' Used in LoadByJobID
		''' </remarks>
		Private Sub ScanByJobID(startRow As Integer, maxRows As Integer)
			m_WhereString = " WHERE TM1.[JobID] = @JobID"

			' Same paging rules as ScanByQuotePriceID. For example, startRow 5 and maxRows 5
			' select rows 6 to 10 of the job's prices.
			If (maxRows >= 0) Then
			   If (startRow = 0) Then
				  scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString48 _
		  & "  FROM [aQuotePrices] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuotePriceID]"
			   Else
				  scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString48 _
		  & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuotePriceID] ) AS DK_PAGENUM " _
		  & "  FROM [aQuotePrices] TM1 WITH (NOLOCK) " & m_WhereString _
		  & " ) AS DK_PAGE" & " WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			   End If
			Else
			   scmdbuf = "SELECT " & m_SelectString48 _
		  & " FROM [aQuotePrices] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuotePriceID] "
			End If
			cmaQuotePricesSelect5 = connDefault.GetCommand(scmdbuf, False)

			If (cmaQuotePricesSelect5.IDbCommand.Parameters.Count = 0) Then
				cmaQuotePricesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
			End If
			cmaQuotePricesSelect5.SetParameter (0, rowaQuotePrices.Item("JobID"))
			aQuotePricesSelect5 = cmaQuotePricesSelect5.FetchData()

			RcdFound48 = 0
			ScanLoadAquoteprices()
			LoadDataAquoteprices(maxRows)
		End Sub
	#End Region ' Scan By JobID
	#Region "Scan Start Rows"
		''' <summary>
		''' Selects datasource values starting from the record
		''' passed into the DataSet.
		''' <para>Only loades rows from startRow and a maximum of maxRows.</para>
		''' </summary>
		''' <param name="startRow">The first row to load.</param>
		''' <param name="maxRows">Max rows to load.</param>
		''' <remarks>
		''' Used in LoadChildAquoteprices
		''' </remarks>
		Private Sub ScanStartAquoteprices(startRow As Integer, maxRows As Integer)
			m_WhereString = ""

				' Same paging rules with no WHERE clause, so the window runs over the whole table
				' in QuotePriceID order.
				If (maxRows >= 0) Then
					If (startRow = 0) Then
						  scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString48 _
				  & "  FROM [aQuotePrices] TM1 WITH (NOLOCK)" & m_WhereString _
				  & " ORDER BY TM1.[QuotePriceID]"
					Else
						  scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString48 _
				  & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuotePriceID] ) AS DK_PAGENUM " _
				  & "  FROM [aQuotePrices] TM1 WITH (NOLOCK) " & m_WhereString _
				  & " ) AS DK_PAGE" & " WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
					End If
				Else
					scmdbuf = "SELECT " & m_SelectString48 _
				  & " FROM [aQuotePrices] TM1 WITH (NOLOCK)" & m_WhereString _
				  & " ORDER BY TM1.[QuotePriceID] "
				End If
				cmaQuotePricesSelect5 = connDefault.GetCommand(scmdbuf, False)

			aQuotePricesSelect5 = cmaQuotePricesSelect5.FetchData()
			RcdFound48 = 0
			ScanLoadAquoteprices()
			LoadDataAquoteprices(maxRows)
		End Sub

	#End Region ' Scan Start Rows


	#Region "Scan Next"
		Private Sub ScanNextAquoteprices()
			' Storing the Read result lets ScanLoadAquoteprices detect the end of the reader.
			cmaQuotePricesSelect5.HasMoreRows = aQuotePricesSelect5.Read
			RcdFound48 = 0
			ScanLoadAquoteprices()
		End Sub

	#End Region ' Scan Next

	#Region "Scan Load"

		Private Sub ScanLoadAquoteprices()

			' Scans run in Select mode. Update sets its own mode per row through
			' ReadRowAquoteprices.
			Gx_mode = StatementType.Select
			If (cmaQuotePricesSelect5.HasMoreRows) Then
				RcdFound48 = 1
			rowaQuotePrices.Item("QuotePriceID") = dsDefault.Db.GetInt64(aQuotePricesSelect5, 0)
			rowaQuotePrices.Item("QuotePriceContingincy") = dsDefault.Db.GetDecimal(aQuotePricesSelect5, 1)
			rowaQuotePrices.Item("QuotePriceInsurance") = dsDefault.Db.GetDecimal(aQuotePricesSelect5, 2)
			rowaQuotePrices.Item("JobID") = dsDefault.Db.GetInt64(aQuotePricesSelect5, 3)
			End If
		End Sub

	#End Region ' Scan Load

	#Region "Scan End"

		Private Sub ScanEndAquoteprices()
			aQuotePricesSelect5.Close()
		End Sub

	#End Region ' Scan End

	#End Region ' Scans

	#Region "Before Confirm"

		''' <summary>
		''' Fires the aQuotePricesUpdating event.
		''' </summary>
		Private Sub AfterConfirmAquoteprices()
			' Reports the mode in effect when the row is about to be written: Insert, Update or
			' Delete.
			OnaQuotePricesUpdating( New aQuotePricesEventArgs(Me.rowaQuotePrices, Gx_mode) )
		End Sub

	#End Region

	#Region "Create New Row"
		''' <summary>
		''' Creates a new, detached aQuotePrices row to read values into.
		''' </summary>
		Private Sub CreateNewRowAquoteprices()
			rowaQuotePrices = aQuotePricesSet.aQuotePrices.NewaQuotePricesRow()
		End Sub
	#End Region ' Create New Row

	#Region "Load Child"
		''' <summary>
		''' Loads aQuotePrices records into the aQuotePricesSet.
		''' </summary>
		''' <remarks>
		''' The EnforceConstraints setting of the DataSet is restored after
		''' the data has been loaded.
		''' </remarks>
		Private Sub LoadChildAquoteprices(ByVal startRow As Integer, ByVal maxRows As Integer)
			CreateNewRowAquoteprices()
			Dim enforceConstraints As Boolean = aQuotePricesSet.EnforceConstraints
			' BeginLoadData suspends notifications, index maintenance and constraints while rows
			' are added. EndLoadData turns them back on and may throw if the loaded rows violate a
			' constraint.
			aQuotePricesSet.aQuotePrices.BeginLoadData()
			ScanStartAquoteprices(startRow, maxRows)
			aQuotePricesSet.aQuotePrices.EndLoadData()
			' EnforceConstraints is put back to the value it had before loading.
			aQuotePricesSet.EnforceConstraints = enforceConstraints
		End Sub
	#End Region ' Load Child

	#Region "Load Data"

		''' <summary>
		''' Transfers data from the data reader to the DataSet.
		''' </summary>
		Private Sub LoadDataAquoteprices(maxRows As Integer)
			Dim count As Integer = 0

			If (Not (RcdFound48 = 0)) Then
				ScanLoadAquoteprices()
				' The loop stops at the end of the reader or after maxRows rows. With maxRows 3
				' and 5 rows returned, count reaches 3 and the last 2 are left unread.
				Do While ((Not (RcdFound48 = 0)) AndAlso ((count <> maxRows)))
					count = count + 1
					' The filled row is added first, and a new detached row is created before the
					' next read, so the next record does not overwrite a row already in the table.
					LoadRowAquoteprices()
			CreateNewRowAquoteprices()
			ScanNextAquoteprices()
				Loop
			End If

			' After the loop, RcdFound48 is 0 because the reader was read to its end or stopped.
			' It is reset here so callers can tell that at least one row was loaded.
			If (count > 0) Then
				RcdFound48 = 1
			End If
			ScanEndAquoteprices()

			' The current row becomes the table's last row. If the DataSet already held rows, that
			' may be one not loaded by this call.
			If (aQuotePricesSet.aQuotePrices.Count() > 0) Then
				Me.rowaQuotePrices = aQuotePricesSet.aQuotePrices(aQuotePricesSet.aQuotePrices.Count() - 1)
			End If
		End Sub

	#End Region ' Load Data

	#Region "Load By PK"
		Private Sub LoadByQuotePriceID(ByVal startRow As Integer, ByVal maxRows As Integer)
			Dim enforceConstraints As Boolean = aQuotePricesSet.EnforceConstraints
			aQuotePricesSet.aQuotePrices.BeginLoadData()
			ScanByQuotePriceID(startRow, maxRows)
			aQuotePricesSet.aQuotePrices.EndLoadData()
			aQuotePricesSet.EnforceConstraints = enforceConstraints

			If (aQuotePricesSet.aQuotePrices.Count() > 0) Then
				Me.rowaQuotePrices = aQuotePricesSet.aQuotePrices(aQuotePricesSet.aQuotePrices.Count() - 1)
			End If
		End Sub
	#End Region ' Load By PK

	#Region "Load By Jobs"

		''' <summary>
		''' Gets a list of aQuotePrices records from the data source based upon the job.
		''' </summary>
		Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
			Dim enforceConstraints As Boolean = aQuotePricesSet.EnforceConstraints
			aQuotePricesSet.aQuotePrices.BeginLoadData()
			ScanByJobID(startRow, maxRows)
			aQuotePricesSet.aQuotePrices.EndLoadData()
			aQuotePricesSet.EnforceConstraints = enforceConstraints

			If (aQuotePricesSet.aQuotePrices.Count() > 0) Then
				Me.rowaQuotePrices = aQuotePricesSet.aQuotePrices(aQuotePricesSet.aQuotePrices.Count() - 1)
			End If
		End Sub

	#End Region ' Load By Jobs

	#Region "AddRow"
		Private Sub AddRowAquoteprices()
			aQuotePricesSet.aQuotePrices.AddaQuotePricesRow(Me.rowaQuotePrices)
		End Sub
	#End Region ' AddRow

	#Region "DataEvents"

		Private Sub OnaQuotePricesUpdated(ByVal e As aQuotePricesEventArgs)
			RaiseEvent aQuotePricesUpdated(Me, e)
		End Sub

		Private  Sub OnaQuotePricesUpdating(ByVal e As aQuotePricesEventArgs)
			RaiseEvent aQuotePricesUpdating(Me, e)
		End Sub

	#End Region ' DataEvents

	#Region "Cleanup"
		''' <summary>
		''' Performs any needed cleanup.
		''' </summary>
		protected Sub Cleanup()
			' Disposes the DataStore created by InitializeMembers. The next public call creates a
			' new one.
			dsDefault.Dispose()
		End Sub

	#End Region

	#Region "Functions"
		''' <summary>
		''' Initializes variables.
		''' </summary>
		Private Sub Initialize()
			resourceManager = Deklarit.Utils.ResourceManager.Instance
			' Table display names used in messages come from the "Tables" resources of this
			' assembly.
			resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
			RcdFound48 = 0
			scmdbuf = ""
			recordCount = 0
			_Gxremove = False
			' Fresh Object placeholders are equal to no database value. A concurrency check run
			' before ReadRowAquoteprices would therefore always report a change.
			m__QuotePriceContingincyOriginal = new Object()
			m__QuotePriceInsuranceOriginal = new Object()
			m__JobIDOriginal = new Object()
			IsModified = 0
			m_WhereString = ""
			' With no transaction set, the one stored in the current thread's named data slot is
			' used. Calls on the same thread then join that ambient transaction.
			If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
				Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
				m_TransactionFromSlot = True
			End If
		End Sub
	#End Region ' Functions

	#Region "Helper Classes"

		''' <summary>
		''' Provides data for the aQuotePricesUpdated and aQuotePricesUpdating events.
		''' </summary>
		Public Class aQuotePricesEventArgs
			Inherits EventArgs
			Private m_statementType As StatementType
			Private m_dataRow As aQuotePricesDataSet.aQuotePricesRow

			 Public  Sub New(ByVal row As aQuotePricesDataSet.aQuotePricesRow, _
					ByVal statementType As StatementType)
				  m_dataRow = row
				  m_statementType = statementType
			End Sub

			Public ReadOnly Property StatementType() As StatementType
				Get
					return m_statementType
				End Get
			End Property

			Public Property Row() As aQuotePricesDataSet.aQuotePricesRow
				Get
					return m_dataRow
				End Get
				Set (ByVal Value As aQuotePricesDataSet.aQuotePricesRow)
					m_dataRow = value
				End Set
			End Property
		End Class

	#End Region 'Helper Classes

	#Region "Custom Exceptions"

		<Serializable()> _
		Public Class aQuotePricesNotFoundException
			Inherits Deklarit.DataNotFoundException

			Public Sub New()
			End Sub

			Public Sub New(ByVal message As String)
				MyBase.New(message)
			End Sub

			Public Sub New(ByVal message As String, ByVal inner As Exception)
				MyBase.New(message, inner)
			End Sub

			''' <summary>
			''' Needed so the exception can be deserialized.
			''' </summary>
			Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
				MyBase.New(info, context)
			End Sub
		End Class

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
		''' Within this adapter, the unqualified name ForeignKeyNotFoundException resolves to this
		''' nested type, not to the Deklarit one it inherits from.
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

		<Serializable()> _
		Public Class aQuotePricesDataLockedException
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

		<Serializable()> _
		Public Class aQuotePricesDataChangedException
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

	#End Region ' Custom Exceptions

		Public Delegate Sub aQuotePricesUpdateEventHandler(ByVal sender As Object, ByVal e As aQuotePricesEventArgs)
End Class
