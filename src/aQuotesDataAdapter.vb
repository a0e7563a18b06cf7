' Loads and saves rows of the aQuotes SQL Server table through a typed aQuotesDataSet. It offers
' the IDataAdapter members, fills filtered by QuoteID, QuoteSectionID or JobSectionID, paged
' fills, and row counts. Each fill, count and Update call first runs InitializeMembers, which
' builds a fresh DataStore and picks up the ambient transaction, then works through connDefault
' and ends with Cleanup disposing that store. Reads go through a Scan method that builds the SQL,
' after which LoadDataAquotes copies reader rows into rowaQuotes and appends them to the table.
' Update walks the changed rows and sends each to insert, update or delete inside one connection
' transaction, with a concurrency check and Updating/Updated events around every write.
Imports System.Data.Common
Imports Deklarit.Utils
Imports Deklarit.Security.BusinessSecurity
Imports Deklarit.Data
Imports Deklarit
Imports Deklarit.Web.Controls

Public Class aQuotesDataAdapter
  Implements IDataAdapter, IaQuotesDataAdapter
  ''' <summary>
  ''' Target set for the current call. Each Fill or Update overwrites it with the caller's set, so
  ''' the adapter works on one set at a time.
  ''' </summary>
  Private aQuotesSet As aQuotesDataSet
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction was taken from the thread data slot rather than from the
  ''' Transaction setter. While it is True, Initialize re-reads the slot on every call.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean
  ''' <summary>
  ''' The row currently being filled or written. Scans use it as a cursor that receives each reader
  ''' row, and Update points it at each changed row in turn.
  ''' </summary>
  Private rowaQuotes As aQuotesDataSet.aQuotesRow
  ''' <summary>
  ''' Created lazily by GetFillParameters. The same array is returned each time, so a Value set on
  ''' its single QuoteID parameter is seen by the next Fill(aQuotesDataSet).
  ''' </summary>
  Private fillDataParameters As DbParameter()

  ''' <summary>
  ''' Column list shared by every scan query. Its order fixes the reader ordinals 0 to 13 that
  ''' ScanLoadAquotes reads, so adding or moving a column means changing both places.
  ''' </summary>
  ReadOnly m_SelectString46 As String = "TM1.[QuoteID], TM1.[QuoteDescription], TM1.[QuoteOperation], TM1.[QuoteRate], TM1.[QuoteUnit], TM1.[QuoteExt], TM1.[QuoteExtValue], TM1.[QuoteSubbie], TM1.[QuoteERW], TM1.[QuoteLabour], TM1.[QuoteGroup], TM1.[QuoteOrder], TM1.[QuoteSectionID], TM1.[JobSectionID]"

  ''' <summary>
  ''' Assigning a transaction here marks it as explicit, so Initialize stops replacing it with the
  ''' thread-slot value on later calls.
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

  ''' <summary>
  ''' The getter always reports Passthrough, and the setter discards the value it is given.
  ''' </summary>
  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As System.Data.MissingMappingAction)
    End Set
  End Property

  ''' <summary>
  ''' The getter always reports Ignore, and the setter has no effect.
  ''' </summary>
  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As System.Data.MissingSchemaAction)
    End Set
  End Property

  ''' <summary>
  ''' A new empty collection is built on every read, so mappings added to the returned collection
  ''' are not kept.
  ''' </summary>
  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
      Dim mappings As New DataTableMappingCollection()
      Return mappings
    End Get
  End Property

  Public Delegate Sub aQuotesUpdateEventHandler(ByVal sender As Object, ByVal e As aQuotesEventArgs)

  ''' <summary>
  ''' Raised after each successful insert, update or delete, carrying the written row and its
  ''' statement type.
  ''' </summary>
  Public Event aQuotesUpdated As aQuotesUpdateEventHandler

  ''' <summary>
  ''' Raised through AfterConfirmAquotes just before a write's SQL runs, carrying Gx_mode for the
  ''' row.
  ''' </summary>
  Public Event aQuotesUpdating As aQuotesUpdateEventHandler

  Private Sub OnaQuotesUpdated(ByVal e As aQuotesEventArgs)
    RaiseEvent aQuotesUpdated(Me, e)
  End Sub

  Private Sub OnaQuotesUpdating(ByVal e As aQuotesEventArgs)
    RaiseEvent aQuotesUpdating(Me, e)
  End Sub

  ''' <summary>
  ''' Resets per-call state and creates a new SQL Server DataStore bound to the configured
  ''' connection string and the shared transaction slot name. It must run before connDefault is
  ''' taken from dsDefault, because dsDefault is replaced here and disposed by Cleanup.
  ''' </summary>
  Private Sub InitializeMembers()
    aQuotesSet = New aQuotesDataSet
    Initialize()
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
  End Sub

  ''' <summary>
  ''' Nonzero when the last scan or key lookup produced at least one row. FillByQuoteID turns it
  ''' into its Boolean result.
  ''' </summary>
  Private RcdFound46 As Short
  Private IsModified As Short
  Private recordCount As Integer
  Private scmdbuf As String
  Private m_WhereString As String
  Private _Gxremove As Boolean
  ''' <summary>
  ''' Values the current row had when it was loaded, or its current values for added rows.
  ''' ReadRowAquotes captures them, and CheckOptimisticConcurrencyAquotes compares them with the
  ''' database.
  ''' </summary>
  Private m__QuoteDescriptionOriginal As Object
  Private m__QuoteOperationOriginal As Object
  Private m__QuoteRateOriginal As Object
  Private m__QuoteUnitOriginal As Object
  Private m__QuoteExtOriginal As Object
  Private m__QuoteExtValueOriginal As Object
  Private m__QuoteSubbieOriginal As Object
  Private m__QuoteERWOriginal As Object
  Private m__QuoteLabourOriginal As Object
  Private m__QuoteGroupOriginal As Object
  Private m__QuoteOrderOriginal As Object
  Private m__QuoteSectionIDOriginal As Object
  Private m__JobSectionIDOriginal As Object

  Private dsDefault As DataStore
  Private resourceManager As Resources.ResourceManager
  Private resourceManagerTables As Resources.ResourceManager
  Private connDefault As Deklarit.Data.ReadWriteConnection
  Private cmaQuotesSelect1 As Deklarit.Data.ReadWriteCommand
  Private aQuotesSelect1 As IDataReader

  Private cmaQuotesSelect2 As Deklarit.Data.ReadWriteCommand
  Private aQuotesSelect2 As IDataReader

  Private cmaQuotesSelect3 As Deklarit.Data.ReadWriteCommand
  Private aQuotesSelect3 As IDataReader

  ''' <summary>
  ''' Command shared by all four Scan methods. ScanNextAquotes advances its reader aQuotesSelect6,
  ''' and ScanEndAquotes closes it.
  ''' </summary>
  Private cmaQuotesSelect6 As Deklarit.Data.ReadWriteCommand
  Private aQuotesSelect6 As IDataReader

  ''' <summary>
  ''' Becomes True as soon as any column differs from its original value during the concurrency
  ''' check.
  ''' </summary>
  Dim _Condition As Boolean
  ''' <summary>
  ''' Statement type of the row being processed. It is handed to the Updating event, and the
  ''' concurrency check reads it to skip inserts.
  ''' </summary>
  Private Gx_mode As StatementType
  Private sMode46 As StatementType


  ''' <summary>
  ''' Event data for aQuotesUpdating and aQuotesUpdated. The adapter builds a new instance per raise
  ''' and never reads it back, so a handler that assigns Row does not change which row is written.
  ''' </summary>
  Public Class aQuotesEventArgs
    Inherits EventArgs

    Private m_statementType As StatementType
    Private m_dataRow As aQuotesDataSet.aQuotesRow

    Public Sub New(ByVal row As aQuotesDataSet.aQuotesRow, ByVal statementType As StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    Public Property Row() As aQuotesDataSet.aQuotesRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As aQuotesDataSet.aQuotesRow)
        m_dataRow = Value
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Thrown by Fill(aQuotesDataSet, Long) when no row has the requested QuoteID.
  ''' </summary>
  <Serializable()> Public Class aQuotesNotFoundException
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
  ''' Thrown when a write reports a foreign key error and the row's QuoteSectionID has no match in
  ''' aQuoteSections.
  ''' </summary>
  <Serializable()> Public Class aQuoteSectionsForeignKeyNotFoundException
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
  ''' Thrown when a write reports a foreign key error and the row's JobSectionID has no match in
  ''' aJobSections.
  ''' </summary>
  <Serializable()> Public Class aJobSectionsForeignKeyNotFoundException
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
  ''' Thrown when a write reports a foreign key error but both parent rows are found.
  ''' </summary>
  <Serializable()> Public Class ForeignKeyNotFoundException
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
  ''' Thrown when the concurrency check finds the row locked.
  ''' </summary>
  <Serializable()> Public Class aQuotesDataLockedException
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
  ''' Thrown when the row being updated or deleted is gone from the table or any stored column
  ''' differs from its original value.
  ''' </summary>
  <Serializable()> Public Class aQuotesDataChangedException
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
  ''' Ignores schemaType and adds nothing to dataSet. It returns an array copy of the tables already
  ''' in the set.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim tables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(tables, 0)
    Return tables
  End Function


  Public Overridable Overloads Function Fill(ByVal dataSet As aQuotesDataSet, ByVal dataRecord As IDataRecord) As Integer
    ' CLng throws if the QuoteID field is DBNull or not numeric.
    Return Fill(dataSet, CLng(dataRecord("QuoteID")))
  End Function


  Public Overridable Overloads Function Fill(ByVal dataSet As aQuotesDataSet, ByVal dataRecord As DataRow) As Integer
    Return Fill(dataSet, CLng(dataRecord("QuoteID")))
  End Function


  ''' <summary>
  ''' Unlike FillByQuoteID, a missing row is an error here and raises aQuotesNotFoundException. On
  ''' success it returns 0.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aQuotesDataSet, ByVal quoteID As Long) As Integer Implements IaQuotesDataAdapter.Fill

    If Not FillByQuoteID(dataSet, quoteID) Then
      Throw New aQuotesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aQuotes")))
    End If

    Return 0
  End Function

  ''' <summary>
  ''' After GetFillParameters has been called and its first parameter's Value set, only that QuoteID
  ''' is loaded. The Value must hold a number because it is parsed as Long. Otherwise every row is
  ''' loaded.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aQuotesDataSet) As Integer Implements IaQuotesDataAdapter.Fill
    ' Long.Parse runs on the text of Value, so a Value of 42 loads QuoteID 42. A missing row then
    ' raises aQuotesNotFoundException from the keyed Fill.
    If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
      Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
    Else

      Try
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aQuotesSet = dataSet
        ' A startRow of 0 with maxRows of -1 means no paging, so every row is loaded in QuoteID
        ' order.
        LoadChildAquotes(0, -1)

        ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not send them back
        ' as inserts.
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
    End If


    Return 0
  End Function


  ''' <summary>
  ''' Returns True when at least one row with this QuoteID was loaded. Rows already in dataSet are
  ''' kept.
  ''' </summary>
  Public Overridable Overloads Function FillByQuoteID(ByVal dataSet As aQuotesDataSet, ByVal quoteID As Long) As Boolean Implements IaQuotesDataAdapter.FillByQuoteID
    InitializeMembers()
    Try
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      aQuotesSet = dataSet

      ' The detached row carries the key to ScanByQuoteID, which reads rowaQuotes("QuoteID") as
      ' the query parameter. ScanLoadAquotes then overwrites this same row with the found values
      ' before it is added to the table.
      rowaQuotes = aQuotesSet.aQuotes.NewaQuotesRow()
      rowaQuotes.QuoteID = quoteID

      LoadByQuoteID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try


    ' After LoadDataAquotes, RcdFound46 is 1 exactly when at least one row was added, because the
    ' unlimited loop only stops when the reader runs out.
    If RcdFound46 = 0 Then
      Return False
    End If

    Return True
  End Function


  ''' <summary>
  ''' Loads every row whose QuoteSectionID matches, ordered by QuoteID. It always returns 0, so
  ''' callers read the count from the table.
  ''' </summary>
  Public Overridable Overloads Function FillByQuoteSectionID(ByVal dataSet As aQuotesDataSet, ByVal quoteSectionID As Long) As Integer Implements IaQuotesDataAdapter.FillByQuoteSectionID

    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aQuotesSet = dataSet

    rowaQuotes = aQuotesSet.aQuotes.NewaQuotesRow()
    ' The filter value travels on a detached row, because ScanByQuoteSectionID reads its parameter
    ' from rowaQuotes.
    rowaQuotes.QuoteSectionID = quoteSectionID

    Try
      LoadByQuoteSectionID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try


    Return 0
  End Function
  ''' <summary>
  ''' Paged form of FillByQuoteSectionID. For example, startRow 20 with maxRows 10 loads the 21st to
  ''' 30th matching rows.
  ''' </summary>
  Public Overridable Overloads Function FillPageByQuoteSectionID(ByVal dataSet As aQuotesDataSet, ByVal quoteSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaQuotesDataAdapter.FillPageByQuoteSectionID

    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aQuotesSet = dataSet

    rowaQuotes = aQuotesSet.aQuotes.NewaQuotesRow()
    rowaQuotes.QuoteSectionID = quoteSectionID

    Try
      LoadByQuoteSectionID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try

    Return 0
  End Function


  ''' <summary>
  ''' Counts the rows with this QuoteSectionID without loading them, on its own DataStore that is
  ''' disposed afterwards.
  ''' </summary>
  Public Overridable Function GetRecordCountByQuoteSectionID(ByVal quoteSectionID As Long) As Integer Implements IaQuotesDataAdapter.GetRecordCountByQuoteSectionID
    Try
      InitializeMembers()
      Return GetInternalRecordCountByQuoteSectionID(quoteSectionID)
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCountByQuoteSectionID(ByVal quoteSectionID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' WITH (NOLOCK) reads without shared locks, so the count can include rows from transactions
    ' that are not yet committed.
    cmaQuotesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aQuotes] WITH (NOLOCK) WHERE [QuoteSectionID] = @QuoteSectionID ", False)

    ' Parameters are added only when the command has none, so a command returned by GetCommand
    ' with its parameters in place is reused as it is.
    If cmaQuotesSelect1.IDbCommand.Parameters.Count = 0 Then
      cmaQuotesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
    End If
    cmaQuotesSelect1.SetParameter(0, quoteSectionID)



    aQuotesSelect1 = cmaQuotesSelect1.FetchData()

    ' A NULL count is reported as 0.
    If aQuotesSelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = aQuotesSelect1.GetInt32(0)
    End If
    aQuotesSelect1.Close()

    Return recordCount
  End Function



  ''' <summary>
  ''' Loads every row whose JobSectionID matches, ordered by QuoteID, and returns 0.
  ''' </summary>
  Public Overridable Overloads Function FillByJobSectionID(ByVal dataSet As aQuotesDataSet, ByVal jobSectionID As Long) As Integer Implements IaQuotesDataAdapter.FillByJobSectionID

    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aQuotesSet = dataSet

    rowaQuotes = aQuotesSet.aQuotes.NewaQuotesRow()
    rowaQuotes.JobSectionID = jobSectionID

    Try
      LoadByJobSectionID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try


    Return 0
  End Function
  ''' <summary>
  ''' Paged form of FillByJobSectionID, using the same startRow and maxRows rules as the other paged
  ''' fills.
  ''' </summary>
  Public Overridable Overloads Function FillPageByJobSectionID(ByVal dataSet As aQuotesDataSet, ByVal jobSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaQuotesDataAdapter.FillPageByJobSectionID

    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aQuotesSet = dataSet

    rowaQuotes = aQuotesSet.aQuotes.NewaQuotesRow()
    rowaQuotes.JobSectionID = jobSectionID

    Try
      LoadByJobSectionID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try

    Return 0
  End Function


  ''' <summary>
  ''' Counts the rows with this JobSectionID without loading them.
  ''' </summary>
  Public Overridable Function GetRecordCountByJobSectionID(ByVal jobSectionID As Long) As Integer Implements IaQuotesDataAdapter.GetRecordCountByJobSectionID
    Try
      InitializeMembers()
      Return GetInternalRecordCountByJobSectionID(jobSectionID)
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCountByJobSectionID(ByVal jobSectionID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmaQuotesSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aQuotes] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)

    If cmaQuotesSelect2.IDbCommand.Parameters.Count = 0 Then
      cmaQuotesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
    End If
    cmaQuotesSelect2.SetParameter(0, jobSectionID)



    aQuotesSelect2 = cmaQuotesSelect2.FetchData()

    If aQuotesSelect2.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = aQuotesSelect2.GetInt32(0)
    End If
    aQuotesSelect2.Close()

    Return recordCount
  End Function


  ''' <summary>
  ''' A typed set is passed straight through. Any other DataSet is filled through a temporary
  ''' aQuotesDataSet, which is then merged into it, so the caller's set receives copies of the rows.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaQuotesDataAdapter.Fill
    aQuotesSet = TryCast(dataSet, aQuotesDataSet)
    If Not aQuotesSet Is Nothing Then
      Return Fill(aQuotesSet)
    Else
      aQuotesSet = New aQuotesDataSet
      Fill(aQuotesSet)
      dataSet.Merge(aQuotesSet)

      Return 0

    End If


  End Function


  ''' <summary>
  ''' Pages over the whole table in QuoteID order. A maxRows below 0 loads everything from startRow
  ''' on.
  ''' </summary>
  Public Overridable Overloads Function FillPage(ByVal dataSet As aQuotesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaQuotesDataAdapter.FillPage
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aQuotesSet = dataSet

    Try
      LoadChildAquotes(startRow, maxRows)

      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try

    Return 0
  End Function


  ''' <summary>
  ''' Counts every row of aQuotes on a fresh DataStore.
  ''' </summary>
  Public Overridable Function GetRecordCount() As Integer Implements IaQuotesDataAdapter.GetRecordCount
    Try
      InitializeMembers()
      Return GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmaQuotesSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aQuotes] WITH (NOLOCK) ", False)


    aQuotesSelect3 = cmaQuotesSelect3.FetchData()

    If aQuotesSelect3.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = aQuotesSelect3.GetInt32(0)
    End If
    aQuotesSelect3.Close()

    Return recordCount
  End Function

  ''' <summary>
  ''' Creates one Int64 parameter named QuoteID through the SqlClient provider factory, only on the
  ''' first call. Callers set its Value to make the parameterless Fill load a single key.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    If fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim parameter As DbParameter = factory.CreateParameter()
      parameter.ParameterName = "QuoteID"
      parameter.DbType = DbType.Int64

      fillDataParameters = New DbParameter() {parameter}
    End If

    Return fillDataParameters

  End Function

  ''' <summary>
  ''' CType throws InvalidCastException when dataSet is a different DataSet type. A Nothing argument
  ''' passes the cast and ends in ArgumentException after Cleanup.
  ''' </summary>
  Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaQuotesDataAdapter.Update
    Dim typedSet As aQuotesDataSet = CType(dataSet, aQuotesDataSet)
    InitializeMembers()
    aQuotesSet = typedSet
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    If Not aQuotesSet Is Nothing Then
      Try
        ' All writes for the set share one transaction. Any exception rolls back every row written
        ' so far and is thrown again.
        connDefault.BeginTransaction()
        Dim row As aQuotesDataSet.aQuotesRow
        For Each row In aQuotesSet.aQuotes
          rowaQuotes = row

          ' Unchanged rows are skipped, so their original values are never read.
          If Deklarit.Data.Helpers.IsRowChanged(rowaQuotes) Then
            ' Must run before the choice of write. It sets Gx_mode, records the original values,
            ' sets _Gxremove, and swaps a deleted row for a readable copy.
            ReadRowAquotes()
            If rowaQuotes.RowState = DataRowState.Added Then
              InsertAquotes()
            Else
              If _Gxremove Then
                Delete()
              Else
                UpdateAquotes()
              End If
            End If
          End If
        Next
        connDefault.Commit()
        ' AcceptChanges runs only after the commit. If a write fails, the row states in the set
        ' stay as they were.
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


  Private Sub LoadRowAquotes()

    AddRowAquotes()

  End Sub

  ''' <summary>
  ''' Prepares rowaQuotes for a write by deriving Gx_mode from its RowState and capturing the values
  ''' the concurrency check compares.
  ''' </summary>
  Private Sub ReadRowAquotes()

    Gx_mode = Mode.FromRowState(rowaQuotes.RowState)

    ' Added rows have no Original version, so their current values stand in. These are not
    ' compared, because the concurrency check skips inserts.
    If Not (rowaQuotes.RowState = DataRowState.Added) Then
      m__QuoteDescriptionOriginal = rowaQuotes("QuoteDescription", DataRowVersion.Original)
      m__QuoteOperationOriginal = rowaQuotes("QuoteOperation", DataRowVersion.Original)
      m__QuoteRateOriginal = rowaQuotes("QuoteRate", DataRowVersion.Original)
      m__QuoteUnitOriginal = rowaQuotes("QuoteUnit", DataRowVersion.Original)
      m__QuoteExtOriginal = rowaQuotes("QuoteExt", DataRowVersion.Original)
      m__QuoteExtValueOriginal = rowaQuotes("QuoteExtValue", DataRowVersion.Original)
      m__QuoteSubbieOriginal = rowaQuotes("QuoteSubbie", DataRowVersion.Original)
      m__QuoteERWOriginal = rowaQuotes("QuoteERW", DataRowVersion.Original)
      m__QuoteLabourOriginal = rowaQuotes("QuoteLabour", DataRowVersion.Original)
      m__QuoteGroupOriginal = rowaQuotes("QuoteGroup", DataRowVersion.Original)
      m__QuoteOrderOriginal = rowaQuotes("QuoteOrder", DataRowVersion.Original)
      m__QuoteSectionIDOriginal = rowaQuotes("QuoteSectionID", DataRowVersion.Original)
      m__JobSectionIDOriginal = rowaQuotes("JobSectionID", DataRowVersion.Original)
    Else
      m__QuoteDescriptionOriginal = rowaQuotes("QuoteDescription")
      m__QuoteOperationOriginal = rowaQuotes("QuoteOperation")
      m__QuoteRateOriginal = rowaQuotes("QuoteRate")
      m__QuoteUnitOriginal = rowaQuotes("QuoteUnit")
      m__QuoteExtOriginal = rowaQuotes("QuoteExt")
      m__QuoteExtValueOriginal = rowaQuotes("QuoteExtValue")
      m__QuoteSubbieOriginal = rowaQuotes("QuoteSubbie")
      m__QuoteERWOriginal = rowaQuotes("QuoteERW")
      m__QuoteLabourOriginal = rowaQuotes("QuoteLabour")
      m__QuoteGroupOriginal = rowaQuotes("QuoteGroup")
      m__QuoteOrderOriginal = rowaQuotes("QuoteOrder")
      m__QuoteSectionIDOriginal = rowaQuotes("QuoteSectionID")
      m__JobSectionIDOriginal = rowaQuotes("JobSectionID")
    End If

    ' In ADO.NET a deleted row cannot be read through its current version. The row is therefore
    ' replaced by the copy from CloneOriginalDataRow before Delete reads QuoteID from it.
    _Gxremove = rowaQuotes.RowState = DataRowState.Deleted
    If _Gxremove Then
      rowaQuotes = DataSetUtil.CloneOriginalDataRow(rowaQuotes)
    End If

  End Sub

  ''' <summary>
  ''' Called after the database reports a foreign key error, to tell which parent is missing. It
  ''' probes aQuoteSections and then aJobSections with the row's values, throws the specific
  ''' exception for the first one not found, and otherwise throws the generic one. Every path ends
  ''' in an exception.
  ''' </summary>
  Private Sub CheckIntegrityErrorsAquotes()
    Dim ForeignKeyReader As IDataReader
    Dim ForeignKeyCommand As Deklarit.Data.ReadWriteCommand

    ForeignKeyCommand = connDefault.GetCommand("SELECT [QuoteSectionID] FROM [aQuoteSections] WITH (NOLOCK) WHERE [QuoteSectionID] = @QuoteSectionID ", False)
    If ForeignKeyCommand.IDbCommand.Parameters.Count = 0 Then
      ForeignKeyCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
    End If
    ForeignKeyCommand.SetParameter(0, rowaQuotes("QuoteSectionID"))





    ForeignKeyReader = ForeignKeyCommand.FetchData()

    ' No row returned means the referenced QuoteSectionID does not exist.
    If Not ForeignKeyCommand.HasMoreRows Then
      ForeignKeyReader.Close()
      Throw New aQuoteSectionsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aQuoteSections")))
    End If

    ForeignKeyReader.Close()




    ForeignKeyCommand = connDefault.GetCommand("SELECT [JobSectionID] FROM [aJobSections] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)
    If ForeignKeyCommand.IDbCommand.Parameters.Count = 0 Then
      ForeignKeyCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
    End If
    ForeignKeyCommand.SetParameter(0, rowaQuotes("JobSectionID"))





    ForeignKeyReader = ForeignKeyCommand.FetchData()

    If Not ForeignKeyCommand.HasMoreRows Then
      ForeignKeyReader.Close()
      Throw New aJobSectionsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobSections")))
    End If

    ForeignKeyReader.Close()

    ' Reached only when both parents exist, so the reported foreign key error came from some other
    ' constraint.
    Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
  End Sub


  ''' <summary>
  ''' Reads the row whose QuoteID is in rowaQuotes back into rowaQuotes, setting RcdFound46 to 1 or
  ''' 0.
  ''' </summary>
  Private Sub GetByPrimaryKey()
    Dim reader As IDataReader
    Dim selectCommand As Deklarit.Data.ReadWriteCommand

    selectCommand = connDefault.GetCommand("SELECT [QuoteID], [QuoteDescription], [QuoteOperation], [QuoteRate], [QuoteUnit], [QuoteExt], [QuoteExtValue], [QuoteSubbie], [QuoteERW], [QuoteLabour], [QuoteGroup], [QuoteOrder], [QuoteSectionID], [JobSectionID] FROM [aQuotes] WITH (NOLOCK) WHERE [QuoteID] = @QuoteID ", False)
    If selectCommand.IDbCommand.Parameters.Count = 0 Then
      selectCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
    End If
    selectCommand.SetParameter(0, rowaQuotes("QuoteID"))

    reader = selectCommand.FetchData()

    If selectCommand.HasMoreRows Then
      RcdFound46 = 1
      ' Reader ordinals follow the SELECT column order above.
      rowaQuotes.QuoteID = dsDefault.Db.GetInt64(reader, 0)
      rowaQuotes.QuoteDescription = dsDefault.Db.GetString(reader, 1)
      rowaQuotes.QuoteOperation = dsDefault.Db.GetString(reader, 2)
      rowaQuotes.QuoteRate = dsDefault.Db.GetDecimal(reader, 3)
      rowaQuotes.QuoteUnit = dsDefault.Db.GetDecimal(reader, 4)
      rowaQuotes.QuoteExt = dsDefault.Db.GetDecimal(reader, 5)
      rowaQuotes.QuoteExtValue = dsDefault.Db.GetDecimal(reader, 6)
      rowaQuotes.QuoteSubbie = dsDefault.Db.GetDecimal(reader, 7)
      rowaQuotes.QuoteERW = dsDefault.Db.GetDecimal(reader, 8)
      rowaQuotes.QuoteLabour = dsDefault.Db.GetDecimal(reader, 9)
      rowaQuotes.QuoteGroup = dsDefault.Db.GetDecimal(reader, 10)
      rowaQuotes.QuoteOrder = dsDefault.Db.GetDecimal(reader, 11)
      rowaQuotes.QuoteSectionID = dsDefault.Db.GetInt64(reader, 12)
      rowaQuotes.JobSectionID = dsDefault.Db.GetInt64(reader, 13)



      sMode46 = Gx_mode
      Gx_mode = StatementType.Select

      Gx_mode = sMode46

    Else
      RcdFound46 = 0
    End If

    reader.Close()

  End Sub

  ''' <summary>
  ''' For updates and deletes, it rereads the stored row WITH (UPDLOCK), so the row stays locked
  ''' until the surrounding transaction ends. It then compares each column with the value captured
  ''' by ReadRowAquotes, and any difference or a missing row aborts the write.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyAquotes()
    Dim reader As IDataReader
    Dim selectCommand As Deklarit.Data.ReadWriteCommand

    If Not (Gx_mode = StatementType.Insert) Then
      selectCommand = connDefault.GetCommand("SELECT [QuoteID], [QuoteDescription], [QuoteOperation], [QuoteRate], [QuoteUnit], [QuoteExt], [QuoteExtValue], [QuoteSubbie], [QuoteERW], [QuoteLabour], [QuoteGroup], [QuoteOrder], [QuoteSectionID], [JobSectionID] FROM [aQuotes] WITH (UPDLOCK) WHERE [QuoteID] = @QuoteID ", False)

      If selectCommand.IDbCommand.Parameters.Count = 0 Then
        selectCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
      End If
      selectCommand.SetParameter(0, rowaQuotes("QuoteID"))

      reader = selectCommand.FetchData()



      ' The lock is checked before any column is read, so a locked row raises
      ' aQuotesDataLockedException rather than a change error.
      If selectCommand.Locked Then
        reader.Close()
        Throw New aQuotesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aQuotes")))
      End If
      _Condition = False
      ' Because OrElse stops at the first True, a missing row sets _Condition without reading any
      ' column, and once _Condition is True no later column is read.
      If Not selectCommand.HasMoreRows OrElse Not StringUtil.ObjectStringEquals(m__QuoteDescriptionOriginal, dsDefault.Db.GetString(reader, 1)) Then
        _Condition = True
      End If

      If _Condition OrElse Not StringUtil.ObjectStringEquals(m__QuoteOperationOriginal, dsDefault.Db.GetString(reader, 2)) Then
        _Condition = True
      End If

      ' For example, if QuoteRate was loaded as 10.50 and another user has since saved 12.00,
      ' Equals is False and aQuotesDataChangedException is thrown before anything is written.
      ' Decimal equality ignores scale, so 10.5 and 10.50 match.
      If _Condition OrElse Not m__QuoteRateOriginal.Equals(dsDefault.Db.GetDecimal(reader, 3)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__QuoteUnitOriginal.Equals(dsDefault.Db.GetDecimal(reader, 4)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__QuoteExtOriginal.Equals(dsDefault.Db.GetDecimal(reader, 5)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__QuoteExtValueOriginal.Equals(dsDefault.Db.GetDecimal(reader, 6)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__QuoteSubbieOriginal.Equals(dsDefault.Db.GetDecimal(reader, 7)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__QuoteERWOriginal.Equals(dsDefault.Db.GetDecimal(reader, 8)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__QuoteLabourOriginal.Equals(dsDefault.Db.GetDecimal(reader, 9)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__QuoteGroupOriginal.Equals(dsDefault.Db.GetDecimal(reader, 10)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__QuoteOrderOriginal.Equals(dsDefault.Db.GetDecimal(reader, 11)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__QuoteSectionIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 12)) Then
        _Condition = True
      End If

      If _Condition OrElse Not m__JobSectionIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 13)) Then
        _Condition = True
      End If
      ' The reader is closed before throwing, because the exception skips the close below.
      If _Condition Then
        reader.Close()
        Throw New aQuotesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aQuotes")))
      End If

      reader.Close()
    End If

  End Sub

  ''' <summary>
  ''' Raises aQuotesUpdating, inserts the row, stores the new identity in QuoteID, then raises
  ''' aQuotesUpdated. The concurrency check does nothing here, since Gx_mode is not compared for
  ''' inserts beyond skipping them.
  ''' </summary>
  Private Sub InsertAquotes()
    CheckOptimisticConcurrencyAquotes()
    AfterConfirmAquotes()
    Dim reader As IDataReader
    Dim insertCommand As Deklarit.Data.ReadWriteCommand

    ' QuoteID is not sent. The batch returns SCOPE_IDENTITY, the identity generated by this insert
    ' in the current scope.
    insertCommand = connDefault.GetCommand("INSERT INTO [aQuotes] ([QuoteDescription], [QuoteOperation], [QuoteRate], [QuoteUnit], [QuoteExt], [QuoteExtValue], [QuoteSubbie], [QuoteERW], [QuoteLabour], [QuoteGroup], [QuoteOrder], [QuoteSectionID], [JobSectionID]) VALUES (@QuoteDescription, @QuoteOperation, @QuoteRate, @QuoteUnit, @QuoteExt, @QuoteExtValue, @QuoteSubbie, @QuoteERW, @QuoteLabour, @QuoteGroup, @QuoteOrder, @QuoteSectionID, @JobSectionID); SELECT SCOPE_IDENTITY()", False)
    If insertCommand.IDbCommand.Parameters.Count = 0 Then
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteDescription", DbType.AnsiString, 250))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteOperation", DbType.AnsiString, 250))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteRate", DbType.Currency))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteUnit", DbType.Currency))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteExt", DbType.Currency))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteExtValue", DbType.Currency))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSubbie", DbType.Currency))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteERW", DbType.Currency))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteLabour", DbType.Currency))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteGroup", DbType.Currency))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteOrder", DbType.Currency))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
      insertCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
    End If
    ' Flags are added with Or, so bits already set on the command are kept.
    insertCommand.ErrorMask = insertCommand.ErrorMask Or 2
    insertCommand.ErrorMask = insertCommand.ErrorMask Or 16
    insertCommand.SetParameter(0, rowaQuotes("QuoteDescription"))
    insertCommand.SetParameter(1, rowaQuotes("QuoteOperation"))
    insertCommand.SetParameter(2, rowaQuotes("QuoteRate"))
    insertCommand.SetParameter(3, rowaQuotes("QuoteUnit"))
    insertCommand.SetParameter(4, rowaQuotes("QuoteExt"))
    insertCommand.SetParameter(5, rowaQuotes("QuoteExtValue"))
    insertCommand.SetParameter(6, rowaQuotes("QuoteSubbie"))
    insertCommand.SetParameter(7, rowaQuotes("QuoteERW"))
    insertCommand.SetParameter(8, rowaQuotes("QuoteLabour"))
    insertCommand.SetParameter(9, rowaQuotes("QuoteGroup"))
    insertCommand.SetParameter(10, rowaQuotes("QuoteOrder"))
    insertCommand.SetParameter(11, rowaQuotes("QuoteSectionID"))
    insertCommand.SetParameter(12, rowaQuotes("JobSectionID"))

    reader = insertCommand.FetchData()

    ' The identity is read only when no error was flagged. SCOPE_IDENTITY comes back as a decimal,
    ' so a value of 1005 is read with GetDecimal and converted to the Long 1005.
    If Not (insertCommand.ForeignKeyError OrElse insertCommand.DupKey) Then
      rowaQuotes.QuoteID = Convert.ToInt64(reader.GetDecimal(0))
      reader.Close()

    End If

    ' The reader may still be open here, so it is closed before throwing.
    If insertCommand.DupKey Then
      If Not reader Is Nothing Then reader.Close()
      Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}: duplicate key", resourceManagerTables.GetString("aQuotes")))
    End If


    ' CheckIntegrityErrorsAquotes always throws, so the Updated event and EndLevelAquotes are not
    ' reached after a foreign key error.
    If insertCommand.ForeignKeyError Then
      CheckIntegrityErrorsAquotes()
    End If
    ' rowaQuotes is the row in the caller's set, so handlers see the newly assigned QuoteID.
    OnaQuotesUpdated(New aQuotesEventArgs(rowaQuotes, StatementType.Insert))

    EndLevelAquotes()
  End Sub

  ''' <summary>
  ''' Rewrites all thirteen non-key columns of the row matching QuoteID. The concurrency check runs
  ''' first, so a row changed by someone else is rejected before the UPDATE, whose WHERE uses only
  ''' the key.
  ''' </summary>
  Private Sub UpdateAquotes()
    CheckOptimisticConcurrencyAquotes()
    AfterConfirmAquotes()
    Dim updateCommand As Deklarit.Data.ReadWriteCommand


    updateCommand = connDefault.GetCommand("UPDATE [aQuotes] SET [QuoteDescription]=@QuoteDescription, [QuoteOperation]=@QuoteOperation, [QuoteRate]=@QuoteRate, [QuoteUnit]=@QuoteUnit, [QuoteExt]=@QuoteExt, [QuoteExtValue]=@QuoteExtValue, [QuoteSubbie]=@QuoteSubbie, [QuoteERW]=@QuoteERW, [QuoteLabour]=@QuoteLabour, [QuoteGroup]=@QuoteGroup, [QuoteOrder]=@QuoteOrder, [QuoteSectionID]=@QuoteSectionID, [JobSectionID]=@JobSectionID  WHERE [QuoteID] = @QuoteID", False)
    If updateCommand.IDbCommand.Parameters.Count = 0 Then
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteDescription", DbType.AnsiString, 250))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteOperation", DbType.AnsiString, 250))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteRate", DbType.Currency))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteUnit", DbType.Currency))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteExt", DbType.Currency))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteExtValue", DbType.Currency))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSubbie", DbType.Currency))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteERW", DbType.Currency))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteLabour", DbType.Currency))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteGroup", DbType.Currency))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteOrder", DbType.Currency))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
      updateCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
    End If
    updateCommand.ErrorMask = updateCommand.ErrorMask Or 2
    updateCommand.SetParameter(0, rowaQuotes("QuoteDescription"))
    updateCommand.SetParameter(1, rowaQuotes("QuoteOperation"))
    updateCommand.SetParameter(2, rowaQuotes("QuoteRate"))
    updateCommand.SetParameter(3, rowaQuotes("QuoteUnit"))
    updateCommand.SetParameter(4, rowaQuotes("QuoteExt"))
    updateCommand.SetParameter(5, rowaQuotes("QuoteExtValue"))
    updateCommand.SetParameter(6, rowaQuotes("QuoteSubbie"))
    updateCommand.SetParameter(7, rowaQuotes("QuoteERW"))
    updateCommand.SetParameter(8, rowaQuotes("QuoteLabour"))
    updateCommand.SetParameter(9, rowaQuotes("QuoteGroup"))
    updateCommand.SetParameter(10, rowaQuotes("QuoteOrder"))
    updateCommand.SetParameter(11, rowaQuotes("QuoteSectionID"))
    updateCommand.SetParameter(12, rowaQuotes("JobSectionID"))
    updateCommand.SetParameter(13, rowaQuotes("QuoteID"))
    ' ExecuteStmt runs the UPDATE without returning a reader, so no reader needs closing.
    updateCommand.ExecuteStmt()


    If updateCommand.ForeignKeyError Then
      CheckIntegrityErrorsAquotes()
    End If

    OnaQuotesUpdated(New aQuotesEventArgs(rowaQuotes, StatementType.Update))

    EndLevelAquotes()

  End Sub

  ''' <summary>
  ''' Gx_mode is forced to Delete before the check, so the concurrency comparison runs against the
  ''' copy of the original values.
  ''' </summary>
  Private Sub Delete()
    Gx_mode = StatementType.Delete
    CheckOptimisticConcurrencyAquotes()
    AfterConfirmAquotes()
    Dim deleteCommand As Deklarit.Data.ReadWriteCommand

    deleteCommand = connDefault.GetCommand("DELETE FROM [aQuotes] " & " WHERE [QuoteID] = @QuoteID", False)
    If deleteCommand.IDbCommand.Parameters.Count = 0 Then
      deleteCommand.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
    End If
    deleteCommand.ErrorMask = deleteCommand.ErrorMask Or 2
    deleteCommand.SetParameter(0, rowaQuotes("QuoteID"))

    deleteCommand.ExecuteStmt()
    ' A foreign key error from the DELETE becomes InvalidDeleteException, and aQuotesUpdated is
    ' not raised.
    If deleteCommand.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()
    OnaQuotesUpdated(New aQuotesEventArgs(rowaQuotes, StatementType.Delete))
    ' rowaQuotes here is the copy made in ReadRowAquotes, not the table row. The row in the
    ' caller's set stays Deleted until AcceptChanges after the commit.
    rowaQuotes.Delete()

    sMode46 = Gx_mode
    Gx_mode = StatementType.Delete

    EndLevelAquotes()

    Gx_mode = sMode46
  End Sub

  Private Sub EndLevelAquotes()
    IsModified = 0
  End Sub

  ''' <summary>
  ''' Builds the QuoteID query in one of three shapes. With maxRows below 0 it is unlimited, with
  ''' startRow 0 it uses TOP maxRows, and otherwise it uses a ROW_NUMBER window. It then opens the
  ''' reader and loads the rows.
  ''' </summary>
  Private Sub ScanByQuoteID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[QuoteID] = @QuoteID"

    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString46 & "  FROM [aQuotes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteID]"
      Else
        ' ROW_NUMBER is 1-based, so startRow 20 with maxRows 10 becomes BETWEEN 21 AND 30.
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString46 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM   FROM [aQuotes] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString46 & " FROM [aQuotes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteID] "
    End If

    cmaQuotesSelect6 = connDefault.GetCommand(scmdbuf, False)
    If cmaQuotesSelect6.IDbCommand.Parameters.Count = 0 Then
      cmaQuotesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
    End If
    ' The key comes from the detached row that FillByQuoteID prepared.
    cmaQuotesSelect6.SetParameter(0, rowaQuotes("QuoteID"))

    aQuotesSelect6 = cmaQuotesSelect6.FetchData()


    ' RcdFound46 is cleared so that ScanLoadAquotes alone decides whether a first row exists.
    RcdFound46 = 0
    ScanLoadAquotes()
    LoadDataAquotes(maxRows)
  End Sub

  ''' <summary>
  ''' Same query shapes as ScanByQuoteID, filtered on JobSectionID taken from rowaQuotes.
  ''' </summary>
  Private Sub ScanByJobSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[JobSectionID] = @JobSectionID"

    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString46 & "  FROM [aQuotes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString46 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM   FROM [aQuotes] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString46 & " FROM [aQuotes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteID] "
    End If

    cmaQuotesSelect6 = connDefault.GetCommand(scmdbuf, False)
    If cmaQuotesSelect6.IDbCommand.Parameters.Count = 0 Then
      cmaQuotesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
    End If
    cmaQuotesSelect6.SetParameter(0, rowaQuotes("JobSectionID"))

    aQuotesSelect6 = cmaQuotesSelect6.FetchData()


    RcdFound46 = 0
    ScanLoadAquotes()
    LoadDataAquotes(maxRows)
  End Sub

  ''' <summary>
  ''' Same query shapes as ScanByQuoteID, filtered on QuoteSectionID taken from rowaQuotes.
  ''' </summary>
  Private Sub ScanByQuoteSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[QuoteSectionID] = @QuoteSectionID"

    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString46 & "  FROM [aQuotes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString46 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM   FROM [aQuotes] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString46 & " FROM [aQuotes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteID] "
    End If

    cmaQuotesSelect6 = connDefault.GetCommand(scmdbuf, False)
    If cmaQuotesSelect6.IDbCommand.Parameters.Count = 0 Then
      cmaQuotesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
    End If
    cmaQuotesSelect6.SetParameter(0, rowaQuotes("QuoteSectionID"))

    aQuotesSelect6 = cmaQuotesSelect6.FetchData()


    RcdFound46 = 0
    ScanLoadAquotes()
    LoadDataAquotes(maxRows)
  End Sub

  ''' <summary>
  ''' Same query shapes with no WHERE clause and no parameters, covering the whole table.
  ''' </summary>
  Private Sub ScanStartAquotes(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = ""

    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString46 & "  FROM [aQuotes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString46 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteID] ) AS DK_PAGENUM   FROM [aQuotes] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString46 & " FROM [aQuotes] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[QuoteID] "
    End If

    cmaQuotesSelect6 = connDefault.GetCommand(scmdbuf, False)

    aQuotesSelect6 = cmaQuotesSelect6.FetchData()


    RcdFound46 = 0
    ScanLoadAquotes()
    LoadDataAquotes(maxRows)
  End Sub

  Private Sub ScanNextAquotes()
    ' Read moves to the next record, and its result becomes HasMoreRows, which ScanLoadAquotes
    ' checks.
    cmaQuotesSelect6.HasMoreRows = aQuotesSelect6.Read()
    RcdFound46 = 0
    ScanLoadAquotes()
  End Sub

  ''' <summary>
  ''' Copies the current reader record into rowaQuotes and sets RcdFound46 to 1. When no record is
  ''' positioned, it leaves both rowaQuotes and the RcdFound46 value set by the caller unchanged.
  ''' </summary>
  Private Sub ScanLoadAquotes()
    Gx_mode = StatementType.Select
    If cmaQuotesSelect6.HasMoreRows Then
      RcdFound46 = 1
      rowaQuotes.QuoteID = dsDefault.Db.GetInt64(aQuotesSelect6, 0)
      rowaQuotes.QuoteDescription = dsDefault.Db.GetString(aQuotesSelect6, 1)
      rowaQuotes.QuoteOperation = dsDefault.Db.GetString(aQuotesSelect6, 2)
      rowaQuotes.QuoteRate = dsDefault.Db.GetDecimal(aQuotesSelect6, 3)
      rowaQuotes.QuoteUnit = dsDefault.Db.GetDecimal(aQuotesSelect6, 4)
      rowaQuotes.QuoteExt = dsDefault.Db.GetDecimal(aQuotesSelect6, 5)
      rowaQuotes.QuoteExtValue = dsDefault.Db.GetDecimal(aQuotesSelect6, 6)
      rowaQuotes.QuoteSubbie = dsDefault.Db.GetDecimal(aQuotesSelect6, 7)
      rowaQuotes.QuoteERW = dsDefault.Db.GetDecimal(aQuotesSelect6, 8)
      rowaQuotes.QuoteLabour = dsDefault.Db.GetDecimal(aQuotesSelect6, 9)
      rowaQuotes.QuoteGroup = dsDefault.Db.GetDecimal(aQuotesSelect6, 10)
      rowaQuotes.QuoteOrder = dsDefault.Db.GetDecimal(aQuotesSelect6, 11)
      rowaQuotes.QuoteSectionID = dsDefault.Db.GetInt64(aQuotesSelect6, 12)
      rowaQuotes.JobSectionID = dsDefault.Db.GetInt64(aQuotesSelect6, 13)

    End If
  End Sub

  Private Sub ScanEndAquotes()
    aQuotesSelect6.Close()
  End Sub

  ''' <summary>
  ''' Raises aQuotesUpdating with the row and its statement type, just before the write SQL runs.
  ''' </summary>
  Private Sub AfterConfirmAquotes()
    OnaQuotesUpdating(New aQuotesEventArgs(rowaQuotes, Gx_mode))
  End Sub

  Private Sub CreateNewRowAquotes()
    rowaQuotes = aQuotesSet.aQuotes.NewaQuotesRow()
  End Sub

  ''' <summary>
  ''' Loads the whole table, or a page of it, into aQuotesSet. It starts from a fresh detached row
  ''' and suspends constraint checks while the rows are added.
  ''' </summary>
  Private Sub LoadChildAquotes(ByVal startRow As Integer, ByVal maxRows As Integer)
    CreateNewRowAquotes()

    'Lock down and suspend constraint checking.
    Dim oldEnforceConstraints As Boolean = aQuotesSet.EnforceConstraints
    ' BeginLoadData turns off notifications, index upkeep and constraint checks until EndLoadData,
    ' which checks the loaded rows at the end.
    aQuotesSet.aQuotes.BeginLoadData()

    ScanStartAquotes(startRow, maxRows)

    'Enable constraint and release lock down
    aQuotesSet.aQuotes.EndLoadData()
    aQuotesSet.EnforceConstraints = oldEnforceConstraints

  End Sub

  ''' <summary>
  ''' Appends up to maxRows reader rows to the table, or all of them when maxRows is negative, since
  ''' rowRead never equals a negative number. For example, with maxRows 2 and three records, two
  ''' rows are added and the loop stops without reading the third.
  ''' </summary>
  Private Sub LoadDataAquotes(ByVal maxRows As Integer)
    Dim rowRead As Integer = 0
    If Not (RcdFound46 = 0) Then
      ' Reloads the record already positioned by the Scan method into rowaQuotes.
      ScanLoadAquotes()

      Do While RcdFound46 <> 0 And rowRead <> maxRows

        rowRead = rowRead + 1
        LoadRowAquotes()
        ' A fresh detached row receives the next record, so the row just added is not overwritten.
        CreateNewRowAquotes()

        ScanNextAquotes()

      Loop
    End If

    ' When the loop stops on maxRows, RcdFound46 may still hold 1 from the last read. Setting it
    ' from rowRead keeps its meaning as "at least one row added".
    If rowRead > 0 Then
      RcdFound46 = 1
    End If

    ScanEndAquotes()
    ' After the loop rowaQuotes is a spare detached row, so it is pointed back at the last row of
    ' the table.
    If aQuotesSet.aQuotes.Count > 0 Then
      rowaQuotes = aQuotesSet.aQuotes(aQuotesSet.aQuotes.Count - 1)
    End If

  End Sub

  ''' <summary>
  ''' Runs the QuoteID scan with constraint checks suspended, then leaves rowaQuotes on the table's
  ''' last row.
  ''' </summary>
  Private Sub LoadByQuoteID(ByVal startRow As Integer, ByVal maxRows As Integer)
    'Lock down and suspend constraint checking.
    Dim oldEnforceConstraints As Boolean = aQuotesSet.EnforceConstraints
    aQuotesSet.aQuotes.BeginLoadData()

    ScanByQuoteID(startRow, maxRows)

    'Enable constraint and release lock down
    aQuotesSet.aQuotes.EndLoadData()
    aQuotesSet.EnforceConstraints = oldEnforceConstraints

    If aQuotesSet.aQuotes.Count > 0 Then
      rowaQuotes = aQuotesSet.aQuotes(aQuotesSet.aQuotes.Count - 1)
    End If


  End Sub

  ''' <summary>
  ''' Runs the QuoteSectionID scan with constraint checks suspended, then leaves rowaQuotes on the
  ''' table's last row.
  ''' </summary>
  Private Sub LoadByQuoteSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
    'Lock down and suspend constraint checking.
    Dim oldEnforceConstraints As Boolean = aQuotesSet.EnforceConstraints
    aQuotesSet.aQuotes.BeginLoadData()

    ScanByQuoteSectionID(startRow, maxRows)

    'Enable constraint and release lock down
    aQuotesSet.aQuotes.EndLoadData()
    aQuotesSet.EnforceConstraints = oldEnforceConstraints

    If aQuotesSet.aQuotes.Count > 0 Then
      rowaQuotes = aQuotesSet.aQuotes(aQuotesSet.aQuotes.Count - 1)
    End If


  End Sub

  ''' <summary>
  ''' Runs the JobSectionID scan with constraint checks suspended, then leaves rowaQuotes on the
  ''' table's last row.
  ''' </summary>
  Private Sub LoadByJobSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
    'Lock down and suspend constraint checking.
    Dim oldEnforceConstraints As Boolean = aQuotesSet.EnforceConstraints
    aQuotesSet.aQuotes.BeginLoadData()

    ScanByJobSectionID(startRow, maxRows)

    'Enable constraint and release lock down
    aQuotesSet.aQuotes.EndLoadData()
    aQuotesSet.EnforceConstraints = oldEnforceConstraints

    If aQuotesSet.aQuotes.Count > 0 Then
      rowaQuotes = aQuotesSet.aQuotes(aQuotesSet.aQuotes.Count - 1)
    End If


  End Sub

  Private Sub AddRowAquotes()
    aQuotesSet.aQuotes.AddaQuotesRow(rowaQuotes)
  End Sub

  ''' <summary>
  ''' Disposes the DataStore created by InitializeMembers. The fill, count and Update calls invoke
  ''' it when they finish, including after an exception where a Finally block surrounds the work.
  ''' </summary>
  Protected Sub Cleanup()

    dsDefault.Dispose()

  End Sub

  ''' <summary>
  ''' Resets the per-call state and loads the message and table-name resources used to build
  ''' exception texts.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

    RcdFound46 = 0
    scmdbuf = ""


    recordCount = 0

    _Gxremove = False
    ' These placeholders are replaced by ReadRowAquotes before any comparison reads them.
    m__QuoteDescriptionOriginal = New Object
    m__QuoteOperationOriginal = New Object
    m__QuoteRateOriginal = New Object
    m__QuoteUnitOriginal = New Object
    m__QuoteExtOriginal = New Object
    m__QuoteExtValueOriginal = New Object
    m__QuoteSubbieOriginal = New Object
    m__QuoteERWOriginal = New Object
    m__QuoteLabourOriginal = New Object
    m__QuoteGroupOriginal = New Object
    m__QuoteOrderOriginal = New Object
    m__QuoteSectionIDOriginal = New Object
    m__JobSectionIDOriginal = New Object

    _Condition = False
    IsModified = 0
    m_WhereString = ""



    ' The slot value is re-read on every call while it came from the slot. The flag is set after
    ' the assignment, because the Transaction setter clears it.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
      Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
      m_TransactionFromSlot = True
    End If
  End Sub


End Class
