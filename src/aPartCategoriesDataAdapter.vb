' Loads rows of the aPartCategories SQL Server table into a typed aPartCategoriesDataSet and
' writes its changed rows back, implementing IDataAdapter. Each public operation first calls
' InitializeMembers to build a fresh DataStore, resources and field values. It then gets a
' connection bound to the current transaction, does its work, and calls Cleanup to dispose the
' store. Reads build a SELECT, optionally paged with TOP or ROW_NUMBER, copy each reader row into
' a reusable working row and add it to the table until rows run out or maxRows is reached. Update
' processes every changed row in one database transaction: insert, update or delete by row state,
' each after a concurrency check and an Updating event, and each followed by an Updated event. The
' working row, mode, found flag, readers and SQL buffer are instance fields shared by all of these
' steps, so operations on one instance must not overlap.
Imports System.Data.Common
Imports System.Data.SqlClient

Imports System.Reflection
Imports System.ComponentModel

Imports System.Resources

Public Class aPartCategoriesDataAdapter
  Implements IDataAdapter, IaPartCategoriesDataAdapter

  ''' <summary>
  ''' The set the current operation reads into or writes from. InitializeMembers replaces it with a
  ''' new empty set, so each public method assigns the caller's set only after that call.
  ''' </summary>
  Private aPartCategoriesSet As aPartCategoriesDataSet
  ''' <summary>
  ''' Passed to GetReadWriteConnection on every operation, so all commands of an operation run under
  ''' this transaction when one is present.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when Initialize took the transaction from the thread's named data slot rather than from a
  ''' caller. While it is true, each Initialize rereads the slot, so a newer slot value replaces the
  ''' old one.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean

  ''' <summary>
  ''' Reused by reads and writes. Scans copy reader values into it before it is added to the table,
  ''' and Update points it at each changed row in turn.
  ''' </summary>
  Private rowaPartCategories As aPartCategoriesDataSet.aPartCategoriesRow

  ''' <summary>
  ''' Created once by GetFillParameters. Fill(aPartCategoriesDataSet) checks the Value of its only
  ''' element to decide between a keyed load and a full load.
  ''' </summary>
  Private fillDataParameters() As DbParameter

  ''' <summary>
  ''' Column list shared by every scan query. Its order matters because ScanLoadApartcategories
  ''' reads the key at index 0 and the description at index 1.
  ''' </summary>
  Private ReadOnly m_SelectString32 As String = "TM1.[PartCategoryID], TM1.[PartCategoryDescription]"

#Region "Declarations"

  Public Event aPartCategoriesUpdated As aPartCategoriesUpdateEventHandler
  ''' <summary>
  ''' Raised after each insert, update or delete statement has run, with the row and the statement
  ''' type.
  ''' </summary>
  Private Sub OnaPartCategoriesUpdated(ByVal e As aPartCategoriesEventArgs)
    If Not aPartCategoriesUpdatedEvent Is Nothing Then
      RaiseEvent aPartCategoriesUpdated(Me, e)
    End If
  End Sub

  Public Event aPartCategoriesUpdating As aPartCategoriesUpdateEventHandler
  ''' <summary>
  ''' Raised through AfterConfirmApartcategories after the concurrency check passes and before the
  ''' write statement runs, so a handler that throws stops the write and rolls back the whole
  ''' Update.
  ''' </summary>
  Private Sub OnaPartCategoriesUpdating(ByVal e As aPartCategoriesEventArgs)
    If Not aPartCategoriesUpdatingEvent Is Nothing Then
      RaiseEvent aPartCategoriesUpdating(Me, e)
    End If
  End Sub

#Region "Transaction"

  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      ' Any assignment here marks the value as caller-supplied. Initialize still reads the slot
      ' when the value is Nothing, because it tests for Nothing before it tests the flag.
      daCurrentTransaction = Value
      m_TransactionFromSlot = False
    End Set
  End Property

#End Region

#End Region

  ''' <summary>
  ''' The getter always returns Passthrough and the setter ignores its value. MissingSchemaAction
  ''' below follows the same pattern.
  ''' </summary>
  Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
    End Set
  End Property

  Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As MissingSchemaAction)
    End Set
  End Property

  ''' <summary>
  ''' A new empty collection is returned on each call, so mappings added to it are not kept.
  ''' </summary>
  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
      Return New DataTableMappingCollection
    End Get
  End Property


  ''' <summary>
  ''' Reads no schema from the database and ignores schemaType. It only copies the set's existing
  ''' tables into an array; with zero tables the upper bound is -1, which gives an empty array.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim dataTables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(dataTables, 0)

    Return dataTables
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aPartCategoriesDataSet, ByVal dataRecord As IDataRecord) As Integer
    ' Reads the key from the record's PartCategoryID column as Int64 and delegates to the key
    ' overload, which throws when no row matches.
    Return Fill(dataSet, CType(dataRecord("PartCategoryID"), Int64))
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aPartCategoriesDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
    Return Fill(dataSet, CType(dataRecord("PartCategoryID"), Int64))
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aPartCategoriesDataSet, ByVal partCategoryID As Int64) As Integer Implements IaPartCategoriesDataAdapter.Fill
    ' Returns 0, not a row count. When nothing is found, it throws
    ' aPartCategoriesNotFoundException, whose message is formatted from the "inex" resource and
    ' the table's display name.
    If Not FillByPartCategoryID(dataSet, partCategoryID) Then
      Throw New aPartCategoriesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aPartCategories")))
    End If

    Return 0
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aPartCategoriesDataSet) As Integer Implements IaPartCategoriesDataAdapter.Fill

    If fillDataParameters Is Nothing = False AndAlso Not fillDataParameters(0).Value Is Nothing Then
      ' Once the parameter from GetFillParameters has a Value, Fill loads only the row whose key
      ' it holds. That Value must therefore be a whole number, which is converted through its
      ' string form.
      Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
    Else

      Try

        ' InitializeMembers must run before the connection is fetched because it creates
        ' dsDefault. It also resets aPartCategoriesSet, so the assignment below has to come after
        ' it.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        aPartCategoriesSet = dataSet

        ' startRow 0 with maxRows -1 selects the unpaged query. The load loop then runs until the
        ' reader is exhausted, because rowsLoaded never equals -1.
        LoadChildApartcategories(0, -1)


        ' Marks every loaded row as Unchanged, so a later Update skips rows that were only read.
        dataSet.AcceptChanges()

      Finally
        Cleanup()
      End Try
    End If

    Return 0
  End Function

  Public Overridable Overloads Function FillByPartCategoryID(ByVal dataSet As aPartCategoriesDataSet, ByVal partCategoryID As Int64) As Boolean Implements IaPartCategoriesDataAdapter.FillByPartCategoryID
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aPartCategoriesSet = dataSet
    ' A new, detached row carries the key to ScanByPartCategoryID, which passes it as the query
    ' parameter. The same row then receives the values read back.
    rowaPartCategories = aPartCategoriesSet.aPartCategories.NewaPartCategoriesRow
    rowaPartCategories.PartCategoryID = partCategoryID
    Try
      LoadByPartCategoryID(0, -1)
      dataSet.AcceptChanges()

    Finally
      Cleanup()
    End Try

    ' LoadDataApartcategories leaves RcdFound32 at 1 when at least one row was added, so this
    ' reports whether the key exists.
    If RcdFound32 = 0 Then
      Return False
    Else
      Return True
    End If
  End Function


  Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IaPartCategoriesDataAdapter.Fill, IDataAdapter.Fill
    ' When the argument is not the typed set, a new typed set is filled and merged into the
    ' caller's set. That gives the untyped set an aPartCategories table holding the rows.
    aPartCategoriesSet = TryCast(dataSet, aPartCategoriesDataSet)

    If Not (aPartCategoriesSet Is Nothing) Then
      Return Fill(aPartCategoriesSet)
    Else
      aPartCategoriesSet = New aPartCategoriesDataSet()
      Fill(aPartCategoriesSet)
      dataSet.Merge(aPartCategoriesSet)
      Return 0
    End If
  End Function

  ''' <summary>
  ''' Loads at most maxRows rows after skipping startRow rows in key order. A negative maxRows loads
  ''' every row, and maxRows 0 with startRow 0 issues TOP 0, which loads nothing.
  ''' </summary>
  Public Overridable Overloads Function FillPage(ByVal dataSet As aPartCategoriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaPartCategoriesDataAdapter.FillPage
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aPartCategoriesSet = dataSet

    Try
      LoadChildApartcategories(startRow, maxRows)
      dataSet.AcceptChanges()

    Finally
      Cleanup()
    End Try

    Return 0
  End Function

  Public Overridable Function GetRecordCount() As Integer Implements IaPartCategoriesDataAdapter.GetRecordCount
    Try
      InitializeMembers()
      Return GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
  End Function

  ''' <summary>
  ''' Callers must have run InitializeMembers. A NULL count reads as 0, and the reader is closed
  ''' before returning.
  ''' </summary>
  Private Function GetInternalRecordCount() As Integer

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' NOLOCK reads without taking shared locks, so the count is not held consistent with
    ' concurrent writers.
    cmaPartCategoriesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aPartCategories] WITH (NOLOCK) ", False)

    aPartCategoriesSelect1 = cmaPartCategoriesSelect1.FetchData
    If aPartCategoriesSelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = aPartCategoriesSelect1.GetInt32(0)
    End If
    aPartCategoriesSelect1.Close()

    Return recordCount
  End Function

  Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

    ' Builds a single Int64 parameter from the SqlClient provider factory only once and returns
    ' the same array on later calls. Setting its Value makes Fill(aPartCategoriesDataSet) load
    ' only that key.
    If fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim param1 As DbParameter = factory.CreateParameter
      param1.ParameterName = "PartCategoryID"
      param1.DbType = DbType.Int64
      fillDataParameters = New DbParameter() {param1}
    End If

    Return fillDataParameters
  End Function

  Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IaPartCategoriesDataAdapter.Update, IDataAdapter.Update
    InitializeMembers()
    ' The argument is assigned to the typed field, so it must be an aPartCategoriesDataSet or
    ' Nothing. Nothing leads to the ArgumentException below.
    aPartCategoriesSet = dataSet
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    If Not aPartCategoriesSet Is Nothing Then

      Try
        ' All changed rows are written in one transaction. Commit happens only after the last row,
        ' and any exception rolls every row back before being rethrown.
        connDefault.BeginTransaction()

        For Each rowaPartCategories As aPartCategoriesDataSet.aPartCategoriesRow In aPartCategoriesSet.aPartCategories
          Me.rowaPartCategories = rowaPartCategories
          If Deklarit.Data.Helpers.IsRowChanged(Me.rowaPartCategories) Then

            ' Must run before the branch below. It sets Gx_mode, _Gxremove and the saved original
            ' description that the branch and the concurrency check depend on.
            Call ReadRowApartcategories()

            If (Me.rowaPartCategories.RowState = DataRowState.Added) Then
              Call InsertApartcategories()
            ElseIf (_Gxremove) Then
              Delete()
            Else
              Call UpdateApartcategories()
            End If
          End If
        Next

        connDefault.Commit()

        ' Runs only after a successful commit. It clears the row states, so a second Update with
        ' the same set finds nothing to write.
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

  Private Sub LoadRowApartcategories()
    Call AddRowApartcategories()

  End Sub

  ''' <summary>
  ''' Saves the Original description of modified and deleted rows for the concurrency check. A
  ''' deleted row has no current version to read, so the working row is replaced by a copy of its
  ''' original values, which supplies the key to Delete.
  ''' </summary>
  Private Sub ReadRowApartcategories()
    Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowaPartCategories.RowState)
    If Me.rowaPartCategories.RowState <> DataRowState.Added Then
      m__PartCategoryDescriptionOriginal = rowaPartCategories("PartCategoryDescription", DataRowVersion.Original)
    Else
      m__PartCategoryDescriptionOriginal = rowaPartCategories("PartCategoryDescription")
    End If
    _Gxremove = (Me.rowaPartCategories.RowState = DataRowState.Deleted)
    If _Gxremove Then
      Me.rowaPartCategories = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaPartCategories)
    End If
  End Sub

  ''' <summary>
  ''' Reads one row by key without locking. On a hit it copies the values into the working row and
  ''' sets RcdFound32 to 1, otherwise it sets RcdFound32 to 0.
  ''' </summary>
  Private Sub GetByPrimaryKey()
    Dim c As Deklarit.Data.ReadWriteCommand
    Dim r As System.Data.IDataReader
    c = connDefault.GetCommand("SELECT [PartCategoryID], [PartCategoryDescription] FROM [aPartCategories] WITH (NOLOCK) WHERE [PartCategoryID] = @PartCategoryID ", False)
    ' Parameters are added only while the command has none, so a command that already holds its
    ' parameter is not given a second one. This pattern repeats for every command in the class.
    If c.IDbCommand.Parameters.Count = 0 Then
      c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
    End If
    c.SetParameter(0, rowaPartCategories("PartCategoryID"))
    r = c.FetchData
    If c.HasMoreRows Then
      RcdFound32 = 1
      rowaPartCategories("PartCategoryID") = dsDefault.Db.GetInt64(r, 0)
      rowaPartCategories("PartCategoryDescription") = dsDefault.Db.GetString(r, 1)
      sMode32 = Gx_mode
      Gx_mode = StatementType.Select
      Gx_mode = sMode32
    Else
      RcdFound32 = 0
    End If
    r.Close()
  End Sub

  ''' <summary>
  ''' Skipped for inserts. Otherwise it rereads the row with UPDLOCK so the lock lasts until the
  ''' transaction ends. It throws DataLocked when the command reports a lock, and DataChanged when
  ''' the row is missing or its description differs from the saved original. Only the description is
  ''' compared.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyApartcategories()
    If Gx_mode <> StatementType.Insert Then
      Dim c As Deklarit.Data.ReadWriteCommand
      Dim r As System.Data.IDataReader
      c = connDefault.GetCommand("SELECT [PartCategoryID], [PartCategoryDescription] FROM [aPartCategories] WITH (UPDLOCK) WHERE [PartCategoryID] = @PartCategoryID ", False)
      If c.IDbCommand.Parameters.Count = 0 Then
        c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
      End If
      c.SetParameter(0, rowaPartCategories("PartCategoryID"))
      r = c.FetchData
      If c.Locked Then
        r.Close()
        Throw New aPartCategoriesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aPartCategories")))
      End If
      If (Not c.HasMoreRows OrElse Not (Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartCategoryDescriptionOriginal, dsDefault.Db.GetString(r, 1)))) Then
        r.Close()
        Throw New aPartCategoriesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aPartCategories")))
      End If
      r.Close()
    End If
  End Sub

  Private Sub InsertApartcategories()
    CheckOptimisticConcurrencyApartcategories()
    AfterConfirmApartcategories()
    Dim r As System.Data.IDataReader
    Dim c As Deklarit.Data.ReadWriteCommand
    ' The key is an identity value generated by the database. SCOPE_IDENTITY returns it in the
    ' same batch as a decimal, which is converted to Int64 and written back, so the in-memory row
    ' gets the real key.
    c = connDefault.GetCommand("INSERT INTO [aPartCategories] ([PartCategoryDescription]) VALUES (@PartCategoryDescription); SELECT SCOPE_IDENTITY()", False)
    If c.IDbCommand.Parameters.Count = 0 Then
      c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryDescription", DbType.AnsiString, 250))
    End If
    ' ExistsError is added to the mask before the statement runs. DupKey is then tested right
    ' after, which turns a duplicate into a ConstraintException.
    c.ErrorMask = c.ErrorMask Or Deklarit.Data.ErrorMask.ExistsError
    c.SetParameter(0, rowaPartCategories("PartCategoryDescription"))
    r = c.FetchData
    If c.DupKey Then Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aPartCategories")))
    rowaPartCategories.PartCategoryID = System.Convert.ToInt64(r.GetDecimal(0))
    r.Close()
    OnaPartCategoriesUpdated(New aPartCategoriesEventArgs(rowaPartCategories, StatementType.Insert))
    EndLevelApartcategories()
  End Sub

  Private Sub UpdateApartcategories()
    Dim c As Deklarit.Data.ReadWriteCommand
    CheckOptimisticConcurrencyApartcategories()
    AfterConfirmApartcategories()
    ' Only the description is written, keyed by PartCategoryID. The earlier UPDLOCK read holds the
    ' row compared in the concurrency check until commit.
    c = connDefault.GetCommand("UPDATE [aPartCategories] SET [PartCategoryDescription]=@PartCategoryDescription  WHERE [PartCategoryID] = @PartCategoryID", False)
    If c.IDbCommand.Parameters.Count = 0 Then
      c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryDescription", DbType.AnsiString, 250))
      c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
    End If
    c.SetParameter(0, rowaPartCategories("PartCategoryDescription"))
    c.SetParameter(1, rowaPartCategories("PartCategoryID"))
    c.ExecuteStmt()
    OnaPartCategoriesUpdated(New aPartCategoriesEventArgs(rowaPartCategories, StatementType.Update))
    EndLevelApartcategories()
  End Sub

  Private Sub Delete()
    ' Gx_mode is forced to Delete before the check, so the check runs and the Updating event
    ' reports Delete.
    Gx_mode = StatementType.Delete
    CheckOptimisticConcurrencyApartcategories()
    AfterConfirmApartcategories()
    Dim c As Deklarit.Data.ReadWriteCommand
    c = connDefault.GetCommand("DELETE FROM [aPartCategories]  WHERE [PartCategoryID] = @PartCategoryID", False)
    If c.IDbCommand.Parameters.Count = 0 Then
      c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
    End If
    ' With ForeignKeyError in the mask, a delete refused because of a reference is reported
    ' through ForeignKeyError. CheckDeleteErrorsApartcategories then looks for a referencing
    ' aParts row and throws if it finds one.
    c.ErrorMask = c.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
    c.SetParameter(0, rowaPartCategories("PartCategoryID"))
    c.ExecuteStmt()
    If c.ForeignKeyError Then
      CheckDeleteErrorsApartcategories()
    End If
    OnaPartCategoriesUpdated(New aPartCategoriesEventArgs(rowaPartCategories, StatementType.Delete))
    rowaPartCategories.Delete()
    sMode32 = Gx_mode
    Gx_mode = StatementType.Delete
    EndLevelApartcategories()
    Gx_mode = sMode32
  End Sub

  Private Sub CheckDeleteErrorsApartcategories()

    Dim c As Deklarit.Data.ReadWriteCommand
    Dim r As System.Data.IDataReader
    ' TOP 1 is enough because only the existence of a referencing aParts row matters.
    c = connDefault.GetCommand("SELECT TOP 1 [PartID] FROM [aParts] WITH (NOLOCK) WHERE [PartCategoryID] = @PartCategoryID ", False)
    If c.IDbCommand.Parameters.Count = 0 Then
      c.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
    End If
    c.SetParameter(0, rowaPartCategories("PartCategoryID"))
    r = c.FetchData
    If (c.HasMoreRows) Then
      r.Close()
      Throw New aPartsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aParts"))
    End If
    r.Close()

  End Sub

  Private Sub EndLevelApartcategories()
    IsModified = 0
  End Sub

  Private Sub ScanByPartCategoryID(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Same three query shapes as ScanStartApartcategories, with a WHERE on the key. Paging numbers
    ' are joined into the SQL text, while the key goes in as a parameter.
    m_WhereString = " WHERE TM1.[PartCategoryID] = @PartCategoryID"
    If (maxRows >= 0) Then
      If startRow = 0 Then
        ' With no rows to skip, TOP limits the result; for example, maxRows 5 gives SELECT TOP 5
        ' in key order.
        Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString32 & "  FROM [aPartCategories] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PartCategoryID]"
      Else
        Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString32 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PartCategoryID] ) AS DK_PAGENUM   FROM [aPartCategories] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      Me.scmdbuf = "SELECT " & Me.m_SelectString32 & " FROM [aPartCategories] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartCategoryID] "
    End If
    cmaPartCategoriesSelect4 = connDefault.GetCommand(scmdbuf, False)
    If (cmaPartCategoriesSelect4.IDbCommand.Parameters.Count = 0) Then
      Call cmaPartCategoriesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", System.Data.DbType.Int64))
    End If
    cmaPartCategoriesSelect4.SetParameter(0, rowaPartCategories("PartCategoryID"))
    aPartCategoriesSelect4 = cmaPartCategoriesSelect4.FetchData
    ' RcdFound32 is reset here and set to 1 by ScanLoadApartcategories only when the reader has a
    ' current row. LoadDataApartcategories does nothing while it is 0.
    Me.RcdFound32 = 0
    Call ScanLoadApartcategories()
    Call LoadDataApartcategories(maxRows)
  End Sub

  Private Sub ScanStartApartcategories(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = ""
    If (maxRows >= 0) Then
      If startRow = 0 Then
        Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString32 & "  FROM [aPartCategories] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PartCategoryID]"
      Else

        ' ROW_NUMBER counts from 1 in key order. For example, startRow 20 with maxRows 10 keeps
        ' DK_PAGENUM 21 through 30.
        Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString32 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PartCategoryID] ) AS DK_PAGENUM   FROM [aPartCategories] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      Me.scmdbuf = "SELECT " & Me.m_SelectString32 & " FROM [aPartCategories] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartCategoryID] "
    End If
    cmaPartCategoriesSelect4 = connDefault.GetCommand(scmdbuf, False)
    aPartCategoriesSelect4 = cmaPartCategoriesSelect4.FetchData
    Me.RcdFound32 = 0
    Call ScanLoadApartcategories()
    Call LoadDataApartcategories(maxRows)
  End Sub


  Private Sub ScanNextApartcategories()
    ' Stores the result of Read in HasMoreRows, which ScanLoadApartcategories tests. At the end
    ' RcdFound32 stays 0, which ends the load loop.
    cmaPartCategoriesSelect4.HasMoreRows = aPartCategoriesSelect4.Read
    Me.RcdFound32 = 0
    Call ScanLoadApartcategories()
  End Sub

  Private Sub ScanLoadApartcategories()
    Gx_mode = StatementType.Select
    ' When no current row exists, the working row is left untouched.
    If cmaPartCategoriesSelect4.HasMoreRows Then
      Me.RcdFound32 = 1
      rowaPartCategories("PartCategoryID") = dsDefault.Db.GetInt64(aPartCategoriesSelect4, 0)
      rowaPartCategories("PartCategoryDescription") = dsDefault.Db.GetString(aPartCategoriesSelect4, 1)
    End If
  End Sub

  Private Sub ScanEndApartcategories()
    aPartCategoriesSelect4.Close()
  End Sub

  Private Sub AfterConfirmApartcategories()
    OnaPartCategoriesUpdating(New aPartCategoriesEventArgs(rowaPartCategories, Gx_mode))
  End Sub

#Region "DML"


  Private Sub CreateNewRowApartcategories()
    rowaPartCategories = aPartCategoriesSet.aPartCategories.NewaPartCategoriesRow
  End Sub

  Private Sub LoadChildApartcategories(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' A fresh working row must exist first because ScanLoadApartcategories writes into it.
    ' BeginLoadData and EndLoadData wrap the scan, and EnforceConstraints is saved and put back
    ' afterwards.
    CreateNewRowApartcategories()
    Dim enforce As Boolean = aPartCategoriesSet.EnforceConstraints
    aPartCategoriesSet.aPartCategories.BeginLoadData()
    Call ScanStartApartcategories(startRow, maxRows)
    aPartCategoriesSet.aPartCategories.EndLoadData()
    aPartCategoriesSet.EnforceConstraints = enforce
  End Sub

  Private Sub LoadDataApartcategories(ByVal maxRows As Integer)
    Dim rowsLoaded As Integer = 0
    If (RcdFound32 <> 0) Then
      Call ScanLoadApartcategories()
      ' Each pass adds the filled row, creates a fresh one for the next record and advances the
      ' reader. For example, with maxRows 2 the second pass makes rowsLoaded 2 and the loop stops,
      ' so a third record read into the fresh row is never added.
      While (Me.RcdFound32 <> 0) AndAlso ((rowsLoaded <> maxRows))
        rowsLoaded = rowsLoaded + 1
        Call LoadRowApartcategories()
        Call CreateNewRowApartcategories()
        Call ScanNextApartcategories()
      End While
    End If
    ' An exhausted reader leaves RcdFound32 at 0, so it is set back to 1 when any row was added.
    ' FillByPartCategoryID relies on this.
    If (rowsLoaded > 0) Then
      RcdFound32 = 1
    End If
    Call ScanEndApartcategories()
    If (aPartCategoriesSet.aPartCategories.Count > 0) Then
      ' Points the working row at the last added row instead of the unused fresh row.
      rowaPartCategories = aPartCategoriesSet.aPartCategories.Item(aPartCategoriesSet.aPartCategories.Count - 1)
    End If
  End Sub
#End Region

  ''' <summary>
  ''' Creates no new row, unlike LoadChildApartcategories, because FillByPartCategoryID has already
  ''' put the key into the working row.
  ''' </summary>
  Private Sub LoadByPartCategoryID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim enforce As Boolean = aPartCategoriesSet.EnforceConstraints

    aPartCategoriesSet.aPartCategories.BeginLoadData()
    Call ScanByPartCategoryID(startRow, maxRows)
    aPartCategoriesSet.aPartCategories.EndLoadData()
    aPartCategoriesSet.EnforceConstraints = enforce
    If (aPartCategoriesSet.aPartCategories.Count > 0) Then
      rowaPartCategories = aPartCategoriesSet.aPartCategories.Item(aPartCategoriesSet.aPartCategories.Count - 1)
    End If
  End Sub

  Private Sub AddRowApartcategories()
    aPartCategoriesSet.aPartCategories.AddaPartCategoriesRow(rowaPartCategories)
  End Sub
#Region "Shared members"

  Private Sub InitializeMembers()
    aPartCategoriesSet = New aPartCategoriesDataSet
    Initialize()
    ' A new store is built on every operation from the configured connection string and the
    ' transaction slot name. Cleanup disposes it, so it does not outlive the operation.
    dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  End Sub

#Region "IDisposable"

  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub
#End Region

#Region "Class attributes"
  Private resourceManager As ResourceManager
  Private resourceManagerTables As ResourceManager
#End Region

#Region "Shared declarations"

#Region "Variables"
  ''' <summary>
  ''' 1 when the latest read found a row, 0 otherwise.
  ''' </summary>
  Private RcdFound32 As Short
  Private IsModified As Short
  Private recordCount As Integer
  Private scmdbuf As String
  Private m_WhereString As String
  Private _Gxremove As Boolean
#End Region

#Region "Stacks"

#End Region

#Region "Database handler"
  Private dsDefault As Deklarit.Data.DataStore
#End Region

#End Region

#Region "Shared code"

#Region "Initialization"
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
    Me.RcdFound32 = 0
    Me.scmdbuf = ""
    Me.recordCount = 0
    Me._Gxremove = False
    Me.m__PartCategoryDescriptionOriginal = New Object
    Me.IsModified = 0
    Me.m_WhereString = ""
    ' Reads the thread's named slot when no transaction was set, or when the last one came from
    ' the slot. The property setter clears the flag, so it is set back to True afterwards.
    If (Me.Transaction Is Nothing) OrElse m_TransactionFromSlot Then
      Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
      m_TransactionFromSlot = True
    End If

  End Sub
#End Region

#End Region

#End Region

#Region "Exception classes"
  ''' <summary>
  ''' Thrown by Fill with a key when no row matches.
  ''' </summary>
  <Serializable()> _
  Public Class aPartCategoriesNotFoundException
    Inherits Deklarit.DataNotFoundException

#Region "Constructors"

    Sub New()
      MyBase.New()
    End Sub

    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    ''' <summary>
    ''' The protected serialization constructor lets a Serializable exception be rebuilt from
    ''' serialized data. The other exception classes below have the same shape.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

#End Region
  End Class

  ''' <summary>
  ''' Thrown by the concurrency check when the command reports the row as locked.
  ''' </summary>
  <Serializable()> _
  Public Class aPartCategoriesDataLockedException
    Inherits Deklarit.DataLockedException

#Region "Constructors"

    Sub New()
      MyBase.New()
    End Sub

    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

#End Region
  End Class

  ''' <summary>
  ''' Thrown by the concurrency check when the row is gone or its description no longer matches the
  ''' original.
  ''' </summary>
  <Serializable()> _
  Public Class aPartCategoriesDataChangedException
    Inherits Deklarit.DataChangedException

#Region "Constructors"

    Sub New()
      MyBase.New()
    End Sub

    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

#End Region
  End Class

  ''' <summary>
  ''' Thrown when a delete is blocked by an aParts row that references the category.
  ''' </summary>
  <Serializable()> _
  Public Class aPartsInvalidDeleteException
    Inherits Deklarit.InvalidDeleteException

#Region "Constructors"

    Sub New()
      MyBase.New()
    End Sub

    Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

#End Region
  End Class

#End Region

#Region "Event arguments and handlers definitions"
  ''' <summary>
  ''' Carries the row and statement type to Updating and Updated handlers. The adapter never reads
  ''' the arguments after raising an event, so replacing Row does not change what is written.
  ''' </summary>
  Public Class aPartCategoriesEventArgs
    Inherits EventArgs

    Private m_statementType As StatementType

    Private m_dataRow As aPartCategoriesDataSet.aPartCategoriesRow

    Sub New(ByVal row As aPartCategoriesDataSet.aPartCategoriesRow, ByVal statementType As StatementType)
      Me.m_dataRow = row
      Me.m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return Me.m_statementType
      End Get
    End Property

    Public Property Row() As aPartCategoriesDataSet.aPartCategoriesRow
      Get
        Return Me.m_dataRow
      End Get
      Set(ByVal value As aPartCategoriesDataSet.aPartCategoriesRow)
        Me.m_dataRow = value
      End Set
    End Property
  End Class

  Public Delegate Sub aPartCategoriesUpdateEventHandler(ByVal sender As Object, ByVal e As aPartCategoriesEventArgs)
#End Region

#Region "Variables"
  ''' <summary>
  ''' Used only by the record count. The Select4 pair below belongs to the scan routines.
  ''' </summary>
  Private cmaPartCategoriesSelect1 As Deklarit.Data.ReadWriteCommand
  Private aPartCategoriesSelect1 As System.Data.IDataReader
  Private cmaPartCategoriesSelect4 As Deklarit.Data.ReadWriteCommand
  Private aPartCategoriesSelect4 As System.Data.IDataReader
  Private connDefault As Deklarit.Data.ReadWriteConnection
  ''' <summary>
  ''' Statement type of the current row. It chooses whether the concurrency check runs and is
  ''' reported in the Updating event.
  ''' </summary>
  Private Gx_mode As System.Data.StatementType
  Private sMode32 As System.Data.StatementType
  ''' <summary>
  ''' Description as it was before the edit, compared with the stored value by the concurrency
  ''' check.
  ''' </summary>
  Private m__PartCategoryDescriptionOriginal As System.Object
#End Region
End Class
