''' <summary>
''' Loads and saves rows of the aVariationsSummary SQL Server table through a typed
''' aVariationsSummaryDataSet, and also serves as a plain IDataAdapter. Every public Fill, FillPage,
''' count and Update entry point calls InitializeMembers to build a fresh data store and reset
''' per-call fields, takes a connection bound to the current transaction, and disposes the store in
''' Cleanup. Reads build their SQL in a Scan method, copy each reader row into the shared
''' rowaVariationsSummary field, and append it to the table in LoadDataAvariationssummary. Update
''' walks the changed rows inside one database transaction. For each row it checks the stored values
''' under an update lock, runs INSERT, UPDATE or DELETE, and raises the Updating and Updated events
''' around the statement.
''' </summary>
Public Class aVariationsSummaryDataAdapter
    Implements System.Data.IDataAdapter, IaVariationsSummaryDataAdapter

#Region " Non Updateable aVariationsSummary Members Declaration "
	''' <summary>
	''' Typed set that all loads and saves work on. Each entry point overwrites it with the caller's
	''' set, so the Scan and Load methods can reach the target table without taking it as a
	''' parameter.
	''' </summary>
	Dim aVariationsSummarySet As aVariationsSummaryDataSet
	''' <summary>
	''' Transaction passed to GetReadWriteConnection on every call. It is Nothing unless it was set
	''' through the Transaction property or Initialize found one in the thread's named data slot.
	''' </summary>
	Dim daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
	''' setter. While it is True, each Initialize rereads the slot, so the adapter follows whatever
	''' transaction the thread currently holds.
	''' </summary>
	Dim m_TransactionFromSlot As Boolean
	''' <summary>
	''' The single working row for the whole class. Fill methods put the filter key in it, scans
	''' copy reader columns into it, and Update points it at each changed row in turn.
	''' </summary>
	Dim rowaVariationsSummary As aVariationsSummaryDataSet.aVariationsSummaryRow
    ''' <summary>
    ''' Created lazily by GetFillParameters. Once its single value is set, Fill on a typed set loads
    ''' just the row with that key instead of the whole table.
    ''' </summary>
    Dim fillDataParameters() As System.Data.Common.DbParameter
    ''' <summary>
    ''' Column list shared by every scan query. Its order fixes the reader indexes 0 to 9 read in
    ''' ScanLoadAvariationssummary, so adding or moving a column here means changing those indexes
    ''' too.
    ''' </summary>
    Private ReadOnly m_SelectString45 As String = "TM1.[VariationSummaryID], TM1.[VariationSummaryCharge], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[VariationSummaryNumber], TM1.[JobID], TM1.[ChargeTypeID]"
    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE succeeds, carrying the row and the statement
    ''' type.
    ''' </summary>
    Public Event aVariationsSummaryUpdated As aVariationsSummaryUpdateEventHandler
    ''' <summary>
    ''' Raised before each statement is sent. A handler that throws aborts Update, which then rolls
    ''' the transaction back.
    ''' </summary>
    Public Event aVariationsSummaryUpdating As aVariationsSummaryUpdateEventHandler
    ''' <summary>
    ''' Set to 1 when the last scan found at least one row and 0 otherwise; FillByVariationSummaryID
    ''' turns 0 into a False result.
    ''' </summary>
    Dim RcdFound45 As Short
    Dim IsModified As Short
    ''' <summary>
    ''' Holds the result of the most recent count query.
    ''' </summary>
    Private recordCount As Integer
    ''' <summary>
    ''' scmdbuf holds the SQL text a Scan method has just built. m_WhereString is the filter clause
    ''' spliced into that text, and it is empty for the unfiltered scan.
    ''' </summary>
    Private scmdbuf, m_WhereString As String
    ''' <summary>
    ''' Keeps Gx_mode while it is temporarily replaced, so the original mode can be put back
    ''' afterwards.
    ''' </summary>
    Dim sMode45 As System.Data.StatementType
    ''' <summary>
    ''' True while the row being processed in Update is a deletion. ReadRowAvariationssummary sets
    ''' it and Update reads it straight away to choose Delete.
    ''' </summary>
    Dim _Gxremove As Boolean
    ''' <summary>
    ''' Carries the result of the first half of the concurrency comparison into the second half.
    ''' </summary>
    Dim _Condition As Boolean


    ' Records for Select Commands
    ' Update Command Parameters
    Dim m__VariationSummaryChargeOriginal As Object
    ''' <summary>
    ''' Together with the charge field above, these fields hold the value each column had when the
    ''' row was read. For Added rows they hold the current values instead.
    ''' CheckOptimisticConcurrencyAvariationssummary compares them with what the database holds now.
    ''' </summary>
    Dim m__VariationSummaryQuantityOriginal As Object
    Dim m__VariationSummaryQuotedOriginal As Object
    Dim m__VariationSummaryVarianceOriginal As Object
    Dim m__VariationSummaryTotalOriginal As Object
    Dim m__VariationSummaryVarianceTotalOriginal As Object
    Dim m__VariationSummaryNumberOriginal As Object
    Dim m__JobIDOriginal As Object
    Dim m__ChargeTypeIDOriginal As Object

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Called at the start of every entry point. The store must be rebuilt each time because
    ''' Cleanup disposes it at the end of the previous call. The new typed set is only a placeholder
    ''' until the caller's set is assigned.
    ''' </summary>
    Private Sub InitializeMembers()
        aVariationsSummarySet = New aVariationsSummaryDataSet
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    '************************************************************************************

    Public Property Transaction() As IDbTransaction

        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Assigning from outside clears the slot flag, so the next Initialize keeps this
            ' transaction. Assigning Nothing makes Initialize fall back to the thread slot again.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' Always reports Passthrough, and anything assigned to it is discarded.
    ''' </summary>
    Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore, and anything assigned to it is discarded.
    ''' </summary>
    Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each read, so mappings a caller adds to it are not kept.
    ''' </summary>
    ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables the set already holds, in order, without reading any schema from the
    ''' database; schemaType is not used. A set with no tables gives an empty array, because Dim
    ''' dt(-1) declares zero elements.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
        Dim dt(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(dt, 0)
        Return dt
    End Function

    ''' <summary>
    ''' Reads the key column from the record and converts it with CLng. A DBNull key makes the
    ''' conversion throw before any database work starts.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aVariationsSummaryDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("VariationSummaryID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aVariationsSummaryDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("VariationSummaryID")))
    End Function

    ''' <summary>
    ''' Throws aVariationsSummaryNotFoundException when no row has the key. Otherwise it returns 0,
    ''' not the number of rows.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aVariationsSummaryDataSet, ByVal variationSummaryID As Long) As Integer Implements IaVariationsSummaryDataAdapter.Fill
        If Not FillByVariationSummaryID(dataSet, variationSummaryID) Then
            ' The message is the "inex" resource text, formatted with the table's display name
            ' from the Tables resources.
            Throw New aVariationsSummaryNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture,resourceManager.GetString("inex"),resourceManagerTables.GetString("aVariationsSummary")))
        End If
        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As aVariationsSummaryDataSet) As Integer Implements IaVariationsSummaryDataAdapter.Fill

        ' The keyed path runs only after GetFillParameters has been called and its value set;
        ' otherwise the whole table is loaded.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' The caller's parameter value is parsed as the key. DBNull, whose text is empty,
            ' throws FormatException.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                aVariationsSummarySet = dataSet
                ' A start row of 0 and a row limit of -1 select every row from the beginning, with
                ' no TOP and no paging.
                LoadChildAvariationssummary(0, -1)
                ' Marks the loaded rows Unchanged, so a later Update does not try to insert them
                ' again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Loads at most the one row with this key and reports whether it exists. The detached row
    ''' built here carries only the key into the scan. The scan overwrites it with database values,
    ''' and LoadDataAvariationssummary adds it to the table.
    ''' </summary>
    Public Overridable Function FillByVariationSummaryID(ByVal dataSet As aVariationsSummaryDataSet, ByVal variationSummaryID As Long) As Boolean Implements IaVariationsSummaryDataAdapter.FillByVariationSummaryID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSummarySet = dataSet
        ' The new row is not in the table yet; it only carries the key value to
        ' ScanByVariationSummaryID.
        rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary.NewaVariationsSummaryRow
        rowaVariationsSummary.VariationSummaryID = variationSummaryID
        Try
            LoadByVariationSummaryID(0, - 1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' After LoadDataAvariationssummary, RcdFound45 is 1 exactly when at least one row was
        ' added.
        If RcdFound45 = 0 Then
            
            Return False
        End If
        
        Return True
    End Function

    ''' <summary>
    ''' Loads every row with the given ChargeTypeID, ordered by VariationSummaryID, and returns 0
    ''' regardless of how many were found.
    ''' </summary>
    Public Overridable Function FillByChargeTypeID(ByVal dataSet As aVariationsSummaryDataSet, ByVal chargeTypeID As Long) As Integer Implements IaVariationsSummaryDataAdapter.FillByChargeTypeID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSummarySet = dataSet
        rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary.NewaVariationsSummaryRow
        rowaVariationsSummary.ChargeTypeID = chargeTypeID
        Try
            LoadByChargeTypeID(0, - 1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow is the number of matching rows to skip and maxRows is the page size. For example,
    ''' startRow 20 with maxRows 10 loads rows 21 through 30 of the matches in ID order. A negative
    ''' maxRows loads every match and ignores startRow.
    ''' </summary>
    Public Overridable Function FillPageByChargeTypeID(ByVal dataSet As aVariationsSummaryDataSet, ByVal chargeTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaVariationsSummaryDataAdapter.FillPageByChargeTypeID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSummarySet = dataSet
        rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary.NewaVariationsSummaryRow
        rowaVariationsSummary.ChargeTypeID = chargeTypeID
        Try
            LoadByChargeTypeID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows for a charge type using its own store and connection, and disposes them in
    ''' the Finally block.
    ''' </summary>
    Public Overridable Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer Implements IaVariationsSummaryDataAdapter.GetRecordCountByChargeTypeID
        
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
        ' With the NOLOCK hint, the count does not wait on other transactions' locks and can
        ' include their uncommitted rows.
        cmaVariationsSummarySelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aVariationsSummary] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
        ' Adds the parameter only when the command has none, so a command handed back with its
        ' parameter already present does not get a second one.
        If cmaVariationsSummarySelect1.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", System.Data.dbType.Int64))
        End If
        cmaVariationsSummarySelect1.SetParameter(0, chargeTypeID)
        aVariationsSummarySelect1 = cmaVariationsSummarySelect1.FetchData()
        ' A null count is treated as 0.
        If aVariationsSummarySelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aVariationsSummarySelect1.GetInt32(0)
        End If
        aVariationsSummarySelect1.Close()
        
        Return recordCount
    End Function

    ''' <summary>
    ''' Loads every row for the given JobID in VariationSummaryID order, in the same way as
    ''' FillByChargeTypeID.
    ''' </summary>
    Public Overridable Function FillByJobID(ByVal dataSet As aVariationsSummaryDataSet, ByVal jobID As Long) As Integer Implements IaVariationsSummaryDataAdapter.FillByJobID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSummarySet = dataSet
        rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary.NewaVariationsSummaryRow
        rowaVariationsSummary.JobID = jobID
        Try
            LoadByJobID(0, - 1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillByJobID; startRow and maxRows work as in FillPageByChargeTypeID.
    ''' </summary>
    Public Overridable Function FillPageByJobID(ByVal dataSet As aVariationsSummaryDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaVariationsSummaryDataAdapter.FillPageByJobID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSummarySet = dataSet
        rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary.NewaVariationsSummaryRow
        rowaVariationsSummary.JobID = jobID
        Try
            LoadByJobID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows for a job, creating and disposing its own store.
    ''' </summary>
    Public Overridable Function GetRecordCountByJobID(ByVal jobID As Long) As Integer Implements IaVariationsSummaryDataAdapter.GetRecordCountByJobID
        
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
        ' Counts with NOLOCK, like the charge type count, and filters on the indexed parameter
        ' @JobID.
        cmaVariationsSummarySelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aVariationsSummary] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
        If cmaVariationsSummarySelect2.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.dbType.Int64))
        End If
        cmaVariationsSummarySelect2.SetParameter(0, jobID)
        aVariationsSummarySelect2 = cmaVariationsSummarySelect2.FetchData()
        If aVariationsSummarySelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aVariationsSummarySelect2.GetInt32(0)
        End If
        aVariationsSummarySelect2.Close()
        
        Return recordCount
    End Function
    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a temporary typed set, which is
    ''' filled and then merged in. Because aVariationsSummarySet has the typed static type,
    ''' Fill(aVariationsSummarySet) binds to the typed overload and does not recurse into this one.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaVariationsSummaryDataAdapter.Fill
        aVariationsSummarySet = TryCast(dataSet, aVariationsSummaryDataSet)
        If aVariationsSummarySet Is Nothing Then
            aVariationsSummarySet = New aVariationsSummaryDataSet
            Fill(aVariationsSummarySet)
            ' Merge copies the loaded table and its rows into the caller's set, adding the table's
            ' schema there when it is missing.
            dataSet.Merge(aVariationsSummarySet)
            Return 0
        End If
        Return Fill(aVariationsSummarySet)
    End Function

    ''' <summary>
    ''' Loads one page of the whole table, ordered by VariationSummaryID, with startRow and maxRows
    ''' working as in the other paged fills.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aVariationsSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaVariationsSummaryDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aVariationsSummarySet = dataSet
        Try
            LoadChildAvariationssummary(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts all rows in the table, creating and disposing its own store.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaVariationsSummaryDataAdapter.GetRecordCount
        Dim returnValue As Integer
        Try
            InitializeMembers()
            returnValue=GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return returnValue
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses NOLOCK like the filtered counts. It needs no parameter because it counts the whole
        ' table.
        cmaVariationsSummarySelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aVariationsSummary] WITH (NOLOCK) ", False)
        aVariationsSummarySelect3 = cmaVariationsSummarySelect3.FetchData()
        If aVariationsSummarySelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aVariationsSummarySelect3.GetInt32(0)
        End If
        aVariationsSummarySelect3.Close()
        
        Return recordCount
    End Function

    ''' <summary>
    ''' The first call builds one Int64 parameter named VariationSummaryID through the SqlClient
    ''' provider factory. Later calls return the same array, so a value the caller sets survives
    ''' until Fill reads it.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim prvFctry As System.Data.Common.DbProviderFactory
            prvFctry = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim VariationSummaryIDParam As System.Data.Common.DbParameter
            VariationSummaryIDParam = prvFctry.CreateParameter()
            VariationSummaryIDParam.ParameterName = "VariationSummaryID"
            VariationSummaryIDParam.DbType = DbType.Int64

            fillDataParameters = New System.Data.Common.DbParameter() _
            {VariationSummaryIDParam}
        End If
        Return fillDataParameters


    End Function

    ''' <summary>
    ''' Writes every changed row inside one database transaction and returns 0, not a row count. On
    ''' any exception it rolls back and rethrows before AcceptChanges runs, so the set keeps its
    ''' pending changes and the call can be repeated.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaVariationsSummaryDataAdapter.Update
        Dim rowaVariationsSummaryObject45 As aVariationsSummaryDataSet.aVariationsSummaryRow
        InitializeMembers()
        ' The DataSet is converted to the typed set here, and a Nothing argument leads to the
        ' ArgumentException branch.
        aVariationsSummarySet = dataSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not (aVariationsSummarySet Is Nothing) Then
            Try
                ' The UPDLOCK reads made by the concurrency checks hold their locks inside this
                ' transaction until Commit or Rollback.
                connDefault.BeginTransaction()
                For Each rowaVariationsSummaryObject45 In aVariationsSummarySet.aVariationsSummary
                    rowaVariationsSummary = rowaVariationsSummaryObject45
                    ' Rows the helper reports as unchanged are skipped entirely.
                    If Deklarit.Data.Helpers.IsRowChanged(rowaVariationsSummary) Then
                        
                        ' Must run before the statement is chosen. It snapshots the original
                        ' values, and for a deleted row it swaps in a readable clone and sets
                        ' _Gxremove.
                        ReadRowAvariationssummary()
                        ' Added rows are inserted. Every other changed row goes to Delete when
                        ' _Gxremove is set, or to UpdateAvariationssummary otherwise. Deletions
                        ' are recognised by the flag because the row checked at this point may
                        ' already be the clone.
                        If rowaVariationsSummary.RowState = DataRowState.Added Then
                            InsertAvariationssummary()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateAvariationssummary()
                            End If
                        End If
                    End If
                Next
                connDefault.Commit()
                ' Called only after Commit, so the accepted state of the set never runs ahead of
                ' what the database holds.
                dataSet.AcceptChanges()
            Catch ex As System.Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' This branch never enters the Try, so Cleanup is called here explicitly before the
            ' exception is thrown.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

#End Region

#Region " Non Updateable aVariationsSummary Load Constructor "
    ''' <summary>
    ''' Appends the current working row to the typed table.
    ''' </summary>
    Private Sub LoadRowAvariationssummary()
        AddRowAvariationssummary()
    End Sub
    '*********************************************************************************

    Private Sub ReadRowAvariationssummary()
        ' The mode comes from the row state. It decides whether the concurrency check runs and
        ' which statement type the Updating event reports.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaVariationsSummary.RowState)
        ' For existing rows, the Original version holds the values last loaded or accepted, which
        ' the database should still hold. Added rows have no Original version, so their current
        ' values are taken instead.
        If Not (rowaVariationsSummary.RowState = DataRowState.Added) Then
            m__VariationSummaryChargeOriginal = rowaVariationsSummary.Item("VariationSummaryCharge", DataRowVersion.Original)
            m__VariationSummaryQuantityOriginal = rowaVariationsSummary.Item("VariationSummaryQuantity", DataRowVersion.Original)
            m__VariationSummaryQuotedOriginal = rowaVariationsSummary.Item("VariationSummaryQuoted", DataRowVersion.Original)
            m__VariationSummaryVarianceOriginal = rowaVariationsSummary.Item("VariationSummaryVariance", DataRowVersion.Original)
            m__VariationSummaryTotalOriginal = rowaVariationsSummary.Item("VariationSummaryTotal", DataRowVersion.Original)
            m__VariationSummaryVarianceTotalOriginal = rowaVariationsSummary.Item("VariationSummaryVarianceTotal", DataRowVersion.Original)
            m__VariationSummaryNumberOriginal = rowaVariationsSummary.Item("VariationSummaryNumber", DataRowVersion.Original)
            m__JobIDOriginal = rowaVariationsSummary.Item("JobID", DataRowVersion.Original)
            m__ChargeTypeIDOriginal = rowaVariationsSummary.Item("ChargeTypeID", DataRowVersion.Original)
        Else
            m__VariationSummaryChargeOriginal = rowaVariationsSummary.Item("VariationSummaryCharge")
            m__VariationSummaryQuantityOriginal = rowaVariationsSummary.Item("VariationSummaryQuantity")
            m__VariationSummaryQuotedOriginal = rowaVariationsSummary.Item("VariationSummaryQuoted")
            m__VariationSummaryVarianceOriginal = rowaVariationsSummary.Item("VariationSummaryVariance")
            m__VariationSummaryTotalOriginal = rowaVariationsSummary.Item("VariationSummaryTotal")
            m__VariationSummaryVarianceTotalOriginal = rowaVariationsSummary.Item("VariationSummaryVarianceTotal")
            m__VariationSummaryNumberOriginal = rowaVariationsSummary.Item("VariationSummaryNumber")
            m__JobIDOriginal = rowaVariationsSummary.Item("JobID")
            m__ChargeTypeIDOriginal = rowaVariationsSummary.Item("ChargeTypeID")
        End If
        ' Current values of a deleted DataRow cannot be read. The clone of its original values
        ' supplies the key for DELETE and the row for the events.
        _Gxremove = (rowaVariationsSummary.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowaVariationsSummary = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaVariationsSummary)
        End If
    End Sub
    ''' <summary>
    ''' Runs after an INSERT or UPDATE reports a foreign key error. It looks up JobID in aJobs first
    ''' and then ChargeTypeID in aChargeType, throwing the specific exception for the first parent
    ''' that is missing. If both parents exist, it throws the general ForeignKeyNotFoundException
    ''' with the "refinterror" message.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAvariationssummary()
        Dim cmd0, cmd as Deklarit.Data.ReadWriteCommand
        Dim aChargeType,aJobs As System.Data.IDataReader
        cmd0 = connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
        If cmd0.IDbCommand.Parameters.Count = 0 Then
            cmd0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.dbType.Int64))
        End If
        cmd0.SetParameter(0, rowaVariationsSummary.Item("JobID"))
        aJobs = cmd0.FetchData()
        ' No row back means the parent key does not exist. The reader is closed before throwing so
        ' the connection can be used again.
        If Not cmd0.HasMoreRows Then
            aJobs.Close()
            Throw New aJobsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture,resourceManager.GetString("inex"),resourceManagerTables.GetString("aJobs")))
        End If
        aJobs.Close()
        
        cmd = connDefault.GetCommand("SELECT [ChargeTypeID] FROM [aChargeType] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", System.Data.dbType.Int64))
        End If
        cmd.SetParameter(0, rowaVariationsSummary.Item("ChargeTypeID"))
        aChargeType = cmd.FetchData()
        If Not cmd.HasMoreRows Then
            aChargeType.Close()
            Throw New aChargeTypeForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture,resourceManager.GetString("inex"),resourceManagerTables.GetString("aChargeType")))
        End If
        aChargeType.Close()
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub
    '*********************************************************************************
    Private Sub GetByPrimaryKey()
        Dim rd As System.Data.IDataReader
        Dim cmd As Deklarit.Data.ReadWriteCommand
        ' Reads a single row by key with NOLOCK, taking the key from the working row.
        cmd = connDefault.GetCommand("SELECT [VariationSummaryID], [VariationSummaryCharge], [VariationSummaryQuantity], [VariationSummaryQuoted], [VariationSummaryVariance], [VariationSummaryTotal], [VariationSummaryVarianceTotal], [VariationSummaryNumber], [JobID], [ChargeTypeID] FROM [aVariationsSummary] WITH (NOLOCK) WHERE [VariationSummaryID] = @VariationSummaryID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryID", System.Data.dbType.Int64))
        End If
        cmd.SetParameter(0, rowaVariationsSummary.Item("VariationSummaryID"))
        rd = cmd.FetchData()
        ' On a hit, the row's columns are copied into the working row by position, and RcdFound45
        ' records whether the key was found.
        If cmd.HasMoreRows Then
            RcdFound45 = 1
            rowaVariationsSummary.Item("VariationSummaryID") = dsDefault.db.GetInt64(rd, 0)
            rowaVariationsSummary.Item("VariationSummaryCharge") = dsDefault.db.GetDecimal(rd, 1)
            rowaVariationsSummary.Item("VariationSummaryQuantity") = dsDefault.db.GetDecimal(rd, 2)
            rowaVariationsSummary.Item("VariationSummaryQuoted") = dsDefault.db.GetDecimal(rd, 3)
            rowaVariationsSummary.Item("VariationSummaryVariance") = dsDefault.db.GetDecimal(rd, 4)
            rowaVariationsSummary.Item("VariationSummaryTotal") = dsDefault.db.GetDecimal(rd, 5)
            rowaVariationsSummary.Item("VariationSummaryVarianceTotal") = dsDefault.db.GetDecimal(rd, 6)
            rowaVariationsSummary.Item("VariationSummaryNumber") = dsDefault.db.GetDecimal(rd, 7)
            rowaVariationsSummary.Item("JobID") = dsDefault.db.GetInt64(rd, 8)
            rowaVariationsSummary.Item("ChargeTypeID") = dsDefault.db.GetInt64(rd, 9)
            sMode45 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode45

        Else
            RcdFound45 = 0

        End If
        rd.Close()
    End Sub
    ''' <summary>
    ''' For update and delete, rereads the stored row WITH (UPDLOCK) and compares every column with
    ''' the snapshot taken by ReadRowAvariationssummary. A missing row or any difference throws, so
    ''' a change based on stale values is never written. Inserts skip the check because no stored
    ''' row exists yet.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAvariationssummary()
        Dim Gx_rd As System.Data.IDataReader
        
        If Not (Gx_mode = System.Data.StatementType.Insert) Then
            Dim Gx_cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [VariationSummaryID], [VariationSummaryCharge], [VariationSummaryQuantity], [VariationSummaryQuoted], [VariationSummaryVariance], [VariationSummaryTotal], [VariationSummaryVarianceTotal], [VariationSummaryNumber], [JobID], [ChargeTypeID] FROM [aVariationsSummary] WITH (UPDLOCK) WHERE [VariationSummaryID] = @VariationSummaryID ", False)
            If Gx_cmd.IDbCommand.Parameters.Count = 0 Then
                Gx_cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryID", System.Data.dbType.Int64))
            End If
            Gx_cmd.SetParameter(0, rowaVariationsSummary.Item("VariationSummaryID"))
            Gx_rd = Gx_cmd.FetchData()
            ' A locked row ends the save with aVariationsSummaryDataLockedException before any
            ' value is compared.
            If Gx_cmd.Locked Then
                Gx_rd.Close()
                Throw New aVariationsSummaryDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture,resourceManager.GetString("lock"),resourceManagerTables.GetString("aVariationsSummary")))
            End If
            _Condition = False
            ' If the row is gone, OrElse short-circuits, so no column is read from an empty
            ' reader. For example, if the stored charge became 12.00 after 10.00 was loaded, the
            ' first comparison fails and _Condition becomes True.
            If (Not Gx_cmd.HasMoreRows) OrElse (Not ((m__VariationSummaryChargeOriginal.Equals(dsDefault.db.GetDecimal(Gx_rd, 1))) AndAlso (m__VariationSummaryQuantityOriginal.Equals(dsDefault.db.GetDecimal(Gx_rd, 2))) AndAlso (m__VariationSummaryQuotedOriginal.Equals(dsDefault.db.GetDecimal(Gx_rd, 3))) AndAlso (m__VariationSummaryVarianceOriginal.Equals(dsDefault.db.GetDecimal(Gx_rd, 4))) AndAlso (m__VariationSummaryTotalOriginal.Equals(dsDefault.db.GetDecimal(Gx_rd, 5))))) Then
                _Condition = True
            End If
            ' Checks the remaining four columns. Either half failing closes the reader and throws
            ' aVariationsSummaryDataChangedException.
            If _Condition OrElse (Not ((m__VariationSummaryVarianceTotalOriginal.Equals(dsDefault.db.GetDecimal(Gx_rd, 6))) AndAlso (m__VariationSummaryNumberOriginal.Equals(dsDefault.db.GetDecimal(Gx_rd, 7))) AndAlso (m__JobIDOriginal.Equals(dsDefault.db.GetInt64(Gx_rd, 8))) AndAlso (m__ChargeTypeIDOriginal.Equals(dsDefault.db.GetInt64(Gx_rd, 9))))) Then
                Gx_rd.Close()
                Throw New aVariationsSummaryDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture,resourceManager.GetString("waschg"),resourceManagerTables.GetString("aVariationsSummary")))
            End If
            Gx_rd.Close()
        End If
    End Sub

    ''' <summary>
    ''' Raises Updating, then runs the INSERT in a batch with SELECT SCOPE_IDENTITY(). The generated
    ''' key is written back into the row, so the key the set holds after AcceptChanges matches the
    ''' database.
    ''' </summary>
    Private Sub InsertAvariationssummary()
        Dim rd As System.Data.IDataReader
        ' Gx_mode is Insert for an added row, so this check does nothing here.
        CheckOptimisticConcurrencyAvariationssummary()
        AfterConfirmAvariationssummary()
        Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aVariationsSummary] ([VariationSummaryCharge], [VariationSummaryQuantity], [VariationSummaryQuoted], [VariationSummaryVariance], [VariationSummaryTotal], [VariationSummaryVarianceTotal], [VariationSummaryNumber], [JobID], [ChargeTypeID]) VALUES (@VariationSummaryCharge, @VariationSummaryQuantity, @VariationSummaryQuoted, @VariationSummaryVariance, @VariationSummaryTotal, @VariationSummaryVarianceTotal, @VariationSummaryNumber, @JobID, @ChargeTypeID); SELECT SCOPE_IDENTITY()", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryCharge", System.Data.dbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryQuantity", System.Data.dbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryQuoted", System.Data.dbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryVariance", System.Data.dbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryTotal", System.Data.dbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryVarianceTotal", System.Data.dbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryNumber", System.Data.dbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.dbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", System.Data.dbType.Int64))
        End If
        ' These flags let the method read ForeignKeyError and DupKey from the command after
        ' execution, instead of relying on an exception from FetchData.
        cmd.ErrorMask = cmd.ErrorMask Or Deklarit.Data.ErrorMask.DataConstraintError
        cmd.ErrorMask = cmd.ErrorMask Or Deklarit.Data.ErrorMask.DupKey
        cmd.SetParameter(0, rowaVariationsSummary.Item("VariationSummaryCharge"))
        cmd.SetParameter(1, rowaVariationsSummary.Item("VariationSummaryQuantity"))
        cmd.SetParameter(2, rowaVariationsSummary.Item("VariationSummaryQuoted"))
        cmd.SetParameter(3, rowaVariationsSummary.Item("VariationSummaryVariance"))
        cmd.SetParameter(4, rowaVariationsSummary.Item("VariationSummaryTotal"))
        cmd.SetParameter(5, rowaVariationsSummary.Item("VariationSummaryVarianceTotal"))
        cmd.SetParameter(6, rowaVariationsSummary.Item("VariationSummaryNumber"))
        cmd.SetParameter(7, rowaVariationsSummary.Item("JobID"))
        cmd.SetParameter(8, rowaVariationsSummary.Item("ChargeTypeID"))

        ' FetchData is used rather than ExecuteStmt because the batch returns the identity as a
        ' result set.
        rd = cmd.FetchData()
        If Not (cmd.ForeignKeyError OrElse cmd.DupKey) Then

            ' SCOPE_IDENTITY returns a numeric value, read as Decimal and converted; for example,
            ' 42D becomes 42L. It is read only when neither error was flagged.
            rowaVariationsSummary.VariationSummaryID = Convert.ToInt64(rd.GetDecimal(0))
        End If
        rd.Close()
        ' CheckIntegrityErrorsAvariationssummary throws in every path, so Update rolls back.
        If cmd.ForeignKeyError Then
            CheckIntegrityErrorsAvariationssummary()
        End If
        ' A duplicate key becomes a ConstraintException naming the table.
        If cmd.DupKey Then
            Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aVariationsSummary")))
        End If
        ' Handlers of the Updated event see the row already holding its new VariationSummaryID.
        OnaVariationsSummaryUpdated(New aVariationsSummaryEventArgs(rowaVariationsSummary, System.Data.StatementType.Insert))
        EndLevelAvariationssummary()
        
    End Sub

    ''' <summary>
    ''' Same sequence as insert: concurrency check under UPDLOCK, the Updating event, then an UPDATE
    ''' of all nine data columns keyed on VariationSummaryID.
    ''' </summary>
    Private Sub UpdateAvariationssummary()
        CheckOptimisticConcurrencyAvariationssummary()
        AfterConfirmAvariationssummary()
        Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [aVariationsSummary] SET [VariationSummaryCharge]=@VariationSummaryCharge, [VariationSummaryQuantity]=@VariationSummaryQuantity, [VariationSummaryQuoted]=@VariationSummaryQuoted, [VariationSummaryVariance]=@VariationSummaryVariance, [VariationSummaryTotal]=@VariationSummaryTotal, [VariationSummaryVarianceTotal]=@VariationSummaryVarianceTotal, [VariationSummaryNumber]=@VariationSummaryNumber, [JobID]=@JobID, [ChargeTypeID]=@ChargeTypeID  WHERE [VariationSummaryID] = @VariationSummaryID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryCharge", System.Data.dbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryQuantity", System.Data.dbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryQuoted", System.Data.dbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryVariance", System.Data.dbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryTotal", System.Data.dbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryVarianceTotal", System.Data.dbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryNumber", System.Data.dbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.dbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", System.Data.dbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryID", System.Data.dbType.Int64))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or Deklarit.Data.ErrorMask.DataConstraintError

        cmd.SetParameter(0, rowaVariationsSummary.Item("VariationSummaryCharge"))
        cmd.SetParameter(1, rowaVariationsSummary.Item("VariationSummaryQuantity"))
        cmd.SetParameter(2, rowaVariationsSummary.Item("VariationSummaryQuoted"))
        cmd.SetParameter(3, rowaVariationsSummary.Item("VariationSummaryVariance"))
        cmd.SetParameter(4, rowaVariationsSummary.Item("VariationSummaryTotal"))
        cmd.SetParameter(5, rowaVariationsSummary.Item("VariationSummaryVarianceTotal"))
        cmd.SetParameter(6, rowaVariationsSummary.Item("VariationSummaryNumber"))
        cmd.SetParameter(7, rowaVariationsSummary.Item("JobID"))
        cmd.SetParameter(8, rowaVariationsSummary.Item("ChargeTypeID"))
        ' The key is the tenth parameter, which matches the @VariationSummaryID in the WHERE
        ' clause added last.
        cmd.SetParameter(9, rowaVariationsSummary.Item("VariationSummaryID"))
        ' ExecuteStmt is used because the UPDATE returns no result set.
        cmd.ExecuteStmt()
        
        If cmd.ForeignKeyError Then
            CheckIntegrityErrorsAvariationssummary()
        End If
        OnaVariationsSummaryUpdated(New aVariationsSummaryEventArgs(rowaVariationsSummary, System.Data.StatementType.Update))
        EndLevelAvariationssummary()
        
    End Sub

    ''' <summary>
    ''' Deletes the row by key after the concurrency check. The working row here is the clone built
    ''' by ReadRowAvariationssummary.
    ''' </summary>
    Private Sub Delete()
        ' Set explicitly so the concurrency check runs and both events report Delete.
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyAvariationssummary()
        AfterConfirmAvariationssummary()
        Dim cmd As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aVariationsSummary]  WHERE [VariationSummaryID] = @VariationSummaryID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryID", System.Data.dbType.Int64))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or Deklarit.Data.ErrorMask.DataConstraintError

        cmd.SetParameter(0, rowaVariationsSummary.Item("VariationSummaryID"))
        cmd.ExecuteStmt()
        ' A foreign key error on delete means other rows still reference this one; it becomes
        ' InvalidDeleteException, and Update rolls back.
        If cmd.ForeignKeyError Then
            Throw New Deklarit.InvalidDeleteException()
        End If
        OnaVariationsSummaryUpdated(New aVariationsSummaryEventArgs(rowaVariationsSummary, System.Data.StatementType.Delete))
        ' Marks the clone deleted. The row in the caller's set is only settled by AcceptChanges
        ' after Commit.
        rowaVariationsSummary.Delete()
        ' Mode is saved and restored around EndLevelAvariationssummary, so the caller's mode is
        ' unchanged afterwards.
        sMode45 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelAvariationssummary()
        Gx_mode = sMode45
    End Sub

    ''' <summary>
    ''' Resets the modification counter once a row's statement has finished.
    ''' </summary>
    Private Sub EndLevelAvariationssummary()
        IsModified = 0
    End Sub


    ''' <summary>
    ''' Chooses one of three queries. With maxRows 10 and startRow 0 it uses TOP 10. With startRow
    ''' 20 it numbers the rows and keeps DK_PAGENUM 21 to 30. A negative maxRows reads every match
    ''' and ignores startRow.
    ''' </summary>
    Private Sub ScanByVariationSummaryID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[VariationSummaryID] = @VariationSummaryID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString45 & "  FROM [aVariationsSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[VariationSummaryID]"
            Else
                ' ROW_NUMBER uses the same ORDER BY as the other forms, so consecutive pages
                ' neither overlap nor skip rows. The extra DK_PAGENUM column sits at index 10 and
                ' is never read.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString45 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationSummaryID] ) AS DK_PAGENUM   FROM [aVariationsSummary] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If

        Else
            scmdbuf = "SELECT " & m_SelectString45 & " FROM [aVariationsSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[VariationSummaryID] "
        End If
        cmaVariationsSummarySelect6 = connDefault.GetCommand(scmdbuf, False)
        If cmaVariationsSummarySelect6.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryID", System.Data.dbType.Int64))
        End If
        ' The key comes from the working row that the caller prepared before the scan.
        cmaVariationsSummarySelect6.SetParameter(0, rowaVariationsSummary.Item("VariationSummaryID"))
        aVariationsSummarySelect6 = cmaVariationsSummarySelect6.FetchData()
        ' Reset here, so ScanLoadAvariationssummary alone decides whether a first row was found.
        RcdFound45 = 0
        ScanLoadAvariationssummary()
        LoadDataAvariationssummary(maxRows)
        
    End Sub
    ''' <summary>
    ''' Same three query forms as ScanByVariationSummaryID, filtered on JobID.
    ''' </summary>
    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[JobID] = @JobID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString45 & "  FROM [aVariationsSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[VariationSummaryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString45 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationSummaryID] ) AS DK_PAGENUM   FROM [aVariationsSummary] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If

        Else
            scmdbuf = "SELECT " & m_SelectString45 & " FROM [aVariationsSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[VariationSummaryID] "
        End If
        cmaVariationsSummarySelect6 = connDefault.GetCommand(scmdbuf, False)
        If cmaVariationsSummarySelect6.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.dbType.Int64))
        End If
        ' The JobID value comes from the working row that FillByJobID or FillPageByJobID filled
        ' in.
        cmaVariationsSummarySelect6.SetParameter(0, rowaVariationsSummary.Item("JobID"))
        aVariationsSummarySelect6 = cmaVariationsSummarySelect6.FetchData()
        RcdFound45 = 0
        ScanLoadAvariationssummary()
        LoadDataAvariationssummary(maxRows)
        
    End Sub
    ''' <summary>
    ''' Same three query forms, filtered on ChargeTypeID.
    ''' </summary>
    Private Sub ScanByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[ChargeTypeID] = @ChargeTypeID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString45 & "  FROM [aVariationsSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[VariationSummaryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString45 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationSummaryID] ) AS DK_PAGENUM   FROM [aVariationsSummary] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If

        Else
            scmdbuf = "SELECT " & m_SelectString45 & " FROM [aVariationsSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[VariationSummaryID] "
        End If
        cmaVariationsSummarySelect6 = connDefault.GetCommand(scmdbuf, False)
        If cmaVariationsSummarySelect6.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", System.Data.dbType.Int64))
        End If
        ' The ChargeTypeID value comes from the working row that the charge type fill methods
        ' filled in.
        cmaVariationsSummarySelect6.SetParameter(0, rowaVariationsSummary.Item("ChargeTypeID"))
        aVariationsSummarySelect6 = cmaVariationsSummarySelect6.FetchData()
        RcdFound45 = 0
        ScanLoadAvariationssummary()
        LoadDataAvariationssummary(maxRows)
        
    End Sub
    ''' <summary>
    ''' Scans the whole table. With m_WhereString empty, the same three templates produce unfiltered
    ''' queries.
    ''' </summary>
    Private Sub ScanStartAvariationssummary(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString45 & "  FROM [aVariationsSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[VariationSummaryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString45 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationSummaryID] ) AS DK_PAGENUM   FROM [aVariationsSummary] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString45 & " FROM [aVariationsSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[VariationSummaryID] "
        End If
        cmaVariationsSummarySelect6 = connDefault.GetCommand(scmdbuf, False)
        ' No parameter is added because the unfiltered query has none.
        aVariationsSummarySelect6 = cmaVariationsSummarySelect6.FetchData()
        RcdFound45 = 0
        ScanLoadAvariationssummary()
        LoadDataAvariationssummary(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader. HasMoreRows takes the result of Read, so the row is loaded only if one
    ''' exists.
    ''' </summary>
    Private Sub ScanNextAvariationssummary()
        cmaVariationsSummarySelect6.HasMoreRows = aVariationsSummarySelect6.Read()
        RcdFound45 = 0
        ScanLoadAvariationssummary()
    End Sub
    ''' <summary>
    ''' Copies the reader's current row into the working row. The first row is read right after
    ''' FetchData without calling Read, so FetchData already leaves the reader on that first row.
    ''' </summary>
    Private Sub ScanLoadAvariationssummary()
        Gx_mode = System.Data.StatementType.Select
        If cmaVariationsSummarySelect6.HasMoreRows Then
            RcdFound45 = 1
            rowaVariationsSummary.Item("VariationSummaryID") = dsDefault.db.GetInt64(aVariationsSummarySelect6, 0)
            rowaVariationsSummary.Item("VariationSummaryCharge") = dsDefault.db.GetDecimal(aVariationsSummarySelect6, 1)
            rowaVariationsSummary.Item("VariationSummaryQuantity") = dsDefault.db.GetDecimal(aVariationsSummarySelect6, 2)
            rowaVariationsSummary.Item("VariationSummaryQuoted") = dsDefault.db.GetDecimal(aVariationsSummarySelect6, 3)
            rowaVariationsSummary.Item("VariationSummaryVariance") = dsDefault.db.GetDecimal(aVariationsSummarySelect6, 4)
            rowaVariationsSummary.Item("VariationSummaryTotal") = dsDefault.db.GetDecimal(aVariationsSummarySelect6, 5)
            rowaVariationsSummary.Item("VariationSummaryVarianceTotal") = dsDefault.db.GetDecimal(aVariationsSummarySelect6, 6)
            rowaVariationsSummary.Item("VariationSummaryNumber") = dsDefault.db.GetDecimal(aVariationsSummarySelect6, 7)
            rowaVariationsSummary.Item("JobID") = dsDefault.db.GetInt64(aVariationsSummarySelect6, 8)
            rowaVariationsSummary.Item("ChargeTypeID") = dsDefault.db.GetInt64(aVariationsSummarySelect6, 9)
        End If

    End Sub
    ''' <summary>
    ''' Closes the scan reader. It is called once, at the end of LoadDataAvariationssummary.
    ''' </summary>
    Private Sub ScanEndAvariationssummary()
        aVariationsSummarySelect6.Close()
    End Sub
    ''' <summary>
    ''' Raises Updating with the current mode just before the SQL runs.
    ''' </summary>
    Private Sub AfterConfirmAvariationssummary()
        OnaVariationsSummaryUpdating(New aVariationsSummaryEventArgs(rowaVariationsSummary, Gx_mode))
    End Sub

    ''' <summary>
    ''' A new detached row is needed for each reader row, because a row already added to the table
    ''' must not be overwritten.
    ''' </summary>
    Private Sub CreateNewRowAvariationssummary()
        rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary.NewaVariationsSummaryRow()
    End Sub

    ''' <summary>
    ''' Loads the whole table or one page of it into aVariationsSummarySet. BeginLoadData and
    ''' EndLoadData suspend notifications, index upkeep and constraints while rows are added. The
    ''' set's EnforceConstraints value is saved first and restored afterwards.
    ''' </summary>
    Private Sub LoadChildAvariationssummary(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAvariationssummary()
        Dim enforceConstraints As Boolean = aVariationsSummarySet.EnforceConstraints
        aVariationsSummarySet.aVariationsSummary.BeginLoadData()
        ScanStartAvariationssummary(startRow, maxRows)
        aVariationsSummarySet.aVariationsSummary.EndLoadData()
        aVariationsSummarySet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' For example, with five matching rows and maxRows 2: the first row is added with i at 1, the
    ''' next row is read and added with i at 2, and the loop stops because i equals maxRows. With
    ''' maxRows -1, i never equals it, so the loop runs until the reader is exhausted.
    ''' </summary>
    Private Sub LoadDataAvariationssummary(ByVal maxRows As Integer)
        Dim i As Integer = 0
        If Not (RcdFound45 = 0) Then
            ' Copies the first reader row into the working row again, after the Scan method has
            ' already done so.
            ScanLoadAvariationssummary()
            Do While (Not (RcdFound45 = 0)) AndAlso (i <> maxRows)
                i = i + 1
                LoadRowAvariationssummary()
                ' The spare row left after the last pass is never added to the table.
                CreateNewRowAvariationssummary()
                ScanNextAvariationssummary()

            Loop
        End If
        ' When the reader runs out, the last ScanNext leaves RcdFound45 at 0. It is set back to 1
        ' when rows were added, so callers can tell found from not found.
        If i > 0 Then
            RcdFound45 = 1
        End If
        ScanEndAvariationssummary()
        ' Leaves the working row pointing at the last added row instead of the spare detached one.
        If aVariationsSummarySet.aVariationsSummary.Count > 0 Then
            rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary(aVariationsSummarySet.aVariationsSummary.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Same load wrapper as LoadChildAvariationssummary, but it relies on the caller having already
    ''' created the working row with its key set.
    ''' </summary>
    Private Sub LoadByVariationSummaryID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraints As Boolean = aVariationsSummarySet.EnforceConstraints
        aVariationsSummarySet.aVariationsSummary.BeginLoadData()
        ScanByVariationSummaryID(startRow,maxRows)
        aVariationsSummarySet.aVariationsSummary.EndLoadData()
        aVariationsSummarySet.EnforceConstraints = enforceConstraints
        If aVariationsSummarySet.aVariationsSummary.Count > 0 Then
            rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary(aVariationsSummarySet.aVariationsSummary.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Load wrapper for the ChargeTypeID filter; the caller must already have set ChargeTypeID on
    ''' the working row.
    ''' </summary>
    Private Sub LoadByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraints As Boolean = aVariationsSummarySet.EnforceConstraints
        aVariationsSummarySet.aVariationsSummary.BeginLoadData()
        ScanByChargeTypeID(startRow,maxRows)
        aVariationsSummarySet.aVariationsSummary.EndLoadData()
        aVariationsSummarySet.EnforceConstraints = enforceConstraints
        If aVariationsSummarySet.aVariationsSummary.Count > 0 Then
            rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary(aVariationsSummarySet.aVariationsSummary.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Load wrapper for the JobID filter; the caller must already have set JobID on the working
    ''' row.
    ''' </summary>
    Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraints As Boolean = aVariationsSummarySet.EnforceConstraints
        aVariationsSummarySet.aVariationsSummary.BeginLoadData()
        ScanByJobID(startRow,maxRows)
        aVariationsSummarySet.aVariationsSummary.EndLoadData()
        aVariationsSummarySet.EnforceConstraints = enforceConstraints
        If aVariationsSummarySet.aVariationsSummary.Count > 0 Then
            rowaVariationsSummary = aVariationsSummarySet.aVariationsSummary(aVariationsSummarySet.aVariationsSummary.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Adds the working row to the typed table through the generated Add method.
    ''' </summary>
    Private Sub AddRowAvariationssummary()
        aVariationsSummarySet.aVariationsSummary.AddaVariationsSummaryRow(rowaVariationsSummary)
    End Sub

#End Region

#Region " Private Members "

    ''' <summary>
    ''' Rebuilt by InitializeMembers on each entry point and disposed by Cleanup at the end of it.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection taken from the store and bound to daCurrentTransaction; Update opens its
    ''' transaction on it.
    ''' </summary>
    Private connDefault As Deklarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Command and reader pairs: 1 counts by charge type, 2 counts by job, 3 counts every row, and
    ''' 6 is shared by all the scan methods.
    ''' </summary>
    Private cmaVariationsSummarySelect1 As Deklarit.Data.ReadWriteCommand
    Private aVariationsSummarySelect1 As System.Data.IDataReader
    Private cmaVariationsSummarySelect2 As Deklarit.Data.ReadWriteCommand
    Private aVariationsSummarySelect2 As System.Data.IDataReader
    Private cmaVariationsSummarySelect3 As Deklarit.Data.ReadWriteCommand
    Private aVariationsSummarySelect3 As System.Data.IDataReader
    Private cmaVariationsSummarySelect6 As Deklarit.Data.ReadWriteCommand
    Private aVariationsSummarySelect6 As System.Data.IDataReader
    ''' <summary>
    ''' The kind of statement for the current row. It drives the concurrency check and is passed to
    ''' the Updating event.
    ''' </summary>
    Dim Gx_mode As System.Data.StatementType

#End Region

#Region " Events Support Classes "

#Region "EventArgs"


    '-------- Updating Events

    Public Delegate Sub aVariationsSummaryUpdateEventHandler(ByVal sender As Object, ByVal e As aVariationsSummaryEventArgs)

    ''' <summary>
    ''' Event data passed to Updating and Updated handlers: the row being written and the kind of
    ''' statement.
    ''' </summary>
    Public Class aVariationsSummaryEventArgs
        Inherits System.EventArgs
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As aVariationsSummaryDataSet.aVariationsSummaryRow

        Public Sub New(ByVal row As aVariationsSummaryDataSet.aVariationsSummaryRow, ByVal statementType As System.Data.StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
            
        End Property

        ''' <summary>
        ''' Settable, but the adapter keeps using its own working row after raising the event, so
        ''' replacing Row does not change what is written.
        ''' </summary>
        Public Property Row() As aVariationsSummaryDataSet.aVariationsSummaryRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aVariationsSummaryDataSet.aVariationsSummaryRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

#End Region

    'Exceptions
    <Serializable()>
    Public Class aVariationsSummaryNotFoundException
        Inherits Deklarit.DataNotFoundException
        

        ''' <summary>
        ''' Thrown by Fill when no row has the requested key. Every constructor forwards to the
        ''' base, and the protected serialization constructor supports the Serializable attribute.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        Protected  Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsAvariationssummary when the row's JobID has no matching row in
    ''' aJobs.
    ''' </summary>
    <Serializable()>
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
        Protected  Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsAvariationssummary when the row's ChargeTypeID has no matching
    ''' row in aChargeType.
    ''' </summary>
    <Serializable()>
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
        Protected  Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class


    ''' <summary>
    ''' Nested exception with the same simple name as its Deklarit base. Inside this class, the
    ''' unqualified name refers to this nested type, which is thrown with the "refinterror" message.
    ''' </summary>
    <Serializable()>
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
        Protected  Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the stored row as locked.
    ''' </summary>
    <Serializable()>
    Public Class aVariationsSummaryDataLockedException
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
        Protected  Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the stored row is missing or differs from the values
    ''' the caller started from.
    ''' </summary>
    <Serializable()>
    Public Class aVariationsSummaryDataChangedException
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
        Protected  Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

#End Region

#Region " Events Support Functions "

    '-------- Updating Events

    Private Sub OnaVariationsSummaryUpdated(ByVal e As aVariationsSummaryEventArgs)
        ' RaiseEvent does nothing when no handler is attached.
        RaiseEvent aVariationsSummaryUpdated(Me, e)
    End Sub

    Private Sub OnaVariationsSummaryUpdating(ByVal e As aVariationsSummaryEventArgs)
        ' Runs synchronously, so handlers finish before the SQL statement is built.
        RaiseEvent aVariationsSummaryUpdating(Me, e)
    End Sub

#End Region

    ''' <summary>
    ''' Every entry point calls this from a Finally block or before throwing, which is why
    ''' InitializeMembers has to create a new store on the next call.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' Resets the per-call state and resolves which transaction to use; it runs from
    ''' InitializeMembers before the store is created.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Message display names for tables come from the "Tables" resources embedded in this
        ' assembly.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        RcdFound45 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Each field gets a fresh Object that equals nothing else, so no stale snapshot from an
        ' earlier call can pass a concurrency comparison.
        m__VariationSummaryChargeOriginal = New Object()
        m__VariationSummaryQuantityOriginal = New Object()
        m__VariationSummaryQuotedOriginal = New Object()
        m__VariationSummaryVarianceOriginal = New Object()
        m__VariationSummaryTotalOriginal = New Object()
        m__VariationSummaryVarianceTotalOriginal = New Object()
        m__VariationSummaryNumberOriginal = New Object()
        m__JobIDOriginal = New Object()
        m__ChargeTypeIDOriginal = New Object()
        _Condition = False
        IsModified = 0
        m_WhereString = ""
        ' The setter clears m_TransactionFromSlot, so the flag must be set back to True after the
        ' assignment. The named slot is per thread, so each thread sees its own transaction.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
