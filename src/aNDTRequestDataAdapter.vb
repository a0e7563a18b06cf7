' Moves rows of the aNDTRequest table between SQL Server and a typed aNDTRequestDataSet, exposing
' the operations both as an IDataAdapter and as IaNDTRequestDataAdapter. Each public call first
' runs InitializeMembers, which builds a fresh DataStore and resets the shared instance fields. It
' then opens a connection bound to the current transaction, does its work, and disposes the store
' through Cleanup. Reads assemble a SELECT (all rows, one ID, or one WeldID, optionally paged) and
' stream each record into rowaNDTRequest, which is added to the table before a new row takes its
' place. Update walks the changed rows inside one database transaction. Each row is first
' re-checked against its original values under an update lock, then inserted, updated or deleted,
' and the Updating and Updated events fire around each write.
Option Explicit On
Option Strict On
Imports System.Data.Common
Imports System.Data

Public Class aNDTRequestDataAdapter
	
#Region "Overrides Methods and Properties" 
	
	Implements System.Data.IDataAdapter
	Implements IaNDTRequestDataAdapter

	''' <summary>
	''' Dataset that the current call reads into or writes from. InitializeMembers replaces it with
	''' an empty new set, so every public method assigns the caller's set only after calling
	''' InitializeMembers.
	''' </summary>
	Private aNDTRequestSet As aNDTRequestDataSet
	
	''' <summary>
	''' Transaction handed to GetReadWriteConnection. It is either set explicitly through the
	''' Transaction property or picked up from the thread's named data slot in Initialize.
	''' </summary>
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot. Initialize then re-reads the slot
	''' on every call, while a transaction set through the property is kept until replaced.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	
	''' <summary>
	''' Working row shared by all private load and save steps. Scan methods write fetched columns
	''' into it, and Update points it at each row being saved.
	''' </summary>
	Private rowaNDTRequest As aNDTRequestDataSet.aNDTRequestRow
	
	''' <summary>
	''' Stays Nothing until GetFillParameters creates its single parameter; Fill(aNDTRequestDataSet)
	''' reads it from there.
	''' </summary>
	Private fillDataParameters As DbParameter()
	
	#Region "IDataAdapter.Fill method"
	'-------------------------------------------------------------------
	' IDATAADAPTER.FILL method
	'-------------------------------------------------------------------
	
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Upper bound Count - 1 gives an array of exactly Count tables, or an empty array when the
		' set has none. The tables already in the set are returned as they are, and schemaType
		' plays no part.
		Dim dataTables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function 
	
	
	
	Public Overridable Overloads Function Fill(ByVal dataSet As aNDTRequestDataSet, ByVal dataRecord As IDataRecord) As Integer

		' Pulls the key out of the record and defers to the ID overload. A DBNull key makes the
		' CType conversion throw before any query runs.
		Return Fill(dataSet, CType(dataRecord("NDTRequestID"), Int64))

	End Function
	
	Public Overridable Overloads Function Fill(ByVal dataSet As aNDTRequestDataSet, ByVal dataRecord As DataRow) As Integer

		' Same as the IDataRecord overload, but reads the key from a DataRow.
		Return Fill(dataSet, CType(dataRecord("NDTRequestID"), Int64))

	End Function
	
	''' <summary>
	''' Loads one request by key and turns "not found" into an exception, unlike FillByNDTRequestID,
	''' which reports it as False.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As aNDTRequestDataSet, ByVal nDTRequestID As Int64) As Integer Implements IaNDTRequestDataAdapter.Fill

		If not  FillByNDTRequestID(dataSet, nDTRequestID)  Then
			' Message built from the "inex" resource string with the localized table name filled
			' into its placeholder.
			Throw New aNDTRequestNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), _
                                                                 resourceManagerTables.GetString("aNDTRequest")))
		End If

		' Returns 0 whether or not rows were loaded; callers learn of a miss only through the
		' exception.
		Return 0

	End Function 
	
	
	''' <summary>
	''' Once the parameter from GetFillParameters has a Value, this overload loads only the request
	''' whose ID it holds. The Value must hold something Int64.Parse accepts.
	''' Otherwise every request is loaded.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As aNDTRequestDataSet) As Integer Implements IaNDTRequestDataAdapter.Fill
		' Both the array and its first Value must be non-null. Value is turned into a string and
		' parsed, so a value that does not parse as Int64 throws a FormatException here.
		If (fillDataParameters IsNot nothing) AndAlso (fillDataParameters(0).Value IsNot Nothing) Then
            ' The keyed overload throws aNDTRequestNotFoundException when no row has this ID.
            Call Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
            Return 0
		End if

		try
			' Must come first: it creates the DataStore used on the next line and resets
			' aNDTRequestSet, which is why the caller's set is assigned after it.
			InitializeMembers()

			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

			aNDTRequestSet = dataSet

			' startRow 0 with maxRows -1 means no TOP and no ROW_NUMBER window, so every row in
			' the table is loaded.
			LoadChildAndtrequest (0, -1)

			
			' Marks the loaded rows Unchanged so a later Update does not write them back as
			' inserts.
			dataSet.AcceptChanges

			
		Finally
			Cleanup()
		End Try
		
		Return 0

	End Function 
	
	
	''' <summary>
	''' Returns True when at least one row with this ID was loaded and False otherwise. RcdFound69
	''' is left at 1 by LoadDataAndtrequest when any row was added.
	''' </summary>
	Public Overridable Overloads Function FillByNDTRequestID(ByVal dataSet As aNDTRequestDataSet, ByVal nDTRequestID As Int64) As Boolean Implements IaNDTRequestDataAdapter.FillByNDTRequestID

		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aNDTRequestSet = dataSet

		' Detached row used only to carry the key into ScanByNDTRequestID. The scan then
		' overwrites it with the fetched values and adds it to the table.
		Me.rowaNDTRequest =  aNDTRequestSet.aNDTRequest.NewaNDTRequestRow() 

		rowaNDTRequest.NDTRequestID = nDTRequestID

		try
			
			LoadByNDTRequestID (0, -1)

			
			dataSet.AcceptChanges

		finally
			Cleanup()
		End Try
		
		' RcdFound69 is checked after Cleanup; it is an instance field and survives disposal of
		' the store.
		If RcdFound69 = 0 Then
			Return False
		Else
			Return True
		End If

	End Function 
	
	
	''' <summary>
	''' Loads every request for one weld with no row limit, and returns 0 rather than a count.
	''' </summary>
	Public Overridable Overloads Function FillByWeldID(ByVal dataSet As aNDTRequestDataSet, ByVal weldID As Int64) As Integer Implements IaNDTRequestDataAdapter.FillByWeldID

		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aNDTRequestSet = dataSet

		' Detached row carrying the WeldID that ScanByWeldID reads as its query parameter.
		Me.rowaNDTRequest =  aNDTRequestSet.aNDTRequest.NewaNDTRequestRow() 

		rowaNDTRequest.WeldID = weldID

		try
			
			LoadByWeldID (0, -1)

			
			dataSet.AcceptChanges

		finally
			Cleanup()
		End Try
		
		Return 0

	End Function 
	
	
	''' <summary>
	''' Paged variant of FillByWeldID: startRow is a zero-based offset and maxRows the page size,
	''' with negative maxRows meaning no limit.
	''' </summary>
	Public Overridable Overloads Function FillPageByWeldID(ByVal dataSet As aNDTRequestDataSet, ByVal weldID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer)	As Integer Implements IaNDTRequestDataAdapter.FillPageByWeldID

		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aNDTRequestSet = dataSet

		Me.rowaNDTRequest =  aNDTRequestSet.aNDTRequest.NewaNDTRequestRow() 

		rowaNDTRequest.WeldID = weldID

		try
			
			' For example, startRow 20 and maxRows 10 select rows 21 to 30 of the weld's requests
			' in NDTRequestID order.
			LoadByWeldID (startRow, maxRows)

			
			dataSet.AcceptChanges

		finally
			Cleanup()
		End Try
		
		Return 0

	End Function

	
	''' <summary>
	''' Counts a weld's requests without loading them; Cleanup runs in Finally even when the query
	''' throws.
	''' </summary>
	Public Overridable Overloads Function GetRecordCountByWeldID(ByVal weldID As Int64) As Integer Implements IaNDTRequestDataAdapter.GetRecordCountByWeldID


		Try
			InitializeMembers()
			Return GetInternalRecordCountByWeldID(weldID)
		Finally
			cleanup()
		End Try
	End Function
	
	Private Overloads Function GetInternalRecordCountByWeldID(ByVal weldID As Int64) As Integer
		
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		' NOLOCK reads without taking shared locks, so the count can include uncommitted changes
		' made by other transactions.
		cmaNDTRequestSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aNDTRequest] WITH (NOLOCK) WHERE [WeldID] = @WeldID ",False)
		' The parameter is added only when the command has none, so a command returned with
		' @WeldID already in place does not get a second one.
		If cmaNDTRequestSelect1.IDbCommand.Parameters.Count = 0  Then
            cmaNDTRequestSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		End If
		cmaNDTRequestSelect1.SetParameter(0, weldID )
		aNDTRequestSelect1 = cmaNDTRequestSelect1.FetchData()
		' Guards against a NULL first column before GetInt32 reads it.
		If aNDTRequestSelect1.IsDBNull(0) Then
			recordCount=0
		Else
			recordCount = aNDTRequestSelect1.GetInt32(0)
		End If
		aNDTRequestSelect1.Close()
		Return recordCount
	End Function
	
	
	''' <summary>
	''' Typed sets are filled directly. Any other DataSet gets a temporary typed set that is filled
	''' and then merged in, so the caller's set gains the aNDTRequest table and its rows.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IaNDTRequestDataAdapter.Fill, System.Data.IDataAdapter.Fill
		aNDTRequestSet = TryCast(dataset,aNDTRequestDataSet)

		If Not aNDTRequestSet Is Nothing Then
			Return Fill(aNDTRequestSet)
		Else
			' Fill(aNDTRequestSet) runs InitializeMembers, which replaces this field, but the
			' local set passed as the argument still receives the rows merged below.
			aNDTRequestSet = new aNDTRequestDataSet
			Fill(aNDTRequestSet)
			dataSet.Merge(aNDTRequestSet)
		    Return 0
		End If
			

	End Function

	''' <summary>
	''' Pages over the whole table in NDTRequestID order; a negative maxRows loads everything and
	''' ignores startRow.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As aNDTRequestDataSet, ByVal startRow As Integer, _
                                            ByVal maxRows As Integer) As Integer Implements IaNDTRequestDataAdapter.FillPage
		InitializeMembers()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		aNDTRequestSet = dataSet

		try

			LoadChildAndtrequest (startRow, maxRows)
			dataSet.AcceptChanges

		finally
			Cleanup()
		End Try
		
		Return 0

	End Function

	
	''' <summary>
	''' Counts every row in the table, using the same NOLOCK read as the weld count.
	''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IaNDTRequestDataAdapter.GetRecordCount

		Try
			InitializeMembers()
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try

	End Function
	
	Private Function GetInternalRecordCount() As Integer
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		
		cmaNDTRequestSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aNDTRequest] WITH (NOLOCK) ",False)
		aNDTRequestSelect2 = cmaNDTRequestSelect2.FetchData()
		If aNDTRequestSelect2.IsDBNull(0) Then
			recordCount=0
		Else
			recordCount = aNDTRequestSelect2.GetInt32(0)
		End If
		aNDTRequestSelect2.Close()
		Return recordCount
	End Function
	
	
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' Created once and cached, so callers can set Value on the returned parameter and have the
		' next Fill(aNDTRequestDataSet) use it.
		If Me.fillDataParameters is nothing Then
			Dim factory As DbProviderFactory 
			' The factory is looked up by invariant name and must be registered with
			' DbProviderFactories, otherwise GetFactory throws.
			factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter As DbParameter = factory.CreateParameter()
			parameter.ParameterName = "NDTRequestID"
			parameter.DbType = DbType.Int64
			
			Me.fillDataParameters = New DbParameter () {parameter}
		End If
		Return Me.fillDataParameters
	End Function
#End Region 
	
	#Region "IDataAdapter.Update method"
	'-------------------------------------------------------------------
	' IDATAADAPTER.UPDATE method
	'-------------------------------------------------------------------
	Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaNDTRequestDataAdapter.Update 
	    ' InitializeMembers runs before the argument is read, so the fresh set it creates is
	    ' immediately replaced by the caller's set.
	    InitializeMembers()
	    
		' CType throws InvalidCastException for a DataSet of another type, so only a Nothing
		' argument reaches the Else branch below.
		aNDTRequestSet = Ctype(Dataset, aNDTRequestDataSet )
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		If not  aNDTRequestSet is nothing  Then
    
			Try

				
				' All inserts, updates and deletes for this call share one database transaction,
				' committed only after the loop finishes.
				connDefault.BeginTransaction()

				' Rows are handled in table order, each one becoming rowaNDTRequest so the private
				' steps can reach it.
				For Each row As aNDTRequestDataSet.aNDTRequestRow in aNDTRequestSet.aNDTRequest
					Me.rowaNDTRequest = row

					' Rows left Unchanged are skipped entirely, with no concurrency check and no
					' event.
					If Deklarit.Data.Helpers.IsRowChanged(Me.rowaNDTRequest) Then
						' Must run before the branch: it sets Gx_mode, captures the original
						' values the concurrency check needs, and sets _Gxremove for deleted rows.
						ReadRowAndtrequest ()

						If Me.rowaNDTRequest.RowState = DataRowState.Added Then
							InsertAndtrequest ()
						Else
							' A deleted row was replaced in ReadRowAndtrequest by a copy of its
							' original values, and that copy supplies the key for the DELETE.
							If _Gxremove = True  Then
								Delete ()
							Else
								UpdateAndtrequest ()
							End If
						End If
					End If
				Next
				' Row states are reset only after every row has been written and committed without
				' an exception.
				connDefault.Commit()
				dataSet.AcceptChanges
			
			Catch excep As Exception
				' Any failure, including a concurrency or foreign-key exception from a single row,
				' undoes every row written so far in this call.
				connDefault.Rollback()
				Throw excep
			Finally
				Cleanup()
			End Try

		Else
			' This branch has no Try, so the store created by InitializeMembers is disposed here
			' before throwing.
			Cleanup()
			Throw New ArgumentException(resourceManager.GetString("nulldset"))
		End If

		Return 0
	End Function
	
	#End Region
#End Region 
	
	#Region "Generated aNDTRequestDataAdapter code"
	''' <summary>
	''' Column order is fixed: ScanLoadAndtrequest reads these 22 columns by ordinal 0 to 21. The
	''' paged query appends DK_PAGENUM after them, so it does not shift those positions.
	''' </summary>
	Private ReadOnly m_SelectString69 as String = "TM1.[NDTRequestID], TM1.[NDTRequestIsComplete], TM1.[NDTRequestDate], TM1.[NDTRequestIsCancelled], TM1.[NDTRequestComment], TM1.[NDTRequestWeldNo], TM1.[NDTRequestSpoolNo], TM1.[NDTRequestDrawing], TM1.[NDTRequestOD], TM1.[NDTRequestWT], TM1.[NDTRequestMaterial], TM1.[NDTRequestWPS], TM1.[NDTRequestWelderCode], TM1.[NDTRequestWeldPass], TM1.[NDTRequestNDTType], TM1.[NDTRequestJobID], TM1.[NDTRequestLocation], TM1.[NDTRequestVisual], TM1.[NDTRequestProductionTest], TM1.[NDTRequestCode], TM1.[NDTRequestType], TM1.[WeldID]"

	''' <summary>
	''' Called at the start of every public operation, so state from an earlier call on the same
	''' instance is discarded. Calls overlapping on one instance would share these fields.
	''' </summary>
	Private Sub InitializeMembers()

		aNDTRequestSet =  new aNDTRequestDataSet
		        
		Initialize()
		
		' A new DataStore is built on each call and disposed by Cleanup. The connection string
		' comes from Configuration, and the slot name ties the store to the thread's transaction
		' slot.
		dsDefault = new Deklarit.Data.DataStore( _
                                        new Deklarit.Data.SqlServer2005Handler(), _
                                        "System.Data.SqlClient", _
                                        Configuration.ConnectionString, _
                                        DeklaritTransaction.TransactionSlotName)
	End Sub
	
	''' <summary>
	''' Setting it marks the transaction as explicit, so Initialize stops replacing it with the one
	''' in the thread slot.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property
	
	''' <summary>
	''' Fixed at Passthrough; values assigned to it are ignored.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property
	
	''' <summary>
	''' Fixed at Ignore; values assigned to it are ignored.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property
	
	''' <summary>
	''' Each read builds a new empty collection, so mappings added to it are not kept and play no
	''' part in Fill or Update.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As DataTableMappingCollection = New DataTableMappingCollection()
			Return mappings
		End Get
	End Property
	
	''' <summary>
	''' WHERE clause of the scan being built. It is reset to empty by Initialize and by
	''' ScanStartAndtrequest for unfiltered loads.
	''' </summary>
	Private m_WhereString as String

	
	''' <summary>
	''' Raised after each insert, update or delete has run against the database, with the row and
	''' statement type.
	''' </summary>
	Public Event aNDTRequestUpdated As aNDTRequestUpdateEventHandler
	
	Private Sub OnaNDTRequestUpdated(ByVal e As aNDTRequestEventArgs)
		RaiseEvent aNDTRequestUpdated(Me, e)
	End Sub
	
	''' <summary>
	''' Raised after the concurrency check and before the SQL statement for each saved row, with the
	''' mode taken from Gx_mode.
	''' </summary>
	Public Event aNDTRequestUpdating As aNDTRequestUpdateEventHandler
	
	Private Sub OnaNDTRequestUpdating(ByVal e As aNDTRequestEventArgs)
		RaiseEvent aNDTRequestUpdating(Me, e)
	End Sub
	
	''' <summary>
	''' Disposes the per-call DataStore. Every public method reaches this in a Finally block or
	''' before throwing.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub
	
	''' <summary>
	''' Resets per-call fields and picks up the ambient transaction. Called only from
	''' InitializeMembers, before the DataStore exists.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		
		RcdFound69 = 0 
		scmdbuf = "" 
		recordCount = 0 
		_Gxremove = false 
		' Each original-value holder starts as a bare Object, which equals no database value,
		' until ReadRowAndtrequest stores the row's real originals.
		m__NDTRequestIsCompleteOriginal = New Object 
		m__NDTRequestDateOriginal = New Object 
		m__NDTRequestIsCancelledOriginal = New Object 
		m__NDTRequestCommentOriginal = New Object 
		m__NDTRequestWeldNoOriginal = New Object 
		m__NDTRequestSpoolNoOriginal = New Object 
		m__NDTRequestDrawingOriginal = New Object 
		m__NDTRequestODOriginal = New Object 
		m__NDTRequestWTOriginal = New Object 
		m__NDTRequestMaterialOriginal = New Object 
		m__NDTRequestWPSOriginal = New Object 
		m__NDTRequestWelderCodeOriginal = New Object 
		m__NDTRequestWeldPassOriginal = New Object 
		m__NDTRequestNDTTypeOriginal = New Object 
		m__NDTRequestJobIDOriginal = New Object 
		m__NDTRequestLocationOriginal = New Object 
		m__NDTRequestVisualOriginal = New Object 
		m__NDTRequestProductionTestOriginal = New Object 
		m__NDTRequestCodeOriginal = New Object 
		m__NDTRequestTypeOriginal = New Object 
		m__WeldIDOriginal = New Object 
		_Condition = false 
		
		IsModified = 0 
		m_WhereString="" 

		' A slot transaction is refreshed each call, while one set through the property is left
		' alone. Assigning through the property clears m_TransactionFromSlot, so the flag is set
		' back to True straight after.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction) 
			m_TransactionFromSlot = True
		End If
	End Sub
	
	''' <summary>
	''' Event data for the Updating and Updated events. Handlers receive the row being saved and
	''' whether it is an insert, update or delete.
	''' </summary>
	Public Class aNDTRequestEventArgs
		Inherits System.EventArgs
		
		Private m_statementType As StatementType
		Private m_dataRow As aNDTRequestDataSet.aNDTRequestRow

		Public Sub New(ByVal row As aNDTRequestDataSet.aNDTRequestRow, ByVal statementType As StatementType)
			Me.m_dataRow = row
			Me.m_statementType = statementType
		End Sub
		
		Public ReadOnly Property StatementType() As StatementType
			Get
				Return (m_statementType)
			End Get
		End Property
		
		''' <summary>
		''' Settable, but the adapter keeps using its own rowaNDTRequest after the event, so
		''' assigning a different row here does not change what gets saved.
		''' </summary>
		Public Property Row() As aNDTRequestDataSet.aNDTRequestRow
			Get
				Return (m_dataRow)
			End Get
			Set(ByVal Value As aNDTRequestDataSet.aNDTRequestRow)
				m_dataRow = Value
			End Set
		End Property
	End Class
	
	Public Delegate Sub aNDTRequestUpdateEventHandler( ByVal sender As Object, ByVal e As aNDTRequestEventArgs )
	Dim resourceManager As System.Resources.ResourceManager
	Dim resourceManagerTables As System.Resources.ResourceManager
	''' <summary>
	''' Set to 1 when the last scan or key read produced a record and 0 otherwise.
	''' LoadDataAndtrequest's loop and FillByNDTRequestID's result both depend on it.
	''' </summary>
	Dim RcdFound69 As Short
	Dim IsModified As Short
	Dim recordCount As Integer
	Dim scmdbuf As String
	''' <summary>
	''' True while the row being saved was deleted in the dataset, which sends Update down the
	''' Delete path.
	''' </summary>
	Dim _Gxremove As Boolean
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Dim cmaNDTRequestSelect1 As Deklarit.Data.ReadWriteCommand
	Dim aNDTRequestSelect1 As IDataReader
	Dim cmaNDTRequestSelect2 As Deklarit.Data.ReadWriteCommand
	Dim aNDTRequestSelect2 As IDataReader
	''' <summary>
	''' The scan command and its reader are shared by ScanStart, ScanBy*, ScanNext, ScanLoad and
	''' ScanEnd, which must run in that order on one connection.
	''' </summary>
	Dim cmaNDTRequestSelect5 As Deklarit.Data.ReadWriteCommand
	Dim aNDTRequestSelect5 As IDataReader
	''' <summary>
	''' Current statement kind. It is derived from the row state in ReadRowAndtrequest and consulted
	''' by the concurrency check and the Updating event.
	''' </summary>
	Dim Gx_mode As StatementType
	Dim sMode69 As StatementType
	''' <summary>
	''' Puts the current working row into the table; called once per fetched record.
	''' </summary>
	Private Sub LoadRowAndtrequest()
	
		AddRowAndtrequest()
	
	End Sub
	''' <summary>
	''' Prepares the current row for saving: fixes Gx_mode, normalizes the date, records the values
	''' the row was loaded with, and flags deletions.
	''' </summary>
	Private Sub ReadRowAndtrequest()
	
		gx_mode = Deklarit.Utils.Mode.FromRowState(rowaNDTRequest.RowState)

		' A deleted row's current values cannot be read or written in ADO.NET, so the date
		' normalization is skipped for it.
		If rowaNDTRequest.RowState <> DataRowState.Deleted  Then
			' The date goes through DateTimeUtil.ResetTimeObject before being saved; the write
			' commands bind it as DbType.Date.
			rowaNDTRequest("NDTRequestDate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowaNDTRequest("NDTRequestDate"))
		End If
		
		' Rows already in the database compare against their Original version. Added rows have no
		' Original version, so their current values are stored instead, and the insert path never
		' compares them.
		If Not rowaNDTRequest.RowState = DataRowState.Added  Then
			m__NDTRequestIsCompleteOriginal = rowaNDTRequest("NDTRequestIsComplete", DataRowVersion.Original)
			m__NDTRequestDateOriginal = rowaNDTRequest("NDTRequestDate", DataRowVersion.Original)
			m__NDTRequestIsCancelledOriginal = rowaNDTRequest("NDTRequestIsCancelled", DataRowVersion.Original)
			m__NDTRequestCommentOriginal = rowaNDTRequest("NDTRequestComment", DataRowVersion.Original)
			m__NDTRequestWeldNoOriginal = rowaNDTRequest("NDTRequestWeldNo", DataRowVersion.Original)
			m__NDTRequestSpoolNoOriginal = rowaNDTRequest("NDTRequestSpoolNo", DataRowVersion.Original)
			m__NDTRequestDrawingOriginal = rowaNDTRequest("NDTRequestDrawing", DataRowVersion.Original)
			m__NDTRequestODOriginal = rowaNDTRequest("NDTRequestOD", DataRowVersion.Original)
			m__NDTRequestWTOriginal = rowaNDTRequest("NDTRequestWT", DataRowVersion.Original)
			m__NDTRequestMaterialOriginal = rowaNDTRequest("NDTRequestMaterial", DataRowVersion.Original)
			m__NDTRequestWPSOriginal = rowaNDTRequest("NDTRequestWPS", DataRowVersion.Original)
			m__NDTRequestWelderCodeOriginal = rowaNDTRequest("NDTRequestWelderCode", DataRowVersion.Original)
			m__NDTRequestWeldPassOriginal = rowaNDTRequest("NDTRequestWeldPass", DataRowVersion.Original)
			m__NDTRequestNDTTypeOriginal = rowaNDTRequest("NDTRequestNDTType", DataRowVersion.Original)
			m__NDTRequestJobIDOriginal = rowaNDTRequest("NDTRequestJobID", DataRowVersion.Original)
			m__NDTRequestLocationOriginal = rowaNDTRequest("NDTRequestLocation", DataRowVersion.Original)
			m__NDTRequestVisualOriginal = rowaNDTRequest("NDTRequestVisual", DataRowVersion.Original)
			m__NDTRequestProductionTestOriginal = rowaNDTRequest("NDTRequestProductionTest", DataRowVersion.Original)
			m__NDTRequestCodeOriginal = rowaNDTRequest("NDTRequestCode", DataRowVersion.Original)
			m__NDTRequestTypeOriginal = rowaNDTRequest("NDTRequestType", DataRowVersion.Original)
			m__WeldIDOriginal = rowaNDTRequest("WeldID", DataRowVersion.Original)
		Else
			m__NDTRequestIsCompleteOriginal = rowaNDTRequest("NDTRequestIsComplete")
			m__NDTRequestDateOriginal = rowaNDTRequest("NDTRequestDate")
			m__NDTRequestIsCancelledOriginal = rowaNDTRequest("NDTRequestIsCancelled")
			m__NDTRequestCommentOriginal = rowaNDTRequest("NDTRequestComment")
			m__NDTRequestWeldNoOriginal = rowaNDTRequest("NDTRequestWeldNo")
			m__NDTRequestSpoolNoOriginal = rowaNDTRequest("NDTRequestSpoolNo")
			m__NDTRequestDrawingOriginal = rowaNDTRequest("NDTRequestDrawing")
			m__NDTRequestODOriginal = rowaNDTRequest("NDTRequestOD")
			m__NDTRequestWTOriginal = rowaNDTRequest("NDTRequestWT")
			m__NDTRequestMaterialOriginal = rowaNDTRequest("NDTRequestMaterial")
			m__NDTRequestWPSOriginal = rowaNDTRequest("NDTRequestWPS")
			m__NDTRequestWelderCodeOriginal = rowaNDTRequest("NDTRequestWelderCode")
			m__NDTRequestWeldPassOriginal = rowaNDTRequest("NDTRequestWeldPass")
			m__NDTRequestNDTTypeOriginal = rowaNDTRequest("NDTRequestNDTType")
			m__NDTRequestJobIDOriginal = rowaNDTRequest("NDTRequestJobID")
			m__NDTRequestLocationOriginal = rowaNDTRequest("NDTRequestLocation")
			m__NDTRequestVisualOriginal = rowaNDTRequest("NDTRequestVisual")
			m__NDTRequestProductionTestOriginal = rowaNDTRequest("NDTRequestProductionTest")
			m__NDTRequestCodeOriginal = rowaNDTRequest("NDTRequestCode")
			m__NDTRequestTypeOriginal = rowaNDTRequest("NDTRequestType")
			m__WeldIDOriginal = rowaNDTRequest("WeldID")
		End If
		
		' The deleted row is swapped for a copy of its original values, so later steps can read
		' NDTRequestID and raise events without touching the inaccessible deleted row.
		_Gxremove = (rowaNDTRequest.RowState = DataRowState.Deleted)
		If _Gxremove = True Then
			rowaNDTRequest = Ctype(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaNDTRequest), aNDTRequestDataset.aNDTRequestRow)
		End If
	End Sub
	
	''' <summary>
	''' Runs after the database reports a foreign-key error on insert or update. It looks up the
	''' referenced weld by the row's WeldID, and every path through it ends in an exception.
	''' </summary>
	Private Sub CheckIntegrityErrorsAndtrequest()
	
		Dim integrityReader As IDataReader 
	
		Dim ocmdintegrity As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand( "SELECT [WeldID] FROM [aWelds] WITH (NOLOCK) WHERE [WeldID] = @WeldID ",False)
		If ocmdintegrity.IDbCommand.Parameters.Count = 0  Then
            ocmdintegrity.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		End If
		ocmdintegrity.SetParameter( 0, rowaNDTRequest("WeldID"))
		integrityReader = ocmdintegrity.FetchData
		' No matching weld means the row points at a WeldID that does not exist.
		If Not ocmdintegrity.HasMoreRows   Then
			integrityReader.Close()
			Throw New aWeldsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aWelds")))
		End If
		integrityReader.Close()


		' Reached when the weld does exist, so the error came from some other constraint; it is
		' reported with the "refinterror" message.
		Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
	End Sub
	
	''' <summary>
	''' Reads one row by NDTRequestID into rowaNDTRequest and sets RcdFound69 to 1 if it was found
	''' and to 0 if not.
	''' </summary>
	Private Sub GetByPrimaryKey()
	
		Dim aNDTRequestReader As System.Data.IDataReader
		Dim ocmdreadWithKey As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [NDTRequestID], [NDTRequestIsComplete], [NDTRequestDate], [NDTRequestIsCancelled], [NDTRequestComment], [NDTRequestWeldNo], [NDTRequestSpoolNo], [NDTRequestDrawing], [NDTRequestOD], [NDTRequestWT], [NDTRequestMaterial], [NDTRequestWPS], [NDTRequestWelderCode], [NDTRequestWeldPass], [NDTRequestNDTType], [NDTRequestJobID], [NDTRequestLocation], [NDTRequestVisual], [NDTRequestProductionTest], [NDTRequestCode], [NDTRequestType], [WeldID] FROM [aNDTRequest] WITH (NOLOCK) WHERE [NDTRequestID] = @NDTRequestID ",False)		
		If ocmdreadWithKey.IDbCommand.Parameters.Count = 0  Then
            ocmdreadWithKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestID", DbType.Int64))
		End If
		ocmdreadWithKey.SetParameter(0, rowaNDTRequest("NDTRequestID"))
		aNDTRequestReader = ocmdreadWithKey.FetchData()
		' Columns are read by ordinal, so the order must match the column list in the SELECT
		' above.
		If ocmdreadWithKey.HasMoreRows  Then
	
			RcdFound69 = 1 
                rowaNDTRequest("NDTRequestID") = dsDefault.Db.GetInt64(aNDTRequestReader, 0)
                rowaNDTRequest("NDTRequestIsComplete") = dsDefault.Db.GetBoolean(aNDTRequestReader, 1)
                rowaNDTRequest("NDTRequestDate") = dsDefault.Db.GetDateTime(aNDTRequestReader, 2)
                rowaNDTRequest("NDTRequestIsCancelled") = dsDefault.Db.GetBoolean(aNDTRequestReader, 3)
                rowaNDTRequest("NDTRequestComment") = dsDefault.Db.GetString(aNDTRequestReader, 4)
                rowaNDTRequest("NDTRequestWeldNo") = dsDefault.Db.GetString(aNDTRequestReader, 5)
                rowaNDTRequest("NDTRequestSpoolNo") = dsDefault.Db.GetString(aNDTRequestReader, 6)
                rowaNDTRequest("NDTRequestDrawing") = dsDefault.Db.GetString(aNDTRequestReader, 7)
                rowaNDTRequest("NDTRequestOD") = dsDefault.Db.GetDecimal(aNDTRequestReader, 8)
                rowaNDTRequest("NDTRequestWT") = dsDefault.Db.GetDecimal(aNDTRequestReader, 9)
                rowaNDTRequest("NDTRequestMaterial") = dsDefault.Db.GetString(aNDTRequestReader, 10)
                rowaNDTRequest("NDTRequestWPS") = dsDefault.Db.GetString(aNDTRequestReader, 11)
                rowaNDTRequest("NDTRequestWelderCode") = dsDefault.Db.GetString(aNDTRequestReader, 12)
                rowaNDTRequest("NDTRequestWeldPass") = dsDefault.Db.GetString(aNDTRequestReader, 13)
                rowaNDTRequest("NDTRequestNDTType") = dsDefault.Db.GetString(aNDTRequestReader, 14)
                rowaNDTRequest("NDTRequestJobID") = dsDefault.Db.GetInt64(aNDTRequestReader, 15)
                rowaNDTRequest("NDTRequestLocation") = dsDefault.Db.GetString(aNDTRequestReader, 16)
                rowaNDTRequest("NDTRequestVisual") = dsDefault.Db.GetDecimal(aNDTRequestReader, 17)
                rowaNDTRequest("NDTRequestProductionTest") = dsDefault.Db.GetString(aNDTRequestReader, 18)
                rowaNDTRequest("NDTRequestCode") = dsDefault.Db.GetString(aNDTRequestReader, 19)
                rowaNDTRequest("NDTRequestType") = dsDefault.Db.GetString(aNDTRequestReader, 20)
                rowaNDTRequest("WeldID") = dsDefault.Db.GetInt64(aNDTRequestReader, 21)
			sMode69 = gx_mode
			Gx_mode = StatementType.Select
			Gx_mode = sMode69

		Else
			RcdFound69 = 0 
		End If
		aNDTRequestReader.Close()

	End Sub
	
	Private _Condition As Boolean
	''' <summary>
	''' Compares the database row with the values the dataset row was loaded with, and throws when
	''' another writer has changed or removed it since.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyAndtrequest()
	
		Dim _Reader As IDataReader
		Dim ocmdcheck As Deklarit.Data.ReadWriteCommand
		
		' Skipped for inserts, since there is no stored row to compare against yet.
		If gx_mode <> StatementType.Insert  Then
	
			' UPDLOCK inside the Update transaction holds the row until commit, so it cannot
			' change between this check and the write that follows.
			ocmdcheck = connDefault.GetCommand("SELECT [NDTRequestID], [NDTRequestIsComplete], [NDTRequestDate], [NDTRequestIsCancelled], [NDTRequestComment], [NDTRequestWeldNo], [NDTRequestSpoolNo], [NDTRequestDrawing], [NDTRequestOD], [NDTRequestWT], [NDTRequestMaterial], [NDTRequestWPS], [NDTRequestWelderCode], [NDTRequestWeldPass], [NDTRequestNDTType], [NDTRequestJobID], [NDTRequestLocation], [NDTRequestVisual], [NDTRequestProductionTest], [NDTRequestCode], [NDTRequestType], [WeldID] FROM [aNDTRequest] WITH (UPDLOCK) WHERE [NDTRequestID] = @NDTRequestID ",False)
			If ocmdcheck.IDbCommand.Parameters.Count = 0  Then
                ocmdcheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestID", DbType.Int64))
			End If
			ocmdcheck.SetParameter( 0, rowaNDTRequest("NDTRequestID") )
			_Reader = ocmdcheck.FetchData()
			' The store reports through Locked that the row could not be read because it is
			' locked, which is raised as aNDTRequestDataLockedException.
			If ocmdcheck.Locked   Then
				_Reader.Close()
				Throw New aNDTRequestDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aNDTRequest")))
			End If
			_Condition = false
			' When no row comes back, the first OrElse short-circuits the rest. The comparisons
			' are split across several Ifs, and each later If starts with _Condition OrElse, so
			' once a difference is found no further column is read from the reader.
			If Not ocmdcheck.HasMoreRows OrElse _
               Not m__NDTRequestIsCompleteOriginal.Equals(dsDefault.Db.GetBoolean(_Reader, 1)) OrElse _
               Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__NDTRequestDateOriginal, dsDefault.Db.GetDateTime(_Reader, 2)) OrElse _
               Not m__NDTRequestIsCancelledOriginal.Equals(dsDefault.Db.GetBoolean(_Reader, 3)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestCommentOriginal, dsDefault.Db.GetString(_Reader, 4)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestWeldNoOriginal, dsDefault.Db.GetString(_Reader, 5)) Then
				_Condition = True
			End If

			If _Condition OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestSpoolNoOriginal, dsDefault.Db.GetString(_Reader, 6)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestDrawingOriginal, dsDefault.Db.GetString(_Reader, 7)) OrElse _
               Not m__NDTRequestODOriginal.Equals(dsDefault.Db.GetDecimal(_Reader, 8)) OrElse _
               Not m__NDTRequestWTOriginal.Equals(dsDefault.Db.GetDecimal(_Reader, 9)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestMaterialOriginal, dsDefault.Db.GetString(_Reader, 10)) Then
				_Condition = True
			End If

			If _Condition OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestWPSOriginal, dsDefault.Db.GetString(_Reader, 11)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestWelderCodeOriginal, dsDefault.Db.GetString(_Reader, 12)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestWeldPassOriginal, dsDefault.Db.GetString(_Reader, 13)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestNDTTypeOriginal, dsDefault.Db.GetString(_Reader, 14)) OrElse _
               Not m__NDTRequestJobIDOriginal.Equals(dsDefault.Db.GetInt64(_Reader, 15)) Then
				_Condition = True
			End If

			If _Condition OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestLocationOriginal, dsDefault.Db.GetString(_Reader, 16)) OrElse _
               Not m__NDTRequestVisualOriginal.Equals(dsDefault.Db.GetDecimal(_Reader, 17)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestProductionTestOriginal, dsDefault.Db.GetString(_Reader, 18)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestCodeOriginal, dsDefault.Db.GetString(_Reader, 19)) OrElse _
               Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__NDTRequestTypeOriginal, dsDefault.Db.GetString(_Reader, 20)) Then
				_Condition = True
			End If

			' Any single difference across the 22 columns, or a missing row, ends in
			' aNDTRequestDataChangedException with the "waschg" message.
			If _Condition OrElse _
               Not m__WeldIDOriginal.Equals(dsDefault.Db.GetInt64(_Reader, 21)) Then
				_Reader.Close()
				Throw New aNDTRequestDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aNDTRequest")))
			End If

			_Reader.Close()

		End If

	End Sub
	
	''' <summary>
	''' Inserts the current row and copies the database-generated NDTRequestID back into it.
	''' </summary>
	Private Sub InsertAndtrequest ()
	
		' Gx_mode is Insert here, so the concurrency check does nothing. The call is followed by
		' the Updating event.
		CheckOptimisticConcurrencyAndtrequest()
		AfterConfirmAndtrequest()
		Dim ocmdinsert As Deklarit.Data.ReadWriteCommand, _reader As IDataReader
		
		' NDTRequestID is left out of the column list; SCOPE_IDENTITY in the same batch returns
		' the key the database assigned to this insert.
		ocmdinsert = connDefault.GetCommand("INSERT INTO [aNDTRequest] ([NDTRequestIsComplete], [NDTRequestDate], [NDTRequestIsCancelled], [NDTRequestComment], [NDTRequestWeldNo], [NDTRequestSpoolNo], [NDTRequestDrawing], [NDTRequestOD], [NDTRequestWT], [NDTRequestMaterial], [NDTRequestWPS], [NDTRequestWelderCode], [NDTRequestWeldPass], [NDTRequestNDTType], [NDTRequestJobID], [NDTRequestLocation], [NDTRequestVisual], [NDTRequestProductionTest], [NDTRequestCode], [NDTRequestType], [WeldID]) VALUES (@NDTRequestIsComplete, @NDTRequestDate, @NDTRequestIsCancelled, @NDTRequestComment, @NDTRequestWeldNo, @NDTRequestSpoolNo, @NDTRequestDrawing, @NDTRequestOD, @NDTRequestWT, @NDTRequestMaterial, @NDTRequestWPS, @NDTRequestWelderCode, @NDTRequestWeldPass, @NDTRequestNDTType, @NDTRequestJobID, @NDTRequestLocation, @NDTRequestVisual, @NDTRequestProductionTest, @NDTRequestCode, @NDTRequestType, @WeldID); SELECT SCOPE_IDENTITY()",False)
		' Parameter positions 0 to 20 follow the column order of the INSERT, and the SetParameter
		' indexes below rely on that order.
		If ocmdinsert.IDbCommand.Parameters.Count = 0  Then
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestIsComplete", DbType.Boolean))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestDate", DbType.Date))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestIsCancelled", DbType.Boolean))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestComment", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWeldNo", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestSpoolNo", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestDrawing", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestOD", DbType.Currency))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWT", DbType.Currency))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestMaterial", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWPS", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWelderCode", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWeldPass", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestNDTType", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestJobID", DbType.Int64))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestLocation", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestVisual", DbType.Currency))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestProductionTest", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestCode", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestType", DbType.AnsiString, 250))
            ocmdinsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		End If
		' With these mask bits set, foreign-key and duplicate-key failures are reported through
		' the command's ForeignKeyError and DupKey flags, which are checked below.
		ocmdinsert.ErrorMask = ocmdinsert.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
		ocmdinsert.ErrorMask = ocmdinsert.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKeyError
		ocmdinsert.SetParameter(0, rowaNDTRequest("NDTRequestIsComplete"))
		ocmdinsert.SetParameterDateObject(1, rowaNDTRequest("NDTRequestDate"))
		ocmdinsert.SetParameter(2, rowaNDTRequest("NDTRequestIsCancelled"))
		ocmdinsert.SetParameter(3, rowaNDTRequest("NDTRequestComment"))
		ocmdinsert.SetParameter(4, rowaNDTRequest("NDTRequestWeldNo"))
		ocmdinsert.SetParameter(5, rowaNDTRequest("NDTRequestSpoolNo"))
		ocmdinsert.SetParameter(6, rowaNDTRequest("NDTRequestDrawing"))
		ocmdinsert.SetParameter(7, rowaNDTRequest("NDTRequestOD"))
		ocmdinsert.SetParameter(8, rowaNDTRequest("NDTRequestWT"))
		ocmdinsert.SetParameter(9, rowaNDTRequest("NDTRequestMaterial"))
		ocmdinsert.SetParameter(10, rowaNDTRequest("NDTRequestWPS"))
		ocmdinsert.SetParameter(11, rowaNDTRequest("NDTRequestWelderCode"))
		ocmdinsert.SetParameter(12, rowaNDTRequest("NDTRequestWeldPass"))
		ocmdinsert.SetParameter(13, rowaNDTRequest("NDTRequestNDTType"))
		ocmdinsert.SetParameter(14, rowaNDTRequest("NDTRequestJobID"))
		ocmdinsert.SetParameter(15, rowaNDTRequest("NDTRequestLocation"))
		ocmdinsert.SetParameter(16, rowaNDTRequest("NDTRequestVisual"))
		ocmdinsert.SetParameter(17, rowaNDTRequest("NDTRequestProductionTest"))
		ocmdinsert.SetParameter(18, rowaNDTRequest("NDTRequestCode"))
		ocmdinsert.SetParameter(19, rowaNDTRequest("NDTRequestType"))
		ocmdinsert.SetParameter(20, rowaNDTRequest("WeldID"))
		_reader = ocmdinsert.FetchData()
		' A failed insert returns no identity, so the key is read only when neither error was
		' flagged.
		If Not (ocmdinsert.ForeignKeyError OrElse ocmdinsert.DupKey) Then
            ' SCOPE_IDENTITY comes back as a numeric value, hence GetDecimal followed by
            ' conversion to Int64.
            rowaNDTRequest.NDTRequestID = Convert.ToInt64(_Reader.GetDecimal(0))
		End If
		_Reader.Close()
		' The reader is already closed, so the follow-up lookup in CheckIntegrityErrorsAndtrequest
		' can use the connection.
		If ocmdinsert.ForeignKeyError Then
			CheckIntegrityErrorsAndtrequest()
		End if
		' Without a foreign-key error, a duplicate key is raised as a ConstraintException whose
		' message is the table name.
		If ocmdinsert.DupKey Then
			Throw New System.Data.ConstraintException(resourceManagerTables.GetString("aNDTRequest"))
		End If
		' The event row now carries the new NDTRequestID.
		OnaNDTRequestUpdated(New aNDTRequestEventArgs(Me.rowaNDTRequest, StatementType.Insert))

		EndLevelAndtrequest()
	End Sub
	
	''' <summary>
	''' Writes every column of the current row by its NDTRequestID after the concurrency check has
	''' confirmed the stored row still matches the originals.
	''' </summary>
	Private Sub UpdateAndtrequest()
		CheckOptimisticConcurrencyAndtrequest()
		AfterConfirmAndtrequest()
		Dim ocmdupdate As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand( "UPDATE [aNDTRequest] SET [NDTRequestIsComplete]=@NDTRequestIsComplete, [NDTRequestDate]=@NDTRequestDate, [NDTRequestIsCancelled]=@NDTRequestIsCancelled, [NDTRequestComment]=@NDTRequestComment, [NDTRequestWeldNo]=@NDTRequestWeldNo, [NDTRequestSpoolNo]=@NDTRequestSpoolNo, [NDTRequestDrawing]=@NDTRequestDrawing, [NDTRequestOD]=@NDTRequestOD, [NDTRequestWT]=@NDTRequestWT, [NDTRequestMaterial]=@NDTRequestMaterial, [NDTRequestWPS]=@NDTRequestWPS, [NDTRequestWelderCode]=@NDTRequestWelderCode, [NDTRequestWeldPass]=@NDTRequestWeldPass, [NDTRequestNDTType]=@NDTRequestNDTType, [NDTRequestJobID]=@NDTRequestJobID, [NDTRequestLocation]=@NDTRequestLocation, [NDTRequestVisual]=@NDTRequestVisual, [NDTRequestProductionTest]=@NDTRequestProductionTest, [NDTRequestCode]=@NDTRequestCode, [NDTRequestType]=@NDTRequestType, [WeldID]=@WeldID  WHERE [NDTRequestID] = @NDTRequestID",False)
		If ocmdupdate.IDbCommand.Parameters.Count = 0  Then
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestIsComplete", DbType.Boolean))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestDate", DbType.Date))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestIsCancelled", DbType.Boolean))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestComment", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWeldNo", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestSpoolNo", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestDrawing", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestOD", DbType.Currency))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWT", DbType.Currency))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestMaterial", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWPS", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWelderCode", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestWeldPass", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestNDTType", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestJobID", DbType.Int64))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestLocation", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestVisual", DbType.Currency))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestProductionTest", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestCode", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestType", DbType.AnsiString, 250))
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
            ' @NDTRequestID is added last, matching index 21 used for the WHERE clause.
            ocmdupdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestID", DbType.Int64))
		End If
		' Only foreign-key errors are masked here; an UPDATE never changes the key, so no
		' duplicate-key check follows.
		ocmdupdate.ErrorMask = ocmdupdate.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
		ocmdupdate.SetParameter(0, rowaNDTRequest("NDTRequestIsComplete"))
		ocmdupdate.SetParameterDateObject(1, rowaNDTRequest("NDTRequestDate"))
		ocmdupdate.SetParameter(2, rowaNDTRequest("NDTRequestIsCancelled"))
		ocmdupdate.SetParameter(3, rowaNDTRequest("NDTRequestComment"))
		ocmdupdate.SetParameter(4, rowaNDTRequest("NDTRequestWeldNo"))
		ocmdupdate.SetParameter(5, rowaNDTRequest("NDTRequestSpoolNo"))
		ocmdupdate.SetParameter(6, rowaNDTRequest("NDTRequestDrawing"))
		ocmdupdate.SetParameter(7, rowaNDTRequest("NDTRequestOD"))
		ocmdupdate.SetParameter(8, rowaNDTRequest("NDTRequestWT"))
		ocmdupdate.SetParameter(9, rowaNDTRequest("NDTRequestMaterial"))
		ocmdupdate.SetParameter(10, rowaNDTRequest("NDTRequestWPS"))
		ocmdupdate.SetParameter(11, rowaNDTRequest("NDTRequestWelderCode"))
		ocmdupdate.SetParameter(12, rowaNDTRequest("NDTRequestWeldPass"))
		ocmdupdate.SetParameter(13, rowaNDTRequest("NDTRequestNDTType"))
		ocmdupdate.SetParameter(14, rowaNDTRequest("NDTRequestJobID"))
		ocmdupdate.SetParameter(15, rowaNDTRequest("NDTRequestLocation"))
		ocmdupdate.SetParameter(16, rowaNDTRequest("NDTRequestVisual"))
		ocmdupdate.SetParameter(17, rowaNDTRequest("NDTRequestProductionTest"))
		ocmdupdate.SetParameter(18, rowaNDTRequest("NDTRequestCode"))
		ocmdupdate.SetParameter(19, rowaNDTRequest("NDTRequestType"))
		ocmdupdate.SetParameter(20, rowaNDTRequest("WeldID"))
		ocmdupdate.SetParameter(21, rowaNDTRequest("NDTRequestID"))
		ocmdupdate.ExecuteStmt()
		If ocmdupdate.ForeignKeyError  Then
			CheckIntegrityErrorsAndtrequest()
		End If
		OnaNDTRequestUpdated(New aNDTRequestEventArgs(Me.rowaNDTRequest, StatementType.Update))

		EndLevelAndtrequest()
	End Sub
	
	''' <summary>
	''' Removes the row by key after the concurrency check. Gx_mode is forced to Delete first
	''' because ReadRowAndtrequest took it from the deleted row's state.
	''' </summary>
	Private Sub Delete()
	
		Gx_mode = StatementType.Delete
		CheckOptimisticConcurrencyAndtrequest()
		AfterConfirmAndtrequest()
		Dim ocmddelete As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aNDTRequest]  WHERE [NDTRequestID] = @NDTRequestID",False)
		If ocmddelete.IDbCommand.Parameters.Count = 0   Then
            ocmddelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestID", DbType.Int64))
        End If
		
		ocmddelete.ErrorMask = ocmddelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
		ocmddelete.SetParameter(0, rowaNDTRequest("NDTRequestID"))
		ocmddelete.ExecuteStmt()
		' The database refused the delete on a foreign-key constraint, so the request is kept and
		' InvalidDeleteException is thrown.
		If ocmddelete.ForeignKeyError Then
			Throw New Deklarit.InvalidDeleteException()
		End If
		OnaNDTRequestUpdated(New aNDTRequestEventArgs(Me.rowaNDTRequest, StatementType.Delete))
		' Called on the copy made by ReadRowAndtrequest, after the Updated event, once the
		' database row is already gone.
		rowaNDTRequest.Delete()


		sMode69 = gx_mode
		Gx_mode = StatementType.Delete
		EndLevelAndtrequest()
		Gx_mode = sMode69
	End Sub
	
	''' <summary>
	''' Clears IsModified at the end of each saved row.
	''' </summary>
	Private Sub EndLevelAndtrequest()
		IsModified = 0 
	End Sub
	
	''' <summary>
	''' Builds and runs the query for one NDTRequestID, honoring the same paging rules as the other
	''' scans, then loads its results.
	''' </summary>
	Private Sub ScanByNDTRequestID (ByVal startRow as Integer, ByVal maxRows as Integer)
	
		m_WhereString=(" WHERE TM1.[NDTRequestID] = @NDTRequestID")

		' A negative maxRows means no limit; otherwise startRow 0 uses TOP and any other startRow
		' uses a ROW_NUMBER window.
		If Not maxRows < 0  Then
			If startRow = 0  Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString69 & "  FROM [aNDTRequest] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[NDTRequestID]"
			Else
				' The window is inclusive and one-based. For example, startRow 5 and maxRows 5
				' give BETWEEN 6 AND 10, the sixth to tenth rows in NDTRequestID order.
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString69 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[NDTRequestID] ) AS DK_PAGENUM   FROM [aNDTRequest] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows ).ToString() & " ORDER BY DK_PAGENUM" 
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString69 & " FROM [aNDTRequest] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[NDTRequestID] "
		End If
		cmaNDTRequestSelect5 = connDefault.GetCommand(scmdbuf,False)
		If cmaNDTRequestSelect5.IDbCommand.Parameters.Count = 0  Then
            cmaNDTRequestSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestID", DbType.Int64))
		End If
		' The key comes from the detached row that FillByNDTRequestID filled.
		cmaNDTRequestSelect5.SetParameter(0, rowaNDTRequest("NDTRequestID"))		
		aNDTRequestSelect5 = cmaNDTRequestSelect5.FetchData()		
		
		' ScanLoadAndtrequest sets RcdFound69 to 1 if the first record is present, and
		' LoadDataAndtrequest then decides from it whether to loop.
		RcdFound69 = 0 
		ScanLoadAndtrequest()
		LoadDataAndtrequest(maxRows)

	End Sub
		
	''' <summary>
	''' Same as ScanByNDTRequestID, filtered on WeldID, with the value taken from the row
	''' FillByWeldID or FillPageByWeldID prepared.
	''' </summary>
	Private Sub ScanByWeldID (ByVal startRow as Integer, ByVal maxRows as Integer)
	
		m_WhereString=(" WHERE TM1.[WeldID] = @WeldID")

		If Not maxRows < 0  Then
			If startRow = 0  Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString69 & "  FROM [aNDTRequest] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[NDTRequestID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString69 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[NDTRequestID] ) AS DK_PAGENUM   FROM [aNDTRequest] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows ).ToString() & " ORDER BY DK_PAGENUM" 
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString69 & " FROM [aNDTRequest] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[NDTRequestID] "
		End If
		cmaNDTRequestSelect5 = connDefault.GetCommand(scmdbuf,False)
		If cmaNDTRequestSelect5.IDbCommand.Parameters.Count = 0  Then
            cmaNDTRequestSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		End If
		cmaNDTRequestSelect5.SetParameter(0, rowaNDTRequest("WeldID"))		
		aNDTRequestSelect5 = cmaNDTRequestSelect5.FetchData()		
		
		RcdFound69 = 0 
		ScanLoadAndtrequest()
		LoadDataAndtrequest(maxRows)

	End Sub
		
	''' <summary>
	''' Unfiltered scan over the whole table. With no WHERE clause the command takes no parameters.
	''' </summary>
	Private Sub ScanStartAndtrequest(ByVal startRow as Integer, ByVal maxRows as Integer)
	
		m_WhereString="" 

		If Not maxRows < 0  Then
			If startRow = 0  Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString69 & "  FROM [aNDTRequest] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[NDTRequestID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString69 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[NDTRequestID] ) AS DK_PAGENUM   FROM [aNDTRequest] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows ).ToString() & " ORDER BY DK_PAGENUM" 
			End If
		Else
			scmdbuf = "SELECT " & m_SelectString69 & " FROM [aNDTRequest] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[NDTRequestID] "
		End If
		cmaNDTRequestSelect5 = connDefault.GetCommand(scmdbuf,False)
		aNDTRequestSelect5 = cmaNDTRequestSelect5.FetchData()		
		RcdFound69 = 0 
		ScanLoadAndtrequest()
		LoadDataAndtrequest(maxRows)
	End Sub
	
	''' <summary>
	''' Advances the shared reader and reloads the working row from the next record, with RcdFound69
	''' dropping to 0 at the end of the results.
	''' </summary>
	Private Sub ScanNextAndtrequest()
	
		' HasMoreRows is set from Read so ScanLoadAndtrequest sees whether a record is now
		' current.
		Me.cmaNDTRequestSelect5.HasMoreRows = aNDTRequestSelect5.Read()

		RcdFound69 = 0 
		ScanLoadAndtrequest()
	End Sub
	
	''' <summary>
	''' Copies the reader's current record into rowaNDTRequest by ordinal, and leaves the row
	''' untouched when no record is current.
	''' </summary>
	Private Sub ScanLoadAndtrequest()
	
		Gx_mode = StatementType.Select
		If cmaNDTRequestSelect5.HasMoreRows  Then
		 	RcdFound69 = 1 
                rowaNDTRequest("NDTRequestID") = dsDefault.Db.GetInt64(aNDTRequestSelect5, 0)
                rowaNDTRequest("NDTRequestIsComplete") = dsDefault.Db.GetBoolean(aNDTRequestSelect5, 1)
                rowaNDTRequest("NDTRequestDate") = dsDefault.Db.GetDateTime(aNDTRequestSelect5, 2)
                rowaNDTRequest("NDTRequestIsCancelled") = dsDefault.Db.GetBoolean(aNDTRequestSelect5, 3)
                rowaNDTRequest("NDTRequestComment") = dsDefault.Db.GetString(aNDTRequestSelect5, 4)
                rowaNDTRequest("NDTRequestWeldNo") = dsDefault.Db.GetString(aNDTRequestSelect5, 5)
                rowaNDTRequest("NDTRequestSpoolNo") = dsDefault.Db.GetString(aNDTRequestSelect5, 6)
                rowaNDTRequest("NDTRequestDrawing") = dsDefault.Db.GetString(aNDTRequestSelect5, 7)
                rowaNDTRequest("NDTRequestOD") = dsDefault.Db.GetDecimal(aNDTRequestSelect5, 8)
                rowaNDTRequest("NDTRequestWT") = dsDefault.Db.GetDecimal(aNDTRequestSelect5, 9)
                rowaNDTRequest("NDTRequestMaterial") = dsDefault.Db.GetString(aNDTRequestSelect5, 10)
                rowaNDTRequest("NDTRequestWPS") = dsDefault.Db.GetString(aNDTRequestSelect5, 11)
                rowaNDTRequest("NDTRequestWelderCode") = dsDefault.Db.GetString(aNDTRequestSelect5, 12)
                rowaNDTRequest("NDTRequestWeldPass") = dsDefault.Db.GetString(aNDTRequestSelect5, 13)
                rowaNDTRequest("NDTRequestNDTType") = dsDefault.Db.GetString(aNDTRequestSelect5, 14)
                rowaNDTRequest("NDTRequestJobID") = dsDefault.Db.GetInt64(aNDTRequestSelect5, 15)
                rowaNDTRequest("NDTRequestLocation") = dsDefault.Db.GetString(aNDTRequestSelect5, 16)
                rowaNDTRequest("NDTRequestVisual") = dsDefault.Db.GetDecimal(aNDTRequestSelect5, 17)
                rowaNDTRequest("NDTRequestProductionTest") = dsDefault.Db.GetString(aNDTRequestSelect5, 18)
                rowaNDTRequest("NDTRequestCode") = dsDefault.Db.GetString(aNDTRequestSelect5, 19)
                rowaNDTRequest("NDTRequestType") = dsDefault.Db.GetString(aNDTRequestSelect5, 20)
                rowaNDTRequest("WeldID") = dsDefault.Db.GetInt64(aNDTRequestSelect5, 21)
		End If
		
	End Sub
	
	''' <summary>
	''' Closes the shared scan reader; called once by LoadDataAndtrequest after its loop.
	''' </summary>
	Private Sub ScanEndAndtrequest()
		aNDTRequestSelect5.Close()
	End Sub
	
	''' <summary>
	''' Raises the Updating event before the statement is sent, using the current Gx_mode as the
	''' statement type.
	''' </summary>
	Private Sub AfterConfirmAndtrequest()

		OnaNDTRequestUpdating(New aNDTRequestEventArgs(Me.rowaNDTRequest, gx_mode))
	
	End Sub
	
	''' <summary>
	''' New rows are created detached and only join the table through AddRowAndtrequest.
	''' </summary>
	Private Sub CreateNewRowAndtrequest()
		rowaNDTRequest = aNDTRequestSet.aNDTRequest.NewaNDTRequestRow()
	End Sub
	
	''' <summary>
	''' Loads the unfiltered scan into the table. A fresh working row must exist first because
	''' ScanLoadAndtrequest writes into it.
	''' </summary>
	Private Sub LoadChildAndtrequest (ByVal startRow As Integer, ByVal maxRows as Integer)
		
		'
		' child aNDTRequest
		'
		CreateNewRowAndtrequest()
		' The set's EnforceConstraints value is saved so it can be put back after the
		' BeginLoadData and EndLoadData bracket.
		Dim  constraintsEnabledaNDTRequest as boolean = aNDTRequestSet.EnforceConstraints 

		aNDTRequestSet.aNDTRequest.BeginLoadData()
		
		' scan
		ScanStartAndtrequest(startRow, maxRows)

		aNDTRequestSet.aNDTRequest.EndLoadData()

		aNDTRequestSet.EnforceConstraints = constraintsEnabledaNDTRequest
		
	End Sub
	
	''' <summary>
	''' Adds fetched rows to the table until the results end or maxRows rows have been added, then
	''' closes the reader and points rowaNDTRequest at the last table row.
	''' </summary>
	Private Sub LoadDataAndtrequest (ByVal maxRows As Integer)
	
		Dim count As Integer = 0

		If RcdFound69 <> 0  Then
			' Reloads the first record into the working row; the scan already read it, so the same
			' values are written twice.
			ScanLoadAndtrequest()
			' With negative maxRows, count never equals it and every record is added. For example,
			' maxRows 2 over three records adds two rows; the third is loaded into a spare row
			' that is never added.
			While (Not RcdFound69 = 0) AndAlso (Not count = maxRows)
				count += 1
				LoadRowAndtrequest()
				CreateNewRowAndtrequest()
				ScanNextAndtrequest()
			End While	
		End If
		' Keeps RcdFound69 at 1 when any row was added, even though the final ScanNext left it at
		' 0 at the end of the results.
		If count > 0  Then
			RcdFound69 = 1 
		End If
		ScanEndAndtrequest()
	
		' Replaces the spare detached row left by the loop with the last row actually in the
		' table.
		If aNDTRequestSet.aNDTRequest.Count > 0 Then
			rowaNDTRequest = aNDTRequestSet.aNDTRequest(aNDTRequestSet.aNDTRequest.Count -1)
		End If
	End Sub
	
	''' <summary>
	''' Wraps the key scan in a BeginLoadData and EndLoadData bracket and restores the set's
	''' EnforceConstraints value afterwards.
	''' </summary>
	Private Sub LoadByNDTRequestID (ByVal startRow as Integer, ByVal maxRows as Integer)
	
		Dim  constraintsEnabledaNDTRequest as boolean = aNDTRequestSet.EnforceConstraints 

		aNDTRequestSet.aNDTRequest.BeginLoadData()

		ScanByNDTRequestID(startRow, maxRows)

		aNDTRequestSet.aNDTRequest.EndLoadData()

		aNDTRequestSet.EnforceConstraints = constraintsEnabledaNDTRequest

		' Leaves rowaNDTRequest on the last loaded row rather than the detached key row when
		' anything was found.
		If aNDTRequestSet.aNDTRequest.Count > 0  Then
	 		rowaNDTRequest = aNDTRequestSet.aNDTRequest(aNDTRequestSet.aNDTRequest.Count -1)
		End If
	End Sub
		
	''' <summary>
	''' Same bracket as LoadByNDTRequestID, wrapped around the WeldID scan.
	''' </summary>
	Private Sub LoadByWeldID (ByVal startRow as Integer, ByVal maxRows as Integer)
	
		Dim  constraintsEnabledaNDTRequest as boolean = aNDTRequestSet.EnforceConstraints 

		aNDTRequestSet.aNDTRequest.BeginLoadData()

		ScanByWeldID(startRow, maxRows)

		aNDTRequestSet.aNDTRequest.EndLoadData()

		aNDTRequestSet.EnforceConstraints = constraintsEnabledaNDTRequest

		If aNDTRequestSet.aNDTRequest.Count > 0  Then
	 		rowaNDTRequest = aNDTRequestSet.aNDTRequest(aNDTRequestSet.aNDTRequest.Count -1)
		End If
	End Sub
		
	Private Sub AddRowAndtrequest ()
		' Adding the row to the table changes its state from Detached to Added; the AcceptChanges
		' in the Fill methods later marks it Unchanged.
		aNDTRequestSet.aNDTRequest.AddaNDTRequestRow(rowaNDTRequest)
	End Sub
    #End Region
    
#Region "Members converted from GeneXus variables"
	''' <summary>
	''' Values each column had when the row was loaded, set by ReadRowAndtrequest and compared
	''' column by column in CheckOptimisticConcurrencyAndtrequest.
	''' </summary>
	Dim m__NDTRequestIsCompleteOriginal As Object
	Dim m__NDTRequestDateOriginal As Object
	Dim m__NDTRequestIsCancelledOriginal As Object
	Dim m__NDTRequestCommentOriginal As Object
	Dim m__NDTRequestWeldNoOriginal As Object
	Dim m__NDTRequestSpoolNoOriginal As Object
	Dim m__NDTRequestDrawingOriginal As Object
	Dim m__NDTRequestODOriginal As Object
	Dim m__NDTRequestWTOriginal As Object
	Dim m__NDTRequestMaterialOriginal As Object
	Dim m__NDTRequestWPSOriginal As Object
	Dim m__NDTRequestWelderCodeOriginal As Object
	Dim m__NDTRequestWeldPassOriginal As Object
	Dim m__NDTRequestNDTTypeOriginal As Object
	Dim m__NDTRequestJobIDOriginal As Object
	Dim m__NDTRequestLocationOriginal As Object
	Dim m__NDTRequestVisualOriginal As Object
	Dim m__NDTRequestProductionTestOriginal As Object
	Dim m__NDTRequestCodeOriginal As Object
	Dim m__NDTRequestTypeOriginal As Object
	Dim m__WeldIDOriginal As Object
#End Region

#Region "Exceptions"
    ''' <summary>
    ''' Thrown by Fill(dataSet, nDTRequestID) when no row has the requested key.
    ''' </summary>
    <Serializable()> _
    Public Class aNDTRequestNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            MyBase.new
        End Sub


        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub


        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub


        ''' <summary>
        ''' Serialization constructor that lets the exception cross serialization boundaries
        ''' together with the Serializable attribute.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
    ''' <summary>
    ''' Thrown when a saved row's WeldID has no matching row in aWelds.
    ''' </summary>
    <Serializable()> _
    Public Class aWeldsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.new
        End Sub


        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub


        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub


        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
    ''' <summary>
    ''' Same simple name as its Deklarit base class. It is thrown when a foreign-key error occurred
    ''' even though the referenced weld exists.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.new
        End Sub


        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub


        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub


        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
    ''' <summary>
    ''' Thrown when the update-locked read in the concurrency check reports the row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class aNDTRequestDataLockedException
    
        Inherits Deklarit.DataLockedException

        Public Sub New()
            MyBase.new
        End Sub


        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub


        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub


        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
	        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored row is missing or differs from the values the dataset row was loaded
    ''' with.
    ''' </summary>
    <Serializable()> _
    Public Class aNDTRequestDataChangedException
    
        Inherits Deklarit.DataChangedException
        Public Sub New()
            MyBase.new
        End Sub


        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub


        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub


        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    
#End Region

End Class
