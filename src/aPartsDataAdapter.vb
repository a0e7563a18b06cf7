' Loads rows of the aParts table into an aPartsDataSet and writes the set's pending changes back
' to SQL Server through the Deklarit data runtime. Each call that reaches the database first runs
' InitializeMembers, which resets per-call state, picks up a transaction and builds a fresh
' DataStore, and ends with Cleanup, which disposes that DataStore. Reads flow from a Fill method
' through a Load method and a Scan method into ScanLoadAparts and LoadDataAparts, with the field
' rowaParts acting as the single cursor row that is filled from the reader and then added to the
' table. Writes flow from Update through ReadRowAparts into InsertAparts, UpdateAparts or Delete.
' Each of those runs a concurrency check, raises aPartsUpdating, executes its SQL, turns database
' error flags into typed exceptions and raises aPartsUpdated, all inside one connection
' transaction.
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Text

'''<summary>
'''Represents the adapter calls Deklarit data runtime used 
'''to configure, fill and update database datasets.
'''</summary>
Public Class aPartsDataAdapter
  Implements System.Data.IDataAdapter, IaPartsDataAdapter

  '''<summary>
  '''Represents the local instance of the aParts data set.
  '''</summary>
  Private aPartsSet As aPartsDataSet

  'Represents the current transaction
  Private daCurrentTransaction As System.Data.IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction was taken from the thread data slot by Initialize rather than
  ''' assigned through Transaction. Only then may the next call replace it with whatever the slot
  ''' holds at that moment. Assigning Transaction clears the flag, so an explicitly given
  ''' transaction stays in use across calls until it is set to Nothing.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean

  'Represents the local instance of the aPartsRow object.
  Private rowaParts As aPartsDataSet.aPartsRow

  'Represents the local array of DbParameter objects used to retrieve a tables primary key.
  Private fillDataParameters() As DbParameter

  '''<summary>
  '''This runs the constructor of MyBase (Object) implicitly.
  '''</summary>
  Sub New()
  End Sub

  ''' <summary>
  ''' Prepares per-call state before any database work: a fresh aPartsSet, which most fill paths
  ''' then replace with the caller's set; the resets and transaction pickup in Initialize; and a new
  ''' DataStore built from a SqlServer2005Handler, the SqlClient provider, the configured connection
  ''' string and the transaction slot name. Initialize must run first because GetReadWriteConnection
  ''' is later passed daCurrentTransaction, which Initialize may fill from the slot. Callers pair
  ''' this with Cleanup, which disposes the DataStore created here.
  ''' </summary>
  Private Sub InitializeMembers()
    aPartsSet = New aPartsDataSet
    Initialize()

    dsDefault = New Deklarit.Data.DataStore( _
        New Deklarit.Data.SqlServer2005Handler, _
        "System.Data.SqlClient", _
        RalroLix.Configuration.ConnectionString, _
        RalroLix.DeklaritTransaction.TransactionSlotName)
  End Sub


#Region " Adapter - Constants declaration "

  ''' <summary>
  ''' Column list shared by every Scan query, aliased to TM1. Its order fixes the reader ordinals 0
  ''' to 19 that ScanLoadAparts reads, so a column added, removed or moved here must be matched
  ''' there. The paged queries append DK_PAGENUM after these columns, which leaves ordinals 0 to 19
  ''' unchanged.
  ''' </summary>
  Private ReadOnly m_SelectString33 As String = "TM1.[PartID], " + _
        "TM1.[PartNumber], " + _
        "TM1.[PartName], " + _
        "TM1.[PartDescription], " + _
        "TM1.[PartIsActive], " + _
        "TM1.[PartLastPurchasePrice], " + _
        "TM1.[PartLastPurchaseDate], " + _
        "TM1.[PartMYOBNumber], " + _
        "TM1.[PartQuantityOnHand], " + _
        "TM1.[PartMainCategory], " + _
        "TM1.[PartSubCategory1], " + _
        "TM1.[PartSubCategory2], " + _
        "TM1.[PartSubCategory3], " + _
        "TM1.[PartSubCategory4], " + _
        "TM1.[PartSubCategory5], " + _
        "TM1.[PartBatchNumberRequired], " + _
        "TM1.[PartHeatCertRequired], " + _
        "TM1.[PartSupplierCardRecordID], " + _
        "TM1.[PartCategoryID], " + _
        "TM1.[MeasureUnitID]"

#End Region

#Region " Adapter - Fields declaration "

  '''<summary>
  '''Indicates whether a record was found (1) or not (0).
  '''</summary>
  Private RcdFound33 As Short

  '''<summary>
  '''Represents the RowState used to determine if data needs to 
  '''be updated or inserted.  This is used in conjunction with 
  '''the optimistic concurrency model.
  '''</summary>
  Private IsModified As Short

  '''<summary>
  '''Represents the private instance of the returned record count.
  '''</summary>
  Private recordCount As Integer

  '''<summary>
  '''Represents the current statement to be constructed on client.
  '''</summary>
  Private scmdbuf As String

  '''<summary>
  '''Represents the local instance of the where clause.
  '''</summary>
  Private m_WhereString As String

  '''<summary>
  '''Used by this data adapter to indicate that the data row is to be deleted.
  '''</summary>
  Private _Gxremove As Boolean

  '''<summary>
  '''Represents the private condition flag to be used during optimistic concurrency checks.
  '''</summary>
  Private _Condition As Boolean

  'Returns an instance of our Deklarit.Data.DataStore object
  Private dsDefault As Deklarit.Data.DataStore

  'Returns an instance to our Deklarit.Utils.ResourceManager object
  Private resourceManager As System.Resources.ResourceManager

  'Returns an instance to our Deklarit.Utils.ResourceManager object
  Private resourceManagerTables As System.Resources.ResourceManager

  '''<summary>
  '''Represents the connection object used by the default database.
  '''</summary>
  Private connDefault As Deklarit.Data.ReadWriteConnection

  '''<summary>
  '''Represents the database command object used to perform
  '''data operations.
  '''</summary>
  Private cmaPartsSelect1 As Deklarit.Data.ReadWriteCommand

  '''<summary>
  '''Represents the data reader object used when fetching
  '''data from the database.
  '''</summary>
  Private aPartsSelect1 As System.Data.IDataReader

  '''<summary>
  '''Represents the database command object used to 
  '''perform data operations.
  '''</summary>
  Private cmaPartsSelect2 As Deklarit.Data.ReadWriteCommand

  '''<summary>
  '''Represents the data reader object used when fetching
  '''data from the database.
  '''</summary>
  Private aPartsSelect2 As System.Data.IDataReader

  '''<summary>
  '''Represents the database command object used to 
  '''perform data operations.
  '''</summary>
  Private cmaPartsSelect3 As Deklarit.Data.ReadWriteCommand

  '''<summary>
  '''Represents the data reader object used when fetching
  '''data from the database.
  '''</summary>
  Private aPartsSelect3 As System.Data.IDataReader

  '''<summary>
  '''Represents the database command object used to 
  '''perform data operations.
  '''</summary>
  Private cmaPartsSelect6 As Deklarit.Data.ReadWriteCommand

  '''<summary>
  '''Represents the data reader object used when fetching
  '''data from the database.
  '''</summary>
  Private aPartsSelect6 As System.Data.IDataReader

  'Represents the current SqlClient DataRowState
  Private Gx_mode As StatementType
  ''' <summary>
  ''' Saved copy of Gx_mode, which Delete writes back after forcing Gx_mode to Delete around
  ''' EndLevelAparts.
  ''' </summary>
  Private sMode33 As StatementType

  'Represents the original Originalified Key Members
  Private m__PartNumberOriginal As Object
  ''' <summary>
  ''' Together with m__PartNumberOriginal, these hold the row's values as last loaded, or the
  ''' current values for an added row. ReadRowAparts captures them, and
  ''' CheckOptimisticConcurrencyAparts compares them column by column against a locked re-read.
  ''' Initialize sets each one to a fresh Object, so none is Nothing before the first ReadRowAparts.
  ''' </summary>
  Private m__PartNameOriginal As Object
  Private m__PartDescriptionOriginal As Object
  Private m__PartIsActiveOriginal As Object
  Private m__PartLastPurchasePriceOriginal As Object
  Private m__PartLastPurchaseDateOriginal As Object
  Private m__PartMYOBNumberOriginal As Object
  Private m__PartQuantityOnHandOriginal As Object
  Private m__PartMainCategoryOriginal As Object
  Private m__PartSubCategory1Original As Object
  Private m__PartSubCategory2Original As Object
  Private m__PartSubCategory3Original As Object
  Private m__PartSubCategory4Original As Object
  Private m__PartSubCategory5Original As Object
  Private m__PartBatchNumberRequiredOriginal As Object
  Private m__PartHeatCertRequiredOriginal As Object
  Private m__PartSupplierCardRecordIDOriginal As Object
  Private m__PartCategoryIDOriginal As Object
  Private m__MeasureUnitIDOriginal As Object

#End Region

#Region " Transaction Specific Code "
  'Transactions v2 Method Stubs for the aPartsDataAdapter Class

  Public Property Transaction() As System.Data.IDbTransaction
    Get
      Transaction = daCurrentTransaction
    End Get
    Set(ByVal Value As System.Data.IDbTransaction)
      daCurrentTransaction = Value
      ' Clearing the flag stops Initialize from overwriting this transaction with the thread
      ' slot's value on the next call. Initialize itself assigns through this setter and sets the
      ' flag again afterwards.
      m_TransactionFromSlot = False
    End Set
  End Property


#End Region

#Region " Adapter - Fill Method Stubs "

  '''<summary>
  '''Represents the MissingMappingAction property of the data adapter.
  '''</summary>
  Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
      ' Passthrough is reported on every read. The empty setter discards assignments, and nothing
      ' in this class consults the value.
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
    End Set
  End Property

  '''<summary>
  '''Represents the MissingSchemaAction property of the data adapter.
  '''</summary>
  Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
      ' Ignore is reported on every read; as with MissingMappingAction, assignments are discarded.
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As MissingSchemaAction)
    End Set
  End Property

  '''<summary>
  '''Represents the collection of Data Table Mappings 
  '''</summary>
  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
      ' A new, empty DataTableMappingCollection is built on each read, so mappings a caller adds
      ' to the returned collection are lost and play no part in filling.
      Dim collection As System.Data.Common.DataTableMappingCollection
      collection = New System.Data.Common.DataTableMappingCollection
      Return collection
    End Get
  End Property

  ''' <summary>
  ''' Returns the tables the set already holds, copied into an array sized to Tables.Count.
  ''' schemaType is ignored and the database is not queried. For a set with no tables the upper
  ''' bound is Tables.Count - 1 = -1, which gives an empty array.
  ''' </summary>
  Public Overridable Overloads Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim dataTables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(dataTables, 0)
    Return dataTables
  End Function


  ''' <summary>
  ''' Uses the record's PartID column, converted with CLng, as the key for the single-part Fill. A
  ''' DBNull value makes CLng throw before any database work starts.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aPartsDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
    Return [Fill](dataSet, CLng(dataRecord("PartID")))
  End Function


  ''' <summary>
  ''' Same as the IDataRecord overload, with the PartID taken from a DataRow.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aPartsDataSet, ByVal dataRecord As DataRow) As Integer
    Return [Fill](dataSet, CLng(dataRecord("PartID")))
  End Function


  ''' <summary>
  ''' Loads one part and turns a miss into an exception. FillByPartID returns False when RcdFound33
  ''' is 0, and the message is the inex resource formatted with the localized aParts table name. On
  ''' success the method returns 0 rather than a row count.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As aPartsDataSet, ByVal partID As Int64) As Integer Implements IaPartsDataAdapter.Fill
    If Not FillByPartID(dataSet, partID) Then
      Throw New aPartsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aParts")))
    End If

    Return 0
  End Function

  Public Overridable Overloads Function Fill(ByVal dataSet As aPartsDataSet) As Integer Implements IaPartsDataAdapter.Fill
    ' Set once GetFillParameters has been called and the parameter's value stored. Only the part
    ' whose PartID the caller stored in the parameter is loaded, and its value must parse as a Long.
    If fillDataParameters Is Nothing = False AndAlso fillDataParameters(0).Value Is Nothing = False Then
      ' The parsed key goes to the single-part Fill, so a stored PartID that matches no row raises
      ' aPartsNotFoundException here as well.
      [Fill](dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
    Else
      ' Without a stored key, every part is loaded into the caller's set: startRow 0 and maxRows
      ' -1 select the unpaged query.
      Try
        InitializeMembers()

        ' GetReadWriteConnection receives daCurrentTransaction, which is Nothing when neither the
        ' caller nor the thread slot supplied one.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Pointing aPartsSet at the caller's set makes LoadChildAparts add rows there rather than
        ' into the set InitializeMembers created.
        aPartsSet = dataSet
        LoadChildAparts(0, -1)
        ' Rows added during loading are in the Added state. AcceptChanges makes them Unchanged, so
        ' a following Update does not send them to InsertAparts.
        dataSet.AcceptChanges()
      Finally
        Cleanup()
      End Try
    End If

    Return 0
  End Function


  '''<summary>
  '''Represents the Fill method of the data adapter.
  '''</summary>
  '''<param name="dataSet">The aPartsDataSet object that is to be filled.</param>
  '''<param name="partID">The Int64 object whose value to pass to the command object.</param>
  Public Overridable Function FillByPartID(ByVal dataSet As aPartsDataSet, _
    ByVal partID As Int64) As Boolean Implements IaPartsDataAdapter.FillByPartID

    InitializeMembers()
    Try

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aPartsSet = dataSet
    ' The seeded row is never added by this method directly. It carries the PartID that
    ' ScanByPartID binds to @PartID, and ScanLoadAparts then overwrites its columns with the
    ' fetched values before LoadDataAparts adds it as the first loaded row.
    rowaParts = aPartsSet.aParts.NewaPartsRow
    rowaParts.PartID = partID
      LoadByPartID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    ' LoadDataAparts leaves RcdFound33 at 1 when at least one row was loaded and at 0 otherwise,
    ' so it tells whether the part exists.
    If RcdFound33 = 0 Then Return False
    Return True
  End Function

  '''<summary>
  '''Represents the Fill method of the data adapter.
  '''</summary>
  '''<param name="dataSet">The aPartsDataSet object that is to be filled.</param>
  '''<param name="partCategoryID">The Int64 object whose value to pass to the command object.</param>
  Public Overridable Function FillByPartCategoryID(ByVal dataSet As aPartsDataSet, _
      ByVal partCategoryID As Int64) As Integer Implements IaPartsDataAdapter.FillByPartCategoryID

    InitializeMembers()
    Try

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aPartsSet = dataSet
    rowaParts = aPartsSet.aParts.NewaPartsRow
    ' Same seeding pattern as FillByPartID, with PartCategoryID as the filter value. No miss is
    ' reported: an unknown category simply adds no rows.
    rowaParts.PartCategoryID = partCategoryID
      LoadByPartCategoryID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  '''<summary>
  '''Represents the Fill method of the data adapter.
  '''</summary>
  '''<param name="dataSet">The aPartsDataSet object that is to be filled.</param>
  '''<param name="partCategoryID">The Int64 object whose value to pass to the command object.</param>
  '''<param name="startRow">The row number to start at.</param>
  '''<param name="maxRows">The maximum number of rows to return.</param>
  Public Overridable Function FillPageByPartCategoryID(ByVal dataSet As aPartsDataSet, _
      ByVal partCategoryID As Int64, _
      ByVal startRow As Integer, _
      ByVal maxRows As Integer) As Integer Implements IaPartsDataAdapter.FillPageByPartCategoryID

    InitializeMembers()
    Try

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aPartsSet = dataSet
    rowaParts = aPartsSet.aParts.NewaPartsRow
    rowaParts.PartCategoryID = partCategoryID
      ' startRow counts from 0. For example, startRow 20 with maxRows 10 asks for rows 21 to 30 in
      ' PartID order, while startRow 0 with maxRows 10 uses SELECT TOP 10 instead.
      LoadByPartCategoryID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  '''<summary>
  '''Represents the Get record count method for this adapter.
  '''</summary>
  Public Overridable Function GetRecordCountByPartCategoryID(ByVal partCategoryID As Int64) As Integer Implements IaPartsDataAdapter.GetRecordCountByPartCategoryID
    Try
      InitializeMembers()
      Return GetInternalRecordCountByPartCategoryID(partCategoryID)
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCountByPartCategoryID(ByVal partCategoryID As Int64) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' COUNT(*) runs WITH (NOLOCK), so it does not wait on other transactions' locks and can
    ' include their uncommitted rows.
    cmaPartsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aParts] WITH (NOLOCK) WHERE [PartCategoryID] = @PartCategoryID " , False)

    ' The parameter is added only when the command has none, so the positional SetParameter(0,
    ' ...) that follows targets @PartCategoryID.
    If cmaPartsSelect1.IDbCommand.Parameters.Count = 0 Then
      cmaPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
    End If
    cmaPartsSelect1.SetParameter(0, partCategoryID)

    aPartsSelect1 = cmaPartsSelect1.FetchData()

    ' A null result is mapped to 0. Otherwise the single column is read with GetInt32, because
    ' COUNT(*) returns an int; an empty table gives 0.
    If aPartsSelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = aPartsSelect1.GetInt32(0)
    End If
    aPartsSelect1.Close()
    Return recordCount
  End Function

  '''<summary>
  '''Represents the Fill method of the data adapter.
  '''</summary>
  '''<param name="dataSet">The aPartsDataSet object that is to be filled.</param>
  '''<param name="measureUnitID">The Int64 object whose value to pass to the command object.</param>
  Public Overridable Function FillByMeasureUnitID(ByVal dataSet As aPartsDataSet, _
    ByVal measureUnitID As Int64) As Integer Implements IaPartsDataAdapter.FillByMeasureUnitID

    InitializeMembers()
    Try

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aPartsSet = dataSet
    rowaParts = aPartsSet.aParts.NewaPartsRow
    ' Same seeding pattern as FillByPartID, filtering on MeasureUnitID; an unknown unit adds no
    ' rows and raises nothing.
    rowaParts.MeasureUnitID = measureUnitID
      LoadByMeasureUnitID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  '''<summary>
  '''Represents the Fill method of the data adapter.
  '''</summary>
  '''<param name="dataSet">The aPartsDataSet object that is to be filled.</param>
  '''<param name="measureUnitID">The Int64 object whose value to pass to the command object.</param>
  '''<param name="startRow">The row number to start at.</param>
  '''<param name="maxRows">The maximum number of rows to return.</param>
  Public Overridable Function FillPageByMeasureUnitID(ByVal dataSet As aPartsDataSet, _
    ByVal measureUnitID As Int64, _
    ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IaPartsDataAdapter.FillPageByMeasureUnitID

    InitializeMembers()
    Try

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aPartsSet = dataSet
    rowaParts = aPartsSet.aParts.NewaPartsRow
    rowaParts.MeasureUnitID = measureUnitID
      ' Paged variant: startRow 0 gives SELECT TOP maxRows, and a larger startRow selects the rows
      ' numbered startRow + 1 to startRow + maxRows in PartID order.
      LoadByMeasureUnitID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  '''<summary>
  '''Represents the Get record count method for this adapter.
  '''</summary>
  Public Overridable Function GetRecordCountByMeasureUnitID(ByVal measureUnitID As Int64) As Integer Implements IaPartsDataAdapter.GetRecordCountByMeasureUnitID
    Try
      InitializeMembers()
      Return GetInternalRecordCountByMeasureUnitID(measureUnitID)
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCountByMeasureUnitID(ByVal measureUnitID As Int64) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' Same shape as the PartCategoryID count, filtering on MeasureUnitID and using its own command
    ' and reader fields.
    cmaPartsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aParts] WITH (NOLOCK) WHERE [MeasureUnitID] = @MeasureUnitID " , False)

    If cmaPartsSelect2.IDbCommand.Parameters.Count = 0 Then
      cmaPartsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
    End If
    cmaPartsSelect2.SetParameter(0, measureUnitID)

    aPartsSelect2 = cmaPartsSelect2.FetchData()

    If aPartsSelect2.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = aPartsSelect2.GetInt32(0)
    End If
    aPartsSelect2.Close()
    Return recordCount
  End Function

#End Region

#Region " Adapter - Fill DataSet Method Stubs "
  ''' <summary>
  ''' Accepts any DataSet. An aPartsDataSet is filled directly. Anything else gets a temporary
  ''' aPartsDataSet that is filled and then merged in, so the caller's set receives the aParts table
  ''' and rows through DataSet.Merge. A Nothing argument takes the second branch and throws at
  ''' Merge, after the database has been read.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer
    aPartsSet = TryCast(dataSet, aPartsDataSet)

    If aPartsSet Is Nothing = False Then
      Return [Fill](aPartsSet)
    Else
      aPartsSet = New aPartsDataSet
      [Fill](aPartsSet)
      dataSet.Merge(aPartsSet)
      Return 0
    End If

  End Function

  ''' <summary>
  ''' Routes IDataAdapter.Fill to the public Fill(DataSet) overload.
  ''' </summary>
  Private Overloads Function System_Data_IDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill
    Return Me.Fill(dataSet)
  End Function


  ''' <summary>
  ''' Routes the IaPartsDataAdapter Fill(DataSet) member to the same public overload.
  ''' </summary>
  Private Overloads Function aPartsDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IaPartsDataAdapter.Fill
    Return Me.Fill(dataSet)
  End Function

  '''<summary>
  '''Represents the FillPage method of the data adapter.
  '''</summary>
  '''<param name="dataSet">The aPartsDataSet object that is to be filled.</param>
  '''<param name="startRow">The row number to start at.</param>
  '''<param name="maxRows">The maximum number of rows to return.</param>
  Public Overridable Overloads Function FillPage(ByVal dataSet As aPartsDataSet, _
    ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IaPartsDataAdapter.FillPage

    InitializeMembers()
    Try

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aPartsSet = dataSet
      ' Pages across all parts in PartID order. With startRow 0 and maxRows 25 the query is SELECT
      ' TOP 25; with startRow 50 and maxRows 25 it keeps the rows numbered 51 to 75.
      LoadChildAparts(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

#End Region

#Region " Adapter - Record Count Method Stubs "

  '''<summary>
  '''Represents the Get record count method for this adapter.
  '''</summary>
  Public Overridable Function GetRecordCount() As Integer Implements IaPartsDataAdapter.GetRecordCount
    Try
      InitializeMembers()
      Return GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' Counts the whole table, so no parameter is added or set.
    cmaPartsSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aParts] WITH (NOLOCK) ", False)

    aPartsSelect3 = cmaPartsSelect3.FetchData()

    If aPartsSelect3.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = aPartsSelect3.GetInt32(0)
    End If
    aPartsSelect3.Close()
    Return recordCount
  End Function

#End Region

#Region " Adapter - GetFillParameters Method "
  '''<summary>
  '''Used to return the associated fill parameters used in the fill operations.
  '''</summary>
  Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
    ' The array is built on the first request and kept in fillDataParameters, so each later call
    ' returns the same array. A Value the caller sets on it is what Fill(aPartsDataSet) reads
    ' later. InitializeMembers does not reset it, so a stored value keeps applying to every later
    ' Fill(aPartsDataSet) on this instance. The parameter is used only for its Value and is never
    ' bound to a command.
    If fillDataParameters Is Nothing Then
      Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

      Dim partIDParameter As DbParameter = factory.CreateParameter
      partIDParameter.ParameterName = "PartID"
      partIDParameter.DbType = DbType.Int64
      ' ReDim with an upper bound of 0 gives a one-element array.
      ReDim fillDataParameters(0)
      fillDataParameters(0) = partIDParameter
    End If

    Return fillDataParameters
  End Function

#End Region

#Region " Adapter - Update Method "

  ''' <summary>
  ''' Applies every changed aParts row in one connection transaction, in table order. Added rows are
  ''' inserted, Deleted rows are deleted, and other changed rows are updated. Any exception rolls
  ''' the transaction back and propagates, and AcceptChanges is skipped so the rows keep their
  ''' pending states. A set that is not an aPartsDataSet makes CType throw; Nothing leads to an
  ''' ArgumentException built from the nulldset resource.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer
    Dim row As aPartsDataSet.aPartsRow

    InitializeMembers()
    aPartsSet = CType(dataSet, aPartsDataSet)

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    If Not aPartsSet Is Nothing Then
      Try
        connDefault.BeginTransaction()
        ' For Each over the table also visits rows in the Deleted state, since ADO.NET keeps them
        ' until AcceptChanges; IsRowChanged decides which rows need work.
        For Each row In aPartsSet.aParts
          rowaParts = row
          If Deklarit.Data.Helpers.IsRowChanged(rowaParts) Then
            ' ReadRowAparts must run first. It sets Gx_mode, captures the original values for the
            ' concurrency check and, for a deleted row, swaps rowaParts for a readable copy.
            ReadRowAparts()
            If rowaParts.RowState = DataRowState.Added Then
              InsertAparts()
            ElseIf _Gxremove Then
              Delete()
            Else
              UpdateAparts()
            End If
          End If
        Next
        ' Commit comes only after every row has been written, and AcceptChanges follows it, so a
        ' failure in Commit still reaches the Rollback below with the row states untouched.
        connDefault.Commit()
        dataSet.AcceptChanges()
      Catch ex As Exception
        ' Rollback undoes the statements already executed for earlier rows in this call; the
        ' dataset itself is left as it stood, including any PartID already assigned by
        ' InsertAparts.
        connDefault.Rollback()
        Throw ex
      Finally
        Cleanup()
      End Try
    Else
      ' On the null path, the DataStore created by InitializeMembers is still disposed before the
      ' exception is thrown.
      Cleanup()
      Throw New ArgumentException(resourceManager.GetString("nulldset"))
    End If

    Return 0
  End Function

  ''' <summary>
  ''' Routes IDataAdapter.Update to the public Update.
  ''' </summary>
  Private Overloads Function System_Data_IDataAdapter_Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
    Return Me.Update(dataSet)
  End Function

  ''' <summary>
  ''' Routes the IaPartsDataAdapter Update member to the public Update.
  ''' </summary>
  Private Overloads Function aPartsDataAdapter_Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IaPartsDataAdapter.Update
    Return Me.Update(dataSet)
  End Function


  ''' <summary>
  ''' Adds the filled cursor row to the aParts table; called by LoadDataAparts for each row read.
  ''' </summary>
  Private Sub LoadRowAparts()
    AddRowAparts()
  End Sub

  ''' <summary>
  ''' Prepares the current row for writing. It derives Gx_mode from the RowState, normalises the
  ''' purchase date, snapshots the values CheckOptimisticConcurrencyAparts compares against, and
  ''' flags deletions in _Gxremove.
  ''' </summary>
  Private Sub ReadRowAparts()
    Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaParts.RowState)

    ' Writing to a Deleted row would throw, so only rows in other states pass the date through
    ' DateTimeUtil.ResetTimeObject. The value later feeds a parameter typed DbType.Date.
    If rowaParts.RowState <> DataRowState.Deleted Then rowaParts("PartLastPurchaseDate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowaParts("PartLastPurchaseDate"))

    ' An Added row has no Original version in ADO.NET, so its current values are used. For
    ' modified and deleted rows, the Original version is the value that was loaded, which is what
    ' the database is expected to still hold.
    If Not (rowaParts.RowState = DataRowState.Added) Then
      'Get the Key Members Original Values
      m__PartNumberOriginal = rowaParts("PartNumber", DataRowVersion.Original)
      m__PartNameOriginal = rowaParts("PartName", DataRowVersion.Original)
      m__PartDescriptionOriginal = rowaParts("PartDescription", DataRowVersion.Original)
      m__PartIsActiveOriginal = rowaParts("PartIsActive", DataRowVersion.Original)
      m__PartLastPurchasePriceOriginal = rowaParts("PartLastPurchasePrice", DataRowVersion.Original)
      m__PartLastPurchaseDateOriginal = rowaParts("PartLastPurchaseDate", DataRowVersion.Original)
      m__PartMYOBNumberOriginal = rowaParts("PartMYOBNumber", DataRowVersion.Original)
      m__PartQuantityOnHandOriginal = rowaParts("PartQuantityOnHand", DataRowVersion.Original)
      m__PartMainCategoryOriginal = rowaParts("PartMainCategory", DataRowVersion.Original)
      m__PartSubCategory1Original = rowaParts("PartSubCategory1", DataRowVersion.Original)
      m__PartSubCategory2Original = rowaParts("PartSubCategory2", DataRowVersion.Original)
      m__PartSubCategory3Original = rowaParts("PartSubCategory3", DataRowVersion.Original)
      m__PartSubCategory4Original = rowaParts("PartSubCategory4", DataRowVersion.Original)
      m__PartSubCategory5Original = rowaParts("PartSubCategory5", DataRowVersion.Original)
      m__PartBatchNumberRequiredOriginal = rowaParts("PartBatchNumberRequired", DataRowVersion.Original)
      m__PartHeatCertRequiredOriginal = rowaParts("PartHeatCertRequired", DataRowVersion.Original)
      m__PartSupplierCardRecordIDOriginal = rowaParts("PartSupplierCardRecordID", DataRowVersion.Original)
      m__PartCategoryIDOriginal = rowaParts("PartCategoryID", DataRowVersion.Original)
      m__MeasureUnitIDOriginal = rowaParts("MeasureUnitID", DataRowVersion.Original)
    Else
      'Get the Key Members Original Values
      m__PartNumberOriginal = rowaParts("PartNumber")
      m__PartNameOriginal = rowaParts("PartName")
      m__PartDescriptionOriginal = rowaParts("PartDescription")
      m__PartIsActiveOriginal = rowaParts("PartIsActive")
      m__PartLastPurchasePriceOriginal = rowaParts("PartLastPurchasePrice")
      m__PartLastPurchaseDateOriginal = rowaParts("PartLastPurchaseDate")
      m__PartMYOBNumberOriginal = rowaParts("PartMYOBNumber")
      m__PartQuantityOnHandOriginal = rowaParts("PartQuantityOnHand")
      m__PartMainCategoryOriginal = rowaParts("PartMainCategory")
      m__PartSubCategory1Original = rowaParts("PartSubCategory1")
      m__PartSubCategory2Original = rowaParts("PartSubCategory2")
      m__PartSubCategory3Original = rowaParts("PartSubCategory3")
      m__PartSubCategory4Original = rowaParts("PartSubCategory4")
      m__PartSubCategory5Original = rowaParts("PartSubCategory5")
      m__PartBatchNumberRequiredOriginal = rowaParts("PartBatchNumberRequired")
      m__PartHeatCertRequiredOriginal = rowaParts("PartHeatCertRequired")
      m__PartSupplierCardRecordIDOriginal = rowaParts("PartSupplierCardRecordID")
      m__PartCategoryIDOriginal = rowaParts("PartCategoryID")
      m__MeasureUnitIDOriginal = rowaParts("MeasureUnitID")
    End If

    ' Read by Update to send the row to Delete instead of UpdateAparts.
    _Gxremove = (rowaParts.RowState = DataRowState.Deleted)
    ' A Deleted row's current values cannot be read. rowaParts is therefore replaced by the row
    ' CloneOriginalDataRow returns before Delete and CheckOptimisticConcurrencyAparts read
    ' rowaParts("PartID"). The row in the set keeps its Deleted state.
    If _Gxremove Then rowaParts = DirectCast(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaParts), aPartsDataSet.aPartsRow)
  End Sub

  ''' <summary>
  ''' Called only after an insert or update reported ForeignKeyError, to name the missing parent. It
  ''' looks up the row's PartCategoryID in aPartCategories and its MeasureUnitID in aMeasureUnits,
  ''' and throws the matching typed exception for the first one absent. When both parents exist it
  ''' still throws ForeignKeyNotFoundException with the refinterror message, so it never returns
  ''' normally.
  ''' </summary>
  Private Sub CheckIntegrityErrorsAparts()
    Dim cmaPartCategoriesSelect96 As Deklarit.Data.ReadWriteCommand
    Dim aPartCategoriesSelect96 As System.Data.IDataReader
    Dim cmaMeasureUnitsSelect97 As Deklarit.Data.ReadWriteCommand
    Dim aMeasureUnitsSelect97 As System.Data.IDataReader


    cmaPartCategoriesSelect96 = connDefault.GetCommand("SELECT [PartCategoryID] FROM [aPartCategories] WITH (NOLOCK) WHERE [PartCategoryID] = @PartCategoryID " , False)

    If cmaPartCategoriesSelect96.IDbCommand.Parameters.Count = 0 Then
      cmaPartCategoriesSelect96.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
    End If
    cmaPartCategoriesSelect96.SetParameter(0, rowaParts("PartCategoryID"))

    aPartCategoriesSelect96 = cmaPartCategoriesSelect96.FetchData()
    ' HasMoreRows being False means no parent row matched. The reader is closed before throwing,
    ' as on the success path below.
    If Not cmaPartCategoriesSelect96.HasMoreRows Then
      aPartCategoriesSelect96.Close()
      Throw New aPartCategoriesForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aPartCategories")))
    End If
    aPartCategoriesSelect96.Close()

    cmaMeasureUnitsSelect97 = connDefault.GetCommand("SELECT [MeasureUnitID] FROM [aMeasureUnits] WITH (NOLOCK) WHERE [MeasureUnitID] = @MeasureUnitID " , False)

    If cmaMeasureUnitsSelect97.IDbCommand.Parameters.Count = 0 Then
      cmaMeasureUnitsSelect97.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
    End If
    cmaMeasureUnitsSelect97.SetParameter(0, rowaParts("MeasureUnitID"))

    aMeasureUnitsSelect97 = cmaMeasureUnitsSelect97.FetchData()
    If Not cmaMeasureUnitsSelect97.HasMoreRows Then
      aMeasureUnitsSelect97.Close()
      Throw New aMeasureUnitsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aMeasureUnits")))
    End If
    aMeasureUnitsSelect97.Close()

    Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
  End Sub

  Private Sub GetByPrimaryKey()
    Dim cmaPartsSelect96 As Deklarit.Data.ReadWriteCommand
    Dim aPartsSelect96 As System.Data.IDataReader

    cmaPartsSelect96 = connDefault.GetCommand("SELECT [PartID], [PartNumber], [PartName], [PartDescription], [PartIsActive], [PartLastPurchasePrice], [PartLastPurchaseDate], [PartMYOBNumber], [PartQuantityOnHand], [PartMainCategory], [PartSubCategory1], [PartSubCategory2], [PartSubCategory3], [PartSubCategory4], [PartSubCategory5], [PartBatchNumberRequired], [PartHeatCertRequired], [PartSupplierCardRecordID], [PartCategoryID], [MeasureUnitID] FROM [aParts] WITH (NOLOCK) WHERE [PartID] = @PartID " , False)

    If cmaPartsSelect96.IDbCommand.Parameters.Count = 0 Then
      cmaPartsSelect96.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    cmaPartsSelect96.SetParameter(0, rowaParts("PartID"))

    aPartsSelect96 = cmaPartsSelect96.FetchData()

    If cmaPartsSelect96.HasMoreRows Then
      RcdFound33 = 1
      rowaParts("PartID") = dsDefault.Db.GetInt64(aPartsSelect96, 0)
      rowaParts("PartNumber") = dsDefault.Db.GetString(aPartsSelect96, 1)
      rowaParts("PartName") = dsDefault.Db.GetString(aPartsSelect96, 2)
      rowaParts("PartDescription") = dsDefault.Db.GetString(aPartsSelect96, 3)
      rowaParts("PartIsActive") = dsDefault.Db.GetBoolean(aPartsSelect96, 4)
      rowaParts("PartLastPurchasePrice") = dsDefault.Db.GetDecimal(aPartsSelect96, 5)
      rowaParts("PartLastPurchaseDate") = dsDefault.Db.GetDateTime(aPartsSelect96, 6)
      rowaParts("PartMYOBNumber") = dsDefault.Db.GetString(aPartsSelect96, 7)
      rowaParts("PartQuantityOnHand") = dsDefault.Db.GetDecimal(aPartsSelect96, 8)
      rowaParts("PartMainCategory") = dsDefault.Db.GetString(aPartsSelect96, 9)
      rowaParts("PartSubCategory1") = dsDefault.Db.GetString(aPartsSelect96, 10)
      rowaParts("PartSubCategory2") = dsDefault.Db.GetString(aPartsSelect96, 11)
      rowaParts("PartSubCategory3") = dsDefault.Db.GetString(aPartsSelect96, 12)
      rowaParts("PartSubCategory4") = dsDefault.Db.GetString(aPartsSelect96, 13)
      rowaParts("PartSubCategory5") = dsDefault.Db.GetString(aPartsSelect96, 14)
      rowaParts("PartBatchNumberRequired") = dsDefault.Db.GetBoolean(aPartsSelect96, 15)
      rowaParts("PartHeatCertRequired") = dsDefault.Db.GetBoolean(aPartsSelect96, 16)
      rowaParts("PartSupplierCardRecordID") = dsDefault.Db.GetInt32(aPartsSelect96, 17)
      rowaParts("PartCategoryID") = dsDefault.Db.GetInt64(aPartsSelect96, 18)
      rowaParts("MeasureUnitID") = dsDefault.Db.GetInt64(aPartsSelect96, 19)
      sMode33 = Gx_mode
      Gx_mode = StatementType.Select
      Gx_mode = sMode33
    Else
      RcdFound33 = 0
    End If
    aPartsSelect96.Close()
  End Sub

  ''' <summary>
  ''' Skipped when Gx_mode is Insert, since a new row has nothing stored to compare with. Otherwise
  ''' it re-reads the row by PartID WITH (UPDLOCK), which holds an update lock in the current
  ''' transaction until commit or rollback, so the row cannot change between this check and the
  ''' write that follows. A lock reported by Locked raises aPartsDataLockedException. A missing row,
  ''' or any column that differs from the m__ snapshot, raises aPartsDataChangedException.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyAparts()
    Dim cmaPartsSelect96 As Deklarit.Data.ReadWriteCommand
    Dim aPartsSelect96 As System.Data.IDataReader

    If Gx_mode <> StatementType.Insert Then
      cmaPartsSelect96 = connDefault.GetCommand("SELECT [PartID], [PartNumber], [PartName], [PartDescription], [PartIsActive], [PartLastPurchasePrice], [PartLastPurchaseDate], [PartMYOBNumber], [PartQuantityOnHand], [PartMainCategory], [PartSubCategory1], [PartSubCategory2], [PartSubCategory3], [PartSubCategory4], [PartSubCategory5], [PartBatchNumberRequired], [PartHeatCertRequired], [PartSupplierCardRecordID], [PartCategoryID], [MeasureUnitID] FROM [aParts] WITH (UPDLOCK) WHERE [PartID] = @PartID " , False)

      If cmaPartsSelect96.IDbCommand.Parameters.Count = 0 Then
        cmaPartsSelect96.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
      End If
      cmaPartsSelect96.SetParameter(0, rowaParts("PartID"))

      aPartsSelect96 = cmaPartsSelect96.FetchData()

      If cmaPartsSelect96.Locked Then
        aPartsSelect96.Close()
        Throw New aPartsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aParts")))
      End If

      ' _Condition carries the result across four If statements. Each later test starts with
      ' _Condition OrElse, so the remaining column reads are skipped once a mismatch is found, and
      ' none of the reader's columns are read when HasMoreRows is False. Example: another user
      ' deleted the part, so HasMoreRows is False; the first If sets _Condition, the next two
      ' short-circuit, and the last one throws aPartsDataChangedException.
      _Condition = False
      ' Strings are compared through StringUtil.ObjectStringEquals and the date through
      ' DateTimeUtil.ObjectDateEquals. Booleans, decimals and IDs use Object.Equals on the boxed
      ' original, so the value read must be of the same type as the one stored: Decimal against
      ' Decimal, Int64 against Int64, Int32 for the supplier record.
      If Not (cmaPartsSelect96.HasMoreRows) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartNumberOriginal, dsDefault.Db.GetString(aPartsSelect96, 1)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartNameOriginal, dsDefault.Db.GetString(aPartsSelect96, 2)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartDescriptionOriginal, dsDefault.Db.GetString(aPartsSelect96, 3)) OrElse Not m__PartIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(aPartsSelect96, 4)) OrElse (m__PartLastPurchasePriceOriginal.Equals(dsDefault.Db.GetDecimal(aPartsSelect96, 5)) = False) Then
        _Condition = True
      End If
      If _Condition OrElse Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__PartLastPurchaseDateOriginal, dsDefault.Db.GetDateTime(aPartsSelect96, 6)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartMYOBNumberOriginal, dsDefault.Db.GetString(aPartsSelect96, 7)) OrElse Not m__PartQuantityOnHandOriginal.Equals(dsDefault.Db.GetDecimal(aPartsSelect96, 8)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartMainCategoryOriginal, dsDefault.Db.GetString(aPartsSelect96, 9)) OrElse (Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartSubCategory1Original, dsDefault.Db.GetString(aPartsSelect96, 10)) = False) Then
        _Condition = True
      End If
      If _Condition OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartSubCategory2Original, dsDefault.Db.GetString(aPartsSelect96, 11)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartSubCategory3Original, dsDefault.Db.GetString(aPartsSelect96, 12)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartSubCategory4Original, dsDefault.Db.GetString(aPartsSelect96, 13)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__PartSubCategory5Original, dsDefault.Db.GetString(aPartsSelect96, 14)) OrElse (m__PartBatchNumberRequiredOriginal.Equals(dsDefault.Db.GetBoolean(aPartsSelect96, 15)) = False) Then
        _Condition = True
      End If
      If _Condition OrElse Not m__PartHeatCertRequiredOriginal.Equals(dsDefault.Db.GetBoolean(aPartsSelect96, 16)) OrElse Not m__PartSupplierCardRecordIDOriginal.Equals(dsDefault.Db.GetInt32(aPartsSelect96, 17)) OrElse Not m__PartCategoryIDOriginal.Equals(dsDefault.Db.GetInt64(aPartsSelect96, 18)) OrElse (m__MeasureUnitIDOriginal.Equals(dsDefault.Db.GetInt64(aPartsSelect96, 19)) = False) Then
        aPartsSelect96.Close()
        Throw New aPartsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aParts")))
      End If
      aPartsSelect96.Close()
    End If
  End Sub

  ''' <summary>
  ''' Inserts rowaParts and writes the identity the server assigned back into the row. The INSERT
  ''' and SELECT SCOPE_IDENTITY() run as one batch, so the identity read belongs to this insert and
  ''' not to inserts made by triggers. aPartsUpdating is raised before the batch and aPartsUpdated
  ''' after it.
  ''' </summary>
  Private Sub InsertAparts()

    CheckOptimisticConcurrencyAparts()
    AfterConfirmAparts()

    Dim cmaParts As Deklarit.Data.ReadWriteCommand
    Dim aParts As System.Data.IDataReader

    cmaParts = connDefault.GetCommand("INSERT INTO [aParts] ([PartNumber], [PartName], [PartDescription], [PartIsActive], [PartLastPurchasePrice], [PartLastPurchaseDate], [PartMYOBNumber], [PartQuantityOnHand], [PartMainCategory], [PartSubCategory1], [PartSubCategory2], [PartSubCategory3], [PartSubCategory4], [PartSubCategory5], [PartBatchNumberRequired], [PartHeatCertRequired], [PartSupplierCardRecordID], [PartCategoryID], [MeasureUnitID]) VALUES (@PartNumber, @PartName, @PartDescription, @PartIsActive, @PartLastPurchasePrice, @PartLastPurchaseDate, @PartMYOBNumber, @PartQuantityOnHand, @PartMainCategory, @PartSubCategory1, @PartSubCategory2, @PartSubCategory3, @PartSubCategory4, @PartSubCategory5, @PartBatchNumberRequired, @PartHeatCertRequired, @PartSupplierCardRecordID, @PartCategoryID, @MeasureUnitID); SELECT SCOPE_IDENTITY()" , False)

    If cmaParts.IDbCommand.Parameters.Count = 0 Then
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartNumber", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartName", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartDescription", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartIsActive", DbType.Boolean))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartLastPurchasePrice", DbType.Currency))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartLastPurchaseDate", DbType.Date))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartMYOBNumber", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartQuantityOnHand", DbType.Decimal))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartMainCategory", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory1", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory2", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory3", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory4", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory5", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartBatchNumberRequired", DbType.Boolean))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartHeatCertRequired", DbType.Boolean))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSupplierCardRecordID", DbType.Int32))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
    End If
    ' ForeignKeyError and DupKey are added to the command's ErrorMask. After FetchData, the
    ' command's flags of the same names decide what this method throws.
    cmaParts.ErrorMask = cmaParts.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError Or Deklarit.Data.ErrorMask.DupKey
    cmaParts.SetParameter(0, rowaParts("PartNumber"))
    cmaParts.SetParameter(1, rowaParts("PartName"))
    cmaParts.SetParameter(2, rowaParts("PartDescription"))
    cmaParts.SetParameter(3, rowaParts("PartIsActive"))
    cmaParts.SetParameter(4, rowaParts("PartLastPurchasePrice"))
    ' The date goes through SetParameterDateObject, paired with the DbType.Date parameter declared
    ' above.
    cmaParts.SetParameterDateObject(5, rowaParts("PartLastPurchaseDate"))
    cmaParts.SetParameter(6, rowaParts("PartMYOBNumber"))
    cmaParts.SetParameter(7, rowaParts("PartQuantityOnHand"))
    cmaParts.SetParameter(8, rowaParts("PartMainCategory"))
    cmaParts.SetParameter(9, rowaParts("PartSubCategory1"))
    cmaParts.SetParameter(10, rowaParts("PartSubCategory2"))
    cmaParts.SetParameter(11, rowaParts("PartSubCategory3"))
    cmaParts.SetParameter(12, rowaParts("PartSubCategory4"))
    cmaParts.SetParameter(13, rowaParts("PartSubCategory5"))
    cmaParts.SetParameter(14, rowaParts("PartBatchNumberRequired"))
    cmaParts.SetParameter(15, rowaParts("PartHeatCertRequired"))
    cmaParts.SetParameter(16, rowaParts("PartSupplierCardRecordID"))
    cmaParts.SetParameter(17, rowaParts("PartCategoryID"))
    cmaParts.SetParameter(18, rowaParts("MeasureUnitID"))

    aParts = cmaParts.FetchData()

    'If a DupKey occurs we must make sure it
    'is not handled here so we can raise our 
    'ForeignKeyError which is thrown by a
    'caller in an outer scope.  
    If Not cmaParts.ForeignKeyError AndAlso Not cmaParts.DupKey Then
      ' SCOPE_IDENTITY() comes back as a decimal, so it is read with GetDecimal and converted; for
      ' example, 1042D becomes PartID 1042. An Added row stays Added after this assignment, and
      ' Update's AcceptChanges later makes it Unchanged.
      rowaParts.PartID = Convert.ToInt64(aParts.GetDecimal(0))
      aParts.Close()
    End If

    If cmaParts.DupKey Then
      If Not aParts Is Nothing Then aParts.Close()
      Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "A row with the same key already exists in {0}.", resourceManagerTables.GetString("aParts")))
    End If

    ' CheckIntegrityErrorsAparts throws in every case, so after a foreign key error aPartsUpdated
    ' below is not raised.
    If cmaParts.ForeignKeyError Then CheckIntegrityErrorsAparts()

    OnaPartsUpdated(New aPartsEventArgs(rowaParts, StatementType.Insert))
    EndLevelAparts()
  End Sub

  Private Sub UpdateAparts()
    Dim cmaParts As Deklarit.Data.ReadWriteCommand

    CheckOptimisticConcurrencyAparts()
    AfterConfirmAparts()
    cmaParts = connDefault.GetCommand("UPDATE [aParts] SET [PartNumber]=@PartNumber, [PartName]=@PartName, [PartDescription]=@PartDescription, [PartIsActive]=@PartIsActive, [PartLastPurchasePrice]=@PartLastPurchasePrice, [PartLastPurchaseDate]=@PartLastPurchaseDate, [PartMYOBNumber]=@PartMYOBNumber, [PartQuantityOnHand]=@PartQuantityOnHand, [PartMainCategory]=@PartMainCategory, [PartSubCategory1]=@PartSubCategory1, [PartSubCategory2]=@PartSubCategory2, [PartSubCategory3]=@PartSubCategory3, [PartSubCategory4]=@PartSubCategory4, [PartSubCategory5]=@PartSubCategory5, [PartBatchNumberRequired]=@PartBatchNumberRequired, [PartHeatCertRequired]=@PartHeatCertRequired, [PartSupplierCardRecordID]=@PartSupplierCardRecordID, [PartCategoryID]=@PartCategoryID, [MeasureUnitID]=@MeasureUnitID  WHERE [PartID] = @PartID" , False)

    If cmaParts.IDbCommand.Parameters.Count = 0 Then
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartNumber", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartName", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartDescription", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartIsActive", DbType.Boolean))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartLastPurchasePrice", DbType.Currency))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartLastPurchaseDate", DbType.Date))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartMYOBNumber", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartQuantityOnHand", DbType.Decimal))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartMainCategory", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory1", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory2", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory3", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory4", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSubCategory5", DbType.AnsiString, 250))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartBatchNumberRequired", DbType.Boolean))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartHeatCertRequired", DbType.Boolean))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartSupplierCardRecordID", DbType.Int32))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    cmaParts.ErrorMask = cmaParts.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
    cmaParts.SetParameter(0, rowaParts("PartNumber"))
    cmaParts.SetParameter(1, rowaParts("PartName"))
    cmaParts.SetParameter(2, rowaParts("PartDescription"))
    cmaParts.SetParameter(3, rowaParts("PartIsActive"))
    cmaParts.SetParameter(4, rowaParts("PartLastPurchasePrice"))
    cmaParts.SetParameterDateObject(5, rowaParts("PartLastPurchaseDate"))
    cmaParts.SetParameter(6, rowaParts("PartMYOBNumber"))
    cmaParts.SetParameter(7, rowaParts("PartQuantityOnHand"))
    cmaParts.SetParameter(8, rowaParts("PartMainCategory"))
    cmaParts.SetParameter(9, rowaParts("PartSubCategory1"))
    cmaParts.SetParameter(10, rowaParts("PartSubCategory2"))
    cmaParts.SetParameter(11, rowaParts("PartSubCategory3"))
    cmaParts.SetParameter(12, rowaParts("PartSubCategory4"))
    cmaParts.SetParameter(13, rowaParts("PartSubCategory5"))
    cmaParts.SetParameter(14, rowaParts("PartBatchNumberRequired"))
    cmaParts.SetParameter(15, rowaParts("PartHeatCertRequired"))
    cmaParts.SetParameter(16, rowaParts("PartSupplierCardRecordID"))
    cmaParts.SetParameter(17, rowaParts("PartCategoryID"))
    cmaParts.SetParameter(18, rowaParts("MeasureUnitID"))
    cmaParts.SetParameter(19, rowaParts("PartID"))
    ' ExecuteStmt is used here, as the UPDATE returns no rows to fetch.
    cmaParts.ExecuteStmt()

    If cmaParts.ForeignKeyError Then CheckIntegrityErrorsAparts()

    OnaPartsUpdated(New aPartsEventArgs(rowaParts, StatementType.Update))

    EndLevelAparts()
  End Sub

  ''' <summary>
  ''' Removes the part by PartID after the concurrency check, then marks rowaParts deleted. At this
  ''' point rowaParts is the copy made in ReadRowAparts, so PartID is readable, and the Delete call
  ''' acts on that copy rather than on the row in the set.
  ''' </summary>
  Private Sub Delete()
    Dim cmaParts As Deklarit.Data.ReadWriteCommand

    ' Gx_mode is forced to Delete before the check and the Updating event, whatever value
    ' ReadRowAparts derived.
    Gx_mode = StatementType.Delete

    CheckOptimisticConcurrencyAparts()

    AfterConfirmAparts()

    cmaParts = connDefault.GetCommand("DELETE FROM [aParts]  WHERE [PartID] = @PartID" , False)

    If cmaParts.IDbCommand.Parameters.Count = 0 Then
      cmaParts.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    cmaParts.ErrorMask = cmaParts.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
    cmaParts.SetParameter(0, rowaParts("PartID"))
    cmaParts.ExecuteStmt()

    ' Only a foreign key error triggers the child lookups. CheckDeleteErrorsAparts throws for the
    ' first child table that still references the part; otherwise it returns and Delete continues
    ' to the event.
    If cmaParts.ForeignKeyError Then CheckDeleteErrorsAparts()

    OnaPartsUpdated(New aPartsEventArgs(rowaParts, StatementType.Delete))

    rowaParts.Delete()

    sMode33 = Gx_mode
    Gx_mode = StatementType.Delete
    EndLevelAparts()
    Gx_mode = sMode33
  End Sub

  ''' <summary>
  ''' Finds which child table blocks the delete by probing aOrderParts, aJobParts, aInventory and
  ''' aQuoteMaterials in that order for a row with this PartID; TOP 1 is enough to prove a
  ''' reference. The first table with a match raises its own InvalidDeleteException subtype, using
  ''' the del resource formatted with the table name. A part referenced by both orders and jobs
  ''' therefore reports aOrderParts. Each reader is closed before the method moves on or throws.
  ''' </summary>
  Private Sub CheckDeleteErrorsAparts()
    Dim cmaaOrderPartsSelect95 As Deklarit.Data.ReadWriteCommand
    Dim aaOrderPartsSelect95 As System.Data.IDataReader
    Dim cmaaJobPartsSelect96 As Deklarit.Data.ReadWriteCommand
    Dim aaJobPartsSelect96 As System.Data.IDataReader
    Dim cmaaInventorySelect96 As Deklarit.Data.ReadWriteCommand
    Dim aaInventorySelect96 As System.Data.IDataReader
    Dim cmaaQuoteMaterialsSelect96 As Deklarit.Data.ReadWriteCommand
    Dim aaQuoteMaterialsSelect96 As System.Data.IDataReader


    cmaaOrderPartsSelect95 = connDefault.GetCommand("SELECT TOP 1 [OrderPartID] FROM [aOrderParts] WITH (NOLOCK) WHERE [PartID] = @PartID " , False)

    If cmaaOrderPartsSelect95.IDbCommand.Parameters.Count = 0 Then
      cmaaOrderPartsSelect95.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    cmaaOrderPartsSelect95.SetParameter(0, rowaParts("PartID"))

    aaOrderPartsSelect95 = cmaaOrderPartsSelect95.FetchData()

    If cmaaOrderPartsSelect95.HasMoreRows Then
      aaOrderPartsSelect95.Close()
      Throw New aOrderPartsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aOrderParts"))
    End If
    aaOrderPartsSelect95.Close()
    cmaaJobPartsSelect96 = connDefault.GetCommand("SELECT TOP 1 [JobPartID] FROM [aJobParts] WITH (NOLOCK) WHERE [PartID] = @PartID " , False)

    If cmaaJobPartsSelect96.IDbCommand.Parameters.Count = 0 Then
      cmaaJobPartsSelect96.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    cmaaJobPartsSelect96.SetParameter(0, rowaParts("PartID"))

    aaJobPartsSelect96 = cmaaJobPartsSelect96.FetchData()

    If cmaaJobPartsSelect96.HasMoreRows Then
      aaJobPartsSelect96.Close()
      Throw New aJobPartsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aJobParts"))
    End If
    aaJobPartsSelect96.Close()
    cmaaInventorySelect96 = connDefault.GetCommand("SELECT TOP 1 [InventoryID] FROM [aInventory] WITH (NOLOCK) WHERE [PartID] = @PartID " , False)

    If cmaaInventorySelect96.IDbCommand.Parameters.Count = 0 Then
      cmaaInventorySelect96.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    cmaaInventorySelect96.SetParameter(0, rowaParts("PartID"))

    aaInventorySelect96 = cmaaInventorySelect96.FetchData()

    If cmaaInventorySelect96.HasMoreRows Then
      aaInventorySelect96.Close()
      Throw New aInventoryInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aInventory"))
    End If
    aaInventorySelect96.Close()
    cmaaQuoteMaterialsSelect96 = connDefault.GetCommand("SELECT TOP 1 [QuoteMaterialID] FROM [aQuoteMaterials] WITH (NOLOCK) WHERE [PartID] = @PartID " , False)

    If cmaaQuoteMaterialsSelect96.IDbCommand.Parameters.Count = 0 Then
      cmaaQuoteMaterialsSelect96.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    cmaaQuoteMaterialsSelect96.SetParameter(0, rowaParts("PartID"))

    aaQuoteMaterialsSelect96 = cmaaQuoteMaterialsSelect96.FetchData()

    If cmaaQuoteMaterialsSelect96.HasMoreRows Then
      aaQuoteMaterialsSelect96.Close()
      Throw New aQuoteMaterialsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aQuoteMaterials"))
    End If
    aaQuoteMaterialsSelect96.Close()
  End Sub

  Private Sub EndLevelAparts()
    IsModified = 0
  End Sub


#End Region

#Region " Adapter - Scan Methods "

  '''<summary>
  '''Represents the Scan methods based on this adapters index set.
  '''</summary>
  Private Sub ScanByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' Builds one of three queries from startRow and maxRows, then opens the reader and primes
    ' rowaParts. A negative maxRows means no limit. startRow 0 uses TOP maxRows, and any other
    ' startRow wraps the query in ROW_NUMBER over PartID, keeping numbers startRow + 1 through
    ' startRow + maxRows. For example, startRow 10 with maxRows 5 keeps DK_PAGENUM 11 to 15. Only
    ' these two integers are concatenated into the SQL; the key value goes in through @PartID.
    m_WhereString = " WHERE TM1.[PartID] = @PartID"

    ' maxRows 0 selects nothing: startRow 0 gives SELECT TOP 0, and startRow 5 gives BETWEEN 6 AND
    ' 5.
    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString33 + "  FROM [aParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartID]"
      Else
        ' ROW_NUMBER starts at 1, which is why the lower bound is startRow + 1.
        scmdbuf = " SELECT * FROM ( " + _
                "SELECT  " + m_SelectString33 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PartID] ) AS DK_PAGENUM  " + _
                " FROM [aParts] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString33 + " FROM [aParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartID] "
    End If

    cmaPartsSelect6 = connDefault.GetCommand(scmdbuf, False)
    If cmaPartsSelect6.IDbCommand.Parameters.Count = 0 Then
      cmaPartsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    ' The filter value comes from rowaParts, the new row the calling Fill method seeded.
    cmaPartsSelect6.SetParameter(0, rowaParts("PartID"))
    aPartsSelect6 = cmaPartsSelect6.FetchData()
    ' RcdFound33 starts at 0, and ScanLoadAparts raises it to 1 only if the command reports a row.
    ' Copying rows into the table is then done by LoadDataAparts.
    RcdFound33 = 0
    ScanLoadAparts()
    LoadDataAparts(maxRows)
  End Sub

  Private Sub ScanByMeasureUnitID(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' Same three query shapes as ScanByPartID, filtered on MeasureUnitID. The rows are ordered by
    ' PartID, so consecutive pages do not overlap as long as the rows do not change between calls.
    m_WhereString = " WHERE TM1.[MeasureUnitID] = @MeasureUnitID"

    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString33 + "  FROM [aParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartID]"
      Else
        scmdbuf = " SELECT * FROM ( " + _
                "SELECT  " + m_SelectString33 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PartID] ) AS DK_PAGENUM  " + _
                " FROM [aParts] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString33 + " FROM [aParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartID] "
    End If

    cmaPartsSelect6 = connDefault.GetCommand(scmdbuf, False)
    If cmaPartsSelect6.IDbCommand.Parameters.Count = 0 Then
      cmaPartsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
    End If
    cmaPartsSelect6.SetParameter(0, rowaParts("MeasureUnitID"))
    aPartsSelect6 = cmaPartsSelect6.FetchData()
    RcdFound33 = 0
    ScanLoadAparts()
    LoadDataAparts(maxRows)
  End Sub

  Private Sub ScanByPartCategoryID(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' Same three query shapes, filtered on PartCategoryID and bound through @PartCategoryID.
    m_WhereString = " WHERE TM1.[PartCategoryID] = @PartCategoryID"

    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString33 + "  FROM [aParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartID]"
      Else
        scmdbuf = " SELECT * FROM ( " + _
                "SELECT  " + m_SelectString33 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PartID] ) AS DK_PAGENUM  " + _
                " FROM [aParts] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString33 + " FROM [aParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartID] "
    End If

    cmaPartsSelect6 = connDefault.GetCommand(scmdbuf, False)
    If cmaPartsSelect6.IDbCommand.Parameters.Count = 0 Then
      cmaPartsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
    End If
    cmaPartsSelect6.SetParameter(0, rowaParts("PartCategoryID"))
    aPartsSelect6 = cmaPartsSelect6.FetchData()
    RcdFound33 = 0
    ScanLoadAparts()
    LoadDataAparts(maxRows)
  End Sub

  Private Sub ScanStartAparts(ByVal startRow As Integer, ByVal maxRows As Integer)

    ' An empty where string makes the same three query shapes cover the whole table, and no
    ' parameter is bound.
    m_WhereString = ""

    If maxRows >= 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString33 + "  FROM [aParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartID]"
      Else
        scmdbuf = " SELECT * FROM ( " + _
                "SELECT  " + m_SelectString33 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[PartID] ) AS DK_PAGENUM  " + _
                " FROM [aParts] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString33 + " FROM [aParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[PartID] "
    End If

    cmaPartsSelect6 = connDefault.GetCommand(scmdbuf, False)

    aPartsSelect6 = cmaPartsSelect6.FetchData()
    RcdFound33 = 0
    ScanLoadAparts()
    LoadDataAparts(maxRows)
  End Sub

  ''' <summary>
  ''' Advances the reader and stores the result of Read in HasMoreRows, which ScanLoadAparts tests.
  ''' At the end of the data, RcdFound33 stays 0, which ends the loop in LoadDataAparts.
  ''' </summary>
  Private Sub ScanNextAparts()
    cmaPartsSelect6.HasMoreRows = aPartsSelect6.Read()
    RcdFound33 = 0
    ScanLoadAparts()
  End Sub

  ''' <summary>
  ''' When HasMoreRows is set, copies the reader's current row into rowaParts by ordinal, 0 to 19 in
  ''' m_SelectString33 order, and sets RcdFound33 to 1; otherwise rowaParts is left untouched.
  ''' Gx_mode becomes Select on each call.
  ''' </summary>
  Private Sub ScanLoadAparts()
    Gx_mode = StatementType.Select
    If cmaPartsSelect6.HasMoreRows Then
      RcdFound33 = 1
      rowaParts("PartID") = dsDefault.Db.GetInt64(aPartsSelect6, 0)
      rowaParts("PartNumber") = dsDefault.Db.GetString(aPartsSelect6, 1)
      rowaParts("PartName") = dsDefault.Db.GetString(aPartsSelect6, 2)
      rowaParts("PartDescription") = dsDefault.Db.GetString(aPartsSelect6, 3)
      rowaParts("PartIsActive") = dsDefault.Db.GetBoolean(aPartsSelect6, 4)
      rowaParts("PartLastPurchasePrice") = dsDefault.Db.GetDecimal(aPartsSelect6, 5)
      rowaParts("PartLastPurchaseDate") = dsDefault.Db.GetDateTime(aPartsSelect6, 6)
      rowaParts("PartMYOBNumber") = dsDefault.Db.GetString(aPartsSelect6, 7)
      rowaParts("PartQuantityOnHand") = dsDefault.Db.GetDecimal(aPartsSelect6, 8)
      rowaParts("PartMainCategory") = dsDefault.Db.GetString(aPartsSelect6, 9)
      rowaParts("PartSubCategory1") = dsDefault.Db.GetString(aPartsSelect6, 10)
      rowaParts("PartSubCategory2") = dsDefault.Db.GetString(aPartsSelect6, 11)
      rowaParts("PartSubCategory3") = dsDefault.Db.GetString(aPartsSelect6, 12)
      rowaParts("PartSubCategory4") = dsDefault.Db.GetString(aPartsSelect6, 13)
      rowaParts("PartSubCategory5") = dsDefault.Db.GetString(aPartsSelect6, 14)
      rowaParts("PartBatchNumberRequired") = dsDefault.Db.GetBoolean(aPartsSelect6, 15)
      rowaParts("PartHeatCertRequired") = dsDefault.Db.GetBoolean(aPartsSelect6, 16)
      rowaParts("PartSupplierCardRecordID") = dsDefault.Db.GetInt32(aPartsSelect6, 17)
      rowaParts("PartCategoryID") = dsDefault.Db.GetInt64(aPartsSelect6, 18)
      rowaParts("MeasureUnitID") = dsDefault.Db.GetInt64(aPartsSelect6, 19)
    End If
  End Sub

  Private Sub ScanEndAparts()
    aPartsSelect6.Close()
  End Sub

#End Region

#Region " Adapter - Trigger Methods "
  ''' <summary>
  ''' Raises aPartsUpdating with the current row and Gx_mode before each write statement. A handler
  ''' that throws stops the write, and Update then rolls back the transaction.
  ''' </summary>
  Private Sub AfterConfirmAparts()
    OnaPartsUpdating(New aPartsEventArgs(rowaParts, Gx_mode))
  End Sub

#End Region

#Region " Adapter - Load Methods "
  ''' <summary>
  ''' Each loaded row needs its own DataRow. NewaPartsRow creates one detached from the table until
  ''' AddaPartsRow adds it.
  ''' </summary>
  Private Sub CreateNewRowAparts()
    rowaParts = aPartsSet.aParts.NewaPartsRow
  End Sub

  ''' <summary>
  ''' Loads all parts, or one page of them, into aPartsSet, starting from a blank row. BeginLoadData
  ''' suspends notifications, index maintenance and constraint checks while rows are added, and
  ''' EndLoadData turns them back on. EnforceConstraints is read before the load and written back
  ''' after it, so it ends as the caller had it.
  ''' </summary>
  Private Sub LoadChildAparts(ByVal startRow As Integer, ByVal maxRows As Integer)
    CreateNewRowAparts()
    Dim state As Boolean = aPartsSet.EnforceConstraints
    aPartsSet.aParts.BeginLoadData()
    ScanStartAparts(startRow, maxRows)
    aPartsSet.aParts.EndLoadData()
    aPartsSet.EnforceConstraints = state
  End Sub

  ''' <summary>
  ''' Moves rows from the open reader into the table. The loop adds the cursor row, starts a new
  ''' blank one and reads the next, stopping at the end of the data or once recordsRead equals
  ''' maxRows. With maxRows -1, recordsRead counts up from 0 and never equals it, so every row is
  ''' loaded; with maxRows 3 and ten matching rows, three are added.
  ''' </summary>
  Private Sub LoadDataAparts(ByVal maxRows As Integer)
    Dim recordsRead As Integer = 0
    If Not (RcdFound33 = 0) Then
      ' ScanLoadAparts runs again on the same reader position, copying the current row into
      ' rowaParts once more before the first add.
      ScanLoadAparts()

      While (RcdFound33 <> 0) AndAlso Not (recordsRead = maxRows)
        recordsRead = recordsRead + 1
        LoadRowAparts()
        CreateNewRowAparts()
        ScanNextAparts()
      End While
    End If

    ' The loop ends with RcdFound33 at 0 when the data ran out, so the flag is raised back to 1 if
    ' anything was loaded; FillByPartID reads it to report success.
    If recordsRead > 0 Then
      RcdFound33 = 1
    End If

    ScanEndAparts()

    ' Leaves rowaParts on the last table row rather than on the blank row created after the final
    ' read.
    If aPartsSet.aParts.Count > 0 Then
      rowaParts = aPartsSet.aParts(aPartsSet.aParts.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Single-part counterpart to LoadChildAparts, without creating a row first, because rowaParts
  ''' already holds the PartID seeded by FillByPartID.
  ''' </summary>
  Private Sub LoadByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim state As Boolean = aPartsSet.EnforceConstraints
    aPartsSet.aParts.BeginLoadData()
    ScanByPartID(startRow, maxRows)
    aPartsSet.aParts.EndLoadData()
    aPartsSet.EnforceConstraints = state
    If aPartsSet.aParts.Count > 0 Then
      rowaParts = aPartsSet.aParts(aPartsSet.aParts.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Same wrapping as LoadByPartID, around the PartCategoryID scan, using the row seeded by the
  ''' calling fill method.
  ''' </summary>
  Private Sub LoadByPartCategoryID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim state As Boolean = aPartsSet.EnforceConstraints
    aPartsSet.aParts.BeginLoadData()
    ScanByPartCategoryID(startRow, maxRows)
    aPartsSet.aParts.EndLoadData()
    aPartsSet.EnforceConstraints = state
    If aPartsSet.aParts.Count > 0 Then
      rowaParts = aPartsSet.aParts(aPartsSet.aParts.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Same wrapping as LoadByPartID, around the MeasureUnitID scan, using the row seeded by the
  ''' calling fill method.
  ''' </summary>
  Private Sub LoadByMeasureUnitID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim state As Boolean = aPartsSet.EnforceConstraints
    aPartsSet.aParts.BeginLoadData()
    ScanByMeasureUnitID(startRow, maxRows)
    aPartsSet.aParts.EndLoadData()
    aPartsSet.EnforceConstraints = state
    If aPartsSet.aParts.Count > 0 Then
      rowaParts = aPartsSet.aParts(aPartsSet.aParts.Count - 1)
    End If
  End Sub

  Private Sub AddRowAparts()
    aPartsSet.aParts.AddaPartsRow(rowaParts)
  End Sub

#End Region

#Region " Adapter - Adapter Updated Event Methods "
  ''' <summary>
  ''' Raised after each insert, update or delete statement, while the transaction is still open, so
  ''' the change can still be rolled back if a later row fails.
  ''' </summary>
  Public Event aPartsUpdated As aPartsUpdateEventHandler

  ''' <summary>
  ''' aPartsUpdatedEvent is the backing delegate Visual Basic generates for the event; it is Nothing
  ''' when no handler is attached, and then nothing is raised.
  ''' </summary>
  Private Sub OnaPartsUpdated(ByVal e As aPartsEventArgs)
    If Not (aPartsUpdatedEvent Is Nothing) Then
      RaiseEvent aPartsUpdated(Me, e)
    End If
  End Sub


#End Region

#Region " Adapter - Adapter Updating Event Methods "

  ''' <summary>
  ''' Raised before each write statement, after the concurrency check, with Gx_mode as the statement
  ''' type.
  ''' </summary>
  Public Event aPartsUpdating As aPartsUpdateEventHandler

  ''' <summary>
  ''' Same guard on the generated backing delegate as OnaPartsUpdated.
  ''' </summary>
  Private Sub OnaPartsUpdating(ByVal e As aPartsEventArgs)
    If Not (aPartsUpdatingEvent Is Nothing) Then
      RaiseEvent aPartsUpdating(Me, e)
    End If
  End Sub


#End Region

#Region " Adapter - Adapter Event Definitions "

  ''' <summary>
  ''' Disposes the DataStore built by InitializeMembers. The next call that reaches the database
  ''' builds a new one.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub


  '''<summary>
  '''Represent the event arguments class returned during update
  '''events.
  '''</summary>
  Public Class aPartsEventArgs
    Inherits System.EventArgs
    Private m_statementType As StatementType
    Private m_dataRow As aPartsDataSet.aPartsRow

    ''' <summary>
    ''' The args hold the same row object the adapter is working on. A handler of aPartsUpdated
    ''' therefore sees the PartID that InsertAparts assigned, and for deletes it sees the copy made
    ''' in ReadRowAparts.
    ''' </summary>
    Public Sub New(ByVal row As aPartsDataSet.aPartsRow, ByVal statementType As StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    ''' <summary>
    ''' Row can be set, but the adapter does not read it back after raising an event, so replacing
    ''' it does not change what is written.
    ''' </summary>
    Public Property Row() As aPartsDataSet.aPartsRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal value As aPartsDataSet.aPartsRow)
        m_dataRow = value
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Thrown by the single-part Fill when no row has the requested PartID. Its constructors,
  ''' including the protected serialization one, only forward to the base type, as do those of the
  ''' exception classes below.
  ''' </summary>
  <System.SerializableAttribute()>
  Public Class aPartsNotFoundException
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

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)

    End Sub

  End Class


  ''' <summary>
  ''' Thrown by CheckIntegrityErrorsAparts when the row's PartCategoryID has no matching
  ''' aPartCategories row.
  ''' </summary>
  <System.SerializableAttribute()>
  Public Class aPartCategoriesForeignKeyNotFoundException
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
  ''' Thrown by CheckIntegrityErrorsAparts when the row's MeasureUnitID has no matching
  ''' aMeasureUnits row.
  ''' </summary>
  <System.SerializableAttribute()>
  Public Class aMeasureUnitsForeignKeyNotFoundException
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
  ''' Fallback thrown by CheckIntegrityErrorsAparts when both parents exist yet the statement still
  ''' reported a foreign key error. Inside this class the name refers to this nested type, which is
  ''' why its base is written with the full Deklarit name.
  ''' </summary>
  <System.SerializableAttribute()>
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
  ''' Thrown when the locked re-read in CheckOptimisticConcurrencyAparts reports Locked.
  ''' </summary>
  <System.SerializableAttribute()>
  Public Class aPartsDataLockedException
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
  ''' Thrown when the row is gone or any column differs from the snapshot taken by ReadRowAparts.
  ''' </summary>
  <System.SerializableAttribute()>
  Public Class aPartsDataChangedException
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

  ''' <summary>
  ''' Thrown when a delete is blocked by an aOrderParts row that references the part.
  ''' </summary>
  <System.SerializableAttribute()>
  Public Class aOrderPartsInvalidDeleteException
    Inherits Deklarit.InvalidDeleteException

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
  ''' Thrown when a delete is blocked by an aJobParts row that references the part.
  ''' </summary>
  <System.SerializableAttribute()>
  Public Class aJobPartsInvalidDeleteException
    Inherits Deklarit.InvalidDeleteException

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
  ''' Thrown when a delete is blocked by an aInventory row that references the part.
  ''' </summary>
  <System.SerializableAttribute()>
  Public Class aInventoryInvalidDeleteException
    Inherits Deklarit.InvalidDeleteException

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
  ''' Thrown when a delete is blocked by an aQuoteMaterials row that references the part.
  ''' </summary>
  <System.SerializableAttribute()>
  Public Class aQuoteMaterialsInvalidDeleteException
    Inherits Deklarit.InvalidDeleteException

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

  '''<summary>
  '''Represents the method that handles update events.
  '''</summary>
  Public Delegate Sub aPartsUpdateEventHandler(ByVal sender As Object, ByVal e As aPartsEventArgs)
#End Region

#Region " Adapter Initialization Method. "
  ''' <summary>
  ''' Resets the counters, flags, where string and original-value snapshot for the current call,
  ''' with the snapshot set to fresh Objects. It also loads the two resource managers: the Deklarit
  ''' singleton supplies message templates such as inex, lock and waschg, and the Tables resource in
  ''' this assembly supplies localized table names.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance()
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

    RcdFound33 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False

    m__PartNumberOriginal = New Object
    m__PartNameOriginal = New Object
    m__PartDescriptionOriginal = New Object
    m__PartIsActiveOriginal = New Object
    m__PartLastPurchasePriceOriginal = New Object
    m__PartLastPurchaseDateOriginal = New Object
    m__PartMYOBNumberOriginal = New Object
    m__PartQuantityOnHandOriginal = New Object
    m__PartMainCategoryOriginal = New Object
    m__PartSubCategory1Original = New Object
    m__PartSubCategory2Original = New Object
    m__PartSubCategory3Original = New Object
    m__PartSubCategory4Original = New Object
    m__PartSubCategory5Original = New Object
    m__PartBatchNumberRequiredOriginal = New Object
    m__PartHeatCertRequiredOriginal = New Object
    m__PartSupplierCardRecordIDOriginal = New Object
    m__PartCategoryIDOriginal = New Object
    m__MeasureUnitIDOriginal = New Object

    _Condition = False

    IsModified = 0
    m_WhereString = ""


    ' When no transaction was assigned, this picks up one left on the current thread under
    ' TransactionSlotName. The slot is per thread, so another thread's transaction is never
    ' used. It is read again on every call, so a transaction that has ended is not kept.
    If Me.Transaction Is Nothing = True OrElse m_TransactionFromSlot Then
      Me.Transaction = CType(System.Threading.Thread.GetData( _
           System.Threading.Thread.GetNamedDataSlot( _
           RalroLix.DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
      ' The flag is set after the assignment because the Transaction setter clears it.
      m_TransactionFromSlot = True
    End If


  End Sub

#End Region


End Class
