' Loads rows of the aChargeType table into a typed aChargeTypeDataSet and writes changed rows
' back, through a Deklarit DataStore over SQL Server. Each public entry point first calls
' InitializeMembers, which resets the working fields, picks up a transaction and opens a new
' DataStore, and ends with Cleanup, which disposes that store. Reads build a SELECT in a Scan
' method, copy each reader row into the shared rowaChargeType field, and LoadDataAchargetype adds
' those rows to the table. Update walks every changed row inside one transaction: it captures
' original values, re-reads the database row under UPDLOCK to detect conflicts, raises
' aChargeTypeUpdating, runs INSERT, UPDATE or DELETE, then raises aChargeTypeUpdated. All working
' state lives in instance fields, so calls on one instance must not overlap.
Imports System.Data.Common
Imports System.Globalization
Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data


''' <summary>
''' Represents a AChargeType table data adapter of the database
''' This class implements the IDataAdapter interface
''' </summary>
Public Class aChargeTypeDataAdapter
  Implements IDataAdapter, IaChargeTypeDataAdapter

  ''' <summary>
  ''' Dataset being filled or saved. InitializeMembers replaces it with a new empty one, and each
  ''' entry point then points it at the caller's dataset.
  ''' </summary>
  Private aChargeTypeSet As aChargeTypeDataSet
  ''' <summary>
  ''' Transaction handed to GetReadWriteConnection. Set through the Transaction property or taken
  ''' from the thread data slot by Initialize.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
  ''' on the next call. False when a caller set Transaction explicitly, which pins that transaction.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean
  ''' <summary>
  ''' Current row shared by the helper methods: scans write reader values into it, and Update points
  ''' it at each dataset row in turn.
  ''' </summary>
  Private rowaChargeType As aChargeTypeDataSet.aChargeTypeRow
  ''' <summary>
  ''' Created once by GetFillParameters; when element 0 has a Value, Fill(dataSet) loads only the
  ''' row with that ID instead of the whole table.
  ''' </summary>
  Private fillDataParameters() As DbParameter
  ''' <summary>
  ''' Column list for the scan queries, aliased TM1. ScanLoadAchargetype reads these columns by
  ''' ordinal 0 to 6, so their order must not change.
  ''' </summary>
  Private ReadOnly m_SelectString37 As String = "TM1.[ChargeTypeID], TM1.[ChargeTypeDescription], TM1.[ChargeTypeRate], TM1.[ChargeTypeHyRate], TM1.[ChargeTypeGroup], TM1.[ChargeTypeOrder], TM1.[ChargeTypeCategory]"
  ''' <summary>
  ''' 1 when the last scan or key read produced a row, 0 otherwise; FillByChargeTypeID returns False
  ''' when it is 0.
  ''' </summary>
  Private RcdFound37 As Short
  Private IsModified As Short
  Private recordCount As Integer
  ''' <summary>
  ''' SQL text built by ScanByChargeTypeID and ScanStartAchargetype.
  ''' </summary>
  Private scmdbuf As String
  Private m_WhereString As String
  ''' <summary>
  ''' Set by ReadRowAchargetype when the current row is in the Deleted state; Update uses it to
  ''' choose Delete.
  ''' </summary>
  Private _Gxremove As Boolean
  ''' <summary>
  ''' Set by CheckOptimisticConcurrencyAchargetype when any compared column differs from the
  ''' database or the row is gone.
  ''' </summary>
  Private _Condition As Boolean
  ''' <summary>
  ''' Created by InitializeMembers on every entry point and disposed by Cleanup, so it never
  ''' outlives one public call.
  ''' </summary>
  Private dsDefault As DataStore
  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager
  Private connDefault As ReadWriteConnection
  ''' <summary>
  ''' Command and reader used only by GetInternalRecordCount.
  ''' </summary>
  Private cmaChargeTypeSelect1 As ReadWriteCommand
  Private aChargeTypeSelect1 As IDataReader
  ''' <summary>
  ''' Command and reader shared by ScanStart, ScanNext, ScanLoad and ScanEnd; a scan must be closed
  ''' by ScanEndAchargetype before another starts.
  ''' </summary>
  Private cmaChargeTypeSelect4 As ReadWriteCommand
  Private aChargeTypeSelect4 As IDataReader
  ''' <summary>
  ''' Statement kind for the current row; passed to the event handlers in aChargeTypeEventArgs.
  ''' </summary>
  Private Gx_mode As StatementType
  Private sMode37 As StatementType
  ''' <summary>
  ''' Values of the current row as last loaded, captured by ReadRowAchargetype and compared with the
  ''' database by CheckOptimisticConcurrencyAchargetype. Initialize sets each to a fresh Object.
  ''' </summary>
  Private m__ChargeTypeDescriptionOriginal As Object
  Private m__ChargeTypeRateOriginal As Object
  Private m__ChargeTypeHyRateOriginal As Object
  Private m__ChargeTypeGroupOriginal As Object
  Private m__ChargeTypeOrderOriginal As Object
  Private m__ChargeTypeCategoryOriginal As Object

  ''' <summary>
  ''' Called first by every public method that touches the database, so no row, flag or reader from
  ''' an earlier call is carried over.
  ''' </summary>
  Private Sub InitializeMembers()
    aChargeTypeSet = New aChargeTypeDataSet
    Initialize()
    dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  End Sub

  ''' <summary>
  ''' Setting this clears m_TransactionFromSlot, which stops Initialize from replacing the value
  ''' with the thread-slot transaction; setting Nothing lets the slot be used again.
  ''' </summary>
  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal value As IDbTransaction)
      daCurrentTransaction = Value
      m_TransactionFromSlot = False
    End Set
  End Property

  ''' <summary>
  ''' Always reports Passthrough; assigned values are discarded.
  ''' </summary>
  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As System.Data.MissingMappingAction)
      ' do nothing
    End Set
  End Property

  ''' <summary>
  ''' Always reports Ignore; assigned values are discarded.
  ''' </summary>
  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As System.Data.MissingSchemaAction)
      ' do nothing
    End Set
  End Property

  ''' <summary>
  ''' Returns a new empty collection on each read, so mappings added to it are not kept and are
  ''' never used by Fill.
  ''' </summary>
  Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
    Get
      Dim tableMapping As New System.Data.Common.DataTableMappingCollection()
      Return tableMapping
    End Get
  End Property

  ''' <summary>
  ''' Returns the tables the dataset already has and changes nothing; schemaType is not used. For a
  ''' dataset with no tables the bound is -1, giving an empty array.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
    Dim datatableArray(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(datatableArray, 0)
    Return datatableArray
  End Function
  
  ''' <summary>
  ''' Fills a DataSet
  ''' </summary>
  ''' <param name="dataRecord">The record to fill a dataset with</param>
  ''' <param name="dataSet">The dataSet to be filled</param>
  Public Overridable Overloads Function Fill(ByVal dataSet As aChargeTypeDataSet, ByVal dataRecord As IDataRecord) As Integer
    ' Reads the key from the record and delegates to the key overload, so a missing row raises
    ' aChargeTypeNotFoundException.
    Return Fill(dataSet, CLng(dataRecord("ChargeTypeID")))
  End Function

  ''' <summary>
  ''' Fills a DataSet by primary key
  ''' </summary>
  ''' <param name="dataRecord">The record to fill a dataset with</param>
  ''' <param name="dataSet">The dataSet to be filled</param>
  Public Overridable Overloads Function Fill(ByVal dataSet As aChargeTypeDataSet, ByVal dataRecord As DataRow) As Integer
    ' Same as the IDataRecord overload, taking the key from the DataRow's current value.
    Return Fill(dataSet, CLng(dataRecord("ChargeTypeID")))
  End Function

  ''' <summary>
  ''' Fills a DataSet by primary key
  ''' </summary>
  ''' <param name="dataSet">The dataSet to be filled</param>
  ''' <param name="chargeTypeID">Primary key</param>
  Public Overridable Overloads Function Fill(ByVal dataSet As aChargeTypeDataSet, ByVal chargeTypeID As Long) As Integer Implements IaChargeTypeDataAdapter.Fill
    ' FillByChargeTypeID returns False when no row matched; the result is then an exception rather
    ' than a count, and success always returns 0.
    If (Not FillByChargeTypeID(dataSet, chargeTypeID)) Then
      Throw New aChargeTypeNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aChargeType")))
    End If
    Return 0
  End Function

  ''' <summary>
  ''' Fills a dataset or updates it if it already has data.
  ''' </summary>
  ''' <param name="dataSet">The dataSet to be filled or updated</param>
  Public Overridable Overloads Function Fill(ByVal dataSet As aChargeTypeDataSet) As Integer Implements IaChargeTypeDataAdapter.Fill
    ' Once GetFillParameters has been called and the first parameter's Value set, Fill(dataSet)
    ' loads only that ID. The Value must be something that parses as a Long.
    If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
      ' The value goes through ToString and Long.Parse, so an Int64, a numeric string or any value
      ' whose text parses as a Long is accepted.
      Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
    Else
      ' No key set: loads every row, since startRow 0 and maxRows -1 produce an unlimited SELECT.
      Try
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aChargeTypeSet = dataSet
        LoadChildAchargetype(0, -1)
        ' Marks the loaded rows Unchanged so a later Update does not write them back.
        dataSet.AcceptChanges()
      Finally
        ' Disposes the DataStore even when loading throws.
        Cleanup()
      End Try
    End If
    Return 0
  End Function

  ''' <summary>
  ''' Fills a dataset or update instead if it already has data.
  ''' </summary>
  ''' <param name="dataSet">The dataSet to be filled</param>
  ''' <param name="chargeTypeID">Primary key</param>
  Public Overridable Overloads Function FillByChargeTypeID(ByVal dataSet As aChargeTypeDataSet, ByVal chargeTypeID As Long) As Boolean Implements IaChargeTypeDataAdapter.FillByChargeTypeID
    ' Builds a detached row that carries only the key, because ScanByChargeTypeID reads its
    ' @ChargeTypeID parameter from rowaChargeType; the scan then fills this same row and adds it
    ' to the table.
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aChargeTypeSet = dataSet
    rowaChargeType = aChargeTypeSet.aChargeType.NewaChargeTypeRow()
    rowaChargeType.ChargeTypeID = chargeTypeID
    Try
      LoadByChargeTypeID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    ' RcdFound37 still holds the scan's result after Cleanup, because Cleanup only disposes the
    ' DataStore.
    If RcdFound37 = 0 Then
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' Fills a dataset
  ''' </summary>
  ''' <param name="dataSet">The dataSet to be filled or updated</param>
  Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaChargeTypeDataAdapter.Fill
    ' A typed dataset is filled directly; any other DataSet gets a temporary typed dataset merged
    ' into it, which adds or updates its aChargeType table.
    aChargeTypeSet = TryCast(dataSet, aChargeTypeDataSet)
    If Not aChargeTypeSet Is Nothing Then
      Return Fill(aChargeTypeSet)
    Else
      aChargeTypeSet = New aChargeTypeDataSet()
      Fill(aChargeTypeSet)
      dataSet.Merge(aChargeTypeSet)
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Fills a dataset
  ''' </summary>
  ''' <param name="dataSet">The dataSet to be filled or updated</param>
  ''' <param name="startRow">Start row</param>
  ''' <param name="maxRows">Max rows to retrieve</param>
  Public Overridable Overloads Function FillPage(ByVal dataSet As aChargeTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaChargeTypeDataAdapter.FillPage
    ' startRow counts rows from zero and maxRows below zero means no limit; for example startRow
    ' 10 with maxRows 5 loads rows 11 to 15 in ChargeTypeID order. Always returns 0, not the
    ' number loaded.
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aChargeTypeSet = dataSet
    Try
      LoadChildAchargetype(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Returns the number of records determined by the Fill method
  ''' </summary>
  ''' <returns></returns>
  Public Overridable Function GetRecordCount() As Integer Implements IaChargeTypeDataAdapter.GetRecordCount
    ' Counts every row in the table; fill parameters and paging do not affect the result.
    Try
      InitializeMembers()
      Return GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
  End Function

  ''' <summary>
  ''' Returns the number of records determined by the Fill method
  ''' </summary>
  ''' <returns></returns>
  Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaChargeTypeSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aChargeType] WITH (NOLOCK) ", False)
    ' Column 0 is read straight after FetchData with no Read call, the same way the scans read
    ' their first row.
    aChargeTypeSelect1 = cmaChargeTypeSelect1.FetchData()
    ' A NULL count gives 0.
    If (aChargeTypeSelect1.IsDBNull(0)) Then
      recordCount = 0
    Else
      recordCount = aChargeTypeSelect1.GetInt32(0)
    End If
    aChargeTypeSelect1.Close()
    Return recordCount
  End Function

  ''' <summary>
  ''' Returns the parameters used to fill the dataset with the Fill method
  ''' </summary>
  ''' <returns>Table field parameters</returns>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
    ' The array is created once and the same instance is returned afterwards, so a Value set on
    ' element 0 stays in effect for later Fill(dataSet) calls.
    If (fillDataParameters Is Nothing) Then
      Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim p_ChargeTypeID As DbParameter = dbFactory.CreateParameter()
      p_ChargeTypeID.ParameterName = "ChargeTypeID"
      p_ChargeTypeID.DbType = System.Data.DbType.Int64
      fillDataParameters = New DbParameter() { p_ChargeTypeID }
    End If
    Return fillDataParameters
  End Function

  ''' <summary>
  ''' Saves a DataSet (Update, Delete, Insert)
  ''' </summary>
  ''' <param name="dataSet">The DataSet)</param>
  Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaChargeTypeDataAdapter.Update
    InitializeMembers()
    ' CType throws when given a DataSet that is not an aChargeTypeDataSet; only Nothing reaches
    ' the ArgumentException branch.
    aChargeTypeSet = CType(dataSet,aChargeTypeDataSet)
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    If Not aChargeTypeSet Is Nothing Then
      Try
        ' All inserts, updates and deletes share one transaction, so one failing row rolls back
        ' every row written before it.
        connDefault.BeginTransaction()
        For Each rowaChargeType As aChargeTypeDataSet.aChargeTypeRow In aChargeTypeSet.aChargeType
          ' The loop variable shadows the field; copying it to Me.rowaChargeType is what lets the
          ' helper methods see the current row.
          Me.rowaChargeType = rowaChargeType
          ' Rows the helper does not report as changed are skipped, so unchanged rows cause no
          ' SQL.
          If Deklarit.Data.Helpers.IsRowChanged(Me.rowaChargeType) Then
            ' Must run before the branch: it sets Gx_mode and _Gxremove, captures the original
            ' values and, for deleted rows, swaps the current row for a clone.
            ReadRowAchargetype()
            ' Tests the loop variable's RowState, because for deleted rows Me.rowaChargeType is
            ' already the clone.
            If rowaChargeType.RowState = DataRowState.Added Then
              InsertAchargetype()
            ElseIf Me._Gxremove Then
              Delete()
            Else
              UpdateAchargetype()
            End If
          End If
        Next
        connDefault.Commit()

        ' Runs only after the commit, so a failure leaves row states untouched and the same
        ' dataset can be saved again; on success inserted rows keep their new IDs and deleted rows
        ' are removed.
        dataSet.AcceptChanges()
      Catch ex As Exception
        ' Rolls back everything written in this call before rethrowing to the caller.
        connDefault.Rollback()
        Throw ex
      Finally
        Cleanup()
      End Try
    Else
      Cleanup()
      ' Cleanup runs before the throw because this branch is outside the Try that would otherwise
      ' call it.
      Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If
    Return 0
  End Function

  Private Sub LoadRowAchargetype()
    AddRowAchargetype()
  End Sub

  ''' <summary>
  ''' Gathers what the concurrency check and the write need for the current row. Added rows have no
  ''' Original version, so their current values are used; Modified and Deleted rows use Original
  ''' values, that is the values as loaded.
  ''' </summary>
  Private Sub ReadRowAchargetype()
    Gx_mode = Mode.FromRowState(rowaChargeType.RowState)
    If rowaChargeType.RowState <> DataRowState.Added Then
      m__ChargeTypeDescriptionOriginal = rowaChargeType.Item("ChargeTypeDescription", DataRowVersion.Original)
      m__ChargeTypeRateOriginal = rowaChargeType.Item("ChargeTypeRate", DataRowVersion.Original)
      m__ChargeTypeHyRateOriginal = rowaChargeType.Item("ChargeTypeHyRate", DataRowVersion.Original)
      m__ChargeTypeGroupOriginal = rowaChargeType.Item("ChargeTypeGroup", DataRowVersion.Original)
      m__ChargeTypeOrderOriginal = rowaChargeType.Item("ChargeTypeOrder", DataRowVersion.Original)
      m__ChargeTypeCategoryOriginal = rowaChargeType.Item("ChargeTypeCategory", DataRowVersion.Original)
    Else
      m__ChargeTypeDescriptionOriginal = rowaChargeType.Item("ChargeTypeDescription")
      m__ChargeTypeRateOriginal = rowaChargeType.Item("ChargeTypeRate")
      m__ChargeTypeHyRateOriginal = rowaChargeType.Item("ChargeTypeHyRate")
      m__ChargeTypeGroupOriginal = rowaChargeType.Item("ChargeTypeGroup")
      m__ChargeTypeOrderOriginal = rowaChargeType.Item("ChargeTypeOrder")
      m__ChargeTypeCategoryOriginal = rowaChargeType.Item("ChargeTypeCategory")
    End If
    ' A Deleted row's current values can't be read, so the row is replaced with the clone
    ' DataSetUtil.CloneOriginalDataRow returns; later SetParameter calls read ChargeTypeID from
    ' it.
    _Gxremove = rowaChargeType.RowState = DataRowState.Deleted
    If Me._Gxremove Then
      rowaChargeType = CType(DataSetUtil.CloneOriginalDataRow(rowaChargeType), aChargeTypeDataSet.aChargeTypeRow)
    End If
  End Sub

  ''' <summary>
  ''' Reads one row by the key already set on rowaChargeType and overwrites that row's columns;
  ''' RcdFound37 reports whether the row was found.
  ''' </summary>
  Private Sub GetByPrimaryKey()
    Dim reader As IDataReader
    Dim cmd As ReadWriteCommand
    cmd = connDefault.GetCommand("SELECT [ChargeTypeID], [ChargeTypeDescription], [ChargeTypeRate], [ChargeTypeHyRate], [ChargeTypeGroup], [ChargeTypeOrder], [ChargeTypeCategory] FROM [aChargeType] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
    ' The parameter is added only when the command has none, so a command that comes back from
    ' GetCommand with its parameters already in place is not given a duplicate.
    If cmd.IDbCommand.Parameters.Count = 0 Then
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmd.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
    reader = cmd.FetchData()
    If cmd.HasMoreRows Then
      RcdFound37 = 1
      rowaChargeType.Item("ChargeTypeID") = dsDefault.Db.GetInt64(reader, 0)
      rowaChargeType.Item("ChargeTypeDescription") = dsDefault.Db.GetString(reader, 1)
      rowaChargeType.Item("ChargeTypeRate") = dsDefault.Db.GetDecimal(reader, 2)
      rowaChargeType.Item("ChargeTypeHyRate") = dsDefault.Db.GetDecimal(reader, 3)
      rowaChargeType.Item("ChargeTypeGroup") = dsDefault.Db.GetString(reader, 4)
      rowaChargeType.Item("ChargeTypeOrder") = dsDefault.Db.GetInt32(reader, 5)
      rowaChargeType.Item("ChargeTypeCategory") = dsDefault.Db.GetString(reader, 6)
      sMode37 = Gx_mode
      Gx_mode = StatementType.Select
      Gx_mode = sMode37
    Else
      RcdFound37 = 0
    End If
    reader.Close()
  End Sub

  ''' <summary>
  ''' Skipped for inserts. The row is re-read WITH (UPDLOCK) inside the open transaction, which
  ''' holds an update lock on it until commit or rollback, so it can't change between this check and
  ''' the write that follows.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyAchargetype()
    Dim reader As IDataReader
    If Gx_mode <> StatementType.Insert Then
      Dim cmd As ReadWriteCommand
      cmd = connDefault.GetCommand("SELECT [ChargeTypeID], [ChargeTypeDescription], [ChargeTypeRate], [ChargeTypeHyRate], [ChargeTypeGroup], [ChargeTypeOrder], [ChargeTypeCategory] FROM [aChargeType] WITH (UPDLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
      If cmd.IDbCommand.Parameters.Count = 0 Then
        cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
      End If
      cmd.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
      reader = cmd.FetchData()
      ' When the library reports the row as locked, the reader is closed and
      ' aChargeTypeDataLockedException is raised.
      If cmd.Locked Then
        reader.Close()
        Throw New aChargeTypeDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aChargeType")))
      End If
      _Condition = False
      ' Short-circuit OrElse stops before any column is read when no row came back. Example: a
      ' rate loaded as 12.50 and now 13.00 in the database makes Equals false and the save fails.
      ' ChargeTypeID is not compared because it is the lookup key.
      If (Not cmd.HasMoreRows) OrElse (Not StringUtil.ObjectStringEquals(m__ChargeTypeDescriptionOriginal, dsDefault.Db.GetString(reader, 1))) OrElse (Not m__ChargeTypeRateOriginal.Equals(dsDefault.Db.GetDecimal(reader, 2))) OrElse (Not m__ChargeTypeHyRateOriginal.Equals(dsDefault.Db.GetDecimal(reader, 3))) OrElse (Not StringUtil.ObjectStringEquals(m__ChargeTypeGroupOriginal, dsDefault.Db.GetString(reader, 4))) OrElse (Not m__ChargeTypeOrderOriginal.Equals(dsDefault.Db.GetInt32(reader, 5))) Then
        _Condition = True
      End If
      ' ChargeTypeCategory is checked last; AndAlso skips reading it once _Condition is True. Any
      ' mismatch closes the reader and raises aChargeTypeDataChangedException, which rolls back
      ' the whole Update.
      If (Not _Condition) AndAlso StringUtil.ObjectStringEquals(m__ChargeTypeCategoryOriginal, dsDefault.Db.GetString(reader, 6)) Then
      Else
        reader.Close()
        Throw New aChargeTypeDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aChargeType")))
      End If
      reader.Close()
    End If
  End Sub

  ''' <summary>
  ''' The Updating event is raised before the parameters are bound, so changes a handler makes to
  ''' the row's columns are what gets inserted.
  ''' </summary>
  Private Sub InsertAchargetype()
    CheckOptimisticConcurrencyAchargetype()
    AfterConfirmAchargetype()
    Dim reader As IDataReader
    Dim cmd As ReadWriteCommand
    ' ChargeTypeID is left out so the database assigns it; the batch's second statement returns
    ' the new identity through SCOPE_IDENTITY.
    cmd = connDefault.GetCommand("INSERT INTO [aChargeType] ([ChargeTypeDescription], [ChargeTypeRate], [ChargeTypeHyRate], [ChargeTypeGroup], [ChargeTypeOrder], [ChargeTypeCategory]) VALUES (@ChargeTypeDescription, @ChargeTypeRate, @ChargeTypeHyRate, @ChargeTypeGroup, @ChargeTypeOrder, @ChargeTypeCategory); SELECT SCOPE_IDENTITY()", False)
    If cmd.IDbCommand.Parameters.Count = 0 Then
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeDescription", DbType.AnsiString, 250))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeRate", DbType.Currency))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeHyRate", DbType.Currency))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeGroup", DbType.AnsiString, 250))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeOrder", DbType.Int32))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeCategory", DbType.AnsiString, 250))
    End If
    cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.Duplicate
    ' Parameter indexes 0 to 5 follow the order in which the parameters were added above.
    cmd.SetParameter(0, rowaChargeType.Item("ChargeTypeDescription"))
    cmd.SetParameter(1, rowaChargeType.Item("ChargeTypeRate"))
    cmd.SetParameter(2, rowaChargeType.Item("ChargeTypeHyRate"))
    cmd.SetParameter(3, rowaChargeType.Item("ChargeTypeGroup"))
    cmd.SetParameter(4, rowaChargeType.Item("ChargeTypeOrder"))
    cmd.SetParameter(5, rowaChargeType.Item("ChargeTypeCategory"))
    reader = cmd.FetchData()
    ' SCOPE_IDENTITY returns a numeric value, hence GetDecimal and the conversion to Long; storing
    ' it in the row means the dataset holds the real key after AcceptChanges.
    rowaChargeType.ChargeTypeID = CType(reader.GetDecimal(0), Long)
    reader.Close()
    OnaChargeTypeUpdated(New aChargeTypeEventArgs(rowaChargeType, StatementType.Insert))
    EndLevelAchargetype()
  End Sub

  ''' <summary>
  ''' Same order as an insert: conflict check, Updating event, then the write. Parameter 6 is the
  ''' key for the WHERE clause, so the Add order and the SetParameter indexes must stay aligned.
  ''' </summary>
  Private Sub UpdateAchargetype()
    CheckOptimisticConcurrencyAchargetype()
    AfterConfirmAchargetype()
    Dim cmd As Deklarit.Data.ReadWriteCommand
    cmd = connDefault.GetCommand("UPDATE [aChargeType] SET [ChargeTypeDescription]=@ChargeTypeDescription, [ChargeTypeRate]=@ChargeTypeRate, [ChargeTypeHyRate]=@ChargeTypeHyRate, [ChargeTypeGroup]=@ChargeTypeGroup, [ChargeTypeOrder]=@ChargeTypeOrder, [ChargeTypeCategory]=@ChargeTypeCategory  WHERE [ChargeTypeID] = @ChargeTypeID", False)
    If cmd.IDbCommand.Parameters.Count = 0 Then
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeDescription", DbType.AnsiString, 250))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeRate", DbType.Currency))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeHyRate", DbType.Currency))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeGroup", DbType.AnsiString, 250))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeOrder", DbType.Int32))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeCategory", DbType.AnsiString, 250))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmd.SetParameter(0, rowaChargeType.Item("ChargeTypeDescription"))
    cmd.SetParameter(1, rowaChargeType.Item("ChargeTypeRate"))
    cmd.SetParameter(2, rowaChargeType.Item("ChargeTypeHyRate"))
    cmd.SetParameter(3, rowaChargeType.Item("ChargeTypeGroup"))
    cmd.SetParameter(4, rowaChargeType.Item("ChargeTypeOrder"))
    cmd.SetParameter(5, rowaChargeType.Item("ChargeTypeCategory"))
    cmd.SetParameter(6, rowaChargeType.Item("ChargeTypeID"))
    ' The concurrency check earlier in this transaction has already confirmed the row exists with
    ' the expected values.
    cmd.ExecuteStmt()
    OnaChargeTypeUpdated(New aChargeTypeEventArgs(rowaChargeType, StatementType.Update))
    EndLevelAchargetype()
  End Sub

  Private Sub Delete()
    ' Set here because this path always deletes, whatever ReadRowAchargetype set.
    Gx_mode = StatementType.Delete
    CheckOptimisticConcurrencyAchargetype()
    AfterConfirmAchargetype()
    Dim cmd As ReadWriteCommand
    cmd = connDefault.GetCommand("DELETE FROM [aChargeType]  WHERE [ChargeTypeID] = @ChargeTypeID", False)
    If cmd.IDbCommand.Parameters.Count = 0 Then
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.NotFound
    cmd.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
    cmd.ExecuteStmt()
    ' When the delete breaks a foreign key, CheckDeleteErrorsAchargetype looks for the referencing
    ' table and throws an exception naming it; if none is found, execution continues.
    If cmd.ForeignKeyError Then
      CheckDeleteErrorsAchargetype()
    End If
    OnaChargeTypeUpdated(New aChargeTypeEventArgs(rowaChargeType, StatementType.Delete))
    ' Deletes the clone that ReadRowAchargetype put in place of the dataset's own Deleted row.
    rowaChargeType.Delete()
    sMode37 = Gx_mode
    Gx_mode = StatementType.Delete
    EndLevelAchargetype()
    Gx_mode = sMode37
  End Sub

  ''' <summary>
  ''' Checks six tables that can reference this ChargeTypeID, in a fixed order: aVariationsSummary,
  ''' aVariations, aWorkSummary, aWorkHours, aHydroSummary, aHydroHours. TOP 1 only tests for
  ''' existence. The first table with a match raises its own InvalidDeleteException subclass, so
  ''' later tables are not checked.
  ''' </summary>
  Private Sub CheckDeleteErrorsAchargetype()
    Dim reader As IDataReader
    Dim cmd As ReadWriteCommand
    cmd = connDefault.GetCommand("SELECT TOP 1 [VariationSummaryID] FROM [aVariationsSummary] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
    If cmd.IDbCommand.Parameters.Count = 0 Then
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmd.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
    reader = cmd.FetchData()
    If cmd.HasMoreRows Then
      reader.Close()
      Throw New aVariationsSummaryInvalidDeleteException((String.Format(resourceManager.GetString("del"), "aVariationsSummary")))
    End If
    reader.Close()
    Dim cmd1 As ReadWriteCommand
    cmd1 = connDefault.GetCommand("SELECT TOP 1 [VariationID] FROM [aVariations] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
    If cmd1.IDbCommand.Parameters.Count = 0 Then
      cmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmd1.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
    reader = cmd1.FetchData()
    If cmd1.HasMoreRows Then
      reader.Close()
      Throw New aVariationsInvalidDeleteException((String.Format(resourceManager.GetString("del"), "aVariations")))
    End If
    reader.Close()
    Dim cmd2 As ReadWriteCommand
    cmd2 = connDefault.GetCommand("SELECT TOP 1 [WorkSummaryID] FROM [aWorkSummary] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
    If cmd2.IDbCommand.Parameters.Count = 0 Then
      cmd2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmd2.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
    reader = cmd2.FetchData()
    If cmd2.HasMoreRows Then
      reader.Close()
      Throw New aWorkSummaryInvalidDeleteException((String.Format(resourceManager.GetString("del"), "aWorkSummary")))
    End If
    reader.Close()
    Dim cmd3 As ReadWriteCommand
    cmd3 = connDefault.GetCommand("SELECT TOP 1 [WorkHourID] FROM [aWorkHours] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
    If cmd3.IDbCommand.Parameters.Count = 0 Then
      cmd3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmd3.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
    reader = cmd3.FetchData()
    If cmd3.HasMoreRows Then
      reader.Close()
      Throw New aWorkHoursInvalidDeleteException((String.Format(resourceManager.GetString("del"), "aWorkHours")))
    End If
    reader.Close()
    Dim cmd4 As ReadWriteCommand
    cmd4 = connDefault.GetCommand("SELECT TOP 1 [HydroSummaryID] FROM [aHydroSummary] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
    If cmd4.IDbCommand.Parameters.Count = 0 Then
      cmd4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmd4.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
    reader = cmd4.FetchData()
    If cmd4.HasMoreRows Then
      reader.Close()
      Throw New aHydroSummaryInvalidDeleteException((String.Format(resourceManager.GetString("del"), "aHydroSummary")))
    End If
    reader.Close()
    Dim cmd5 As ReadWriteCommand
    cmd5 = connDefault.GetCommand("SELECT TOP 1 [HydroHourID] FROM [aHydroHours] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
    If cmd5.IDbCommand.Parameters.Count = 0 Then
      cmd5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmd5.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
    reader = cmd5.FetchData()
    If cmd5.HasMoreRows Then
      reader.Close()
      Throw New aHydroHoursInvalidDeleteException((String.Format(resourceManager.GetString("del"), "aHydroHours")))
    End If
    reader.Close()
  End Sub

  ''' <summary>
  ''' Resets IsModified after each insert, update or delete.
  ''' </summary>
  Private Sub EndLevelAchargetype()
    IsModified = 0
  End Sub

  ''' <summary>
  ''' Scans a particular group of records of this dataset in the database
  ''' </summary>
  ''' <param name="startRow">Start row</param>
  ''' <param name="maxRows">Max rows to retrieve</param>
  Private Sub ScanByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Three query forms. maxRows >= 0 with startRow 0 uses TOP; startRow above 0 uses a ROW_NUMBER
    ' window, so startRow 20 with maxRows 10 selects DK_PAGENUM 21 to 30; a negative maxRows gives
    ' no limit and ignores startRow.
    m_WhereString = " WHERE TM1.[ChargeTypeID] = @ChargeTypeID"
    If (maxRows >= 0) Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString37 + "  FROM [aChargeType] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ChargeTypeID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString37 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ChargeTypeID] ) AS DK_PAGENUM   FROM [aChargeType] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString37 + " FROM [aChargeType] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ChargeTypeID] "
    End If
    cmaChargeTypeSelect4 = connDefault.GetCommand(scmdbuf, False)
    If cmaChargeTypeSelect4.IDbCommand.Parameters.Count = 0 Then
      cmaChargeTypeSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    ' The key comes from rowaChargeType, so the caller must set ChargeTypeID on that row first, as
    ' FillByChargeTypeID does.
    cmaChargeTypeSelect4.SetParameter(0, rowaChargeType.Item("ChargeTypeID"))
    aChargeTypeSelect4 = cmaChargeTypeSelect4.FetchData()
    ' Reset before ScanLoadAchargetype, which sets it to 1 only when a first row exists;
    ' LoadDataAchargetype reads the rows only when it is 1.
    RcdFound37 = 0
    ScanLoadAchargetype()
    LoadDataAchargetype(maxRows)
  End Sub

  ''' <summary>
  ''' Scans the database and all matching records are returned in datareaders
  ''' </summary>
  ''' <param name="startRow">Start row</param>
  ''' <param name="maxRows">Max rows to retrieve</param>
  Private Sub ScanStartAchargetype(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Same paging rules as ScanByChargeTypeID, but with no WHERE clause and no parameters, so it
    ' covers the whole table.
    m_WhereString = ""
    If (maxRows >= 0) Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString37 + "  FROM [aChargeType] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ChargeTypeID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString37 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ChargeTypeID] ) AS DK_PAGENUM   FROM [aChargeType] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString37 + " FROM [aChargeType] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[ChargeTypeID] "
    End If
    cmaChargeTypeSelect4 = connDefault.GetCommand(scmdbuf, False)
    aChargeTypeSelect4 = cmaChargeTypeSelect4.FetchData()
    RcdFound37 = 0
    ScanLoadAchargetype()
    LoadDataAchargetype(maxRows)
  End Sub

  ''' <summary>
  ''' Read moves to the next row, and its result is stored in HasMoreRows because
  ''' ScanLoadAchargetype tests that flag, not the reader.
  ''' </summary>
  Private Sub ScanNextAchargetype()
    cmaChargeTypeSelect4.HasMoreRows = aChargeTypeSelect4.Read()
    RcdFound37 = 0
    ScanLoadAchargetype()
  End Sub

  ''' <summary>
  ''' Copies the reader's current row into rowaChargeType by column ordinal. With no row,
  ''' rowaChargeType is left untouched and RcdFound37 keeps the 0 its callers set.
  ''' </summary>
  Private Sub ScanLoadAchargetype()
    Gx_mode = StatementType.Select
    If cmaChargeTypeSelect4.HasMoreRows Then
      RcdFound37 = 1
      rowaChargeType.Item("ChargeTypeID") = dsDefault.Db.GetInt64(aChargeTypeSelect4, 0)
      rowaChargeType.Item("ChargeTypeDescription") = dsDefault.Db.GetString(aChargeTypeSelect4, 1)
      rowaChargeType.Item("ChargeTypeRate") = dsDefault.Db.GetDecimal(aChargeTypeSelect4, 2)
      rowaChargeType.Item("ChargeTypeHyRate") = dsDefault.Db.GetDecimal(aChargeTypeSelect4, 3)
      rowaChargeType.Item("ChargeTypeGroup") = dsDefault.Db.GetString(aChargeTypeSelect4, 4)
      rowaChargeType.Item("ChargeTypeOrder") = dsDefault.Db.GetInt32(aChargeTypeSelect4, 5)
      rowaChargeType.Item("ChargeTypeCategory") = dsDefault.Db.GetString(aChargeTypeSelect4, 6)
    End If
  End Sub

  ''' <summary>
  ''' Closes the datareader associated with this dataset
  ''' </summary>
  Private Sub ScanEndAchargetype()
    ' Must run once per scan; LoadDataAchargetype calls it on every path after the loop.
    aChargeTypeSelect4.Close()
  End Sub

  ''' <summary>
  ''' Raises aChargeTypeUpdating with the row and Gx_mode, before any SQL for that row runs.
  ''' </summary>
  Private Sub AfterConfirmAchargetype()
    OnaChargeTypeUpdating(New aChargeTypeEventArgs(rowaChargeType, Gx_mode))
  End Sub

  ''' <summary>
  ''' The new row is detached until AddRowAchargetype adds it to the table.
  ''' </summary>
  Private Sub CreateNewRowAchargetype()
    rowaChargeType = aChargeTypeSet.aChargeType.NewaChargeTypeRow()
  End Sub


  ''' <param name="startRow">Start row</param>
  ''' <param name="maxRows">Max rows to retrieve</param>
  Private Sub LoadChildAchargetype(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' The first row must exist before scanning, because ScanLoadAchargetype writes into
    ' rowaChargeType. BeginLoadData turns off notifications, index upkeep and constraint checks
    ' while rows are added; EnforceConstraints is read first and written back afterwards.
    CreateNewRowAchargetype()
    Dim enforceConstraints As Boolean = aChargeTypeSet.EnforceConstraints
    aChargeTypeSet.aChargeType.BeginLoadData()
    ScanStartAchargetype(startRow, maxRows)
    aChargeTypeSet.aChargeType.EndLoadData()
    aChargeTypeSet.EnforceConstraints = enforceConstraints
  End Sub

  ''' <summary>
  ''' Scans the database and returns a collection of fully populated rows
  ''' </summary>
  ''' <param name="maxRows">Max rows to retrieve</param>
  Private Sub LoadDataAchargetype(ByVal maxRows As Integer)
    ' Adds loaded rows to the table until the reader runs out or maxRows rows are added. With
    ' maxRows -1, i never equals it, so the limit never applies. Example: maxRows 2 over 5 rows
    ' stops after i reaches 2, and RcdFound37 is then forced back to 1 so callers see that rows
    ' were found.
    Dim i As Integer = 0
    If RcdFound37 <> 0 Then
      ' Copies the first row again; the reader has not moved since ScanStart or ScanBy loaded it.
      ScanLoadAchargetype()
      While (RcdFound37 <> 0) AndAlso (i <> maxRows)
        i += 1
        LoadRowAchargetype()
        ' Each added row is followed by a fresh detached row for the next reader row to fill, so
        ' rows already added are not overwritten.
        CreateNewRowAchargetype()
        ScanNextAchargetype()
      End While
    End If
    If i > 0 Then
      RcdFound37 = 1
    End If
    ScanEndAchargetype()
    ' The loop always ends having created one detached row that is never added, so the current row
    ' is reset to the last row in the table.
    If aChargeTypeSet.aChargeType.Count > 0 Then
      rowaChargeType = aChargeTypeSet.aChargeType.Item(aChargeTypeSet.aChargeType.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Performs the select statement using the primary key and retrieves the records into a dataset
  ''' </summary>
  ''' <param name="startRow">Start row</param>
  ''' <param name="maxRows">Max rows to retrieve</param>
  Private Sub LoadByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Unlike LoadChildAchargetype, no new row is created here: FillByChargeTypeID already built
    ' the keyed row the scan needs.
    Dim enforceConstraints As Boolean = aChargeTypeSet.EnforceConstraints
    aChargeTypeSet.aChargeType.BeginLoadData()
    ScanByChargeTypeID(startRow, maxRows)
    aChargeTypeSet.aChargeType.EndLoadData()
    aChargeTypeSet.EnforceConstraints = enforceConstraints
    If aChargeTypeSet.aChargeType.Count > 0 Then
      rowaChargeType = aChargeTypeSet.aChargeType.Item(aChargeTypeSet.aChargeType.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Adds a row to the dataset
  ''' </summary>
  Private Sub AddRowAchargetype()
    ' Adds the current row to the table; called once per row read by LoadDataAchargetype.
    aChargeTypeSet.aChargeType.AddaChargeTypeRow(rowaChargeType)
  End Sub

  ''' <summary>
  ''' Occurs just after an aChargeType record has been inserted/updated/deleted from the database
  ''' </summary>
  Public Event aChargeTypeUpdated As aChargeTypeUpdateEventHandler
  ''' <summary>
  ''' Raised after each insert, update or delete, with the row and statement kind;
  ''' aChargeTypeUpdatedEvent is the backing field VB creates for the event.
  ''' </summary>
  Private Sub OnaChargeTypeUpdated(ByVal e As aChargeTypeEventArgs)
    If Not aChargeTypeUpdatedEvent Is Nothing Then
      RaiseEvent aChargeTypeUpdated(Me, e)
    End If
  End Sub

  ''' <summary>
  ''' Occurs just before an aChargeType record is inserted/updated/deleted from the database
  ''' </summary>
  Public Event aChargeTypeUpdating As aChargeTypeUpdateEventHandler
  ''' <summary>
  ''' Raised before each insert, update or delete, so a handler can change the row or throw to abort
  ''' the whole Update.
  ''' </summary>
  Private Sub OnaChargeTypeUpdating(ByVal e As aChargeTypeEventArgs)
    If Not aChargeTypeUpdatingEvent Is Nothing Then
      RaiseEvent aChargeTypeUpdating(Me, e)
    End If
  End Sub

  ''' <summary>
  ''' Disposes the DataStore opened by InitializeMembers; each public method that opens one calls
  ''' this in a Finally block or before it throws.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub

  ''' <summary>
  ''' Each placeholder Object in the original-value fields equals only itself until
  ''' ReadRowAchargetype replaces it with real values.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())    
    RcdFound37 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False
    m__ChargeTypeDescriptionOriginal = New Object
    m__ChargeTypeRateOriginal = New Object
    m__ChargeTypeHyRateOriginal = New Object
    m__ChargeTypeGroupOriginal = New Object
    m__ChargeTypeOrderOriginal = New Object
    m__ChargeTypeCategoryOriginal = New Object
    _Condition = False
    IsModified = 0
    m_WhereString = ""
    ' When no transaction is set, or the last one came from the slot, the named thread data slot
    ' is read again, so each call uses the transaction current for this thread. The assignment
    ' goes through the property, which clears the flag, so it is set to True after it; an empty
    ' slot yields Nothing and is retried on the next call.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      m_TransactionFromSlot = True
    End If
  End Sub

  ''' <summary>
  ''' Signature shared by the aChargeTypeUpdating and aChargeTypeUpdated events.
  ''' </summary>
  Public Delegate Sub aChargeTypeUpdateEventHandler(ByVal sender As Object, ByVal e As aChargeTypeEventArgs)

  ''' <summary>
  ''' Carries the row being written and its statement kind to the event handlers. For deletes the
  ''' row is the clone of the original values.
  ''' </summary>
  Public Class aChargeTypeEventArgs
    Inherits EventArgs

    Private m_statementType As StatementType
    Private m_dataRow As aChargeTypeDataSet.aChargeTypeRow

    Public Sub New(ByVal row As aChargeTypeDataSet.aChargeTypeRow, ByVal statementType As StatementType)
      Me.m_dataRow = row
      Me.m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return Me.m_statementType
      End Get
    End Property

    Public Property Row() As aChargeTypeDataSet.aChargeTypeRow
      Get
        Return Me.m_dataRow
      End Get
      Set(ByVal value As aChargeTypeDataSet.aChargeTypeRow)
        Me.m_dataRow = value
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Thrown by Fill(dataSet, chargeTypeID) when no row has the given key. The protected constructor
  ''' supports serialization.
  ''' </summary>
  <Serializable()> _
  Public Class aChargeTypeNotFoundException
    Inherits DataNotFoundException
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
  ''' Thrown by CheckOptimisticConcurrencyAchargetype when the command reports the row as locked.
  ''' </summary>
  <Serializable()> _
  Public Class aChargeTypeDataLockedException
    Inherits DataLockedException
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
  ''' Thrown by CheckOptimisticConcurrencyAchargetype when the row is missing or any compared column
  ''' differs from the values originally loaded.
  ''' </summary>
  <Serializable()> _
  Public Class aChargeTypeDataChangedException
    Inherits DataChangedException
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
  ''' Thrown when an aVariationsSummary row still references the ChargeTypeID being deleted.
  ''' </summary>
  <Serializable()> _
  Public Class aVariationsSummaryInvalidDeleteException
    Inherits InvalidDeleteException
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
  ''' Thrown when an aVariations row still references the ChargeTypeID being deleted.
  ''' </summary>
  <Serializable()> _
  Public Class aVariationsInvalidDeleteException
    Inherits InvalidDeleteException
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
  ''' Thrown when an aWorkSummary row still references the ChargeTypeID being deleted.
  ''' </summary>
  <Serializable()> _
  Public Class aWorkSummaryInvalidDeleteException
    Inherits InvalidDeleteException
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
  ''' Thrown when an aWorkHours row still references the ChargeTypeID being deleted.
  ''' </summary>
  <Serializable()> _
  Public Class aWorkHoursInvalidDeleteException
    Inherits InvalidDeleteException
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
  ''' Thrown when an aHydroSummary row still references the ChargeTypeID being deleted.
  ''' </summary>
  <Serializable()> _
  Public Class aHydroSummaryInvalidDeleteException
    Inherits InvalidDeleteException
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
  ''' Thrown when an aHydroHours row still references the ChargeTypeID being deleted; this is the
  ''' last table CheckDeleteErrorsAchargetype checks.
  ''' </summary>
  <Serializable()> _
  Public Class aHydroHoursInvalidDeleteException
    Inherits InvalidDeleteException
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

End Class
