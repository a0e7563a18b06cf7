' Loads and saves rows of the aEmployeeProcedures table, moving them between a SQL Server database
' and a typed aEmployeeProceduresDataSet through the Deklarit DataStore and ReadWriteCommand
' layer. Each public operation follows the same cycle: InitializeMembers builds a fresh DataStore
' and resolves the transaction, the work runs against connDefault, and Cleanup disposes the store
' when the operation ends. Reads build a SELECT, with optional TOP or ROW_NUMBER paging. They
' stream the reader record by record into the shared rowaEmployeeProcedures field and append each
' filled row to the table. Update walks the changed rows inside one database transaction, picks
' insert, update or delete from each row's state, checks optimistic concurrency against the stored
' values, and raises the Updating and Updated events around each write. The current row, reader,
' command and mode all live in instance fields, so two overlapping operations on one instance
' would overwrite each other's state.
Option Strict Off
Imports System
Imports System.ComponentModel
Imports System.Configuration
Imports System.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Threading

Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Implements the table-specific adapter interface and IDataAdapter. On the IDataAdapter side, the
''' mapping and schema settings are fixed, and Fill(DataSet) and Update(DataSet) route into the
''' typed logic below.
''' </summary>
Public Class aEmployeeProceduresDataAdapter
       Implements IaEmployeeProceduresDataAdapter, IDataAdapter
#Region "Fields"
       ''' <summary>
       ''' Target data set of the running operation. InitializeMembers replaces it with a new empty
       ''' set, so each public method assigns the caller's set only after that call.
       ''' </summary>
       Private aEmployeeProceduresSet As aEmployeeProceduresDataSet
       ''' <summary>
       ''' Transaction handed to GetReadWriteConnection. It is either set by the caller through
       ''' Transaction or taken from the thread's named data slot in Initialize.
       ''' </summary>
       Private daCurrentTransaction As IDbTransaction
       ''' <summary>
       ''' True when daCurrentTransaction came from the thread slot, so Initialize re-reads the slot
       ''' on every operation. Setting Transaction from outside clears it, and that transaction is
       ''' then kept as it is.
       ''' </summary>
       Private m_TransactionFromSlot As Boolean
       ''' <summary>
       ''' The row currently being read into or written from. Scans overwrite its columns for each
       ''' fetched record, and Update points it at each changed row in turn.
       ''' </summary>
       Private rowaEmployeeProcedures As aEmployeeProceduresDataSet.aEmployeeProceduresRow
       ''' <summary>
       ''' Created lazily by GetFillParameters. When its single parameter has a value, the
       ''' parameterless typed Fill loads just that key instead of the whole table.
       ''' </summary>
       Private fillDataParameters() As DbParameter
       ''' <summary>
       ''' Column list shared by every scan query. Its order fixes the reader indexes 0 to 4 that
       ''' ScanLoadAemployeeprocedures reads, so the two must change together.
       ''' </summary>
       Private ReadOnly m_SelectString31 As String = "TM1.[EmployeeProcedureID], TM1.[EmployeeProcedureExpireDate], TM1.[EmployeeProcedureIsExpired], TM1.[ContactID], TM1.[ProcedureID]"
#End Region
#Region "IDataAdapter"
       ''' <summary>
       ''' Assigning this marks the transaction as caller-owned, so Initialize stops replacing it
       ''' with the thread-slot transaction.
       ''' </summary>
       Public Property Transaction() As IDbTransaction
           Get
               Return daCurrentTransaction
           End Get
           Set(ByVal Value As IDbTransaction)
               daCurrentTransaction = Value
               ' Clearing the flag here is what keeps an explicit transaction. Initialize assigns
               ' the slot value through this same setter and then sets the flag back to True.
               m_TransactionFromSlot = False
           End Set
       End Property
       ''' <summary>
       ''' Always Passthrough; the setter discards any value assigned.
       ''' </summary>
       Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
           Get
               Return System.Data.MissingMappingAction.Passthrough
           End Get
           Set(ByVal Value As System.Data.MissingMappingAction)
           End Set
       End Property

       ''' <summary>
       ''' Always Ignore; the setter discards any value assigned.
       ''' </summary>
       Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
           Get
               Return System.Data.MissingSchemaAction.Ignore
           End Get
           Set(ByVal Value As System.Data.MissingSchemaAction)
           End Set
       End Property

       Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is built on every read, so mappings a caller adds to it are
			' not kept.
			Dim tm As New DataTableMappingCollection()
               Return tm
		End Get
	End Property


	''' <summary>
	''' Returns the tables already in the set and adds none. A set with no tables yields an empty
	''' array, because the upper bound Count - 1 is then -1.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		' Add an empty table as now adapter schema management
           Dim tables(dataSet.Tables.Count - 1) As DataTable
	    dataSet.Tables.CopyTo(tables, 0)
		Return tables
       End Function
#End Region
#Region "Fill: Adapter Methods"
       ''' <summary>
       ''' Reads the EmployeeProcedureID column from the record and loads that single row. A missing
       ''' column, or a value that cannot convert to Int64, fails before any database work.
       ''' </summary>
       Public Overridable Function Fill(ByVal dataSet As aEmployeeProceduresDataSet, ByVal dataRecord As IDataRecord) As Integer
           Return Fill(dataSet, CType(dataRecord("EmployeeProcedureID"), Int64))
       End Function
       ''' <summary>
       ''' Same as the IDataRecord overload, but takes the key from the DataRow's current value.
       ''' </summary>
       Public Overridable Function Fill(ByVal dataSet As aEmployeeProceduresDataSet, ByVal dataRecord As DataRow) As Integer
           Return Fill(dataSet, CType(dataRecord("EmployeeProcedureID"), Int64))
       End Function
       ''' <summary>
       ''' Loads one row by key and reports absence as an exception instead of through the result.
       ''' The return value is always 0.
       ''' </summary>
       Public Overridable Function Fill(ByVal dataSet As aEmployeeProceduresDataSet, ByVal employeeProcedureID As Int64) As Integer Implements IaEmployeeProceduresDataAdapter.Fill
           If Not FillByEmployeeProcedureID(dataSet, employeeProcedureID) Then
               ' The message is the "inex" resource text, formatted with the localized table name
               ' from the Tables resource.
               Throw New aEmployeeProceduresNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aEmployeeProcedures")))
           End If
           Return 0
       End Function
       Public Overridable Function Fill(ByVal dataSet As aEmployeeProceduresDataSet) As Integer Implements IaEmployeeProceduresDataAdapter.Fill
        ' Once GetFillParameters has created the parameter and its value is set, this overload
        ' loads only the record whose key is in parameter 0.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
               ' The value is turned to text and parsed, so a value of 17 held in any numeric type
               ' loads key 17. A non-numeric value throws FormatException.
               Call Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            ' Without a parameter value, the whole table is loaded, unpaged.
            Try
                InitializeMembers()
			    ' The connection must be obtained after InitializeMembers, because that call
			    ' builds the DataStore it comes from.
			    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Assigned after InitializeMembers, because that call replaces the field with a
                ' new empty set.
                aEmployeeProceduresSet = dataSet
	            ' startRow 0 with maxRows -1 selects the unlimited query shape, so every row is
	            ' read.
	            LoadChildAemployeeprocedures(0, -1)
                   ' AcceptChanges marks the loaded rows Unchanged, so a later Update sends
                   ' nothing for them until they are edited.
                   dataSet.AcceptChanges()
               Finally
                   Cleanup()
               End Try
        End If
           Return 0
       End Function
	''' <summary>
	''' Returns whether the key exists instead of throwing. The result comes from RcdFound31, which
	''' the scan leaves at 1 when at least one row was loaded and at 0 otherwise.
	''' </summary>
	Public Overridable Function FillByEmployeeProcedureID(ByVal dataSet As aEmployeeProceduresDataSet, ByVal employeeProcedureID As Int64) As Boolean Implements IaEmployeeProceduresDataAdapter.FillByEmployeeProcedureID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		aEmployeeProceduresSet = dataSet
           ' This row is never added to the table here. It only carries the key that
           ' ScanByEmployeeProcedureID binds as its parameter, and the scan then overwrites its
           ' columns with the fetched values.
           rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures.NewaEmployeeProceduresRow()
           rowaEmployeeProcedures.EmployeeProcedureID = employeeProcedureID
		Try
               LoadByEmployeeProcedureID(0, -1)
               dataSet.AcceptChanges()
		Finally
               Cleanup()
		End Try
		If RcdFound31 = 0 Then
			Return False
		Else
			Return True
		End If
	End Function
	''' <summary>
	''' Loads every row for one ProcedureID and appends them to any rows the set already holds;
	''' always returns 0.
	''' </summary>
	Public Overridable Function FillByProcedureID(ByVal dataSet As aEmployeeProceduresDataSet, ByVal procedureID As Int64) As Integer Implements IaEmployeeProceduresDataAdapter.FillByProcedureID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		aEmployeeProceduresSet = dataSet
           rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures.NewaEmployeeProceduresRow()
           ' Only ProcedureID is set on the detached row, because ScanByProcedureID reads its
           ' parameter from this column.
           rowaEmployeeProcedures.ProcedureID = procedureID
		Try
               LoadByProcedureID(0, -1)
               dataSet.AcceptChanges()
		Finally
               Cleanup()
		End Try
		Return 0
	End Function
       ''' <summary>
       ''' Paged form. startRow is zero-based and maxRows caps the count. For example, startRow 20
       ''' with maxRows 10 asks for row numbers 21 to 30 in EmployeeProcedureID order.
       ''' </summary>
       Public Overridable Function FillPageByProcedureID(ByVal dataSet As aEmployeeProceduresDataSet, ByVal procedureID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaEmployeeProceduresDataAdapter.FillPageByProcedureID
           InitializeMembers()
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           aEmployeeProceduresSet = dataSet
           rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures.NewaEmployeeProceduresRow()
           rowaEmployeeProcedures.ProcedureID = procedureID
           Try
               LoadByProcedureID(startRow, maxRows)
               dataSet.AcceptChanges()
           Finally
               Cleanup()
           End Try
           Return 0
       End Function
	Public Overridable Function GetRecordCountByProcedureID(ByVal procedureID As Int64) As Integer Implements IaEmployeeProceduresDataAdapter.GetRecordCountByProcedureID
		Try
			InitializeMembers()
			' Cleanup sits in the Finally block, so the store is disposed even when the count
			' query throws.
			Return GetInternalRecordCountByProcedureID(procedureID)
		Finally
			Cleanup()
		End Try
	End Function
	Private Function GetInternalRecordCountByProcedureID(ByVal procedureID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' NOLOCK lets the count include uncommitted rows, so the figure can differ from what a
		' later fill returns.
		cmaEmployeeProceduresSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aEmployeeProcedures] WITH (NOLOCK) WHERE [ProcedureID] = @ProcedureID ", False)
		' The parameter is added only when the command comes back with none, so a command that
		' already holds @ProcedureID is not given a second one.
		If (cmaEmployeeProceduresSelect1.IDbCommand.Parameters.Count = 0) Then cmaEmployeeProceduresSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", System.Data.DbType.Int64))
		cmaEmployeeProceduresSelect1.SetParameter(0, procedureID)
		aEmployeeProceduresSelect1 = cmaEmployeeProceduresSelect1.FetchData()
		' A NULL result is treated as a count of 0.
		If aEmployeeProceduresSelect1.IsDBNull(0) Then
			recordCount = 0
		Else
			' COUNT(*) returns an int, so GetInt32 reads it without conversion.
			recordCount = aEmployeeProceduresSelect1.GetInt32(0)
		End If
		aEmployeeProceduresSelect1.Close()
		Return recordCount
	End Function
	''' <summary>
	''' Loads every row for one ContactID into the given set, after any rows already there; always
	''' returns 0.
	''' </summary>
	Public Overridable Function FillByContactID(ByVal dataSet As aEmployeeProceduresDataSet, ByVal contactID As Int64) As Integer Implements IaEmployeeProceduresDataAdapter.FillByContactID
		InitializeMembers()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		aEmployeeProceduresSet = dataSet
           rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures.NewaEmployeeProceduresRow()
           rowaEmployeeProcedures.ContactID = contactID
		Try
               LoadByContactID(0, -1)
               dataSet.AcceptChanges()
		Finally
               Cleanup()
		End Try
		Return 0
	End Function
       ''' <summary>
       ''' Paged form of FillByContactID. With maxRows -1 there is no limit, and startRow is then
       ''' ignored.
       ''' </summary>
       Public Overridable Function FillPageByContactID(ByVal dataSet As aEmployeeProceduresDataSet, ByVal contactID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaEmployeeProceduresDataAdapter.FillPageByContactID
           InitializeMembers()
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           aEmployeeProceduresSet = dataSet
           rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures.NewaEmployeeProceduresRow()
           rowaEmployeeProcedures.ContactID = contactID
           Try
               LoadByContactID(startRow, maxRows)
               dataSet.AcceptChanges()
           Finally
               Cleanup()
           End Try
           Return 0
       End Function
	Public Overridable Function GetRecordCountByContactID(ByVal contactID As Int64) As Integer Implements IaEmployeeProceduresDataAdapter.GetRecordCountByContactID
		Try
			InitializeMembers()
			' Same pattern as the ProcedureID count: build members, count, and always dispose the
			' store.
			Return GetInternalRecordCountByContactID(contactID)
		Finally
			Cleanup()
		End Try
	End Function
	Private Function GetInternalRecordCountByContactID(ByVal contactID As Int64) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Same shape as the ProcedureID count, filtered on ContactID, with NOLOCK as well.
		cmaEmployeeProceduresSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aEmployeeProcedures] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
		If (cmaEmployeeProceduresSelect2.IDbCommand.Parameters.Count = 0) Then cmaEmployeeProceduresSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
		cmaEmployeeProceduresSelect2.SetParameter(0, contactID)
		aEmployeeProceduresSelect2 = cmaEmployeeProceduresSelect2.FetchData()
		If aEmployeeProceduresSelect2.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = aEmployeeProceduresSelect2.GetInt32(0)
		End If
		aEmployeeProceduresSelect2.Close()
		Return recordCount
	End Function
       ''' <summary>
       ''' Entry point for IDataAdapter callers, which may pass either a typed or an untyped
       ''' DataSet.
       ''' </summary>
       Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IaEmployeeProceduresDataAdapter.Fill, IDataAdapter.Fill
           aEmployeeProceduresSet = TryCast(dataSet, aEmployeeProceduresDataSet)
           If Not aEmployeeProceduresSet Is Nothing Then
               Return Fill(aEmployeeProceduresSet)
           Else
               ' For an untyped set, rows are loaded into a fresh typed set and then merged, so
               ' the caller's set gains the aEmployeeProcedures table and its rows.
               aEmployeeProceduresSet = New aEmployeeProceduresDataSet()
               Fill(aEmployeeProceduresSet)
               dataSet.Merge(aEmployeeProceduresSet)
               Return 0
           End If
       End Function

       ''' <summary>
       ''' Pages over the whole table without a filter, using the same startRow and maxRows rules as
       ''' the scan methods.
       ''' </summary>
       Public Overridable Function FillPage(ByVal dataSet As aEmployeeProceduresDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaEmployeeProceduresDataAdapter.FillPage
		InitializeMembers()
			connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		aEmployeeProceduresSet = dataSet
		Try
               LoadChildAemployeeprocedures(startRow, maxRows)
               dataSet.AcceptChanges()
		Finally
			Cleanup()
		End Try
		Return 0
	End Function
	Public Overridable Function GetRecordCount() As Integer Implements IaEmployeeProceduresDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			' The total count runs between InitializeMembers and a Cleanup that runs whether or
			' not it throws.
			Return GetInternalRecordCount()
		Finally
			Cleanup()
		End Try
	End Function
	Private Function GetInternalRecordCount() As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Unfiltered COUNT(*) with NOLOCK, so it takes no parameter.
		cmaEmployeeProceduresSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aEmployeeProcedures] WITH (NOLOCK) ", False)
        aEmployeeProceduresSelect3 = cmaEmployeeProceduresSelect3.FetchData()
		If aEmployeeProceduresSelect3.IsDBNull(0) Then
			recordCount = 0
		Else
			recordCount = aEmployeeProceduresSelect3.GetInt32(0)
		End If
        aEmployeeProceduresSelect3.Close()
		Return recordCount
	End Function
#End Region
#Region "GetFillParameters: Adapter Methods"
	''' <summary>
	''' Creates the single EmployeeProcedureID parameter once, through the SqlClient provider
	''' factory, and returns the same array on later calls. A value the caller sets on it therefore
	''' stays visible to Fill(aEmployeeProceduresDataSet).
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim dbProvider as DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim parameter0 As DbParameter = dbProvider.CreateParameter()
			parameter0.ParameterName = "EmployeeProcedureID"
			parameter0.DbType = DbType.Int64
               fillDataParameters = New DbParameter() {parameter0}
		End If
           Return fillDataParameters
	End Function
#End Region
#Region "Update: Adapter Methods"
       ''' <summary>
       ''' Writes all pending changes of the set in one database transaction. Any exception rolls
       ''' back every row written so far and is rethrown.
       ''' </summary>
       Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaEmployeeProceduresDataAdapter.Update
           Dim row As aEmployeeProceduresDataSet.aEmployeeProceduresRow
           InitializeMembers()
           ' CType throws InvalidCastException for a set of another type; only Nothing reaches the
           ' Else branch below.
           aEmployeeProceduresSet = CType(dataSet, aEmployeeProceduresDataSet)
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           If Not aEmployeeProceduresSet Is Nothing Then
               Try
                   connDefault.BeginTransaction()
                   Dim row_enum As IEnumerator
                   Try
                       ' The table enumeration includes rows marked Deleted, which is how
                       ' deletions reach [Delete].
                       row_enum = aEmployeeProceduresSet.aEmployeeProcedures.GetEnumerator()
                       While row_enum.MoveNext()
                           row = CType(row_enum.Current, aEmployeeProceduresDataSet.aEmployeeProceduresRow)
                           rowaEmployeeProcedures = row
                           ' Rows for which Helpers.IsRowChanged returns False are skipped, so no
                           ' SQL is sent for them.
                           If  _
                               (Helpers.IsRowChanged(rowaEmployeeProcedures)) Then
                               ' This must run before the branch: it sets Gx_mode, captures the
                               ' original values for the concurrency check, and sets _Gxremove.
                               ReadRowAemployeeprocedures()
                               If rowaEmployeeProcedures.RowState = System.Data.DataRowState.Added Then
                                   InsertAemployeeprocedures()
                               Else
                                   ' _Gxremove was set by ReadRowAemployeeprocedures from the
                                   ' Deleted state; the remaining changed rows are updates.
                                   If _Gxremove Then
                                       [Delete]()
                                   Else
                                       UpdateAemployeeprocedures()
                                   End If
                               End If
                           End If
                       End While
                   Finally
                       ' Enumerators that hold resources are released even when a write throws
                       ' partway through the table.
                       If TypeOf row_enum Is IDisposable Then
                           DirectCast(row_enum, IDisposable).Dispose()
                       End If
                   End Try
                   ' Changes are accepted only after a successful commit. A failed save therefore
                   ' leaves the rows in their changed states.
                   connDefault.Commit()
                   dataSet.AcceptChanges()
               Catch ex as Exception
                   connDefault.Rollback()
                   Throw ex
               Finally
                   Cleanup()
               End Try
           Else
               ' Cleanup is still needed here, because the DataStore was created before the null
               ' test.
               Cleanup()
               Throw New ArgumentException(resourceManager.GetString("nulldset"))
           End If
           Return 0
       End Function
	''' <summary>
	''' Adds the row held in rowaEmployeeProcedures to the table. LoadData then allocates a new row
	''' before reading the next record, since one DataRow can be added only once.
	''' </summary>
	Private Sub LoadRowAemployeeprocedures()
		AddRowAemployeeprocedures()
       End Sub
#End Region
#Region "CRUD: Read Row"
	''' <summary>
	''' Prepares the current row for writing. It sets Gx_mode from the row state, normalizes the
	''' expire date, captures the original column values and, for deleted rows, switches to a copy
	''' that holds the original values.
	''' </summary>
	Private Sub ReadRowAemployeeprocedures()
           Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaEmployeeProcedures.RowState)
		If rowaEmployeeProcedures.RowState <> DataRowState.Deleted Then
			' Deleted rows are excluded, because their current values can no longer be read or
			' written.
			rowaEmployeeProcedures("EmployeeProcedureExpireDate") = DateTimeUtil.ResetTimeObject(rowaEmployeeProcedures("EmployeeProcedureExpireDate"))
		End If
		' Save original key values
		If rowaEmployeeProcedures.RowState <> DataRowState.Added Then
               ' These are the values the concurrency check compares with the database. For a row
               ' whose date was edited, it is the pre-edit date that must still match the stored
               ' one.
               m__EmployeeProcedureExpireDateOriginal = rowaEmployeeProcedures("EmployeeProcedureExpireDate", DataRowVersion.Original)
               m__EmployeeProcedureIsExpiredOriginal = rowaEmployeeProcedures("EmployeeProcedureIsExpired", DataRowVersion.Original)
               m__ContactIDOriginal = rowaEmployeeProcedures("ContactID", DataRowVersion.Original)
               m__ProcedureIDOriginal = rowaEmployeeProcedures("ProcedureID", DataRowVersion.Original)
		Else
               ' An Added row has no Original version, so reading one would throw; its current
               ' values are taken instead.
               m__EmployeeProcedureExpireDateOriginal = rowaEmployeeProcedures("EmployeeProcedureExpireDate")
               m__EmployeeProcedureIsExpiredOriginal = rowaEmployeeProcedures("EmployeeProcedureIsExpired")
               m__ContactIDOriginal = rowaEmployeeProcedures("ContactID")
               m__ProcedureIDOriginal = rowaEmployeeProcedures("ProcedureID")
           End If
		_Gxremove = rowaEmployeeProcedures.RowState = System.Data.DataRowState.Deleted
		If _Gxremove Then
			' Working on a copy of the original values lets [Delete] read EmployeeProcedureID,
			' which a Deleted row would refuse to give.
			rowaEmployeeProcedures = CType(DataSetUtil.CloneOriginalDataRow(rowaEmployeeProcedures), aEmployeeProceduresDataSet.aEmployeeProceduresRow)
		End If
	End Sub
#End Region
#Region "CRUD: Check Integrity Errors"
	''' <summary>
	''' Runs only after the database reports a foreign-key error. It looks up each parent to name
	''' the missing one, and every path ends in an exception: the xContacts one, the aProcedures
	''' one, or, when both parents are found, the general ForeignKeyNotFoundException with the
	''' "refinterror" text.
	''' </summary>
	Private Sub CheckIntegrityErrorsAemployeeprocedures()
		Dim cmdxContacts As ReadWriteCommand = connDefault.GetCommand("SELECT [ContactID] FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
		If (cmdxContacts.IDbCommand.Parameters.Count = 0) Then cmdxContacts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
           cmdxContacts.SetParameter(0, rowaEmployeeProcedures("ContactID"))
           Dim xContactsReader As IDataReader = cmdxContacts.FetchData()
           ' An empty result means no xContacts row has this ContactID. The reader is closed
           ' before throwing so the connection is not left busy.
           If Not cmdxContacts.HasMoreRows() Then
               xContactsReader.Close()
               Throw New xContactsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
           End If
           xContactsReader.Close()


		Dim cmdaProcedures As ReadWriteCommand = connDefault.GetCommand("SELECT [ProcedureID] FROM [aProcedures] WITH (NOLOCK) WHERE [ProcedureID] = @ProcedureID ", False)
		If (cmdaProcedures.IDbCommand.Parameters.Count = 0) Then cmdaProcedures.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", System.Data.DbType.Int64))
           cmdaProcedures.SetParameter(0, rowaEmployeeProcedures("ProcedureID"))
           Dim aProceduresReader As IDataReader = cmdaProcedures.FetchData()
           ' Reached only when the contact exists, so an error here points at ProcedureID alone.
           If Not cmdaProcedures.HasMoreRows() Then
               aProceduresReader.Close()
               Throw New aProceduresForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aProcedures")))
           End If
           aProceduresReader.Close()


           Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
       End Sub
#End Region
#Region "CRUD: GetByPrimaryKey"
	''' <summary>
	''' Reads one row by its EmployeeProcedureID into rowaEmployeeProcedures and sets RcdFound31 to
	''' 1 or 0. The save and restore of Gx_mode around the Select assignment leaves the mode as it
	''' was.
	''' </summary>
	Private Sub GetByPrimaryKey()
		Dim GetByPK As ReadWriteCommand = connDefault.GetCommand("SELECT [EmployeeProcedureID], [EmployeeProcedureExpireDate], [EmployeeProcedureIsExpired], [ContactID], [ProcedureID] FROM [aEmployeeProcedures] WITH (NOLOCK) WHERE [EmployeeProcedureID] = @EmployeeProcedureID ", False)
		If (GetByPK.IDbCommand.Parameters.Count = 0) Then GetByPK.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureID", System.Data.DbType.Int64))
           GetByPK.SetParameter(0, rowaEmployeeProcedures("EmployeeProcedureID"))
           Dim reader As IDataReader = GetByPK.FetchData()
           If GetByPK.HasMoreRows Then
               RcdFound31 = 1
               rowaEmployeeProcedures("EmployeeProcedureID") = dsDefault.Db.GetInt64(reader, 0)
               rowaEmployeeProcedures("EmployeeProcedureExpireDate") = dsDefault.Db.GetDateTime(reader, 1)
               rowaEmployeeProcedures("EmployeeProcedureIsExpired") = dsDefault.Db.GetBoolean(reader, 2)
               rowaEmployeeProcedures("ContactID") = dsDefault.Db.GetInt64(reader, 3)
               rowaEmployeeProcedures("ProcedureID") = dsDefault.Db.GetInt64(reader, 4)
               sMode31 = Gx_mode
               Gx_mode = Deklarit.Utils.Mode.Select
               Gx_mode = sMode31
           Else
               RcdFound31 = 0
           End If
           reader.Close()
       End Sub
#End Region
#Region "CRUD: Check Optimistic Concurrency"
	''' <summary>
	''' Re-reads the stored row under UPDLOCK inside the Update transaction, so it stays locked
	''' until commit, and compares it with the captured original values. The check is skipped when
	''' Gx_mode is Insert.
	''' </summary>
	Private Sub CheckOptimisticConcurrencyAemployeeprocedures()
		If Gx_mode <> System.Data.StatementType.Insert Then
               Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [EmployeeProcedureID], [EmployeeProcedureExpireDate], [EmployeeProcedureIsExpired], [ContactID], [ProcedureID] FROM [aEmployeeProcedures] WITH (UPDLOCK) WHERE [EmployeeProcedureID] = @EmployeeProcedureID ", False)
               If (cmd.IDbCommand.Parameters.Count = 0) Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureID", System.Data.DbType.Int64))
               cmd.SetParameter(0, rowaEmployeeProcedures("EmployeeProcedureID"))
               Dim reader As IDataReader = cmd.FetchData()
               ' A row held by another transaction is reported as locked, before any value
               ' comparison.
               If cmd.Locked Then
                   reader.Close()
                   Throw New aEmployeeProceduresDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aEmployeeProcedures")))
               End If
               ' A missing row counts as changed, and so does any difference in the four non-key
               ' columns. Dates are compared with ObjectDateEquals, not Equals. Because OrElse
               ' stops at the first failing test, the reader columns are read only when a row came
               ' back.
               If Not cmd.HasMoreRows() OrElse Not (DateTimeUtil.ObjectDateEquals(m__EmployeeProcedureExpireDateOriginal, dsDefault.Db.GetDateTime(reader, 1))) _
                   OrElse Not (m__EmployeeProcedureIsExpiredOriginal.Equals(dsDefault.Db.GetBoolean(reader, 2))) _
                   OrElse Not (m__ContactIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 3))) _
                   OrElse Not (m__ProcedureIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 4))) Then
                   reader.Close()
                   Throw New aEmployeeProceduresDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aEmployeeProcedures")))
               End If
			reader.Close()
		End If
	End Sub
#End Region
#Region "CRUD: Insert"
	''' <summary>
	''' Order matters here. The Updating event fires before the INSERT is sent, so a handler can
	''' still edit the row, or throw to abort the whole Update.
	''' </summary>
	Private Sub InsertAemployeeprocedures()
		CheckOptimisticConcurrencyAemployeeprocedures()
		AfterConfirmAemployeeprocedures()
           ' The batch returns SCOPE_IDENTITY() as a one-row result, which is how the
           ' database-generated key gets back into the row.
           Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aEmployeeProcedures] ([EmployeeProcedureExpireDate], [EmployeeProcedureIsExpired], [ContactID], [ProcedureID]) VALUES (@EmployeeProcedureExpireDate, @EmployeeProcedureIsExpired, @ContactID, @ProcedureID); SELECT SCOPE_IDENTITY()", False)
           If (cmd.IDbCommand.Parameters.Count = 0) Then
               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureExpireDate", System.Data.DbType.Date))
               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureIsExpired", System.Data.DbType.Boolean))
               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", System.Data.DbType.Int64))
           End If
           ' The flags are OR-ed into the existing mask, so bits already set are kept.
           cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.SetNull
           cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.NonUpdated
           cmd.SetParameterDateObject(0, rowaEmployeeProcedures("EmployeeProcedureExpireDate"))
           cmd.SetParameter(1, rowaEmployeeProcedures("EmployeeProcedureIsExpired"))
           cmd.SetParameter(2, rowaEmployeeProcedures("ContactID"))
           cmd.SetParameter(3, rowaEmployeeProcedures("ProcedureID"))
           Dim aemployeeproceduresInsertDR As IDataReader = cmd.FetchData()
           ' The identity is read only when neither error flag is set. SCOPE_IDENTITY comes back
           ' as a decimal, so a value of 42 becomes Int64 42 on the row.
           If Not (cmd.ForeignKeyError OrElse cmd.DupKey) Then
               rowaEmployeeProcedures.EmployeeProcedureID = Convert.ToInt64(aemployeeproceduresInsertDR.GetDecimal(0))
               aemployeeproceduresInsertDR.Close()
           End If
           If cmd.ForeignKeyError Then
               ' Turns the generic database error into an exception that names the missing parent;
               ' this call always throws.
               CheckIntegrityErrorsAemployeeprocedures()
           End If
           ' A duplicate key aborts the Update, and its rollback undoes earlier rows as well.
           If cmd.DupKey Then Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aEmployeeProcedures")))
           ' Updated fires after the write, when the row already carries its new key.
           OnaEmployeeProceduresUpdated(New aEmployeeProceduresEventArgs(rowaEmployeeProcedures, System.Data.StatementType.Insert))
           EndLevelAemployeeprocedures()
       End Sub
#End Region
#Region "CRUD: Update"
       ''' <summary>
       ''' Same order as the insert: concurrency check, Updating event, statement, foreign-key
       ''' diagnosis, then the Updated event.
       ''' </summary>
       Private Sub UpdateAemployeeprocedures()
           CheckOptimisticConcurrencyAemployeeprocedures()
           AfterConfirmAemployeeprocedures()
           ' All four non-key columns are written, even those that did not change; the key itself
           ' is only used to find the row.
           Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [aEmployeeProcedures] SET [EmployeeProcedureExpireDate]=@EmployeeProcedureExpireDate, [EmployeeProcedureIsExpired]=@EmployeeProcedureIsExpired, [ContactID]=@ContactID, [ProcedureID]=@ProcedureID  WHERE [EmployeeProcedureID] = @EmployeeProcedureID", False)
           If (cmd.IDbCommand.Parameters.Count = 0) Then
               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureExpireDate", System.Data.DbType.Date))
               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureIsExpired", System.Data.DbType.Boolean))
               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", System.Data.DbType.Int64))
               cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureID", System.Data.DbType.Int64))
           End If
           cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.SetNull
           cmd.SetParameterDateObject(0, rowaEmployeeProcedures("EmployeeProcedureExpireDate"))
           cmd.SetParameter(1, rowaEmployeeProcedures("EmployeeProcedureIsExpired"))
           cmd.SetParameter(2, rowaEmployeeProcedures("ContactID"))
           cmd.SetParameter(3, rowaEmployeeProcedures("ProcedureID"))
           cmd.SetParameter(4, rowaEmployeeProcedures("EmployeeProcedureID"))
           ' Unlike the insert, no result set is read, so only the foreign-key flag is examined
           ' afterwards.
           cmd.ExecuteStmt()
           If cmd.ForeignKeyError Then
               CheckIntegrityErrorsAemployeeprocedures()
           End If
           OnaEmployeeProceduresUpdated(New aEmployeeProceduresEventArgs(rowaEmployeeProcedures, System.Data.StatementType.Update))
           EndLevelAemployeeprocedures()
       End Sub
#End Region
#Region "CRUD: Delete"
       ''' <summary>
       ''' Gx_mode is forced to Delete first, so the concurrency check runs and the Updating event
       ''' reports a delete.
       ''' </summary>
       Private Sub [Delete]()
           Gx_mode = System.Data.StatementType.Delete
           CheckOptimisticConcurrencyAemployeeprocedures()
           AfterConfirmAemployeeprocedures()
           Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aEmployeeProcedures]  WHERE [EmployeeProcedureID] = @EmployeeProcedureID", False)
           If (cmd.IDbCommand.Parameters.Count = 0) Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureID", System.Data.DbType.Int64))
           cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.SetNull
           cmd.SetParameter(0, rowaEmployeeProcedures("EmployeeProcedureID"))
           cmd.ExecuteStmt()
           OnaEmployeeProceduresUpdated(New aEmployeeProceduresEventArgs(rowaEmployeeProcedures, Deklarit.Utils.Mode.Delete))
           ' Marks the row held in rowaEmployeeProcedures as Deleted once its database row is
           ' gone.
           rowaEmployeeProcedures.Delete()
           ' The mode is saved and restored around EndLevel, so its value after this call matches
           ' the one set at the top.
           sMode31 = Gx_mode
           Gx_mode = Deklarit.Utils.Mode.Delete
           EndLevelAemployeeprocedures()
           Gx_mode = sMode31
       End Sub
#End Region
#Region "CRUD: EndLevel"
	''' <summary>
	''' Resets IsModified after each written row.
	''' </summary>
	Private Sub EndLevelAemployeeprocedures()
		IsModified = 0
	End Sub
#End Region
#Region "CRUD: Scan"
	''' <summary>
	''' Builds one of three query shapes from startRow and maxRows: TOP maxRows when startRow is 0,
	''' a ROW_NUMBER window otherwise, and an unlimited query when maxRows is negative. For startRow
	''' 5 and maxRows 5, the window is BETWEEN 6 AND 10.
	''' </summary>
	Private Sub ScanByEmployeeProcedureID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[EmployeeProcedureID] = @EmployeeProcedureID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString31 + "  FROM [aEmployeeProcedures] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EmployeeProcedureID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString31 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[EmployeeProcedureID] ) AS DK_PAGENUM   FROM [aEmployeeProcedures] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString31 + " FROM [aEmployeeProcedures] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EmployeeProcedureID] "
		End If
		cmaEmployeeProceduresSelect6 = connDefault.GetCommand(scmdbuf, False)
		If (cmaEmployeeProceduresSelect6.IDbCommand.Parameters.Count = 0) Then cmaEmployeeProceduresSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureID", System.Data.DbType.Int64))
		' The key comes from the detached row that the calling Fill method prepared.
		cmaEmployeeProceduresSelect6.SetParameter(0, rowaEmployeeProcedures("EmployeeProcedureID"))
		aEmployeeProceduresSelect6 = cmaEmployeeProceduresSelect6.FetchData()
		' RcdFound31 is cleared before ScanLoad, so it ends at 1 only if the reader has a first
		' record.
		RcdFound31 = 0
		ScanLoadAemployeeprocedures()
		LoadDataAemployeeprocedures(maxRows)
	End Sub
	''' <summary>
	''' Same query shapes as ScanByEmployeeProcedureID, filtered by ContactID and still ordered by
	''' EmployeeProcedureID, so pages are stable for a given contact.
	''' </summary>
	Private Sub ScanByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[ContactID] = @ContactID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString31 + "  FROM [aEmployeeProcedures] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EmployeeProcedureID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString31 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[EmployeeProcedureID] ) AS DK_PAGENUM   FROM [aEmployeeProcedures] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString31 + " FROM [aEmployeeProcedures] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EmployeeProcedureID] "
		End If
		cmaEmployeeProceduresSelect6 = connDefault.GetCommand(scmdbuf, False)
		If (cmaEmployeeProceduresSelect6.IDbCommand.Parameters.Count = 0) Then cmaEmployeeProceduresSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
		cmaEmployeeProceduresSelect6.SetParameter(0, rowaEmployeeProcedures("ContactID"))
		aEmployeeProceduresSelect6 = cmaEmployeeProceduresSelect6.FetchData()
		RcdFound31 = 0
		ScanLoadAemployeeprocedures()
		LoadDataAemployeeprocedures(maxRows)
	End Sub
	''' <summary>
	''' Same query shapes, filtered by ProcedureID and bound from the ProcedureID column of the
	''' prepared row.
	''' </summary>
	Private Sub ScanByProcedureID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[ProcedureID] = @ProcedureID"
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString31 + "  FROM [aEmployeeProcedures] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EmployeeProcedureID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString31 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[EmployeeProcedureID] ) AS DK_PAGENUM   FROM [aEmployeeProcedures] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString31 + " FROM [aEmployeeProcedures] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EmployeeProcedureID] "
		End If
		cmaEmployeeProceduresSelect6 = connDefault.GetCommand(scmdbuf, False)
		If (cmaEmployeeProceduresSelect6.IDbCommand.Parameters.Count = 0) Then cmaEmployeeProceduresSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", System.Data.DbType.Int64))
		cmaEmployeeProceduresSelect6.SetParameter(0, rowaEmployeeProcedures("ProcedureID"))
		aEmployeeProceduresSelect6 = cmaEmployeeProceduresSelect6.FetchData()
		RcdFound31 = 0
		ScanLoadAemployeeprocedures()
		LoadDataAemployeeprocedures(maxRows)
	End Sub
	''' <summary>
	''' Unfiltered scan. m_WhereString is empty, so the same templates produce plain table queries
	''' and no parameter is bound.
	''' </summary>
	Private Sub ScanStartAemployeeprocedures(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString31 + "  FROM [aEmployeeProcedures] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EmployeeProcedureID]"
			Else
				scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString31 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[EmployeeProcedureID] ) AS DK_PAGENUM   FROM [aEmployeeProcedures] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
			End If
		Else
			scmdbuf = "SELECT " + m_SelectString31 + " FROM [aEmployeeProcedures] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EmployeeProcedureID] "
		End If
		cmaEmployeeProceduresSelect6 = connDefault.GetCommand(scmdbuf, False)
			aEmployeeProceduresSelect6 = cmaEmployeeProceduresSelect6.FetchData()
		RcdFound31 = 0
		ScanLoadAemployeeprocedures()
		LoadDataAemployeeprocedures(maxRows)
	End Sub
	''' <summary>
	''' Advances the reader and reloads the shared row. At the end of the data HasMoreRows becomes
	''' False and RcdFound31 stays 0, which stops LoadData's loop.
	''' </summary>
	Private Sub ScanNextAemployeeprocedures()
			cmaEmployeeProceduresSelect6.HasMoreRows = aEmployeeProceduresSelect6.Read()
		RcdFound31 = 0
		ScanLoadAemployeeprocedures()
	End Sub
	''' <summary>
	''' Copies the reader's current record into rowaEmployeeProcedures, in m_SelectString31's column
	''' order, and sets RcdFound31 to 1. When no record remains, the row is left untouched.
	''' </summary>
	Private Sub ScanLoadAemployeeprocedures()
           Gx_mode = Deklarit.Utils.Mode.Select
           If cmaEmployeeProceduresSelect6.HasMoreRows Then
               RcdFound31 = 1
               rowaEmployeeProcedures("EmployeeProcedureID") = dsDefault.Db.GetInt64(aEmployeeProceduresSelect6, 0)
               rowaEmployeeProcedures("EmployeeProcedureExpireDate") = dsDefault.Db.GetDateTime(aEmployeeProceduresSelect6, 1)
               rowaEmployeeProcedures("EmployeeProcedureIsExpired") = dsDefault.Db.GetBoolean(aEmployeeProceduresSelect6, 2)
               rowaEmployeeProcedures("ContactID") = dsDefault.Db.GetInt64(aEmployeeProceduresSelect6, 3)
               rowaEmployeeProcedures("ProcedureID") = dsDefault.Db.GetInt64(aEmployeeProceduresSelect6, 4)
           End If
       End Sub
       ''' <summary>
       ''' Closes the scan reader; LoadDataAemployeeprocedures calls it once the loop is done.
       ''' </summary>
       Private Sub ScanEndAemployeeprocedures()
           aEmployeeProceduresSelect6.Close()
       End Sub
#End Region
#Region "CRUD: AfterConfirm Rules"
       Private Sub AfterConfirmAemployeeprocedures()
           OnaEmployeeProceduresUpdating(New aEmployeeProceduresEventArgs(rowaEmployeeProcedures, Gx_mode))
       End Sub
#End Region
#Region "CRUD: Load"
       Private Sub CreateNewRowAemployeeprocedures()
           rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures.NewaEmployeeProceduresRow()
       End Sub
       ''' <summary>
       ''' Whole-table load. A fresh row is created first, because ScanLoad writes into
       ''' rowaEmployeeProcedures.
       ''' </summary>
       Private Sub LoadChildAemployeeprocedures(ByVal startRow As Integer, ByVal maxRows As Integer)
           CreateNewRowAemployeeprocedures()
           ' EnforceConstraints is captured before BeginLoadData and written back afterwards, so
           ' the set ends with the setting it had on entry.
           Dim enforceConstraints As Boolean = aEmployeeProceduresSet.EnforceConstraints
           ' BeginLoadData suspends notifications, index maintenance and constraints while rows
           ' are appended.
           aEmployeeProceduresSet.aEmployeeProcedures.BeginLoadData()
           ScanStartAemployeeprocedures(startRow, maxRows)
           aEmployeeProceduresSet.aEmployeeProcedures.EndLoadData()
           aEmployeeProceduresSet.EnforceConstraints = enforceConstraints
       End Sub
       ''' <summary>
       ''' Appends fetched rows until the reader ends or counter reaches maxRows. With maxRows -1
       ''' the counter never equals it, so all rows load; with maxRows 0 the loop never runs. A
       ''' reader with 3 records and maxRows 2 adds 2 rows and stops with counter at 2.
       ''' </summary>
       Private Sub LoadDataAemployeeprocedures(ByVal maxRows As Integer)
           Dim counter As Integer = 0
           If Not RcdFound31 = 0 Then
               ' Reloads the current record into the row, so the first added row holds the
               ' reader's first record.
               ScanLoadAemployeeprocedures()
               While Not (RcdFound31 = 0) AndAlso (Not (counter = maxRows))
                   counter = counter + 1
                   ' Order within the loop: add the filled row, allocate a new one, then read the
                   ' next record into it, so each record lands in its own row.
                   LoadRowAemployeeprocedures()
                   CreateNewRowAemployeeprocedures()
                   ScanNextAemployeeprocedures()
               End While
           End If
           ' Sets RcdFound31 back to 1 when any row was added, since the final ScanNext may have
           ' cleared it.
           If counter > 0 Then
               RcdFound31 = 1
           End If
           ' The reader is closed here, after the loop.
           ScanEndAemployeeprocedures()
           ' Leaves the current row pointing at the last table row, which may be a row that was
           ' already in the set before this load.
           If aEmployeeProceduresSet.aEmployeeProcedures.Count > 0 Then
               rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures(aEmployeeProceduresSet.aEmployeeProcedures.Count - 1)
           End If
       End Sub
       ''' <summary>
       ''' Key-based load. The caller has already put the key on rowaEmployeeProcedures, and
       ''' ScanByEmployeeProcedureID binds it.
       ''' </summary>
       Private Sub LoadByEmployeeProcedureID(ByVal startRow As Integer, ByVal maxRows As Integer)
           Dim enforceConstraints As Boolean = aEmployeeProceduresSet.EnforceConstraints
           aEmployeeProceduresSet.aEmployeeProcedures.BeginLoadData()
           ScanByEmployeeProcedureID(startRow, maxRows)
           aEmployeeProceduresSet.aEmployeeProcedures.EndLoadData()
           aEmployeeProceduresSet.EnforceConstraints = enforceConstraints
           If aEmployeeProceduresSet.aEmployeeProcedures.Count > 0 Then
               rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures(aEmployeeProceduresSet.aEmployeeProcedures.Count - 1)
           End If
       End Sub
       ''' <summary>
       ''' Same bracket of BeginLoadData, scan, EndLoadData and constraint restore, driven by the
       ''' ProcedureID on the prepared row.
       ''' </summary>
       Private Sub LoadByProcedureID(ByVal startRow As Integer, ByVal maxRows As Integer)
           Dim enforceConstraints As Boolean = aEmployeeProceduresSet.EnforceConstraints
           aEmployeeProceduresSet.aEmployeeProcedures.BeginLoadData()
           ScanByProcedureID(startRow, maxRows)
           aEmployeeProceduresSet.aEmployeeProcedures.EndLoadData()
           aEmployeeProceduresSet.EnforceConstraints = enforceConstraints
           If aEmployeeProceduresSet.aEmployeeProcedures.Count > 0 Then
               rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures(aEmployeeProceduresSet.aEmployeeProcedures.Count - 1)
           End If
       End Sub
       ''' <summary>
       ''' Same bracket again, driven by the ContactID on the prepared row.
       ''' </summary>
       Private Sub LoadByContactID(ByVal startRow As Integer, ByVal maxRows As Integer)
           Dim enforceConstraints As Boolean = aEmployeeProceduresSet.EnforceConstraints
           aEmployeeProceduresSet.aEmployeeProcedures.BeginLoadData()
           ScanByContactID(startRow, maxRows)
           aEmployeeProceduresSet.aEmployeeProcedures.EndLoadData()
           aEmployeeProceduresSet.EnforceConstraints = enforceConstraints
           If aEmployeeProceduresSet.aEmployeeProcedures.Count > 0 Then
               rowaEmployeeProcedures = aEmployeeProceduresSet.aEmployeeProcedures(aEmployeeProceduresSet.aEmployeeProcedures.Count - 1)
           End If
       End Sub
       Private Sub AddRowAemployeeprocedures()
           aEmployeeProceduresSet.aEmployeeProcedures.AddaEmployeeProceduresRow(rowaEmployeeProcedures)
       End Sub
#End Region
#Region "Event: aEmployeeProceduresUpdated"
       ''' <summary>
       ''' Raised after each insert, update or delete is sent, while the transaction is still open.
       ''' </summary>
       Public Event aEmployeeProceduresUpdated As aEmployeeProceduresUpdateEventHandler

       Private Sub OnaEmployeeProceduresUpdated(ByVal e As aEmployeeProceduresEventArgs)
           ' Tests the compiler-generated backing field, so nothing is raised when no handler is
           ' attached.
           If Not aEmployeeProceduresUpdatedEvent Is Nothing Then
               RaiseEvent aEmployeeProceduresUpdated(Me, e)
           End If
       End Sub
#End Region
#Region "Event: aEmployeeProceduresUpdating"
       ''' <summary>
       ''' Raised before each write, inside the transaction. An exception from a handler propagates
       ''' to Update, which rolls everything back.
       ''' </summary>
       Public Event aEmployeeProceduresUpdating As aEmployeeProceduresUpdateEventHandler

       Private Sub OnaEmployeeProceduresUpdating(ByVal e As aEmployeeProceduresEventArgs)
           If Not aEmployeeProceduresUpdatingEvent Is Nothing Then
               RaiseEvent aEmployeeProceduresUpdating(Me, e)
           End If
       End Sub
#End Region
#Region "Event Parameters class"
       ''' <summary>
       ''' Carries the affected row and the statement kind to both events. A handler can replace
       ''' Row, but StatementType is fixed at construction.
       ''' </summary>
       Public Class aEmployeeProceduresEventArgs
           Inherits EventArgs

           Public Sub New(ByVal row As aEmployeeProceduresDataSet.aEmployeeProceduresRow, ByVal statementType As StatementType)
               m_dataRow = row
               m_statementType = statementType
           End Sub

           Private m_statementType As StatementType
           Public ReadOnly Property StatementType() As StatementType
               Get
                   Return m_statementType
               End Get
           End Property

           Private m_dataRow As aEmployeeProceduresDataSet.aEmployeeProceduresRow
           Public Property Row() As aEmployeeProceduresDataSet.aEmployeeProceduresRow
               Get
                   Return m_dataRow
               End Get
               Set(ByVal Value As aEmployeeProceduresDataSet.aEmployeeProceduresRow)
                   m_dataRow = Value
               End Set
           End Property
       End Class
#End Region
#Region "Not Found Exception"
       ''' <summary>
       ''' Thrown by Fill(dataSet, key) when no row has the requested key.
       ''' </summary>
       <Serializable()> _
       Public Class aEmployeeProceduresNotFoundException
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
           ''' Serialization constructor, so a Serializable exception can be rebuilt when it is
           ''' deserialized.
           ''' </summary>
           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub
       End Class
#End Region
#Region "Foreign Key Not Found Exceptions"
       ''' <summary>
       ''' Thrown when a written row refers to a ContactID that is not in xContacts.
       ''' </summary>
       <Serializable()> _
       Public Class xContactsForeignKeyNotFoundException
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
       ''' Thrown when a written row refers to a ProcedureID that is not in aProcedures.
       ''' </summary>
       <Serializable()> _
       Public Class aProceduresForeignKeyNotFoundException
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
       ''' Thrown by CheckIntegrityErrorsAemployeeprocedures when the database reports a foreign-key
       ''' error but both parent lookups find their row.
       ''' </summary>
       <Serializable()> _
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

           Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
               MyBase.New(info, context)
           End Sub
       End Class
#End Region
#Region "Locked Exception"
       ''' <summary>
       ''' Thrown when the UPDLOCK read in the concurrency check finds the row locked.
       ''' </summary>
       <Serializable()> _
       Public Class aEmployeeProceduresDataLockedException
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
#End Region
#Region "Changed Exception"
       ''' <summary>
       ''' Thrown when the stored row is gone, or its non-key values differ from the captured
       ''' originals.
       ''' </summary>
       <Serializable()> _
       Public Class aEmployeeProceduresDataChangedException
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
#End Region
#Region "Misc: EventHandler Delegates"
       ''' <summary>
       ''' Signature shared by the Updating and Updated events.
       ''' </summary>
       Public Delegate Sub aEmployeeProceduresUpdateEventHandler(ByVal sender As Object, ByVal e As aEmployeeProceduresEventArgs)
#End Region
#Region "Members"
       ''' <summary>
       ''' Rebuilt by InitializeMembers and disposed by Cleanup in each public operation.
       ''' </summary>
       Private dsDefault As DataStore
       Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	''' <summary>
	''' Connection taken from dsDefault and bound to daCurrentTransaction.
	''' </summary>
	Private connDefault As ReadWriteConnection

       ''' <summary>
       ''' Command and reader for the per-ProcedureID count.
       ''' </summary>
       Private cmaEmployeeProceduresSelect1 As ReadWriteCommand
       Private aEmployeeProceduresSelect1 As IDataReader

       ''' <summary>
       ''' Command and reader for the per-ContactID count.
       ''' </summary>
       Private cmaEmployeeProceduresSelect2 As ReadWriteCommand
       Private aEmployeeProceduresSelect2 As IDataReader

       ''' <summary>
       ''' Command and reader for the total count.
       ''' </summary>
       Private cmaEmployeeProceduresSelect3 As ReadWriteCommand
       Private aEmployeeProceduresSelect3 As IDataReader

       ''' <summary>
       ''' Shared by every scan: a Scan method opens it, ScanNext advances it and ScanEnd closes it.
       ''' </summary>
       Private cmaEmployeeProceduresSelect6 As ReadWriteCommand
       Private aEmployeeProceduresSelect6 As IDataReader

       ''' <summary>
       ''' Statement kind of the row being processed. It decides whether the concurrency check runs
       ''' and is passed to the Updating event.
       ''' </summary>
       Private Gx_mode As System.Data.StatementType
       ''' <summary>
       ''' Saved copy of Gx_mode, used by the save-and-restore pairs.
       ''' </summary>
       Private sMode31 As System.Data.StatementType

       ''' <summary>
       ''' 1 when the last read produced a record, 0 otherwise. FillByEmployeeProcedureID takes its
       ''' result from it.
       ''' </summary>
       Private RcdFound31 As Short
       Private IsModified As Short
       Private recordCount As Integer
       Private scmdbuf As String
       Private m_WhereString As String
       ''' <summary>
       ''' True while the row being written was in the Deleted state.
       ''' </summary>
       Private _Gxremove As Boolean
       ''' <summary>
       ''' Original values that ReadRow captures for the concurrency comparison; Initialize resets
       ''' them to fresh objects.
       ''' </summary>
       Private m__EmployeeProcedureExpireDateOriginal As Object
       Private m__EmployeeProcedureIsExpiredOriginal As Object
       Private m__ContactIDOriginal As Object
       Private m__ProcedureIDOriginal As Object
#End Region
#Region "Initialize"
       ''' <summary>
       ''' Order matters: the set is replaced, Initialize resolves the transaction, and then a new
       ''' DataStore for SQL Server is built from Configuration.ConnectionString with the
       ''' transaction slot name.
       ''' </summary>
       Private Sub InitializeMembers()
           aEmployeeProceduresSet = New aEmployeeProceduresDataSet()
           Initialize()
           dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
       End Sub
       Private Sub Initialize()
           resourceManager = Deklarit.Utils.ResourceManager.Instance
           resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
           RcdFound31 = 0
           scmdbuf = ""
           recordCount = 0
           _Gxremove = False
           m__EmployeeProcedureExpireDateOriginal = New Object()
           m__EmployeeProcedureIsExpiredOriginal = New Object()
           m__ContactIDOriginal = New Object()
           m__ProcedureIDOriginal = New Object()
           IsModified = 0
           m_WhereString = ""
           ' On the first call Transaction is Nothing, so the slot value is taken and the flag is
           ' set. On later calls the flag keeps the slot re-read, until a caller assigns a
           ' transaction, which clears the flag and stops the refresh.
           If Transaction Is Nothing OrElse m_TransactionFromSlot Then
               Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
               m_TransactionFromSlot = True
           End If
       End Sub
       ''' <summary>
       ''' Disposes the store built by InitializeMembers. Public operations call it from Finally
       ''' blocks, or just before throwing on a null set.
       ''' </summary>
       Protected Sub Cleanup()
           dsDefault.Dispose()
       End Sub
#End Region
   End Class
