' Loads rows of the aProcedures table from SQL Server into a typed dataset and writes dataset
' changes back. Fill, FillByProcedureID and FillPage open a connection from a DataStore and build
' a SELECT, plain or paged with TOP or ROW_NUMBER. A scan/load loop then copies each reader row
' into a new typed row, sharing the current row, reader and found flag as fields. Update walks the
' changed rows in one database transaction, checks each against the database under an update lock,
' then inserts, updates or deletes it, raising Updating and Updated events around the write. Each
' public entry point starts with InitializeMembers and ends with Cleanup, so field state is
' rebuilt per call and the data store is disposed afterwards.
Imports Deklarit
Imports Deklarit.Data
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports System.Globalization

Public Class aProceduresDataAdapter
  Implements System.Data.IDataAdapter
  Implements IaProceduresDataAdapter


#Region "Private member variables declarations and initializations"

  ''' <summary>
  ''' Dataset the current call works on; Fill and Update replace it with the caller's dataset, so
  ''' scans write straight into the caller's tables.
  ''' </summary>
  Private aProceduresSet As aProceduresDataSet
  ''' <summary>
  ''' Passed to the DataStore whenever a connection is taken; it is either set by the caller or read
  ''' from the thread's named data slot in Initialize.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when the transaction came from the thread slot, so Initialize re-reads the slot on every
  ''' call; assigning Transaction directly clears it and keeps the caller's value.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean
  ''' <summary>
  ''' Row being filled during a scan or saved during Update; for deletes ReadRowAprocedures replaces
  ''' it with a row built from the original values.
  ''' </summary>
  Private rowaProcedures As aProceduresDataSet.aProceduresRow
  ''' <summary>
  ''' Created once by GetFillParameters; when its single value is set, Fill(dataSet) loads only that
  ''' ProcedureID.
  ''' </summary>
  Private fillDataParameters As DbParameter()

  ''' <summary>
  ''' Column order here fixes the reader indexes 0, 1 and 2 used by ScanLoadAprocedures.
  ''' </summary>
  Private ReadOnly m_SelectString29 As String = "TM1.[ProcedureID], TM1.[ProcedureDescription], TM1.[ProcedureIsActive]"

  '/* Private class members and variables */
  Private RcdFound29 As Short
  Private IsModified As Short


  ''' <summary>
  ''' Count read by GetInternalRecordCount; LoadDataAprocedures declares a local with the same name
  ''' that shadows this field.
  ''' </summary>
  Private recordCount As Integer
  Private scmdbuf As String
  ''' <summary>
  ''' Inserted after the FROM clause of the scan SQL; empty for whole-table scans.
  ''' </summary>
  Private m_WhereString As String

  ''' <summary>
  ''' True when the row being saved is in the Deleted state; Update uses it to choose Delete over
  ''' UpdateAprocedures.
  ''' </summary>
  Private _Gxremove As Boolean
  ''' <summary>
  ''' Built fresh in InitializeMembers and disposed by Cleanup; supplies connections, parameters and
  ''' typed column reads.
  ''' </summary>
  Private dsDefault As DataStore
  Private resourceManager As ResourceManager
  Private resourceManagerTables As ResourceManager

  Private connDefault As ReadWriteConnection
  Private cmaProceduresSelect1 As ReadWriteCommand
  ''' <summary>
  ''' Reader for the COUNT query, closed as soon as the single value is read.
  ''' </summary>
  Private aProceduresSelect1 As IDataReader
  Private cmaProceduresSelect4 As ReadWriteCommand
  ''' <summary>
  ''' Reader opened by the scan methods and kept as a field because ScanNextAprocedures and
  ''' ScanEndAprocedures continue from it.
  ''' </summary>
  Private aProceduresSelect4 As IDataReader
  ''' <summary>
  ''' Statement type of the row being saved; reported in the Updating event and used by the
  ''' concurrency check to skip inserts.
  ''' </summary>
  Private Gx_mode As StatementType
  Private sMode29 As StatementType

  ''' <summary>
  ''' Original column values captured before a save and compared with the database values in
  ''' CheckOptimisticConcurrencyAprocedures.
  ''' </summary>
  Private m__ProcedureDescriptionOriginal As Object
  Private m__ProcedureIsActiveOriginal As Object


#End Region

  ''' <summary>
  ''' Runs at the start of every public operation. It gives an empty dataset, resets the fields and
  ''' resolves the transaction through Initialize, and builds a new SQL Server DataStore from the
  ''' configured connection string and the transaction slot name.
  ''' </summary>
  Private Sub InitializeMembers()

    aProceduresSet = New aProceduresDataSet()

    Me.Initialize()

    dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)


  End Sub

  ''' <summary>
  ''' Setting this marks the transaction as caller-supplied, so Initialize stops replacing it with
  ''' the thread-slot value.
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

#Region "IDataAdapter Member Variables"

  Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      ' The getter returns Passthrough whatever was assigned; the setter keeps nothing.
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
    End Set
  End Property

  Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
      ' Returns Ignore whatever was assigned.
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As MissingSchemaAction)
    End Set
  End Property

  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
      ' A new empty collection is returned on each read, so mappings added by a caller are not
      ' kept.
      Dim mappings As New DataTableMappingCollection()


      Return mappings
    End Get
  End Property

#End Region


#Region "IDataAdapter member functions"

  ''' <summary>
  ''' Queries nothing; it copies the dataset's existing tables into an array sized to Tables.Count,
  ''' and schemaType is not consulted.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema

    Dim tables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(tables, 0)

    Return tables
  End Function

#End Region

#Region "Fill methods to fill the whole table or only one record."

  Public Overridable Overloads Function Fill(ByVal dataSet As aProceduresDataSet, ByVal dataRecord As IDataRecord) As Integer
    ' CLng converts the ProcedureID column value, then the Long overload does the lookup and
    ' throws if no row matches.
    Return Me.Fill(dataSet, CLng(dataRecord.Item("ProcedureID")))
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aProceduresDataSet, ByVal dataRecord As DataRow) As Integer
    Return Me.Fill(dataSet, CLng(dataRecord.Item("ProcedureID")))
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aProceduresDataSet, ByVal procedureID As Long) As Integer Implements IaProceduresDataAdapter.Fill
    ' The not-found message comes from the "inex" resource, formatted with the table's display
    ' name from the "Tables" resource.
    If Me.FillByProcedureID(dataSet, procedureID) = False Then
      Throw New aProceduresNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aProcedures")))
    End If
    Return 0
  End Function

  '/*
  'Name: FillaProcedures
  'Constraints: dataSet is valid aProceduresDataSet
  'Effect: Fills all fields in aProceduresDataSet
  '*/

  Public Overridable Overloads Function Fill(ByVal dataSet As aProceduresDataSet) As Integer Implements IaProceduresDataAdapter.Fill

    ' Once GetFillParameters has been called and the parameter value set, Fill loads only the
    ' record whose ProcedureID is in that value, which must parse as a Long.
    If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing Then
      ' For example, a value of 42 or "42" gives the text "42", which parses to 42 and loads that
      ' one record; a value that does not parse throws FormatException.
      Me.Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
      Return 0
    End If

    Try

      InitializeMembers()

      ' The connection joins the current transaction when one is set or found in the thread slot.
      connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

      aProceduresSet = dataSet

      ' startRow 0 with maxRows -1 means no paging: a plain SELECT of every row ordered by
      ' ProcedureID.
      LoadChildAprocedures(0, -1)

      ' Loaded rows become Unchanged, so a later Update does not treat them as inserts.
      dataSet.AcceptChanges()

    Finally

      Me.Cleanup()

    End Try

    Return 0
  End Function

  '/*
  'Name: FillaProceduresByProcedureID
  'Constraints: dataSet is valid aProceduresDataSet
  'Effect: Fills all fields in aProceduresDataSet for the specified ProcedureID
  '*/

  Public Overridable Function FillByProcedureID(ByVal dataSet As aProceduresDataSet, ByVal procedureID As Long) As Boolean Implements IaProceduresDataAdapter.FillByProcedureID

    InitializeMembers()

    Try

      connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

      aProceduresSet = dataSet

      ' This detached row carries the key into ScanByProcedureID, which reads ProcedureID from it
      ' as the query parameter; it joins the table only when the scan finds a match.
      rowaProcedures = aProceduresSet.aProcedures.NewaProceduresRow

      rowaProcedures.ProcedureID = procedureID

      LoadByProcedureID(0, -1)

      dataSet.AcceptChanges()

    Finally

      Me.Cleanup()

    End Try

    ' LoadDataAprocedures leaves RcdFound29 at 1 when at least one row was loaded and at 0 when
    ' the key matched nothing.
    If RcdFound29 = 0 Then
      Return False
    End If

    Return True

  End Function


  Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IaProceduresDataAdapter.Fill, System.Data.IDataAdapter.Fill

    ' A typed dataset is filled in place; any other DataSet gets a temporary typed dataset that is
    ' filled and then merged in.
    aProceduresSet = TryCast(dataSet, aProceduresDataSet)

    If aProceduresSet IsNot Nothing Then
      Return Me.Fill(aProceduresSet)
    End If

    aProceduresSet = New aProceduresDataSet()

    Me.Fill(aProceduresSet)

    ' Merge copies the loaded tables and rows into the caller's dataset by table name.
    dataSet.Merge(aProceduresSet)

    Return 0

  End Function
#End Region


#Region "Paged fill method fills selected page of records."


  '/*
  'Name: FillPageaProcedures
  'Constraints:
  '	dataSet is valid aProceduresDataSet
  '	startRow is greater or equal to 0
  '	maxRows is greater than 0
  'Effect: Fills records in aProceduresDataSet starting with startRow
  'the maximum number of records returned is maxRows
  '*/

  Public Overridable Function FillPage(ByVal dataSet As aProceduresDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaProceduresDataAdapter.FillPage

    ' For example, startRow 20 and maxRows 10 load the 21st to 30th rows by ProcedureID through
    ' ROW_NUMBER, while startRow 0 and maxRows 10 use TOP 10.
    InitializeMembers()

    Try

      connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

      aProceduresSet = dataSet

      LoadChildAprocedures(startRow, maxRows)

      dataSet.AcceptChanges()

    Finally

      Me.Cleanup()

    End Try

    Return 0

  End Function

#End Region

#Region "Row Count methods to get a recordcount."

  '/*
  'Name: GetaProceduresRecordCount
  'Constraints: none
  'Returns: the number of records in the aProcedures table
  '*/
  Public Overridable Function GetRecordCount() As Integer Implements IaProceduresDataAdapter.GetRecordCount
    Dim result As Integer

    Try

      ' Setup runs inside the Try, so Cleanup runs even when counting fails.
      InitializeMembers()

      result = GetInternalRecordCount()

    Finally

      Me.Cleanup()

    End Try

    Return result

  End Function

  Private Function GetInternalRecordCount() As Integer

    connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

    ' NOLOCK reads without waiting on row locks, so the count can include rows from uncommitted
    ' transactions.
    cmaProceduresSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aProcedures] WITH (NOLOCK) ")

    aProceduresSelect1 = cmaProceduresSelect1.FetchData()

    ' A null count is reported as 0.
    If aProceduresSelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = aProceduresSelect1.GetInt32(0)
    End If

    aProceduresSelect1.Close()

    Return recordCount

  End Function

#End Region

#Region "Dynamic parameter methods to avoid hard coding parameter names in applications."

  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

    ' The parameter is built once through the SqlClient provider factory, and later calls return
    ' the same array, so a Value set by the caller persists on this adapter.
    If fillDataParameters Is Nothing Then
      Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

      Dim paramAprocedures As DbParameter = dbFactory.CreateParameter()
      paramAprocedures.ParameterName = "ProcedureID"
      paramAprocedures.DbType = System.Data.DbType.Int64
      fillDataParameters = New DbParameter() {paramAprocedures}
    End If

    Return fillDataParameters

  End Function

#End Region

#Region "Update function saves changes in Dataset to the underlying DBMS"

  '/* Updates data in DataSet to the underlying database */
  Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IaProceduresDataAdapter.Update, System.Data.IDataAdapter.Update

    Dim i As Integer

    Dim row As aProceduresDataSet.aProceduresRow

    Dim e As Exception

    InitializeMembers()


    Try
      ' This narrowing assignment needs dataSet to be an aProceduresDataSet. Any failure here or
      ' while opening the connection disposes the store and rethrows.
      aProceduresSet = dataSet

      connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
    Catch
      Me.Cleanup()
      Throw
    End Try

    If Not aProceduresSet Is Nothing Then
      Try
        ' Every row write shares this transaction; the commit happens only after every changed row
        ' has been saved.
        connDefault.BeginTransaction()
        For Each row In aProceduresSet.aProcedures
          rowaProcedures = row
          ' Only rows that Helpers.IsRowChanged reports are written. Added rows are inserted, and
          ' the others are deleted or updated according to the flag set by ReadRowAprocedures.
          If Helpers.IsRowChanged(rowaProcedures) Then
            Me.ReadRowAprocedures()
            If rowaProcedures.RowState = DataRowState.Added Then
              Me.InsertAprocedures()
            Else
              If _Gxremove Then
                Me.Delete()
              Else
                Me.UpdateAprocedures()
              End If
            End If
          End If
        Next
        connDefault.Commit()
        ' After the commit, deleted rows leave the table and the rest become Unchanged.
        dataSet.AcceptChanges()
        Exit Try
      Catch ex As Exception
        e = ex
        ' A failure on any row rolls back every write of this call; the dataset keeps its pending
        ' changes because AcceptChanges was not reached.
        connDefault.Rollback()
        Throw e
      Finally
        Me.Cleanup()
      End Try
    Else
      Me.Cleanup()
      ' A Nothing dataset is rejected with the "nulldset" resource message after the store is
      ' disposed.
      Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If

    Return 0

  End Function


#End Region

#Region "Methods to load DataRows for the Primary, Alternate and Foreign Keys along with other columns not in any keys"

  '/* Load record */


  Private Sub LoadRowAprocedures()

    Me.AddRowAprocedures()

  End Sub

  Private Sub ReadRowAprocedures()

    ' Rows already in the database capture their Original version for the concurrency check. Added
    ' rows capture their current values, since the check is skipped for inserts.
    Gx_mode = Utils.Mode.FromRowState(rowaProcedures.RowState)

    If rowaProcedures.RowState <> DataRowState.Added Then
      m__ProcedureDescriptionOriginal = rowaProcedures.Item("ProcedureDescription", DataRowVersion.Original)
      m__ProcedureIsActiveOriginal = rowaProcedures.Item("ProcedureIsActive", DataRowVersion.Original)
    Else
      m__ProcedureDescriptionOriginal = rowaProcedures.Item("ProcedureDescription")
      m__ProcedureIsActiveOriginal = rowaProcedures.Item("ProcedureIsActive")
    End If
    _Gxremove = rowaProcedures.RowState = DataRowState.Deleted

    If _Gxremove Then
      ' A Deleted row's current values cannot be read, so the row is replaced by a copy of its
      ' original values, from which Delete reads ProcedureID.
      rowaProcedures = CType(Utils.DataSetUtil.CloneOriginalDataRow(rowaProcedures), aProceduresDataSet.aProceduresRow)
    End If

  End Sub

  '/* Using a primary key value */
  Private Sub GetByPrimaryKey()

    Dim rdr As IDataReader

    ' Reads one row by key and overwrites the current row's columns, setting RcdFound29 to 1 on a
    ' match and 0 otherwise.
    Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [ProcedureID], [ProcedureDescription], [ProcedureIsActive] FROM [aProcedures] WITH (NOLOCK) WHERE [ProcedureID] = @ProcedureID ")
    ' The parameter is added only when the command has none, so a command that already carries it
    ' does not get a second one.
    If cmd.IDbCommand.Parameters.Count = 0 Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", DbType.Int64))
    cmd.SetParameter(0, rowaProcedures("ProcedureID"))
    rdr = cmd.FetchData()
    If cmd.HasMoreRows Then
      RcdFound29 = 1
      rowaProcedures("ProcedureID") = dsDefault.Db.GetInt64(rdr, 0)
      rowaProcedures("ProcedureDescription") = dsDefault.Db.GetString(rdr, 1)
      rowaProcedures("ProcedureIsActive") = dsDefault.Db.GetBoolean(rdr, 2)
      sMode29 = Gx_mode
      Gx_mode = StatementType.Select
      Gx_mode = sMode29
    Else
      RcdFound29 = 0
    End If

    rdr.Close()

  End Sub

  '/* Check lock */
  Private Sub CheckOptimisticConcurrencyAprocedures()

    Dim rdr As IDataReader

    ' An insert has no database row to compare against.
    If Not (Gx_mode = StatementType.Insert) Then

      ' UPDLOCK holds an update lock on the row until the transaction ends, so no other writer can
      ' change it between this check and the write that follows.
      Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT [ProcedureID], [ProcedureDescription], [ProcedureIsActive] FROM [aProcedures] WITH (UPDLOCK) WHERE [ProcedureID] = @ProcedureID ")
      If cmd.IDbCommand.Parameters.Count = 0 Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", DbType.Int64))
      cmd.SetParameter(0, rowaProcedures("ProcedureID"))
      rdr = cmd.FetchData()
      If cmd.Locked Then
        rdr.Close()
        Throw New aProceduresDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aProcedures")))
      End If

      ' Throws when the row is gone or either column differs from the captured original. For
      ' example, an original description "A" against a database value "B" raises the changed
      ' exception.
      If ((Not cmd.HasMoreRows) OrElse _
          ( _
            (Not Utils.StringUtil.ObjectStringEquals(m__ProcedureDescriptionOriginal, dsDefault.Db.GetString(rdr, 1))) OrElse _
            (Not m__ProcedureIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(rdr, 2))) _
          ) _
         ) Then
        rdr.Close()
        Throw New aProceduresDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aProcedures")))
      End If

      rdr.Close()

    End If

  End Sub

#End Region

#Region "Methods to save the row of data to the database."

  Private Sub InsertAprocedures()

    Dim rdr As IDataReader

    Me.CheckOptimisticConcurrencyAprocedures()

    ' Handlers of the Updating event run before the SQL, so values they change in the row are the
    ' ones written.
    Me.AfterConfirmAprocedures()

    ' ProcedureID is not sent; the database generates it, and SCOPE_IDENTITY returns the value
    ' created in this scope as the reader's only column.
    Dim cmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aProcedures] ([ProcedureDescription], [ProcedureIsActive]) VALUES (@ProcedureDescription, @ProcedureIsActive); SELECT SCOPE_IDENTITY()")
    If cmd.IDbCommand.Parameters.Count = 0 Then
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureDescription", DbType.AnsiString, 250))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureIsActive", DbType.Boolean))
    End If
    ' With DuplicateKey in the mask, a duplicate is reported through DupKey, which is checked
    ' below.
    cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.DuplicateKey
    cmd.SetParameter(0, rowaProcedures("ProcedureDescription"))
    cmd.SetParameter(1, rowaProcedures("ProcedureIsActive"))
    rdr = cmd.FetchData()
    If cmd.DupKey Then
      rdr.Close()
      Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aProcedures")))
    End If

    ' For example, an identity of 17 comes back as Decimal 17 and is stored as 17, so the row has
    ' its real key before the Updated event.
    rowaProcedures.ProcedureID = CLng(rdr.GetDecimal(0))

    rdr.Close()

    Me.OnaProceduresUpdated(New aProceduresEventArgs(rowaProcedures, StatementType.Insert))

    Me.EndLevelAprocedures()

  End Sub


  Private Sub UpdateAprocedures()

    Me.CheckOptimisticConcurrencyAprocedures()

    Me.AfterConfirmAprocedures()

    ' Writes both non-key columns by key; a missing row has already been rejected by the
    ' concurrency check.
    Dim cmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [aProcedures] SET [ProcedureDescription]=@ProcedureDescription, [ProcedureIsActive]=@ProcedureIsActive  WHERE [ProcedureID] = @ProcedureID")
    If cmd.IDbCommand.Parameters.Count = 0 Then
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureDescription", DbType.AnsiString, 250))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureIsActive", DbType.Boolean))
      cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", DbType.Int64))
    End If

    cmd.SetParameter(0, rowaProcedures("ProcedureDescription"))
    cmd.SetParameter(1, rowaProcedures("ProcedureIsActive"))
    cmd.SetParameter(2, rowaProcedures("ProcedureID"))
    cmd.ExecuteStmt()

    Me.OnaProceduresUpdated(New aProceduresEventArgs(rowaProcedures, StatementType.Update))

    Me.EndLevelAprocedures()

  End Sub


  Private Sub Delete()

    ' Forcing Delete makes the concurrency check run and the Updating event report a delete.
    Gx_mode = StatementType.Delete

    Me.CheckOptimisticConcurrencyAprocedures()

    Me.AfterConfirmAprocedures()


    Dim cmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aProcedures]  WHERE [ProcedureID] = @ProcedureID")
    If cmd.IDbCommand.Parameters.Count = 0 Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", DbType.Int64))
    ' With NotDeleteRestrictReferences in the mask, a reference violation is reported through
    ' ForeignKeyError, checked after the statement.
    cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.NotDeleteRestrictReferences
    cmd.SetParameter(0, rowaProcedures("ProcedureID"))
    cmd.ExecuteStmt()
    If cmd.ForeignKeyError Then
      Me.CheckDeleteErrorsAprocedures()
    End If

    Me.OnaProceduresUpdated(New aProceduresEventArgs(rowaProcedures, StatementType.Delete))

    ' rowaProcedures is the row ReadRowAprocedures built from the original values; the dataset's
    ' own row leaves the table at AcceptChanges in Update.
    rowaProcedures.Delete()

    sMode29 = Gx_mode
    Gx_mode = StatementType.Delete
    EndLevelAprocedures()
    Gx_mode = sMode29

  End Sub

  ''' <summary>
  ''' Looks for any aEmployeeProcedures row that still uses this ProcedureID and throws with the
  ''' "del" resource message if one exists. If none is found it returns, and Delete continues.
  ''' </summary>
  Private Sub CheckDeleteErrorsAprocedures()
    Dim rdr As IDataReader
    Dim cmd As ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [EmployeeProcedureID] FROM [aEmployeeProcedures] WITH (NOLOCK) WHERE [ProcedureID] = @ProcedureID ")
    If cmd.IDbCommand.Parameters.Count = 0 Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", DbType.Int64))
    cmd.SetParameter(0, rowaProcedures("ProcedureID"))
    rdr = cmd.FetchData()
    If cmd.HasMoreRows Then
      rdr.Close()
      Throw New aEmployeeProceduresInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aEmployeeProcedures"))
    End If
    rdr.Close()

  End Sub

  Private Sub EndLevelAprocedures()
    IsModified = 0
  End Sub

#End Region

#Region "The methods to scan the data from the underlying DBMS for a particular row."

  Private Sub ScanByProcedureID(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' Paging rules, shared with ScanStartAprocedures: a negative maxRows reads every match.
    ' startRow 0 uses TOP maxRows. Otherwise ROW_NUMBER keeps rows startRow+1 to startRow+maxRows,
    ' so startRow 10 and maxRows 5 give BETWEEN 11 AND 15.
    m_WhereString = " WHERE TM1.[ProcedureID] = @ProcedureID"

    If Not (maxRows < 0) Then

      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString29 & "  FROM [aProcedures] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ProcedureID]"

      Else

        scmdbuf = " SELECT * FROM ( " & _
        "SELECT  " & _
        m_SelectString29 & _
        ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ProcedureID] ) AS DK_PAGENUM  " & _
        " FROM [aProcedures] TM1 WITH (NOLOCK) " & _
        m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & _
        (startRow + 1).ToString() & _
        " AND " & _
        (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

      End If
    Else
      scmdbuf = "SELECT " & m_SelectString29 & " FROM [aProcedures] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ProcedureID] "
    End If

    cmaProceduresSelect4 = connDefault.GetCommand(scmdbuf)
    If cmaProceduresSelect4.IDbCommand.Parameters.Count = 0 Then cmaProceduresSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", DbType.Int64))
    ' The key comes from the row FillByProcedureID created.
    cmaProceduresSelect4.SetParameter(0, rowaProcedures("ProcedureID"))
    aProceduresSelect4 = cmaProceduresSelect4.FetchData()
    ' RcdFound29 is reset so that ScanLoadAprocedures alone decides whether a first row exists.
    RcdFound29 = 0
    Me.ScanLoadAprocedures()
    Me.LoadDataAprocedures(maxRows)

  End Sub

  Private Sub ScanStartAprocedures(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' Same paging as ScanByProcedureID, but with no WHERE clause and no parameters.
    m_WhereString = ""

    If Not (maxRows < 0) Then

      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString29 & "  FROM [aProcedures] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ProcedureID]"

      Else

        scmdbuf = " SELECT * FROM ( " & _
        "SELECT  " & _
        m_SelectString29 & _
        ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ProcedureID] ) AS DK_PAGENUM  " & _
        " FROM [aProcedures] TM1 WITH (NOLOCK) " & _
        m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & _
        (startRow + 1).ToString() & _
        " AND " & _
        (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

      End If
    Else
      scmdbuf = "SELECT " & m_SelectString29 & " FROM [aProcedures] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ProcedureID] "
    End If

    cmaProceduresSelect4 = connDefault.GetCommand(scmdbuf)
    aProceduresSelect4 = cmaProceduresSelect4.FetchData()
    RcdFound29 = 0
    Me.ScanLoadAprocedures()
    Me.LoadDataAprocedures(maxRows)

  End Sub

  Private Sub ScanNextAprocedures()

    ' Advances the shared reader and records whether another row is available before copying it.
    cmaProceduresSelect4.HasMoreRows = aProceduresSelect4.Read()
    RcdFound29 = 0
    Me.ScanLoadAprocedures()

  End Sub

  Private Sub ScanLoadAprocedures()

    ' RcdFound29 becomes 1 only when a row is available; callers reset it to 0 first, so it stays
    ' 0 at end of data.
    Gx_mode = StatementType.Select
    If cmaProceduresSelect4.HasMoreRows Then
      RcdFound29 = 1

      rowaProcedures("ProcedureID") = dsDefault.Db.GetInt64(aProceduresSelect4, 0)
      rowaProcedures("ProcedureDescription") = dsDefault.Db.GetString(aProceduresSelect4, 1)
      rowaProcedures("ProcedureIsActive") = dsDefault.Db.GetBoolean(aProceduresSelect4, 2)
    End If

  End Sub

  Private Sub ScanEndAprocedures()

    aProceduresSelect4.Close()

  End Sub

#End Region

#Region "Pre update validations"


  Private Sub AfterConfirmAprocedures()
    Me.OnaProceduresUpdating(New aProceduresEventArgs(rowaProcedures, Gx_mode))
  End Sub

#End Region

#Region "Load methods to scan and move rows to dataset."

  Private Sub CreateNewRowAprocedures()
    rowaProcedures = aProceduresSet.aProcedures.NewaProceduresRow()
  End Sub

  ''' <summary>
  ''' Creates the first empty row, then scans in load-data mode, which suspends notifications, index
  ''' upkeep and constraints until EndLoadData; the EnforceConstraints setting is saved and restored
  ''' around it.
  ''' </summary>
  Private Sub LoadChildAprocedures(ByVal startRow As Integer, ByVal maxRows As Integer)

    Me.CreateNewRowAprocedures()

    Dim enforceConstraints As Boolean = aProceduresSet.EnforceConstraints
    aProceduresSet.aProcedures.BeginLoadData()

    Me.ScanStartAprocedures(startRow, maxRows)
    aProceduresSet.aProcedures.EndLoadData()
    aProceduresSet.EnforceConstraints = enforceConstraints

  End Sub

  ''' <summary>
  ''' Each pass adds the current row to the table, creates a fresh row and reads the next one. It
  ''' stops at end of data or after maxRows rows; with maxRows -1 the count never matches, so every
  ''' row is read. For example, maxRows 3 against five rows adds three.
  ''' </summary>
  Private Sub LoadDataAprocedures(ByVal maxRows As Integer)

    Dim recordCount As Integer = 0

    If Not (RcdFound29 = 0) Then

      Me.ScanLoadAprocedures()

      While ((Not (RcdFound29 = 0)) AndAlso ((recordCount <> maxRows)))

        recordCount += 1

        Me.LoadRowAprocedures()
        Me.CreateNewRowAprocedures()
        Me.ScanNextAprocedures()

      End While

    End If

    ' The loop ends with RcdFound29 at 0, so it is set back to 1 when anything was loaded.
    If (recordCount > 0) Then
      RcdFound29 = 1
    End If

    Me.ScanEndAprocedures()

    ' The spare row created by the last pass is never added; the current row is pointed at the
    ' last row actually in the table.
    If aProceduresSet.aProcedures.Count > 0 Then
      rowaProcedures = aProceduresSet.aProcedures.Item(aProceduresSet.aProcedures.Count - 1)
    End If

  End Sub

  Private Sub LoadByProcedureID(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Same load-data bracket as LoadChildAprocedures, around the keyed scan.
    Dim enforceConstraints As Boolean = aProceduresSet.EnforceConstraints
    aProceduresSet.aProcedures.BeginLoadData()
    Me.ScanByProcedureID(startRow, maxRows)
    aProceduresSet.aProcedures.EndLoadData()
    aProceduresSet.EnforceConstraints = enforceConstraints

    If aProceduresSet.aProcedures.Count > 0 Then
      rowaProcedures = aProceduresSet.aProcedures.Item(aProceduresSet.aProcedures.Count - 1)
    End If

  End Sub

  Private Sub AddRowAprocedures()

    aProceduresSet.aProcedures.AddaProceduresRow(rowaProcedures)

  End Sub

#End Region

#Region "Methods to associate events to update the dataset using DB updates optimizing locking."

  Public Event aProceduresUpdated As aProceduresUpdateEventHandler
  ''' <summary>
  ''' Carries the affected row and statement type to Updating and Updated handlers; Row can be
  ''' reassigned by a handler.
  ''' </summary>
  Public Class aProceduresEventArgs
    Inherits System.EventArgs
    Private m_statementType As StatementType
    Private m_dataRow As aProceduresDataSet.aProceduresRow
    Public Sub New(ByVal row As aProceduresDataSet.aProceduresRow, _
    ByVal statementType As StatementType)
      MyBase.New()
      Me.m_dataRow = row
      Me.m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return Me.m_statementType
      End Get
    End Property


    Public Property Row() As aProceduresDataSet.aProceduresRow
      Get
        Return Me.m_dataRow
      End Get
      Set(ByVal Value As aProceduresDataSet.aProceduresRow)
        Me.m_dataRow = Value
      End Set
    End Property

  End Class 'aProceduresEventArgs

  ''' <summary>
  ''' Thrown by Fill(dataSet, procedureID) when no row has that key; the protected constructor
  ''' supports deserialization.
  ''' </summary>
  <Serializable()> _
  Public Class aProceduresNotFoundException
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


    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

  End Class

  ''' <summary>
  ''' Thrown when the update-lock read reports the row as locked.
  ''' </summary>
  <Serializable()> _
  Public Class aProceduresDataLockedException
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


    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

  End Class

  ''' <summary>
  ''' Thrown when the database row is gone or no longer matches the original values.
  ''' </summary>
  <Serializable()> _
  Public Class aProceduresDataChangedException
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


    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

  End Class

  ''' <summary>
  ''' Thrown when a delete is blocked by an aEmployeeProcedures row that references the procedure.
  ''' </summary>
  <Serializable()> _
  Public Class aEmployeeProceduresInvalidDeleteException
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


    Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

  End Class

  Public Delegate Sub aProceduresUpdateEventHandler(ByVal sender As Object, ByVal e As aProceduresEventArgs)

  ''' <summary>
  ''' Raised after each insert, update or delete, while the transaction is still open.
  ''' </summary>
  Private Sub OnaProceduresUpdated(ByVal e As aProceduresEventArgs)

    If Not (aProceduresUpdatedEvent Is Nothing) Then

      RaiseEvent aProceduresUpdated(Me, e)

    End If

  End Sub
  Public Event aProceduresUpdating As aProceduresUpdateEventHandler
  ''' <summary>
  ''' Raised before each write, with the statement type in Gx_mode.
  ''' </summary>
  Private Sub OnaProceduresUpdating(ByVal e As aProceduresEventArgs)

    If Not (aProceduresUpdatingEvent Is Nothing) Then

      RaiseEvent aProceduresUpdating(Me, e)

    End If

  End Sub

#End Region

#Region "Methods to release resources acquired by this DataAdapter"
  '/* Releases all resources/locks acquired *********/

  Protected Sub Cleanup()
    ' Runs after every public call, including on failure.
    dsDefault.Dispose()
  End Sub

#End Region

  '/* Default Initialization Routine */

  Private Sub Initialize()


    resourceManager = Utils.ResourceManager.Instance
    ' "Tables" supplies the display names used in exception messages.
    resourceManagerTables = New ResourceManager("Tables", Assembly.GetExecutingAssembly())


    RcdFound29 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False
    m__ProcedureDescriptionOriginal = New Object()
    m__ProcedureIsActiveOriginal = New Object()
    IsModified = 0
    m_WhereString = ""

    ' When no transaction was set, or the last one came from the slot, the thread's named data
    ' slot is read again. The setter clears the flag, so it is set back to True afterwards.
    If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
      Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      m_TransactionFromSlot = True
    End If

  End Sub

End Class
