Option Explicit On 

Imports System.Resources

''' <summary>
''' Business data adapter for the table 'aQuoteMaterials'
''' </summary>
Public Class aQuoteMaterialsDataAdapter
	Implements IDataAdapter, IaQuoteMaterialsDataAdapter

	''' <summary>
	''' Target of every load and update; public calls replace it with the caller's dataset, so rows
	''' are written straight into the caller's table.
	''' </summary>
	Private aQuoteMaterialsSet As aQuoteMaterialsDataSet
	''' <summary>
	''' Transaction handed to GetReadWriteConnection; it is either set by the caller through
	''' Transaction or taken from the thread's named data slot in Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
	''' on the next call instead of keeping a stale value; a caller-set transaction clears it.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	''' <summary>
	''' Working row: in searches it carries the key value the Scan methods bind as the parameter,
	''' while loading it receives each reader row before being added, and during Update it is the
	''' row being written.
	''' </summary>
	Private rowaQuoteMaterials As aQuoteMaterialsDataSet.aQuoteMaterialsRow
	''' <summary>
	''' Built lazily by GetFillParameters; when a caller has put a value in its single
	''' QuoteMaterialID parameter, the parameterless Fill loads just that ID.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter
	''' <summary>
	''' Column list shared by every paged and unpaged SELECT; its order fixes the reader ordinals 0
	''' to 10 that ScanLoadAquotematerials reads, so a column must be added or moved in both places
	''' together.
	''' </summary>
	Private ReadOnly m_SelectString51 As String = "TM1.[QuoteMaterialID], TM1.[QuoteMaterialUnit], TM1.[QuoteMaterialUnitCost], TM1.[QuoteMaterialTotalCost], TM1.[QuoteMaterialSqm], TM1.[QuoteMaterialTotalSqm], TM1.[QuoteMaterialIsSelected], TM1.[QuoteMaterialNotes], TM1.[QuoteMaterialMarkup], TM1.[PartID], TM1.[JobSectionID]"
	''' <summary>
	''' Found flag, 1 when the last fetch or load produced at least one row and 0 otherwise;
	''' FillByQuoteMaterialID turns it into its Boolean result.
	''' </summary>
	Private RcdFound51 As Short
	''' <summary>
	''' Reset to 0 by Initialize and EndLevelAquotematerials after each written row.
	''' </summary>
	Private IsModified As Short
	''' <summary>
	''' Holds the last COUNT(*) result so the count methods can close their reader before returning
	''' it.
	''' </summary>
	Private recordCount As Integer
	''' <summary>
	''' SQL text of the current scan, rebuilt by each Scan method before GetCommand.
	''' </summary>
	Private scmdbuf As String
	''' <summary>
	''' WHERE clause of the current scan; empty for the unfiltered scan, otherwise it names the
	''' single parameter the scan binds.
	''' </summary>
	Private m_WhereString As String
	''' <summary>
	''' True while the row being processed in Update is a deleted row; it picks the Delete branch.
	''' </summary>
	Private _Gxremove As Boolean
	''' <summary>
	''' Intermediate result of the first half of the concurrency comparison, carried into the second
	''' test.
	''' </summary>
	Private _Condition As Boolean

	''' <summary>
	''' Data store created anew by InitializeMembers on every public call and disposed by Cleanup;
	''' it supplies connections, parameters and typed reader access.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As ResourceManager
	Private resourceManagerTables As ResourceManager
	''' <summary>
	''' Connection for the current operation; every command in the class is created from it, so all
	''' of them share its transaction.
	''' </summary>
	Private connDefault As Deklarit.Data.ReadWriteConnection

	' @CHANGE: Select queries
	Private cmaQuoteMaterialsSelect1 As Deklarit.Data.ReadWriteCommand
	''' <summary>
	''' Reader for the PartID count; the readers for the other count and scan commands follow the
	''' same pairing.
	''' </summary>
	Private aQuoteMaterialsSelect1 As IDataReader
	Private cmaQuoteMaterialsSelect2 As Deklarit.Data.ReadWriteCommand
	Private aQuoteMaterialsSelect2 As IDataReader
	Private cmaQuoteMaterialsSelect3 As Deklarit.Data.ReadWriteCommand
	Private aQuoteMaterialsSelect3 As IDataReader

	Private cmaQuoteMaterialsSelect6 As Deklarit.Data.ReadWriteCommand
	Private aQuoteMaterialsSelect6 As IDataReader

	''' <summary>
	''' Statement kind for the row in hand: Select while scanning, and in Update the kind derived
	''' from the row state (Delete is forced in Delete); it is passed to the Updating event and used
	''' to skip the concurrency check for inserts.
	''' </summary>
	Private Gx_mode As StatementType
	''' <summary>
	''' Scratch copy used to restore Gx_mode after it is overwritten temporarily.
	''' </summary>
	Private sMode51 As StatementType

	' @CHANGE: Stores original values for optimistic concurrency
	Private m__QuoteMaterialUnitOriginal As [Object]
	Private m__QuoteMaterialUnitCostOriginal As [Object]
	Private m__QuoteMaterialTotalCostOriginal As [Object]
	Private m__QuoteMaterialSqmOriginal As [Object]
	Private m__QuoteMaterialTotalSqmOriginal As [Object]
	Private m__QuoteMaterialIsSelectedOriginal As [Object]
	Private m__QuoteMaterialNotesOriginal As [Object]
	Private m__QuoteMaterialMarkupOriginal As [Object]
	Private m__PartIDOriginal As [Object]
	Private m__JobSectionIDOriginal As [Object]

	''' <summary>
	''' Does no setup of its own; connection, dataset and resource state are built by
	''' InitializeMembers at the start of each public operation.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Gives every operation a clean state: a new empty dataset as default target, Initialize to
	''' reset fields and resolve the transaction, then a new DataStore on SqlClient with the
	''' configured connection string. Callers then replace aQuoteMaterialsSet with their own
	''' dataset.
	''' </summary>
	Private Sub InitializeMembers()
		Me.aQuoteMaterialsSet = New aQuoteMaterialsDataSet
		Me.Initialize()
		' @CHANGE: Set to specified connection database
		Me.dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	End Sub

	''' <summary>
	''' Caller-supplied transaction for the next operations; setting it stops Initialize from
	''' replacing it with the thread-slot transaction.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
			' Marks the transaction as chosen explicitly, so Initialize keeps it instead of
			' re-reading the thread slot.
			m_TransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' IDataAdapter implementation.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' Fixed value; the setter discards whatever is assigned.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' IDataAdapter implementation.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			' Fixed value; the setter discards whatever is assigned.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' IDataAdapter implementation.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection on every read, so mappings added to the returned object are
			' not kept.
			Dim tableMappingColl As New System.Data.Common.DataTableMappingCollection()

			Return tableMappingColl
		End Get
	End Property

	''' <summary>
	''' IDataAdapter implementation.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Reads no schema from the database and ignores schemaType; it hands back the tables
		' already in the given dataset, which for the typed dataset are defined by its own schema.
		Dim returnTables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(returnTables, 0)
		Return returnTables
	End Function

	''' <summary>
	''' Fills a aQuoteMaterials DataSet with values from a data source.
	''' </summary>
	''' <param name="dataSet">A aQuoteMaterials DataSet.</param>
	''' <param name="dataRecord">IDataRecord that contains values to fill the DataSet with.</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Overloads Function Fill(ByVal dataSet As aQuoteMaterialsDataSet, ByVal dataRecord As IDataRecord) As Integer
		' Takes only the QuoteMaterialID column from the record and loads by that key; it throws
		' on a missing column, and the CType fails on DBNull.
		Return Fill(dataSet, CType(dataRecord("QuoteMaterialID"), Int64))
	End Function

	''' <summary>
	''' Fills a aQuoteMaterials DataSet with values from a data source.
	''' </summary>
	''' <param name="dataSet">A aQuoteMaterials DataSet.</param>
	''' <param name="dataRecord">DataRow that contains values to fill the DataSet with.</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Overloads Function Fill(ByVal dataSet As aQuoteMaterialsDataSet, ByVal dataRecord As DataRow) As Integer
		' Same as the IDataRecord overload but reads the key from a DataRow's current values.
		Return Fill(dataSet, CType(dataRecord("QuoteMaterialID"), Int64))
	End Function

	''' <summary>
	''' Fills a aQuoteMaterials DataSet with values from a data source.
	''' </summary>
	''' <param name="dataSet">A aQuoteMaterials DataSet.</param>
	''' <param name="quoteMaterialID">QuoteMaterialID column in the data source.</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Overloads Function Fill(ByVal dataSet As aQuoteMaterialsDataSet, ByVal quoteMaterialID As Int64) As Integer Implements IaQuoteMaterialsDataAdapter.Fill
		' A missing row is reported by throwing aQuoteMaterialsNotFoundException with a message
		' built from the "inex" resource and the table's display name.
		If (Not Me.FillByQuoteMaterialID(dataSet, quoteMaterialID)) Then Throw New aQuoteMaterialsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aQuoteMaterials")))

		' Callers get 0 here; success is shown by the absence of the exception, not by a row
		' count.
		Return 0
	End Function

	''' <summary>
	''' Fills a aQuoteMaterials DataSet with values from a data source.
	''' </summary>
	''' <param name="dataSet">A aQuoteMaterials DataSet.</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Overloads Function Fill(ByVal dataSet As aQuoteMaterialsDataSet) As Integer Implements IaQuoteMaterialsDataAdapter.Fill
		' Skip this method if the Parent table is being filled from a foreign link
		If Me.fillDataParameters IsNot Nothing AndAlso Me.fillDataParameters(0).Value IsNot Nothing Then
			'
			' There is a foreign link to the master table, so fill by that foreign key
			'
			Me.Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
			' The early return skips the full-table load: with a parameter value of "17" only the
			' row with QuoteMaterialID 17 is loaded, and a value that is not an integer throws
			' from Int64.Parse.
			Return 0
		End If

		Try
			' Initialization sits inside the Try so Cleanup still disposes the store if connecting
			' fails.
			Me.InitializeMembers()
			Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

			' Loading into the caller's dataset means the rows appear there without copying.
			Me.aQuoteMaterialsSet = dataSet
			' Load the child data
			Me.LoadChildAquotematerials(0, -1)
			' Marks the loaded rows Unchanged, so a later Update does not write them back.
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try

		Return 0

	End Function

	''' <summary>
	''' Fills a aQuoteMaterials DataSet with values from a data source using the given parameters.
	''' </summary>
	''' <param name="dataSet">A aQuoteMaterials DataSet.</param>
	''' <param name="quoteMaterialID">Input parameter</param>
	''' <returns>True if row found in database, False otherwise.</returns>
	Public Overridable Function FillByQuoteMaterialID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal quoteMaterialID As Int64) As Boolean Implements IaQuoteMaterialsDataAdapter.FillByQuoteMaterialID
		'
		' Initialize state for current DataAdapter/DataSet
		'
		Me.InitializeMembers()
		' Connection must be opened after InitializeMembers, because that call replaces dsDefault.
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		Me.aQuoteMaterialsSet = dataSet
		'
		' Set Primary Key field search values
		'
		Me.rowaQuoteMaterials = Me.aQuoteMaterialsSet.aQuoteMaterials.NewaQuoteMaterialsRow
		' The new row is never added to the table; it only carries the key that
		' ScanByQuoteMaterialID binds as @QuoteMaterialID.
		Me.rowaQuoteMaterials.QuoteMaterialID = quoteMaterialID

		Try
			' Load the data
			Me.LoadByQuoteMaterialID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try

		'
		' Determine if a record was found
		'
		If (Me.RcdFound51 = 0) Then
			' RcdFound51 is 1 only when LoadDataAquotematerials loaded at least one row, so an
			' empty result gives False and the dataset is left as it was.
			Return False
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Fills a aQuoteMaterials DataSet with values from a data source.
	''' </summary>
	''' <param name="dataSet">A aQuoteMaterials DataSet.</param>
	''' <param name="partID">Input parameter</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Function FillByPartID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal partID As Int64) As Integer Implements IaQuoteMaterialsDataAdapter.FillByPartID
		'
		' Initialize state for current DataAdapter/DataSet
		'
		Me.InitializeMembers()
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		Me.aQuoteMaterialsSet = dataSet
		'
		' Set Primary Key field search values
		'
		Me.rowaQuoteMaterials = Me.aQuoteMaterialsSet.aQuoteMaterials.NewaQuoteMaterialsRow
		' Detached row used only to carry the PartID filter into ScanByPartID.
		Me.rowaQuoteMaterials.PartID = partID

		Try
			' Load the data
			Me.LoadByPartID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try

		' The number of rows loaded is not counted; callers read the table to learn it.
		Return 0
	End Function

	''' <summary>
	''' Fills a aQuoteMaterials DataSet with values from a data source for a range of items.
	''' </summary>
	''' <param name="dataSet">A aQuoteMaterials DataSet.</param>
	''' <param name="partID">Input parameter</param>
	''' <param name="startRow">Starting row (zero based)</param>
	''' <param name="maxRows">The number of rows from the first row</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Function FillPageByPartID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal partID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaQuoteMaterialsDataAdapter.FillPageByPartID
		'
		' Initialize state for current DataAdapter/DataSet
		'
		Me.InitializeMembers()
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		Me.aQuoteMaterialsSet = dataSet
		'
		' Set Primary Key field search values
		'
		Me.rowaQuoteMaterials = Me.aQuoteMaterialsSet.aQuoteMaterials.NewaQuoteMaterialsRow
		Me.rowaQuoteMaterials.PartID = partID

		' startRow is zero based and maxRows below zero means no limit; for example startRow 20
		' and maxRows 10 load the 21st to 30th matching rows in QuoteMaterialID order.
		Try
			' Load the data
			Me.LoadByPartID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Returns the number of records for a aQuoteMaterials DataSet for the given select criteria.
	''' </summary>
	''' <param name="partID">Input parameter</param>
	''' <returns>The number of records returned</returns>
	Public Overridable Function GetRecordCountByPartID(ByVal partID As Int64) As Integer Implements IaQuoteMaterialsDataAdapter.GetRecordCountByPartID

		Try
			Me.InitializeMembers()
			' The count is taken inside the Try so Cleanup disposes the store even when the query
			' throws.
			Return Me.GetInternalRecordCountByPartID(partID)
		Finally
			Me.Cleanup()
		End Try

	End Function

	''' <summary>
	''' Returns the number of records for a aQuoteMaterials DataSet for the given select criteria.
	''' </summary>
	''' <param name="partID">Input parameter</param>
	''' <returns>The number of records returned</returns>
	Private Overloads Function GetInternalRecordCountByPartID(ByVal partID As Int64) As Integer

		' Opened here rather than in the public wrapper, so the wrapper only needs
		' InitializeMembers before calling.
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		'
		' @CHANGE: Executing select count query
		'
		Me.cmaQuoteMaterialsSelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aQuoteMaterials] WITH (NOLOCK) WHERE [PartID] = @PartID ", False)
		' The parameter is added only when the command has none, so a command that already carries
		' @PartID is not given a second one.
		If Me.cmaQuoteMaterialsSelect1.IDbCommand.Parameters.Count = 0 Then
			Me.cmaQuoteMaterialsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
		End If

		Me.cmaQuoteMaterialsSelect1.SetParameter(0, partID)
		Me.aQuoteMaterialsSelect1 = Me.cmaQuoteMaterialsSelect1.FetchData()
		' A DBNull count is treated as 0.
		If (Me.aQuoteMaterialsSelect1.IsDBNull(0)) Then
			Me.recordCount = 0
		Else
			' COUNT(*) returns int in SQL Server, so GetInt32 matches the column type.
			Me.recordCount = Me.aQuoteMaterialsSelect1.GetInt32(0)
		End If
		Me.aQuoteMaterialsSelect1.Close()
		Return Me.recordCount

	End Function

	''' <summary>
	''' Fills a aQuoteMaterials DataSet with values from a data source.
	''' </summary>
	''' <param name="dataSet">A aQuoteMaterials DataSet.</param>
	''' <param name="jobSectionID">Input parameter</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Function FillByJobSectionID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal jobSectionID As Int64) As Integer Implements IaQuoteMaterialsDataAdapter.FillByJobSectionID
		'
		' Initialize state for current DataAdapter/DataSet
		'
		Me.InitializeMembers()
		' Connection must come after InitializeMembers, which replaces dsDefault.
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		Me.aQuoteMaterialsSet = dataSet
		'
		' Set Primary Key field search values
		'
		Me.rowaQuoteMaterials = Me.aQuoteMaterialsSet.aQuoteMaterials.NewaQuoteMaterialsRow
		' Detached row used only to carry the JobSectionID filter into ScanByJobSectionID.
		Me.rowaQuoteMaterials.JobSectionID = jobSectionID

		Try
			' Load the data
			Me.LoadByJobSectionID(0, -1)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Fills a aQuoteMaterials DataSet with values from a data source for a range of items.
	''' </summary>
	''' <param name="dataSet">A aQuoteMaterials DataSet.</param>
	''' <param name="jobSectionID">Input parameter</param>
	''' <param name="startRow">Starting row (zero based)</param>
	''' <param name="maxRows">The number of rows from the first row</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Function FillPageByJobSectionID(ByVal dataSet As aQuoteMaterialsDataSet, ByVal jobSectionID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaQuoteMaterialsDataAdapter.FillPageByJobSectionID
		'
		' Initialize state for current DataAdapter/DataSet
		'
		Me.InitializeMembers()
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		Me.aQuoteMaterialsSet = dataSet
		'
		' Set Primary Key field search values
		'
		Me.rowaQuoteMaterials = Me.aQuoteMaterialsSet.aQuoteMaterials.NewaQuoteMaterialsRow
		Me.rowaQuoteMaterials.JobSectionID = jobSectionID

		' Paging follows the same rules as FillPageByPartID: maxRows below zero loads every match,
		' and startRow 0 uses TOP.
		Try
			' Load the data
			Me.LoadByJobSectionID(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Returns the number of records for a aQuoteMaterials DataSet for the given select criteria.
	''' </summary>
	''' <param name="jobSectionID">Input parameter</param>
	''' <returns>The number of records returned</returns>
	Public Overridable Function GetRecordCountByJobSectionID(ByVal jobSectionID As Int64) As Integer Implements IaQuoteMaterialsDataAdapter.GetRecordCountByJobSectionID

		Try
			Me.InitializeMembers()
			' Cleanup in Finally disposes the store whether or not the count succeeds.
			Return Me.GetInternalRecordCountByJobSectionID(jobSectionID)
		Finally
			Me.Cleanup()
		End Try

	End Function

	''' <summary>
	''' Returns the number of records for a aQuoteMaterials DataSet for the given select criteria.
	''' </summary>
	''' <param name="jobSectionID">Input parameter</param>
	''' <returns>The number of records returned</returns>
	Private Overloads Function GetInternalRecordCountByJobSectionID(ByVal jobSectionID As Int64) As Integer

		' Counts rows for one JobSectionID, mirroring the PartID count but with its own command
		' and reader fields.
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		'
		' @CHANGE: Executing select count query
		'
		Me.cmaQuoteMaterialsSelect2 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aQuoteMaterials] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)
		' Guards against adding @JobSectionID a second time to a command that already has it.
		If Me.cmaQuoteMaterialsSelect2.IDbCommand.Parameters.Count = 0 Then
			Me.cmaQuoteMaterialsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
		End If

		Me.cmaQuoteMaterialsSelect2.SetParameter(0, jobSectionID)
		Me.aQuoteMaterialsSelect2 = Me.cmaQuoteMaterialsSelect2.FetchData()
		' A DBNull count is treated as 0.
		If (Me.aQuoteMaterialsSelect2.IsDBNull(0)) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.aQuoteMaterialsSelect2.GetInt32(0)
		End If
		Me.aQuoteMaterialsSelect2.Close()
		Return Me.recordCount

	End Function

	''' <summary>
	''' Fills the DataSet with values from the database.
	''' </summary>
	''' <param name="dataSet">The DataSet to be filled.</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaQuoteMaterialsDataAdapter.Fill
		' A typed dataset is filled directly; any other DataSet goes through the merge path below.
		Me.aQuoteMaterialsSet = TryCast(dataSet, aQuoteMaterialsDataSet)
		If Me.aQuoteMaterialsSet IsNot Nothing Then
			Return Me.Fill(Me.aQuoteMaterialsSet)
		Else
			' For an untyped dataset the rows are loaded into a fresh typed set first, so the scan
			' code can use the typed table.
			Me.aQuoteMaterialsSet = New aQuoteMaterialsDataSet()
			Me.Fill(aQuoteMaterialsSet)
			' Merge copies the typed table and its rows into the caller's dataset, adding the
			' table if it is not there yet.
			dataSet.Merge(aQuoteMaterialsSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Fills the table with values from the database for a range.
	''' </summary>
	''' <param name="dataSet">The DataSet to be filled.</param>
	''' <param name="startRow">Starting row (zero based)</param>
	''' <param name="maxRows">The number of rows from the first row</param>
	''' <returns>The number of rows successfully added to or refreshed in the DataSet.</returns>
	Public Overridable Function FillPage(ByVal dataSet As aQuoteMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaQuoteMaterialsDataAdapter.FillPage
		'
		' Initialize state for current DataAdapter/DataSet
		'
		Me.InitializeMembers()
		' Connection must follow InitializeMembers, which replaces dsDefault.
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		' LoadChildAquotematerials pages with the same rules as the filtered scans: startRow 0 and
		' maxRows 5 give SELECT TOP 5, startRow 5 and maxRows 5 give row numbers 6 to 10.
		Me.aQuoteMaterialsSet = dataSet
		Try
			' Load child data
			Me.LoadChildAquotematerials(startRow, maxRows)
			dataSet.AcceptChanges()
		Finally
			Me.Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Returns the number of records for a aQuoteMaterials DataSet for the given select criteria.
	''' </summary>
	''' <returns>The number of records returned</returns>
	Public Overridable Function GetRecordCount() As Integer Implements IaQuoteMaterialsDataAdapter.GetRecordCount

		Try
			Me.InitializeMembers()
			' Cleanup in Finally disposes the store even when the count throws.
			Return Me.GetInternalRecordCount()
		Finally
			Me.Cleanup()
		End Try

	End Function

	''' <summary>
	''' Returns the number of records for a aQuoteMaterials DataSet for the given select criteria.
	''' </summary>
	''' <returns>The number of records returned</returns>
	Private Overloads Function GetInternalRecordCount() As Integer

		' Counts every row in the table; the query has no parameters, so no parameter setup is
		' needed.
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		'
		' @CHANGE: Executing select count query
		'
		Me.cmaQuoteMaterialsSelect3 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aQuoteMaterials] WITH (NOLOCK) ", False)

		' FetchData returns a reader already positioned on the single COUNT row, which the code
		' reads at once.
		Me.aQuoteMaterialsSelect3 = Me.cmaQuoteMaterialsSelect3.FetchData()
		If (Me.aQuoteMaterialsSelect3.IsDBNull(0)) Then
			Me.recordCount = 0
		Else
			Me.recordCount = Me.aQuoteMaterialsSelect3.GetInt32(0)
		End If
		Me.aQuoteMaterialsSelect3.Close()
		Return Me.recordCount

	End Function

	''' <summary>
	''' Gets the IDataParameter objects used to find a record in the database.
	''' </summary>
	''' <returns>An array of IDataParameter objects.</returns>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' Parameters are created only once per instance, so a value the caller sets on them stays
		' in place for the next parameterless Fill.
		If fillDataParameters Is Nothing Then
			' Looks up the registered SqlClient provider factory, so the parameter is a
			' SqlParameter.
			Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim paramQuoteMaterialID As System.Data.Common.DbParameter = factory.CreateParameter()
			paramQuoteMaterialID.ParameterName = "QuoteMaterialID"
			paramQuoteMaterialID.DbType = DbType.Int64
			' Array with one Int64 parameter named QuoteMaterialID, the only key the parameterless
			' Fill looks at.
			Me.fillDataParameters = New System.Data.Common.DbParameter() {paramQuoteMaterialID}
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' Updates the database with the row contained in the DataSet.
	''' </summary>
	''' <param name="dataSet">The DataSet to be updated.</param>
	''' <returns>The number of rows successfully updated from the DataSet.</returns>
	Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaQuoteMaterialsDataAdapter.Update

		' InitializeMembers runs before the cast so the resource managers exist for the error
		' message thrown when the dataset is missing.
		Me.InitializeMembers()
		' CType throws InvalidCastException for a DataSet that is not an aQuoteMaterialsDataSet;
		' only a Nothing argument reaches the ArgumentException branch.
		Me.aQuoteMaterialsSet = CType(dataSet, aQuoteMaterialsDataSet)

		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		' Nothing goes to the Else branch, which disposes the store and throws ArgumentException.
		If (Not (Me.aQuoteMaterialsSet Is Nothing)) Then
			Try
				' One transaction covers every row, so a failure on any row rolls back all rows
				' written earlier in this call.
				connDefault.BeginTransaction()

				Dim rowaQuoteMaterials As aQuoteMaterialsDataSet.aQuoteMaterialsRow
				For Each rowaQuoteMaterials In Me.aQuoteMaterialsSet.aQuoteMaterials
					Me.rowaQuoteMaterials = rowaQuoteMaterials

					' Rows that are not added, modified or deleted are skipped without touching
					' the database.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowaQuoteMaterials) Then
						' Must run before the branch below: it captures the original values for
						' the concurrency check, sets Gx_mode and _Gxremove, and for deleted rows
						' swaps in a readable copy.
						Me.ReadRowAquotematerials()

						' Added rows are inserted; deleted rows go to Delete; every other changed
						' row is updated in place.
						If Me.rowaQuoteMaterials.RowState = DataRowState.Added Then
							Me.InsertAquotematerials()
						ElseIf Me._Gxremove Then
							Me.Delete()
						Else
							Me.UpdateAquotematerials()
						End If
					End If

				Next rowaQuoteMaterials
				' Commit only after every row has succeeded.
				connDefault.Commit()
				' AcceptChanges runs only after a successful commit, so after a failure the rows
				' keep their pending changes and a retry sends them again.
				dataSet.AcceptChanges()
			Catch e As Exception
				' Any failure, including concurrency, lock and key exceptions, undoes every
				' statement of this Update before the exception is rethrown.
				connDefault.Rollback()
				Throw e
			Finally
				Me.Cleanup()
			End Try
		Else
			' The store from InitializeMembers is disposed before throwing, as the Try path would
			' have done.
			Me.Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If

		Return 0
	End Function

	''' <summary>
	''' Adds the filled working row to the table.
	''' </summary>
	Private Sub LoadRowAquotematerials()
		Me.AddRowAquotematerials()
	End Sub

	''' <summary>
	''' Prepares one row for writing: Gx_mode is derived from the row state, and the original-value
	''' fields are filled from DataRowVersion.Original for existing rows and from current values for
	''' added rows, which have no original version.
	''' </summary>
	Private Sub ReadRowAquotematerials()
		' The resulting mode decides whether CheckOptimisticConcurrencyAquotematerials runs and is
		' passed to the Updating event.
		Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowaQuoteMaterials.RowState)
		' Added rows have no Original version in ADO.NET, so their current values stand in as the
		' originals.
		If Me.rowaQuoteMaterials.RowState <> DataRowState.Added Then
			Me.m__QuoteMaterialUnitOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialUnit", DataRowVersion.Original)
			Me.m__QuoteMaterialUnitCostOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialUnitCost", DataRowVersion.Original)
			Me.m__QuoteMaterialTotalCostOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialTotalCost", DataRowVersion.Original)
			Me.m__QuoteMaterialSqmOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialSqm", DataRowVersion.Original)
			Me.m__QuoteMaterialTotalSqmOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialTotalSqm", DataRowVersion.Original)
			Me.m__QuoteMaterialIsSelectedOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialIsSelected", DataRowVersion.Original)
			Me.m__QuoteMaterialNotesOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialNotes", DataRowVersion.Original)
			Me.m__QuoteMaterialMarkupOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialMarkup", DataRowVersion.Original)
			Me.m__PartIDOriginal = Me.rowaQuoteMaterials.Item("PartID", DataRowVersion.Original)
			Me.m__JobSectionIDOriginal = Me.rowaQuoteMaterials.Item("JobSectionID", DataRowVersion.Original)

		Else
			' For an added row the originals equal the values about to be inserted.
			Me.m__QuoteMaterialUnitOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialUnit")
			Me.m__QuoteMaterialUnitCostOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialUnitCost")
			Me.m__QuoteMaterialTotalCostOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialTotalCost")
			Me.m__QuoteMaterialSqmOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialSqm")
			Me.m__QuoteMaterialTotalSqmOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialTotalSqm")
			Me.m__QuoteMaterialIsSelectedOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialIsSelected")
			Me.m__QuoteMaterialNotesOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialNotes")
			Me.m__QuoteMaterialMarkupOriginal = Me.rowaQuoteMaterials.Item("QuoteMaterialMarkup")
			Me.m__PartIDOriginal = Me.rowaQuoteMaterials.Item("PartID")
			Me.m__JobSectionIDOriginal = Me.rowaQuoteMaterials.Item("JobSectionID")
		End If
		' Reads the state of the row Update handed in; this is taken before any swap below, so the
		' deleted flag reflects the caller's row.
		Me._Gxremove = rowaQuoteMaterials.RowState = DataRowState.Deleted
		If Me._Gxremove Then
			' Undelete the row so constraints can be checked
			Me.rowaQuoteMaterials = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaQuoteMaterials), aQuoteMaterialsDataSet.aQuoteMaterialsRow)
		End If
	End Sub

	''' <summary>
	''' Runs after a statement reported a foreign key error and finds which parent is missing: it
	''' probes aParts for the row's PartID, then aJobSections for its JobSectionID, and throws the
	''' exception of the first missing parent. Every path through the method ends in an exception.
	''' </summary>
	Private Sub CheckIntegrityErrorsAquotematerials()
		'
		' @CHANGE: Foreign key constraint checking for aParts
		'
		Dim aPartsTable_aPartsForgnKey18 As IDataReader
		' NOLOCK probe; only whether a row comes back matters, not its contents.
		Dim cmopartsTable_aPartsForgnKey18 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [PartID] FROM [aParts] WITH (NOLOCK) WHERE [PartID] = @PartID ", False)
		If (cmopartsTable_aPartsForgnKey18.IDbCommand.Parameters.Count = 0) Then
			cmopartsTable_aPartsForgnKey18.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
		End If
		cmopartsTable_aPartsForgnKey18.SetParameter(0, rowaQuoteMaterials.Item("PartID"))

		aPartsTable_aPartsForgnKey18 = cmopartsTable_aPartsForgnKey18.FetchData()
		' No row means the PartID has no parent in aParts; the reader is closed before throwing so
		' the connection is free for the rollback.
		If (Not cmopartsTable_aPartsForgnKey18.HasMoreRows) Then
			aPartsTable_aPartsForgnKey18.Close()

			' Message built from the "inex" resource and the display name of the aParts table.
			Throw New aPartsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aParts")))
		End If

		' The PartID parent exists, so the JobSectionID parent is tried next.
		aPartsTable_aPartsForgnKey18.Close()

		'
		' @CHANGE: Foreign key constraint checking for aJobSections
		'
		Dim aJobSectionsTable_aJobSectionsForgnKey13 As IDataReader
		Dim cmoJobSectionsTable_aJobSectionsForgnKey13 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [JobSectionID] FROM [aJobSections] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)
		If (cmoJobSectionsTable_aJobSectionsForgnKey13.IDbCommand.Parameters.Count = 0) Then
			cmoJobSectionsTable_aJobSectionsForgnKey13.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
		End If
		cmoJobSectionsTable_aJobSectionsForgnKey13.SetParameter(0, rowaQuoteMaterials.Item("JobSectionID"))

		aJobSectionsTable_aJobSectionsForgnKey13 = cmoJobSectionsTable_aJobSectionsForgnKey13.FetchData()
		If (Not cmoJobSectionsTable_aJobSectionsForgnKey13.HasMoreRows) Then
			aJobSectionsTable_aJobSectionsForgnKey13.Close()

			Throw New aJobSectionsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobSections")))
		End If

		' Both parents were found, so the error cannot be tied to either; the generic
		' ForeignKeyNotFoundException is thrown with the "refinterror" message.
		aJobSectionsTable_aJobSectionsForgnKey13.Close()

		'
		' If code execution reaches this point, then
		' a foreign key error has occured and could not
		' be properly identified. Throw generic exception.
		'
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

	End Sub

	''' <summary>
	''' Reads the database row whose QuoteMaterialID is already on rowaQuoteMaterials and overwrites
	''' the row's columns with it, setting RcdFound51 to 1 when found and 0 otherwise.
	''' </summary>
	Private Sub GetByPrimaryKey()

		Dim cmo As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [QuoteMaterialID], [QuoteMaterialUnit], [QuoteMaterialUnitCost], [QuoteMaterialTotalCost], [QuoteMaterialSqm], [QuoteMaterialTotalSqm], [QuoteMaterialIsSelected], [QuoteMaterialNotes], [QuoteMaterialMarkup], [PartID], [JobSectionID] FROM [aQuoteMaterials] WITH (NOLOCK) WHERE [QuoteMaterialID] = @QuoteMaterialID ", False)
		If (cmo.IDbCommand.Parameters.Count = 0) Then
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialID", DbType.Int64))
		End If
		cmo.SetParameter(0, rowaQuoteMaterials.Item("QuoteMaterialID"))

		Dim reader As IDataReader = cmo.FetchData()

		If cmo.HasMoreRows Then
			Me.RcdFound51 = 1
			rowaQuoteMaterials("QuoteMaterialID") = dsDefault.Db.GetInt64(reader, 0)
			rowaQuoteMaterials("QuoteMaterialUnit") = dsDefault.Db.GetDecimal(reader, 1)
			rowaQuoteMaterials("QuoteMaterialUnitCost") = dsDefault.Db.GetDecimal(reader, 2)
			rowaQuoteMaterials("QuoteMaterialTotalCost") = dsDefault.Db.GetDecimal(reader, 3)
			rowaQuoteMaterials("QuoteMaterialSqm") = dsDefault.Db.GetDecimal(reader, 4)
			rowaQuoteMaterials("QuoteMaterialTotalSqm") = dsDefault.Db.GetDecimal(reader, 5)
			rowaQuoteMaterials("QuoteMaterialIsSelected") = dsDefault.Db.GetBoolean(reader, 6)
			rowaQuoteMaterials("QuoteMaterialNotes") = dsDefault.Db.GetString(reader, 7)
			rowaQuoteMaterials("QuoteMaterialMarkup") = dsDefault.Db.GetDecimal(reader, 8)
			rowaQuoteMaterials("PartID") = dsDefault.Db.GetInt64(reader, 9)
			rowaQuoteMaterials("JobSectionID") = dsDefault.Db.GetInt64(reader, 10)

			Me.sMode51 = Me.Gx_mode
			Me.Gx_mode = StatementType.Select
			Me.Gx_mode = Me.sMode51
		Else
			Me.RcdFound51 = 0
		End If
		reader.Close()
	End Sub

	''' <summary>
	''' Optimistic concurrency check: rereads the row with UPDLOCK and throws when it is gone or any
	''' column differs from the value captured by ReadRowAquotematerials. The lock is taken inside
	''' Update's transaction, so the row stays locked until the following write and the commit.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyAquotematerials()
		' Inserts have no stored row to compare, so the check is skipped when Gx_mode is Insert.
		If Not (Me.Gx_mode = StatementType.Insert) Then
			Dim reader As IDataReader
			' UPDLOCK makes other writers wait on this row for the rest of the transaction, so the
			' values compared here still hold when the write runs.
			Dim cmoQuoteMaterialsTable_QuoteMaterialsPKOptmstcLock2 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [QuoteMaterialID], [QuoteMaterialUnit], [QuoteMaterialUnitCost], [QuoteMaterialTotalCost], [QuoteMaterialSqm], [QuoteMaterialTotalSqm], [QuoteMaterialIsSelected], [QuoteMaterialNotes], [QuoteMaterialMarkup], [PartID], [JobSectionID] FROM [aQuoteMaterials] WITH (UPDLOCK) WHERE [QuoteMaterialID] = @QuoteMaterialID ", False)
			If (cmoQuoteMaterialsTable_QuoteMaterialsPKOptmstcLock2.IDbCommand.Parameters.Count = 0) Then
				cmoQuoteMaterialsTable_QuoteMaterialsPKOptmstcLock2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialID", DbType.Int64))
			End If
			cmoQuoteMaterialsTable_QuoteMaterialsPKOptmstcLock2.SetParameter(0, rowaQuoteMaterials.Item("QuoteMaterialID"))

			reader = cmoQuoteMaterialsTable_QuoteMaterialsPKOptmstcLock2.FetchData()
			' When the command reports the row as locked, aQuoteMaterialsDataLockedException is
			' raised instead of a comparison.
			If cmoQuoteMaterialsTable_QuoteMaterialsPKOptmstcLock2.Locked Then
				reader.Close()
				Throw New aQuoteMaterialsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aQuoteMaterials")))
			End If

			' The comparison is split over two conditions; _Condition carries the first half's
			' result into the second.
			Me._Condition = False
			' A missing row counts as changed. Short-circuit OrElse means the column reads happen
			' only when a row was returned. For example, an original unit cost of 12.50 against
			' 13.00 in the database sets the flag.
			If (Not cmoQuoteMaterialsTable_QuoteMaterialsPKOptmstcLock2.HasMoreRows) OrElse (Not m__QuoteMaterialUnitOriginal.Equals(dsDefault.Db.GetDecimal(reader, 1))) OrElse (Not m__QuoteMaterialUnitCostOriginal.Equals(dsDefault.Db.GetDecimal(reader, 2))) OrElse (Not m__QuoteMaterialTotalCostOriginal.Equals(dsDefault.Db.GetDecimal(reader, 3))) OrElse (Not m__QuoteMaterialSqmOriginal.Equals(dsDefault.Db.GetDecimal(reader, 4))) OrElse (Not m__QuoteMaterialTotalSqmOriginal.Equals(dsDefault.Db.GetDecimal(reader, 5))) Then
				Me._Condition = True
			End If
			' Notes are compared with ObjectStringEquals rather than Equals; the other fields use
			' the boxed value's Equals, so the type the database returns must match the type
			' stored in the DataRow.
			If Me._Condition OrElse (Not m__QuoteMaterialIsSelectedOriginal.Equals(dsDefault.Db.GetBoolean(reader, 6))) OrElse (Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__QuoteMaterialNotesOriginal, dsDefault.Db.GetString(reader, 7))) OrElse (Not m__QuoteMaterialMarkupOriginal.Equals(dsDefault.Db.GetDecimal(reader, 8))) OrElse (Not m__PartIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 9))) OrElse (Not m__JobSectionIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 10))) Then
				reader.Close()
				Throw New aQuoteMaterialsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aQuoteMaterials")))
			End If
			reader.Close()
		End If
	End Sub

	''' <summary>
	''' Insert path: the concurrency call returns at once because Gx_mode is Insert, then Updating
	''' is raised, the INSERT runs, and the new identity is written back to the row before Updated
	''' is raised.
	''' </summary>
	Private Sub InsertAquotematerials()
		' Gx_mode is Insert here, so this call does no database work.
		Me.CheckOptimisticConcurrencyAquotematerials()
		Me.AfterConfirmAquotematerials()

		Dim reader As IDataReader
		' SCOPE_IDENTITY() runs in the same batch, so the reader's first value is the identity
		' generated by this insert, not one from a trigger or another session.
		Dim cmoQuoteMaterialsTable As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aQuoteMaterials] ([QuoteMaterialUnit], [QuoteMaterialUnitCost], [QuoteMaterialTotalCost], [QuoteMaterialSqm], [QuoteMaterialTotalSqm], [QuoteMaterialIsSelected], [QuoteMaterialNotes], [QuoteMaterialMarkup], [PartID], [JobSectionID]) VALUES (@QuoteMaterialUnit, @QuoteMaterialUnitCost, @QuoteMaterialTotalCost, @QuoteMaterialSqm, @QuoteMaterialTotalSqm, @QuoteMaterialIsSelected, @QuoteMaterialNotes, @QuoteMaterialMarkup, @PartID, @JobSectionID); SELECT SCOPE_IDENTITY()", False)
		If (cmoQuoteMaterialsTable.IDbCommand.Parameters.Count = 0) Then
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialUnit", DbType.Currency))
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialUnitCost", DbType.Currency))
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialTotalCost", DbType.Currency))
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialSqm", DbType.Currency))
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialTotalSqm", DbType.Currency))
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialIsSelected", DbType.Boolean))
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialNotes", DbType.AnsiString, 250))
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialMarkup", DbType.Currency))
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
			cmoQuoteMaterialsTable.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
		End If
		' DuplicateKey and ForeignKey are added to ErrorMask; after FetchData the code reacts to
		' them through the command's DupKey and ForeignKeyError flags.
		cmoQuoteMaterialsTable.ErrorMask = cmoQuoteMaterialsTable.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKey
		cmoQuoteMaterialsTable.ErrorMask = cmoQuoteMaterialsTable.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
		cmoQuoteMaterialsTable.SetParameter(0, rowaQuoteMaterials.Item("QuoteMaterialUnit"))
		cmoQuoteMaterialsTable.SetParameter(1, rowaQuoteMaterials.Item("QuoteMaterialUnitCost"))
		cmoQuoteMaterialsTable.SetParameter(2, rowaQuoteMaterials.Item("QuoteMaterialTotalCost"))
		cmoQuoteMaterialsTable.SetParameter(3, rowaQuoteMaterials.Item("QuoteMaterialSqm"))
		cmoQuoteMaterialsTable.SetParameter(4, rowaQuoteMaterials.Item("QuoteMaterialTotalSqm"))
		cmoQuoteMaterialsTable.SetParameter(5, rowaQuoteMaterials.Item("QuoteMaterialIsSelected"))
		cmoQuoteMaterialsTable.SetParameter(6, rowaQuoteMaterials.Item("QuoteMaterialNotes"))
		cmoQuoteMaterialsTable.SetParameter(7, rowaQuoteMaterials.Item("QuoteMaterialMarkup"))
		cmoQuoteMaterialsTable.SetParameter(8, rowaQuoteMaterials.Item("PartID"))
		cmoQuoteMaterialsTable.SetParameter(9, rowaQuoteMaterials.Item("JobSectionID"))
		' FetchData both runs the INSERT and returns the reader holding the SCOPE_IDENTITY value.
		reader = cmoQuoteMaterialsTable.FetchData()
		' The identity is read only when no key error was reported, because a failed insert
		' produces no new ID.
		If Not (cmoQuoteMaterialsTable.ForeignKeyError OrElse cmoQuoteMaterialsTable.DupKey) Then
			' SCOPE_IDENTITY() comes back as decimal, so a generated ID of 42 arrives as 42D and
			' is converted to Int64 42 before it lands in the row's key column.
			rowaQuoteMaterials.QuoteMaterialID = Convert.ToInt64(reader.GetDecimal(0))
			reader.Close()
		End If
		' A duplicate key becomes a ConstraintException after the reader is closed.
		If (cmoQuoteMaterialsTable.DupKey) Then
			If reader IsNot Nothing Then
				reader.Close()
			End If
			Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aQuoteMaterials")))
		End If
		' CheckIntegrityErrorsAquotematerials always throws, so a foreign key error never reaches
		' the Updated event.
		If (cmoQuoteMaterialsTable.ForeignKeyError) Then
			Me.CheckIntegrityErrorsAquotematerials()

		End If
		' Raised after the insert, with the row now holding its database ID.
		OnaQuoteMaterialsUpdated(New aQuoteMaterialsEventArgs(rowaQuoteMaterials, StatementType.Insert))
		Me.EndLevelAquotematerials()
	End Sub

	''' <summary>
	''' Updates the data source with values from the DataSet
	''' </summary>
	Private Sub UpdateAquotematerials()
		' Unlike the insert path, the concurrency check here does run, locking the row and
		' comparing it with the originals before the UPDATE overwrites every non-key column.
		Me.CheckOptimisticConcurrencyAquotematerials()
		Me.AfterConfirmAquotematerials()

		Dim cmo As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [aQuoteMaterials] SET [QuoteMaterialUnit]=@QuoteMaterialUnit, [QuoteMaterialUnitCost]=@QuoteMaterialUnitCost, [QuoteMaterialTotalCost]=@QuoteMaterialTotalCost, [QuoteMaterialSqm]=@QuoteMaterialSqm, [QuoteMaterialTotalSqm]=@QuoteMaterialTotalSqm, [QuoteMaterialIsSelected]=@QuoteMaterialIsSelected, [QuoteMaterialNotes]=@QuoteMaterialNotes, [QuoteMaterialMarkup]=@QuoteMaterialMarkup, [PartID]=@PartID, [JobSectionID]=@JobSectionID  WHERE [QuoteMaterialID] = @QuoteMaterialID", False)
		If (cmo.IDbCommand.Parameters.Count = 0) Then
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialUnit", DbType.Currency))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialUnitCost", DbType.Currency))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialTotalCost", DbType.Currency))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialSqm", DbType.Currency))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialTotalSqm", DbType.Currency))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialIsSelected", DbType.Boolean))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialNotes", DbType.AnsiString, 250))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialMarkup", DbType.Currency))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialID", DbType.Int64))
		End If
		' Only DuplicateKey is added to the mask here; both DupKey and ForeignKeyError are still
		' checked below.
		cmo.ErrorMask = cmo.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKey
		cmo.SetParameter(0, rowaQuoteMaterials.Item("QuoteMaterialUnit"))
		cmo.SetParameter(1, rowaQuoteMaterials.Item("QuoteMaterialUnitCost"))
		cmo.SetParameter(2, rowaQuoteMaterials.Item("QuoteMaterialTotalCost"))
		cmo.SetParameter(3, rowaQuoteMaterials.Item("QuoteMaterialSqm"))
		cmo.SetParameter(4, rowaQuoteMaterials.Item("QuoteMaterialTotalSqm"))
		cmo.SetParameter(5, rowaQuoteMaterials.Item("QuoteMaterialIsSelected"))
		cmo.SetParameter(6, rowaQuoteMaterials.Item("QuoteMaterialNotes"))
		cmo.SetParameter(7, rowaQuoteMaterials.Item("QuoteMaterialMarkup"))
		cmo.SetParameter(8, rowaQuoteMaterials.Item("PartID"))
		cmo.SetParameter(9, rowaQuoteMaterials.Item("JobSectionID"))
		' The WHERE key is the last parameter, so its index, 10, follows the ten SET values.
		cmo.SetParameter(10, rowaQuoteMaterials.Item("QuoteMaterialID"))
		' ExecuteStmt is used because the UPDATE returns no result set.
		cmo.ExecuteStmt()
		' The foreign key check comes before the duplicate check, so a statement flagged with both
		' reports the missing parent.
		If (cmo.ForeignKeyError) Then
			Me.CheckIntegrityErrorsAquotematerials()
		End If
		' A duplicate key becomes a ConstraintException naming the table.
		If (cmo.DupKey) Then
			Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aQuoteMaterials")))
		End If
		OnaQuoteMaterialsUpdated(New aQuoteMaterialsEventArgs(rowaQuoteMaterials, StatementType.Update))
		Me.EndLevelAquotematerials()
	End Sub

	''' <summary>
	''' Deletes a row on the data source with values from the DataSet.
	''' </summary>
	Private Sub Delete()
		' Forced to Delete so the concurrency check below runs (it is skipped only for Insert) and
		' the Updating event reports a delete.
		Me.Gx_mode = StatementType.Delete
		' The row must still match its original values in the database, and the UPDLOCK taken here
		' holds it until the DELETE.
		Me.CheckOptimisticConcurrencyAquotematerials()
		Me.AfterConfirmAquotematerials()

		' Deletes by QuoteMaterialID alone; the match on the other columns was already established
		' by the concurrency check.
		Dim cmo As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aQuoteMaterials]  WHERE [QuoteMaterialID] = @QuoteMaterialID", False)
		If (cmo.IDbCommand.Parameters.Count = 0) Then
			cmo.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialID", DbType.Int64))
		End If
		cmo.ErrorMask = cmo.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKey
		cmo.SetParameter(0, rowaQuoteMaterials.Item("QuoteMaterialID"))
		cmo.ExecuteStmt()
		' Updated is raised before the working row is marked deleted, so handlers can still read
		' its values.
		OnaQuoteMaterialsUpdated(New aQuoteMaterialsEventArgs(rowaQuoteMaterials, StatementType.Delete))

		' Acts on the working row, which for a deleted input is the copy made in
		' ReadRowAquotematerials.
		Me.rowaQuoteMaterials.Delete()

		' Gx_mode is saved and restored around EndLevelAquotematerials so the mode is the same
		' after the call as before it.
		Me.sMode51 = Me.Gx_mode
		Me.Gx_mode = StatementType.Delete
		Me.EndLevelAquotematerials()
		Me.Gx_mode = Me.sMode51

	End Sub

	''' <summary>
	''' Clears IsModified after each written row.
	''' </summary>
	Private Sub EndLevelAquotematerials()
		Me.IsModified = 0
	End Sub

	''' <summary>
	''' Builds and runs the SELECT for one QuoteMaterialID, then loads the matches. maxRows below
	''' zero gives an unpaged query. startRow 0 gives a TOP query, and any other start numbers the
	''' rows with ROW_NUMBER and keeps a window. Every variant orders by QuoteMaterialID so pages
	''' stay stable between calls.
	''' </summary>
	Private Sub ScanByQuoteMaterialID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[QuoteMaterialID] = @QuoteMaterialID"

		' Any negative maxRows, such as the -1 passed by the Fill methods, means no limit.
		If (maxRows >= 0) Then
			If (startRow = 0) Then
				' First page: maxRows 10 produces SELECT TOP 10 ... ORDER BY
				' TM1.[QuoteMaterialID]. maxRows 0 produces TOP 0 and loads nothing.
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString51 & "  FROM [aQuoteMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteMaterialID]"
			Else
				' Later pages: ROW_NUMBER is one based, so startRow 20 and maxRows 10 keep
				' DK_PAGENUM BETWEEN 21 AND 30.
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString51 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteMaterialID] ) AS DK_PAGENUM   FROM [aQuoteMaterials] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else
			' No limit: every matching row in key order.
			Me.scmdbuf = "SELECT " & m_SelectString51 & " FROM [aQuoteMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteMaterialID] "
		End If

		Me.cmaQuoteMaterialsSelect6 = connDefault.GetCommand(scmdbuf, False)
		If Me.cmaQuoteMaterialsSelect6.IDbCommand.Parameters.Count = 0 Then
			Me.cmaQuoteMaterialsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialID", DbType.Int64))
		End If

		' The key comes from the working row set by FillByQuoteMaterialID.
		Me.cmaQuoteMaterialsSelect6.SetParameter(0, rowaQuoteMaterials.Item("QuoteMaterialID"))
		Me.aQuoteMaterialsSelect6 = Me.cmaQuoteMaterialsSelect6.FetchData()

		' Reset before ScanLoadAquotematerials, which sets it to 1 only if the reader has a row.
		Me.RcdFound51 = 0
		Me.ScanLoadAquotematerials()
		' LoadDataAquotematerials stops after maxRows rows, so the TOP or BETWEEN bounds and the
		' loop counter apply the same limit.
		Me.LoadDataAquotematerials(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes as ScanByQuoteMaterialID, filtered on the JobSectionID carried by the
	''' working row and still ordered by QuoteMaterialID.
	''' </summary>
	Private Sub ScanByJobSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[JobSectionID] = @JobSectionID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString51 & "  FROM [aQuoteMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteMaterialID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString51 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteMaterialID] ) AS DK_PAGENUM   FROM [aQuoteMaterials] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString51 & " FROM [aQuoteMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteMaterialID] "
		End If

		Me.cmaQuoteMaterialsSelect6 = connDefault.GetCommand(scmdbuf, False)
		If Me.cmaQuoteMaterialsSelect6.IDbCommand.Parameters.Count = 0 Then
			Me.cmaQuoteMaterialsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
		End If

		Me.cmaQuoteMaterialsSelect6.SetParameter(0, rowaQuoteMaterials.Item("JobSectionID"))
		Me.aQuoteMaterialsSelect6 = Me.cmaQuoteMaterialsSelect6.FetchData()

		Me.RcdFound51 = 0
		Me.ScanLoadAquotematerials()
		Me.LoadDataAquotematerials(maxRows)
	End Sub

	''' <summary>
	''' Same query shapes as ScanByQuoteMaterialID, filtered on the PartID carried by the working
	''' row and still ordered by QuoteMaterialID.
	''' </summary>
	Private Sub ScanByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = " WHERE TM1.[PartID] = @PartID"

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString51 & "  FROM [aQuoteMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteMaterialID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString51 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteMaterialID] ) AS DK_PAGENUM   FROM [aQuoteMaterials] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString51 & " FROM [aQuoteMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteMaterialID] "
		End If

		Me.cmaQuoteMaterialsSelect6 = connDefault.GetCommand(scmdbuf, False)
		If Me.cmaQuoteMaterialsSelect6.IDbCommand.Parameters.Count = 0 Then
			Me.cmaQuoteMaterialsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
		End If

		Me.cmaQuoteMaterialsSelect6.SetParameter(0, rowaQuoteMaterials.Item("PartID"))
		Me.aQuoteMaterialsSelect6 = Me.cmaQuoteMaterialsSelect6.FetchData()

		Me.RcdFound51 = 0
		Me.ScanLoadAquotematerials()
		Me.LoadDataAquotematerials(maxRows)
	End Sub

	''' <summary>
	''' Unfiltered scan of the whole table with the same paging rules; m_WhereString is empty, so no
	''' parameter is bound.
	''' </summary>
	Private Sub ScanStartAquotematerials(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.m_WhereString = ""

		If (maxRows >= 0) Then
			If (startRow = 0) Then
				Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString51 & "  FROM [aQuoteMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteMaterialID]"
			Else
				Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString51 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteMaterialID] ) AS DK_PAGENUM   FROM [aQuoteMaterials] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else
			Me.scmdbuf = "SELECT " & m_SelectString51 & " FROM [aQuoteMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteMaterialID] "
		End If

		Me.cmaQuoteMaterialsSelect6 = connDefault.GetCommand(scmdbuf, False)
		' The reader is left open here; LoadDataAquotematerials closes it through
		' ScanEndAquotematerials.
		Me.aQuoteMaterialsSelect6 = Me.cmaQuoteMaterialsSelect6.FetchData()

		Me.RcdFound51 = 0
		Me.ScanLoadAquotematerials()
		Me.LoadDataAquotematerials(maxRows)
	End Sub

	''' <summary>
	''' Moves the reader to the next row and copies it into the working row; HasMoreRows mirrors the
	''' result of Read, so it becomes False at the end.
	''' </summary>
	Private Sub ScanNextAquotematerials()
		' HasMoreRows is what ScanLoadAquotematerials tests, so it must be updated before that
		' call.
		cmaQuoteMaterialsSelect6.HasMoreRows = Me.aQuoteMaterialsSelect6.Read()

		Me.RcdFound51 = 0
		Me.ScanLoadAquotematerials()
	End Sub

	''' <summary>
	''' Copies the current reader row into rowaQuoteMaterials by ordinal when the reader holds a
	''' row, setting RcdFound51 to 1; at the end of the data the working row is left unchanged. The
	''' ordinals follow the column order of m_SelectString51.
	''' </summary>
	Private Sub ScanLoadAquotematerials()
		'
		' @CHANGE: FetchData (start and next) for aQuoteMaterials
		'
		Me.Gx_mode = StatementType.Select
		' HasMoreRows is False at the end of the data, which leaves RcdFound51 at the 0 its caller
		' set.
		If Me.cmaQuoteMaterialsSelect6.HasMoreRows = True Then
			Me.RcdFound51 = 1
			rowaQuoteMaterials("QuoteMaterialID") = dsDefault.Db.GetInt64(Me.aQuoteMaterialsSelect6, 0)
			rowaQuoteMaterials("QuoteMaterialUnit") = dsDefault.Db.GetDecimal(Me.aQuoteMaterialsSelect6, 1)
			rowaQuoteMaterials("QuoteMaterialUnitCost") = dsDefault.Db.GetDecimal(Me.aQuoteMaterialsSelect6, 2)
			rowaQuoteMaterials("QuoteMaterialTotalCost") = dsDefault.Db.GetDecimal(Me.aQuoteMaterialsSelect6, 3)
			rowaQuoteMaterials("QuoteMaterialSqm") = dsDefault.Db.GetDecimal(Me.aQuoteMaterialsSelect6, 4)
			rowaQuoteMaterials("QuoteMaterialTotalSqm") = dsDefault.Db.GetDecimal(Me.aQuoteMaterialsSelect6, 5)
			rowaQuoteMaterials("QuoteMaterialIsSelected") = dsDefault.Db.GetBoolean(Me.aQuoteMaterialsSelect6, 6)
			rowaQuoteMaterials("QuoteMaterialNotes") = dsDefault.Db.GetString(Me.aQuoteMaterialsSelect6, 7)
			rowaQuoteMaterials("QuoteMaterialMarkup") = dsDefault.Db.GetDecimal(Me.aQuoteMaterialsSelect6, 8)
			rowaQuoteMaterials("PartID") = dsDefault.Db.GetInt64(Me.aQuoteMaterialsSelect6, 9)
			rowaQuoteMaterials("JobSectionID") = dsDefault.Db.GetInt64(Me.aQuoteMaterialsSelect6, 10)
		End If
		'
		' @CHANGE: FetchData completed for aQuoteMaterials
	End Sub

	''' <summary>
	''' Closes the scan reader; LoadDataAquotematerials calls it whether or not rows were loaded.
	''' </summary>
	Private Sub ScanEndAquotematerials()
		Me.aQuoteMaterialsSelect6.Close()
	End Sub

	''' <summary>
	''' Raises Updating with the current Gx_mode just before the SQL statement runs, so a handler
	''' that throws stops the write and makes Update roll back.
	''' </summary>
	Private Sub AfterConfirmAquotematerials()
		OnaQuoteMaterialsUpdating(New aQuoteMaterialsEventArgs(rowaQuoteMaterials, Me.Gx_mode))
	End Sub

	''' <summary>
	''' Gives the next reader row a fresh detached row to fill.
	''' </summary>
	Private Sub CreateNewRowAquotematerials()
		Me.rowaQuoteMaterials = aQuoteMaterialsSet.aQuoteMaterials.NewaQuoteMaterialsRow
	End Sub

	''' <summary>
	''' Loads the whole table or one page of it into aQuoteMaterialsSet. The load runs between
	''' BeginLoadData and EndLoadData, and the dataset's EnforceConstraints setting is saved first
	''' and restored after.
	''' </summary>
	Private Sub LoadChildAquotematerials(ByVal startRow As Integer, ByVal maxRows As Integer)
		Me.CreateNewRowAquotematerials()
		' Saved so the setting is the same after the load as before it.
		Dim enforceNestedConstraint As Boolean = Me.aQuoteMaterialsSet.EnforceConstraints
		' BeginLoadData suspends notifications, index maintenance and constraints while rows are
		' added; EndLoadData turns them back on and checks the loaded rows.
		Me.aQuoteMaterialsSet.aQuoteMaterials.BeginLoadData()
		Me.ScanStartAquotematerials(startRow, maxRows)
		Me.aQuoteMaterialsSet.aQuoteMaterials.EndLoadData()
		' Restores the setting saved before the load.
		Me.aQuoteMaterialsSet.EnforceConstraints = enforceNestedConstraint
	End Sub

	''' <summary>
	''' Appends up to maxRows rows from the open reader to the table. Each pass adds the filled
	''' working row, makes a fresh one and advances the reader. The loop stops at the end of the
	''' data or when loadedRows equals maxRows, and a negative maxRows never equals the count, so
	''' all rows load. The detached row made after the last add is never added.
	''' </summary>
	Private Sub LoadDataAquotematerials(ByVal maxRows As Integer)
		Dim loadedRows As Integer = 0

		If Me.RcdFound51 <> 0 Then
			' Copies the reader's current row into the working row again before the loop adds it.
			Me.ScanLoadAquotematerials()
			' Example: maxRows 3 over 5 matching rows stops with loadedRows 3, while maxRows -1
			' runs until RcdFound51 drops to 0 at the end of the reader.
			Do While ((Me.RcdFound51 <> 0) AndAlso (loadedRows <> maxRows))
				loadedRows = loadedRows + 1
				Me.LoadRowAquotematerials()
				' A new row is needed each pass because the previous one now belongs to the table.
				Me.CreateNewRowAquotematerials()
				Me.ScanNextAquotematerials()
			Loop
		End If
		' The loop leaves RcdFound51 at 0 once the reader is exhausted, so it is set back to 1
		' when anything was loaded; FillByQuoteMaterialID relies on this.
		If (loadedRows > 0) Then
			Me.RcdFound51 = 1
		End If
		Me.ScanEndAquotematerials()
		' Points the working row at the last row in the table, which may have been in the dataset
		' before this load.
		If Me.aQuoteMaterialsSet.aQuoteMaterials.Count > 0 Then
			Me.rowaQuoteMaterials = Me.aQuoteMaterialsSet.aQuoteMaterials(Me.aQuoteMaterialsSet.aQuoteMaterials.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Loads rows matching the key on the working row, wrapped in BeginLoadData and EndLoadData
	''' with EnforceConstraints saved and restored, and leaves the working row on the table's last
	''' row.
	''' </summary>
	Private Sub LoadByQuoteMaterialID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceNestedConstraint As Boolean = Me.aQuoteMaterialsSet.EnforceConstraints
		Me.aQuoteMaterialsSet.aQuoteMaterials.BeginLoadData()

		Me.ScanByQuoteMaterialID(startRow, maxRows)
		Me.aQuoteMaterialsSet.aQuoteMaterials.EndLoadData()
		Me.aQuoteMaterialsSet.EnforceConstraints = enforceNestedConstraint
		If Me.aQuoteMaterialsSet.aQuoteMaterials.Count > 0 Then
			Me.rowaQuoteMaterials = Me.aQuoteMaterialsSet.aQuoteMaterials(Me.aQuoteMaterialsSet.aQuoteMaterials.Count - 1)
		End If
	End Sub

	''' <summary>
	''' PartID counterpart of LoadByQuoteMaterialID, with the same load-data wrapping and
	''' EnforceConstraints restore.
	''' </summary>
	Private Sub LoadByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceNestedConstraint As Boolean = Me.aQuoteMaterialsSet.EnforceConstraints
		Me.aQuoteMaterialsSet.aQuoteMaterials.BeginLoadData()

		Me.ScanByPartID(startRow, maxRows)
		Me.aQuoteMaterialsSet.aQuoteMaterials.EndLoadData()
		Me.aQuoteMaterialsSet.EnforceConstraints = enforceNestedConstraint
		If Me.aQuoteMaterialsSet.aQuoteMaterials.Count > 0 Then
			Me.rowaQuoteMaterials = Me.aQuoteMaterialsSet.aQuoteMaterials(Me.aQuoteMaterialsSet.aQuoteMaterials.Count - 1)
		End If
	End Sub

	''' <summary>
	''' JobSectionID counterpart of LoadByQuoteMaterialID, with the same load-data wrapping and
	''' EnforceConstraints restore.
	''' </summary>
	Private Sub LoadByJobSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim enforceNestedConstraint As Boolean = Me.aQuoteMaterialsSet.EnforceConstraints
		Me.aQuoteMaterialsSet.aQuoteMaterials.BeginLoadData()

		Me.ScanByJobSectionID(startRow, maxRows)
		Me.aQuoteMaterialsSet.aQuoteMaterials.EndLoadData()
		Me.aQuoteMaterialsSet.EnforceConstraints = enforceNestedConstraint
		If Me.aQuoteMaterialsSet.aQuoteMaterials.Count > 0 Then
			Me.rowaQuoteMaterials = Me.aQuoteMaterialsSet.aQuoteMaterials(Me.aQuoteMaterialsSet.aQuoteMaterials.Count - 1)
		End If
	End Sub

	''' <summary>
	''' Adding takes ownership of the working row, so the caller must replace rowaQuoteMaterials
	''' before filling another record.
	''' </summary>
	Private Sub AddRowAquotematerials()
		Me.aQuoteMaterialsSet.aQuoteMaterials.AddaQuoteMaterialsRow(Me.rowaQuoteMaterials)
	End Sub

	''' <summary>
	''' Event raised after the Update method of the data adapter is called
	''' </summary>
	Public Event aQuoteMaterialsUpdated As aQuoteMaterialsUpdateEventHandler

	''' <summary>
	''' Raises Updated after each INSERT, UPDATE or DELETE, inside the still-open transaction.
	''' </summary>
	Private Sub OnaQuoteMaterialsUpdated(ByVal e As aQuoteMaterialsEventArgs)
		RaiseEvent aQuoteMaterialsUpdated(Me, e)
	End Sub

	''' <summary>
	''' Event raised just before the Update method of the data adapter is called
	''' </summary>
	Public Event aQuoteMaterialsUpdating As aQuoteMaterialsUpdateEventHandler

	''' <summary>
	''' Raises Updating before each statement; an exception from a handler propagates out of Update
	''' and rolls back the transaction.
	''' </summary>
	Private Sub OnaQuoteMaterialsUpdating(ByVal e As aQuoteMaterialsEventArgs)
		RaiseEvent aQuoteMaterialsUpdating(Me, e)
	End Sub

	''' <summary>
	''' Release resources used by this class
	''' </summary>
	Protected Sub Cleanup()
		' Disposes the store created by InitializeMembers; every public method calls this once it
		' ends, so connections are not reused between calls.
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Resets per-operation state and resolves which transaction this operation joins. It runs from
	''' InitializeMembers before dsDefault is created, so nothing here may use the store.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		' Table display names used in exception messages come from the "Tables" resource in this
		' assembly.
		Me.resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		Me.RcdFound51 = 0
		Me.scmdbuf = ""
		Me.recordCount = 0
		Me._Gxremove = False
		' Each placeholder is a new Object, which equals no database value; ReadRowAquotematerials
		' overwrites them before any comparison in Update.
		Me.m__QuoteMaterialUnitOriginal = New [Object]()
		Me.m__QuoteMaterialUnitCostOriginal = New [Object]()
		Me.m__QuoteMaterialTotalCostOriginal = New [Object]()
		Me.m__QuoteMaterialSqmOriginal = New [Object]()
		Me.m__QuoteMaterialTotalSqmOriginal = New [Object]()
		Me.m__QuoteMaterialIsSelectedOriginal = New [Object]()
		Me.m__QuoteMaterialNotesOriginal = New [Object]()
		Me.m__QuoteMaterialMarkupOriginal = New [Object]()
		Me.m__PartIDOriginal = New [Object]()
		Me.m__JobSectionIDOriginal = New [Object]()


		Me._Condition = False


		Me.IsModified = 0
		Me.m_WhereString = ""
		' The slot is read when no transaction is set or when the current one came from the slot;
		' a transaction the caller set explicitly is kept.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' Assigning through the property clears m_TransactionFromSlot, which is why the next
			' line sets it again.
			Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Marks the transaction as slot-sourced so the next call reads the slot again instead
			' of reusing it.
			m_TransactionFromSlot = True
		End If
	End Sub

	''' <summary>
	''' Event arguments passed to row update events
	''' </summary>
	Public Class aQuoteMaterialsEventArgs
		Inherits EventArgs

		''' <summary>
		''' Statement the event reports: Insert, Update or Delete for Updated, and the current
		''' Gx_mode for Updating.
		''' </summary>
		Private m_statementType As StatementType
		Private m_dataRow As aQuoteMaterialsDataSet.aQuoteMaterialsRow

		''' <summary>
		''' Constructor
		''' </summary>
		''' <param name="row">aQuoteMaterials row to be updated</param>
		''' <param name="statementType">Statement type (insert,update,delete)</param>
		Public Sub New(ByVal row As aQuoteMaterialsDataSet.aQuoteMaterialsRow, ByVal statementType As StatementType)
			' Stores the working row itself, so a handler that changes the row changes the row
			' that is written.
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub

		Public ReadOnly Property StatementType() As StatementType
			Get
				Return Me.m_statementType
			End Get
		End Property

		''' <summary>
		''' Settable, so a handler can point the event args at another row object.
		''' </summary>
		Public Property Row() As aQuoteMaterialsDataSet.aQuoteMaterialsRow
			Get
				Return Me.m_dataRow
			End Get
			Set(ByVal Value As aQuoteMaterialsDataSet.aQuoteMaterialsRow)
				Me.m_dataRow = Value
			End Set
		End Property
	End Class

	''' <summary>
	''' Exception for the DataAdapter - throws when fill does not find data.
	''' </summary>
	<Serializable()> _
	Public Class aQuoteMaterialsNotFoundException
		Inherits Deklarit.DataNotFoundException

		''' <summary>
		''' Thrown by Fill(dataSet, quoteMaterialID) and the overloads built on it when no row has
		''' the requested key.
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

		''' <summary>
		''' The serialization constructor lets the exception cross serialization boundaries together
		''' with the Serializable attribute.
		''' </summary>
		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Exception for the DataAdapter - throws when a foreign key constraint violation occurs
	''' </summary>
	<Serializable()> _
	Public Class aPartsForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

		''' <summary>
		''' Thrown by CheckIntegrityErrorsAquotematerials when the row's PartID is not found in
		''' aParts.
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Exception for the DataAdapter - throws when a foreign key constraint violation occurs
	''' </summary>
	<Serializable()> _
	Public Class aJobSectionsForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

		''' <summary>
		''' Thrown by CheckIntegrityErrorsAquotematerials when the row's JobSectionID is not found
		''' in aJobSections.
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Exception for the DataAdapter - throws when a foreign key constraint violation occurs
	''' </summary>
	<Serializable()> _
	Public Class ForeignKeyNotFoundException
		Inherits Deklarit.ForeignKeyNotFoundException

		''' <summary>
		''' Thrown when the database reported a foreign key error but both parent probes found their
		''' rows.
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Exception for the DataAdapter - throws when locked
	''' </summary>
	<Serializable()> _
	Public Class aQuoteMaterialsDataLockedException
		Inherits Deklarit.DataLockedException

		''' <summary>
		''' Thrown by the concurrency check when the UPDLOCK read reports the row as locked.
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	''' <summary>
	''' Exception for the DataAdapter - throws when data was changed (optimistic concurrency)
	''' </summary>
	<Serializable()> _
	Public Class aQuoteMaterialsDataChangedException
		Inherits Deklarit.DataChangedException

		''' <summary>
		''' Thrown by the concurrency check when the row is gone or any column differs from its
		''' original value.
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

		Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub
	End Class

	' Define a delegate type for the DataSet changed events
	''' <summary>
	''' Delegate for the Update events
	''' </summary>
	Public Delegate Sub aQuoteMaterialsUpdateEventHandler(ByVal sender As Object, ByVal e As aQuoteMaterialsEventArgs)

End Class
