' Reads and writes rows of the aVariations SQL Server table through a typed aVariationsDataSet,
' serving both IDataAdapter and IaVariationsDataAdapter callers. Every Fill, FillPage and
' GetRecordCount call rebuilds its state through InitializeMembers, gets a connection bound to the
' current transaction, and disposes the data store through Cleanup in a Finally block. Reads go
' through one of the Scan methods, which build a plain or paged query, then LoadDataAvariations
' copies each reader record into rowaVariations and adds it to the table. Update walks the changed
' rows inside one database transaction, choosing insert, update or delete per row after an
' optimistic concurrency check, and raises aVariationsUpdating and aVariationsUpdated around each
' statement.
Imports System.Configuration
Imports System.Data.Common
Imports System.Data
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' The current row, readers, commands and mode all live in fields that each call overwrites, so one
''' instance should not serve two calls at the same time.
''' </summary>
Public Class aVariationsDataAdapter
    Implements IDataAdapter
    Implements IaVariationsDataAdapter

    ''' <summary>
    ''' Working dataset; InitializeMembers gives it a fresh empty one, and each Fill or Update then
    ''' replaces it with the caller's dataset so loaded rows land there.
    ''' </summary>
    Private aVariationsSet As aVariationsDataSet
    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection; it is either set by the caller through
    ''' Transaction or pulled from the thread's named data slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize refreshes it on
    ''' every call; a caller-set transaction (flag False) is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' The row being loaded or written. Fill methods seed it with the lookup key, the Scan methods
    ''' read their parameter from it, and ScanLoadAvariations overwrites all its columns.
    ''' </summary>
    Private rowaVariations As aVariationsDataSet.aVariationsRow
    ''' <summary>
    ''' Created by GetFillParameters; a single VariationID parameter whose Value, once set, narrows
    ''' Fill(dataSet) to one row.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list shared by every Scan query; its order fixes the ordinals 0 to 7 read in
    ''' ScanLoadAvariations, so a column must be added or moved in both places together.
    ''' </summary>
    Private ReadOnly m_SelectString44 As String = "TM1.[VariationID], TM1.[VariationNumber], TM1.[VariationDate], TM1.[VariationDescription], TM1.[VariationQuantity], TM1.[VariationName], TM1.[ChargeTypeID], TM1.[JobID]"
    ''' <summary>
    ''' Raised after the insert, update or delete statement for a row has run.
    ''' </summary>
    Public Event aVariationsUpdated As aVariationsUpdateEventHandler
    ''' <summary>
    ''' Raised through AfterConfirmAvariations after the concurrency check and before the statement;
    ''' an exception thrown by a handler aborts Update and rolls back every row.
    ''' </summary>
    Public Event aVariationsUpdating As aVariationsUpdateEventHandler
    ''' <summary>
    ''' 1 when the last read produced a record, 0 otherwise; FillByVariationID turns it into its
    ''' Boolean result.
    ''' </summary>
    Private RcdFound44 As Short
    Private IsModified As Short
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text built by the Scan methods before it is handed to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being written was deleted in the dataset; Update uses it to send the row
    ''' to Delete.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Set by CheckOptimisticConcurrencyAvariations when the stored row is gone or one of its first
    ''' five data columns differs from the captured original.
    ''' </summary>
    Private _Condition As Boolean

    ''' <summary>
    ''' Data store created per call in InitializeMembers and disposed in Cleanup.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Commands 1 to 4 serve the count queries by JobID, ChargeTypeID, VariationNumber and over all
    ''' rows; command 7 and its reader serve every Scan method.
    ''' </summary>
    Private cmaVariationsSelect1 As ReadWriteCommand
    Private aVariationsSelect1 As IDataReader

    Private cmaVariationsSelect2 As ReadWriteCommand
    Private aVariationsSelect2 As IDataReader

    Private cmaVariationsSelect3 As ReadWriteCommand
    Private aVariationsSelect3 As IDataReader

    Private cmaVariationsSelect4 As ReadWriteCommand
    Private aVariationsSelect4 As IDataReader

    Private cmaVariationsSelect7 As ReadWriteCommand
    Private aVariationsSelect7 As IDataReader

    ''' <summary>
    ''' Statement type of the row in progress; ScanLoadAvariations sets it to Select,
    ''' ReadRowAvariations derives it from the row state, and Delete forces Delete.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode44 As StatementType

    ''' <summary>
    ''' Column values captured by ReadRowAvariations (original version, or current values for added
    ''' rows) and compared against the stored row before any write.
    ''' </summary>
    Private m__VariationNumberOriginal As Object
    Private m__VariationDateOriginal As Object
    Private m__VariationDescriptionOriginal As Object
    Private m__VariationQuantityOriginal As Object
    Private m__VariationNameOriginal As Object
    Private m__ChargeTypeIDOriginal As Object
    Private m__JobIDOriginal As Object

    'Methods

    Private Sub InitializeMembers()
        ' Initialize runs before the DataStore is built so the transaction from the thread slot is
        ' resolved before the first connection request; the store uses the SqlClient provider and
        ' the connection string from Configuration.
        aVariationsSet = New aVariationsDataSet
        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting a transaction here marks it as caller-owned, so Initialize stops replacing it from
    ''' the thread slot.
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
    ''' Always reports Passthrough; the setter discards the value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; the setter discards the value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each read, so mappings added to it are not kept and play
    ''' no part in Fill.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim myDataTableMappingCollection As ITableMappingCollection = New DataTableMappingCollection()
            Return myDataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database and ignores schemaType; it returns the dataset's existing
    ''' tables copied into an array, or an empty array when there are none.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' VariationID is converted with CLng, so a DBNull or non-numeric value raises a cast error
    ''' before any query runs.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aVariationsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("VariationID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aVariationsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("VariationID")))
    End Function

    ''' <summary>
    ''' Loads the one row whose key is variationID and throws aVariationsNotFoundException when
    ''' FillByVariationID finds nothing. The result is 0, since Nothing converts to 0 for Integer.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aVariationsDataSet, ByVal variationID As Long) As Integer Implements IaVariationsDataAdapter.Fill
        If Not FillByVariationID(dataSet, variationID) Then
            Throw New aVariationsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aVariations")))
        End If
        Return Nothing
    End Function


    Public Overridable Function Fill(ByVal dataSet As aVariationsDataSet) As Integer Implements IaVariationsDataAdapter.Fill
        ' After GetFillParameters has been called and its Value set, Fill loads only the
        ' VariationID held in that parameter's Value. Otherwise it loads every row.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Long.Parse reads the Value's text, so a Value that is not integer text throws
            ' FormatException; this path also throws when no row has that key.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                ' Loads all rows; startRow 0 and maxRows -1 select the unpaged query in
                ' ScanStartAvariations.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                aVariationsSet = dataSet
                LoadChildAvariations(0, -1)
                ' AcceptChanges marks the loaded rows Unchanged so a later Update does not treat
                ' them as new.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Seeds a detached row with the key; ScanByVariationID reads its parameter from that row, and
    ''' the same row object is filled and added as the result. Returns False when no record matched,
    ''' in which case the seeded row is never added to the table.
    ''' </summary>
    Public Overridable Function FillByVariationID(ByVal dataSet As aVariationsDataSet, ByVal variationID As Long) As Boolean Implements IaVariationsDataAdapter.FillByVariationID

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSet = dataSet
        rowaVariations = aVariationsSet.aVariations.NewaVariationsRow()
        rowaVariations.VariationID = variationID

        Try
            LoadByVariationID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound44 is 1 after LoadDataAvariations only if at least one row was added; one match
        ' gives loopCount 1 and RcdFound44 1, while no match leaves it at 0.
        If RcdFound44 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Appends every row with the given JobID to the dataset, in VariationID order, and returns 0;
    ''' GetRecordCountByJobID gives the count.
    ''' </summary>
    Public Overridable Function FillByJobID(ByVal dataSet As aVariationsDataSet, ByVal jobID As Long) As Integer Implements IaVariationsDataAdapter.FillByJobID

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSet = dataSet
        rowaVariations = aVariationsSet.aVariations.NewaVariationsRow()
        rowaVariations.JobID = jobID

        Try
            LoadByJobID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        Return Nothing
    End Function
    ''' <summary>
    ''' Paged form of FillByJobID: startRow rows are skipped and at most maxRows loaded, ordered by
    ''' VariationID. For example startRow 20 and maxRows 10 loads the 21st to 30th matches; a
    ''' negative maxRows loads all of them.
    ''' </summary>
    Public Overridable Function FillPageByJobID(ByVal dataSet As aVariationsDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaVariationsDataAdapter.FillPageByJobID

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSet = dataSet
        rowaVariations = aVariationsSet.aVariations.NewaVariationsRow()
        rowaVariations.JobID = jobID

        Try
            LoadByJobID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        Return Nothing
    End Function

    ''' <summary>
    ''' Cleanup in the Finally disposes the data store once the count has been read.
    ''' </summary>
    Public Overridable Function GetRecordCountByJobID(ByVal jobID As Long) As Integer Implements IaVariationsDataAdapter.GetRecordCountByJobID

        Try
            InitializeMembers()
            Return GetInternalRecordCountByJobID(jobID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByJobID(ByVal jobID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' COUNT(*) under the NOLOCK hint, so the count is taken without shared locks and can
        ' include rows of transactions not yet committed.
        cmaVariationsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aVariations] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        ' The parameter is added only when the command has none, so a command that already carries
        ' it is reused as it is.
        If Not (cmaVariationsSelect1.IDbCommand.Parameters.Count <> 0) Then cmaVariationsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        cmaVariationsSelect1.SetParameter(0, jobID)


        aVariationsSelect1 = cmaVariationsSelect1.FetchData()
        ' A NULL result is treated as 0; otherwise the count is read as a 32-bit integer.
        If aVariationsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aVariationsSelect1.GetInt32(0)
        End If
        aVariationsSelect1.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Appends every row with the given ChargeTypeID, in VariationID order, and returns 0.
    ''' </summary>
    Public Overridable Function FillByChargeTypeID(ByVal dataSet As aVariationsDataSet, ByVal chargeTypeID As Long) As Integer Implements IaVariationsDataAdapter.FillByChargeTypeID

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSet = dataSet
        rowaVariations = aVariationsSet.aVariations.NewaVariationsRow()
        rowaVariations.ChargeTypeID = chargeTypeID

        Try
            LoadByChargeTypeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        Return Nothing
    End Function
    ''' <summary>
    ''' Paged form of FillByChargeTypeID; startRow 0 with maxRows 5 uses a TOP 5 query, any other
    ''' startRow uses the ROW_NUMBER window.
    ''' </summary>
    Public Overridable Function FillPageByChargeTypeID(ByVal dataSet As aVariationsDataSet, ByVal chargeTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaVariationsDataAdapter.FillPageByChargeTypeID

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSet = dataSet
        rowaVariations = aVariationsSet.aVariations.NewaVariationsRow()
        rowaVariations.ChargeTypeID = chargeTypeID

        Try
            LoadByChargeTypeID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        Return Nothing
    End Function

    ''' <summary>
    ''' Counts the rows with the given ChargeTypeID; Cleanup disposes the store afterwards.
    ''' </summary>
    Public Overridable Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer Implements IaVariationsDataAdapter.GetRecordCountByChargeTypeID

        Try
            InitializeMembers()
            Return GetInternalRecordCountByChargeTypeID(chargeTypeID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same counting pattern as the JobID count, filtered on ChargeTypeID and using command
        ' slot 2.
        cmaVariationsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aVariations] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)

        If Not (cmaVariationsSelect2.IDbCommand.Parameters.Count <> 0) Then cmaVariationsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))

        cmaVariationsSelect2.SetParameter(0, chargeTypeID)


        aVariationsSelect2 = cmaVariationsSelect2.FetchData()
        If aVariationsSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aVariationsSelect2.GetInt32(0)
        End If
        aVariationsSelect2.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' VariationNumber is matched through an Int32 parameter, unlike the Int64 keys; every matching
    ''' row is appended and the result is 0.
    ''' </summary>
    Public Overridable Function FillByVariationNumber(ByVal dataSet As aVariationsDataSet, ByVal variationNumber As Integer) As Integer Implements IaVariationsDataAdapter.FillByVariationNumber

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSet = dataSet
        rowaVariations = aVariationsSet.aVariations.NewaVariationsRow()
        rowaVariations.VariationNumber = variationNumber

        Try
            LoadByVariationNumber(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        Return Nothing
    End Function
    ''' <summary>
    ''' Paged form of FillByVariationNumber, with the same startRow and maxRows rules as the other
    ''' FillPage methods.
    ''' </summary>
    Public Overridable Function FillPageByVariationNumber(ByVal dataSet As aVariationsDataSet, ByVal variationNumber As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaVariationsDataAdapter.FillPageByVariationNumber

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSet = dataSet
        rowaVariations = aVariationsSet.aVariations.NewaVariationsRow()
        rowaVariations.VariationNumber = variationNumber

        Try
            LoadByVariationNumber(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        Return Nothing
    End Function

    ''' <summary>
    ''' Counts the rows with the given VariationNumber.
    ''' </summary>
    Public Overridable Function GetRecordCountByVariationNumber(ByVal variationNumber As Integer) As Integer Implements IaVariationsDataAdapter.GetRecordCountByVariationNumber

        Try
            InitializeMembers()
            Return GetInternalRecordCountByVariationNumber(variationNumber)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByVariationNumber(ByVal variationNumber As Integer) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Count query filtered on VariationNumber, bound as Int32 like the insert and update
        ' parameters for that column.
        cmaVariationsSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aVariations] WITH (NOLOCK) WHERE [VariationNumber] = @VariationNumber ", False)

        If Not (cmaVariationsSelect3.IDbCommand.Parameters.Count <> 0) Then cmaVariationsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationNumber", DbType.Int32))

        cmaVariationsSelect3.SetParameter(0, variationNumber)


        aVariationsSelect3 = cmaVariationsSelect3.FetchData()
        If aVariationsSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aVariationsSelect3.GetInt32(0)
        End If
        aVariationsSelect3.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' When the dataset is an aVariationsDataSet the rows are loaded straight into it; otherwise a
    ''' temporary typed dataset is filled and merged into the caller's dataset, and the result is 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IaVariationsDataAdapter.Fill, IDataAdapter.Fill
        aVariationsSet = TryCast(dataSet, aVariationsDataSet)
        If Not aVariationsSet Is Nothing Then
            Return Fill(aVariationsSet)
        Else
            aVariationsSet = New aVariationsDataSet
            Fill(aVariationsSet)
            ' Merge copies the loaded table into the plain dataset, adding the table when it is
            ' not there yet.
            dataSet.Merge(aVariationsSet)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Loads one page of all rows ordered by VariationID; startRow 0 with maxRows 25 fetches the
    ''' first 25, and startRow 25 the next 25.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aVariationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaVariationsDataAdapter.FillPage

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSet = dataSet

        Try
            LoadChildAvariations(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try


        Return Nothing
    End Function

    ''' <summary>
    ''' Counts every row in the table, with no filter.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaVariationsDataAdapter.GetRecordCount

        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaVariationsSelect4 = connDefault.GetCommand("SELECT COUNT(*) FROM [aVariations] WITH (NOLOCK) ", False)


        aVariationsSelect4 = cmaVariationsSelect4.FetchData()
        If aVariationsSelect4.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aVariationsSelect4.GetInt32(0)
        End If
        aVariationsSelect4.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Creates the VariationID parameter once through the SqlClient factory and returns the same
    ''' array afterwards; setting its Value changes what Fill(dataSet) loads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim paramVariationID As DbParameter = dbProviderFactory.CreateParameter()
            paramVariationID.ParameterName = "VariationID"
            paramVariationID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {paramVariationID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Writes every changed row in one transaction: added rows are inserted, deleted rows removed,
    ''' and other changed rows updated. Any exception, including a concurrency or foreign key error
    ''' on a single row, rolls back all rows and is rethrown, and the dataset keeps its pending
    ''' changes because AcceptChanges is reached only after Commit.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IaVariationsDataAdapter.Update, IDataAdapter.Update

        InitializeMembers()

        ' CType throws InvalidCastException for a dataset of another type, while Nothing passes
        ' through and reaches the ArgumentException branch below.
        aVariationsSet = CType(dataSet, aVariationsDataSet)

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not aVariationsSet Is Nothing Then
            Try
                connDefault.BeginTransaction()
                ' Enumerating the table visits deleted rows too, which is how deletes reach this
                ' loop.
                For Each vRow As aVariationsDataSet.aVariationsRow In aVariationsSet.aVariations
                    rowaVariations = vRow

                    If Helpers.IsRowChanged(rowaVariations) Then
                        ' ReadRowAvariations must run first: it sets Gx_mode, captures the
                        ' original values and, for deleted rows, sets _Gxremove and swaps in the
                        ' cloned row.
                        ReadRowAvariations()

                        If rowaVariations.RowState = DataRowState.Added Then
                            InsertAvariations()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateAvariations()
                            End If
                        End If
                    End If
                Next
                ' Commit is reached only after every row has been written without an exception.
                connDefault.Commit()

                ' AcceptChanges after the commit clears row states so the same changes are not
                ' sent twice; deleted rows leave the table at this point.
                dataSet.AcceptChanges()
            Catch ex As Exception
                'Cleanup Transaction
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            ' Cleanup runs here because this branch lies outside the Try that would otherwise
            ' dispose the store.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Adds the filled detached row to the table; called from LoadDataAvariations.
    ''' </summary>
    Private Sub LoadRowAvariations()
        AddRowAvariations()
    End Sub

    ''' <summary>
    ''' Prepares rowaVariations for writing: Gx_mode comes from the row state, and the column values
    ''' are captured for the concurrency check.
    ''' </summary>
    Private Sub ReadRowAvariations()

        Gx_mode = Mode.FromRowState(rowaVariations.RowState)

        ' A deleted row's current values can't be read, so DateTimeUtil.ResetTimeObject is applied
        ' only to rows that still have them.
        If (rowaVariations.RowState <> DataRowState.Deleted) Then
            rowaVariations.Item("VariationDate") = DateTimeUtil.ResetTimeObject(rowaVariations.Item("VariationDate"))
        End If

        ' Added rows have no Original version, so they take the Else branch and capture current
        ' values instead.
        If (rowaVariations.RowState <> DataRowState.Added) Then
            'Get current Original row values
            m__VariationNumberOriginal = rowaVariations.Item("VariationNumber", DataRowVersion.Original)
            m__VariationDateOriginal = rowaVariations.Item("VariationDate", DataRowVersion.Original)
            m__VariationDescriptionOriginal = rowaVariations.Item("VariationDescription", DataRowVersion.Original)
            m__VariationQuantityOriginal = rowaVariations.Item("VariationQuantity", DataRowVersion.Original)
            m__VariationNameOriginal = rowaVariations.Item("VariationName", DataRowVersion.Original)
            m__ChargeTypeIDOriginal = rowaVariations.Item("ChargeTypeID", DataRowVersion.Original)
            m__JobIDOriginal = rowaVariations.Item("JobID", DataRowVersion.Original)

        Else
            'Get current values
            m__VariationNumberOriginal = rowaVariations.Item("VariationNumber")
            m__VariationDateOriginal = rowaVariations.Item("VariationDate")
            m__VariationDescriptionOriginal = rowaVariations.Item("VariationDescription")
            m__VariationQuantityOriginal = rowaVariations.Item("VariationQuantity")
            m__VariationNameOriginal = rowaVariations.Item("VariationName")
            m__ChargeTypeIDOriginal = rowaVariations.Item("ChargeTypeID")
            m__JobIDOriginal = rowaVariations.Item("JobID")

        End If

        ' For deleted rows the later Delete reads VariationID from the row returned by
        ' DataSetUtil.CloneOriginalDataRow rather than from the deleted row itself.
        _Gxremove = (rowaVariations.RowState = DataRowState.Deleted)
        If (_Gxremove) Then
            rowaVariations = DirectCast(DataSetUtil.CloneOriginalDataRow(rowaVariations), aVariationsDataSet.aVariationsRow)
        End If

    End Sub

    ''' <summary>
    ''' Called only after a statement reported a foreign key error. It looks up the row's
    ''' ChargeTypeID and then its JobID, throwing the exception for the first parent that has no
    ''' match; when both parents are found it throws the general ForeignKeyNotFoundException, so
    ''' every path through it ends in an exception.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAvariations()

        Dim selectChargeTypeID As ReadWriteCommand = connDefault.GetCommand("SELECT [ChargeTypeID] FROM [aChargeType] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)

        If Not (selectChargeTypeID.IDbCommand.Parameters.Count <> 0) Then selectChargeTypeID.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))

        selectChargeTypeID.SetParameter(0, rowaVariations.Item("ChargeTypeID"))

        Dim aChargeType As IDataReader = selectChargeTypeID.FetchData()
        ' HasMoreRows False means no aChargeType row has this ChargeTypeID; the reader is closed
        ' before the throw.
        If (Not selectChargeTypeID.HasMoreRows) Then
            aChargeType.Close()
            Throw New aChargeTypeForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aChargeType")))
        End If


        aChargeType.Close()



        ' Checked only after the ChargeTypeID lookup found its parent.
        Dim selectJobID As ReadWriteCommand = connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If Not (selectJobID.IDbCommand.Parameters.Count <> 0) Then selectJobID.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        selectJobID.SetParameter(0, rowaVariations.Item("JobID"))

        Dim aJobs As IDataReader = selectJobID.FetchData()
        If (Not selectJobID.HasMoreRows) Then
            aJobs.Close()
            Throw New aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobs")))
        End If


        aJobs.Close()

        ' Reached only when both parent rows exist.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub

    ''' <summary>
    ''' Reads one row by VariationID into rowaVariations and sets RcdFound44 to 1 or 0; Gx_mode ends
    ''' with the value it had on entry.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim scmd As ReadWriteCommand = connDefault.GetCommand("SELECT [VariationID], [VariationNumber], [VariationDate], [VariationDescription], [VariationQuantity], [VariationName], [ChargeTypeID], [JobID] FROM [aVariations] WITH (NOLOCK) WHERE [VariationID] = @VariationID ", False)

        If Not (scmd.IDbCommand.Parameters.Count <> 0) Then scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationID", DbType.Int64))

        scmd.SetParameter(0, rowaVariations.Item("VariationID"))

        Dim aVariations As IDataReader = scmd.FetchData()

        If scmd.HasMoreRows Then
            RcdFound44 = 1
            rowaVariations.Item("VariationID") = dsDefault.Db.GetInt64(aVariations, 0)
            rowaVariations.Item("VariationNumber") = dsDefault.Db.GetInt32(aVariations, 1)
            rowaVariations.Item("VariationDate") = dsDefault.Db.GetDateTime(aVariations, 2)
            rowaVariations.Item("VariationDescription") = dsDefault.Db.GetString(aVariations, 3)
            rowaVariations.Item("VariationQuantity") = dsDefault.Db.GetDecimal(aVariations, 4)
            rowaVariations.Item("VariationName") = dsDefault.Db.GetString(aVariations, 5)
            rowaVariations.Item("ChargeTypeID") = dsDefault.Db.GetInt64(aVariations, 6)
            rowaVariations.Item("JobID") = dsDefault.Db.GetInt64(aVariations, 7)

            sMode44 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode44
        Else
            RcdFound44 = 0
        End If

        aVariations.Close()
    End Sub

    ''' <summary>
    ''' Does nothing when Gx_mode is Insert. Otherwise it rereads the row with UPDLOCK, which holds
    ''' an update lock until the transaction ends so no other writer can change the row between this
    ''' check and the statement that follows. The write is refused when the row is locked, missing,
    ''' or any data column differs from the captured original.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAvariations()
        If Not (Gx_mode = StatementType.Insert) Then

            Dim scmd As ReadWriteCommand = connDefault.GetCommand("SELECT [VariationID], [VariationNumber], [VariationDate], [VariationDescription], [VariationQuantity], [VariationName], [ChargeTypeID], [JobID] FROM [aVariations] WITH (UPDLOCK) WHERE [VariationID] = @VariationID ", False)

            If Not (scmd.IDbCommand.Parameters.Count <> 0) Then scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationID", DbType.Int64))

            scmd.SetParameter(0, rowaVariations.Item("VariationID"))
            Dim aVariations As IDataReader = scmd.FetchData()

            ' Locked is checked before any value is read, and the reader is closed before the
            ' throw.
            If scmd.Locked Then
                aVariations.Close()
                Throw New aVariationsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aVariations")))
            End If

            _Condition = False

            ' _Condition becomes True when the row no longer exists or one of VariationNumber,
            ' VariationDate, VariationDescription, VariationQuantity or VariationName differs; an
            ' original quantity of 5 against a stored 6 sets it, for example.
            If Not ((scmd.HasMoreRows) AndAlso (m__VariationNumberOriginal.Equals(dsDefault.Db.GetInt32(aVariations, 1))) AndAlso (DateTimeUtil.ObjectDateEquals(m__VariationDateOriginal, dsDefault.Db.GetDateTime(aVariations, 2))) AndAlso (StringUtil.ObjectStringEquals(m__VariationDescriptionOriginal, Me.dsDefault.Db.GetString(aVariations, 3))) AndAlso (m__VariationQuantityOriginal.Equals(dsDefault.Db.GetDecimal(aVariations, 4))) AndAlso (StringUtil.ObjectStringEquals(m__VariationNameOriginal, Me.dsDefault.Db.GetString(aVariations, 5)))) Then
                _Condition = True
            End If

            ' OrElse stops at _Condition, so ChargeTypeID and JobID are read only when a row is
            ' present; a difference in any of the seven data columns raises
            ' aVariationsDataChangedException.
            If (_Condition OrElse Not m__ChargeTypeIDOriginal.Equals(dsDefault.Db.GetInt64(aVariations, 6)) OrElse Not m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(aVariations, 7))) Then
                aVariations.Close()
                Throw New aVariationsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aVariations")))
            End If
            aVariations.Close()
        End If
    End Sub
    ''' <summary>
    ''' Inserts the row and writes the identity the database assigned back into VariationID. The
    ''' concurrency check does nothing when Gx_mode is Insert, and aVariationsUpdating is raised
    ''' before the statement runs.
    ''' </summary>
    Private Sub InsertAvariations()
        CheckOptimisticConcurrencyAvariations()
        AfterConfirmAvariations()

        ' The insert and SELECT SCOPE_IDENTITY() run as one batch, so the reader's first column is
        ' the identity value created by this insert in the same scope.
        Dim scmd As ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aVariations] ([VariationNumber], [VariationDate], [VariationDescription], [VariationQuantity], [VariationName], [ChargeTypeID], [JobID]) VALUES (@VariationNumber, @VariationDate, @VariationDescription, @VariationQuantity, @VariationName, @ChargeTypeID, @JobID); SELECT SCOPE_IDENTITY()", False)

        If Not (scmd.IDbCommand.Parameters.Count <> 0) Then

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationNumber", DbType.Int32))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationDate", DbType.Date))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationDescription", DbType.AnsiString, 250))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationQuantity", DbType.Decimal))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationName", DbType.AnsiString, 250))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        End If
        ' The command's DupKey and ForeignKeyError flags are inspected after FetchData below.
        scmd.ErrorMask = scmd.ErrorMask Or ErrorMask.CDBEmptyDateError Or ErrorMask.CDBDuplicateKeyError

        scmd.SetParameter(0, rowaVariations.Item("VariationNumber"))
        ' The date goes through SetParameterDateObject, matching the DbType.Date parameter.
        scmd.SetParameterDateObject(1, rowaVariations.Item("VariationDate"))
        scmd.SetParameter(2, rowaVariations.Item("VariationDescription"))
        scmd.SetParameter(3, rowaVariations.Item("VariationQuantity"))
        scmd.SetParameter(4, rowaVariations.Item("VariationName"))
        scmd.SetParameter(5, rowaVariations.Item("ChargeTypeID"))
        scmd.SetParameter(6, rowaVariations.Item("JobID"))

        Dim aVariations As IDataReader = scmd.FetchData()
        If scmd.DupKey Then
            aVariations.Close()
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aVariations")))
        End If
        If Not (scmd.ForeignKeyError OrElse scmd.DupKey) Then
            ' SCOPE_IDENTITY() yields a decimal, so it is read with GetDecimal and converted to
            ' Int64 before being stored as the key.
            rowaVariations.VariationID = Convert.ToInt64(aVariations.GetDecimal(0))
            aVariations.Close()
        End If
        ' A foreign key failure goes to CheckIntegrityErrorsAvariations, which always throws, so
        ' the Updated event is not raised for that row.
        If scmd.ForeignKeyError Then CheckIntegrityErrorsAvariations()
        OnaVariationsUpdated(New aVariationsEventArgs(rowaVariations, StatementType.Insert))
        EndLevelAvariations()
    End Sub

    ''' <summary>
    ''' Runs the concurrency check, raises aVariationsUpdating, then overwrites all seven data
    ''' columns of the stored row with the dataset values, matched on VariationID.
    ''' </summary>
    Private Sub UpdateAvariations()
        CheckOptimisticConcurrencyAvariations()
        AfterConfirmAvariations()

        Dim scmd As ReadWriteCommand = connDefault.GetCommand("UPDATE [aVariations] SET [VariationNumber]=@VariationNumber, [VariationDate]=@VariationDate, [VariationDescription]=@VariationDescription, [VariationQuantity]=@VariationQuantity, [VariationName]=@VariationName, [ChargeTypeID]=@ChargeTypeID, [JobID]=@JobID  WHERE [VariationID] = @VariationID", False)

        If Not (scmd.IDbCommand.Parameters.Count <> 0) Then

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationNumber", DbType.Int32))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationDate", DbType.Date))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationDescription", DbType.AnsiString, 250))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationQuantity", DbType.Decimal))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationName", DbType.AnsiString, 250))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationID", DbType.Int64))

        End If
        scmd.ErrorMask = scmd.ErrorMask Or ErrorMask.CDBEmptyDateError
        scmd.SetParameter(0, rowaVariations.Item("VariationNumber"))
        scmd.SetParameterDateObject(1, rowaVariations.Item("VariationDate"))
        scmd.SetParameter(2, rowaVariations.Item("VariationDescription"))
        scmd.SetParameter(3, rowaVariations.Item("VariationQuantity"))
        scmd.SetParameter(4, rowaVariations.Item("VariationName"))
        scmd.SetParameter(5, rowaVariations.Item("ChargeTypeID"))
        scmd.SetParameter(6, rowaVariations.Item("JobID"))
        scmd.SetParameter(7, rowaVariations.Item("VariationID"))
        ' No rows-affected count is checked; the earlier concurrency check is what detects a
        ' missing row.
        scmd.ExecuteStmt()

        If scmd.ForeignKeyError Then CheckIntegrityErrorsAvariations()
        OnaVariationsUpdated(New aVariationsEventArgs(rowaVariations, StatementType.Update))
        EndLevelAvariations()
    End Sub


    ''' <summary>
    ''' Deletes the row by VariationID after the concurrency check; Gx_mode is forced to Delete so
    ''' the check runs and the Updating event reports Delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAvariations()
        AfterConfirmAvariations()

        Dim scmd As ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aVariations]  WHERE [VariationID] = @VariationID", False)

        If Not (scmd.IDbCommand.Parameters.Count <> 0) Then
            scmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationID", DbType.Int64))
        End If

        scmd.ErrorMask = scmd.ErrorMask Or ErrorMask.CDBEmptyDateError
        scmd.SetParameter(0, rowaVariations.Item("VariationID"))
        scmd.ExecuteStmt()
        OnaVariationsUpdated(New aVariationsEventArgs(rowaVariations, StatementType.Delete))

        ' Delete is called on the row that ReadRowAvariations took from
        ' DataSetUtil.CloneOriginalDataRow.
        rowaVariations.Delete()
        sMode44 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAvariations()
        Gx_mode = sMode44
    End Sub

    ''' <summary>
    ''' Only resets IsModified; called at the end of every write.
    ''' </summary>
    Private Sub EndLevelAvariations()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three queries: a plain ordered query when maxRows is negative, TOP maxRows
    ''' when startRow is 0, and otherwise a ROW_NUMBER window. For startRow 10 and maxRows 5 the
    ''' window keeps DK_PAGENUM 11 to 15. The page numbers are written into the SQL text while the
    ''' key goes in as a parameter.
    ''' </summary>
    Private Sub ScanByVariationID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[VariationID] = @VariationID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString44 + "  FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString44 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationID] ) AS DK_PAGENUM   FROM [aVariations] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + ((startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()) + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString44 + " FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID] "

        End If

        cmaVariationsSelect7 = connDefault.GetCommand(scmdbuf, False)

        ' The key value is taken from rowaVariations, which the calling Fill method seeded.
        If Not (cmaVariationsSelect7.IDbCommand.Parameters.Count <> 0) Then cmaVariationsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationID", DbType.Int64))

        cmaVariationsSelect7.SetParameter(0, rowaVariations.Item("VariationID"))

        aVariationsSelect7 = cmaVariationsSelect7.FetchData()

        ' RcdFound44 is reset before ScanLoadAvariations so it reflects only whether the first
        ' record was read.
        RcdFound44 = 0
        ScanLoadAvariations()
        LoadDataAvariations(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByVariationID, filtered on VariationNumber and still ordered
    ''' by VariationID.
    ''' </summary>
    Private Sub ScanByVariationNumber(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[VariationNumber] = @VariationNumber"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString44 + "  FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString44 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationID] ) AS DK_PAGENUM   FROM [aVariations] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + ((startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()) + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString44 + " FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID] "

        End If

        cmaVariationsSelect7 = connDefault.GetCommand(scmdbuf, False)

        If Not (cmaVariationsSelect7.IDbCommand.Parameters.Count <> 0) Then cmaVariationsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationNumber", DbType.Int32))

        cmaVariationsSelect7.SetParameter(0, rowaVariations.Item("VariationNumber"))

        aVariationsSelect7 = cmaVariationsSelect7.FetchData()

        RcdFound44 = 0
        ScanLoadAvariations()
        LoadDataAvariations(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes, filtered on ChargeTypeID.
    ''' </summary>
    Private Sub ScanByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[ChargeTypeID] = @ChargeTypeID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString44 + "  FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString44 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationID] ) AS DK_PAGENUM   FROM [aVariations] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + ((startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()) + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString44 + " FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID] "

        End If

        cmaVariationsSelect7 = connDefault.GetCommand(scmdbuf, False)

        If Not (cmaVariationsSelect7.IDbCommand.Parameters.Count <> 0) Then cmaVariationsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))

        cmaVariationsSelect7.SetParameter(0, rowaVariations.Item("ChargeTypeID"))

        aVariationsSelect7 = cmaVariationsSelect7.FetchData()

        RcdFound44 = 0
        ScanLoadAvariations()
        LoadDataAvariations(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes, filtered on JobID.
    ''' </summary>
    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[JobID] = @JobID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString44 + "  FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString44 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationID] ) AS DK_PAGENUM   FROM [aVariations] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + ((startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()) + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString44 + " FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID] "

        End If

        cmaVariationsSelect7 = connDefault.GetCommand(scmdbuf, False)

        If Not (cmaVariationsSelect7.IDbCommand.Parameters.Count <> 0) Then cmaVariationsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        cmaVariationsSelect7.SetParameter(0, rowaVariations.Item("JobID"))

        aVariationsSelect7 = cmaVariationsSelect7.FetchData()

        RcdFound44 = 0
        ScanLoadAvariations()
        LoadDataAvariations(maxRows)
    End Sub

    ''' <summary>
    ''' Unfiltered scan: with m_WhereString empty the same templates select all rows, paged in the
    ''' same way.
    ''' </summary>
    Private Sub ScanStartAvariations(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString44 + "  FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString44 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationID] ) AS DK_PAGENUM   FROM [aVariations] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + ((startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString()) + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString44 + " FROM [aVariations] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[VariationID] "

        End If

        cmaVariationsSelect7 = connDefault.GetCommand(scmdbuf, False)

        ' No parameter is bound, since the query has no WHERE clause.
        aVariationsSelect7 = cmaVariationsSelect7.FetchData()

        RcdFound44 = 0
        ScanLoadAvariations()
        LoadDataAvariations(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader and stores whether a record was read in HasMoreRows, which
    ''' ScanLoadAvariations tests.
    ''' </summary>
    Private Sub ScanNextAvariations()
        cmaVariationsSelect7.HasMoreRows = aVariationsSelect7.Read()
        RcdFound44 = 0
        ScanLoadAvariations()
    End Sub

    ''' <summary>
    ''' Copies the current reader record into rowaVariations by ordinal; ordinals 0 to 7 follow
    ''' m_SelectString44, and the paged query's extra DK_PAGENUM column is never read. When no
    ''' record is current, RcdFound44 keeps the 0 set by the caller.
    ''' </summary>
    Private Sub ScanLoadAvariations()
        Gx_mode = StatementType.Select
        If cmaVariationsSelect7.HasMoreRows Then
            RcdFound44 = 1
            rowaVariations.Item("VariationID") = dsDefault.Db.GetInt64(aVariationsSelect7, 0)
            rowaVariations.Item("VariationNumber") = dsDefault.Db.GetInt32(aVariationsSelect7, 1)
            rowaVariations.Item("VariationDate") = dsDefault.Db.GetDateTime(aVariationsSelect7, 2)
            rowaVariations.Item("VariationDescription") = dsDefault.Db.GetString(aVariationsSelect7, 3)
            rowaVariations.Item("VariationQuantity") = dsDefault.Db.GetDecimal(aVariationsSelect7, 4)
            rowaVariations.Item("VariationName") = dsDefault.Db.GetString(aVariationsSelect7, 5)
            rowaVariations.Item("ChargeTypeID") = dsDefault.Db.GetInt64(aVariationsSelect7, 6)
            rowaVariations.Item("JobID") = dsDefault.Db.GetInt64(aVariationsSelect7, 7)
        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader; LoadDataAvariations calls it once, after its loop.
    ''' </summary>
    Private Sub ScanEndAvariations()
        aVariationsSelect7.Close()
    End Sub

    ''' <summary>
    ''' Raises aVariationsUpdating with the current row and Gx_mode just before a write statement.
    ''' </summary>
    Private Sub AfterConfirmAvariations()
        OnaVariationsUpdating(New aVariationsEventArgs(rowaVariations, Gx_mode))
    End Sub

    ''' <summary>
    ''' Creates a detached row with the table's schema; it joins the table only when
    ''' AddRowAvariations runs.
    ''' </summary>
    Private Sub CreateNewRowAvariations()
        rowaVariations = aVariationsSet.aVariations.NewaVariationsRow()
    End Sub

    ''' <summary>
    ''' Starts from a fresh detached row, then scans the whole table or one page. BeginLoadData
    ''' suspends notifications, index maintenance and constraints while rows are added, and
    ''' EndLoadData restores them; EnforceConstraints is saved and written back around the load.
    ''' </summary>
    Private Sub LoadChildAvariations(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowAvariations()
        Dim saveEnforce As Boolean = aVariationsSet.EnforceConstraints
        aVariationsSet.aVariations.BeginLoadData()
        ScanStartAvariations(startRow, maxRows)
        aVariationsSet.aVariations.EndLoadData()
        aVariationsSet.EnforceConstraints = saveEnforce

    End Sub


    ''' <summary>
    ''' Adds rows until the reader is exhausted or maxRows rows are loaded; maxRows -1 never equals
    ''' loopCount, so it means no limit. Each pass adds the filled row, creates a new detached row
    ''' and reads the next record, so the last created row is left unused. With 3 matches and
    ''' maxRows 2 the loop stops after 2 rows; with no matches nothing is added.
    ''' </summary>
    Private Sub LoadDataAvariations(ByVal maxRows As Integer)
        Dim loopCount As Integer
        loopCount = 0
        If RcdFound44 <> 0 Then
            ' Reloads the current record into the row; the Scan method already read it, so this
            ' writes the same values again.
            ScanLoadAvariations()
            Do While (RcdFound44 <> 0 AndAlso loopCount <> maxRows)
                loopCount = loopCount + 1
                LoadRowAvariations()
                CreateNewRowAvariations()
                ScanNextAvariations()
            Loop
        End If
        ' The loop ends with RcdFound44 at 0 when the reader ran out, so it is set back to 1
        ' whenever at least one row was loaded.
        If loopCount > 0 Then
            RcdFound44 = 1
        End If
        ScanEndAvariations()
        ' Points rowaVariations at the last row in the table so it no longer refers to the unused
        ' detached row.
        If (aVariationsSet.aVariations.Count > 0) Then
            rowaVariations = aVariationsSet.aVariations(aVariationsSet.aVariations.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Wraps ScanByVariationID in BeginLoadData and EndLoadData and restores EnforceConstraints
    ''' afterwards; the three LoadBy methods below follow the same pattern for their own key.
    ''' </summary>
    Private Sub LoadByVariationID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforce As Boolean = aVariationsSet.EnforceConstraints
        aVariationsSet.aVariations.BeginLoadData()
        ScanByVariationID(startRow, maxRows)
        aVariationsSet.aVariations.EndLoadData()
        aVariationsSet.EnforceConstraints = saveEnforce
        If (aVariationsSet.aVariations.Count > 0) Then
            rowaVariations = aVariationsSet.aVariations(aVariationsSet.aVariations.Count - 1)
        End If
    End Sub

    Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforce As Boolean = aVariationsSet.EnforceConstraints
        aVariationsSet.aVariations.BeginLoadData()
        ScanByJobID(startRow, maxRows)
        aVariationsSet.aVariations.EndLoadData()
        aVariationsSet.EnforceConstraints = saveEnforce
        If (aVariationsSet.aVariations.Count > 0) Then
            rowaVariations = aVariationsSet.aVariations(aVariationsSet.aVariations.Count - 1)
        End If
    End Sub

    Private Sub LoadByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforce As Boolean = aVariationsSet.EnforceConstraints
        aVariationsSet.aVariations.BeginLoadData()
        ScanByChargeTypeID(startRow, maxRows)
        aVariationsSet.aVariations.EndLoadData()
        aVariationsSet.EnforceConstraints = saveEnforce
        If (aVariationsSet.aVariations.Count > 0) Then
            rowaVariations = aVariationsSet.aVariations(aVariationsSet.aVariations.Count - 1)
        End If
    End Sub

    Private Sub LoadByVariationNumber(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim saveEnforce As Boolean = aVariationsSet.EnforceConstraints
        aVariationsSet.aVariations.BeginLoadData()
        ScanByVariationNumber(startRow, maxRows)
        aVariationsSet.aVariations.EndLoadData()
        aVariationsSet.EnforceConstraints = saveEnforce
        If (aVariationsSet.aVariations.Count > 0) Then
            rowaVariations = aVariationsSet.aVariations(aVariationsSet.aVariations.Count - 1)
        End If
    End Sub

    Private Sub AddRowAvariations()
        aVariationsSet.aVariations.AddaVariationsRow(rowaVariations)
    End Sub

    Private Sub OnaVariationsUpdated(ByVal e As aVariationsEventArgs)
        RaiseEvent aVariationsUpdated(Me, e)
    End Sub

    Private Sub OnaVariationsUpdating(ByVal e As aVariationsEventArgs)
        RaiseEvent aVariationsUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the data store built by InitializeMembers; the Fill, count and Update methods call
    ''' it from Finally blocks, so the next call builds a new store.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-call state and resolves the transaction used for the connection.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
        RcdFound44 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__VariationNumberOriginal = New Object
        m__VariationDateOriginal = New Object
        m__VariationDescriptionOriginal = New Object
        m__VariationQuantityOriginal = New Object
        m__VariationNameOriginal = New Object
        m__ChargeTypeIDOriginal = New Object
        m__JobIDOriginal = New Object
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        ' Assigning through the Transaction property clears m_TransactionFromSlot, so the flag is
        ' set to True afterwards; a transaction set by the caller is therefore left alone on later
        ' calls, while one from the slot is refreshed each time, becoming Nothing when the slot is
        ' empty.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Carries the row and the statement type to aVariationsUpdating and aVariationsUpdated
    ''' handlers.
    ''' </summary>
    Public Class aVariationsEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As aVariationsDataSet.aVariationsRow

        Public Sub New(ByVal row As aVariationsDataSet.aVariationsRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As aVariationsDataSet.aVariationsRow
            Get
                Return m_dataRow
            End Get
            Set(value As aVariationsDataSet.aVariationsRow)
                m_dataRow = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Raised by Fill(dataSet, variationID) when no row has that key.
    ''' </summary>
    <Serializable()>
    Public Class aVariationsNotFoundException
        Inherits Deklarit.DataNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Serialization constructor, needed so the exception can be deserialized.
        ''' </summary>
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Raised by CheckIntegrityErrorsAvariations when no aChargeType row matches the row's
    ''' ChargeTypeID.
    ''' </summary>
    <Serializable()>
    Public Class aChargeTypeForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Raised by CheckIntegrityErrorsAvariations when no aJobs row matches the row's JobID.
    ''' </summary>
    <Serializable()>
    Public Class aJobsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Raised by CheckIntegrityErrorsAvariations when a foreign key error was reported but both
    ''' parent rows were found; inside this class its name hides the base type of the same name.
    ''' </summary>
    <Serializable()>
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Raised when the UPDLOCK read reports the row as locked.
    ''' </summary>
    <Serializable()>
    Public Class aVariationsDataLockedException
        Inherits Deklarit.DataLockedException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Raised when the stored row is missing or differs from the values first read.
    ''' </summary>
    <Serializable()>
    Public Class aVariationsDataChangedException
        Inherits Deklarit.DataChangedException
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Signature shared by the aVariationsUpdating and aVariationsUpdated events.
    ''' </summary>
    Public Delegate Sub aVariationsUpdateEventHandler(ByVal sender As Object, ByVal e As aVariationsEventArgs)

End Class
