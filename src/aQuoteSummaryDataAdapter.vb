' Reads and writes rows of the aQuoteSummary SQL Server table through a typed aQuoteSummaryDataSet
' and exposes them as an IDataAdapter. It offers fills by key and by job section, paged fills,
' record counts and a transactional Update. Each public call first runs InitializeMembers, which
' resets the per-call state and creates a new DataStore, and ends with Cleanup, which disposes it.
' Loading copies each reader record into one detached working row, adds that row to the table and
' starts a fresh one. Update walks the changed rows inside one database transaction and routes
' each one to insert, update or delete after concurrency and foreign-key checks.
Option Strict On
Option Explicit On

Imports DeKlarit.Data
Imports DeKlarit.Utils
Imports System.ComponentModel
Imports System.Resources
Imports DeKlarit
Imports System.Runtime.Serialization
Imports System.Data.Common

''' <summary>
''' State is kept per call, not per instance. The fields below are overwritten by each public
''' operation, so one instance must not run two operations at once. rowaQuoteSummary is the working
''' row that every private step reads and writes.
''' </summary>
Public Class aQuoteSummaryDataAdapter
            Implements IDataAdapter, IaQuoteSummaryDataAdapter

#Region "Class Members"
    ' The dataSet
  Private aQuoteSummarySet As aQuoteSummaryDataSet
  ''' <summary>
  ''' The transaction passed to GetReadWriteConnection on every call. It is either set by the caller
  ''' through Transaction or taken from the thread's named data slot by Initialize.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction came from the thread data slot, which makes Initialize read the
  ''' slot again on the next call. The Transaction setter clears it, so a transaction supplied by
  ''' the caller is kept.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean

  'Contains the current row
  Private rowaQuoteSummary As aQuoteSummaryDataSet.aQuoteSummaryRow
  ''' <summary>
  ''' Created once by GetFillParameters and returned on every later call, so the Value a caller sets
  ''' on element 0 is the one that Fill(aQuoteSummaryDataSet) reads.
  ''' </summary>
  Private fillDataParameters As DbParameter()

  ''' <summary>
  ''' Column list shared by all three scan query shapes. Its order fixes the reader ordinals in
  ''' ScanLoadAquotesummary: 0 is QuoteSummaryID through 13 JobSectionID, and 14 is the joined
  ''' JobID. Columns must be added or moved in both places together.
  ''' </summary>
  Private ReadOnly m_SelectString50 As String

  ''' <summary>
  ''' Created anew by InitializeMembers at the start of each public call and disposed by Cleanup at
  ''' its end.
  ''' </summary>
  Private dsDefault As DataStore
  ''' <summary>
  ''' Source of the message formats "inex", "lock", "waschg" and "nulldset"; it is set in
  ''' Initialize, so it is only available after InitializeMembers has run.
  ''' </summary>
  Private resourceManager As System.Resources.ResourceManager
  ''' <summary>
  ''' Supplies table display names from the assembly's "Tables" resources, which are inserted into
  ''' exception messages.
  ''' </summary>
  Private resourceManagerTables As System.Resources.ResourceManager
  ''' <summary>
  ''' The connection for the current call, obtained from dsDefault; every command built in the
  ''' private steps comes from it.
  ''' </summary>
  Private connDefault As ReadWriteConnection

    ' Event declarations
    Public Event aQuoteSummaryUpdated As aQuoteSummaryUpdateEventHandler
    ''' <summary>
    ''' Raised by AfterConfirmAquotesummary before each insert, update or delete statement, after
    ''' that row's checks have passed. Updated, declared just above, is raised once the statement
    ''' has run.
    ''' </summary>
    Public Event aQuoteSummaryUpdating As aQuoteSummaryUpdateEventHandler
#End Region

    ''' <summary>
    ''' Only the fixed column list is set here; the connection, resources and transaction are set up
    ''' per call by InitializeMembers.
    ''' </summary>
    Public Sub New()
        m_SelectString50 = "TM1.[QuoteSummaryID], TM1.[QuoteSummaryAdministration], TM1.[QuoteSummaryQualification], TM1.[QuoteSummaryFacility], TM1.[QuoteSummaryEquipment], TM1.[QuoteSummaryShopFabrication], TM1.[QuoteSummarySiteFabrication], TM1.[QuoteSummaryDemobilisation], TM1.[QuoteSummaryMaterial], TM1.[QuoteSummaryAdmin], TM1.[QuoteSummaryProfit], TM1.[QuoteSummaryContingency], TM1.[QuoteSummaryInsurance], TM1.[JobSectionID], T2.[JobID]"
    End Sub


#Region "Properties"

  ''' <summary>
  ''' Must run before any database work in a public call. It replaces aQuoteSummarySet with an empty
  ''' set, which callers then swap for their own, and resets scan and concurrency state. It then
  ''' creates a DataStore for the SqlClient provider on the configured connection string and the
  ''' transaction slot name.
  ''' </summary>
  Private Sub InitializeMembers()
    aQuoteSummarySet = New aQuoteSummaryDataSet()
    ' Initialize runs before the caller's GetReadWriteConnection because it resolves the
    ' daCurrentTransaction that the caller then passes in.
    Initialize()

    dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

  End Sub

  ''' <summary>
  ''' Setting a transaction pins it for later calls. Leaving it Nothing lets Initialize pick up the
  ''' thread-slot transaction again on each call.
  ''' </summary>
  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal value As IDbTransaction)
      daCurrentTransaction = value
      ' Clearing the flag stops Initialize from replacing this explicit transaction with the
      ' slot's value.
      m_TransactionFromSlot = False
    End Set
  End Property

  ''' <summary>
  ''' Always Passthrough; the setter discards whatever value is assigned.
  ''' </summary>
  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal value As System.Data.MissingMappingAction)
    End Set
  End Property

  ''' <summary>
  ''' Always Ignore; the setter discards whatever value is assigned.
  ''' </summary>
  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal value As System.Data.MissingSchemaAction)
    End Set
  End Property

  Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
    Get
      ' A new empty collection is built on every read, so mappings added to it are not kept and
      ' never affect Fill.
      Dim mappings As New System.Data.Common.DataTableMappingCollection
      Return mappings
    End Get
  End Property

  ''' <summary>
  ''' Reads no schema from the database and ignores schemaType; it returns the tables already in
  ''' dataSet, in their current order. An empty set gives a zero-length array, because the array's
  ''' upper bound is Count - 1 = -1.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
    Dim tables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(tables, 0)
    Return tables
  End Function


#End Region

#Region "Public Operations"

#Region "Fill"

  Public Overridable Function Fill(ByVal dataSet As aQuoteSummaryDataSet, ByVal dataRecord As IDataRecord) As Integer
    ' CType converts the record's QuoteSummaryID field to Long. A DBNull value there throws
    ' InvalidCastException before any database work, and a missing record throws as in the key
    ' overload.
    Return Fill(dataSet, CType(dataRecord("QuoteSummaryID"), Long))
    End Function

  Public Overridable Function Fill(ByVal dataSet As aQuoteSummaryDataSet, ByVal dataRecord As DataRow) As Integer
    ' Same as the IDataRecord overload, with the key taken from a DataRow column.
    Return Fill(dataSet, CType(dataRecord("QuoteSummaryID"), Long))
    End Function

  Public Overridable Function Fill(ByVal dataSet As aQuoteSummaryDataSet, _
    ByVal quoteSummaryID As Long) As Integer Implements IaQuoteSummaryDataAdapter.Fill
        ' A False result means no record with this key was read.
        If Not FillByQuoteSummaryID(dataSet, quoteSummaryID) Then
            ' resourceManager is set at this point only because FillByQuoteSummaryID has already
            ' run InitializeMembers. The message is the "inex" format filled with the table's
            ' display name.
            Throw New aQuoteSummaryNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aQuoteSummary")))
        End If

        ' Returns 0 when the row was loaded; no row count is reported.
        Return 0
    End Function

  ''' <summary>
  ''' After GetFillParameters, the first parameter's Value, once set, selects a single quote summary.
  ''' It must be a value that Long.Parse accepts.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As aQuoteSummaryDataSet) As Integer Implements IaQuoteSummaryDataAdapter.Fill
    ' When the first fill parameter has a Value, the call becomes a single-key fill. For example,
    ' a Long value 42 becomes "42" and then 42L, and the call throws
    ' aQuoteSummaryNotFoundException if that key is absent. Otherwise the whole table is loaded.
    If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
      Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
      Return 0
    End If

    Try
      ' The full load sits inside Try so that Cleanup disposes the DataStore even when the scan
      ' throws.
      InitializeMembers()
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

      ' The caller's set replaces the empty one created by InitializeMembers, so the loaded rows
      ' land in it.
      aQuoteSummarySet = dataSet


      ' startRow 0 with maxRows -1 selects the unbounded query shape, which reads every row in
      ' QuoteSummaryID order.
      LoadChildAquotesummary(0, -1)

      ' AcceptChanges marks the loaded rows Unchanged, so a later Update sends none of them back
      ' unless they are edited.
      dataSet.AcceptChanges()

    Finally
      Cleanup()
    End Try

    Return 0
  End Function

  Public Overridable Function FillByQuoteSummaryID(ByVal dataSet As aQuoteSummaryDataSet, _
    ByVal quoteSummaryID As Long) As Boolean Implements IaQuoteSummaryDataAdapter.FillByQuoteSummaryID
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aQuoteSummarySet = dataSet


    ' create a new row and assign primary key values to it
    rowaQuoteSummary = aQuoteSummarySet.aQuoteSummary.NewaQuoteSummaryRow
    ' The detached row carries the key into ScanByQuoteSummaryID as its parameter value and then
    ' receives the first record read. It is added to the table only if a record is found.
    rowaQuoteSummary.QuoteSummaryID = quoteSummaryID


    Try
      ' Runs unbounded (maxRows -1), although at most one record can match the key.
      LoadByQuoteSummaryID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    ' RcdFound50 is 1 once LoadDataAquotesummary has added a row, so it decides the result. The
    ' table's row count can't decide it, because rows already in dataSet are counted too.
    If (RcdFound50 = 0) Then
      Return False
    End If
    Return True
  End Function

  Public Overridable Function FillByJobSectionID(ByVal dataSet As aQuoteSummaryDataSet, _
    ByVal jobSectionID As Long) As Integer Implements IaQuoteSummaryDataAdapter.FillByJobSectionID
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aQuoteSummarySet = dataSet


    ' create a new row and assign the filter value to it
    rowaQuoteSummary = aQuoteSummarySet.aQuoteSummary.NewaQuoteSummaryRow
    ' Only JobSectionID is set on the detached row; ScanByJobSectionID reads it as the filter
    ' value.
    rowaQuoteSummary.JobSectionID = jobSectionID

    Try
      ' Loads every matching row in QuoteSummaryID order; the method returns 0 even when none
      ' match.
      LoadByJobSectionID(0, -1)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try

    Return 0

  End Function

  Public Overridable Function FillPageByJobSectionID(ByVal dataSet As aQuoteSummaryDataSet, _
  ByVal jobSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaQuoteSummaryDataAdapter.FillPageByJobSectionID
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aQuoteSummarySet = dataSet

    ' create a new row and assign the filter value to it
    rowaQuoteSummary = aQuoteSummarySet.aQuoteSummary.NewaQuoteSummaryRow
    rowaQuoteSummary.JobSectionID = jobSectionID

    Try
      ' Paging example: startRow 20 and maxRows 10 read rows 21 to 30 of this section. startRow 0
      ' and maxRows 10 use SELECT TOP 10, and a negative maxRows reads every match.
      LoadByJobSectionID(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try

    Return 0
    End Function

  Public Overridable Function GetRecordCountByJobSectionID(ByVal jobSectionID As Long) As Integer Implements IaQuoteSummaryDataAdapter.GetRecordCountByJobSectionID
    Try
      InitializeMembers()
      ' Returns the COUNT(*) for the section, or 0 when the scalar is DBNull; Cleanup runs after
      ' the return value has been computed.
      Return GetInternalRecordCountByJobSectionID(jobSectionID)
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCountByJobSectionID(ByVal jobSectionID As Long) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' NOLOCK reads without waiting on other transactions' locks, so the count can include rows
    ' that are not yet committed.
    cmaQuoteSummarySelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aQuoteSummary] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)
    ' The parameter is added only when the command has none, so a command that already carries
    ' @JobSectionID doesn't get a second one. SetParameter(0) then fills it by position.
    If cmaQuoteSummarySelect1.IDbCommand.Parameters.Count = 0 Then
      cmaQuoteSummarySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
    End If
    cmaQuoteSummarySelect1.SetParameter(0, jobSectionID)
    aQuoteSummarySelect1 = cmaQuoteSummarySelect1.FetchData
    If aQuoteSummarySelect1.IsDBNull(0) Then
      recordCount = 0
    Else
      ' COUNT(*) returns an int in SQL Server, hence GetInt32.
      recordCount = aQuoteSummarySelect1.GetInt32(0)
    End If
    aQuoteSummarySelect1.Close()

    Return recordCount

  End Function

  Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaQuoteSummaryDataAdapter.Fill
    ' A typed set is filled in place. Any other DataSet is filled through a temporary typed set,
    ' which is then merged into it.
    aQuoteSummarySet = TryCast(dataSet, aQuoteSummaryDataSet)
    If Not aQuoteSummarySet Is Nothing Then
      Return Fill(aQuoteSummarySet)
    End If

    aQuoteSummarySet = New aQuoteSummaryDataSet
    Fill(aQuoteSummarySet)
    ' Merge copies the aQuoteSummary table and its rows into the caller's set and adds the table
    ' if the set lacks one.
    dataSet.Merge(aQuoteSummarySet)
    Return 0

  End Function

  Public Overridable Function FillPage(ByVal dataSet As aQuoteSummaryDataSet, ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IaQuoteSummaryDataAdapter.FillPage

    ' Same flow as the unfiltered Fill but with the caller's bounds; ScanStartAquotesummary shows
    ' how startRow and maxRows shape the query.
    InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    aQuoteSummarySet = dataSet

    Try
      LoadChildAquotesummary(startRow, maxRows)
      dataSet.AcceptChanges()
    Finally
      Cleanup()
    End Try
    Return 0

  End Function

  Public Overridable Function GetRecordCount() As Integer Implements IaQuoteSummaryDataAdapter.GetRecordCount
    Try
      InitializeMembers()
      Return GetInternalRecordCount()
    Finally
      Cleanup()
    End Try
  End Function

  Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' Counts every row of the table, unfiltered, under NOLOCK like the filtered count.
    cmaQuoteSummarySelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aQuoteSummary] WITH (NOLOCK) ", False)
    aQuoteSummarySelect2 = cmaQuoteSummarySelect2.FetchData
    If aQuoteSummarySelect2.IsDBNull(0) Then
      recordCount = 0
    Else
      recordCount = aQuoteSummarySelect2.GetInt32(0)
    End If
    aQuoteSummarySelect2.Close()

    Return recordCount
  End Function
  Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    ' Built on the first call only; the parameter has no Value until the caller sets one.
    If fillDataParameters Is Nothing Then
      ' The SqlClient factory matches the provider that InitializeMembers gives the DataStore.
      Dim SelectFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim param As DbParameter

      param = SelectFactory.CreateParameter
      param.ParameterName = "QuoteSummaryID"
      param.DbType = DbType.Int64
      fillDataParameters = New DbParameter() {param}
    End If
    Return fillDataParameters
  End Function
#End Region

#Region "Update"

  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaQuoteSummaryDataAdapter.Update
    InitializeMembers()

    ' CType throws InvalidCastException for any DataSet that is not an aQuoteSummaryDataSet. A
    ' Nothing argument passes through and reaches the ArgumentException branch below.
    aQuoteSummarySet = CType(dataSet, aQuoteSummaryDataSet)
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      If Not aQuoteSummarySet Is Nothing Then
        Dim currentQuoteSummary As aQuoteSummaryDataSet.aQuoteSummaryRow
        Dim exceptions As Exception
          Try
            ' Every row statement shares this one transaction, so either all changes are committed
            ' or, on the first exception, all are rolled back.
            connDefault.BeginTransaction()
            For Each currentQuoteSummary In aQuoteSummarySet.aQuoteSummary
                rowaQuoteSummary = currentQuoteSummary
                    ' Unchanged rows are skipped. For each changed row, ReadRowAquotesummary must
                    ' come first: it sets Gx_mode and captures the original values for the
                    ' concurrency check. For deleted rows it also sets _Gxremove and swaps in a
                    ' readable copy.
                    If Helpers.IsRowChanged(CType(rowaQuoteSummary, DataRow)) Then
                        ReadRowAquotesummary()

                        ' Added rows are inserted, Deleted rows (flagged by _Gxremove) are
                        ' deleted, and any other changed row is updated.
                        If (rowaQuoteSummary.RowState = DataRowState.Added) Then
                            InsertAquotesummary()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateAquotesummary()
                        End If
                    End If

            Next
            ' AcceptChanges runs only after Commit. After a rollback the rows keep their pending
            ' changes and RowState.
            connDefault.Commit()
            dataSet.AcceptChanges()
          Catch ex As Exception
            exceptions = ex
            ' Rollback undoes every statement run during this call before the exception is passed
            ' on; Cleanup then disposes the DataStore.
            connDefault.Rollback()
            Throw exceptions
          Finally
            Cleanup()
          End Try

      Else
          Cleanup()
          ' Reached when dataSet is Nothing; resourceManager was already set by InitializeMembers
          ' at the top of Update.
          Throw New ArgumentException(resourceManager.GetString("nulldset"))
      End If

    ' Returns 0, not the number of rows written.
    Return 0
  End Function

#End Region

#End Region

#Region "Private Operations"

#Region "Load Row"

  ''' <summary>
  ''' Adds the current working row to the table; LoadDataAquotesummary calls it once for each record
  ''' read.
  ''' </summary>
  Private Sub LoadRowAquotesummary()
    AddRowAquotesummary()
  End Sub

#End Region

#Region "Primary Key Functions"

#End Region

#End Region

#Region "Data Access"

  ''' <summary>
  ''' Command and reader pairs for the count queries (1 and 2) and for the scans (5). The scan
  ''' reader stays open across ScanStart, ScanNext and ScanLoad until ScanEndAquotesummary closes
  ''' it.
  ''' </summary>
  Private cmaQuoteSummarySelect1 As ReadWriteCommand
  Private aQuoteSummarySelect1 As IDataReader
  Private cmaQuoteSummarySelect2 As ReadWriteCommand
  Private aQuoteSummarySelect2 As IDataReader
  Private cmaQuoteSummarySelect5 As ReadWriteCommand
  Private aQuoteSummarySelect5 As IDataReader

  ''' <summary>
  ''' 1 when the last scan or key read produced a record, 0 otherwise. The load loop and
  ''' FillByQuoteSummaryID's result both depend on it.
  ''' </summary>
  Private RcdFound50 As Short
  ''' <summary>
  ''' Statement type of the row being processed; it is passed to Updating handlers and lets the
  ''' concurrency step skip inserts.
  ''' </summary>
  Private Gx_mode As StatementType
  ''' <summary>
  ''' Holds Gx_mode while a step changes it temporarily, so it can be restored afterwards.
  ''' </summary>
  Private sMode50 As StatementType
  Private IsModified As Short
  ''' <summary>
  ''' Carries the result of the first two comparison groups into the third group in the concurrency
  ''' check.
  ''' </summary>
  Private _Condition As Boolean
  Private recordCount As Integer
  Private scmdbuf As String
  Private m_WhereString As String
  ''' <summary>
  ''' True while the row being written was Deleted in the set; Update routes such rows to Delete.
  ''' </summary>
  Private _Gxremove As Boolean

  ''' <summary>
  ''' Values the row held when it was loaded, one per data column. ReadRowAquotesummary captures
  ''' them and the concurrency check compares them with the database.
  ''' </summary>
  Private m__QuoteSummaryAdministrationOriginal As Object
  Private m__QuoteSummaryQualificationOriginal As Object
  Private m__QuoteSummaryFacilityOriginal As Object
  Private m__QuoteSummaryEquipmentOriginal As Object
  Private m__QuoteSummaryShopFabricationOriginal As Object
  Private m__QuoteSummarySiteFabricationOriginal As Object
  Private m__QuoteSummaryDemobilisationOriginal As Object
  Private m__QuoteSummaryMaterialOriginal As Object
  Private m__QuoteSummaryAdminOriginal As Object
  Private m__QuoteSummaryProfitOriginal As Object
  Private m__QuoteSummaryContingencyOriginal As Object
  Private m__QuoteSummaryInsuranceOriginal As Object
  Private m__JobSectionIDOriginal As Object



#Region "Primary Key Functions"

#End Region

#Region "Insert"

#End Region

#Region "LoadExtendedTables"

  Private Sub ReadRowAquotesummary()

    ' The statement type follows the row state. Update routes rows by RowState and _Gxremove
    ' itself, so Gx_mode feeds the concurrency step and the Updating event.
    Gx_mode = Utils.Mode.FromRowState(rowaQuoteSummary.RowState)


    ' In ADO.NET an Added row has no Original version, so its current values are captured instead.
    ' The concurrency check doesn't compare them when Gx_mode is Insert.
    If rowaQuoteSummary.RowState <> DataRowState.Added Then
            m__QuoteSummaryAdministrationOriginal = rowaQuoteSummary.Item("QuoteSummaryAdministration", DataRowVersion.Original)
            m__QuoteSummaryQualificationOriginal = rowaQuoteSummary.Item("QuoteSummaryQualification", DataRowVersion.Original)
            m__QuoteSummaryFacilityOriginal = rowaQuoteSummary.Item("QuoteSummaryFacility", DataRowVersion.Original)
            m__QuoteSummaryEquipmentOriginal = rowaQuoteSummary.Item("QuoteSummaryEquipment", DataRowVersion.Original)
            m__QuoteSummaryShopFabricationOriginal = rowaQuoteSummary.Item("QuoteSummaryShopFabrication", DataRowVersion.Original)
            m__QuoteSummarySiteFabricationOriginal = rowaQuoteSummary.Item("QuoteSummarySiteFabrication", DataRowVersion.Original)
            m__QuoteSummaryDemobilisationOriginal = rowaQuoteSummary.Item("QuoteSummaryDemobilisation", DataRowVersion.Original)
            m__QuoteSummaryMaterialOriginal = rowaQuoteSummary.Item("QuoteSummaryMaterial", DataRowVersion.Original)
            m__QuoteSummaryAdminOriginal = rowaQuoteSummary.Item("QuoteSummaryAdmin", DataRowVersion.Original)
            m__QuoteSummaryProfitOriginal = rowaQuoteSummary.Item("QuoteSummaryProfit", DataRowVersion.Original)
            m__QuoteSummaryContingencyOriginal = rowaQuoteSummary.Item("QuoteSummaryContingency", DataRowVersion.Original)
            m__QuoteSummaryInsuranceOriginal = rowaQuoteSummary.Item("QuoteSummaryInsurance", DataRowVersion.Original)
            m__JobSectionIDOriginal = rowaQuoteSummary.Item("JobSectionID", DataRowVersion.Original)
    Else
            m__QuoteSummaryAdministrationOriginal = rowaQuoteSummary.Item("QuoteSummaryAdministration")
            m__QuoteSummaryQualificationOriginal = rowaQuoteSummary.Item("QuoteSummaryQualification")
            m__QuoteSummaryFacilityOriginal = rowaQuoteSummary.Item("QuoteSummaryFacility")
            m__QuoteSummaryEquipmentOriginal = rowaQuoteSummary.Item("QuoteSummaryEquipment")
            m__QuoteSummaryShopFabricationOriginal = rowaQuoteSummary.Item("QuoteSummaryShopFabrication")
            m__QuoteSummarySiteFabricationOriginal = rowaQuoteSummary.Item("QuoteSummarySiteFabrication")
            m__QuoteSummaryDemobilisationOriginal = rowaQuoteSummary.Item("QuoteSummaryDemobilisation")
            m__QuoteSummaryMaterialOriginal = rowaQuoteSummary.Item("QuoteSummaryMaterial")
            m__QuoteSummaryAdminOriginal = rowaQuoteSummary.Item("QuoteSummaryAdmin")
            m__QuoteSummaryProfitOriginal = rowaQuoteSummary.Item("QuoteSummaryProfit")
            m__QuoteSummaryContingencyOriginal = rowaQuoteSummary.Item("QuoteSummaryContingency")
            m__QuoteSummaryInsuranceOriginal = rowaQuoteSummary.Item("QuoteSummaryInsurance")
            m__JobSectionIDOriginal = rowaQuoteSummary.Item("JobSectionID")
    End If


    ' A Deleted row's current values can't be read, so for deletes the later steps work on the row
    ' that CloneOriginalDataRow returns.
    _Gxremove = rowaQuoteSummary.RowState = DataRowState.Deleted
    If _Gxremove Then
      rowaQuoteSummary = CType(Utils.DataSetUtil.CloneOriginalDataRow(rowaQuoteSummary), aQuoteSummaryDataSet.aQuoteSummaryRow)
    End If
  End Sub


  ''' <summary>
  ''' Fills JobID from aJobSections using the row's JobSectionID. A null JobSectionID gives JobID 0,
  ''' and a section that isn't found leaves JobID as it was.
  ''' </summary>
  Private Sub LoadAquotesummary()
    If Not rowaQuoteSummary.IsJobSectionIDNull Then
      Dim cmdAjobsections As ReadWriteCommand

      cmdAjobsections = connDefault.GetCommand("SELECT [JobID] FROM [aJobSections] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)
      If cmdAjobsections.IDbCommand.Parameters.Count = 0 Then
        cmdAjobsections.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
      End If
      cmdAjobsections.SetParameter(0, rowaQuoteSummary.Item("JobSectionID"))
      Dim dr As IDataReader = cmdAjobsections.FetchData

      If (cmdAjobsections.HasMoreRows) Then
        rowaQuoteSummary.Item("JobID") = dsDefault.Db.GetInt64(dr, 0)
      End If

      dr.Close()
    Else
      rowaQuoteSummary.Item("JobID") = 0

    End If
  End Sub

#End Region

#Region "CheckExtendedTables"

  ''' <summary>
  ''' Foreign-key check run before insert and update. A JobSectionID with no matching aJobSections
  ''' row throws aJobSectionsForeignKeyNotFoundException, except the value 0. A null JobSectionID
  ''' skips the lookup and sets JobID to 0.
  ''' </summary>
  Private Sub CheckExtendedTableAquotesummary()

    If Not rowaQuoteSummary.IsJobSectionIDNull Then
      Dim cmdAjobsections As ReadWriteCommand
      cmdAjobsections = connDefault.GetCommand("SELECT [JobID] FROM [aJobSections] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)
      If cmdAjobsections.IDbCommand.Parameters.Count = 0 Then
        cmdAjobsections.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
      End If
      cmdAjobsections.SetParameter(0, rowaQuoteSummary.Item("JobSectionID"))

      Dim dr As IDataReader = cmdAjobsections.FetchData

      ' Example: JobSectionID 7 with no section row throws, while JobSectionID 0 with no section
      ' row does not.
      If (Not cmdAjobsections.HasMoreRows) Then
        If 0 <> rowaQuoteSummary.JobSectionID Then
          ' Closed here because the throw skips the Close further down.
          dr.Close()
          Throw New aJobSectionsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobSections")))
        End If
      End If

      rowaQuoteSummary.Item("JobID") = dsDefault.Db.GetInt64(dr, 0)

      dr.Close()
    Else
      rowaQuoteSummary.Item("JobID") = 0

    End If

  End Sub

#End Region

#Region "DeleteControls"

#End Region

#Region "Get"


  ''' <summary>
  ''' Reads one record by QuoteSummaryID into the working row and sets RcdFound50 to 1 or 0. On a
  ''' hit, JobID is filled by LoadAquotesummary, with Gx_mode set to Select for that call and then
  ''' restored from sMode50.
  ''' </summary>
  Private Sub GetByPrimaryKey()

    Dim cmdAquotesummary As ReadWriteCommand
    cmdAquotesummary = connDefault.GetCommand("SELECT [QuoteSummaryID], [QuoteSummaryAdministration], [QuoteSummaryQualification], [QuoteSummaryFacility], [QuoteSummaryEquipment], [QuoteSummaryShopFabrication], [QuoteSummarySiteFabrication], [QuoteSummaryDemobilisation], [QuoteSummaryMaterial], [QuoteSummaryAdmin], [QuoteSummaryProfit], [QuoteSummaryContingency], [QuoteSummaryInsurance], [JobSectionID] FROM [aQuoteSummary] WITH (NOLOCK) WHERE [QuoteSummaryID] = @QuoteSummaryID ", False)
    If cmdAquotesummary.IDbCommand.Parameters.Count = 0 Then
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryID", DbType.Int64))
    End If
    cmdAquotesummary.SetParameter(0, rowaQuoteSummary.Item("QuoteSummaryID"))
    Dim dr As IDataReader = cmdAquotesummary.FetchData

    If (cmdAquotesummary.HasMoreRows) Then
      RcdFound50 = 1
      rowaQuoteSummary.Item("QuoteSummaryID") = dsDefault.Db.GetInt64(dr, 0)
      rowaQuoteSummary.Item("QuoteSummaryAdministration") = dsDefault.Db.GetDecimal(dr, 1)
      rowaQuoteSummary.Item("QuoteSummaryQualification") = dsDefault.Db.GetDecimal(dr, 2)
      rowaQuoteSummary.Item("QuoteSummaryFacility") = dsDefault.Db.GetDecimal(dr, 3)
      rowaQuoteSummary.Item("QuoteSummaryEquipment") = dsDefault.Db.GetDecimal(dr, 4)
      rowaQuoteSummary.Item("QuoteSummaryShopFabrication") = dsDefault.Db.GetDecimal(dr, 5)
      rowaQuoteSummary.Item("QuoteSummarySiteFabrication") = dsDefault.Db.GetDecimal(dr, 6)
      rowaQuoteSummary.Item("QuoteSummaryDemobilisation") = dsDefault.Db.GetDecimal(dr, 7)
      rowaQuoteSummary.Item("QuoteSummaryMaterial") = dsDefault.Db.GetDecimal(dr, 8)
      rowaQuoteSummary.Item("QuoteSummaryAdmin") = dsDefault.Db.GetDecimal(dr, 9)
      rowaQuoteSummary.Item("QuoteSummaryProfit") = dsDefault.Db.GetDecimal(dr, 10)
      rowaQuoteSummary.Item("QuoteSummaryContingency") = dsDefault.Db.GetDecimal(dr, 11)
      rowaQuoteSummary.Item("QuoteSummaryInsurance") = dsDefault.Db.GetDecimal(dr, 12)
      rowaQuoteSummary.Item("JobSectionID") = dsDefault.Db.GetInt64(dr, 13)

      sMode50 = Gx_mode
      Gx_mode = StatementType.Select
      LoadAquotesummary()
      Gx_mode = sMode50
    Else
      RcdFound50 = 0
    End If
    dr.Close()
  End Sub

#End Region

#Region "CheckOptimisticConcurrency"

  ''' <summary>
  ''' Optimistic concurrency check for update and delete. It re-reads the stored record under
  ''' UPDLOCK, which holds an update lock until the transaction ends, and compares each data column
  ''' with the values captured by ReadRowAquotesummary.
  ''' </summary>
  Private Sub CheckOptimisticConcurrencyAquotesummary()

    If (Gx_mode <> StatementType.Insert) Then

      Dim cmdAquotesummary As ReadWriteCommand
      cmdAquotesummary = connDefault.GetCommand("SELECT [QuoteSummaryID], [QuoteSummaryAdministration], [QuoteSummaryQualification], [QuoteSummaryFacility], [QuoteSummaryEquipment], [QuoteSummaryShopFabrication], [QuoteSummarySiteFabrication], [QuoteSummaryDemobilisation], [QuoteSummaryMaterial], [QuoteSummaryAdmin], [QuoteSummaryProfit], [QuoteSummaryContingency], [QuoteSummaryInsurance], [JobSectionID] FROM [aQuoteSummary] WITH (UPDLOCK) WHERE [QuoteSummaryID] = @QuoteSummaryID ", False)

      If cmdAquotesummary.IDbCommand.Parameters.Count = 0 Then
        cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryID", DbType.Int64))
      End If
      ' The key comes from the working row, which for deletes is the copy set up by
      ' ReadRowAquotesummary.
      cmdAquotesummary.SetParameter(0, rowaQuoteSummary.Item("QuoteSummaryID"))

      Dim dr As IDataReader = cmdAquotesummary.FetchData

      ' Checked before any column is read. The reader is closed first because nothing closes it
      ' after the throw.
      If cmdAquotesummary.Locked Then
        dr.Close()
        Throw New aQuoteSummaryDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aQuoteSummary")))
      End If

      ' Reset for each row, because the field keeps its value between rows within one Update.
      _Condition = False

      ' Not HasMoreRows is tested first, so OrElse reads no column when the record is gone, and a
      ' missing record counts as changed. The thirteen comparisons are split across three If
      ' statements joined by _Condition.
      If (Not (cmdAquotesummary.HasMoreRows) OrElse Not _
               (m__QuoteSummaryAdministrationOriginal.Equals(dsDefault.Db.GetDecimal(dr, 1))) OrElse Not _
               (m__QuoteSummaryQualificationOriginal.Equals(dsDefault.Db.GetDecimal(dr, 2))) OrElse Not _
               (m__QuoteSummaryFacilityOriginal.Equals(dsDefault.Db.GetDecimal(dr, 3))) OrElse Not _
               (m__QuoteSummaryEquipmentOriginal.Equals(dsDefault.Db.GetDecimal(dr, 4))) OrElse Not _
               (m__QuoteSummaryShopFabricationOriginal.Equals(dsDefault.Db.GetDecimal(dr, 5)))) Then
        _Condition = True
      End If

      If (_Condition OrElse Not _
         (m__QuoteSummarySiteFabricationOriginal.Equals(dsDefault.Db.GetDecimal(dr, 6))) OrElse Not _
         (m__QuoteSummaryDemobilisationOriginal.Equals(dsDefault.Db.GetDecimal(dr, 7))) OrElse Not _
         (m__QuoteSummaryMaterialOriginal.Equals(dsDefault.Db.GetDecimal(dr, 8))) OrElse Not _
         (m__QuoteSummaryAdminOriginal.Equals(dsDefault.Db.GetDecimal(dr, 9))) OrElse Not _
         (m__QuoteSummaryProfitOriginal.Equals(dsDefault.Db.GetDecimal(dr, 10)))) Then
        _Condition = True
      End If

      ' Example: Profit was 100.00 when loaded and is now 120.00 in the database, so Equals fails
      ' and aQuoteSummaryDataChangedException is thrown. Boxed Decimal.Equals compares values, so
      ' 100.0 and 100.00 match.
      If (_Condition OrElse Not _
         (m__QuoteSummaryContingencyOriginal.Equals(dsDefault.Db.GetDecimal(dr, 11))) OrElse Not _
         (m__QuoteSummaryInsuranceOriginal.Equals(dsDefault.Db.GetDecimal(dr, 12))) OrElse Not _
         (m__JobSectionIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 13)))) Then
                    dr.Close()
            Throw New aQuoteSummaryDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aQuoteSummary")))
      End If

      dr.Close()
    End If
  End Sub

#End Region

#Region "Insert"

  ''' <summary>
  ''' Insert path: concurrency and foreign-key checks, then the Updating event, then the INSERT.
  ''' Handlers see the row before its values are copied into parameters, so any changes they make
  ''' are what gets written.
  ''' </summary>
  Private Sub InsertAquotesummary()


    CheckOptimisticConcurrencyAquotesummary()
    CheckExtendedTableAquotesummary()



    AfterConfirmAquotesummary()


    Dim cmdAquotesummary As ReadWriteCommand
    ' QuoteSummaryID is not in the column list, so the database assigns it. SELECT
    ' SCOPE_IDENTITY() in the same batch returns the value assigned in this scope.
    cmdAquotesummary = connDefault.GetCommand("INSERT INTO [aQuoteSummary] ([QuoteSummaryAdministration], [QuoteSummaryQualification], [QuoteSummaryFacility], [QuoteSummaryEquipment], [QuoteSummaryShopFabrication], [QuoteSummarySiteFabrication], [QuoteSummaryDemobilisation], [QuoteSummaryMaterial], [QuoteSummaryAdmin], [QuoteSummaryProfit], [QuoteSummaryContingency], [QuoteSummaryInsurance], [JobSectionID]) VALUES (@QuoteSummaryAdministration, @QuoteSummaryQualification, @QuoteSummaryFacility, @QuoteSummaryEquipment, @QuoteSummaryShopFabrication, @QuoteSummarySiteFabrication, @QuoteSummaryDemobilisation, @QuoteSummaryMaterial, @QuoteSummaryAdmin, @QuoteSummaryProfit, @QuoteSummaryContingency, @QuoteSummaryInsurance, @JobSectionID); SELECT SCOPE_IDENTITY()", False)

    ' Parameters are added in the statement's column order, and the SetParameter indexes 0 to 12
    ' below depend on that order.
    If cmdAquotesummary.IDbCommand.Parameters.Count = 0 Then
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryAdministration", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryQualification", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryFacility", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryEquipment", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryShopFabrication", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummarySiteFabrication", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryDemobilisation", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryMaterial", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryAdmin", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryProfit", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryContingency", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryInsurance", DbType.Currency))
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
    End If

    ' With RowAlreadyExist in the mask, a duplicate key is checked through DupKey below and turned
    ' into a ConstraintException.
    cmdAquotesummary.ErrorMask = cmdAquotesummary.ErrorMask Or ErrorMask.RowAlreadyExist
    cmdAquotesummary.SetParameter(0, rowaQuoteSummary.Item("QuoteSummaryAdministration"))
    cmdAquotesummary.SetParameter(1, rowaQuoteSummary.Item("QuoteSummaryQualification"))
    cmdAquotesummary.SetParameter(2, rowaQuoteSummary.Item("QuoteSummaryFacility"))
    cmdAquotesummary.SetParameter(3, rowaQuoteSummary.Item("QuoteSummaryEquipment"))
    cmdAquotesummary.SetParameter(4, rowaQuoteSummary.Item("QuoteSummaryShopFabrication"))
    cmdAquotesummary.SetParameter(5, rowaQuoteSummary.Item("QuoteSummarySiteFabrication"))
    cmdAquotesummary.SetParameter(6, rowaQuoteSummary.Item("QuoteSummaryDemobilisation"))
    cmdAquotesummary.SetParameter(7, rowaQuoteSummary.Item("QuoteSummaryMaterial"))
    cmdAquotesummary.SetParameter(8, rowaQuoteSummary.Item("QuoteSummaryAdmin"))
    cmdAquotesummary.SetParameter(9, rowaQuoteSummary.Item("QuoteSummaryProfit"))
    cmdAquotesummary.SetParameter(10, rowaQuoteSummary.Item("QuoteSummaryContingency"))
    cmdAquotesummary.SetParameter(11, rowaQuoteSummary.Item("QuoteSummaryInsurance"))
    cmdAquotesummary.SetParameter(12, rowaQuoteSummary.Item("JobSectionID"))
    Dim reader As IDataReader = cmdAquotesummary.FetchData
    If cmdAquotesummary.DupKey Then
      reader.Close()
      Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aQuoteSummary")))
    End If
  ' SCOPE_IDENTITY() returns a numeric value, which is read as Decimal and converted; for example
  ' 57D becomes 57L. Writing it back gives the row its database key before AcceptChanges.
  rowaQuoteSummary.QuoteSummaryID = Convert.ToInt64(reader.GetDecimal(0))
    reader.Close()

    ' Updated handlers receive the row already holding its new key.
    OnaQuoteSummaryUpdated(New aQuoteSummaryEventArgs(rowaQuoteSummary, System.Data.StatementType.Insert))

    EndLevelAquotesummary()
  End Sub

#End Region

#Region "Update"

  ''' <summary>
  ''' Update path, following the same order as insert; the key goes in the WHERE clause as parameter
  ''' 13.
  ''' </summary>
  Private Sub UpdateAquotesummary()

    CheckOptimisticConcurrencyAquotesummary()
    CheckExtendedTableAquotesummary()



    AfterConfirmAquotesummary()

      Dim cmdAquotesummary As ReadWriteCommand
      cmdAquotesummary = connDefault.GetCommand("UPDATE [aQuoteSummary] SET [QuoteSummaryAdministration]=@QuoteSummaryAdministration, [QuoteSummaryQualification]=@QuoteSummaryQualification, [QuoteSummaryFacility]=@QuoteSummaryFacility, [QuoteSummaryEquipment]=@QuoteSummaryEquipment, [QuoteSummaryShopFabrication]=@QuoteSummaryShopFabrication, [QuoteSummarySiteFabrication]=@QuoteSummarySiteFabrication, [QuoteSummaryDemobilisation]=@QuoteSummaryDemobilisation, [QuoteSummaryMaterial]=@QuoteSummaryMaterial, [QuoteSummaryAdmin]=@QuoteSummaryAdmin, [QuoteSummaryProfit]=@QuoteSummaryProfit, [QuoteSummaryContingency]=@QuoteSummaryContingency, [QuoteSummaryInsurance]=@QuoteSummaryInsurance, [JobSectionID]=@JobSectionID  WHERE [QuoteSummaryID] = @QuoteSummaryID", False)
      If cmdAquotesummary.IDbCommand.Parameters.Count = 0 Then
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryAdministration", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryQualification", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryFacility", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryEquipment", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryShopFabrication", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummarySiteFabrication", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryDemobilisation", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryMaterial", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryAdmin", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryProfit", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryContingency", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryInsurance", DbType.Currency))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
          cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryID", DbType.Int64))
      End If
      cmdAquotesummary.SetParameter(0, rowaQuoteSummary.Item("QuoteSummaryAdministration"))
      cmdAquotesummary.SetParameter(1, rowaQuoteSummary.Item("QuoteSummaryQualification"))
      cmdAquotesummary.SetParameter(2, rowaQuoteSummary.Item("QuoteSummaryFacility"))
      cmdAquotesummary.SetParameter(3, rowaQuoteSummary.Item("QuoteSummaryEquipment"))
      cmdAquotesummary.SetParameter(4, rowaQuoteSummary.Item("QuoteSummaryShopFabrication"))
      cmdAquotesummary.SetParameter(5, rowaQuoteSummary.Item("QuoteSummarySiteFabrication"))
      cmdAquotesummary.SetParameter(6, rowaQuoteSummary.Item("QuoteSummaryDemobilisation"))
      cmdAquotesummary.SetParameter(7, rowaQuoteSummary.Item("QuoteSummaryMaterial"))
      cmdAquotesummary.SetParameter(8, rowaQuoteSummary.Item("QuoteSummaryAdmin"))
      cmdAquotesummary.SetParameter(9, rowaQuoteSummary.Item("QuoteSummaryProfit"))
      cmdAquotesummary.SetParameter(10, rowaQuoteSummary.Item("QuoteSummaryContingency"))
      cmdAquotesummary.SetParameter(11, rowaQuoteSummary.Item("QuoteSummaryInsurance"))
      cmdAquotesummary.SetParameter(12, rowaQuoteSummary.Item("JobSectionID"))
      cmdAquotesummary.SetParameter(13, rowaQuoteSummary.Item("QuoteSummaryID"))


      ' The UPDATE runs after the UPDLOCK read has confirmed that the record exists and matches
      ' the loaded values.
      cmdAquotesummary.ExecuteStmt()

      OnaQuoteSummaryUpdated(New aQuoteSummaryEventArgs(rowaQuoteSummary, System.Data.StatementType.Update))

      EndLevelAquotesummary()


  End Sub

#End Region

#Region "Delete"

  ''' <summary>
  ''' Delete path: sets Gx_mode to Delete, checks concurrency, refreshes JobID and raises Updating.
  ''' It then runs the DELETE, raises Updated and marks the working row deleted; no foreign-key
  ''' check runs here.
  ''' </summary>
  Private Sub Delete()

    Gx_mode = StatementType.Delete

    CheckOptimisticConcurrencyAquotesummary()
    OnDeleteControlsAquotesummary()

    AfterConfirmAquotesummary()


    Dim cmdAquotesummary As ReadWriteCommand
    cmdAquotesummary = connDefault.GetCommand("DELETE FROM [aQuoteSummary]  WHERE [QuoteSummaryID] = @QuoteSummaryID", False)
    If cmdAquotesummary.IDbCommand.Parameters.Count = 0 Then
      cmdAquotesummary.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryID", DbType.Int64))
    End If
    cmdAquotesummary.ErrorMask = cmdAquotesummary.ErrorMask Or ErrorMask.NoRowFound
    cmdAquotesummary.SetParameter(0, rowaQuoteSummary.Item("QuoteSummaryID"))
    cmdAquotesummary.ExecuteStmt()

    OnaQuoteSummaryUpdated(New aQuoteSummaryEventArgs(rowaQuoteSummary, System.Data.StatementType.Delete))

    ' The working row is marked deleted only after the statement has run and the handlers have
    ' seen it.
    rowaQuoteSummary.Delete()
    ' Gx_mode is saved and restored around EndLevelAquotesummary so that it reads Delete while
    ' that step runs.
    sMode50 = Gx_mode
    Gx_mode = StatementType.Delete
    EndLevelAquotesummary()
    Gx_mode = sMode50

  End Sub

  ''' <summary>
  ''' Same JobID lookup as LoadAquotesummary, run before a delete so Updating and Updated handlers
  ''' see the row's JobID.
  ''' </summary>
  Private Sub OnDeleteControlsAquotesummary()

    If Not rowaQuoteSummary.IsJobSectionIDNull Then
      Dim cmdAjobsections As ReadWriteCommand
      cmdAjobsections = connDefault.GetCommand("SELECT [JobID] FROM [aJobSections] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)
      If cmdAjobsections.IDbCommand.Parameters.Count = 0 Then
        cmdAjobsections.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
      End If
      cmdAjobsections.SetParameter(0, rowaQuoteSummary.Item("JobSectionID"))
      Dim dr As IDataReader = cmdAjobsections.FetchData

      If (cmdAjobsections.HasMoreRows) Then
        rowaQuoteSummary.Item("JobID") = dsDefault.Db.GetInt64(dr, 0)
      End If

      dr.Close()
    Else
      rowaQuoteSummary.Item("JobID") = 0

    End If
  End Sub

#End Region

#Region "EndLevel"


    ''' <summary>
    ''' Resets IsModified after each row that is written.
    ''' </summary>
    Private Sub EndLevelAquotesummary()

    IsModified = 0
  End Sub

#End Region

#Region "Scan"

  Private Sub ScanByQuoteSummaryID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[QuoteSummaryID] = @QuoteSummaryID"

    If Not maxRows < 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString50 + "  FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" + m_WhereString + " ORDER BY TM1.[QuoteSummaryID]"
      Else
        ' Example: startRow 10 and maxRows 5 keep DK_PAGENUM 11 to 15. DK_PAGENUM follows the
        ' fifteen listed columns, so ordinals 0 to 14 read by ScanLoadAquotesummary stay the same.
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString50 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteSummaryID] ) AS DK_PAGENUM " + "  FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" + " " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
      End If
    Else
      ' The LEFT JOIN keeps quote summaries whose section has no aJobSections row.
      scmdbuf = "SELECT " + m_SelectString50 + " FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" + m_WhereString + " ORDER BY TM1.[QuoteSummaryID] "
    End If

    cmaQuoteSummarySelect5 = connDefault.GetCommand(scmdbuf, False)

    If cmaQuoteSummarySelect5.IDbCommand.Parameters.Count = 0 Then
      cmaQuoteSummarySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryID", DbType.Int64))
    End If
    cmaQuoteSummarySelect5.SetParameter(0, rowaQuoteSummary.Item("QuoteSummaryID"))
    aQuoteSummarySelect5 = cmaQuoteSummarySelect5.FetchData

    ' RcdFound50 is reset here, then ScanLoadAquotesummary sets it from the first record, which
    ' LoadDataAquotesummary needs before its loop starts.
    RcdFound50 = 0
    ScanLoadAquotesummary()
    LoadDataAquotesummary(maxRows)
  End Sub

  Private Sub ScanByJobSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
    m_WhereString = " WHERE TM1.[JobSectionID] = @JobSectionID"

    If Not maxRows < 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString50 + "  FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" + m_WhereString + " ORDER BY TM1.[QuoteSummaryID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString50 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteSummaryID] ) AS DK_PAGENUM " + "  FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" + " " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString50 + " FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" + m_WhereString + " ORDER BY TM1.[QuoteSummaryID] "
    End If

    cmaQuoteSummarySelect5 = connDefault.GetCommand(scmdbuf, False)

    If cmaQuoteSummarySelect5.IDbCommand.Parameters.Count = 0 Then
      cmaQuoteSummarySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
    End If
    cmaQuoteSummarySelect5.SetParameter(0, rowaQuoteSummary.Item("JobSectionID"))
    aQuoteSummarySelect5 = cmaQuoteSummarySelect5.FetchData

    RcdFound50 = 0
    ScanLoadAquotesummary()
    LoadDataAquotesummary(maxRows)
  End Sub

  ''' <summary>
  ''' Unfiltered scan: m_WhereString is cleared so the shared query shapes carry no WHERE clause,
  ''' and no parameter is bound.
  ''' </summary>
  Private Sub ScanStartAquotesummary(ByVal startRow As Integer, ByVal maxRows As Integer)

    m_WhereString = ""

    If Not maxRows < 0 Then
      If startRow = 0 Then
        scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString50 + "  FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" + m_WhereString + " ORDER BY TM1.[QuoteSummaryID]"
      Else
        scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString50 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteSummaryID] ) AS DK_PAGENUM " + "  FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" + " " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
      End If
    Else
      scmdbuf = "SELECT " + m_SelectString50 + " FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" + m_WhereString + " ORDER BY TM1.[QuoteSummaryID] "
    End If

    cmaQuoteSummarySelect5 = connDefault.GetCommand(scmdbuf, False)

    aQuoteSummarySelect5 = cmaQuoteSummarySelect5.FetchData

    RcdFound50 = 0
    ScanLoadAquotesummary()
    LoadDataAquotesummary(maxRows)
  End Sub

  ''' <summary>
  ''' Advances the open reader and loads the next record into the working row. When Read returns
  ''' False, HasMoreRows is cleared and RcdFound50 stays 0, which ends the load loop.
  ''' </summary>
  Private Sub ScanNextAquotesummary()
    cmaQuoteSummarySelect5.HasMoreRows = aQuoteSummarySelect5.Read
    RcdFound50 = 0
    ScanLoadAquotesummary()
  End Sub

  ''' <summary>
  ''' Sets Gx_mode to Select. When the reader is on a record, it copies the fifteen columns by
  ''' ordinal into the working row and sets RcdFound50 to 1.
  ''' </summary>
  Private Sub ScanLoadAquotesummary()
    Gx_mode = StatementType.Select
    If cmaQuoteSummarySelect5.HasMoreRows Then
      RcdFound50 = 1

      ' Load record values
      rowaQuoteSummary.Item("QuoteSummaryID") = dsDefault.Db.GetInt64(aQuoteSummarySelect5, 0)
      rowaQuoteSummary.Item("QuoteSummaryAdministration") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 1)
      rowaQuoteSummary.Item("QuoteSummaryQualification") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 2)
      rowaQuoteSummary.Item("QuoteSummaryFacility") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 3)
      rowaQuoteSummary.Item("QuoteSummaryEquipment") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 4)
      rowaQuoteSummary.Item("QuoteSummaryShopFabrication") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 5)
      rowaQuoteSummary.Item("QuoteSummarySiteFabrication") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 6)
      rowaQuoteSummary.Item("QuoteSummaryDemobilisation") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 7)
      rowaQuoteSummary.Item("QuoteSummaryMaterial") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 8)
      rowaQuoteSummary.Item("QuoteSummaryAdmin") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 9)
      rowaQuoteSummary.Item("QuoteSummaryProfit") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 10)
      rowaQuoteSummary.Item("QuoteSummaryContingency") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 11)
      rowaQuoteSummary.Item("QuoteSummaryInsurance") = dsDefault.Db.GetDecimal(aQuoteSummarySelect5, 12)
      rowaQuoteSummary.Item("JobSectionID") = dsDefault.Db.GetInt64(aQuoteSummarySelect5, 13)
      rowaQuoteSummary.Item("JobID") = dsDefault.Db.GetInt64(aQuoteSummarySelect5, 14)
      rowaQuoteSummary.Item("JobID") = dsDefault.Db.GetInt64(aQuoteSummarySelect5, 14)
    End If
  End Sub

  ''' <summary>
  ''' Closes the scan reader. LoadDataAquotesummary calls it once after its loop, whether or not any
  ''' record was found.
  ''' </summary>
  Private Sub ScanEndAquotesummary()
    aQuoteSummarySelect5.Close()
  End Sub

#End Region

#Region "After Trn"

    ''' <summary>
    ''' Gives Updating handlers the row and Gx_mode before each statement runs.
    ''' </summary>
    Private Sub AfterConfirmAquotesummary()

        OnaQuoteSummaryUpdating(New aQuoteSummaryEventArgs(rowaQuoteSummary, Gx_mode))

    End Sub

#End Region

#End Region

#Region "Rows"

    ''' <summary>
    ''' Starts a detached row, which joins the table only when LoadRowAquotesummary adds it.
    ''' </summary>
    Private Sub CreateNewRowAquotesummary()
        rowaQuoteSummary = aQuoteSummarySet.aQuoteSummary.NewaQuoteSummaryRow()
    End Sub

#End Region

#Region "Load methods"

    ''' <summary>
    ''' Unfiltered load: creates the first detached row and saves EnforceConstraints. BeginLoadData
    ''' then suspends notifications and index upkeep for the bulk load, the scan runs, and
    ''' EndLoadData and the saved flag restore normal behaviour.
    ''' </summary>
    Private Sub LoadChildAquotesummary(ByVal startRow As Integer, ByVal maxRows As Integer)

    Dim enforceConstraints As Boolean

    CreateNewRowAquotesummary()
    
    enforceConstraints = aQuoteSummarySet.EnforceConstraints
    aQuoteSummarySet.aQuoteSummary.BeginLoadData()
    ScanStartAquotesummary(startRow, maxRows)

    ' EndLoadData rebuilds indexes and checks constraints on the loaded rows.
    aQuoteSummarySet.aQuoteSummary.EndLoadData()
    aQuoteSummarySet.EnforceConstraints = enforceConstraints


  End Sub

  ''' <summary>
  ''' The first record is already in the working row from the scan's own ScanLoad call. Each pass
  ''' adds that row, starts a new one and reads the next record, stopping when no record is left or
  ''' count reaches maxRows. A negative maxRows never equals count, so every record is read; maxRows
  ''' 3 with 5 matches stops after 3.
  ''' </summary>
  Private Sub LoadDataAquotesummary(ByVal maxRows As Integer)
    Dim count As Integer = 0

    If Not (RcdFound50 = 0) Then
      ScanLoadAquotesummary()
      Do While (Not (RcdFound50 = 0) AndAlso Not (count = maxRows))
        count = count + 1
        LoadRowAquotesummary()
        CreateNewRowAquotesummary()
        ScanNextAquotesummary()
      Loop
    End If

    ' RcdFound50 is 0 after the final failed Read, so it is set back to 1 whenever any row was
    ' added.
    If (count > 0) Then
      RcdFound50 = 1
    End If
    ScanEndAquotesummary()
    ' The last row in the table becomes the working row, replacing the unused detached row left by
    ' the final CreateNewRow.
    If (aQuoteSummarySet.aQuoteSummary.Count > 0) Then
      rowaQuoteSummary = aQuoteSummarySet.aQuoteSummary.Item(aQuoteSummarySet.aQuoteSummary.Count - 1)
    End If
  End Sub

#End Region

#Region "Loadby methods"


    ''' <summary>
    ''' No new row is created here, because the caller has already put the key into the working row
    ''' that the scan uses as its parameter.
    ''' </summary>
    Private Sub LoadByQuoteSummaryID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceConstraints As Boolean

        enforceConstraints = aQuoteSummarySet.EnforceConstraints
        aQuoteSummarySet.aQuoteSummary.BeginLoadData()
        ScanByQuoteSummaryID(startRow, maxRows)

        aQuoteSummarySet.aQuoteSummary.EndLoadData()
        aQuoteSummarySet.EnforceConstraints = enforceConstraints

        If (aQuoteSummarySet.aQuoteSummary.Count > 0) Then
            rowaQuoteSummary = aQuoteSummarySet.aQuoteSummary.Item(aQuoteSummarySet.aQuoteSummary.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Like LoadByQuoteSummaryID, with the JobSectionID filter already set on the working row.
    ''' </summary>
    Private Sub LoadByJobSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceConstraints As Boolean

        enforceConstraints = aQuoteSummarySet.EnforceConstraints
        aQuoteSummarySet.aQuoteSummary.BeginLoadData()
        ScanByJobSectionID(startRow, maxRows)

        aQuoteSummarySet.aQuoteSummary.EndLoadData()
        aQuoteSummarySet.EnforceConstraints = enforceConstraints

        If (aQuoteSummarySet.aQuoteSummary.Count > 0) Then
            rowaQuoteSummary = aQuoteSummarySet.aQuoteSummary.Item(aQuoteSummarySet.aQuoteSummary.Count - 1)
        End If
    End Sub

#End Region

#Region "Add to Dataset methods"

  Private Sub AddRowAquotesummary()
    aQuoteSummarySet.aQuoteSummary.AddaQuoteSummaryRow(rowaQuoteSummary)
  End Sub

#End Region

#Region "Raise event methods"

  ''' <summary>
  ''' Raises Updated only when a handler is attached; it is called after each insert, update and
  ''' delete.
  ''' </summary>
  Private Sub OnaQuoteSummaryUpdated(ByVal e As aQuoteSummaryEventArgs)
            If Not (aQuoteSummaryUpdatedEvent Is Nothing) Then
                RaiseEvent aQuoteSummaryUpdated(Me, e)
            End If
  End Sub

  Private Sub OnaQuoteSummaryUpdating(ByVal e As aQuoteSummaryEventArgs)
            ' Raises Updating only when a handler is attached, before the statement for the row
            ' runs.
            If Not (aQuoteSummaryUpdatingEvent Is Nothing) Then
                RaiseEvent aQuoteSummaryUpdating(Me, e)
            End If
  End Sub

#End Region

#Region "Cleanup"

  ''' <summary>
  ''' Disposes the DataStore created by InitializeMembers. Each public call reaches it in a Finally
  ''' block or before throwing, so every later call must run InitializeMembers again.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub

#End Region

#Region "Initialization"

  ''' <summary>
  ''' Resets the per-call state and resources. Each original-value field gets a fresh Object, which
  ''' equals no database value, so a concurrency check run without ReadRowAquotesummary first would
  ''' report the row as changed.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = DeKlarit.Utils.ResourceManager.Instance
    ' A new ResourceManager for "Tables" is created on every call, bound to the assembly that
    ' contains this class.
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
    RcdFound50 = 0
    scmdbuf = ""
    recordCount = 0
    _Gxremove = False
    m__QuoteSummaryAdministrationOriginal = New Object
    m__QuoteSummaryQualificationOriginal = New Object
    m__QuoteSummaryFacilityOriginal = New Object
    m__QuoteSummaryEquipmentOriginal = New Object
    m__QuoteSummaryShopFabricationOriginal = New Object
    m__QuoteSummarySiteFabricationOriginal = New Object
    m__QuoteSummaryDemobilisationOriginal = New Object
    m__QuoteSummaryMaterialOriginal = New Object
    m__QuoteSummaryAdminOriginal = New Object
    m__QuoteSummaryProfitOriginal = New Object
    m__QuoteSummaryContingencyOriginal = New Object
    m__QuoteSummaryInsuranceOriginal = New Object
    m__JobSectionIDOriginal = New Object
    _Condition = False
    IsModified = 0
    m_WhereString = ""

    ' With no transaction set, the one stored in the thread's named data slot is used, or Nothing
    ' if the slot is empty. The slot is read again on every call, so an ended transaction is
    ' not kept.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      ' Set after the assignment above, because the Transaction setter clears this flag.
      m_TransactionFromSlot = True
    End If
  End Sub

#End Region

#Region "EventArgs"

  ''' <summary>
  ''' Event data carrying the row being written and its statement type. Row has a setter, but the
  ''' adapter keeps writing its own working row.
  ''' </summary>
  Public Class aQuoteSummaryEventArgs : Inherits EventArgs
    Public Sub New(ByVal row As aQuoteSummaryDataSet.aQuoteSummaryRow, ByVal statementType As StatementType)
      m_dataRow = row
      m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
      Get
        Return m_statementType
      End Get
    End Property

    Public Property Row() As aQuoteSummaryDataSet.aQuoteSummaryRow
      Get
        Return m_dataRow
      End Get
      Set(ByVal Value As aQuoteSummaryDataSet.aQuoteSummaryRow)
        m_dataRow = Value
      End Set
    End Property

    Private m_statementType As StatementType
    Private m_dataRow As aQuoteSummaryDataSet.aQuoteSummaryRow
  End Class

  ''' <summary>
  ''' Handler signature shared by the Updating and Updated events.
  ''' </summary>
  Public Delegate Sub aQuoteSummaryUpdateEventHandler(ByVal sender As Object, ByVal e As aQuoteSummaryEventArgs)

#End Region

#Region "Exceptions"
  ''' <summary>
  ''' Thrown by Fill with a key when no record has that key. The protected constructor taking
  ''' SerializationInfo is the one used when the exception is deserialized.
  ''' </summary>
  <Serializable()> _
    Public Class aQuoteSummaryNotFoundException : Inherits DeKlarit.DataNotFoundException
    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner) 
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, _
        ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown by CheckExtendedTableAquotesummary when the JobSectionID is not 0 and has no
  ''' aJobSections row.
  ''' </summary>
  <Serializable()> _
        Public Class aJobSectionsForeignKeyNotFoundException : Inherits DeKlarit.ForeignKeyNotFoundException
    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, _
        ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub

  End Class

  ''' <summary>
  ''' Thrown when the UPDLOCK read reports that the record is locked.
  ''' </summary>
  <Serializable()> _
    Public Class aQuoteSummaryDataLockedException : Inherits DeKlarit.DataLockedException
    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, _
        ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub
  End Class

  ''' <summary>
  ''' Thrown when the stored record is gone or differs from the values the row was loaded with.
  ''' </summary>
  <Serializable()> _
    Public Class aQuoteSummaryDataChangedException : Inherits DeKlarit.DataChangedException
    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal inner As Exception)
      MyBase.New(message, inner)
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, _
        ByVal context As StreamingContext)
      MyBase.New(info, context)
    End Sub

  End Class
#End Region

End Class
