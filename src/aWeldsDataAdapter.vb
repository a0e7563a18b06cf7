' Loads rows of the aWelds table into a typed aWeldsDataSet and writes its changed rows back,
' acting as an IDataAdapter over SQL Server through a DataStore and its ReadWriteConnection. Each
' public call starts fresh state through InitializeMembers, opens a connection that joins the
' current transaction, and disposes the store in Cleanup, so calls share no open connection. A
' load builds one SELECT over the 34 columns in m_SelectString59, optionally filtered by WeldID,
' SpoolID or WeldTypeID and paged with TOP or ROW_NUMBER, then copies each reader row into
' rowaWelds and adds it to the table. Update walks the changed rows inside one transaction: it
' captures each row's original values, compares them with a locked read of the database row, then
' inserts, updates or deletes, raising aWeldsUpdating before and aWeldsUpdated after each write.
' Failures surface as the typed exceptions declared at the end, and any exception in Update rolls
' the whole batch back.
Option Strict On
Option Explicit On

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Runtime.serialization
Imports Tables = System.Resources.ResourceManager
''' <summary>
''' Helpers pass their data through the fields below instead of arguments, so the fields only mean
''' something in the order the public methods call those helpers; rowaWelds is the row every helper
''' reads from or writes to.
''' </summary>
Public Class aWeldsDataAdapter : Implements System.Data.IDataAdapter,IaWeldsDataAdapter
    
    ''' <summary>
    ''' Typed DataSet that the current call fills or saves; InitializeMembers sets a new empty one,
    ''' and each load or save method then points it at the caller's set.
    ''' </summary>
    Dim aWeldsSet         As aWeldsDataSet
    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection on every call; Initialize may replace it with
    ''' the one stored in the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
    ''' setter, so Initialize may refresh it on the next call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Current row for every helper: a detached carrier row that holds the search key before a
    ''' keyed load, each row as it is read, and each changed row during Update.
    ''' </summary>
    Dim rowaWelds                   As aWeldsDataSet.aWeldsRow
    ''' <summary>
    ''' Created once by GetFillParameters; when the Value of its single WeldID parameter is set,
    ''' Fill(aWeldsDataSet) loads only that weld.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list shared by all scan queries; ScanLoadAwelds reads the results by ordinal, so
    ''' position 0 is WeldID and 33 is WeldTypeID, and any change to this order must be made there
    ''' as well.
    ''' </summary>
    Private ReadOnly m_SelectString59 As String = "TM1.[WeldID], TM1.[WeldNumber], TM1.[WeldDate], TM1.[WeldNote], TM1.[WeldStatus], TM1.[WeldHasHistory], TM1.[WeldIsActive], TM1.[WeldCompleteDate], TM1.[WeldIsInspected], TM1.[WeldInspectedDate], TM1.[WeldIsNDTRequired], TM1.[WeldNDTID], TM1.[WeldNDTReportLocation], TM1.[WeldNDTReportName], TM1.[WeldNDTResultPass], TM1.[WeldNDTResultDNC], TM1.[WeldDrawing], TM1.[WeldProcessID], TM1.[WeldProcedureID], TM1.[WeldPart1ID], TM1.[WeldPart1Description], TM1.[WeldPart1HeatNumber], TM1.[WeldPart1HeatCert], TM1.[WeldPart1Index], TM1.[WeldPart1BatchNumber], TM1.[WeldPart2ID], TM1.[WeldPart2Description], TM1.[WeldPart2HeatNumber], TM1.[WeldPart2HeatCert], TM1.[WeldPart2Index], TM1.[WeldPart2BatchNumber], TM1.[WeldOrder], TM1.[SpoolID], TM1.[WeldTypeID]"
    ''' <summary>
    ''' 1 when the last read found a row, 0 when not; FillByWeldID returns False when it is 0 after
    ''' the load.
    ''' </summary>
    Dim RcdFound59                                           As Short
    ''' <summary>
    ''' Reset to 0 by Initialize and after each write by EndLevelAwelds.
    ''' </summary>
    Dim IsModified                                           As Short 
    ''' <summary>
    ''' Holds the result of the three COUNT(*) queries.
    ''' </summary>
    Dim recordCount                                          As Integer
    ''' <summary>
    ''' SQL text of the scan query that the Scan routines build before asking connDefault for a
    ''' command.
    ''' </summary>
    Dim scmdbuf                                              As String
    ''' <summary>
    ''' WHERE clause spliced into scmdbuf; empty for the unfiltered scan.
    ''' </summary>
    Dim m_WhereString                                        As String
    ''' <summary>
    ''' True while the row being saved is in the Deleted state; ReadRowAwelds sets it and Update
    ''' uses it to choose Delete.
    ''' </summary>
    Private _Gxremove                 As Boolean
    ''' <summary>
    ''' Running result of the chained comparisons in CheckOptimisticConcurrencyAwelds; becomes True
    ''' once any checked column differs.
    ''' </summary>
    Private _Condition As Boolean
    ''' <summary>
    ''' Created in InitializeMembers and disposed in Cleanup, once per public call.
    ''' </summary>
    Private dsDefault                                        As DataStore
    ''' <summary>
    ''' Source of the message formats "inex", "lock", "waschg", "del", "refinterror" and "nulldset"
    ''' used in the exceptions.
    ''' </summary>
    Private resourceManager                                  As System.Resources.ResourceManager
    ''' <summary>
    ''' Reads table display names from the "Tables" resources of this assembly, for exception
    ''' messages.
    ''' </summary>
    Private resourceManagerTables                            As Tables
    ''' <summary>
    ''' Connection opened from dsDefault for the current call and bound to daCurrentTransaction.
    ''' </summary>
    Private connDefault                                      As ReadWriteConnection

     ''' <summary>
     ''' Command and reader for the SpoolID count query.
     ''' </summary>
     Private cmaWeldsSelect1 As ReadWriteCommand
    Private aWeldsSelect1 As IDataReader
    ''' <summary>
    ''' Command and reader for the WeldTypeID count query.
    ''' </summary>
    Private cmaWeldsSelect2 As ReadWriteCommand
    Private aWeldsSelect2 As IDataReader
    ''' <summary>
    ''' Command and reader for the count of all rows.
    ''' </summary>
    Private cmaWeldsSelect3 As ReadWriteCommand
    Private aWeldsSelect3 As IDataReader
    ''' <summary>
    ''' Command and reader shared by every scan; ScanNextAwelds advances aWeldsSelect6 and
    ''' ScanEndAwelds closes it.
    ''' </summary>
    Private cmaWeldsSelect6 As ReadWriteCommand
    Private aWeldsSelect6 As IDataReader
    ''' <summary>
    ''' Kind of statement being processed: ReadRowAwelds sets it from the row state, Delete forces
    ''' it to Delete and scanning sets it to Select; it is passed on in the aWeldsUpdating event.
    ''' </summary>
    Private Gx_mode As StatementType
    ''' <summary>
    ''' Keeps Gx_mode while it is briefly replaced, so it can be put back afterwards.
    ''' </summary>
    Private sMode59 As StatementType
  
    
    ''' <summary>
    ''' Value each column had when the row was read, captured by ReadRowAwelds before a save and
    ''' compared with the database by CheckOptimisticConcurrencyAwelds; for an added row they hold
    ''' the current values instead.
    ''' </summary>
    Private m__WeldNumberOriginal     As Object
    Private m__WeldDateOriginal     As Object
    Private m__WeldNoteOriginal     As Object
    Private m__WeldStatusOriginal     As Object
    Private m__WeldHasHistoryOriginal     As Object
    Private m__WeldIsActiveOriginal     As Object
    Private m__WeldCompleteDateOriginal     As Object
    Private m__WeldIsInspectedOriginal     As Object
    Private m__WeldInspectedDateOriginal     As Object
    Private m__WeldIsNDTRequiredOriginal     As Object
    Private m__WeldNDTIDOriginal     As Object
    Private m__WeldNDTReportLocationOriginal     As Object
    Private m__WeldNDTReportNameOriginal     As Object
    Private m__WeldNDTResultPassOriginal     As Object
    Private m__WeldNDTResultDNCOriginal     As Object
    Private m__WeldDrawingOriginal     As Object
    Private m__WeldProcessIDOriginal     As Object
    Private m__WeldProcedureIDOriginal     As Object
    Private m__WeldPart1IDOriginal     As Object
    Private m__WeldPart1DescriptionOriginal     As Object
    Private m__WeldPart1HeatNumberOriginal     As Object
    Private m__WeldPart1HeatCertOriginal     As Object
    Private m__WeldPart1IndexOriginal     As Object
    Private m__WeldPart1BatchNumberOriginal     As Object
    Private m__WeldPart2IDOriginal     As Object
    Private m__WeldPart2DescriptionOriginal     As Object
    Private m__WeldPart2HeatNumberOriginal     As Object
    Private m__WeldPart2HeatCertOriginal     As Object
    Private m__WeldPart2IndexOriginal     As Object
    Private m__WeldPart2BatchNumberOriginal     As Object
    Private m__WeldOrderOriginal     As Object
    Private m__SpoolIDOriginal     As Object
    Private m__WeldTypeIDOriginal     As Object
    
    ''' <summary>
    ''' Does no setup of its own; InitializeMembers does that at the start of each public call, so
    ''' every call gets fresh state and a new DataStore.
    ''' </summary>
    Public Sub New()
      MyBase.New()                           
     
    End Sub
    ''' <summary>
    ''' Resets per-call state in a fixed order: a new empty DataSet, then Initialize, which may pick
    ''' up the thread's transaction, then a new SQL Server DataStore over
    ''' Configuration.ConnectionString that uses the same transaction slot name.
    ''' </summary>
    Private Sub InitializeMembers()
     ' Load and save methods replace this with the caller's DataSet right after; the count methods
     ' keep it.
     aWeldsSet = New aWeldsDataSet
    Initialize() 
    
    dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(),"System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    
   End Sub

    ''' <summary>
    ''' Setting a transaction explicitly clears m_TransactionFromSlot, so Initialize keeps this
    ''' value instead of replacing it from the thread slot; setting Nothing lets the slot be used
    ''' again.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
   
    ''' <summary>
    ''' Always reports Passthrough and discards assignments, since rows are copied into the typed
    ''' table directly rather than through mappings.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property
    ''' <summary>
    ''' Always reports Ignore and discards assignments.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property
    ''' <summary>
    ''' Returns a new empty collection on each call, so mappings added to it are lost and have no
    ''' effect on Fill.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As System.Data.Common.DataTableMappingCollection
            mappings = New DataTableMappingCollection
            Return mappings
        End Get
    End Property

   
    ''' <summary>
    ''' Reads no schema from the database: it returns the tables the DataSet already has, copied
    ''' into an array, and ignores schemaType; an empty DataSet gives a zero-length array because
    ''' the upper bound is -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function
    
    ''' <summary>
    ''' Takes the key from the record's WeldID column and loads that one weld; a DBNull there fails
    ''' at the Int64 conversion before any query runs.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aWeldsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("WeldID"), Int64))
    End Function
    ''' <summary>
    ''' Same as the IDataRecord overload, with the key read from a DataRow's WeldID column.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aWeldsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("WeldID"), Int64))
    End Function
    ''' <summary>
    ''' Loads one weld by key and turns a miss into aWeldsNotFoundException, whose message fills the
    ''' "inex" format with the aWelds display name; on success it returns 0, not a row count.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aWeldsDataSet, ByVal weldID As Int64) As Integer Implements IaWeldsDataAdapter.Fill
        If Not FillByWeldID(dataSet,weldID) Then
            Throw New aWeldsNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aWelds")))
        End If 
        Return 0
    End Function
 ''' <summary>
 ''' Once GetFillParameters has created the parameter array and its first parameter has a value,
 ''' this call loads only the weld whose ID is in it. That value must parse as an Int64. Otherwise
 ''' every weld is loaded.
 ''' </summary>
 Public Overridable Overloads Function Fill(ByVal dataSet As aWeldsDataSet) As Integer Implements IaWeldsDataAdapter.Fill
    If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
      ' The value is parsed from its string form, so 42 or "42" loads weld 42 while a non-numeric
      ' value throws FormatException; a key that matches nothing throws aWeldsNotFoundException
      ' from the keyed Fill.
      Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString))
    Else
      Try
        ' Unfiltered path: everything here runs inside Try, so Cleanup disposes the store even
        ' when the load fails.
        InitializeMembers()
       
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Rows go into the caller's DataSet, replacing the empty one InitializeMembers created.
        Me.aWeldsSet = dataSet
   
        ' startRow 0 with maxRows -1 loads every row, with no TOP and no paging.
        LoadChildAwelds(0,-1)

        ' Loaded rows enter the table as added rows; AcceptChanges marks them Unchanged so a later
        ' Update does not insert them again.
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
    End If
    Return 0
  End Function
   
     ''' <summary>
     ''' Returns True when a row with this key was found and False otherwise, rather than throwing;
     ''' a found row is added to the DataSet.
     ''' </summary>
     Public Overridable Function FillByWeldID(ByVal dataSet As aWeldsDataSet, ByVal weldID As Int64) As Boolean Implements IaWeldsDataAdapter.FillByWeldID
    
      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      aWeldsSet = dataSet 
    
      ' A new detached row carries the search key: ScanByWeldID reads its WeldID as the query
      ' parameter, and the same row object then receives the first result.
      rowaWelds = aWeldsSet.aWelds.NewaWeldsRow()
      
      rowaWelds.WeldID = weldID
  
      Try
        LoadByWeldID(0,-1)
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
    
      ' LoadDataAwelds leaves RcdFound59 at 1 when at least one row was added and at 0 otherwise.
      If RcdFound59 = 0 Then
        Return False
      End If 
      Return True
    End Function

      ''' <summary>
      ''' Loads every weld with the given SpoolID in WeldID order; no match leaves the table
      ''' unchanged and still returns 0.
      ''' </summary>
      Public Overridable Function FillBySpoolID(ByVal dataSet As aWeldsDataSet, ByVal spoolID As Int64) As Integer Implements IaWeldsDataAdapter.FillBySpoolID
    
      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      aWeldsSet = dataSet 
    
      ' Carrier row: the SpoolID set on it is what ScanBySpoolID passes as @SpoolID.
      rowaWelds = aWeldsSet.aWelds.NewaWeldsRow()
      
      rowaWelds.SpoolID = spoolID
  
      Try
        LoadBySpoolID(0,-1)
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
      Return 0
    End Function
  ' Overload With SpoolID
   Public Overridable Function FillPageBySpoolID(ByVal dataSet As aWeldsDataSet, ByVal spoolID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaWeldsDataAdapter.FillPageBySpoolID
    
      ' Same as FillBySpoolID but loads one page: startRow rows are skipped and at most maxRows
      ' are loaded, so startRow 40 with maxRows 20 loads the matches numbered 41 to 60 in WeldID
      ' order; a negative maxRows loads all matches and ignores startRow.
      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      aWeldsSet = dataSet 
    
      rowaWelds = aWeldsSet.aWelds.NewaWeldsRow()
     
      rowaWelds.SpoolID = spoolID
  
      Try
        LoadBySpoolID(startRow,maxRows)
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
      Return 0
    End Function


 'Overload with SpoolID
 #Region "Get recordcount with key SpoolID  "
    ''' <summary>
    ''' Counts the welds of one spool with fresh state of its own; the query reads with NOLOCK, so
    ''' it can include rows from other connections' uncommitted transactions, and it may differ from
    ''' what a following paged load returns.
    ''' </summary>
    Public Overridable Function GetRecordCountBySpoolID(ByVal spoolID As Int64) As Integer Implements IaWeldsDataAdapter.GetRecordCountBySpoolID
        Dim result As Integer
        Try
            InitializeMembers()
            result = GetInternalRecordCountBySpoolID(spoolID)
        Finally
            Cleanup()
        End Try
        Return result
    End Function
    
  ''' <summary>
  ''' Runs a single-value query and takes a NULL result as 0.
  ''' </summary>
  Private Function GetInternalRecordCountBySpoolID(ByVal spoolID As Int64) As Integer
   
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
          
      ' The spool key goes in as a parameter, not as SQL text.
      cmaWeldsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aWelds] WITH (NOLOCK) WHERE [SpoolID] = @SpoolID ",False)
    
      ' Adds @SpoolID only when the command has no parameters yet, so reuse of the same command
      ' keeps one parameter at index 0 for SetParameter.
      If (cmaWeldsSelect1.IDbCommand.Parameters.Count = 0) Then
	    cmaWeldsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID",DbType.Int64))
      End If 
      cmaWeldsSelect1.SetParameter(0, spoolID)
      aWeldsSelect1 = cmaWeldsSelect1.FetchData()

      If (aWeldsSelect1.IsDBNull(0)) Then
        recordCount = 0 
      Else
        recordCount = aWeldsSelect1.GetInt32(0)
      End If
      aWeldsSelect1.Close()
      Return recordCount
     
  End Function
  #End Region
'optimized routines to support multiple page loading
 'Overload With WeldTypeID
   Public Overridable Function FillByWeldTypeID(ByVal dataSet As aWeldsDataSet, ByVal weldTypeID As Int64) As Integer Implements IaWeldsDataAdapter.FillByWeldTypeID
    
      ' Loads every weld of the given type in WeldID order; the WeldTypeID set on the carrier row
      ' below becomes the @WeldTypeID parameter of ScanByWeldTypeID.
      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      aWeldsSet = dataSet 
    
      rowaWelds = aWeldsSet.aWelds.NewaWeldsRow()
      
      rowaWelds.WeldTypeID = weldTypeID
  
      Try
        LoadByWeldTypeID(0,-1)
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
      Return 0
    End Function
  ' Overload With WeldTypeID
   Public Overridable Function FillPageByWeldTypeID(ByVal dataSet As aWeldsDataSet, ByVal weldTypeID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaWeldsDataAdapter.FillPageByWeldTypeID
    
      ' Paged variant: startRow 0 with maxRows 10 uses TOP 10, while startRow 10 with maxRows 10
      ' numbers the matches by WeldID and keeps rows 11 to 20.
      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      aWeldsSet = dataSet 
    
      rowaWelds = aWeldsSet.aWelds.NewaWeldsRow()
     
      rowaWelds.WeldTypeID = weldTypeID
  
      Try
        LoadByWeldTypeID(startRow,maxRows)
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
      Return 0
    End Function


 'Overload with WeldTypeID
 #Region "Get recordcount with key WeldTypeID  "
    ''' <summary>
    ''' Counts the welds of one type, with the same fresh state and NOLOCK reading as
    ''' GetRecordCountBySpoolID.
    ''' </summary>
    Public Overridable Function GetRecordCountByWeldTypeID(ByVal weldTypeID As Int64) As Integer Implements IaWeldsDataAdapter.GetRecordCountByWeldTypeID
        Dim result As Integer
        Try
            InitializeMembers()
            result = GetInternalRecordCountByWeldTypeID(weldTypeID)
        Finally
            Cleanup()
        End Try
        Return result
    End Function
    
  Private Function GetInternalRecordCountByWeldTypeID(ByVal weldTypeID As Int64) As Integer
   
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
          
      cmaWeldsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aWelds] WITH (NOLOCK) WHERE [WeldTypeID] = @WeldTypeID ",False)
    
      ' Adds @WeldTypeID only when the command has none, keeping a single parameter at index 0.
      If (cmaWeldsSelect2.IDbCommand.Parameters.Count = 0) Then
	    cmaWeldsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID",DbType.Int64))
      End If 
      cmaWeldsSelect2.SetParameter(0, weldTypeID)
      aWeldsSelect2 = cmaWeldsSelect2.FetchData()

      If (aWeldsSelect2.IsDBNull(0)) Then
        recordCount = 0 
      Else
        recordCount = aWeldsSelect2.GetInt32(0)
      End If
      aWeldsSelect2.Close()
      Return recordCount
     
  End Function
  #End Region
 
''' <summary>
''' Accepts any DataSet: a typed aWeldsDataSet is filled directly, while any other set gets the rows
''' through Merge from a temporary typed set, which adds the aWelds table to it when it has none.
''' </summary>
Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaWeldsDataAdapter.Fill
     Me.aWeldsSet = TryCast(dataSet, aWeldsDataSet)

    If Not Me.aWeldsSet Is Nothing Then
      Return Fill(Me.aWeldsSet)
    Else
      Me.aWeldsSet = New aWeldsDataSet()
      Fill(Me.aWeldsSet)
      dataSet.Merge(Me.aWeldsSet)
    End If

    Return 0

  End Function
  
    ''' <summary>
    ''' Unfiltered paged load: startRow 0 uses TOP maxRows, any other startRow keeps rows startRow+1
    ''' to startRow+maxRows in WeldID order, and a negative maxRows loads every row.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aWeldsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaWeldsDataAdapter.FillPage
    
      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      Me.aWeldsSet = dataSet 
    
      Try

 
        LoadChildAwelds(startRow,maxRows)

 
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
      Return 0
    End Function
 
   #Region "Get recordcount for all records "
    ''' <summary>
    ''' Counts all welds with fresh state each call; like the other counts it reads with NOLOCK.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaWeldsDataAdapter.GetRecordCount
        Dim result As Integer
        Try
            InitializeMembers()
            result = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return result
    End Function
    
  Private Function GetInternalRecordCount() As Integer
   
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
          
      
      ' No WHERE clause, so no parameter is needed.
      cmaWeldsSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aWelds] WITH (NOLOCK) ",False)
      
      
      aWeldsSelect3 = cmaWeldsSelect3.FetchData()

      If (aWeldsSelect3.IsDBNull(0)) Then
        recordCount = 0
      Else
        recordCount = aWeldsSelect3.GetInt32(0)
      End If
      aWeldsSelect3.Close()
      Return recordCount
     
  End Function
  #End Region
   
 

  ''' <summary>
  ''' Creates the parameter array once and returns the same array afterwards, so a caller can set
  ''' Value on element 0 and have the next Fill(aWeldsDataSet) load only that weld; the SqlClient
  ''' factory is looked up by its invariant provider name.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
    If Me.fillDataParameters Is Nothing Then
      '' Use provider factory
      Dim factory As DbProviderFactory
      factory = DbProviderFactories.GetFactory("System.Data.SqlClient")

      Dim param0 As DbParameter
      param0 = factory.CreateParameter
      param0.ParameterName = "WeldID"
      param0.DbType = DbType.Int64
      Me.fillDataParameters = New DbParameter() {param0}
    End If
    Return fillDataParameters
  End Function

  ''' <summary>
  ''' Saves every changed row in one transaction on connDefault: each row is prepared by
  ''' ReadRowAwelds, then inserted, deleted or updated; the first exception rolls back all rows and
  ''' is thrown again, and only a full pass commits and calls AcceptChanges. Returns 0 whatever was
  ''' saved.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaWeldsDataAdapter.Update
    InitializeMembers()
   
    ' CType throws InvalidCastException for a DataSet of another type, so only a Nothing argument
    ' reaches the ArgumentException below.
    Me.aWeldsSet = CType(dataSet, aWeldsDataSet)
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    If Not Me.aWeldsSet Is Nothing Then
      Try
        connDefault.BeginTransaction()
 
        Dim rowaWelds_ As aWeldsDataSet.aWeldsRow
           
        For Each rowaWelds_ In Me.aWeldsSet.aWelds
          Me.rowaWelds = rowaWelds_
          ' Rows that Helpers.IsRowChanged does not report are skipped here and are marked
          ' Unchanged by the final AcceptChanges.
          If Helpers.IsRowChanged(Me.rowaWelds) Then
            ' Must run before the branch: it sets Gx_mode, captures the original values and, for a
            ' deleted row, sets _Gxremove and swaps rowaWelds for a readable copy.
            ReadRowAwelds() 
            If Me.rowaWelds.RowState = DataRowState.Added Then
              InsertAwelds() 
            Else
              ' _Gxremove holds the Deleted state captured by ReadRowAwelds; every other changed
              ' row that was not added is written as an update.
              If _Gxremove Then
                Delete() 
              Else
              UpdateAwelds() 
              End If
            End If
          End If
        Next 
 

        ' Commit comes before AcceptChanges, so the DataSet keeps its pending changes whenever the
        ' database write fails.
        connDefault.Commit()
        dataSet.AcceptChanges()
      Catch ex As Exception
        ' Any failure, whether a lock, concurrency, foreign key or duplicate key exception from
        ' the helpers or an exception thrown by an event handler, undoes the whole batch.
        connDefault.Rollback()
        Throw ex
      Finally
        Cleanup()
      End Try
    Else
      ' The store is disposed on this path as well, since InitializeMembers has already created
      ' it.
      Cleanup()
      Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If
    Return 0
  End Function
    
  ''' <summary>
  ''' Adds the filled rowaWelds to the table; LoadDataAwelds then creates a new row for the next
  ''' reader row.
  ''' </summary>
  Private Sub LoadRowAwelds()
    AddRowAwelds() 
  End Sub

  ''' <summary>
  ''' Prepares rowaWelds for saving: it sets Gx_mode from the row state, normalizes the three date
  ''' columns with DateTimeUtil.ResetTimeObject (skipped for deleted rows, whose current values
  ''' cannot be written), then copies the values the concurrency check compares against.
  ''' </summary>
  Private Sub ReadRowAwelds()
    Gx_mode = Mode.FromRowState(rowaWelds.RowState)
     If (rowaWelds.RowState <> DataRowState.Deleted) then
      rowaWelds.Item("WeldDate") = DateTimeUtil.ResetTimeObject(rowaWelds.Item("WeldDate"))
      rowaWelds.Item("WeldCompleteDate") = DateTimeUtil.ResetTimeObject(rowaWelds.Item("WeldCompleteDate"))
      rowaWelds.Item("WeldInspectedDate") = DateTimeUtil.ResetTimeObject(rowaWelds.Item("WeldInspectedDate"))
 
    End If 
 
    ' For modified or deleted rows the Original version is read, the value last loaded or
    ' accepted; a WeldNote loaded as "A" and edited to "B" stores "A" here, and the check later
    ' expects "A" in the database.
    If rowaWelds.RowState <> DataRowState.Added Then  
      m__WeldNumberOriginal = rowaWelds.Item("WeldNumber", DataRowVersion.Original)
      m__WeldDateOriginal = rowaWelds.Item("WeldDate", DataRowVersion.Original)
      m__WeldNoteOriginal = rowaWelds.Item("WeldNote", DataRowVersion.Original)
      m__WeldStatusOriginal = rowaWelds.Item("WeldStatus", DataRowVersion.Original)
      m__WeldHasHistoryOriginal = rowaWelds.Item("WeldHasHistory", DataRowVersion.Original)
      m__WeldIsActiveOriginal = rowaWelds.Item("WeldIsActive", DataRowVersion.Original)
      m__WeldCompleteDateOriginal = rowaWelds.Item("WeldCompleteDate", DataRowVersion.Original)
      m__WeldIsInspectedOriginal = rowaWelds.Item("WeldIsInspected", DataRowVersion.Original)
      m__WeldInspectedDateOriginal = rowaWelds.Item("WeldInspectedDate", DataRowVersion.Original)
      m__WeldIsNDTRequiredOriginal = rowaWelds.Item("WeldIsNDTRequired", DataRowVersion.Original)
      m__WeldNDTIDOriginal = rowaWelds.Item("WeldNDTID", DataRowVersion.Original)
      m__WeldNDTReportLocationOriginal = rowaWelds.Item("WeldNDTReportLocation", DataRowVersion.Original)
      m__WeldNDTReportNameOriginal = rowaWelds.Item("WeldNDTReportName", DataRowVersion.Original)
      m__WeldNDTResultPassOriginal = rowaWelds.Item("WeldNDTResultPass", DataRowVersion.Original)
      m__WeldNDTResultDNCOriginal = rowaWelds.Item("WeldNDTResultDNC", DataRowVersion.Original)
      m__WeldDrawingOriginal = rowaWelds.Item("WeldDrawing", DataRowVersion.Original)
      m__WeldProcessIDOriginal = rowaWelds.Item("WeldProcessID", DataRowVersion.Original)
      m__WeldProcedureIDOriginal = rowaWelds.Item("WeldProcedureID", DataRowVersion.Original)
      m__WeldPart1IDOriginal = rowaWelds.Item("WeldPart1ID", DataRowVersion.Original)
      m__WeldPart1DescriptionOriginal = rowaWelds.Item("WeldPart1Description", DataRowVersion.Original)
      m__WeldPart1HeatNumberOriginal = rowaWelds.Item("WeldPart1HeatNumber", DataRowVersion.Original)
      m__WeldPart1HeatCertOriginal = rowaWelds.Item("WeldPart1HeatCert", DataRowVersion.Original)
      m__WeldPart1IndexOriginal = rowaWelds.Item("WeldPart1Index", DataRowVersion.Original)
      m__WeldPart1BatchNumberOriginal = rowaWelds.Item("WeldPart1BatchNumber", DataRowVersion.Original)
      m__WeldPart2IDOriginal = rowaWelds.Item("WeldPart2ID", DataRowVersion.Original)
      m__WeldPart2DescriptionOriginal = rowaWelds.Item("WeldPart2Description", DataRowVersion.Original)
      m__WeldPart2HeatNumberOriginal = rowaWelds.Item("WeldPart2HeatNumber", DataRowVersion.Original)
      m__WeldPart2HeatCertOriginal = rowaWelds.Item("WeldPart2HeatCert", DataRowVersion.Original)
      m__WeldPart2IndexOriginal = rowaWelds.Item("WeldPart2Index", DataRowVersion.Original)
      m__WeldPart2BatchNumberOriginal = rowaWelds.Item("WeldPart2BatchNumber", DataRowVersion.Original)
      m__WeldOrderOriginal = rowaWelds.Item("WeldOrder", DataRowVersion.Original)
      m__SpoolIDOriginal = rowaWelds.Item("SpoolID", DataRowVersion.Original)
      m__WeldTypeIDOriginal = rowaWelds.Item("WeldTypeID", DataRowVersion.Original)
    Else
      ' An added row has no Original version, so its current values are stored; the concurrency
      ' check does nothing when Gx_mode is Insert.
      m__WeldNumberOriginal = rowaWelds.Item("WeldNumber")
      m__WeldDateOriginal = rowaWelds.Item("WeldDate")
      m__WeldNoteOriginal = rowaWelds.Item("WeldNote")
      m__WeldStatusOriginal = rowaWelds.Item("WeldStatus")
      m__WeldHasHistoryOriginal = rowaWelds.Item("WeldHasHistory")
      m__WeldIsActiveOriginal = rowaWelds.Item("WeldIsActive")
      m__WeldCompleteDateOriginal = rowaWelds.Item("WeldCompleteDate")
      m__WeldIsInspectedOriginal = rowaWelds.Item("WeldIsInspected")
      m__WeldInspectedDateOriginal = rowaWelds.Item("WeldInspectedDate")
      m__WeldIsNDTRequiredOriginal = rowaWelds.Item("WeldIsNDTRequired")
      m__WeldNDTIDOriginal = rowaWelds.Item("WeldNDTID")
      m__WeldNDTReportLocationOriginal = rowaWelds.Item("WeldNDTReportLocation")
      m__WeldNDTReportNameOriginal = rowaWelds.Item("WeldNDTReportName")
      m__WeldNDTResultPassOriginal = rowaWelds.Item("WeldNDTResultPass")
      m__WeldNDTResultDNCOriginal = rowaWelds.Item("WeldNDTResultDNC")
      m__WeldDrawingOriginal = rowaWelds.Item("WeldDrawing")
      m__WeldProcessIDOriginal = rowaWelds.Item("WeldProcessID")
      m__WeldProcedureIDOriginal = rowaWelds.Item("WeldProcedureID")
      m__WeldPart1IDOriginal = rowaWelds.Item("WeldPart1ID")
      m__WeldPart1DescriptionOriginal = rowaWelds.Item("WeldPart1Description")
      m__WeldPart1HeatNumberOriginal = rowaWelds.Item("WeldPart1HeatNumber")
      m__WeldPart1HeatCertOriginal = rowaWelds.Item("WeldPart1HeatCert")
      m__WeldPart1IndexOriginal = rowaWelds.Item("WeldPart1Index")
      m__WeldPart1BatchNumberOriginal = rowaWelds.Item("WeldPart1BatchNumber")
      m__WeldPart2IDOriginal = rowaWelds.Item("WeldPart2ID")
      m__WeldPart2DescriptionOriginal = rowaWelds.Item("WeldPart2Description")
      m__WeldPart2HeatNumberOriginal = rowaWelds.Item("WeldPart2HeatNumber")
      m__WeldPart2HeatCertOriginal = rowaWelds.Item("WeldPart2HeatCert")
      m__WeldPart2IndexOriginal = rowaWelds.Item("WeldPart2Index")
      m__WeldPart2BatchNumberOriginal = rowaWelds.Item("WeldPart2BatchNumber")
      m__WeldOrderOriginal = rowaWelds.Item("WeldOrder")
      m__SpoolIDOriginal = rowaWelds.Item("SpoolID")
      m__WeldTypeIDOriginal = rowaWelds.Item("WeldTypeID")
    End If

    ' Kept in its own field because rowaWelds may be replaced just below.
    _Gxremove = (rowaWelds.RowState = DataRowState.Deleted)

    If _Gxremove Then
      ' Reading the default version of a Deleted DataRow throws, so later steps that read WeldID
      ' and the other columns use this copy built from the original values.
      rowaWelds = CType(DataSetUtil.CloneOriginalDataRow(rowaWelds), aWeldsDataSet.aWeldsRow)
    End If
    
      End Sub
 
  ''' <summary>
  ''' Runs after an insert or update reports a foreign key error, to find which parent row is
  ''' missing: a SpoolID not in aSpools throws aSpoolsForeignKeyNotFoundException, then a WeldTypeID
  ''' not in aWeldTypes throws aWeldTypesForeignKeyNotFoundException. When both parents exist it
  ''' throws the general ForeignKeyNotFoundException with the "refinterror" message, so the save
  ''' never continues past it.
  ''' </summary>
  Private Sub CheckIntegrityErrorsAwelds()
    Dim fnReader As IDataReader
Dim fnReader2 As IDataReader 

     Dim connDefaultCmd1 As Deklarit.Data.ReadWriteCommand = _
      connDefault.GetCommand("SELECT [SpoolID] FROM [aSpools] WITH (NOLOCK) WHERE [SpoolID] = @SpoolID ", False)
   
    If (connDefaultCmd1.IDbCommand.Parameters.Count = 0) Then
	  connDefaultCmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID",DbType.Int64))
    End If
    connDefaultCmd1.SetParameter(0, Me.rowaWelds.Item("SpoolID"))
    fnReader = connDefaultCmd1.FetchData()
    ' HasMoreRows tells whether the lookup returned a row; the reader is closed on both paths
    ' before leaving.
    If Not connDefaultCmd1.HasMoreRows Then
      fnReader.Close()
      Throw New aSpoolsForeignKeyNotFoundException(String.Format( _
      Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aSpools")))
    End If
    fnReader.Close() 

     Dim connDefaultCmd2 As Deklarit.Data.ReadWriteCommand = _
      connDefault.GetCommand("SELECT [WeldTypeID] FROM [aWeldTypes] WITH (NOLOCK) WHERE [WeldTypeID] = @WeldTypeID ", False)
   
    If (connDefaultCmd2.IDbCommand.Parameters.Count = 0) Then
	  connDefaultCmd2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID",DbType.Int64))
    End If
    connDefaultCmd2.SetParameter(0, Me.rowaWelds.Item("WeldTypeID"))
    fnReader2 = connDefaultCmd2.FetchData()
    ' Same existence test for the weld type, made only after the spool has been found.
    If Not connDefaultCmd2.HasMoreRows Then
      fnReader2.Close()
      Throw New aWeldTypesForeignKeyNotFoundException(String.Format( _
      Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aWeldTypes")))
    End If
    fnReader2.Close() 
    Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
  End Sub
	
  ''' <summary>
  ''' Reads one weld by the WeldID held in rowaWelds and copies all 34 columns into it, setting
  ''' RcdFound59 to 1 on a hit and 0 on a miss; the reader is closed either way.
  ''' </summary>
  Private Sub GetByPrimaryKey()
    Dim reader As IDataReader
    
    Dim connDefaultCmd As Deklarit.Data.ReadWriteCommand = _
      connDefault.GetCommand("SELECT [WeldID], [WeldNumber], [WeldDate], [WeldNote], [WeldStatus], [WeldHasHistory], [WeldIsActive], [WeldCompleteDate], [WeldIsInspected], [WeldInspectedDate], [WeldIsNDTRequired], [WeldNDTID], [WeldNDTReportLocation], [WeldNDTReportName], [WeldNDTResultPass], [WeldNDTResultDNC], [WeldDrawing], [WeldProcessID], [WeldProcedureID], [WeldPart1ID], [WeldPart1Description], [WeldPart1HeatNumber], [WeldPart1HeatCert], [WeldPart1Index], [WeldPart1BatchNumber], [WeldPart2ID], [WeldPart2Description], [WeldPart2HeatNumber], [WeldPart2HeatCert], [WeldPart2Index], [WeldPart2BatchNumber], [WeldOrder], [SpoolID], [WeldTypeID] FROM [aWelds] WITH (NOLOCK) WHERE [WeldID] = @WeldID ", False)

  If (connDefaultCmd.IDbCommand.Parameters.Count = 0) Then
	connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID",DbType.Int64))
   End If
    connDefaultCmd.SetParameter(0, Me.rowaWelds.Item("WeldID"))
    
    
    reader = connDefaultCmd.FetchData()
    If connDefaultCmd.HasMoreRows Then
      RcdFound59 = 1
      Me.rowaWelds("WeldID") = dsDefault.Db.GetInt64(reader,  0 )
      Me.rowaWelds("WeldNumber") = dsDefault.Db.GetString(reader,  1 )
      Me.rowaWelds("WeldDate") = dsDefault.Db.GetDateTime(reader,  2 )
      Me.rowaWelds("WeldNote") = dsDefault.Db.GetString(reader,  3 )
      Me.rowaWelds("WeldStatus") = dsDefault.Db.GetInt64(reader,  4 )
      Me.rowaWelds("WeldHasHistory") = dsDefault.Db.GetBoolean(reader,  5 )
      Me.rowaWelds("WeldIsActive") = dsDefault.Db.GetBoolean(reader,  6 )
      Me.rowaWelds("WeldCompleteDate") = dsDefault.Db.GetDateTime(reader,  7 )
      Me.rowaWelds("WeldIsInspected") = dsDefault.Db.GetBoolean(reader,  8 )
      Me.rowaWelds("WeldInspectedDate") = dsDefault.Db.GetDateTime(reader,  9 )
      Me.rowaWelds("WeldIsNDTRequired") = dsDefault.Db.GetBoolean(reader,  10 )
      Me.rowaWelds("WeldNDTID") = dsDefault.Db.GetInt64(reader,  11 )
      Me.rowaWelds("WeldNDTReportLocation") = dsDefault.Db.GetString(reader,  12 )
      Me.rowaWelds("WeldNDTReportName") = dsDefault.Db.GetString(reader,  13 )
      Me.rowaWelds("WeldNDTResultPass") = dsDefault.Db.GetBoolean(reader,  14 )
      Me.rowaWelds("WeldNDTResultDNC") = dsDefault.Db.GetBoolean(reader,  15 )
      Me.rowaWelds("WeldDrawing") = dsDefault.Db.GetString(reader,  16 )
      Me.rowaWelds("WeldProcessID") = dsDefault.Db.GetInt64(reader,  17 )
      Me.rowaWelds("WeldProcedureID") = dsDefault.Db.GetInt64(reader,  18 )
      Me.rowaWelds("WeldPart1ID") = dsDefault.Db.GetInt64(reader,  19 )
      Me.rowaWelds("WeldPart1Description") = dsDefault.Db.GetString(reader,  20 )
      Me.rowaWelds("WeldPart1HeatNumber") = dsDefault.Db.GetString(reader,  21 )
      Me.rowaWelds("WeldPart1HeatCert") = dsDefault.Db.GetString(reader,  22 )
      Me.rowaWelds("WeldPart1Index") = dsDefault.Db.GetInt32(reader,  23 )
      Me.rowaWelds("WeldPart1BatchNumber") = dsDefault.Db.GetString(reader,  24 )
      Me.rowaWelds("WeldPart2ID") = dsDefault.Db.GetInt64(reader,  25 )
      Me.rowaWelds("WeldPart2Description") = dsDefault.Db.GetString(reader,  26 )
      Me.rowaWelds("WeldPart2HeatNumber") = dsDefault.Db.GetString(reader,  27 )
      Me.rowaWelds("WeldPart2HeatCert") = dsDefault.Db.GetString(reader,  28 )
      Me.rowaWelds("WeldPart2Index") = dsDefault.Db.GetInt32(reader,  29 )
      Me.rowaWelds("WeldPart2BatchNumber") = dsDefault.Db.GetString(reader,  30 )
      Me.rowaWelds("WeldOrder") = dsDefault.Db.GetInt32(reader,  31 )
      Me.rowaWelds("SpoolID") = dsDefault.Db.GetInt64(reader,  32 ) 
      Me.rowaWelds("WeldTypeID") = dsDefault.Db.GetInt64(reader,  33 )
       ' Gx_mode is saved and put back around the Select mode, so the caller's mode survives this
       ' read.
       sMode59 = Gx_mode
       Gx_mode = StatementType.Select 
           
       Gx_mode = sMode59 
    Else
      RcdFound59 = 0
    End If
    reader.Close() 
  End Sub
  
  ''' <summary>
  ''' For updates and deletes, rereads the database row with UPDLOCK inside the Update transaction
  ''' and compares it with the values captured by ReadRowAwelds. A lock report throws
  ''' aWeldsDataLockedException; a missing row or any differing column throws
  ''' aWeldsDataChangedException. For example, a weld loaded with WeldOrder 3 that was changed to 4
  ''' in the database fails the last test and the batch rolls back. Insert mode skips the check.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyAwelds()
    Dim rdr As IDataReader
    If (Gx_mode <> StatementType.Insert) Then 
      
      ' UPDLOCK holds the row's lock until the transaction commits or rolls back, so the row
      ' cannot be changed by others between this check and the write.
      Dim connDefaultCmd As Deklarit.Data.ReadWriteCommand = _
        connDefault.GetCommand("SELECT [WeldID], [WeldNumber], [WeldDate], [WeldNote], [WeldStatus], [WeldHasHistory], [WeldIsActive], [WeldCompleteDate], [WeldIsInspected], [WeldInspectedDate], [WeldIsNDTRequired], [WeldNDTID], [WeldNDTReportLocation], [WeldNDTReportName], [WeldNDTResultPass], [WeldNDTResultDNC], [WeldDrawing], [WeldProcessID], [WeldProcedureID], [WeldPart1ID], [WeldPart1Description], [WeldPart1HeatNumber], [WeldPart1HeatCert], [WeldPart1Index], [WeldPart1BatchNumber], [WeldPart2ID], [WeldPart2Description], [WeldPart2HeatNumber], [WeldPart2HeatCert], [WeldPart2Index], [WeldPart2BatchNumber], [WeldOrder], [SpoolID], [WeldTypeID] FROM [aWelds] WITH (UPDLOCK) WHERE [WeldID] = @WeldID ", False)

      If (connDefaultCmd.IDbCommand.Parameters.Count = 0) Then 
		connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID",DbType.Int64))
       End If
      connDefaultCmd.SetParameter(0, Me.rowaWelds.Item("WeldID"))
      
      
      rdr = connDefaultCmd.FetchData()
      ' Locked is a flag the command sets during FetchData; the reader is closed before throwing.
      If connDefaultCmd.Locked Then
        rdr.Close()
        Throw New aWeldsDataLockedException( _
        String.Format( _
        Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aWelds")))
      End If
      
      
      ' The 33 comparisons are split over six If statements; each one after the first starts with
      ' _Condition, so a difference found earlier short-circuits the rest.
      _Condition = False
     
      ' A missing row is tested first, before any column is read. Strings go through
      ' StringUtil.ObjectStringEquals and dates through DateTimeUtil.ObjectDateEquals; other
      ' columns use Equals on the boxed original, which compares type as well as value, so an
      ' Int64 original matches only an Int64 read.
      If Not(connDefaultCmd.HasMoreRows) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldNumberOriginal, dsDefault.Db.GetString(rdr,  1 )))) OrElse Not ((DateTimeUtil.ObjectDateEquals(Me.m__WeldDateOriginal, dsDefault.Db.GetDateTime(rdr,  2 )))) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldNoteOriginal, dsDefault.Db.GetString(rdr,  3 )))) OrElse Not ((Me.m__WeldStatusOriginal.Equals(dsDefault.Db.GetInt64(rdr,  4 )))) OrElse Not ((Me.m__WeldHasHistoryOriginal.Equals(dsDefault.Db.GetBoolean(rdr,  5 )))) Then
        _Condition = True
      End If
      If _Condition OrElse Not ((Me.m__WeldIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(rdr,  6 )))) OrElse Not ((DateTimeUtil.ObjectDateEquals(Me.m__WeldCompleteDateOriginal, dsDefault.Db.GetDateTime(rdr,  7 )))) OrElse Not ((Me.m__WeldIsInspectedOriginal.Equals(dsDefault.Db.GetBoolean(rdr,  8 )))) OrElse Not ((DateTimeUtil.ObjectDateEquals(Me.m__WeldInspectedDateOriginal, dsDefault.Db.GetDateTime(rdr,  9 )))) OrElse Not ((Me.m__WeldIsNDTRequiredOriginal.Equals(dsDefault.Db.GetBoolean(rdr,  10 )))) Then
        _Condition = True
      End If
      If _Condition OrElse Not ((Me.m__WeldNDTIDOriginal.Equals(dsDefault.Db.GetInt64(rdr,  11 )))) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldNDTReportLocationOriginal, dsDefault.Db.GetString(rdr,  12 )))) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldNDTReportNameOriginal, dsDefault.Db.GetString(rdr,  13 )))) OrElse Not ((Me.m__WeldNDTResultPassOriginal.Equals(dsDefault.Db.GetBoolean(rdr,  14 )))) OrElse Not ((Me.m__WeldNDTResultDNCOriginal.Equals(dsDefault.Db.GetBoolean(rdr,  15 )))) Then
        _Condition = True
      End If
      If _Condition OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldDrawingOriginal, dsDefault.Db.GetString(rdr,  16 )))) OrElse Not ((Me.m__WeldProcessIDOriginal.Equals(dsDefault.Db.GetInt64(rdr,  17 )))) OrElse Not ((Me.m__WeldProcedureIDOriginal.Equals(dsDefault.Db.GetInt64(rdr,  18 )))) OrElse Not ((Me.m__WeldPart1IDOriginal.Equals(dsDefault.Db.GetInt64(rdr,  19 )))) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldPart1DescriptionOriginal, dsDefault.Db.GetString(rdr,  20 )))) Then
        _Condition = True
      End If
      If _Condition OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldPart1HeatNumberOriginal, dsDefault.Db.GetString(rdr,  21 )))) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldPart1HeatCertOriginal, dsDefault.Db.GetString(rdr,  22 )))) OrElse Not ((Me.m__WeldPart1IndexOriginal.Equals(dsDefault.Db.GetInt32(rdr,  23 )))) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldPart1BatchNumberOriginal, dsDefault.Db.GetString(rdr,  24 )))) OrElse Not ((Me.m__WeldPart2IDOriginal.Equals(dsDefault.Db.GetInt64(rdr,  25 )))) Then
        _Condition = True
      End If
      If _Condition OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldPart2DescriptionOriginal, dsDefault.Db.GetString(rdr,  26 )))) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldPart2HeatNumberOriginal, dsDefault.Db.GetString(rdr,  27 )))) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldPart2HeatCertOriginal, dsDefault.Db.GetString(rdr,  28 )))) OrElse Not ((Me.m__WeldPart2IndexOriginal.Equals(dsDefault.Db.GetInt32(rdr,  29 )))) OrElse Not ((StringUtil.ObjectStringEquals(Me.m__WeldPart2BatchNumberOriginal, dsDefault.Db.GetString(rdr,  30 )))) Then
        _Condition = True
      End If
      ' The last group decides: reaching it with _Condition already True, or finding a difference
      ' here, throws.
      If _Condition OrElse Not ((Me.m__WeldOrderOriginal.Equals(dsDefault.Db.GetInt32(rdr,  31 )))) OrElse Not ((Me.m__SpoolIDOriginal.Equals(dsDefault.Db.GetInt64(rdr,  32 )))) OrElse Not ((Me.m__WeldTypeIDOriginal.Equals(dsDefault.Db.GetInt64(rdr,  33 )))) Then
        rdr.Close()
        Throw New aWeldsDataChangedException( _
        String.Format( _
        Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aWelds")))
      End If
 
      rdr.Close() 
    End If 
  End Sub            

	
  ''' <summary>
  ''' Inserts rowaWelds and writes the identity the database assigns back into its WeldID. The order
  ''' is concurrency check (which does nothing for inserts), aWeldsUpdating event, INSERT, foreign
  ''' key and duplicate key checks, then the aWeldsUpdated event.
  ''' </summary>
  Private Sub InsertAwelds()
    CheckOptimisticConcurrencyAwelds()
    
    AfterConfirmAwelds()
     
    Dim resultReader As IDataReader
    
      ' WeldID is left out of the column list; the batch ends with SELECT SCOPE_IDENTITY(), so the
      ' new key comes back from the same command in the same scope.
      Dim connDefaultCmd As Deklarit.Data.ReadWriteCommand = _
        connDefault.GetCommand("INSERT INTO [aWelds] ([WeldNumber], [WeldDate], [WeldNote], [WeldStatus], [WeldHasHistory], [WeldIsActive], [WeldCompleteDate], [WeldIsInspected], [WeldInspectedDate], [WeldIsNDTRequired], [WeldNDTID], [WeldNDTReportLocation], [WeldNDTReportName], [WeldNDTResultPass], [WeldNDTResultDNC], [WeldDrawing], [WeldProcessID], [WeldProcedureID], [WeldPart1ID], [WeldPart1Description], [WeldPart1HeatNumber], [WeldPart1HeatCert], [WeldPart1Index], [WeldPart1BatchNumber], [WeldPart2ID], [WeldPart2Description], [WeldPart2HeatNumber], [WeldPart2HeatCert], [WeldPart2Index], [WeldPart2BatchNumber], [WeldOrder], [SpoolID], [WeldTypeID]) VALUES (@WeldNumber, @WeldDate, @WeldNote, @WeldStatus, @WeldHasHistory, @WeldIsActive, @WeldCompleteDate, @WeldIsInspected, @WeldInspectedDate, @WeldIsNDTRequired, @WeldNDTID, @WeldNDTReportLocation, @WeldNDTReportName, @WeldNDTResultPass, @WeldNDTResultDNC, @WeldDrawing, @WeldProcessID, @WeldProcedureID, @WeldPart1ID, @WeldPart1Description, @WeldPart1HeatNumber, @WeldPart1HeatCert, @WeldPart1Index, @WeldPart1BatchNumber, @WeldPart2ID, @WeldPart2Description, @WeldPart2HeatNumber, @WeldPart2HeatCert, @WeldPart2Index, @WeldPart2BatchNumber, @WeldOrder, @SpoolID, @WeldTypeID); SELECT SCOPE_IDENTITY()", False)
      ' Parameters are added in the order of the VALUES list and SetParameter fills them by index,
      ' 0 for @WeldNumber up to 32 for @WeldTypeID, so both lists must change together.
      If (connDefaultCmd.IDbCommand.Parameters.Count = 0) Then
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldDate",DbType.Date))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNote",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldStatus",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldHasHistory",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldIsActive",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldCompleteDate",DbType.Date))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldIsInspected",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldInspectedDate",DbType.Date))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldIsNDTRequired",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTReportLocation",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTReportName",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTResultPass",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTResultDNC",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldDrawing",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldProcessID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldProcedureID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1ID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1Description",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1HeatNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1HeatCert",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1Index",DbType.Int32))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1BatchNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2ID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2Description",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2HeatNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2HeatCert",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2Index",DbType.Int32))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2BatchNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldOrder",DbType.Int32))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID",DbType.Int64))
      End If
       
      ' With these bits in ErrorMask, the command reports foreign key and duplicate key failures
      ' through its ForeignKeyError and DupKey flags, which are checked after the statement runs.
      connDefaultCmd.ErrorMask = connDefaultCmd.ErrorMask Or ErrorMask.ForeignKeyError
connDefaultCmd.ErrorMask = connDefaultCmd.ErrorMask Or ErrorMask.DupKey
      connDefaultCmd.SetParameter(0, Me.rowaWelds.Item("WeldNumber"))
      ' The three date columns are set with SetParameterDateObject, the rest with SetParameter.
      connDefaultCmd.SetParameterDateObject(1,  Me.rowaWelds.Item("WeldDate")) 
      connDefaultCmd.SetParameter(2, Me.rowaWelds.Item("WeldNote"))
      connDefaultCmd.SetParameter(3, Me.rowaWelds.Item("WeldStatus"))
      connDefaultCmd.SetParameter(4, Me.rowaWelds.Item("WeldHasHistory"))
      connDefaultCmd.SetParameter(5, Me.rowaWelds.Item("WeldIsActive"))
      connDefaultCmd.SetParameterDateObject(6,  Me.rowaWelds.Item("WeldCompleteDate")) 
      connDefaultCmd.SetParameter(7, Me.rowaWelds.Item("WeldIsInspected"))
      connDefaultCmd.SetParameterDateObject(8,  Me.rowaWelds.Item("WeldInspectedDate")) 
      connDefaultCmd.SetParameter(9, Me.rowaWelds.Item("WeldIsNDTRequired"))
      connDefaultCmd.SetParameter(10, Me.rowaWelds.Item("WeldNDTID"))
      connDefaultCmd.SetParameter(11, Me.rowaWelds.Item("WeldNDTReportLocation"))
      connDefaultCmd.SetParameter(12, Me.rowaWelds.Item("WeldNDTReportName"))
      connDefaultCmd.SetParameter(13, Me.rowaWelds.Item("WeldNDTResultPass"))
      connDefaultCmd.SetParameter(14, Me.rowaWelds.Item("WeldNDTResultDNC"))
      connDefaultCmd.SetParameter(15, Me.rowaWelds.Item("WeldDrawing"))
      connDefaultCmd.SetParameter(16, Me.rowaWelds.Item("WeldProcessID"))
      connDefaultCmd.SetParameter(17, Me.rowaWelds.Item("WeldProcedureID"))
      connDefaultCmd.SetParameter(18, Me.rowaWelds.Item("WeldPart1ID"))
      connDefaultCmd.SetParameter(19, Me.rowaWelds.Item("WeldPart1Description"))
      connDefaultCmd.SetParameter(20, Me.rowaWelds.Item("WeldPart1HeatNumber"))
      connDefaultCmd.SetParameter(21, Me.rowaWelds.Item("WeldPart1HeatCert"))
      connDefaultCmd.SetParameter(22, Me.rowaWelds.Item("WeldPart1Index"))
      connDefaultCmd.SetParameter(23, Me.rowaWelds.Item("WeldPart1BatchNumber"))
      connDefaultCmd.SetParameter(24, Me.rowaWelds.Item("WeldPart2ID"))
      connDefaultCmd.SetParameter(25, Me.rowaWelds.Item("WeldPart2Description"))
      connDefaultCmd.SetParameter(26, Me.rowaWelds.Item("WeldPart2HeatNumber"))
      connDefaultCmd.SetParameter(27, Me.rowaWelds.Item("WeldPart2HeatCert"))
      connDefaultCmd.SetParameter(28, Me.rowaWelds.Item("WeldPart2Index"))
      connDefaultCmd.SetParameter(29, Me.rowaWelds.Item("WeldPart2BatchNumber"))
      connDefaultCmd.SetParameter(30, Me.rowaWelds.Item("WeldOrder"))
      connDefaultCmd.SetParameter(31, Me.rowaWelds.Item("SpoolID"))
      connDefaultCmd.SetParameter(32, Me.rowaWelds.Item("WeldTypeID"))
      resultReader = connDefaultCmd.FetchData()

      ' On a failed insert no identity is read; the reader is only closed.
      If (connDefaultCmd.ForeignKeyError OrElse connDefaultCmd.DupKey) Then
        resultReader.Close()
      Else
        ' SCOPE_IDENTITY returns a decimal, so it is converted to Int64; a returned 1042 becomes
        ' the row's WeldID 1042 and is what the aWeldsUpdated handlers see.
        Me.rowaWelds.WeldID = CType(resultReader.GetDecimal(0), System.Int64)
        resultReader.Close() 

        End If
		
      ' CheckIntegrityErrorsAwelds throws on every path, so a foreign key failure never reaches
      ' the events below.
      If connDefaultCmd.ForeignKeyError Then
        CheckIntegrityErrorsAwelds()
      End If
      ' A duplicate key stops the save, so Update rolls back the batch.
      If connDefaultCmd.DupKey Then
        Throw New ConstraintException(String.Format(Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aWelds")))
      End If
      ' Raised once the row holds its new WeldID; a handler that throws makes Update roll back the
      ' batch.
      OnaWeldsUpdated(New aWeldsEventArgs(Me.rowaWelds, StatementType.Insert))
  EndLevelAwelds()

      
  End Sub      
	
  	
  ''' <summary>
  ''' Same sequence as InsertAwelds, but with an UPDATE keyed by WeldID, which is the last parameter
  ''' at index 33; duplicate keys are not masked here, and the concurrency check has just confirmed
  ''' the row exists under an update lock.
  ''' </summary>
  Private Sub UpdateAwelds()
    CheckOptimisticConcurrencyAwelds()
    
    AfterConfirmAwelds()
     
    ' SET covers all 33 non-key columns, so every column is written even when only one changed.
    Dim connDefaultCmd As Deklarit.Data.ReadWriteCommand = _
        connDefault.GetCommand("UPDATE [aWelds] SET [WeldNumber]=@WeldNumber, [WeldDate]=@WeldDate, [WeldNote]=@WeldNote, [WeldStatus]=@WeldStatus, [WeldHasHistory]=@WeldHasHistory, [WeldIsActive]=@WeldIsActive, [WeldCompleteDate]=@WeldCompleteDate, [WeldIsInspected]=@WeldIsInspected, [WeldInspectedDate]=@WeldInspectedDate, [WeldIsNDTRequired]=@WeldIsNDTRequired, [WeldNDTID]=@WeldNDTID, [WeldNDTReportLocation]=@WeldNDTReportLocation, [WeldNDTReportName]=@WeldNDTReportName, [WeldNDTResultPass]=@WeldNDTResultPass, [WeldNDTResultDNC]=@WeldNDTResultDNC, [WeldDrawing]=@WeldDrawing, [WeldProcessID]=@WeldProcessID, [WeldProcedureID]=@WeldProcedureID, [WeldPart1ID]=@WeldPart1ID, [WeldPart1Description]=@WeldPart1Description, [WeldPart1HeatNumber]=@WeldPart1HeatNumber, [WeldPart1HeatCert]=@WeldPart1HeatCert, [WeldPart1Index]=@WeldPart1Index, [WeldPart1BatchNumber]=@WeldPart1BatchNumber, [WeldPart2ID]=@WeldPart2ID, [WeldPart2Description]=@WeldPart2Description, [WeldPart2HeatNumber]=@WeldPart2HeatNumber, [WeldPart2HeatCert]=@WeldPart2HeatCert, [WeldPart2Index]=@WeldPart2Index, [WeldPart2BatchNumber]=@WeldPart2BatchNumber, [WeldOrder]=@WeldOrder, [SpoolID]=@SpoolID, [WeldTypeID]=@WeldTypeID  WHERE [WeldID] = @WeldID", False)
      If (connDefaultCmd.IDbCommand.Parameters.Count = 0) Then
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldDate",DbType.Date))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNote",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldStatus",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldHasHistory",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldIsActive",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldCompleteDate",DbType.Date))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldIsInspected",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldInspectedDate",DbType.Date))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldIsNDTRequired",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTReportLocation",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTReportName",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTResultPass",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldNDTResultDNC",DbType.Boolean))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldDrawing",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldProcessID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldProcedureID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1ID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1Description",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1HeatNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1HeatCert",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1Index",DbType.Int32))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart1BatchNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2ID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2Description",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2HeatNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2HeatCert",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2Index",DbType.Int32))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldPart2BatchNumber",DbType.AnsiString,250))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldOrder",DbType.Int32))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID",DbType.Int64))
        connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID",DbType.Int64))
       End If
      ' Only foreign key errors are turned into the flag checked below.
      connDefaultCmd.ErrorMask = connDefaultCmd.ErrorMask Or ErrorMask.ForeignKeyError
      connDefaultCmd.SetParameter(0, Me.rowaWelds.Item("WeldNumber"))
      connDefaultCmd.SetParameterDateObject(1,  Me.rowaWelds.Item("WeldDate")) 
      connDefaultCmd.SetParameter(2, Me.rowaWelds.Item("WeldNote"))
      connDefaultCmd.SetParameter(3, Me.rowaWelds.Item("WeldStatus"))
      connDefaultCmd.SetParameter(4, Me.rowaWelds.Item("WeldHasHistory"))
      connDefaultCmd.SetParameter(5, Me.rowaWelds.Item("WeldIsActive"))
      connDefaultCmd.SetParameterDateObject(6,  Me.rowaWelds.Item("WeldCompleteDate")) 
      connDefaultCmd.SetParameter(7, Me.rowaWelds.Item("WeldIsInspected"))
      connDefaultCmd.SetParameterDateObject(8,  Me.rowaWelds.Item("WeldInspectedDate")) 
      connDefaultCmd.SetParameter(9, Me.rowaWelds.Item("WeldIsNDTRequired"))
      connDefaultCmd.SetParameter(10, Me.rowaWelds.Item("WeldNDTID"))
      connDefaultCmd.SetParameter(11, Me.rowaWelds.Item("WeldNDTReportLocation"))
      connDefaultCmd.SetParameter(12, Me.rowaWelds.Item("WeldNDTReportName"))
      connDefaultCmd.SetParameter(13, Me.rowaWelds.Item("WeldNDTResultPass"))
      connDefaultCmd.SetParameter(14, Me.rowaWelds.Item("WeldNDTResultDNC"))
      connDefaultCmd.SetParameter(15, Me.rowaWelds.Item("WeldDrawing"))
      connDefaultCmd.SetParameter(16, Me.rowaWelds.Item("WeldProcessID"))
      connDefaultCmd.SetParameter(17, Me.rowaWelds.Item("WeldProcedureID"))
      connDefaultCmd.SetParameter(18, Me.rowaWelds.Item("WeldPart1ID"))
      connDefaultCmd.SetParameter(19, Me.rowaWelds.Item("WeldPart1Description"))
      connDefaultCmd.SetParameter(20, Me.rowaWelds.Item("WeldPart1HeatNumber"))
      connDefaultCmd.SetParameter(21, Me.rowaWelds.Item("WeldPart1HeatCert"))
      connDefaultCmd.SetParameter(22, Me.rowaWelds.Item("WeldPart1Index"))
      connDefaultCmd.SetParameter(23, Me.rowaWelds.Item("WeldPart1BatchNumber"))
      connDefaultCmd.SetParameter(24, Me.rowaWelds.Item("WeldPart2ID"))
      connDefaultCmd.SetParameter(25, Me.rowaWelds.Item("WeldPart2Description"))
      connDefaultCmd.SetParameter(26, Me.rowaWelds.Item("WeldPart2HeatNumber"))
      connDefaultCmd.SetParameter(27, Me.rowaWelds.Item("WeldPart2HeatCert"))
      connDefaultCmd.SetParameter(28, Me.rowaWelds.Item("WeldPart2Index"))
      connDefaultCmd.SetParameter(29, Me.rowaWelds.Item("WeldPart2BatchNumber"))
      connDefaultCmd.SetParameter(30, Me.rowaWelds.Item("WeldOrder"))
      connDefaultCmd.SetParameter(31, Me.rowaWelds.Item("SpoolID"))
      connDefaultCmd.SetParameter(32, Me.rowaWelds.Item("WeldTypeID"))
      connDefaultCmd.SetParameter(33, Me.rowaWelds.Item("WeldID"))
      connDefaultCmd.ExecuteStmt() 
      ' As with inserts, this path ends in an exception from CheckIntegrityErrorsAwelds.
      If connDefaultCmd.ForeignKeyError Then
        CheckIntegrityErrorsAwelds()
      End If
      OnaWeldsUpdated(New aWeldsEventArgs(Me.rowaWelds, StatementType.Update))
  EndLevelAwelds()
  End Sub 
  ' End level UpdateAwelds
	
  Private Sub Delete()
    ' Forces Delete mode so the concurrency check runs and the aWeldsUpdating event reports a
    ' delete; rowaWelds here is the copy of the original values made by ReadRowAwelds.
    Gx_mode = StatementType.Delete
    CheckOptimisticConcurrencyAwelds()
    
    AfterConfirmAwelds()
	 
      Dim connDefaultCmd As Deklarit.Data.ReadWriteCommand = _
        connDefault.GetCommand("DELETE FROM [aWelds]  WHERE [WeldID] = @WeldID", False)
        If (connDefaultCmd.IDbCommand.Parameters.Count = 0) Then
          	connDefaultCmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID",DbType.Int64))
         End If
      	' A foreign key error on delete means rows in other tables still refer to this weld.
      	connDefaultCmd.ErrorMask = connDefaultCmd.ErrorMask Or ErrorMask.ForeignKeyError
      connDefaultCmd.SetParameter(0, Me.rowaWelds.Item("WeldID"))
      connDefaultCmd.ExecuteStmt()

    ' CheckDeleteErrorsAwelds finds which referencing table blocks the delete.
    If connDefaultCmd.ForeignKeyError Then
      CheckDeleteErrorsAwelds()
    End If
    OnaWeldsUpdated(New aWeldsEventArgs(Me.rowaWelds, StatementType.Delete))
    ' Marks the in-memory row deleted once the database delete has run.
    rowaWelds.Delete()
    ' Gx_mode is saved, set to Delete around EndLevelAwelds and put back afterwards.
    sMode59 = Gx_mode 
    
     Gx_mode = StatementType.Delete
  EndLevelAwelds() 
    Gx_mode = sMode59
  End Sub 
  ' End level Delete
	
  Private Sub CheckDeleteErrorsAwelds()
    ' Looks for a referencing row in aNDTRequest, then aWeldTests, then aWeldEmployeeLink, and
    ' throws the matching InvalidDeleteException at the first table that has one; the "del" format
    ' gets the raw table name. If none is found it returns and Delete carries on.
    Dim fnReader As IDataReader
Dim fnReader2 As IDataReader
Dim fnReader3 As IDataReader
  
    Dim connDefaultCmd1 As Deklarit.Data.ReadWriteCommand = _
    connDefault.GetCommand("SELECT TOP 1 [NDTRequestID] FROM [aNDTRequest] WITH (NOLOCK) WHERE [WeldID] = @WeldID ", False)
    If (connDefaultCmd1.IDbCommand.Parameters.Count = 0) Then
	  connDefaultCmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID",DbType.Int64))
    End If
    connDefaultCmd1.SetParameter(0, Me.rowaWelds.Item("WeldID"))
    fnReader = connDefaultCmd1.FetchData() 
    ' TOP 1 is enough, since only whether a referencing row exists matters.
    If connDefaultCmd1.HasMoreRows Then
      fnReader.Close()
      Throw New aNDTRequestInvalidDeleteException(String.Format( _
      resourceManager.GetString("del"), _
      "aNDTRequest"))
    End If
    fnReader.Close() 

    Dim connDefaultCmd2 As Deklarit.Data.ReadWriteCommand = _
    connDefault.GetCommand("SELECT TOP 1 [WeldTestID] FROM [aWeldTests] WITH (NOLOCK) WHERE [WeldID] = @WeldID ", False)
    If (connDefaultCmd2.IDbCommand.Parameters.Count = 0) Then
	  connDefaultCmd2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID",DbType.Int64))
    End If
    connDefaultCmd2.SetParameter(0, Me.rowaWelds.Item("WeldID"))
    fnReader2 = connDefaultCmd2.FetchData() 
    If connDefaultCmd2.HasMoreRows Then
      fnReader2.Close()
      Throw New aWeldTestsInvalidDeleteException(String.Format( _
      resourceManager.GetString("del"), _
      "aWeldTests"))
    End If
    fnReader2.Close() 

    Dim connDefaultCmd3 As Deklarit.Data.ReadWriteCommand = _
    connDefault.GetCommand("SELECT TOP 1 [WeldEmployeeLinkID] FROM [aWeldEmployeeLink] WITH (NOLOCK) WHERE [WeldID] = @WeldID ", False)
    If (connDefaultCmd3.IDbCommand.Parameters.Count = 0) Then
	  connDefaultCmd3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID",DbType.Int64))
    End If
    connDefaultCmd3.SetParameter(0, Me.rowaWelds.Item("WeldID"))
    fnReader3 = connDefaultCmd3.FetchData() 
    If connDefaultCmd3.HasMoreRows Then
      fnReader3.Close()
      Throw New aWeldEmployeeLinkInvalidDeleteException(String.Format( _
      resourceManager.GetString("del"), _
      "aWeldEmployeeLink"))
    End If
    fnReader3.Close() 
  
End Sub     
	
  ''' <summary>
  ''' Clears IsModified after each insert, update and delete.
  ''' </summary>
  Private Sub EndLevelAwelds()
       IsModified = 0


  End Sub 

#Region "Scan Routines"
   
   
  
    ''' <summary>
    ''' Builds and runs the scan for one WeldID, then loads the results through ScanLoadAwelds and
    ''' LoadDataAwelds. All Scan routines share three query shapes: a negative maxRows gives an
    ''' unlimited SELECT, startRow 0 gives SELECT TOP maxRows, and otherwise ROW_NUMBER over WeldID
    ''' keeps rows startRow+1 to startRow+maxRows, so startRow 5 with maxRows 5 keeps rows 6 to 10.
    ''' </summary>
    Private Sub ScanByWeldID(ByVal startRow As Integer, ByVal maxRows As Integer)
     
    m_WhereString = " WHERE TM1.[WeldID] = @WeldID"
    
    If (maxRows >= 0) Then
     
      If (startRow = 0) Then
        ' startRow and maxRows are integers turned into text, so only digits reach the SQL; the
        ' key itself goes in as a parameter.
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString59 & "  FROM [aWelds] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WeldID]"
      Else
        ' DK_PAGENUM is an extra column after the 34 selected ones; ScanLoadAwelds reads only
        ' ordinals 0 to 33, so it is ignored.
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString59 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WeldID] ) AS DK_PAGENUM   FROM [aWelds] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString59 & " FROM [aWelds] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WeldID] "
    End If
     
    cmaWeldsSelect6 = connDefault.GetCommand(scmdbuf, False)
    If (cmaWeldsSelect6.IDbCommand.Parameters.Count = 0) Then
	  cmaWeldsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID",DbType.Int64))
    End If
    ' The key comes from the carrier row prepared by FillByWeldID.
    cmaWeldsSelect6.SetParameter(0, Me.rowaWelds.Item("WeldID"))    
    aWeldsSelect6 = cmaWeldsSelect6.FetchData() 

    ' Cleared before the first row is copied; ScanLoadAwelds sets it to 1 when the reader has a
    ' row.
    RcdFound59 = 0
    ScanLoadAwelds()
    LoadDataAwelds(maxRows)
    
  End Sub
   ''' <summary>
   ''' Same query shapes filtered by WeldTypeID, whose value comes from the carrier row set by
   ''' FillByWeldTypeID or FillPageByWeldTypeID.
   ''' </summary>
   Private Sub ScanByWeldTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
     
    m_WhereString = " WHERE TM1.[WeldTypeID] = @WeldTypeID"
    
    If (maxRows >= 0) Then
     
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString59 & "  FROM [aWelds] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WeldID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString59 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WeldID] ) AS DK_PAGENUM   FROM [aWelds] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString59 & " FROM [aWelds] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WeldID] "
    End If
     
    cmaWeldsSelect6 = connDefault.GetCommand(scmdbuf, False)
    If (cmaWeldsSelect6.IDbCommand.Parameters.Count = 0) Then
	  cmaWeldsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID",DbType.Int64))
    End If
    cmaWeldsSelect6.SetParameter(0, Me.rowaWelds.Item("WeldTypeID"))    
    aWeldsSelect6 = cmaWeldsSelect6.FetchData() 

    RcdFound59 = 0
    ScanLoadAwelds()
    LoadDataAwelds(maxRows)
    
  End Sub
  'Scan With SpoolID
    Private Sub ScanBySpoolID(ByVal startRow As Integer, ByVal maxRows As Integer)
     
    ' Same query shapes filtered by SpoolID, whose value comes from the carrier row set by
    ' FillBySpoolID or FillPageBySpoolID.
    m_WhereString = " WHERE TM1.[SpoolID] = @SpoolID"
    
    If (maxRows >= 0) Then
     
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString59 & "  FROM [aWelds] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WeldID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString59 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WeldID] ) AS DK_PAGENUM   FROM [aWelds] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString59 & " FROM [aWelds] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WeldID] "
    End If
       
    cmaWeldsSelect6 = connDefault.GetCommand(scmdbuf, False)
    If (cmaWeldsSelect6.IDbCommand.Parameters.Count = 0) Then
	  cmaWeldsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID",DbType.Int64))
    End If
    cmaWeldsSelect6.SetParameter(0, Me.rowaWelds.Item("SpoolID"))        
    aWeldsSelect6 = cmaWeldsSelect6.FetchData() 

    RcdFound59 = 0
    ScanLoadAwelds()
    LoadDataAwelds(maxRows)
    
  End Sub
  'EndScan With SpoolID
    Private Sub ScanStartAwelds(ByVal startRow As Integer, ByVal maxRows As Integer)
     
    ' Unfiltered scan used by Fill and FillPage: the empty WHERE keeps every row, and no parameter
    ' is added.
    m_WhereString = ""
    
    If (maxRows >= 0) Then
     
      If (startRow = 0) Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString59 & "  FROM [aWelds] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WeldID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString59 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WeldID] ) AS DK_PAGENUM   FROM [aWelds] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " & m_SelectString59 & " FROM [aWelds] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WeldID] "
    End If
       
    cmaWeldsSelect6 = connDefault.GetCommand(scmdbuf, False)
    aWeldsSelect6 = cmaWeldsSelect6.FetchData() 

    RcdFound59 = 0
    ScanLoadAwelds()
    LoadDataAwelds(maxRows)
    
  End Sub
  
  ''' <summary>
  ''' Advances the shared reader, stores in HasMoreRows whether a row was read, then copies that row
  ''' into rowaWelds through ScanLoadAwelds.
  ''' </summary>
  Private Sub ScanNextAwelds()
    cmaWeldsSelect6.HasMoreRows = aWeldsSelect6.Read()
    RcdFound59 = 0
    ScanLoadAwelds() 
  End Sub
  
  ''' <summary>
  ''' Copies the reader's current row into rowaWelds by ordinal and sets RcdFound59 to 1; at the end
  ''' of the reader it leaves rowaWelds untouched and RcdFound59 at the 0 its caller set.
  ''' </summary>
  Private Sub ScanLoadAwelds()
    Gx_mode = StatementType.Select 
    If (cmaWeldsSelect6.HasMoreRows) Then
      RcdFound59 = 1
      
      ' Ordinals 0 to 33 must follow the order of m_SelectString59; the Db getters convert each
      ' column to the type named.
      Me.rowaWelds.Item("WeldID") = dsDefault.Db.GetInt64(aWeldsSelect6, 0)
      Me.rowaWelds.Item("WeldNumber") = dsDefault.Db.GetString(aWeldsSelect6, 1)
      Me.rowaWelds.Item("WeldDate") = dsDefault.Db.GetDateTime(aWeldsSelect6, 2)
      Me.rowaWelds.Item("WeldNote") = dsDefault.Db.GetString(aWeldsSelect6, 3)
      Me.rowaWelds.Item("WeldStatus") = dsDefault.Db.GetInt64(aWeldsSelect6, 4)
      Me.rowaWelds.Item("WeldHasHistory") = dsDefault.Db.GetBoolean(aWeldsSelect6, 5)
      Me.rowaWelds.Item("WeldIsActive") = dsDefault.Db.GetBoolean(aWeldsSelect6, 6)
      Me.rowaWelds.Item("WeldCompleteDate") = dsDefault.Db.GetDateTime(aWeldsSelect6, 7)
      Me.rowaWelds.Item("WeldIsInspected") = dsDefault.Db.GetBoolean(aWeldsSelect6, 8)
      Me.rowaWelds.Item("WeldInspectedDate") = dsDefault.Db.GetDateTime(aWeldsSelect6, 9)
      Me.rowaWelds.Item("WeldIsNDTRequired") = dsDefault.Db.GetBoolean(aWeldsSelect6, 10)
      Me.rowaWelds.Item("WeldNDTID") = dsDefault.Db.GetInt64(aWeldsSelect6, 11)
      Me.rowaWelds.Item("WeldNDTReportLocation") = dsDefault.Db.GetString(aWeldsSelect6, 12)
      Me.rowaWelds.Item("WeldNDTReportName") = dsDefault.Db.GetString(aWeldsSelect6, 13)
      Me.rowaWelds.Item("WeldNDTResultPass") = dsDefault.Db.GetBoolean(aWeldsSelect6, 14)
      Me.rowaWelds.Item("WeldNDTResultDNC") = dsDefault.Db.GetBoolean(aWeldsSelect6, 15)
      Me.rowaWelds.Item("WeldDrawing") = dsDefault.Db.GetString(aWeldsSelect6, 16)
      Me.rowaWelds.Item("WeldProcessID") = dsDefault.Db.GetInt64(aWeldsSelect6, 17)
      Me.rowaWelds.Item("WeldProcedureID") = dsDefault.Db.GetInt64(aWeldsSelect6, 18)
      Me.rowaWelds.Item("WeldPart1ID") = dsDefault.Db.GetInt64(aWeldsSelect6, 19)
      Me.rowaWelds.Item("WeldPart1Description") = dsDefault.Db.GetString(aWeldsSelect6, 20)
      Me.rowaWelds.Item("WeldPart1HeatNumber") = dsDefault.Db.GetString(aWeldsSelect6, 21)
      Me.rowaWelds.Item("WeldPart1HeatCert") = dsDefault.Db.GetString(aWeldsSelect6, 22)
      Me.rowaWelds.Item("WeldPart1Index") = dsDefault.Db.GetInt32(aWeldsSelect6, 23)
      Me.rowaWelds.Item("WeldPart1BatchNumber") = dsDefault.Db.GetString(aWeldsSelect6, 24)
      Me.rowaWelds.Item("WeldPart2ID") = dsDefault.Db.GetInt64(aWeldsSelect6, 25)
      Me.rowaWelds.Item("WeldPart2Description") = dsDefault.Db.GetString(aWeldsSelect6, 26)
      Me.rowaWelds.Item("WeldPart2HeatNumber") = dsDefault.Db.GetString(aWeldsSelect6, 27)
      Me.rowaWelds.Item("WeldPart2HeatCert") = dsDefault.Db.GetString(aWeldsSelect6, 28)
      Me.rowaWelds.Item("WeldPart2Index") = dsDefault.Db.GetInt32(aWeldsSelect6, 29)
      Me.rowaWelds.Item("WeldPart2BatchNumber") = dsDefault.Db.GetString(aWeldsSelect6, 30)
      Me.rowaWelds.Item("WeldOrder") = dsDefault.Db.GetInt32(aWeldsSelect6, 31)
      Me.rowaWelds.Item("SpoolID") = dsDefault.Db.GetInt64(aWeldsSelect6, 32)
      Me.rowaWelds.Item("WeldTypeID") = dsDefault.Db.GetInt64(aWeldsSelect6, 33)
    
    End If 
  End Sub

  ''' <summary>
  ''' Closes the scan reader; LoadDataAwelds calls it after the loop on every path.
  ''' </summary>
  Private Sub ScanEndAwelds()
    aWeldsSelect6.Close() 
  End Sub 
#End Region
  
  ''' <summary>
  ''' Raises aWeldsUpdating with the current row and Gx_mode just before the write; a handler may
  ''' change the row's values, which the write then reads, or throw to stop the save.
  ''' </summary>
  Private Sub AfterConfirmAwelds()
    
    OnaWeldsUpdating(New aWeldsEventArgs(Me.rowaWelds, Gx_mode))
  End Sub

  ''' <summary>
  ''' A fresh detached row for the next reader row to be copied into.
  ''' </summary>
  Private Sub CreateNewRowAwelds()
    Me.rowaWelds = Me.aWeldsSet.aWelds.NewaWeldsRow()
	 
  End Sub

  ''' <summary>
  ''' Unfiltered load: a new row is created first because the scan copies its first result into
  ''' rowaWelds before adding it.
  ''' </summary>
  Private Sub LoadChildAwelds(ByVal startRow As Integer, ByVal maxRows As Integer)
    CreateNewRowAwelds()
    Dim enforceConstraints As Boolean = Me.aWeldsSet.EnforceConstraints
    ' BeginLoadData turns off notifications, index maintenance and constraints while rows are
    ' added, and EndLoadData turns them back on; the DataSet's EnforceConstraints is then put back
    ' to its earlier value.
    Me.aWeldsSet.aWelds.BeginLoadData()
    ScanStartAwelds(startRow,maxRows)
    Me.aWeldsSet.aWelds.EndLoadData()
    Me.aWeldsSet.EnforceConstraints = enforceConstraints
  End Sub

  ''' <summary>
  ''' Adds scanned rows until the reader ends or maxRows rows are added. With maxRows -1 and three
  ''' matches, count never equals -1, so the loop adds all three and stops when ScanNextAwelds sets
  ''' RcdFound59 to 0; with maxRows 2 it stops after two. The row created after the last add is
  ''' never added.
  ''' </summary>
  Private Sub LoadDataAwelds(ByVal maxRows As Integer)
    Dim count As Integer = 0

    If (RcdFound59 <> 0) Then
      ' Copies the first reader row into rowaWelds again before the loop adds it.
      ScanLoadAwelds()
      ' count starts at 0, so maxRows 0 adds nothing.
      Do While (RcdFound59 <> 0 AndAlso count <> maxRows)
        count += 1
        LoadRowAwelds()
        CreateNewRowAwelds()
        ScanNextAwelds()
      Loop
    End If
    ' When the loop ends because the reader ran out, RcdFound59 is 0; without this step
    ' FillByWeldID would report a found weld as missing.
    If count > 0 Then
      RcdFound59 = 1
    End If
    ScanEndAwelds()
    ' After the load rowaWelds refers to the last row of the table instead of the leftover
    ' detached row.
    If (Me.aWeldsSet.aWelds.Count > 0) Then
      Me.rowaWelds = Me.aWeldsSet.aWelds.Item(Me.aWeldsSet.aWelds.Count - 1)
    End If
  End Sub     

' more loading sub routines
  
  Private Sub LoadByWeldID(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Keyed load with the same load-data bracket as LoadChildAwelds; unlike it, it keeps the
    ' carrier row already in rowaWelds instead of creating a new one, because the scan needs its
    ' key.
    Dim enforceConstraints As Boolean = Me.aWeldsSet.EnforceConstraints
    Me.aWeldsSet.aWelds.BeginLoadData()
    ScanByWeldID(startRow, maxRows)
    Me.aWeldsSet.aWelds.EndLoadData() 
    Me.aWeldsSet.EnforceConstraints = enforceConstraints
    If (Me.aWeldsSet.aWelds.Count > 0) Then
      Me.rowaWelds = Me.aWeldsSet.aWelds.Item(Me.aWeldsSet.aWelds.Count - 1)
    End If
  End Sub
  'Macro Load With SpoolID 
  Private Sub LoadBySpoolID(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Same bracket around the SpoolID scan, keeping the carrier row that holds the SpoolID.
    Dim enforceConstraints As Boolean = Me.aWeldsSet.EnforceConstraints
    Me.aWeldsSet.aWelds.BeginLoadData()
    ScanBySpoolID(startRow, maxRows)
    Me.aWeldsSet.aWelds.EndLoadData() 
    Me.aWeldsSet.EnforceConstraints = enforceConstraints
    If (Me.aWeldsSet.aWelds.Count > 0) Then
      Me.rowaWelds = Me.aWeldsSet.aWelds.Item(Me.aWeldsSet.aWelds.Count - 1)
    End If
  End Sub
 'Macro Load With WeldTypeID 
  Private Sub LoadByWeldTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Same bracket around the WeldTypeID scan, keeping the carrier row that holds the WeldTypeID.
    Dim enforceConstraints As Boolean = Me.aWeldsSet.EnforceConstraints
    Me.aWeldsSet.aWelds.BeginLoadData()
    ScanByWeldTypeID(startRow, maxRows)
    Me.aWeldsSet.aWelds.EndLoadData() 
    Me.aWeldsSet.EnforceConstraints = enforceConstraints
    If (Me.aWeldsSet.aWelds.Count > 0) Then
      Me.rowaWelds = Me.aWeldsSet.aWelds.Item(Me.aWeldsSet.aWelds.Count - 1)
    End If
  End Sub
 
#Region "Others"
  ''' <summary>
  ''' Adds the detached rowaWelds to the aWelds table; a DataRow can join a table only once, which
  ''' is why a new row is created before each read.
  ''' </summary>
  Private Sub AddRowAwelds()
    Me.aWeldsSet.aWelds.AddaWeldsRow(Me.rowaWelds)
  End Sub
  
#End Region

#Region "Events"
''' <summary>
''' Raised after each insert, update or delete has run in the database, still inside the Update
''' transaction.
''' </summary>
Public Event aWeldsUpdated As aWeldsUpdateEventHandler
Private Sub OnaWeldsUpdated(ByVal e As aWeldsEventArgs)
  ' aWeldsUpdatedEvent is the field Visual Basic creates for the event; it is Nothing while no
  ' handler is attached.
  If Not (Me.aWeldsUpdatedEvent Is Nothing) Then
      RaiseEvent aWeldsUpdated(Me, e)
  End If
End Sub

''' <summary>
''' Raised before each write with the row and its statement type; see AfterConfirmAwelds.
''' </summary>
Public Event aWeldsUpdating As aWeldsUpdateEventHandler
Private Sub OnaWeldsUpdating(ByVal e As aWeldsEventArgs)
  If Not (Me.aWeldsUpdatingEvent Is Nothing) Then
      RaiseEvent aWeldsUpdating(Me, e)
  End If
End Sub
#End Region

''' <summary>
''' Disposes the DataStore created by InitializeMembers; the public methods that start with
''' InitializeMembers call it in a Finally block, or before throwing in Update.
''' </summary>
Protected Sub Cleanup()
    dsDefault.Dispose()
End Sub

  ''' <summary>
  ''' Resets the per-call fields and loads the resource managers; the original-value fields get new
  ''' plain objects, which Equals only themselves, so the Equals comparisons in
  ''' CheckOptimisticConcurrencyAwelds cannot match them until ReadRowAwelds fills them.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
    
    RcdFound59 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False

    m__WeldNumberOriginal = New Object
    m__WeldDateOriginal = New Object
    m__WeldNoteOriginal = New Object
    m__WeldStatusOriginal = New Object
    m__WeldHasHistoryOriginal = New Object
    m__WeldIsActiveOriginal = New Object
    m__WeldCompleteDateOriginal = New Object
    m__WeldIsInspectedOriginal = New Object
    m__WeldInspectedDateOriginal = New Object
    m__WeldIsNDTRequiredOriginal = New Object
    m__WeldNDTIDOriginal = New Object
    m__WeldNDTReportLocationOriginal = New Object
    m__WeldNDTReportNameOriginal = New Object
    m__WeldNDTResultPassOriginal = New Object
    m__WeldNDTResultDNCOriginal = New Object
    m__WeldDrawingOriginal = New Object
    m__WeldProcessIDOriginal = New Object
    m__WeldProcedureIDOriginal = New Object
    m__WeldPart1IDOriginal = New Object
    m__WeldPart1DescriptionOriginal = New Object
    m__WeldPart1HeatNumberOriginal = New Object
    m__WeldPart1HeatCertOriginal = New Object
    m__WeldPart1IndexOriginal = New Object
    m__WeldPart1BatchNumberOriginal = New Object
    m__WeldPart2IDOriginal = New Object
    m__WeldPart2DescriptionOriginal = New Object
    m__WeldPart2HeatNumberOriginal = New Object
    m__WeldPart2HeatCertOriginal = New Object
    m__WeldPart2IndexOriginal = New Object
    m__WeldPart2BatchNumberOriginal = New Object
    m__WeldOrderOriginal = New Object
    m__SpoolIDOriginal = New Object
    m__WeldTypeIDOriginal = New Object

_Condition = False
 IsModified = 0
    m_WhereString = ""
    
     ' Takes the transaction already set on this thread, read again on each call, so calls made
     ' inside it join it.
     If Transaction Is Nothing OrElse m_TransactionFromSlot Then
      ' Assigning through the property clears m_TransactionFromSlot, so the next line sets it True
      ' again.
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      m_TransactionFromSlot = True
    End If
  End Sub
 ''' <summary>
 ''' Event data for aWeldsUpdating and aWeldsUpdated: the row being saved and whether it is an
 ''' insert, update or delete. Row has a setter, but the adapter keeps using its own rowaWelds, so
 ''' replacing Row does not change what is written.
 ''' </summary>
 Public Class aWeldsEventArgs
    Inherits EventArgs

    Private m_statementType As StatementType
    Private m_dataRow As aWeldsDataSet.aWeldsRow
    
    Public Sub New(ByVal row As aWeldsDataSet.aWeldsRow, ByVal statementType As StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub 

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    Public Property Row() As aWeldsDataSet.aWeldsRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As aWeldsDataSet.aWeldsRow)
        m_dataRow = Value
      End Set
    End Property

  End Class

#Region "Exceptions"
  
''' <summary>
''' Thrown by the keyed Fill when no weld has the requested WeldID. Each exception class below only
''' forwards its constructors to its base class, including the protected one used by serialization.
''' </summary>
<Serializable()> _
Public Class aWeldsNotFoundException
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
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub
End Class  
  
''' <summary>
''' Thrown when an inserted or updated weld has a SpoolID with no aSpools row.
''' </summary>
<Serializable()> _
Public Class aSpoolsForeignKeyNotFoundException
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
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub
End Class  
''' <summary>
''' Thrown when an inserted or updated weld has a WeldTypeID with no aWeldTypes row.
''' </summary>
<Serializable()> _
Public Class aWeldTypesForeignKeyNotFoundException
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
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub
End Class  
  ''' <summary>
  ''' Thrown by CheckIntegrityErrorsAwelds when a foreign key error occurs and both parent lookups
  ''' succeed; it has the same simple name as its base class but is nested in this adapter.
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
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub
End Class  
''' <summary>
''' Thrown when the UPDLOCK read in CheckOptimisticConcurrencyAwelds reports the row as locked.
''' </summary>
<Serializable()> _
Public Class aWeldsDataLockedException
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
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub
End Class
''' <summary>
''' Thrown when the database row is gone or differs from the values captured when it was read.
''' </summary>
<Serializable()> _
Public Class aWeldsDataChangedException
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
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub
End Class 
  
  ''' <summary>
  ''' Thrown when aNDTRequest rows still refer to a weld being deleted.
  ''' </summary>
  <Serializable()> _
Public Class aNDTRequestInvalidDeleteException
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
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub
End Class  
  
''' <summary>
''' Thrown when aWeldTests rows still refer to a weld being deleted.
''' </summary>
<Serializable()> _
Public Class aWeldTestsInvalidDeleteException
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
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub
End Class  
  
''' <summary>
''' Thrown when aWeldEmployeeLink rows still refer to a weld being deleted.
''' </summary>
<Serializable()> _
Public Class aWeldEmployeeLinkInvalidDeleteException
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
  Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
    MyBase.New(info, context)
  End Sub
End Class  
#End Region

''' <summary>
''' Signature shared by both events: the adapter as sender and the row with its statement type.
''' </summary>
Public Delegate Sub aWeldsUpdateEventHandler(ByVal sender As Object, ByVal e As aWeldsEventArgs)
  
End Class
