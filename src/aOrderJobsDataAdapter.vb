' Loads rows of the aOrderJobs table into a typed aOrderJobsDataSet and writes changed rows back,
' acting as an IDataAdapter over a SQL Server connection. Each public fill, count or update call
' first runs InitializeMembers, which builds a fresh DataStore and picks up the current
' transaction, then opens a connection through it and ends by calling Cleanup, which disposes that
' store. A load goes through a Scan method that builds the SELECT text and opens a reader. A scan
' loop then copies each reader row into rowaOrderJobs and adds it to the table, and a final step
' closes the reader. Update walks the table inside one connection transaction. For each changed
' row it checks the database copy under an update lock, runs its INSERT, UPDATE or DELETE, and
' raises aOrderJobsUpdating before and aOrderJobsUpdated after the statement.
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class aOrderJobsDataAdapter
  Implements System.Data.IDataAdapter, IaOrderJobsDataAdapter

#Region " Declaration code "

  ' Almacena los datos que el DataAdapter toma del almacén respectivo.
  Private aOrderJobsSet As aOrderJobsDataSet

  ' Almacena el objeto asociado a transacción correspondiente a esta instancia del DataAdapter.
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when the current transaction was read from the thread's named data slot rather than set
  ''' through the Transaction property; Initialize re-reads the slot only while this is True or no
  ''' transaction is held.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean

  ' Almacena una única instancia del registro que el DataAdapter carga en memoria.
  Private rowaOrderJobs As aOrderJobsDataSet.aOrderJobsRow

  ''' <summary>
  ''' Created on first use by GetFillParameters; once the caller gives its single parameter a Value,
  ''' Fill(aOrderJobsDataSet) loads only the row with that OrderJobsID.
  ''' </summary>
  Private fillDataParameters() As System.Data.Common.DbParameter

  ''' <summary>
  ''' Column list shared by every Scan query; its order fixes the reader ordinals 0 to 3 read back
  ''' in ScanLoadAorderjobs, so adding or reordering a column here must be matched there.
  ''' </summary>
  Private ReadOnly m_SelectString67 As String = "TM1.[OrderJobsID], TM1.[OrderJobsNote], TM1.[OrderID], TM1.[JobID]"

  Public Delegate Sub aOrderJobsUpdateEventHandler(ByVal sender As Object, ByVal e As aOrderJobsEventArgs)

  ''' <summary>
  ''' Raised after each INSERT, UPDATE or DELETE has run during Update, carrying the row and the
  ''' statement type.
  ''' </summary>
  Public Event aOrderJobsUpdated As aOrderJobsUpdateEventHandler
  ''' <summary>
  ''' Raised from AfterConfirmAorderjobs before each statement runs; a handler that throws sends
  ''' Update into its Catch, which rolls back the whole batch.
  ''' </summary>
  Public Event aOrderJobsUpdating As aOrderJobsUpdateEventHandler

  ''' <summary>
  ''' Set to 1 when the last scan step copied a database row into rowaOrderJobs, and to 0 otherwise;
  ''' FillByOrderJobsID turns it into its Boolean result.
  ''' </summary>
  Dim RcdFound67 As Short
  Dim IsModified As Short
  ''' <summary>
  ''' Holds the last COUNT(*) result read by the GetInternalRecordCount methods.
  ''' </summary>
  Dim recordCount As Int32
  ''' <summary>
  ''' SQL text assembled by the Scan methods before it is handed to GetCommand.
  ''' </summary>
  Dim scmdbuf As String
  ''' <summary>
  ''' WHERE clause of the current scan; it is empty for a full-table load.
  ''' </summary>
  Dim m_WhereString As String

  ''' <summary>
  ''' True while the row being processed in Update was deleted by the caller; it is set in
  ''' ReadRowAorderjobs and routes the row to Delete.
  ''' </summary>
  Dim _Gxremove As Boolean

  ''' <summary>
  ''' Recreated by InitializeMembers on each public call and disposed by Cleanup at the end of it,
  ''' so it is not meant to be used between calls.
  ''' </summary>
  Private dsDefault As DataStore
  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager
  Private connDefault As ReadWriteConnection
  ''' <summary>
  ''' Command and reader pairs: Select1 counts by JobID, Select2 counts by OrderID and Select3
  ''' counts the whole table. Select6 holds the scan reader, which stays open across
  ''' ScanNextAorderjobs calls until ScanEndAorderjobs closes it.
  ''' </summary>
  Private cmaOrderJobsSelect1 As ReadWriteCommand
  Private aOrderJobsSelect1 As IDataReader
  Private cmaOrderJobsSelect2 As ReadWriteCommand
  Private aOrderJobsSelect2 As IDataReader
  Private cmaOrderJobsSelect3 As ReadWriteCommand
  Private aOrderJobsSelect3 As IDataReader
  Private cmaOrderJobsSelect6 As ReadWriteCommand
  Private aOrderJobsSelect6 As IDataReader
  ''' <summary>
  ''' Statement type of the row being processed; it goes out with the Updating event and decides
  ''' whether CheckOptimisticConcurrencyAorderjobs queries the database.
  ''' </summary>
  Private Gx_mode As StatementType
  Private sMode67 As StatementType
#End Region
#Region " Initialize "

  ''' <summary>
  ''' Must run before any database access: it points aOrderJobsSet at a fresh typed set and resets
  ''' state through Initialize. It then builds a new DataStore for the SqlClient provider from the
  ''' configured connection string and the thread-slot name of the shared transaction. Callers
  ''' replace aOrderJobsSet with their own set afterwards.
  ''' </summary>
  Private Sub InitializeMembers()
    aOrderJobsSet = New aOrderJobsDataSet
    Initialize()
    Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  End Sub

  Private Sub Initialize()
    Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
    Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
    RcdFound67 = 0
    scmdbuf = ""
    Me.recordCount = 0
    Me._Gxremove = False
    ' The holders of original column values start as bare Objects until ReadRowAorderjobs fills
    ' them from a row.
    m__OrderJobsNoteOriginal = New Object()
    m__OrderIDOriginal = New Object()
    m__JobIDOriginal = New Object()
    IsModified = 0
    Me.m_WhereString = ""

    ' A transaction set explicitly through Transaction is kept across calls, while one taken from
    ' the slot is re-read each time, so a later change to the slot is picked up. An empty slot
    ' leaves Transaction as Nothing, and that Nothing is what GetReadWriteConnection then
    ' receives.
    If (Me.Transaction Is Nothing) OrElse m_TransactionFromSlot Then
      ' Assigning through the property clears m_TransactionFromSlot, which is why the flag is set
      ' back to True on the next line.
      Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      m_TransactionFromSlot = True
    End If
  End Sub

#End Region
#Region " Transaction and Missings "

  ''' <summary>
  ''' This transaction is passed to GetReadWriteConnection by every fill, count and update.
  ''' </summary>
  Public Property Transaction() As IDbTransaction
    Get
      Return Me.daCurrentTransaction
    End Get
    Set(ByVal Value As System.Data.IDbTransaction)
      Me.daCurrentTransaction = Value
      m_TransactionFromSlot = False
    End Set
  End Property

  ''' <summary>
  ''' The mapping action is fixed: the getter always returns Passthrough and the setter discards its
  ''' value.
  ''' </summary>
  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As System.Data.MissingMappingAction)
    End Set
  End Property

  ''' <summary>
  ''' Fixed to Ignore in the same way; a value assigned here is discarded.
  ''' </summary>
  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As System.Data.MissingSchemaAction)
    End Set
  End Property

  ''' <summary>
  ''' A new empty collection is returned on each call, so mappings added to it are not kept.
  ''' </summary>
  Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
    Get
      Dim auxTableMap As New System.Data.Common.DataTableMappingCollection()
      Return auxTableMap
    End Get
  End Property

#End Region
#Region " FillSchema "

  ''' <summary>
  ''' No schema is read from the database; the result is a copy of the tables already in dataSet,
  ''' and schemaType is not used. For a set with 2 tables, the upper bound is 2 - 1 = 1, which gives
  ''' two array slots.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema

    Dim results As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
    dataSet.Tables.CopyTo(results, 0)
    Return results
  End Function

#End Region
#Region " Fill DataRecordXXXX "

  ''' <summary>
  ''' Both record overloads read the OrderJobsID column, convert it with CLng and defer to the
  ''' primary-key Fill, so they throw the same not-found exception when no row matches.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aOrderJobsDataSet, ByVal dataRecord As IDataRecord) As Integer
    Return Fill(dataSet, CLng(dataRecord("OrderJobsID")))
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aOrderJobsDataSet, ByVal dataRecord As DataRow) As Integer
    Return Fill(dataSet, CLng(dataRecord("OrderJobsID")))
  End Function

#End Region
#Region "Fill By PrimaryKey "

  ''' <summary>
  ''' Unlike FillByOrderJobsID, which returns False, this overload turns a missing row into
  ''' aOrderJobsNotFoundException; on success it returns 0 and not a row count.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aOrderJobsDataSet, ByVal orderJobsID As Int64) As Integer Implements IaOrderJobsDataAdapter.Fill
    If Not FillByOrderJobsID(dataSet, orderJobsID) Then
      Throw New aOrderJobsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), New Object() {resourceManagerTables.GetString("aOrderJobs")}))
    End If

    Return 0
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aOrderJobsDataSet) As Integer Implements IaOrderJobsDataAdapter.Fill
    ' Once the caller has set the Value of the parameter from GetFillParameters, that Value,
    ' parsed as a Long, picks the single row to load. Otherwise the whole table is loaded.
    If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
      ' The Value is parsed from its text, so a Value of 42 becomes "42" and then 42; non-numeric
      ' text throws FormatException before any connection is opened.
      Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
    Else
      Try
        Me.InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.aOrderJobsSet = dataSet
        ' startRow 0 with maxRows -1 selects the unpaged query, and the loop in LoadDataAorderjobs
        ' never reaches its limit, so every row of the table is loaded.
        LoadChildAorderjobs(0, -1)
        ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not treat them as
        ' new inserts.
        dataSet.AcceptChanges()
      Finally
        Me.Cleanup()
      End Try
    End If
    Return 0
  End Function

  ''' <summary>
  ''' The key is placed on a detached new row because ScanByOrderJobsID reads its parameter from
  ''' rowaOrderJobs; that same row object then receives the fetched columns and is added to the
  ''' table. Returns True when at least one row was loaded.
  ''' </summary>
  Public Overridable Overloads Function FillByOrderJobsID(ByVal dataSet As aOrderJobsDataSet, ByVal orderJobsID As Int64) As Boolean Implements IaOrderJobsDataAdapter.FillByOrderJobsID

    Me.InitializeMembers()
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Me.aOrderJobsSet = dataSet
    Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs.NewaOrderJobsRow()
    Me.rowaOrderJobs.OrderJobsID = orderJobsID

    Try
      LoadByOrderJobsID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Me.Cleanup()
    End Try
    ' LoadDataAorderjobs leaves RcdFound67 at 1 whenever it added a row, even though its last read
    ' found nothing more.
    If RcdFound67 = 0 Then
      Return False
    End If
    Return True
  End Function

#End Region
#Region " Fill ByJobID "

  ''' <summary>
  ''' Loads every row with the given JobID, ordered by OrderJobsID, and returns 0 rather than a
  ''' count.
  ''' </summary>
  Public Overridable Overloads Function FillByJobID(ByVal dataSet As aOrderJobsDataSet, _
      ByVal jobID As Int64) As Integer Implements IaOrderJobsDataAdapter.FillByJobID
    Me.InitializeMembers()
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Me.aOrderJobsSet = dataSet
    Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs.NewaOrderJobsRow()
    Me.rowaOrderJobs.JobID = jobID

    Try
      LoadByJobID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Me.Cleanup()
    End Try

    Return 0
  End Function

  ''' <summary>
  ''' Paging example: with startRow 20 and maxRows 10, the matching rows are numbered by OrderJobsID
  ''' and rows 21 to 30 are kept. With startRow 0, SELECT TOP 10 is used instead. A negative maxRows
  ''' ignores startRow and loads all matches.
  ''' </summary>
  Public Overridable Overloads Function FillPageByJobID(ByVal dataSet As aOrderJobsDataSet, _
      ByVal jobID As Int64, _
      ByVal startRow As Integer, _
      ByVal maxRows As Integer) As Integer Implements IaOrderJobsDataAdapter.FillPageByJobID
    Me.InitializeMembers()
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Me.aOrderJobsSet = dataSet
    Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs.NewaOrderJobsRow()
    Me.rowaOrderJobs.JobID = jobID

    Try
      LoadByJobID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Me.Cleanup()
    End Try

    Return 0
  End Function

  ''' <summary>
  ''' The count runs on its own fresh DataStore and connection, which are disposed in Finally; the
  ''' local recordCount shadows the field of the same name.
  ''' </summary>
  Public Overridable Function GetRecordCountByJobID(ByVal jobID As Int64) As Integer Implements IaOrderJobsDataAdapter.GetRecordCountByJobID
    Dim recordCount As Integer

    Try
      Me.InitializeMembers()
      recordCount = GetInternalRecordCountByJobID(jobID)

    Finally
      Me.Cleanup()
    End Try

    Return recordCount
  End Function

  Private Function GetInternalRecordCountByJobID(ByVal jobID As Int64) As Integer
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    ' NOLOCK reads without taking shared locks, so the count can include rows from other
    ' transactions that are not yet committed.
    Me.cmaOrderJobsSelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aOrderJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", _
    False)
    ' The parameter is added only when the command has none, so a command handed back with its
    ' parameter already in place is not given a second one; SetParameter then fills slot 0.
    If Me.cmaOrderJobsSelect1.IDbCommand.Parameters.Count = 0 Then
      Me.cmaOrderJobsSelect1.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
    End If
    Me.cmaOrderJobsSelect1.SetParameter(0, jobID)

    aOrderJobsSelect1 = Me.cmaOrderJobsSelect1.FetchData()
    ' A DBNull count is reported as 0.
    If aOrderJobsSelect1.IsDBNull(0) Then
      Me.recordCount = 0
    Else
      Me.recordCount = aOrderJobsSelect1.GetInt32(0)
    End If

    aOrderJobsSelect1.Close()

    Return Me.recordCount
  End Function

#End Region
#Region "Fill By OrderID"
  ''' <summary>
  ''' Loads every row with the given OrderID through LoadByOrderID, ordered by OrderJobsID, and
  ''' returns 0.
  ''' </summary>
  Public Overridable Overloads Function FillByOrderID(ByVal dataSet As aOrderJobsDataSet, _
          ByVal orderID As Int64) As Integer Implements IaOrderJobsDataAdapter.FillByOrderID
    Me.InitializeMembers()
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Me.aOrderJobsSet = dataSet
    Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs.NewaOrderJobsRow()
    Me.rowaOrderJobs.OrderID = orderID

    Try
      LoadByOrderID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Me.Cleanup()
    End Try

    Return 0
  End Function

  ''' <summary>
  ''' Applies the same startRow and maxRows rules as FillPageByJobID, filtered on OrderID.
  ''' </summary>
  Public Overridable Overloads Function FillPageByOrderID(ByVal dataSet As aOrderJobsDataSet, _
      ByVal orderID As Int64, _
      ByVal startRow As Integer, _
      ByVal maxRows As Integer) As Integer Implements IaOrderJobsDataAdapter.FillPageByOrderID
    Me.InitializeMembers()
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Me.aOrderJobsSet = dataSet
    Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs.NewaOrderJobsRow()
    Me.rowaOrderJobs.OrderID = orderID

    Try
      LoadByOrderID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Me.Cleanup()
    End Try

    Return 0
  End Function

  ''' <summary>
  ''' Follows the same pattern as GetRecordCountByJobID, with the filter on OrderID.
  ''' </summary>
  Public Overridable Function GetRecordCountByOrderID(ByVal orderID As Int64) As Integer Implements IaOrderJobsDataAdapter.GetRecordCountByOrderID
    Dim recordCount As Integer

    Try
      Me.InitializeMembers()
      recordCount = GetInternalRecordCountByOrderID(orderID)

    Finally
      Me.Cleanup()
    End Try

    Return recordCount
  End Function

  Private Function GetInternalRecordCountByOrderID(ByVal orderID As Int64) As Integer
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Me.cmaOrderJobsSelect2 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aOrderJobs] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", _
    False)
    If Me.cmaOrderJobsSelect2.IDbCommand.Parameters.Count = 0 Then
      Me.cmaOrderJobsSelect2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderID", DbType.Int64))
    End If
    Me.cmaOrderJobsSelect2.SetParameter(0, orderID)

    aOrderJobsSelect2 = Me.cmaOrderJobsSelect2.FetchData()
    If aOrderJobsSelect2.IsDBNull(0) Then
      Me.recordCount = 0
    Else
      Me.recordCount = aOrderJobsSelect2.GetInt32(0)
    End If

    aOrderJobsSelect2.Close()

    Return Me.recordCount
  End Function

#End Region

#Region " Fill DataSet "

  ''' <summary>
  ''' A typed aOrderJobsDataSet is filled directly. Any other DataSet causes a fresh typed set to be
  ''' filled, either from the whole table or from the fill parameter's row, and then merged in, so
  ''' the caller's set receives the aOrderJobs table through Merge.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
    Me.aOrderJobsSet = TryCast(dataSet, aOrderJobsDataSet)
    If Not Me.aOrderJobsSet Is Nothing Then
      Return Fill(Me.aOrderJobsSet)
    Else
      Me.aOrderJobsSet = New aOrderJobsDataSet
      Me.Fill(Me.aOrderJobsSet)
      dataSet.Merge(Me.aOrderJobsSet)
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Both interface Fill methods are routed through the public DataSet overload, so they share its
  ''' typed and untyped handling.
  ''' </summary>
  Private Function FillDataSet(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill
    Return Fill(dataSet)
  End Function

  Private Function FillaOrderJobsDataSet(ByVal dataSet As System.Data.DataSet) As Integer Implements IaOrderJobsDataAdapter.Fill
    Return Fill(dataSet)
  End Function

#End Region
#Region " FillPage "
  ''' <summary>
  ''' Pages over the whole table using the same startRow and maxRows rules as FillPageByJobID.
  ''' </summary>
  Public Overridable Overloads Function FillPage(ByVal dataSet As aOrderJobsDataSet, _
      ByVal startRow As Integer, _
      ByVal maxRows As Integer) As Integer Implements IaOrderJobsDataAdapter.FillPage

    Me.InitializeMembers()
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Me.aOrderJobsSet = dataSet

    Try
      LoadChildAorderjobs(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Me.Cleanup()
    End Try

    Return 0
  End Function

#End Region
#Region " GetRecordCount "

  ''' <summary>
  ''' Returns the number of rows in aOrderJobs, counted without locks.
  ''' </summary>
  Public Overridable Function GetRecordCount() As Integer Implements IaOrderJobsDataAdapter.GetRecordCount
    Dim recordCount As Integer

    Try
      Me.InitializeMembers()
      recordCount = GetInternalRecordCount()

    Finally
      Me.Cleanup()
    End Try

    Return recordCount
  End Function

  Private Function GetInternalRecordCount() As Integer
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

    Me.cmaOrderJobsSelect3 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aOrderJobs] WITH (NOLOCK) ", _
    False)
    Me.aOrderJobsSelect3 = Me.cmaOrderJobsSelect3.FetchData()
    If Me.aOrderJobsSelect3.IsDBNull(0) Then
      Me.recordCount = 0
    Else
      Me.recordCount = Me.aOrderJobsSelect3.GetInt32(0)
    End If

    Me.aOrderJobsSelect3.Close()


    Return Me.recordCount
  End Function

#End Region
#Region " GetFillParameters "

  ''' <summary>
  ''' Returns a single Int64 parameter named OrderJobsID, created once from the SqlClient factory
  ''' and reused afterwards. Its Value stays Nothing until the caller sets it, and setting it is
  ''' what switches Fill to the single-row path.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
    If Me.fillDataParameters Is Nothing Then
      Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim dummyParameter As System.Data.Common.DbParameter = factory.CreateParameter

      dummyParameter.ParameterName = "OrderJobsID"
      dummyParameter.DbType = DbType.Int64

      Me.fillDataParameters = New System.Data.Common.DbParameter() {dummyParameter}
    End If
    Return Me.fillDataParameters
  End Function

#End Region
#Region " Update "
  ''' <summary>
  ''' Writes every changed row in one connection transaction: all statements commit together, or the
  ''' first exception rolls the transaction back and is thrown again. CType throws
  ''' InvalidCastException for a DataSet that is not an aOrderJobsDataSet, while Nothing leads to
  ''' the ArgumentException below.
  ''' </summary>
  Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer

    Me.InitializeMembers()
    Me.aOrderJobsSet = CType(dataSet, aOrderJobsDataSet)
    Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

    If Not Me.aOrderJobsSet Is Nothing Then
      Try
        Me.connDefault.BeginTransaction()
        Dim daPrivRow As aOrderJobsDataSet.aOrderJobsRow
        ' Rows are visited in table order, and rows that IsRowChanged reports as unchanged are
        ' skipped.
        For Each daPrivRow In Me.aOrderJobsSet.aOrderJobs
          Me.rowaOrderJobs = daPrivRow

          ' ReadRowAorderjobs runs first because it captures the original values for the
          ' concurrency check and replaces a deleted row with a readable clone.
          If Deklarit.Data.Helpers.IsRowChanged(Me.rowaOrderJobs) Then
            'Retrieve all db values in business rules for orig'
            Me.ReadRowAorderjobs()

            ' Added rows are inserted and deleted rows are deleted; every other changed row is
            ' updated.
            If Me.rowaOrderJobs.RowState = DataRowState.Added Then
              Me.InsertAorderjobs()
            Else
              If _Gxremove Then
                Me.Delete()
              Else
                Me.UpdateAorderjobs()
              End If
            End If

          End If

        Next daPrivRow
        ' All transactions have been executed.
        Me.connDefault.Commit()
        ' AcceptChanges after the commit marks the rows Unchanged and removes deleted rows from
        ' the set, so the DataSet matches what was written; inserted rows keep the keys assigned
        ' during the insert.
        dataSet.AcceptChanges()
      Catch e As Exception
        Me.connDefault.Rollback()
        Throw e
      Finally
        Cleanup()
      End Try
    Else
      ' Cleanup runs before the throw because no Try covers this branch.
      Cleanup()
      Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If
    Return 0
  End Function

  Private Function UpdateDataSet(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
    Return Update(dataSet)
  End Function

  Private Function UpdateaOrderJobsDataSet(ByVal dataSet As System.Data.DataSet) As Integer Implements IaOrderJobsDataAdapter.Update
    Return Update(dataSet)
  End Function

#End Region
#Region " Load, ReadRow, CheckIntegrityErrors, GetByPrimaryKey CheckOptimisticConcurrency and Insert, Update and Delete "

  '*************************************************************


  Private Sub LoadRowAorderjobs()

    Me.AddRowAorderjobs()

  End Sub

  '*************************************************************

  Private m__OrderJobsNoteOriginal As Object
  ''' <summary>
  ''' These original values are captured by ReadRowAorderjobs and compared by
  ''' CheckOptimisticConcurrencyAorderjobs against the locked database row.
  ''' </summary>
  Private m__OrderIDOriginal As Object
  Private m__JobIDOriginal As Object
  '*************************************************************
  Private Sub ReadRowAorderjobs()

    ' Gx_mode follows the row's state; it is sent with the Updating event and decides whether the
    ' concurrency check runs.
    Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowaOrderJobs.RowState)


    ' Rows that already exist in the database are compared on their Original version, which holds
    ' the values as loaded. An Added row has no Original version, so its current values are taken
    ' instead.
    If Me.rowaOrderJobs.RowState <> DataRowState.Added Then
      m__OrderJobsNoteOriginal = rowaOrderJobs("OrderJobsNote", DataRowVersion.Original)
      m__OrderIDOriginal = rowaOrderJobs("OrderID", DataRowVersion.Original)
      m__JobIDOriginal = rowaOrderJobs("JobID", DataRowVersion.Original)
    Else
      m__OrderJobsNoteOriginal = rowaOrderJobs("OrderJobsNote")
      m__OrderIDOriginal = rowaOrderJobs("OrderID")
      m__JobIDOriginal = rowaOrderJobs("JobID")
    End If

    ' Initialize the removal flag to the value selected by the user
    Me._Gxremove = (Me.rowaOrderJobs.RowState = DataRowState.Deleted)

    ' Backup the original rowaOrderJobs so we can update the caller series
    If Me._Gxremove Then
      ' The current values of a Deleted row cannot be read, so rowaOrderJobs is replaced by a
      ' clone built from its original values, and Delete reads OrderJobsID from that clone. The
      ' row in the caller's table keeps its Deleted state until AcceptChanges after the commit.
      Me.rowaOrderJobs = CType(DataSetUtil.CloneOriginalDataRow(Me.rowaOrderJobs), aOrderJobsDataSet.aOrderJobsRow)
    End If
  End Sub

  '*************************************************************

  Private Sub CheckIntegrityErrorsAorderjobs()

    ' Runs after a statement reported a foreign-key error, to find which referenced table lacks
    ' the value. It looks up OrderID in aOrders and then JobID in aJobs, throwing the matching
    ' exception for the first one missing. When both are found it throws the general
    ' ForeignKeyNotFoundException, so every path out of this method ends in an exception.
    Dim cmdCheckaOrders As ReadWriteCommand
    Dim aOrdersReader As IDataReader


    cmdCheckaOrders = Me.connDefault.GetCommand("SELECT [OrderID] FROM [aOrders] WITH (NOLOCK) WHERE [OrderID] = @OrderID " _
    , False)

    If cmdCheckaOrders.IDbCommand.Parameters.Count = 0 Then
      cmdCheckaOrders.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
    End If
    cmdCheckaOrders.SetParameter(0, rowaOrderJobs("OrderID"))

    aOrdersReader = cmdCheckaOrders.FetchData()
    ' HasMoreRows being False after FetchData is taken to mean that the lookup returned no row.
    If Not cmdCheckaOrders.HasMoreRows Then
      aOrdersReader.Close()
      Throw New aOrdersForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, _
      resourceManager.GetString("inex"), New Object() {resourceManagerTables.GetString("aOrders")}))
    End If
    aOrdersReader.Close()

    Dim cmdCheckaJobs As ReadWriteCommand
    Dim aJobsReader As IDataReader


    cmdCheckaJobs = Me.connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID " _
    , False)

    If cmdCheckaJobs.IDbCommand.Parameters.Count = 0 Then
      cmdCheckaJobs.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
    End If
    cmdCheckaJobs.SetParameter(0, rowaOrderJobs("JobID"))

    aJobsReader = cmdCheckaJobs.FetchData()
    If Not cmdCheckaJobs.HasMoreRows Then
      aJobsReader.Close()
      Throw New aJobsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, _
      resourceManager.GetString("inex"), New Object() {resourceManagerTables.GetString("aJobs")}))
    End If
    aJobsReader.Close()


    ' Never should get here
    Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
  End Sub


  '*************************************************************

  Private Sub GetByPrimaryKey()

    ' To check if the row exists
    Dim cmaOrderJobsSelect As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [OrderJobsID], [OrderJobsNote], [OrderID], [JobID] FROM [aOrderJobs] WITH (NOLOCK) WHERE [OrderJobsID] = @OrderJobsID " _
    , False)

    ' Reads the row with the current OrderJobsID into rowaOrderJobs, setting RcdFound67 to 1 when
    ' the row is found and to 0 otherwise.
    If cmaOrderJobsSelect.IDbCommand.Parameters.Count = 0 Then
      cmaOrderJobsSelect.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderJobsID", DbType.Int64))
    End If
    cmaOrderJobsSelect.SetParameter(0, Me.rowaOrderJobs("OrderJobsID"))
    Dim rcdread As IDataReader = cmaOrderJobsSelect.FetchData()

    If cmaOrderJobsSelect.HasMoreRows Then

      RcdFound67 = 1

      rowaOrderJobs("OrderJobsID") = dsDefault.Db.GetInt64(rcdread, 0)
      rowaOrderJobs("OrderJobsNote") = dsDefault.Db.GetString(rcdread, 1)
      rowaOrderJobs("OrderID") = dsDefault.Db.GetInt64(rcdread, 2)
      rowaOrderJobs("JobID") = dsDefault.Db.GetInt64(rcdread, 3)
      Me.sMode67 = Me.Gx_mode
      Me.Gx_mode = StatementType.Select
      Me.Gx_mode = Me.sMode67

    Else
      RcdFound67 = 0
    End If
    rcdread.Close()

  End Sub

  ' Checks for Optimistic Concurrency control
  '*************************************************************

  Private Sub CheckOptimisticConcurrencyAorderjobs()

    ' A row being inserted has nothing in the database to compare against, so only updates and
    ' deletes are checked.
    If Me.Gx_mode <> StatementType.Insert Then

      ' Make a shared lock for the row in the db.
      ' If the row has been deleted because another user, deklaritException will be thrown
      Dim cmdAorderjobs As ReadWriteCommand
      Dim drAorderjobs As IDataReader

      ' UPDLOCK keeps an update lock on the row until the surrounding transaction ends, so no
      ' other writer can change the row between this check and the statement that follows.
      cmdAorderjobs = Me.connDefault.GetCommand("SELECT [OrderJobsID], [OrderJobsNote], [OrderID], [JobID] FROM [aOrderJobs] WITH (UPDLOCK) WHERE [OrderJobsID] = @OrderJobsID " _
      , False)

      If cmdAorderjobs.IDbCommand.Parameters.Count = 0 Then
        cmdAorderjobs.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderJobsID", DbType.Int64))
      End If
      cmdAorderjobs.SetParameter(0, rowaOrderJobs("OrderJobsID"))

      drAorderjobs = cmdAorderjobs.FetchData()

      ' A lock reported by the command becomes aOrderJobsDataLockedException before any value is
      ' compared.
      If cmdAorderjobs.Locked Then
        drAorderjobs.Close()
        Throw New aOrderJobsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), New Object() {resourceManagerTables.GetString("aOrderJobs")}))
      End If

      ' The row counts as changed by someone else when it no longer exists or when OrderJobsNote,
      ' OrderID or JobID differs from the value captured in ReadRowAorderjobs. For example, a row
      ' loaded with JobID 7 that now holds 8 fails here. The note is compared with
      ' ObjectStringEquals, and the Int64 columns with Equals on the boxed original.
      If _
           (Not cmdAorderjobs.HasMoreRows) OrElse _
          (Not Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__OrderJobsNoteOriginal, dsDefault.Db.GetString(drAorderjobs, 1))) OrElse _
          (Me.m__OrderIDOriginal.Equals(dsDefault.Db.GetInt64(drAorderjobs, 2))) = False OrElse _
          (Me.m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(drAorderjobs, 3))) = False _
           Then
        drAorderjobs.Close()
        Throw New aOrderJobsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), New Object() {resourceManagerTables.GetString("aOrderJobs")}))
      End If
      drAorderjobs.Close()
    End If

  End Sub

  '*************************************************************

  '  Insert a record in Table aOrderJobs
  '*************************************************************
  Private Sub InsertAorderjobs()

    Me.CheckOptimisticConcurrencyAorderjobs()

    ' Raises aOrderJobsUpdating before the INSERT; the parameters are read from the row
    ' afterwards, so changes a handler makes to the row's values are what get written.
    Me.AfterConfirmAorderjobs()

    ' Insert record in Table aOrderJobs
    Dim aOrderJobsInsert As IDataReader
    ' The batch returns SCOPE_IDENTITY(), the identity value generated by this INSERT in the same
    ' scope, as the reader's only column, so OrderJobsID itself is never sent.
    Dim cmaOrderJobsInsert As ReadWriteCommand = Me.connDefault.GetCommand("INSERT INTO [aOrderJobs] ([OrderJobsNote], [OrderID], [JobID]) VALUES (@OrderJobsNote, @OrderID, @JobID); SELECT SCOPE_IDENTITY()" _
    , False)

    If cmaOrderJobsInsert.IDbCommand.Parameters.Count = 0 Then
      cmaOrderJobsInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderJobsNote", DbType.AnsiString, 250))
      cmaOrderJobsInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderID", DbType.Int64))
      cmaOrderJobsInsert.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))

    End If

    ' Adds the foreign-key and duplicate-key bits to the command's error mask; their outcome is
    ' read afterwards through ForeignKeyError and DupKey.
    cmaOrderJobsInsert.ErrorMask = cmaOrderJobsInsert.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
    cmaOrderJobsInsert.ErrorMask = cmaOrderJobsInsert.ErrorMask Or Deklarit.Data.ErrorMask.DupKey
    cmaOrderJobsInsert.SetParameter(0, rowaOrderJobs("OrderJobsNote"))
    cmaOrderJobsInsert.SetParameter(1, rowaOrderJobs("OrderID"))
    cmaOrderJobsInsert.SetParameter(2, rowaOrderJobs("JobID"))

    aOrderJobsInsert = cmaOrderJobsInsert.FetchData()
    If Not cmaOrderJobsInsert.ForeignKeyError AndAlso Not cmaOrderJobsInsert.DupKey Then

      ' SCOPE_IDENTITY comes back as a decimal, so it is converted to Int64, with 1057D becoming
      ' 1057, and written into the row so the caller sees the new key.
      Me.rowaOrderJobs.OrderJobsID = System.Convert.ToInt64(aOrderJobsInsert.GetDecimal(0))

      aOrderJobsInsert.Close()

    Else
      aOrderJobsInsert.Close()
    End If

    ' A duplicate key raises ConstraintException, while a foreign-key error goes through
    ' CheckIntegrityErrorsAorderjobs, which names the missing parent table.
    If cmaOrderJobsInsert.DupKey Then
      Throw New System.Data.ConstraintException("Duplicate key in aOrderJobs.")
    End If

    If cmaOrderJobsInsert.ForeignKeyError Then
      Me.CheckIntegrityErrorsAorderjobs()
    End If

    ' Raised only after the row has received its new key, so handlers see the database-assigned
    ' OrderJobsID.
    OnaOrderJobsUpdated(New aOrderJobsEventArgs(Me.rowaOrderJobs, StatementType.Insert))

    Me.EndLevelAorderjobs()

  End Sub

  ''' <summary>
  ''' Follows the same sequence as the insert: the concurrency check, the Updating event, the
  ''' statement, the error check and the Updated event. Here the UPDATE writes all three non-key
  ''' columns, keyed on OrderJobsID, and only a foreign-key error is tracked.
  ''' </summary>
  Private Sub UpdateAorderjobs()

    Me.CheckOptimisticConcurrencyAorderjobs()

    Me.AfterConfirmAorderjobs()

    ' Update record in aOrderJobs. 

    Dim cmaOrderJobsUpdate As ReadWriteCommand = Me.connDefault.GetCommand("UPDATE [aOrderJobs] SET [OrderJobsNote]=@OrderJobsNote, [OrderID]=@OrderID, [JobID]=@JobID  WHERE [OrderJobsID] = @OrderJobsID" _
    , False)

    If cmaOrderJobsUpdate.IDbCommand.Parameters.Count = 0 Then
      cmaOrderJobsUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderJobsNote", DbType.AnsiString, 250))
      cmaOrderJobsUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderID", DbType.Int64))
      cmaOrderJobsUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
      cmaOrderJobsUpdate.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderJobsID", DbType.Int64))
    End If

    cmaOrderJobsUpdate.ErrorMask = cmaOrderJobsUpdate.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
    cmaOrderJobsUpdate.SetParameter(0, Me.rowaOrderJobs("OrderJobsNote"))
    cmaOrderJobsUpdate.SetParameter(1, Me.rowaOrderJobs("OrderID"))
    cmaOrderJobsUpdate.SetParameter(2, Me.rowaOrderJobs("JobID"))
    cmaOrderJobsUpdate.SetParameter(3, Me.rowaOrderJobs("OrderJobsID"))

    ' ExecuteStmt is used because the UPDATE returns no result set to read.
    cmaOrderJobsUpdate.ExecuteStmt()

    If cmaOrderJobsUpdate.ForeignKeyError Then
      Me.CheckIntegrityErrorsAorderjobs()
    End If

    OnaOrderJobsUpdated(New aOrderJobsEventArgs(Me.rowaOrderJobs, StatementType.Update))

    Me.EndLevelAorderjobs()

  End Sub


  '*************************************************************
  '  Delete record in Table aOrderJobs
  Private Sub Delete()

    ' Set explicitly so that the concurrency check runs and the Updating event reports Delete.
    Me.Gx_mode = StatementType.Delete

    Me.CheckOptimisticConcurrencyAorderjobs()

    Me.AfterConfirmAorderjobs()

    ' Delete record from Table aOrderJobs

    Dim cmaOrderJobsDelete As ReadWriteCommand = Me.connDefault.GetCommand("DELETE FROM [aOrderJobs]  WHERE [OrderJobsID] = @OrderJobsID" _
    , False)

    If cmaOrderJobsDelete.IDbCommand.Parameters.Count = 0 Then
      cmaOrderJobsDelete.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderJobsID", DbType.Int64))
    End If
    cmaOrderJobsDelete.ErrorMask = cmaOrderJobsDelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKey
    cmaOrderJobsDelete.SetParameter(0, Me.rowaOrderJobs("OrderJobsID"))

    cmaOrderJobsDelete.ExecuteStmt()
    ' A foreign-key error on DELETE is reported as InvalidDeleteException, without the parent
    ' lookup that inserts and updates perform.
    If cmaOrderJobsDelete.ForeignKeyError Then
      Throw New Deklarit.InvalidDeleteException()
    End If

    OnaOrderJobsUpdated(New aOrderJobsEventArgs(Me.rowaOrderJobs, StatementType.Delete))

    ' Delete is applied to the clone held in rowaOrderJobs, after the Updated event has been
    ' raised.
    Me.rowaOrderJobs.Delete()

    Me.sMode67 = Me.Gx_mode
    Me.Gx_mode = StatementType.Delete
    Me.EndLevelAorderjobs()
    Me.Gx_mode = Me.sMode67

  End Sub

  Private Sub EndLevelAorderjobs()

    Me.IsModified = 0

  End Sub


#End Region

#Region " Scan  "

  ''' <summary>
  ''' Builds one of three query shapes from startRow and maxRows. A negative maxRows gives an
  ''' unpaged query, and startRow 0 gives SELECT TOP maxRows. Otherwise the rows are numbered with
  ''' ROW_NUMBER over OrderJobsID and the window from startRow+1 to startRow+maxRows is kept. Every
  ''' shape orders by OrderJobsID, which keeps the pages consistent.
  ''' </summary>
  Private Sub ScanByOrderJobsID(ByVal startRow As Integer, ByVal maxRows As Integer)

    m_WhereString = " WHERE TM1.[OrderJobsID] = @OrderJobsID"


    If Not (maxRows < 0) Then

      If startRow = 0 Then

        ' A maxRows of 0 here yields SELECT TOP 0, which returns no rows.
        Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString67 & "  FROM [aOrderJobs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderJobsID]"

      Else

        ' Using pagination.
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString67 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[OrderJobsID] ) AS DK_PAGENUM  " & " FROM [aOrderJobs] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"

      End If
    Else

      ' Query with no pagination.
      scmdbuf = "SELECT " & m_SelectString67 & " FROM [aOrderJobs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderJobsID] "

    End If

    ' Only the Integer paging bounds are written into the SQL text; the key value is sent as a
    ' parameter.
    Me.cmaOrderJobsSelect6 = connDefault.GetCommand(scmdbuf, False)


    If Me.cmaOrderJobsSelect6.IDbCommand.Parameters.Count = 0 Then
      Me.cmaOrderJobsSelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderJobsID", DbType.Int64))
    End If
    Me.cmaOrderJobsSelect6.SetParameter(0, Me.rowaOrderJobs("OrderJobsID"))

    ' Opens the reader kept in aOrderJobsSelect6. ScanLoadAorderjobs copies its first row, and
    ' LoadDataAorderjobs reads on until the limit and then closes it.
    aOrderJobsSelect6 = Me.cmaOrderJobsSelect6.FetchData()
    Me.RcdFound67 = 0
    Me.ScanLoadAorderjobs()

    LoadDataAorderjobs(maxRows)

  End Sub

  ''' <summary>
  ''' Uses the same three query shapes as ScanByOrderJobsID, filtered on the OrderID held in
  ''' rowaOrderJobs.
  ''' </summary>
  Private Sub ScanByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)

    m_WhereString = " WHERE TM1.[OrderID] = @OrderID"


    If Not (maxRows < 0) Then

      If startRow = 0 Then

        Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString67 & "  FROM [aOrderJobs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderJobsID]"

      Else

        ' Using pagination.
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString67 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[OrderJobsID] ) AS DK_PAGENUM  " & " FROM [aOrderJobs] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"

      End If
    Else

      ' Query with no pagination.
      scmdbuf = "SELECT " & m_SelectString67 & " FROM [aOrderJobs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderJobsID] "

    End If

    Me.cmaOrderJobsSelect6 = connDefault.GetCommand(scmdbuf, False)


    If Me.cmaOrderJobsSelect6.IDbCommand.Parameters.Count = 0 Then
      Me.cmaOrderJobsSelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@OrderID", DbType.Int64))
    End If
    Me.cmaOrderJobsSelect6.SetParameter(0, Me.rowaOrderJobs("OrderID"))

    aOrderJobsSelect6 = Me.cmaOrderJobsSelect6.FetchData()
    Me.RcdFound67 = 0
    Me.ScanLoadAorderjobs()

    LoadDataAorderjobs(maxRows)

  End Sub

  ''' <summary>
  ''' Uses the same three query shapes as ScanByOrderJobsID, filtered on the JobID held in
  ''' rowaOrderJobs.
  ''' </summary>
  Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)

    m_WhereString = " WHERE TM1.[JobID] = @JobID"


    If Not (maxRows < 0) Then

      If startRow = 0 Then

        Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString67 & "  FROM [aOrderJobs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderJobsID]"

      Else

        ' Using pagination.
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString67 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[OrderJobsID] ) AS DK_PAGENUM  " & " FROM [aOrderJobs] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"

      End If
    Else

      ' Query with no pagination.
      scmdbuf = "SELECT " & m_SelectString67 & " FROM [aOrderJobs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderJobsID] "

    End If

    Me.cmaOrderJobsSelect6 = connDefault.GetCommand(scmdbuf, False)


    If Me.cmaOrderJobsSelect6.IDbCommand.Parameters.Count = 0 Then
      Me.cmaOrderJobsSelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", DbType.Int64))
    End If
    Me.cmaOrderJobsSelect6.SetParameter(0, Me.rowaOrderJobs("JobID"))

    aOrderJobsSelect6 = Me.cmaOrderJobsSelect6.FetchData()
    Me.RcdFound67 = 0
    Me.ScanLoadAorderjobs()

    LoadDataAorderjobs(maxRows)

  End Sub


  ''' <summary>
  ''' The unfiltered scan adds no parameter, and the empty m_WhereString leaves FROM followed
  ''' directly by ORDER BY.
  ''' </summary>
  Private Sub ScanStartAorderjobs(ByVal startRow As Integer, ByVal maxRows As Integer)

    m_WhereString = ""


    If Not (maxRows < 0) Then

      If startRow = 0 Then

        Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString67 & "  FROM [aOrderJobs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderJobsID]"

      Else

        ' Using pagination.
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString67 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[OrderJobsID] ) AS DK_PAGENUM  " & " FROM [aOrderJobs] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"

      End If
    Else

      ' Query with no pagination.
      scmdbuf = "SELECT " & m_SelectString67 & " FROM [aOrderJobs] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderJobsID] "

    End If

    Me.cmaOrderJobsSelect6 = connDefault.GetCommand(scmdbuf, False)

    aOrderJobsSelect6 = Me.cmaOrderJobsSelect6.FetchData()
    Me.RcdFound67 = 0
    Me.ScanLoadAorderjobs()

    LoadDataAorderjobs(maxRows)

  End Sub


  ''' <summary>
  ''' Advances the scan reader and stores in the command's HasMoreRows whether a row was read, which
  ''' is the flag ScanLoadAorderjobs checks.
  ''' </summary>
  Private Sub ScanNextAorderjobs()

    Me.cmaOrderJobsSelect6.HasMoreRows = Me.aOrderJobsSelect6.Read()

    Me.RcdFound67 = 0
    ScanLoadAorderjobs()

  End Sub

  ''' <summary>
  ''' Copies the reader's current row into rowaOrderJobs by ordinal, in the order of
  ''' m_SelectString67; when there is no row, rowaOrderJobs is left untouched and RcdFound67 stays
  ''' 0.
  ''' </summary>
  Private Sub ScanLoadAorderjobs()
    Me.Gx_mode = StatementType.Select
    If Me.cmaOrderJobsSelect6.HasMoreRows Then
      Me.RcdFound67 = 1

      rowaOrderJobs("OrderJobsID") = dsDefault.Db.GetInt64(aOrderJobsSelect6, 0)
      rowaOrderJobs("OrderJobsNote") = dsDefault.Db.GetString(aOrderJobsSelect6, 1)
      rowaOrderJobs("OrderID") = dsDefault.Db.GetInt64(aOrderJobsSelect6, 2)
      rowaOrderJobs("JobID") = dsDefault.Db.GetInt64(aOrderJobsSelect6, 3)
    End If
  End Sub

  ''' <summary>
  ''' Closes the scan reader; LoadDataAorderjobs calls this once, whether or not any row was loaded.
  ''' </summary>
  Private Sub ScanEndAorderjobs()

    Me.aOrderJobsSelect6.Close()

  End Sub

#End Region

#Region " AfterConfirm "

  Private Sub AfterConfirmAorderjobs()

    ' Gx_mode supplies the statement type that handlers receive.
    OnaOrderJobsUpdating(New aOrderJobsEventArgs(Me.rowaOrderJobs, Gx_mode))
  End Sub

#End Region


#Region " CreateNewRow "

  ''' <summary>
  ''' The new row is detached and joins the table only through AddRowAorderjobs.
  ''' </summary>
  Private Sub CreateNewRowAorderjobs()

    Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs.NewaOrderJobsRow()

  End Sub

#End Region

#Region " Load and AddRow "


  ''' <summary>
  ''' Loads the whole table or one page of it; a detached row is created first because
  ''' ScanLoadAorderjobs writes into rowaOrderJobs.
  ''' </summary>
  Private Sub LoadChildAorderjobs(ByVal startRow As Integer, ByVal maxRows As Integer)

    Me.CreateNewRowAorderjobs()

    ' Disables Constraints on aOrderJobsSet to improve performance on loading.
    Dim saveEnforce As Boolean = Me.aOrderJobsSet.EnforceConstraints

    ' BeginLoadData suspends notifications, index maintenance and constraints while rows are
    ' added, and EndLoadData turns them back on, throwing if the loaded rows break a constraint.
    Me.aOrderJobsSet.aOrderJobs.BeginLoadData()

    Me.ScanStartAorderjobs(startRow, maxRows)

    Me.aOrderJobsSet.aOrderJobs.EndLoadData()

    ' Restores Constraints value.
    Me.aOrderJobsSet.EnforceConstraints = saveEnforce

  End Sub

  ''' <summary>
  ''' Each pass adds rowaOrderJobs to the table, makes a fresh detached row and reads the next
  ''' record into it. The loop stops when a read finds no row or when currentRow reaches maxRows;
  ''' with maxRows -1 the count never matches, so the reader is drained. For example, maxRows 2 on 5
  ''' matching rows adds two rows and then stops.
  ''' </summary>
  Private Sub LoadDataAorderjobs(ByVal maxRows As Integer)

    Dim currentRow As Integer

    currentRow = 0

    If Not (Me.RcdFound67 = 0) Then

      Me.ScanLoadAorderjobs()

      Do While (Not (Me.RcdFound67 = 0) AndAlso (currentRow <> maxRows))

        currentRow += 1

        Me.LoadRowAorderjobs()

        ' A fresh row is created before the next read; otherwise ScanLoadAorderjobs would
        ' overwrite the row just added to the table.
        Me.CreateNewRowAorderjobs()
        Me.ScanNextAorderjobs()

      Loop

    End If

    ' When the reader runs out, RcdFound67 is 0 after the loop; it is set back to 1 if any row was
    ' added, so callers can tell found from not found.
    If currentRow > 0 Then
      Me.RcdFound67 = 1
    End If
    ScanEndAorderjobs()

    ' Sets the last row in the dataset as the currently loaded on.
    If Me.aOrderJobsSet.aOrderJobs.Count > 0 Then
      ' Points rowaOrderJobs at the last table row instead of the detached row left over from the
      ' final read attempt.
      Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs(Me.aOrderJobsSet.aOrderJobs.Count - 1)
    End If

  End Sub


  ''' <summary>
  ''' Works like LoadChildAorderjobs but creates no row of its own, because the caller has already
  ''' put the key on rowaOrderJobs.
  ''' </summary>
  Private Sub LoadByOrderJobsID(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' Disables Constraints on aOrderJobsSet to improve performance on loading.
    Dim saveEnforce As Boolean = Me.aOrderJobsSet.EnforceConstraints

    Me.aOrderJobsSet.aOrderJobs.BeginLoadData()

    Me.ScanByOrderJobsID(startRow, maxRows)

    Me.aOrderJobsSet.aOrderJobs.EndLoadData()

    ' Restores Constraints value.
    Me.aOrderJobsSet.EnforceConstraints = saveEnforce

    ' Sets the last row in the dataset as the currently loaded on.
    If Me.aOrderJobsSet.aOrderJobs.Count > 0 Then
      Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs(Me.aOrderJobsSet.aOrderJobs.Count - 1)
    End If

  End Sub

  Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' Disables Constraints on aOrderJobsSet to improve performance on loading.
    Dim saveEnforce As Boolean = Me.aOrderJobsSet.EnforceConstraints

    Me.aOrderJobsSet.aOrderJobs.BeginLoadData()

    Me.ScanByJobID(startRow, maxRows)

    Me.aOrderJobsSet.aOrderJobs.EndLoadData()

    ' Restores Constraints value.
    Me.aOrderJobsSet.EnforceConstraints = saveEnforce

    ' Sets the last row in the dataset as the currently loaded on.
    If Me.aOrderJobsSet.aOrderJobs.Count > 0 Then
      Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs(Me.aOrderJobsSet.aOrderJobs.Count - 1)
    End If

  End Sub

  Private Sub LoadByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' Disables Constraints on aOrderJobsSet to improve performance on loading.
    Dim saveEnforce As Boolean = Me.aOrderJobsSet.EnforceConstraints

    Me.aOrderJobsSet.aOrderJobs.BeginLoadData()

    Me.ScanByOrderID(startRow, maxRows)

    Me.aOrderJobsSet.aOrderJobs.EndLoadData()

    ' Restores Constraints value.
    Me.aOrderJobsSet.EnforceConstraints = saveEnforce

    ' Sets the last row in the dataset as the currently loaded on.
    If Me.aOrderJobsSet.aOrderJobs.Count > 0 Then
      Me.rowaOrderJobs = Me.aOrderJobsSet.aOrderJobs(Me.aOrderJobsSet.aOrderJobs.Count - 1)
    End If

  End Sub

  Private Sub AddRowAorderjobs()


    Me.aOrderJobsSet.aOrderJobs.AddaOrderJobsRow(Me.rowaOrderJobs)

  End Sub

#End Region

#Region " Events "

  Private Sub OnaOrderJobsUpdated(ByVal e As aOrderJobsEventArgs)
    RaiseEvent aOrderJobsUpdated(Me, e)
  End Sub

  Private Sub OnaOrderJobsUpdating(ByVal e As aOrderJobsEventArgs)
    RaiseEvent aOrderJobsUpdating(Me, e)
  End Sub

  ''' <summary>
  ''' Event data shared by both events, holding the row being written and the statement type. Row
  ''' can be set, but the adapter keeps writing from rowaOrderJobs and does not read the value back.
  ''' </summary>
  Public Class aOrderJobsEventArgs
    Inherits EventArgs

    Private m_statementType As StatementType
    Private m_dataRow As aOrderJobsDataSet.aOrderJobsRow

    Public Sub New(ByVal row As aOrderJobsDataSet.aOrderJobsRow, ByVal statementType As StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    Public Property Row() As aOrderJobsDataSet.aOrderJobsRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As aOrderJobsDataSet.aOrderJobsRow)
        m_dataRow = Value
      End Set
    End Property

  End Class

#End Region

#Region " Cleanup "

  ''' <summary>
  ''' Disposes the DataStore built by InitializeMembers; every public operation calls this on exit,
  ''' so no store is held between calls.
  ''' </summary>
  Protected Sub Cleanup()
    Me.dsDefault.Dispose()
  End Sub

#End Region

#Region " Exceptions "

  ''' <summary>
  ''' Exception types raised by this adapter; each is serializable and has the usual four
  ''' constructors, the protected one serving deserialization.
  ''' </summary>
  <Serializable()> Public Class aOrderJobsNotFoundException : Inherits Deklarit.DataNotFoundException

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
  <Serializable()> Public Class aOrdersForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException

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
  <Serializable()> Public Class aJobsForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException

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
  <Serializable()> Public Class ForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException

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
  <Serializable()> Public Class aOrderJobsDataLockedException : Inherits Deklarit.DataLockedException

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
  <Serializable()> Public Class aOrderJobsDataChangedException : Inherits Deklarit.DataChangedException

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

End Class
