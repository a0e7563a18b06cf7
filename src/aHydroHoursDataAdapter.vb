' Loads rows of the aHydroHours SQL Server table into a typed aHydroHoursDataSet and writes the
' dataset's changes back, using the Deklarit DataStore and ReadWriteCommand classes. Each public
' operation runs in the same order: InitializeMembers builds a new DataStore and resets the shared
' fields, a read-write connection is taken for the current transaction, private Scan/Load or
' Insert/Update/Delete methods do the work, and Cleanup disposes the DataStore. Those private
' methods pass data through fields rather than arguments, above all rowaHydroHours, Gx_mode and
' RcdFound38. Update applies all changed rows in one database transaction, with an
' optimistic-concurrency check and Updating/Updated events around each statement.
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Globalization
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class aHydroHoursDataAdapter
  Implements IDataAdapter,
             IaHydroHoursDataAdapter

#Region "Class Member Declarations"

  ''' <summary>
  ''' Dataset being filled or saved. Fill methods point it at the caller's dataset after
  ''' InitializeMembers has replaced it with an empty one.
  ''' </summary>
  Private aHydroHoursSet As aHydroHoursDataSet

  ''' <summary>
  ''' Transaction passed to GetReadWriteConnection. It is either set by the caller through
  ''' Transaction or read from the thread's named data slot in Initialize.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction came from the thread slot. Initialize then reads the slot again
  ''' on every call, so a later slot value replaces it. A transaction set through the property stays
  ''' until it is replaced.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean

  ''' <summary>
  ''' Row that the private methods work on: a detached row carrying the search key during fills, the
  ''' row being saved during Update, and finally the last row loaded.
  ''' </summary>
  Private rowaHydroHours As aHydroHoursDataSet.aHydroHoursRow

  ''' <summary>
  ''' Built once by GetFillParameters. If its first element has a Value, Fill(aHydroHoursDataSet)
  ''' loads only that HydroHourID.
  ''' </summary>
  Private fillDataParameters() As Common.DbParameter

  ' Used when executing statement
  Private ReadOnly m_SelectString38 As String
  ''' <summary>
  ''' Statement kind of the current row. ReadRowAhydrohours sets it from the RowState, Delete forces
  ''' Delete, and ScanLoadAhydrohours sets Select. It decides whether the concurrency check runs and
  ''' is passed to the Updating event.
  ''' </summary>
  Private Gx_mode As System.Data.StatementType
  ''' <summary>
  ''' Holds Gx_mode while it is temporarily overwritten, so it can be restored.
  ''' </summary>
  Private sMode38 As System.Data.StatementType
  ''' <summary>
  ''' Column values as they were when the row was read, captured by ReadRowAhydrohours.
  ''' CheckOptimisticConcurrencyAhydrohours compares them with the values now in the database.
  ''' </summary>
  Private m__HydroHourDateOriginal, m__HydroHourTaskOriginal, m__HydroHourQuantityOriginal As Object, m__HydroNameOriginal, m__JobIDOriginal As Object, m__ChargeTypeIDOriginal As Object
  Private _Gxremove, _Condition As Boolean
  ''' <summary>
  ''' 1 when the last scan or key read positioned on a row, otherwise 0. FillByHydroHourID turns it
  ''' into its Boolean result.
  ''' </summary>
  Private RcdFound38 As Short
  Private IsModified As Short
  Private recordCount As Int32
  ''' <summary>
  ''' SQL text built by the Scan methods before it is handed to GetCommand.
  ''' </summary>
  Private scmdbuf As String
  Private m_WhereString As String

#End Region

#Region "Class Constructor"

  Public Sub New()
    MyBase.New()
    ' Column order here fixes the reader ordinals 0 to 6 that ScanLoadAhydrohours reads, so a
    ' column added or moved here must be matched there.
    m_SelectString38 = "TM1.[HydroHourID], TM1.[HydroHourDate], TM1.[HydroHourTask], TM1.[HydroHourQuantity], TM1.[HydroName], TM1.[JobID], TM1.[ChargeTypeID]"
  End Sub

#End Region

#Region "Class Method Definitions"


  ''' <summary>
  ''' Must run first in every public operation. It discards the previous dataset and DataStore and
  ''' resets the shared fields, so nothing carries over from an earlier call on the same instance.
  ''' </summary>
  Private Sub InitializeMembers()
    ' Create the dataset which will contain the data

    aHydroHoursSet = New aHydroHoursDataSet()

    ' Initialize various members including resource manager, 
    ' in charge of generating error messages, and error handling members.

    Initialize()

    ' Create a default dataStore

    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  End Sub

  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      ' Setting a transaction explicitly marks it as not coming from the thread slot, so
      ' Initialize keeps it rather than reading the slot again.
      daCurrentTransaction = Value
      m_TransactionFromSlot = False
    End Set
  End Property

  ''' <summary>
  ''' The getter always reports Passthrough and the setter ignores its value, so the adapter never
  ''' applies column mappings.
  ''' </summary>
  Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
    End Set
  End Property

  ''' <summary>
  ''' The getter is fixed to Ignore and assignments are discarded, so no schema is added to the
  ''' target dataset from this setting.
  ''' </summary>
  Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As MissingSchemaAction)
    End Set
  End Property

  ''' <summary>
  ''' Returns a new empty collection on every get, so mappings added to it are not kept between
  ''' calls.
  ''' </summary>
  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
      Dim dataTableMaps As New Common.DataTableMappingCollection()
      Return dataTableMaps
    End Get
  End Property

  ''' <summary>
  ''' Creates no schema. It returns a copy of the tables already in the dataset, whatever schemaType
  ''' is.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim tables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(tables, 0)
    Return tables
  End Function

  ''' <summary>
  ''' Reads the HydroHourID column of the record, converts it with CLng and loads that single row
  ''' through Fill(dataSet, hydroHourID).
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aHydroHoursDataSet, ByVal dataRecord As IDataRecord) As Integer
    Return Fill(dataSet, CLng(dataRecord("HydroHourID")))
  End Function

  ''' <summary>
  ''' Same as the IDataRecord overload, but reads the key from a DataRow.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aHydroHoursDataSet, ByVal dataRecord As DataRow) As Integer
    Return Fill(dataSet, CLng(dataRecord("HydroHourID")))
  End Function

  ''' <summary>
  ''' Loads one row by key and throws aHydroHoursNotFoundException when no row matches. It returns 0
  ''' whether or not a row was found, because the "not found" case is reported only by the
  ''' exception.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aHydroHoursDataSet, ByVal hydroHourID As Long) As Integer Implements IaHydroHoursDataAdapter.Fill
    If (Not FillByHydroHourID(dataSet, hydroHourID)) Then
      Throw New aHydroHoursNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aHydroHours")))
    End If
    Return 0
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aHydroHoursDataSet) As Integer Implements IaHydroHoursDataAdapter.Fill
    ' Without a fill parameter value, the Else branch loads the whole table ordered by
    ' HydroHourID. In that branch startRow 0 and maxRows -1 mean no paging limit.
    If (fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing) Then
      ' Once GetFillParameters has been called and its Value set, Fill loads only the record
      ' whose HydroHourID is in the first parameter's Value. That Value must hold a
      ' text-parsable Int64, or Int64.Parse throws.
      Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
    Else
      Try
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Assigning the caller's dataset after InitializeMembers is required, because
        ' InitializeMembers has just replaced the field with a new empty dataset.
        aHydroHoursSet = dataSet

        LoadChildAhydrohours(0, -1)
        ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not treat them as
        ' inserts.
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
    End If
    Return 0
  End Function

  ''' <summary>
  ''' Returns False when no row has this key, instead of throwing. The detached row built here
  ''' carries only the key, which ScanByHydroHourID reads as its parameter value. That row is never
  ''' added to the table.
  ''' </summary>
  Public Overridable Overloads Function FillByHydroHourID(ByVal dataSet As aHydroHoursDataSet, ByVal hydroHourID As Long) As Boolean Implements IaHydroHoursDataAdapter.FillByHydroHourID
    InitializeMembers()

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aHydroHoursSet = dataSet
    rowaHydroHours = aHydroHoursSet.aHydroHours.NewaHydroHoursRow()
    rowaHydroHours.HydroHourID = hydroHourID

    Try
      LoadByHydroHourID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try

    If (RcdFound38 = 0) Then
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' Loads every row with the given ChargeTypeID, ordered by HydroHourID, and always returns 0.
  ''' </summary>
  Public Overridable Overloads Function FillByChargeTypeID(ByVal dataSet As aHydroHoursDataSet, ByVal chargeTypeID As Long) As Integer Implements IaHydroHoursDataAdapter.FillByChargeTypeID
    InitializeMembers()

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aHydroHoursSet = dataSet
    rowaHydroHours = aHydroHoursSet.aHydroHours.NewaHydroHoursRow()
    rowaHydroHours.ChargeTypeID = chargeTypeID

    Try
      LoadByChargeTypeID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Paged form of FillByChargeTypeID. startRow is zero-based, and maxRows below 0 loads everything
  ''' from the start. For example, startRow 20 and maxRows 10 load rows 21 to 30 of the filtered,
  ''' ordered set.
  ''' </summary>
  Public Overridable Overloads Function FillPageByChargeTypeID(ByVal dataSet As aHydroHoursDataSet, ByVal chargeTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaHydroHoursDataAdapter.FillPageByChargeTypeID
    InitializeMembers()

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aHydroHoursSet = dataSet
    rowaHydroHours = aHydroHoursSet.aHydroHours.NewaHydroHoursRow()
    rowaHydroHours.ChargeTypeID = chargeTypeID

    Try
      LoadByChargeTypeID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Runs a COUNT(*) with its own DataStore. Cleanup runs even if the count throws.
  ''' </summary>
  Public Overridable Overloads Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer Implements IaHydroHoursDataAdapter.GetRecordCountByChargeTypeID
    Dim returnValue As Integer
    Try
      InitializeMembers()
      returnValue = GetInternalRecordCountByChargeTypeID(chargeTypeID)
    Finally
      Cleanup()
    End Try
    Return returnValue
  End Function

  Private Function GetInternalRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' NOLOCK reads without shared locks, so the count can include rows that other transactions
    ' have not yet committed.
    cmaHydroHoursSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aHydroHours] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
    ' Parameters are added only when the command comes back without any, so a command that already
    ' carries them is reused as is and only its value is set.
    If (cmaHydroHoursSelect1.IDbCommand.Parameters.Count = 0) Then
      cmaHydroHoursSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmaHydroHoursSelect1.SetParameter(0, chargeTypeID)

    aHydroHoursSelect1 = cmaHydroHoursSelect1.FetchData()
    ' A NULL count is treated as 0. GetInt32 then limits the count to the Int32 range.
    If (aHydroHoursSelect1.IsDBNull(0)) Then
      recordCount = 0
    Else
      recordCount = aHydroHoursSelect1.GetInt32(0)
    End If
    aHydroHoursSelect1.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Loads every row with the given JobID, ordered by HydroHourID, and always returns 0.
  ''' </summary>
  Public Overridable Overloads Function FillByJobID(ByVal dataSet As aHydroHoursDataSet, ByVal jobID As Long) As Integer Implements IaHydroHoursDataAdapter.FillByJobID
    InitializeMembers()

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aHydroHoursSet = dataSet
    rowaHydroHours = aHydroHoursSet.aHydroHours.NewaHydroHoursRow()
    rowaHydroHours.JobID = jobID

    Try
      LoadByJobID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Paged form of FillByJobID, with the same startRow and maxRows rules as FillPageByChargeTypeID.
  ''' </summary>
  Public Overridable Overloads Function FillPageByJobID(ByVal dataSet As aHydroHoursDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaHydroHoursDataAdapter.FillPageByJobID
    InitializeMembers()

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aHydroHoursSet = dataSet
    rowaHydroHours = aHydroHoursSet.aHydroHours.NewaHydroHoursRow()
    rowaHydroHours.JobID = jobID

    Try
      LoadByJobID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts rows for one JobID. Each call creates and disposes its own DataStore.
  ''' </summary>
  Public Overridable Overloads Function GetRecordCountByJobID(ByVal jobID As Long) As Integer Implements IaHydroHoursDataAdapter.GetRecordCountByJobID
    Dim returnValue As Integer
    Try
      InitializeMembers()
      returnValue = GetInternalRecordCountByJobID(jobID)
    Finally
      Cleanup()
    End Try
    Return returnValue
  End Function

  Private Function GetInternalRecordCountByJobID(ByVal jobID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaHydroHoursSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aHydroHours] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
    If (cmaHydroHoursSelect2.IDbCommand.Parameters.Count = 0) Then
      cmaHydroHoursSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
    End If
    cmaHydroHoursSelect2.SetParameter(0, jobID)

    aHydroHoursSelect2 = cmaHydroHoursSelect2.FetchData()
    If (aHydroHoursSelect2.IsDBNull(0)) Then
      recordCount = 0
    Else
      recordCount = aHydroHoursSelect2.GetInt32(0)
    End If
    aHydroHoursSelect2.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' IDataAdapter entry point. A typed dataset is filled directly. Any other DataSet gets a new
  ''' typed dataset filled and merged into it, so its rows arrive through Merge rather than being
  ''' loaded in place.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaHydroHoursDataAdapter.Fill
    aHydroHoursSet = TryCast(dataSet, aHydroHoursDataSet)
    If aHydroHoursSet IsNot Nothing Then
      Return Fill(aHydroHoursSet)
    Else
      aHydroHoursSet = New aHydroHoursDataSet()
      Fill(aHydroHoursSet)
      dataSet.Merge(aHydroHoursSet)
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Pages over the whole table ordered by HydroHourID. For example, startRow 0 and maxRows 50
  ''' issue SELECT TOP 50, while startRow 50 and maxRows 50 fetch ROW_NUMBER values 51 to 100.
  ''' </summary>
  Public Overridable Overloads Function FillPage(ByVal dataSet As aHydroHoursDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaHydroHoursDataAdapter.FillPage
    InitializeMembers()

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aHydroHoursSet = dataSet
    Try
      LoadChildAhydrohours(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Counts all rows of the table, with no filter.
  ''' </summary>
  Public Overridable Overloads Function GetRecordCount() As Integer Implements IaHydroHoursDataAdapter.GetRecordCount
    Dim returnValue As Integer
    Try
      InitializeMembers()
      returnValue = GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
    Return returnValue
  End Function

  Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaHydroHoursSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aHydroHours] WITH (NOLOCK) ", False)

    aHydroHoursSelect3 = cmaHydroHoursSelect3.FetchData()

    If (aHydroHoursSelect3.IsDBNull(0)) Then
      recordCount = 0
    Else
      recordCount = aHydroHoursSelect3.GetInt32(0)
    End If
    aHydroHoursSelect3.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Creates the single Int64 HydroHourID parameter once, through the SqlClient provider factory,
  ''' and returns the same array afterwards. A caller sets its Value to make the parameterless Fill
  ''' load one record.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
    If (fillDataParameters Is Nothing) Then
      Dim dbProviderFactory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

      Dim parameterHydroHourID As Common.DbParameter
      parameterHydroHourID = dbProviderFactory.CreateParameter()
      parameterHydroHourID.ParameterName = "HydroHourID"
      parameterHydroHourID.DbType = DbType.Int64
      fillDataParameters = New Common.DbParameter() {parameterHydroHourID}
    End If
    Return fillDataParameters
  End Function

  ''' <summary>
  ''' Saves every changed row of a typed dataset inside one transaction on connDefault. Any
  ''' exception, including one thrown by an event handler, rolls back all rows and is rethrown.
  ''' AcceptChanges runs only after a successful commit, so a failed save leaves the row states for
  ''' a retry. A dataset that is not an aHydroHoursDataSet is rejected with an ArgumentException.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaHydroHoursDataAdapter.Update
    InitializeMembers()

    aHydroHoursSet = TryCast(dataSet, aHydroHoursDataSet)

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    If (Not aHydroHoursSet Is Nothing) Then

      Try
        connDefault.BeginTransaction()

        For Each row As aHydroHoursDataSet.aHydroHoursRow In aHydroHoursSet.aHydroHours
          rowaHydroHours = row
          ' Rows that Helpers.IsRowChanged reports as unchanged are skipped and send no statement
          ' to the database.
          If Helpers.IsRowChanged(rowaHydroHours) Then
            ' ReadRowAhydrohours must run before the branch, because it sets Gx_mode and _Gxremove
            ' and captures the original values that the concurrency check compares.
            ReadRowAhydrohours()
            If (rowaHydroHours.RowState = DataRowState.Added) Then
              InsertAhydrohours()
            ElseIf (_Gxremove) Then
              Delete()
            Else
              UpdateAhydrohours()
            End If
          End If
        Next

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

  ''' <summary>
  ''' Adds the row that ScanLoadAhydrohours has just filled to the dataset table.
  ''' </summary>
  Private Sub LoadRowAhydrohours()
    AddRowAhydrohours()
  End Sub

  ''' <summary>
  ''' Prepares rowaHydroHours for a save. Added rows have no Original version in ADO.NET, so their
  ''' current values serve as the "originals". Deleted rows can be read only through their Original
  ''' version, so they are replaced by a clone of their original values that later code can read
  ''' directly.
  ''' </summary>
  Private Sub ReadRowAhydrohours()
    Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaHydroHours.RowState)
    If (rowaHydroHours.RowState <> DataRowState.Deleted) Then
      ' HydroHourDate goes through DateTimeUtil.ResetTimeObject for rows that will be written,
      ' before its value is captured or sent. Deleted rows are skipped because their current
      ' values cannot be read or set.
      rowaHydroHours("HydroHourDate") = DateTimeUtil.ResetTimeObject(rowaHydroHours("HydroHourDate"))
    End If
    If (rowaHydroHours.RowState <> DataRowState.Added) Then
      m__HydroHourDateOriginal = rowaHydroHours("HydroHourDate", DataRowVersion.Original)
      m__HydroHourTaskOriginal = rowaHydroHours("HydroHourTask", DataRowVersion.Original)
      m__HydroHourQuantityOriginal = rowaHydroHours("HydroHourQuantity", DataRowVersion.Original)
      m__HydroNameOriginal = rowaHydroHours("HydroName", DataRowVersion.Original)
      m__JobIDOriginal = rowaHydroHours("JobID", DataRowVersion.Original)
      m__ChargeTypeIDOriginal = rowaHydroHours("ChargeTypeID", DataRowVersion.Original)
    Else
      m__HydroHourDateOriginal = rowaHydroHours("HydroHourDate")
      m__HydroHourTaskOriginal = rowaHydroHours("HydroHourTask")
      m__HydroHourQuantityOriginal = rowaHydroHours("HydroHourQuantity")
      m__HydroNameOriginal = rowaHydroHours("HydroName")
      m__JobIDOriginal = rowaHydroHours("JobID")
      m__ChargeTypeIDOriginal = rowaHydroHours("ChargeTypeID")
    End If
    _Gxremove = (rowaHydroHours.RowState = DataRowState.Deleted)
    If (_Gxremove) Then
      rowaHydroHours = DirectCast(DataSetUtil.CloneOriginalDataRow(rowaHydroHours), aHydroHoursDataSet.aHydroHoursRow)
    End If
  End Sub

  ''' <summary>
  ''' Called after a statement reports a foreign-key error, to tell which parent is missing. It
  ''' throws aChargeTypeForeignKeyNotFoundException when no aChargeType row has this ChargeTypeID,
  ''' otherwise aJobsForeignKeyNotFoundException when no aJobs row has this JobID. When both parents
  ''' exist, it throws the general ForeignKeyNotFoundException, so it never returns normally.
  ''' </summary>
  Private Sub CheckIntegrityErrorsAhydrohours()
    Dim readers() As IDataReader
    ' Two slots: one reader for the aChargeType lookup and one for the aJobs lookup. Each reader
    ' is closed before the next query or before an exception is thrown.
    readers = New IDataReader(1) {}

    Dim cmaChargeType As ReadWriteCommand = connDefault.GetCommand("SELECT [ChargeTypeID] FROM [aChargeType] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
    If (cmaChargeType.IDbCommand.Parameters.Count = 0) Then
      cmaChargeType.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmaChargeType.SetParameter(0, rowaHydroHours("ChargeTypeID"))

    readers(0) = cmaChargeType.FetchData()
    If Not cmaChargeType.HasMoreRows Then
      readers(0).Close()
      Throw New aChargeTypeForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aChargeType")))
    End If

    readers(0).Close()

    Dim cmaJobs As ReadWriteCommand = connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
    If (cmaJobs.IDbCommand.Parameters.Count = 0) Then
      cmaJobs.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
    End If
    cmaJobs.SetParameter(0, rowaHydroHours("JobID"))

    readers(1) = cmaJobs.FetchData()
    If Not cmaJobs.HasMoreRows Then
      readers(1).Close()
      Throw New aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobs")))
    End If

    readers(1).Close()
    Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
  End Sub

  ''' <summary>
  ''' Reads one row by HydroHourID into rowaHydroHours and sets RcdFound38 to 1 or 0. Gx_mode is
  ''' saved and restored around the Select assignment, so it ends as it was.
  ''' </summary>
  Private Sub GetByPrimaryKey()
    Dim reader As IDataReader
    Dim cmaHydroHours As ReadWriteCommand = connDefault.GetCommand("SELECT [HydroHourID], [HydroHourDate], [HydroHourTask], [HydroHourQuantity], [HydroName], [JobID], [ChargeTypeID] FROM [aHydroHours] WITH (NOLOCK) WHERE [HydroHourID] = @HydroHourID ", False)
    If (cmaHydroHours.IDbCommand.Parameters.Count = 0) Then
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourID", DbType.Int64))
    End If
    cmaHydroHours.SetParameter(0, rowaHydroHours("HydroHourID"))
    reader = cmaHydroHours.FetchData()

    If cmaHydroHours.HasMoreRows Then
      RcdFound38 = 1
      rowaHydroHours("HydroHourID") = dsDefault.Db.GetInt64(reader, 0)
      rowaHydroHours("HydroHourDate") = dsDefault.Db.GetDateTime(reader, 1)
      rowaHydroHours("HydroHourTask") = dsDefault.Db.GetString(reader, 2)
      rowaHydroHours("HydroHourQuantity") = dsDefault.Db.GetDecimal(reader, 3)
      rowaHydroHours("HydroName") = dsDefault.Db.GetString(reader, 4)
      rowaHydroHours("JobID") = dsDefault.Db.GetInt64(reader, 5)
      rowaHydroHours("ChargeTypeID") = dsDefault.Db.GetInt64(reader, 6)
      sMode38 = Gx_mode
      Gx_mode = System.Data.StatementType.Select
      Gx_mode = sMode38
    Else
      RcdFound38 = 0
    End If
    reader.Close()
  End Sub

  ''' <summary>
  ''' Runs for Update and Delete, but not Insert. It re-reads the row with UPDLOCK, which holds an
  ''' update lock on it until the surrounding transaction ends. A locked row raises
  ''' aHydroHoursDataLockedException. A missing row, or any column that differs from the values
  ''' captured in ReadRowAhydrohours, raises aHydroHoursDataChangedException.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyAhydrohours()
    If (Gx_mode <> System.Data.StatementType.Insert) Then
      Dim reader As IDataReader

      Dim cmaHydroHours As ReadWriteCommand = connDefault.GetCommand("SELECT [HydroHourID], [HydroHourDate], [HydroHourTask], [HydroHourQuantity], [HydroName], [JobID], [ChargeTypeID] FROM [aHydroHours] WITH (UPDLOCK) WHERE [HydroHourID] = @HydroHourID ", False)
      If (cmaHydroHours.IDbCommand.Parameters.Count = 0) Then
        cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourID", DbType.Int64))
      End If
      cmaHydroHours.SetParameter(0, rowaHydroHours("HydroHourID"))
      reader = cmaHydroHours.FetchData()
      If cmaHydroHours.Locked Then
        reader.Close()
        Throw New aHydroHoursDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aHydroHours")))
      Else
        _Condition = False
        ' The missing-row test comes first, and OrElse short-circuits, so the reader's columns are
        ' read only when a row exists. Dates are compared through DateTimeUtil and strings through
        ' StringUtil. The decimal and Int64 values use Object.Equals against the boxed originals,
        ' so the boxed types must match as well as the values.
        If ((cmaHydroHours.HasMoreRows() = False) OrElse (DateTimeUtil.ObjectDateEquals(m__HydroHourDateOriginal, dsDefault.Db.GetDateTime(reader, 1)) = False)) OrElse (StringUtil.ObjectStringEquals(m__HydroHourTaskOriginal, dsDefault.Db.GetString(reader, 2)) = False) OrElse (m__HydroHourQuantityOriginal.Equals(dsDefault.Db.GetDecimal(reader, 3)) = False) OrElse (StringUtil.ObjectStringEquals(m__HydroNameOriginal, dsDefault.Db.GetString(reader, 4)) = False) OrElse (m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 5)) = False) Then
          _Condition = True
        End If
        ' ChargeTypeID is compared separately and combined with _Condition, which covers all the
        ' other columns.
        If (_Condition) OrElse (m__ChargeTypeIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 6)) = False) Then
          reader.Close()
          Throw New aHydroHoursDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aHydroHours")))
        End If
        reader.Close()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Order: concurrency check (a no-op when Gx_mode is Insert), then the Updating event, then the
  ''' INSERT, then the Updated event. Handlers of Updating can still change the row before its
  ''' values are sent.
  ''' </summary>
  Private Sub InsertAhydrohours()
    CheckOptimisticConcurrencyAhydrohours()
    AfterConfirmAhydrohours()
    Dim reader As IDataReader


    ' SCOPE_IDENTITY returns the identity value generated by this INSERT in the current scope, so
    ' the new HydroHourID is read in the same round trip.
    Dim cmaHydroHours As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aHydroHours] ([HydroHourDate], [HydroHourTask], [HydroHourQuantity], [HydroName], [JobID], [ChargeTypeID]) VALUES (@HydroHourDate, @HydroHourTask, @HydroHourQuantity, @HydroName, @JobID, @ChargeTypeID); SELECT SCOPE_IDENTITY()", False)
    If (cmaHydroHours.IDbCommand.Parameters.Count = 0) Then
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourDate", DbType.Date))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourTask", DbType.AnsiString, 250))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourQuantity", DbType.Decimal))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroName", DbType.AnsiString, 250))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    ' The ErrorMask flags allow foreign-key and duplicate-key failures to be reported through
    ' ForeignKeyError and DupKey, which the code below inspects.
    cmaHydroHours.ErrorMask = cmaHydroHours.ErrorMask Or ErrorMask.Forkey 'Forkey
    cmaHydroHours.ErrorMask = cmaHydroHours.ErrorMask Or ErrorMask.Duprec 'Duprec
    cmaHydroHours.SetParameterDateObject(0, rowaHydroHours("HydroHourDate"))
    cmaHydroHours.SetParameter(1, rowaHydroHours("HydroHourTask"))
    cmaHydroHours.SetParameter(2, rowaHydroHours("HydroHourQuantity"))
    cmaHydroHours.SetParameter(3, rowaHydroHours("HydroName"))
    cmaHydroHours.SetParameter(4, rowaHydroHours("JobID"))
    cmaHydroHours.SetParameter(5, rowaHydroHours("ChargeTypeID"))

    reader = cmaHydroHours.FetchData()
    If ((cmaHydroHours.ForeignKeyError OrElse cmaHydroHours.DupKey)) Then
    Else
      ' SCOPE_IDENTITY comes back as a decimal, so it is converted to Int64 and written back to
      ' the row. The dataset row then carries the database key when AcceptChanges runs. For
      ' example, a returned 57D becomes HydroHourID 57.
      rowaHydroHours.HydroHourID = System.Convert.ToInt64(reader.GetDecimal(0))
      reader.Close()
    End If

    ' A foreign-key failure is turned into a specific exception by
    ' CheckIntegrityErrorsAhydrohours, which always throws, so the Updated event is not raised.
    If (cmaHydroHours.ForeignKeyError) Then
      CheckIntegrityErrorsAhydrohours()
    End If
    If (cmaHydroHours.DupKey) Then Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aHydroHours")))

    OnaHydroHoursUpdated(New aHydroHoursEventArgs(rowaHydroHours, System.Data.StatementType.Insert))
    EndLevelAhydrohours()
  End Sub

  ''' <summary>
  ''' Writes every non-key column, matched by HydroHourID, after the concurrency check has locked
  ''' the row and confirmed that it still holds its original values.
  ''' </summary>
  Private Sub UpdateAhydrohours()
    CheckOptimisticConcurrencyAhydrohours()
    AfterConfirmAhydrohours()

    Dim cmaHydroHours As ReadWriteCommand = connDefault.GetCommand("UPDATE [aHydroHours] SET [HydroHourDate]=@HydroHourDate, [HydroHourTask]=@HydroHourTask, [HydroHourQuantity]=@HydroHourQuantity, [HydroName]=@HydroName, [JobID]=@JobID, [ChargeTypeID]=@ChargeTypeID  WHERE [HydroHourID] = @HydroHourID", False)
    If (cmaHydroHours.IDbCommand.Parameters.Count = 0) Then
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourDate", DbType.Date))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourTask", DbType.AnsiString, 250))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourQuantity", DbType.Decimal))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroName", DbType.AnsiString, 250))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourID", DbType.Int64))
    End If
    cmaHydroHours.ErrorMask = cmaHydroHours.ErrorMask Or ErrorMask.Forkey 'Forkey
    cmaHydroHours.SetParameterDateObject(0, rowaHydroHours("HydroHourDate"))
    cmaHydroHours.SetParameter(1, rowaHydroHours("HydroHourTask"))
    cmaHydroHours.SetParameter(2, rowaHydroHours("HydroHourQuantity"))
    cmaHydroHours.SetParameter(3, rowaHydroHours("HydroName"))
    cmaHydroHours.SetParameter(4, rowaHydroHours("JobID"))
    cmaHydroHours.SetParameter(5, rowaHydroHours("ChargeTypeID"))
    ' The key is the last parameter, index 6, matching @HydroHourID in the WHERE clause, after the
    ' six SET values.
    cmaHydroHours.SetParameter(6, rowaHydroHours("HydroHourID"))

    cmaHydroHours.ExecuteStmt()
    If (cmaHydroHours.ForeignKeyError) Then
      CheckIntegrityErrorsAhydrohours()
    End If

    OnaHydroHoursUpdated(New aHydroHoursEventArgs(rowaHydroHours, System.Data.StatementType.Update))
    EndLevelAhydrohours()
  End Sub

  ''' <summary>
  ''' Gx_mode is forced to Delete first so the concurrency check runs and the Updating event reports
  ''' a delete.
  ''' </summary>
  Private Sub Delete()
    Gx_mode = System.Data.StatementType.Delete
    CheckOptimisticConcurrencyAhydrohours()
    AfterConfirmAhydrohours()

    Dim cmaHydroHours As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aHydroHours]  WHERE [HydroHourID] = @HydroHourID", False)
    If (cmaHydroHours.IDbCommand.Parameters.Count = 0) Then
      cmaHydroHours.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourID", DbType.Int64))
    End If
    cmaHydroHours.ErrorMask = cmaHydroHours.ErrorMask Or ErrorMask.Forkey 'Forkey
    cmaHydroHours.SetParameter(0, rowaHydroHours("HydroHourID"))

    cmaHydroHours.ExecuteStmt()
    ' A foreign-key failure on delete becomes InvalidDeleteException. The row is then left as it
    ' is, and the surrounding Update rolls back.
    If (cmaHydroHours.ForeignKeyError) Then Throw New Deklarit.InvalidDeleteException()
    OnaHydroHoursUpdated(New aHydroHoursEventArgs(rowaHydroHours, System.Data.StatementType.Delete))
    ' Calls Delete on rowaHydroHours, which is the clone made in ReadRowAhydrohours when the
    ' dataset row was already marked deleted.
    rowaHydroHours.Delete()
    sMode38 = Gx_mode
    Gx_mode = System.Data.StatementType.Delete
    EndLevelAhydrohours()
    Gx_mode = sMode38
  End Sub

  Private Sub EndLevelAhydrohours()
    IsModified = 0
  End Sub

  ''' <summary>
  ''' Builds one of three SELECT forms. When maxRows is below 0, every matching row is read. When
  ''' startRow is 0, TOP maxRows is used. Otherwise ROW_NUMBER over HydroHourID is wrapped in an
  ''' outer query keeping numbers startRow+1 to startRow+maxRows. Only the integer paging values are
  ''' concatenated into the text; the key is passed as a parameter.
  ''' </summary>
  Private Sub ScanByHydroHourID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[HydroHourID] = @HydroHourID"
    If (maxRows >= 0) Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString38 + "  FROM [aHydroHours] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[HydroHourID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString38 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[HydroHourID] ) AS DK_PAGENUM   FROM [aHydroHours] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString38 + " FROM [aHydroHours] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[HydroHourID] "
    End If
    cmaHydroHoursSelect6 = connDefault.GetCommand(scmdbuf, False)
    If (cmaHydroHoursSelect6.IDbCommand.Parameters.Count = 0) Then
      cmaHydroHoursSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourID", DbType.Int64))
    End If
    cmaHydroHoursSelect6.SetParameter(0, rowaHydroHours("HydroHourID"))
    aHydroHoursSelect6 = cmaHydroHoursSelect6.FetchData()

    ' RcdFound38 is cleared, and ScanLoadAhydrohours sets it back to 1 if the reader has a first
    ' row.
    RcdFound38 = 0
    ScanLoadAhydrohours()
    LoadDataAhydrohours(maxRows)
  End Sub

  ''' <summary>
  ''' Same three query forms as ScanByHydroHourID, filtered on JobID, which is taken from the
  ''' detached row that FillByJobID or FillPageByJobID prepared.
  ''' </summary>
  Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[JobID] = @JobID"
    If (maxRows >= 0) Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString38 + "  FROM [aHydroHours] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[HydroHourID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString38 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[HydroHourID] ) AS DK_PAGENUM   FROM [aHydroHours] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString38 + " FROM [aHydroHours] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[HydroHourID] "
    End If
    cmaHydroHoursSelect6 = connDefault.GetCommand(scmdbuf, False)
    If (cmaHydroHoursSelect6.IDbCommand.Parameters.Count = 0) Then
      cmaHydroHoursSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
    End If
    cmaHydroHoursSelect6.SetParameter(0, rowaHydroHours("JobID"))
    aHydroHoursSelect6 = cmaHydroHoursSelect6.FetchData()

    RcdFound38 = 0
    ScanLoadAhydrohours()
    LoadDataAhydrohours(maxRows)
  End Sub

  ''' <summary>
  ''' Same three query forms, filtered on ChargeTypeID, which is taken from the detached row that
  ''' the ChargeTypeID fills prepared.
  ''' </summary>
  Private Sub ScanByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[ChargeTypeID] = @ChargeTypeID"
    If (maxRows >= 0) Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString38 + "  FROM [aHydroHours] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[HydroHourID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString38 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[HydroHourID] ) AS DK_PAGENUM   FROM [aHydroHours] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString38 + " FROM [aHydroHours] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[HydroHourID] "
    End If
    cmaHydroHoursSelect6 = connDefault.GetCommand(scmdbuf, False)
    If (cmaHydroHoursSelect6.IDbCommand.Parameters.Count = 0) Then
      cmaHydroHoursSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmaHydroHoursSelect6.SetParameter(0, rowaHydroHours("ChargeTypeID"))
    aHydroHoursSelect6 = cmaHydroHoursSelect6.FetchData()

    RcdFound38 = 0
    ScanLoadAhydrohours()
    LoadDataAhydrohours(maxRows)
  End Sub

  ''' <summary>
  ''' Unfiltered scan of the whole table. m_WhereString is empty, so the three query forms have no
  ''' WHERE clause and no parameter is added.
  ''' </summary>
  Private Sub ScanStartAhydrohours(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = ""
    If (maxRows >= 0) Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString38 + "  FROM [aHydroHours] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[HydroHourID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString38 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[HydroHourID] ) AS DK_PAGENUM   FROM [aHydroHours] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString38 + " FROM [aHydroHours] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[HydroHourID] "
    End If

    cmaHydroHoursSelect6 = connDefault.GetCommand(scmdbuf, False)
    aHydroHoursSelect6 = cmaHydroHoursSelect6.FetchData()

    RcdFound38 = 0
    ScanLoadAhydrohours()
    LoadDataAhydrohours(maxRows)
  End Sub

  ''' <summary>
  ''' Moves the shared reader forward and records the result in HasMoreRows, which
  ''' ScanLoadAhydrohours tests before copying columns.
  ''' </summary>
  Private Sub ScanNextAhydrohours()
    cmaHydroHoursSelect6.HasMoreRows = aHydroHoursSelect6.Read()
    RcdFound38 = 0
    ScanLoadAhydrohours()
  End Sub

  ''' <summary>
  ''' Copies the current reader row into rowaHydroHours by ordinal, following the column order of
  ''' m_SelectString38. When the reader is past the end, it leaves RcdFound38 at 0, which ends the
  ''' load loop.
  ''' </summary>
  Private Sub ScanLoadAhydrohours()
    Gx_mode = System.Data.StatementType.Select
    If cmaHydroHoursSelect6.HasMoreRows Then
      RcdFound38 = 1
      rowaHydroHours("HydroHourID") = dsDefault.Db.GetInt64(aHydroHoursSelect6, 0)
      rowaHydroHours("HydroHourDate") = dsDefault.Db.GetDateTime(aHydroHoursSelect6, 1)
      rowaHydroHours("HydroHourTask") = dsDefault.Db.GetString(aHydroHoursSelect6, 2)
      rowaHydroHours("HydroHourQuantity") = dsDefault.Db.GetDecimal(aHydroHoursSelect6, 3)
      rowaHydroHours("HydroName") = dsDefault.Db.GetString(aHydroHoursSelect6, 4)
      rowaHydroHours("JobID") = dsDefault.Db.GetInt64(aHydroHoursSelect6, 5)
      rowaHydroHours("ChargeTypeID") = dsDefault.Db.GetInt64(aHydroHoursSelect6, 6)
    End If
  End Sub

  Private Sub ScanEndAhydrohours()
    aHydroHoursSelect6.Close()
  End Sub

  ''' <summary>
  ''' Raises the Updating event just before a statement runs, with the row and the current Gx_mode.
  ''' </summary>
  Private Sub AfterConfirmAhydrohours()
    OnaHydroHoursUpdating(New aHydroHoursEventArgs(rowaHydroHours, Gx_mode))
  End Sub

  Private Sub CreateNewRowAhydrohours()
    rowaHydroHours = aHydroHoursSet.aHydroHours.NewaHydroHoursRow()
  End Sub

  ''' <summary>
  ''' Loads rows of the whole table into the current dataset. BeginLoadData suspends notifications,
  ''' index maintenance and constraints while rows are added. The saved EnforceConstraints value is
  ''' restored after EndLoadData.
  ''' </summary>
  Private Sub LoadChildAhydrohours(ByVal startRow As Integer, ByVal maxRows As Integer)
    CreateNewRowAhydrohours()

    Dim enforceConstraints As Boolean = aHydroHoursSet.EnforceConstraints
    aHydroHoursSet.aHydroHours.BeginLoadData()

    ScanStartAhydrohours(startRow, maxRows)

    aHydroHoursSet.aHydroHours.EndLoadData()
    aHydroHoursSet.EnforceConstraints = enforceConstraints
  End Sub

  ''' <summary>
  ''' Loop: add the filled row, create a new detached row, advance the reader, and copy the next
  ''' row. It stops when the reader is exhausted or fetchedRows reaches maxRows. A negative maxRows
  ''' is never equal to the count, so it reads everything. For example, maxRows 0 adds nothing, and
  ''' maxRows 2 over five rows adds two.
  ''' </summary>
  Private Sub LoadDataAhydrohours(ByVal maxRows As Integer)
    Dim fetchedRows As Integer = 0
    If RcdFound38 <> 0 Then
      ScanLoadAhydrohours()
      Do While RcdFound38 <> 0 AndAlso fetchedRows <> maxRows
        fetchedRows = fetchedRows + 1
        LoadRowAhydrohours()
        CreateNewRowAhydrohours()
        ScanNextAhydrohours()
      Loop
    End If
    ' After a load that added rows, RcdFound38 is forced to 1, even though the last read past the
    ' end left it at 0. FillByHydroHourID relies on this.
    If fetchedRows > 0 Then
      RcdFound38 = 1
    End If
    ScanEndAhydrohours()
    ' Leaves rowaHydroHours on the last row added to the table, rather than on the spare detached
    ' row the loop created.
    If aHydroHoursSet.aHydroHours.Count > 0 Then
      rowaHydroHours = aHydroHoursSet.aHydroHours(aHydroHoursSet.aHydroHours.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Wraps ScanByHydroHourID in BeginLoadData/EndLoadData and restores EnforceConstraints
  ''' afterwards. The key must already be in rowaHydroHours.
  ''' </summary>
  Private Sub LoadByHydroHourID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim enforceConstraints As Boolean = aHydroHoursSet.EnforceConstraints
    aHydroHoursSet.aHydroHours.BeginLoadData()
    ScanByHydroHourID(startRow, maxRows)
    aHydroHoursSet.aHydroHours.EndLoadData()
    aHydroHoursSet.EnforceConstraints = enforceConstraints
    If (aHydroHoursSet.aHydroHours.Count > 0) Then
      rowaHydroHours = aHydroHoursSet.aHydroHours(aHydroHoursSet.aHydroHours.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Same wrapper as LoadByHydroHourID, for the ChargeTypeID scan.
  ''' </summary>
  Private Sub LoadByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim enforceConstraints As Boolean = aHydroHoursSet.EnforceConstraints
    aHydroHoursSet.aHydroHours.BeginLoadData()
    ScanByChargeTypeID(startRow, maxRows)
    aHydroHoursSet.aHydroHours.EndLoadData()
    aHydroHoursSet.EnforceConstraints = enforceConstraints
    If (aHydroHoursSet.aHydroHours.Count > 0) Then
      rowaHydroHours = aHydroHoursSet.aHydroHours(aHydroHoursSet.aHydroHours.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Same wrapper as LoadByHydroHourID, for the JobID scan.
  ''' </summary>
  Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim enforceConstraints As Boolean = aHydroHoursSet.EnforceConstraints
    aHydroHoursSet.aHydroHours.BeginLoadData()
    ScanByJobID(startRow, maxRows)
    aHydroHoursSet.aHydroHours.EndLoadData()
    aHydroHoursSet.EnforceConstraints = enforceConstraints
    If (aHydroHoursSet.aHydroHours.Count > 0) Then
      rowaHydroHours = aHydroHoursSet.aHydroHours(aHydroHoursSet.aHydroHours.Count - 1)
    End If
  End Sub

  Private Sub AddRowAhydrohours()
    aHydroHoursSet.aHydroHours.AddaHydroHoursRow(rowaHydroHours)
  End Sub

#End Region

#Region "Update Events"

  ''' <summary>
  ''' Raised after each successful INSERT, UPDATE or DELETE, while the save transaction is still
  ''' open.
  ''' </summary>
  Public Event aHydroHoursUpdated As aHydroHoursUpdateEventHandler

  Private Sub OnaHydroHoursUpdated(ByVal e As aHydroHoursEventArgs)
    If (Not aHydroHoursUpdatedEvent Is Nothing) Then
      RaiseEvent aHydroHoursUpdated(Me, e)
    End If
  End Sub

  ''' <summary>
  ''' Raised before each statement. Handlers run inside the transaction, and an exception from one
  ''' aborts the whole Update with a rollback.
  ''' </summary>
  Public Event aHydroHoursUpdating As aHydroHoursUpdateEventHandler
  Private Sub OnaHydroHoursUpdating(ByVal e As aHydroHoursEventArgs)
    If (Not aHydroHoursUpdatingEvent Is Nothing) Then
      RaiseEvent aHydroHoursUpdating(Me, e)
    End If
  End Sub

  ''' <summary>
  ''' Carries the row being saved and the statement type to Updating and Updated handlers. For
  ''' deletes, the row is the clone that holds the original values.
  ''' </summary>
  Public Class aHydroHoursEventArgs
    Inherits System.EventArgs

    Private m_statementType As System.Data.StatementType
    Private m_dataRow As aHydroHoursDataSet.aHydroHoursRow

    Public Sub New(ByVal row As aHydroHoursDataSet.aHydroHoursRow, ByVal statementType As System.Data.StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As System.Data.StatementType
      Get
        Return m_statementType
      End Get
    End Property

    ''' <summary>
    ''' Settable, so a handler can replace the row object held by these event args.
    ''' </summary>
    Public Property Row() As aHydroHoursDataSet.aHydroHoursRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As aHydroHoursDataSet.aHydroHoursRow)
        m_dataRow = Value
      End Set
    End Property
  End Class

#End Region

#Region "Cleanup"

  ''' <summary>
  ''' Disposes the DataStore created by InitializeMembers. Each public method calls it once its work
  ''' is done, including when an exception occurs inside its Try.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub

#End Region

#Region "Exception Definitions"

  ''' <summary>
  ''' Thrown by Fill(dataSet, hydroHourID) when no row has the requested key.
  ''' </summary>
  <Serializable> _
  Public Class aHydroHoursNotFoundException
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
    ''' Serialization constructor, so the exception can be rebuilt from serialized data.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when the aChargeType row named by ChargeTypeID does not exist.
  ''' </summary>
  <Serializable> _
  Public Class aChargeTypeForeignKeyNotFoundException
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
  ''' Thrown when the aJobs row named by JobID does not exist.
  ''' </summary>
  <Serializable> _
  Public Class aJobsForeignKeyNotFoundException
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
  ''' Thrown by CheckIntegrityErrorsAhydrohours when a foreign-key error was reported but both
  ''' parent lookups found their row.
  ''' </summary>
  <Serializable> _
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

  ''' <summary>
  ''' Thrown when the UPDLOCK read reports that another transaction holds the row.
  ''' </summary>
  <Serializable> _
  Public Class aHydroHoursDataLockedException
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
  ''' Thrown when the row was deleted, or any of its columns changed, since the dataset read it.
  ''' </summary>
  <Serializable> _
  Public Class aHydroHoursDataChangedException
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

#Region "Data Initialization"

  ' Various member initialization, particularly the resource managers and
  ' Transaction setting

  Private Sub Initialize()
    'Resource managers

    resourceManager = Deklarit.Utils.ResourceManager.Instance
    ' Table names for error messages come from the "Tables" resource in this assembly, looked up
    ' by table name.
    resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())

    ' Exception handling initialization

    RcdFound38 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False

    ' Placeholder objects that ReadRowAhydrohours overwrites before any comparison uses them.
    m__HydroHourDateOriginal = New Object()
    m__HydroHourTaskOriginal = New Object()
    m__HydroHourQuantityOriginal = New Object()
    m__HydroNameOriginal = New Object()
    m__JobIDOriginal = New Object()
    m__ChargeTypeIDOriginal = New Object()
    _Condition = False
    IsModified = 0

    m_WhereString = ""
    ' When no transaction was set explicitly, or the last one came from the slot, the transaction
    ' is read again from the thread's named slot. The flag is set after the property assignment,
    ' because the setter clears it. A Nothing in the slot means the connection runs without an
    ' outer transaction.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
      Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      m_TransactionFromSlot = True
    End If
  End Sub

#End Region

#Region "Class Member Declarations"

  ''' <summary>
  ''' Signature shared by the aHydroHoursUpdating and aHydroHoursUpdated events.
  ''' </summary>
  Public Delegate Sub aHydroHoursUpdateEventHandler(ByVal sender As Object, ByVal e As aHydroHoursEventArgs)

  Private dsDefault As Deklarit.Data.DataStore

  Private resourceManager, resourceManagerTables As System.Resources.ResourceManager
  Private connDefault As Deklarit.Data.ReadWriteConnection
  Private cmaHydroHoursSelect1 As Deklarit.Data.ReadWriteCommand
  Private aHydroHoursSelect1 As System.Data.IDataReader
  Private cmaHydroHoursSelect2 As Deklarit.Data.ReadWriteCommand
  Private aHydroHoursSelect2 As System.Data.IDataReader
  Private cmaHydroHoursSelect3 As Deklarit.Data.ReadWriteCommand
  Private aHydroHoursSelect3 As System.Data.IDataReader
  ''' <summary>
  ''' The command and reader shared by the Scan methods. The reader is opened in a Scan start
  ''' method, advanced by ScanNextAhydrohours and closed by ScanEndAhydrohours.
  ''' </summary>
  Private cmaHydroHoursSelect6 As Deklarit.Data.ReadWriteCommand
  Private aHydroHoursSelect6 As System.Data.IDataReader

#End Region

End Class
