' Loads rows of the aJobParts table from SQL Server into a typed aJobPartsDataSet, and writes
' changed rows back, acting as an IDataAdapter. Each public call starts with InitializeMembers,
' which resets per-call state, picks up the thread's transaction and builds a fresh DataStore. The
' call then opens a connection, works through the shared field rowaJobParts and the shared scan
' reader, and ends with Cleanup, which disposes the DataStore. Reads go through the Scan methods:
' each builds a SELECT, which may be paged, copies each record into a new row and appends it to
' the table. Update walks the table inside one transaction, checks each changed row against the
' stored record, and raises aJobPartsUpdating and aJobPartsUpdated around every write. Per-call
' state lives in instance fields, so calls on one instance must not overlap.
Imports System.Text
Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports System.Globalization

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Security
Imports Deklarit.Utils

''' <summary>
''' Serves both the framework IDataAdapter contract and the RalroLix.IaJobPartsDataAdapter contract,
''' and several Fill overloads implement both at once.
''' </summary>
Public Class aJobPartsDataAdapter
    Implements System.Data.IDataAdapter
    Implements RalroLix.IaJobPartsDataAdapter

    ' ------------------------------------------------
    '  aJobPartsDataAdapter Class Constructor
    ' ------------------------------------------------
    Public Sub New()
        ' All four Scan methods share this column list, and its order fixes the ordinals 0 to 22
        ' that ScanLoadAjobparts reads. Adding or moving a column here means changing those
        ' ordinals, and the separate column list in the concurrency check, to match.
        m_SelectString55 = "TM1.[JobPartID], " + _
         "TM1.[JobPartHeatNumber], " + _
         "TM1.[JobPartHeatCertificate], " + _
         "TM1.[JobPartCertificateIndex], " + _
         "TM1.[JobPartBatchNumber], " + _
         "TM1.[JobPartIsReceived], " + _
         "TM1.[JobPartIsCancelled], " + _
         "TM1.[JobPartDispatchNumber], " + _
         "TM1.[JobPartIsStore], " + _
         "TM1.[JobPartWeld1], " + _
         "TM1.[JobPartWeld2], " + _
         "TM1.[JobPartWeld3], " + _
         "TM1.[JobPartWeld4], " + _
         "TM1.[JobPartWeld5], " + _
         "TM1.[JobPartIsOrdered], " + _
         "TM1.[JobPartIsInvoiced], " + _
         "TM1.[JobPartLength], " + _
         "TM1.[JobPartIsClientSupplied], " + _
         "TM1.[JobPartSpoolID], " + _
         "TM1.[JobPartOrderID], " + _
         "TM1.[JobPartInvoiceID], " + _
         "TM1.[PartID], " + _
         "TM1.[JobID]"
    End Sub

    ''' <summary>
    ''' Builds per-call state in a fixed order. First comes a placeholder DataSet, which callers
    ''' replace with their own, then Initialize, which settles daCurrentTransaction, then a new SQL
    ''' Server DataStore on the configured connection string. Callers pass daCurrentTransaction to
    ''' GetReadWriteConnection right after this, so this must run first.
    ''' </summary>
    Private Sub InitializeMembers()
        aJobPartsSet = New aJobPartsDataSet()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore( _
                New Deklarit.Data.SqlServer2005Handler(), _
                "System.Data.SqlClient", _
                Configuration.ConnectionString, _
                DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Assigning a transaction here clears m_TransactionFromSlot, so Initialize keeps this value on
    ''' later calls instead of reloading it from the thread's named data slot. Assigning Nothing
    ''' makes Initialize fall back to the slot on the next call.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Reads always return Passthrough, and an assigned value is not kept. Columns are copied by
    ''' fixed ordinals, so no mapping is consulted.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Reads always return Ignore, and an assigned value is not kept.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is built on every read, so anything added to it is not seen by a
    ''' later read, and the load code never consults it.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables the DataSet already holds, in its own order. It sends no query and
    ''' ignores schemaType. For a DataSet with no tables, the upper bound is -1 and the array is
    ''' empty.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function


    ' ------------------------------------------------
    '  aJobPartsDataAdapter Class Methods
    ' ------------------------------------------------

    Public Overridable Overloads Function Fill( _
                        ByVal dataSet As aJobPartsDataSet, _
                        ByVal dataRecord As IDataRecord) As Integer
        ' Takes the key from the record and hands it to the key overload. A record with no
        ' JobPartID column fails before any database work. So does one holding DBNull there,
        ' because CLng cannot convert DBNull.
        Return Fill(dataSet, CLng(dataRecord("JobPartID")))
    End Function

    ''' <summary>
    ''' Works like the IDataRecord overload but reads the key from the DataRow's current value. The
    ''' same DBNull rule applies.
    ''' </summary>
    Public Overridable Overloads Function Fill( _
                        ByVal dataSet As aJobPartsDataSet, _
                        ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("JobPartID")))
    End Function

    ''' <summary>
    ''' Loads the single row with this key into dataSet and turns a miss into
    ''' aJobPartsNotFoundException. The message comes from the "inex" resource, formatted with the
    ''' table's display name from the Tables resources. When the row is found, the result is 0, not
    ''' a row count.
    ''' </summary>
    Public Overridable Overloads Function Fill( _
                        ByVal dataSet As aJobPartsDataSet, _
                        ByVal jobPartID As Long) As Integer Implements IaJobPartsDataAdapter.Fill
        If Not FillByJobPartID(dataSet, jobPartID) Then
            Throw New aJobPartsNotFoundException( _
                String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), New String() {resourceManagerTables.GetString("aJobParts")}))
        End If
        Return 0
    End Function

    Public Overridable Overloads Function Fill( _
                        ByVal dataSet As aJobPartsDataSet) As Integer Implements IaJobPartsDataAdapter.Fill
        ' Once GetFillParameters has been called and its Value set, this overload loads the single
        ' record whose key is in the first parameter's Value. That Value must hold text that
        ' parses as a Long. Otherwise the whole table is loaded.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            ' On this path startRow is 0 and maxRows is -1, which means no TOP and no paging, so
            ' every record is read in JobPartID order. Both branches return 0 whatever was loaded.
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' The caller's DataSet replaces the placeholder built by InitializeMembers,
                ' because every load helper writes into aJobPartsSet.
                aJobPartsSet = dataSet

                LoadChildAjobparts(0, -1)

                ' AcceptChanges marks the loaded rows Unchanged. Otherwise they would stay Added,
                ' and a later Update would insert them again.
                dataSet.AcceptChanges()
            Finally
                ' Cleanup disposes this call's DataStore even when the load throws.
                Cleanup()
            End Try
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Unlike the key Fill, this method reports a miss by returning False instead of throwing. The
    ''' row created here only carries the key: ScanByJobPartID reads JobPartID from it, then fills
    ''' it with the first record and adds it to the table. When nothing matches, the row is never
    ''' added.
    ''' </summary>
    Public Overridable Function FillByJobPartID( _
                        ByVal dataSet As aJobPartsDataSet, _
                        ByVal jobPartID As Long) As Boolean Implements IaJobPartsDataAdapter.FillByJobPartID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobPartsSet = dataSet
        rowaJobParts = aJobPartsSet.aJobParts.NewaJobPartsRow()
        rowaJobParts.JobPartID = jobPartID

        Try
            ' Passing 0 and -1 loads every match without paging, and at most one record can match
            ' a key.
            LoadByJobPartID(0, -1)
            ' AcceptChanges keeps the freshly loaded row from counting as Added in a later Update.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' LoadDataAjobparts leaves RcdFound55 at 1 when it loaded at least one row. So 0 here
        ' means no record has this key.
        If (RcdFound55 = 0) Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Loads every row whose PartID matches, in JobPartID order, and appends them to whatever the
    ''' table already holds. An unknown PartID loads nothing and raises no error. The result is 0
    ''' regardless of the count.
    ''' </summary>
    Public Overridable Overloads Function FillByPartID( _
                        ByVal dataSet As aJobPartsDataSet, _
                        ByVal partID As Long) As Integer Implements IaJobPartsDataAdapter.FillByPartID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobPartsSet = dataSet
        ' This row carries the PartID into ScanByPartID. It is then overwritten by the first match
        ' and becomes the first row added.
        rowaJobParts = aJobPartsSet.aJobParts.NewaJobPartsRow()
        rowaJobParts.PartID = partID

        Try
            LoadByPartID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' In this paged variant, startRow is the zero-based number of matching rows to skip and
    ''' maxRows is the page size, and both are applied in the SQL. For example, startRow 20 and
    ''' maxRows 10 fetch the 21st to 30th matches by JobPartID. A negative maxRows loads every match
    ''' and ignores startRow.
    ''' </summary>
    Public Overridable Overloads Function FillPageByPartID( _
                            ByVal dataSet As aJobPartsDataSet, _
                            ByVal partID As Long, _
                            ByVal startRow As Integer, _
                            ByVal maxRows As Integer) As Integer Implements IaJobPartsDataAdapter.FillPageByPartID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobPartsSet = dataSet
        rowaJobParts = aJobPartsSet.aJobParts.NewaJobPartsRow()
        rowaJobParts.PartID = partID
        Try
            LoadByPartID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the matching rows on the server without loading them, for example to work out how
    ''' many pages FillPageByPartID can serve. Cleanup runs even when the count fails.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByPartID(ByVal partID As Long) As Integer Implements IaJobPartsDataAdapter.GetRecordCountByPartID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByPartID(partID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' The count is read as Int32, and a DBNull result counts as 0. The NOLOCK hint reads
    ''' uncommitted data, so rows inserted or deleted by other open transactions can be included in
    ''' or missing from the count.
    ''' </summary>
    Private Function GetInternalRecordCountByPartID( _
                       ByVal partID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaJobPartsSelect1 = connDefault.GetCommand( _
                            "SELECT COUNT(*)" + _
                            " FROM [aJobParts] WITH (NOLOCK)" + _
                            " WHERE [PartID] = @PartID ", _
                            False)

        With cmaJobPartsSelect1
            ' The parameter is added only when the command has none. A command that already
            ' carries @PartID is reused with just its value replaced, instead of getting a second
            ' parameter.
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
            End If
            .SetParameter(0, partID)
            aJobPartsSelect1 = cmaJobPartsSelect1.FetchData()
        End With
        If aJobPartsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aJobPartsSelect1.GetInt32(0)
        End If
        aJobPartsSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Same behaviour as FillByPartID, filtering on JobID: every matching row is appended in
    ''' JobPartID order, and an unknown JobID loads nothing.
    ''' </summary>
    Public Overridable Overloads Function FillByJobID( _
                        ByVal dataSet As aJobPartsDataSet, _
                        ByVal jobID As Long) As Integer Implements IaJobPartsDataAdapter.FillByJobID

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobPartsSet = dataSet
        ' This row carries the JobID into ScanByJobID and becomes the first row added when
        ' anything matches.
        rowaJobParts = aJobPartsSet.aJobParts.NewaJobPartsRow()
        rowaJobParts.JobID = jobID

        Try
            LoadByJobID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Uses the same paging rules as FillPageByPartID, filtered on JobID. For example, startRow 0
    ''' and maxRows 25 give a TOP 25 query, and startRow 25 gives matches 26 to 50.
    ''' </summary>
    Public Overridable Overloads Function FillPageByJobID( _
                            ByVal dataSet As aJobPartsDataSet, _
                            ByVal jobID As Long, _
                            ByVal startRow As Integer, _
                            ByVal maxRows As Integer) As Integer Implements IaJobPartsDataAdapter.FillPageByJobID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobPartsSet = dataSet
        rowaJobParts = aJobPartsSet.aJobParts.NewaJobPartsRow()
        rowaJobParts.JobID = jobID
        Try
            LoadByJobID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Server-side count of the rows for one JobID, matching what FillByJobID would load. Cleanup
    ''' runs even on failure.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByJobID(ByVal jobID As Long) As Integer Implements IaJobPartsDataAdapter.GetRecordCountByJobID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByJobID(jobID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same shape as the PartID count, with the same DBNull-to-0 and NOLOCK behaviour.
    ''' </summary>
    Private Function GetInternalRecordCountByJobID( _
                       ByVal jobID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaJobPartsSelect2 = connDefault.GetCommand( _
                            "SELECT COUNT(*)" + _
                            " FROM [aJobParts] WITH (NOLOCK)" + _
                            " WHERE [JobID] = @JobID ", _
                            False)

        With cmaJobPartsSelect2
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            End If
            .SetParameter(0, jobID)
            aJobPartsSelect2 = cmaJobPartsSelect2.FetchData()
        End With
        If aJobPartsSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aJobPartsSelect2.GetInt32(0)
        End If
        aJobPartsSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Entry point for IDataAdapter. A typed aJobPartsDataSet is filled directly and its Fill
    ''' result returned. Any other DataSet gets a fresh typed set, filled through the parameterless
    ''' overload and merged in with DataSet.Merge, which adds the aJobParts table when the target
    ''' lacks it. In both cases a JobPartID Value set through GetFillParameters narrows the load to
    ''' one row.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaJobPartsDataAdapter.Fill
        Me.aJobPartsSet = TryCast(dataSet, aJobPartsDataSet)
        If (Not (Me.aJobPartsSet) Is Nothing) Then
            Return Me.Fill(Me.aJobPartsSet)
        Else
            Me.aJobPartsSet = New aJobPartsDataSet
            Me.Fill(Me.aJobPartsSet)
            dataSet.Merge(Me.aJobPartsSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Pages over the whole table in JobPartID order. For example, startRow 0 with maxRows 50 loads
    ''' rows 1 to 50, and startRow 50 with maxRows 50 loads rows 51 to 100. A negative maxRows loads
    ''' every row.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aJobPartsDataSet, _
                                         ByVal startRow As Integer, _
                                         ByVal maxRows As Integer) As Integer Implements IaJobPartsDataAdapter.FillPage

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobPartsSet = dataSet
        Try
            LoadChildAjobparts(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts every row in the table, with the same DBNull and NOLOCK handling as the filtered
    ''' counts. It pairs with FillPage for paging.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaJobPartsDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' The command has no parameters because the query has no filter.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaJobPartsSelect3 = connDefault.GetCommand( _
                            "SELECT COUNT(*)" + _
                            " FROM [aJobParts] WITH (NOLOCK) ", _
                            False)

        aJobPartsSelect3 = cmaJobPartsSelect3.FetchData()
        If aJobPartsSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aJobPartsSelect3.GetInt32(0)
        End If
        aJobPartsSelect3.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' The array is created once and cached, so the one returned here is the same one the
    ''' parameterless Fill inspects. A caller sets Value on its single JobPartID parameter to
    ''' restrict the next Fill to that key. The parameter comes from the SqlClient provider factory,
    ''' the same provider name the DataStore is built with.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters

        If (fillDataParameters Is Nothing) Then
            Dim f As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As DbParameter = f.CreateParameter()

            param1.ParameterName = "JobPartID"
            param1.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {param1}

        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Update method updates the underlying database with the data in the dataSet.
    '''
    ''' This method updates all DataTables in the dataSet and each corresponding
    ''' table in the database. Each row in the dataTable is examined to determine
    ''' whether the a database record should be Updated, Inserted or Deleted and
    ''' that specific statement is called for the row.
    ''' </summary>
    ''' <param name="dataSet">
    ''' the DataSet to update the database with.
    ''' </param>
    Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaJobPartsDataAdapter.Update
        ' The DataStore is built before the Nothing check, which is why the Else branch calls
        ' Cleanup itself before throwing.
        InitializeMembers()
        Me.aJobPartsSet = dataSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not aJobPartsSet Is Nothing Then
            Try
                ' Every row write in this call shares one transaction, so a failure on any row
                ' also undoes the rows written before it.
                connDefault.BeginTransaction()
                ' The loop variable is the field rowaJobParts. ReadRowAjobparts and the insert,
                ' update and delete routines therefore all act on the current row through that
                ' field, without it being passed to them.
                For Each rowaJobParts In aJobPartsSet.aJobParts

                    ' Rows whose state Helpers.IsRowChanged does not report as changed are skipped
                    ' with no database access.
                    If Helpers.IsRowChanged(rowaJobParts) Then

                        ' This must run before the branch. It fills the original-value fields that
                        ' the concurrency check compares, and sets _Gxremove for deleted rows.
                        ReadRowAjobparts()

                        ' Added rows are inserted and rows flagged by _Gxremove are deleted. Every
                        ' other changed row, such as a Modified one, goes to UpdateAjobparts.
                        If rowaJobParts.RowState = DataRowState.Added Then
                            InsertAjobparts()
                        ElseIf Me._Gxremove Then
                            Delete()
                        Else
                            UpdateAjobparts()
                        End If
                    End If
                Next
                ' Changes are accepted after the commit. If the commit itself throws, the rows
                ' stay pending while the rollback undoes the database writes.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As Exception
                ' The rollback undoes every statement issued since BeginTransaction. Because
                ' AcceptChanges was not reached, the rows keep their pending states, so the same
                ' DataSet can be sent again.
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' A Nothing DataSet is rejected with the "nulldset" resource message.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        ' Returns 0 regardless of how many rows were written.
        Return 0
    End Function

    Private Sub LoadRowAjobparts()
        AddRowAjobparts()
    End Sub

    ''' <summary>
    ''' Captures the row's original values into the m__ fields, which
    ''' CheckOptimisticConcurrencyAjobparts compares with the stored record. Gx_mode is derived from
    ''' the row state through Mode.FromRowState.
    ''' </summary>
    Private Sub ReadRowAjobparts()
        Gx_mode = Mode.FromRowState(rowaJobParts.RowState)

        ' An Added row has no Original version, and DataRow throws when one is requested, so its
        ' current values are captured instead.
        If rowaJobParts.RowState <> DataRowState.Added Then
            Me.m__JobPartHeatNumberOriginal = rowaJobParts("JobPartHeatNumber", DataRowVersion.Original)
            Me.m__JobPartHeatCertificateOriginal = rowaJobParts("JobPartHeatCertificate", DataRowVersion.Original)
            Me.m__JobPartCertificateIndexOriginal = rowaJobParts("JobPartCertificateIndex", DataRowVersion.Original)
            Me.m__JobPartBatchNumberOriginal = rowaJobParts("JobPartBatchNumber", DataRowVersion.Original)
            Me.m__JobPartIsReceivedOriginal = rowaJobParts("JobPartIsReceived", DataRowVersion.Original)
            Me.m__JobPartIsCancelledOriginal = rowaJobParts("JobPartIsCancelled", DataRowVersion.Original)
            Me.m__JobPartDispatchNumberOriginal = rowaJobParts("JobPartDispatchNumber", DataRowVersion.Original)
            Me.m__JobPartIsStoreOriginal = rowaJobParts("JobPartIsStore", DataRowVersion.Original)
            Me.m__JobPartWeld1Original = rowaJobParts("JobPartWeld1", DataRowVersion.Original)
            Me.m__JobPartWeld2Original = rowaJobParts("JobPartWeld2", DataRowVersion.Original)
            Me.m__JobPartWeld3Original = rowaJobParts("JobPartWeld3", DataRowVersion.Original)
            Me.m__JobPartWeld4Original = rowaJobParts("JobPartWeld4", DataRowVersion.Original)
            Me.m__JobPartWeld5Original = rowaJobParts("JobPartWeld5", DataRowVersion.Original)
            Me.m__JobPartIsOrderedOriginal = rowaJobParts("JobPartIsOrdered", DataRowVersion.Original)
            Me.m__JobPartIsInvoicedOriginal = rowaJobParts("JobPartIsInvoiced", DataRowVersion.Original)
            Me.m__JobPartLengthOriginal = rowaJobParts("JobPartLength", DataRowVersion.Original)
            Me.m__JobPartIsClientSuppliedOriginal = rowaJobParts("JobPartIsClientSupplied", DataRowVersion.Original)
            Me.m__JobPartSpoolIDOriginal = rowaJobParts("JobPartSpoolID", DataRowVersion.Original)
            Me.m__JobPartOrderIDOriginal = rowaJobParts("JobPartOrderID", DataRowVersion.Original)
            Me.m__JobPartInvoiceIDOriginal = rowaJobParts("JobPartInvoiceID", DataRowVersion.Original)
            Me.m__PartIDOriginal = rowaJobParts("PartID", DataRowVersion.Original)
            Me.m__JobIDOriginal = rowaJobParts("JobID", DataRowVersion.Original)
        Else
            Me.m__JobPartHeatNumberOriginal = rowaJobParts("JobPartHeatNumber")
            Me.m__JobPartHeatCertificateOriginal = rowaJobParts("JobPartHeatCertificate")
            Me.m__JobPartCertificateIndexOriginal = rowaJobParts("JobPartCertificateIndex")
            Me.m__JobPartBatchNumberOriginal = rowaJobParts("JobPartBatchNumber")
            Me.m__JobPartIsReceivedOriginal = rowaJobParts("JobPartIsReceived")
            Me.m__JobPartIsCancelledOriginal = rowaJobParts("JobPartIsCancelled")
            Me.m__JobPartDispatchNumberOriginal = rowaJobParts("JobPartDispatchNumber")
            Me.m__JobPartIsStoreOriginal = rowaJobParts("JobPartIsStore")
            Me.m__JobPartWeld1Original = rowaJobParts("JobPartWeld1")
            Me.m__JobPartWeld2Original = rowaJobParts("JobPartWeld2")
            Me.m__JobPartWeld3Original = rowaJobParts("JobPartWeld3")
            Me.m__JobPartWeld4Original = rowaJobParts("JobPartWeld4")
            Me.m__JobPartWeld5Original = rowaJobParts("JobPartWeld5")
            Me.m__JobPartIsOrderedOriginal = rowaJobParts("JobPartIsOrdered")
            Me.m__JobPartIsInvoicedOriginal = rowaJobParts("JobPartIsInvoiced")
            Me.m__JobPartLengthOriginal = rowaJobParts("JobPartLength")
            Me.m__JobPartIsClientSuppliedOriginal = rowaJobParts("JobPartIsClientSupplied")
            Me.m__JobPartSpoolIDOriginal = rowaJobParts("JobPartSpoolID")
            Me.m__JobPartOrderIDOriginal = rowaJobParts("JobPartOrderID")
            Me.m__JobPartInvoiceIDOriginal = rowaJobParts("JobPartInvoiceID")
            Me.m__PartIDOriginal = rowaJobParts("PartID")
            Me.m__JobIDOriginal = rowaJobParts("JobID")
        End If
        ' A deleted DataRow throws when its current values are read. The field is therefore
        ' replaced by a clone built from the original values, and the DELETE statement and the
        ' event arguments read JobPartID from that clone.
        Me._Gxremove = (rowaJobParts.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowaJobParts = CType(DataSetUtil.CloneOriginalDataRow(rowaJobParts), aJobPartsDataSet.aJobPartsRow)
        End If
    End Sub

    ''' <summary>
    ''' Called only after an insert or update reported a foreign key error. It checks each parent in
    ''' turn. A missing aParts row raises aPartsForeignKeyNotFoundException, and a missing aJobs row
    ''' raises aJobsForeignKeyNotFoundException. When both parents exist, the general
    ''' ForeignKeyNotFoundException with the "refinterror" message is thrown, so the method never
    ''' returns normally.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAjobparts()
        Dim dr As IDataReader
        Dim cm As ReadWriteCommand
        cm = connDefault.GetCommand( _
                "SELECT [PartID]" + _
                " FROM [aParts] WITH (NOLOCK)" + _
                " WHERE [PartID] = @PartID ", _
                False)
        With cm
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
            End If
            ' Reads the PartID from the row being written, which the statement just sent to the
            ' database.
            .SetParameter(0, rowaJobParts("PartID"))
        End With
        dr = cm.FetchData()
        ' HasMoreRows is False when the SELECT found no aParts row with this PartID. The reader is
        ' closed before throwing.
        If (Not cm.HasMoreRows()) Then
            dr.Close()
            Throw New aPartsForeignKeyNotFoundException( _
                String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), New String() {resourceManagerTables.GetString("aParts")}))
        End If
        dr.Close()
        cm = connDefault.GetCommand( _
                "SELECT [JobID]" + _
                " FROM [aJobs] WITH (NOLOCK)" + _
                " WHERE [JobID] = @JobID ", _
                False)
        With cm
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            End If
            ' The same lookup for the JobID parent. It runs only once the PartID parent is known
            ' to exist.
            .SetParameter(0, rowaJobParts("JobID"))
        End With
        dr = cm.FetchData()
        If (Not cm.HasMoreRows()) Then
            dr.Close()
            Throw New aJobsForeignKeyNotFoundException( _
                String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), New String() {resourceManagerTables.GetString("aJobs")}))
        End If
        dr.Close()
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    Private Sub GetByPrimaryKey()
        Dim dr As IDataReader
        Dim cm As ReadWriteCommand
        cm = connDefault.GetCommand( _
                        "SELECT [JobPartID], [JobPartHeatNumber], [JobPartHeatCertificate], [JobPartCertificateIndex], [JobPartBatchNumber], [JobPartIsReceived], [JobPartIsCancelled], [JobPartDispatchNumber], [JobPartIsStore], [JobPartWeld1], [JobPartWeld2], [JobPartWeld3], [JobPartWeld4], [JobPartWeld5], [JobPartIsOrdered], [JobPartIsInvoiced], [JobPartLength], [JobPartIsClientSupplied], [JobPartSpoolID], [JobPartOrderID], [JobPartInvoiceID], [PartID], [JobID]" + _
                        " FROM [aJobParts] WITH (NOLOCK)" + _
                        " WHERE [JobPartID] = @JobPartID ", _
                        False)
        With cm
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartID", DbType.Int64))
            End If
            .SetParameter(0, rowaJobParts("JobPartID"))
            dr = .FetchData()
        End With
        If cm.HasMoreRows Then
            RcdFound55 = 1
            rowaJobParts("JobPartID") = dsDefault.Db.GetInt64(dr, 0)
            rowaJobParts("JobPartHeatNumber") = dsDefault.Db.GetString(dr, 1)
            rowaJobParts("JobPartHeatCertificate") = dsDefault.Db.GetString(dr, 2)
            rowaJobParts("JobPartCertificateIndex") = dsDefault.Db.GetString(dr, 3)
            rowaJobParts("JobPartBatchNumber") = dsDefault.Db.GetString(dr, 4)
            rowaJobParts("JobPartIsReceived") = dsDefault.Db.GetBoolean(dr, 5)
            rowaJobParts("JobPartIsCancelled") = dsDefault.Db.GetBoolean(dr, 6)
            rowaJobParts("JobPartDispatchNumber") = dsDefault.Db.GetString(dr, 7)
            rowaJobParts("JobPartIsStore") = dsDefault.Db.GetBoolean(dr, 8)
            rowaJobParts("JobPartWeld1") = dsDefault.Db.GetInt64(dr, 9)
            rowaJobParts("JobPartWeld2") = dsDefault.Db.GetInt64(dr, 10)
            rowaJobParts("JobPartWeld3") = dsDefault.Db.GetInt64(dr, 11)
            rowaJobParts("JobPartWeld4") = dsDefault.Db.GetInt64(dr, 12)
            rowaJobParts("JobPartWeld5") = dsDefault.Db.GetInt64(dr, 13)
            rowaJobParts("JobPartIsOrdered") = dsDefault.Db.GetBoolean(dr, 14)
            rowaJobParts("JobPartIsInvoiced") = dsDefault.Db.GetBoolean(dr, 15)
            rowaJobParts("JobPartLength") = dsDefault.Db.GetDecimal(dr, 16)
            rowaJobParts("JobPartIsClientSupplied") = dsDefault.Db.GetBoolean(dr, 17)
            rowaJobParts("JobPartSpoolID") = dsDefault.Db.GetInt64(dr, 18)
            rowaJobParts("JobPartOrderID") = dsDefault.Db.GetInt64(dr, 19)
            rowaJobParts("JobPartInvoiceID") = dsDefault.Db.GetInt64(dr, 20)
            rowaJobParts("PartID") = dsDefault.Db.GetInt64(dr, 21)
            rowaJobParts("JobID") = dsDefault.Db.GetInt64(dr, 22)
            sMode55 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode55
        Else
            RcdFound55 = 0
        End If
        dr.Close()
    End Sub

    ''' <summary>
    ''' Compares the stored record with the values captured by ReadRowAjobparts, and refuses the
    ''' write if anything changed since the row was loaded. It runs for updates and deletes; when
    ''' Gx_mode is Insert, nothing is checked. The UPDLOCK hint holds an update lock on the record
    ''' until Update's transaction ends, so the record cannot change between this check and the
    ''' write.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAjobparts()
        Dim dr As IDataReader
        Dim cm As ReadWriteCommand
        If Gx_mode <> StatementType.Insert Then
            cm = connDefault.GetCommand( _
                "SELECT [JobPartID], [JobPartHeatNumber], [JobPartHeatCertificate], [JobPartCertificateIndex], [JobPartBatchNumber], [JobPartIsReceived], [JobPartIsCancelled], [JobPartDispatchNumber], [JobPartIsStore], [JobPartWeld1], [JobPartWeld2], [JobPartWeld3], [JobPartWeld4], [JobPartWeld5], [JobPartIsOrdered], [JobPartIsInvoiced], [JobPartLength], [JobPartIsClientSupplied], [JobPartSpoolID], [JobPartOrderID], [JobPartInvoiceID], [PartID], [JobID]" + _
                " FROM [aJobParts] WITH (UPDLOCK)" + _
                " WHERE [JobPartID] = @JobPartID ", _
                False)
            With cm
                If .IDbCommand.Parameters.Count = 0 Then
                    .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartID", DbType.Int64))
                End If
                .SetParameter(0, rowaJobParts("JobPartID"))
            End With
            dr = cm.FetchData()
            ' Locked means the record lock could not be obtained. That becomes
            ' aJobPartsDataLockedException with the "lock" resource message, before any value is
            ' compared.
            If cm.Locked Then
                dr.Close()
                Throw New aJobPartsDataLockedException( _
                    String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), New String() {resourceManagerTables.GetString("aJobParts")}))
            End If

            ' The comparison is split across several If blocks that carry _Condition forward. Once
            ' it is True, OrElse short-circuits every later block without reading more columns. A
            ' missing record also sets it, and OrElse stops before any column is read from the
            ' empty reader.
            Me._Condition = False
            ' Text columns compare through StringUtil.ObjectStringEquals, and the rest use
            ' Object.Equals on the boxed original, so the boxed types must match. A boxed Integer
            ' 5 does not equal the Long 5 returned by GetInt64, and that would be reported as a
            ' change.
            If Not cm.HasMoreRows() OrElse _
               Not StringUtil.ObjectStringEquals(Me.m__JobPartHeatNumberOriginal, dsDefault.Db.GetString(dr, 1)) OrElse _
               Not StringUtil.ObjectStringEquals(Me.m__JobPartHeatCertificateOriginal, dsDefault.Db.GetString(dr, 2)) OrElse _
               Not StringUtil.ObjectStringEquals(Me.m__JobPartCertificateIndexOriginal, dsDefault.Db.GetString(dr, 3)) OrElse _
               Not StringUtil.ObjectStringEquals(Me.m__JobPartBatchNumberOriginal, dsDefault.Db.GetString(dr, 4)) OrElse _
               Not Me.m__JobPartIsReceivedOriginal.Equals(dsDefault.Db.GetBoolean(dr, 5)) Then
                Me._Condition = True
            End If
            If Me._Condition OrElse _
               Not Me.m__JobPartIsCancelledOriginal.Equals(dsDefault.Db.GetBoolean(dr, 6)) OrElse _
               Not StringUtil.ObjectStringEquals(Me.m__JobPartDispatchNumberOriginal, dsDefault.Db.GetString(dr, 7)) OrElse _
               Not Me.m__JobPartIsStoreOriginal.Equals(dsDefault.Db.GetBoolean(dr, 8)) OrElse _
               Not Me.m__JobPartWeld1Original.Equals(dsDefault.Db.GetInt64(dr, 9)) OrElse _
               Not Me.m__JobPartWeld2Original.Equals(dsDefault.Db.GetInt64(dr, 10)) Then
                Me._Condition = True
            End If
            If Me._Condition OrElse _
               Not Me.m__JobPartWeld3Original.Equals(dsDefault.Db.GetInt64(dr, 11)) OrElse _
               Not Me.m__JobPartWeld4Original.Equals(dsDefault.Db.GetInt64(dr, 12)) OrElse _
               Not Me.m__JobPartWeld5Original.Equals(dsDefault.Db.GetInt64(dr, 13)) OrElse _
               Not Me.m__JobPartIsOrderedOriginal.Equals(dsDefault.Db.GetBoolean(dr, 14)) OrElse _
               Not Me.m__JobPartIsInvoicedOriginal.Equals(dsDefault.Db.GetBoolean(dr, 15)) Then
                Me._Condition = True
            End If
            If Me._Condition OrElse _
               Not Me.m__JobPartLengthOriginal.Equals(dsDefault.Db.GetDecimal(dr, 16)) OrElse _
               Not Me.m__JobPartIsClientSuppliedOriginal.Equals(dsDefault.Db.GetBoolean(dr, 17)) OrElse _
               Not Me.m__JobPartSpoolIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 18)) OrElse _
               Not Me.m__JobPartOrderIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 19)) OrElse _
               Not Me.m__JobPartInvoiceIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 20)) Then
                Me._Condition = True
            End If
            ' This last block also throws when an earlier block set _Condition. So a record
            ' another user deleted is reported as changed, not as missing.
            If Me._Condition OrElse _
               Not Me.m__PartIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 21)) OrElse _
               Not Me.m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(dr, 22)) Then
                dr.Close()
                Throw New aJobPartsDataChangedException( _
                    String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), New String() {resourceManagerTables.GetString("aJobParts")}))
            End If

            dr.Close()
        End If
    End Sub

    ''' <summary>
    ''' Write path for Added rows: the concurrency check, which is skipped for Insert, then the
    ''' Updating event, then the INSERT, the error checks and the Updated event. JobPartID is left
    ''' out of the column list, and the trailing SELECT SCOPE_IDENTITY() returns the identity the
    ''' database assigned, in the same round trip.
    ''' </summary>
    Private Sub InsertAjobparts()
        Dim dr As IDataReader
        Dim cm As ReadWriteCommand

        CheckOptimisticConcurrencyAjobparts()
        AfterConfirmAjobparts()
        cm = connDefault.GetCommand( _
                        "INSERT INTO [aJobParts]" + _
                        " ([JobPartHeatNumber], [JobPartHeatCertificate], [JobPartCertificateIndex], [JobPartBatchNumber], [JobPartIsReceived], [JobPartIsCancelled], [JobPartDispatchNumber], [JobPartIsStore], [JobPartWeld1], [JobPartWeld2], [JobPartWeld3], [JobPartWeld4], [JobPartWeld5], [JobPartIsOrdered], [JobPartIsInvoiced], [JobPartLength], [JobPartIsClientSupplied], [JobPartSpoolID], [JobPartOrderID], [JobPartInvoiceID], [PartID], [JobID])" + _
                        " VALUES (@JobPartHeatNumber, @JobPartHeatCertificate, @JobPartCertificateIndex, @JobPartBatchNumber, @JobPartIsReceived, @JobPartIsCancelled, @JobPartDispatchNumber, @JobPartIsStore, @JobPartWeld1, @JobPartWeld2, @JobPartWeld3, @JobPartWeld4, @JobPartWeld5, @JobPartIsOrdered, @JobPartIsInvoiced, @JobPartLength, @JobPartIsClientSupplied, @JobPartSpoolID, @JobPartOrderID, @JobPartInvoiceID, @PartID, @JobID); SELECT SCOPE_IDENTITY()", _
                        False)
        With cm
            If .IDbCommand.Parameters.Count = 0 Then
                ' The parameter order must match the SetParameter indexes 0 to 21 below. Text goes
                ' as AnsiString of size 250, and JobPartLength goes as DbType.Currency, which
                ' SqlClient sends as money.
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartHeatNumber", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartHeatCertificate", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartCertificateIndex", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartBatchNumber", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsReceived", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsCancelled", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartDispatchNumber", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsStore", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld1", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld2", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld3", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld4", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld5", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsOrdered", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsInvoiced", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartLength", DbType.Currency))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsClientSupplied", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartSpoolID", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartOrderID", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartInvoiceID", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            End If
            ' The error-mask bits are set on every call, before the values are bound. After
            ' FetchData, the code reads cm.ForeignKeyError and cm.DupKey to decide what to throw.
            .ErrorMask = .ErrorMask Or ErrorMask.LockErrors
            .ErrorMask = .ErrorMask Or ErrorMask.DupKeyErrors
            .SetParameter(0, rowaJobParts("JobPartHeatNumber"))
            .SetParameter(1, rowaJobParts("JobPartHeatCertificate"))
            .SetParameter(2, rowaJobParts("JobPartCertificateIndex"))
            .SetParameter(3, rowaJobParts("JobPartBatchNumber"))
            .SetParameter(4, rowaJobParts("JobPartIsReceived"))
            .SetParameter(5, rowaJobParts("JobPartIsCancelled"))
            .SetParameter(6, rowaJobParts("JobPartDispatchNumber"))
            .SetParameter(7, rowaJobParts("JobPartIsStore"))
            .SetParameter(8, rowaJobParts("JobPartWeld1"))
            .SetParameter(9, rowaJobParts("JobPartWeld2"))
            .SetParameter(10, rowaJobParts("JobPartWeld3"))
            .SetParameter(11, rowaJobParts("JobPartWeld4"))
            .SetParameter(12, rowaJobParts("JobPartWeld5"))
            .SetParameter(13, rowaJobParts("JobPartIsOrdered"))
            .SetParameter(14, rowaJobParts("JobPartIsInvoiced"))
            .SetParameter(15, rowaJobParts("JobPartLength"))
            .SetParameter(16, rowaJobParts("JobPartIsClientSupplied"))
            .SetParameter(17, rowaJobParts("JobPartSpoolID"))
            .SetParameter(18, rowaJobParts("JobPartOrderID"))
            .SetParameter(19, rowaJobParts("JobPartInvoiceID"))
            .SetParameter(20, rowaJobParts("PartID"))
            .SetParameter(21, rowaJobParts("JobID"))
            dr = .FetchData()
        End With
        If Not (cm.ForeignKeyError OrElse cm.DupKey) Then
            ' SCOPE_IDENTITY comes back as a numeric read through GetDecimal, then converted to
            ' Int64 and written into the row. If the database assigns 501, the caller's row shows
            ' JobPartID 501 once Update returns.
            rowaJobParts.JobPartID = Convert.ToInt64(dr.GetDecimal(0))
            dr.Close()
        End If
        ' A foreign key failure always ends in an exception from CheckIntegrityErrorsAjobparts,
        ' which names the missing parent when it can.
        If cm.ForeignKeyError Then CheckIntegrityErrorsAjobparts()
        ' A duplicate key becomes a ConstraintException that names the table. The reader is closed
        ' first when one was returned.
        If cm.DupKey Then
            If Not dr Is Nothing Then dr.Close()
            Throw New System.Data.ConstraintException( _
                String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aJobParts")))
        End If
        ' The aJobPartsUpdated event fires only after the write, and after any foreign key or
        ' duplicate key failure has already thrown.
        OnaJobPartsUpdated(New aJobPartsEventArgs(rowaJobParts, StatementType.Insert))

        EndLevelAjobparts()
    End Sub

    ''' <summary>
    ''' Follows the same sequence as the insert, without identity retrieval. The WHERE clause binds
    ''' JobPartID as the last parameter, index 22, so the statement never changes the key. The
    ''' affected-row count is not read, and a vanished record is caught earlier by the concurrency
    ''' check.
    ''' </summary>
    Private Sub UpdateAjobparts()
        Dim cm As ReadWriteCommand
        CheckOptimisticConcurrencyAjobparts()
        AfterConfirmAjobparts()
        cm = connDefault.GetCommand( _
                    "UPDATE [aJobParts]" + _
                    " SET [JobPartHeatNumber]=@JobPartHeatNumber, [JobPartHeatCertificate]=@JobPartHeatCertificate, [JobPartCertificateIndex]=@JobPartCertificateIndex, [JobPartBatchNumber]=@JobPartBatchNumber, [JobPartIsReceived]=@JobPartIsReceived, [JobPartIsCancelled]=@JobPartIsCancelled, [JobPartDispatchNumber]=@JobPartDispatchNumber, [JobPartIsStore]=@JobPartIsStore, [JobPartWeld1]=@JobPartWeld1, [JobPartWeld2]=@JobPartWeld2, [JobPartWeld3]=@JobPartWeld3, [JobPartWeld4]=@JobPartWeld4, [JobPartWeld5]=@JobPartWeld5, [JobPartIsOrdered]=@JobPartIsOrdered, [JobPartIsInvoiced]=@JobPartIsInvoiced, [JobPartLength]=@JobPartLength, [JobPartIsClientSupplied]=@JobPartIsClientSupplied, [JobPartSpoolID]=@JobPartSpoolID, [JobPartOrderID]=@JobPartOrderID, [JobPartInvoiceID]=@JobPartInvoiceID, [PartID]=@PartID, [JobID]=@JobID" + _
                    "  WHERE [JobPartID] = @JobPartID", _
                    False)
        With cm

            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartHeatNumber", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartHeatCertificate", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartCertificateIndex", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartBatchNumber", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsReceived", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsCancelled", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartDispatchNumber", DbType.AnsiString, 250))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsStore", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld1", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld2", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld3", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld4", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartWeld5", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsOrdered", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsInvoiced", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartLength", DbType.Currency))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartIsClientSupplied", DbType.Boolean))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartSpoolID", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartOrderID", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartInvoiceID", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartID", DbType.Int64))
            End If

            ' Only the lock mask is set, and afterwards only ForeignKeyError is checked. This
            ' statement has no duplicate-key handling.
            .ErrorMask = .ErrorMask Or ErrorMask.LockErrors
            .SetParameter(0, rowaJobParts("JobPartHeatNumber"))
            .SetParameter(1, rowaJobParts("JobPartHeatCertificate"))
            .SetParameter(2, rowaJobParts("JobPartCertificateIndex"))
            .SetParameter(3, rowaJobParts("JobPartBatchNumber"))
            .SetParameter(4, rowaJobParts("JobPartIsReceived"))
            .SetParameter(5, rowaJobParts("JobPartIsCancelled"))
            .SetParameter(6, rowaJobParts("JobPartDispatchNumber"))
            .SetParameter(7, rowaJobParts("JobPartIsStore"))
            .SetParameter(8, rowaJobParts("JobPartWeld1"))
            .SetParameter(9, rowaJobParts("JobPartWeld2"))
            .SetParameter(10, rowaJobParts("JobPartWeld3"))
            .SetParameter(11, rowaJobParts("JobPartWeld4"))
            .SetParameter(12, rowaJobParts("JobPartWeld5"))
            .SetParameter(13, rowaJobParts("JobPartIsOrdered"))
            .SetParameter(14, rowaJobParts("JobPartIsInvoiced"))
            .SetParameter(15, rowaJobParts("JobPartLength"))
            .SetParameter(16, rowaJobParts("JobPartIsClientSupplied"))
            .SetParameter(17, rowaJobParts("JobPartSpoolID"))
            .SetParameter(18, rowaJobParts("JobPartOrderID"))
            .SetParameter(19, rowaJobParts("JobPartInvoiceID"))
            .SetParameter(20, rowaJobParts("PartID"))
            .SetParameter(21, rowaJobParts("JobID"))
            .SetParameter(22, rowaJobParts("JobPartID"))
            .ExecuteStmt()
        End With
        If cm.ForeignKeyError Then CheckIntegrityErrorsAjobparts()
        OnaJobPartsUpdated(New aJobPartsEventArgs(rowaJobParts, StatementType.Update))

        EndLevelAjobparts()
    End Sub

    ''' <summary>
    ''' Gx_mode is forced to Delete first, so the concurrency check runs and the Updating event
    ''' reports Delete. The rowaJobParts field holds the clone of the original values made by
    ''' ReadRowAjobparts, so reading JobPartID here does not throw.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAjobparts()
        AfterConfirmAjobparts()
        With connDefault.GetCommand( _
                    "DELETE FROM [aJobParts] " + _
                    " WHERE [JobPartID] = @JobPartID", _
                    False)
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartID", DbType.Int64))
            End If
            .ErrorMask = .ErrorMask Or ErrorMask.LockErrors
            .SetParameter(0, rowaJobParts("JobPartID"))
            .ExecuteStmt()
        End With
        ' The Updated event fires after the DELETE runs but before Update commits.
        OnaJobPartsUpdated(New aJobPartsEventArgs(rowaJobParts, StatementType.Delete))
        rowaJobParts.Delete()
        sMode55 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAjobparts()
        Gx_mode = sMode55
    End Sub


    Private Sub EndLevelAjobparts()
        IsModified = 0
    End Sub


    Private Sub ScanByJobPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[JobPartID] = @JobPartID"
        If (Not maxRows < 0) Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + _
                     maxRows.ToString() + _
                    "  " + m_SelectString55 + _
                    "  FROM [aJobParts] TM1 WITH (NOLOCK)" + m_WhereString + _
                    " ORDER BY TM1.[JobPartID]"
            Else
                scmdbuf = " SELECT * FROM (" + _
                                " SELECT  " + m_SelectString55 + _
                                ", ROW_NUMBER() OVER " + _
                                " ( " + _
                                " ORDER BY TM1.[JobPartID] ) AS DK_PAGENUM  " + _
                                " FROM [aJobParts] TM1 WITH (NOLOCK) " + m_WhereString + _
                                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + _
                                " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString55 + " FROM [aJobParts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobPartID] "
        End If
        cmaJobPartsSelect6 = connDefault.GetCommand(scmdbuf, False)
        With cmaJobPartsSelect6
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartID", DbType.Int64))
            End If
            .SetParameter(0, rowaJobParts("JobPartID"))
            ' The key is read from the row the caller created. FetchData positions the reader on
            ' the first record, which ScanLoadAjobparts then copies in if one exists.
            aJobPartsSelect6 = cmaJobPartsSelect6.FetchData()
        End With
        ' The flag is cleared before ScanLoadAjobparts, so it stays 0 when the query returned
        ' nothing.
        RcdFound55 = 0
        ScanLoadAjobparts()
        LoadDataAjobparts(maxRows)
    End Sub

    ''' <summary>
    ''' Uses the same three query shapes as ScanByJobPartID, filtered on JobID taken from the
    ''' caller's row.
    ''' </summary>
    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[JobID] = @JobID"
        If (Not maxRows < 0) Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + _
                     maxRows.ToString() + _
                    "  " + m_SelectString55 + _
                    "  FROM [aJobParts] TM1 WITH (NOLOCK)" + m_WhereString + _
                    " ORDER BY TM1.[JobPartID]"
            Else
                scmdbuf = " SELECT * FROM (" + _
                                " SELECT  " + m_SelectString55 + _
                                ", ROW_NUMBER() OVER " + _
                                " ( " + _
                                " ORDER BY TM1.[JobPartID] ) AS DK_PAGENUM  " + _
                                " FROM [aJobParts] TM1 WITH (NOLOCK) " + m_WhereString + _
                                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + _
                                " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString55 + " FROM [aJobParts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobPartID] "
        End If
        cmaJobPartsSelect6 = connDefault.GetCommand(scmdbuf, False)
        With cmaJobPartsSelect6
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            End If
            .SetParameter(0, rowaJobParts("JobID"))
            aJobPartsSelect6 = cmaJobPartsSelect6.FetchData()
        End With
        RcdFound55 = 0
        ScanLoadAjobparts()
        LoadDataAjobparts(maxRows)
    End Sub

    ''' <summary>
    ''' Uses the same three query shapes as ScanByJobPartID, filtered on PartID taken from the
    ''' caller's row.
    ''' </summary>
    Private Sub ScanByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PartID] = @PartID"
        If (Not maxRows < 0) Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + _
                     maxRows.ToString() + _
                    "  " + m_SelectString55 + _
                    "  FROM [aJobParts] TM1 WITH (NOLOCK)" + m_WhereString + _
                    " ORDER BY TM1.[JobPartID]"
            Else
                scmdbuf = " SELECT * FROM (" + _
                                " SELECT  " + m_SelectString55 + _
                                ", ROW_NUMBER() OVER " + _
                                " ( " + _
                                " ORDER BY TM1.[JobPartID] ) AS DK_PAGENUM  " + _
                                " FROM [aJobParts] TM1 WITH (NOLOCK) " + m_WhereString + _
                                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + _
                                " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString55 + " FROM [aJobParts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobPartID] "
        End If
        cmaJobPartsSelect6 = connDefault.GetCommand(scmdbuf, False)
        With cmaJobPartsSelect6
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
            End If
            .SetParameter(0, rowaJobParts("PartID"))
            aJobPartsSelect6 = cmaJobPartsSelect6.FetchData()
        End With
        RcdFound55 = 0
        ScanLoadAjobparts()
        LoadDataAjobparts(maxRows)
    End Sub

    ''' <summary>
    ''' Whole-table variant. m_WhereString is empty so the shared templates still build valid SQL,
    ''' and there is no parameter to bind.
    ''' </summary>
    Private Sub ScanStartAjobparts(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If (Not maxRows < 0) Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + _
                     maxRows.ToString() + _
                    "  " + m_SelectString55 + _
                    "  FROM [aJobParts] TM1 WITH (NOLOCK)" + m_WhereString + _
                    " ORDER BY TM1.[JobPartID]"
            Else
                scmdbuf = " SELECT * FROM (" + _
                                " SELECT  " + m_SelectString55 + _
                                ", ROW_NUMBER() OVER " + _
                                " ( " + _
                                " ORDER BY TM1.[JobPartID] ) AS DK_PAGENUM  " + _
                                " FROM [aJobParts] TM1 WITH (NOLOCK) " + m_WhereString + _
                                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + _
                                " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString55 + " FROM [aJobParts] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobPartID] "
        End If
        cmaJobPartsSelect6 = connDefault.GetCommand(scmdbuf, False)
        aJobPartsSelect6 = cmaJobPartsSelect6.FetchData()
        RcdFound55 = 0
        ScanLoadAjobparts()
        LoadDataAjobparts(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the shared reader and stores the result of Read in HasMoreRows, so
    ''' ScanLoadAjobparts can see the end. RcdFound55 is cleared first, so it stays 0 once the
    ''' reader is exhausted, and the load loop stops.
    ''' </summary>
    Private Sub ScanNextAjobparts()
        cmaJobPartsSelect6.HasMoreRows = aJobPartsSelect6.Read()
        RcdFound55 = 0
        ScanLoadAjobparts()
    End Sub

    ''' <summary>
    ''' Copies the current record into rowaJobParts by ordinal, following the order of
    ''' m_SelectString55. RcdFound55 becomes 1 only when a record is present. In paged queries the
    ''' extra DK_PAGENUM column sits at ordinal 23 and is never read.
    ''' </summary>
    Private Sub ScanLoadAjobparts()
        Gx_mode = StatementType.Select
        If cmaJobPartsSelect6.HasMoreRows Then
            RcdFound55 = 1
            rowaJobParts("JobPartID") = dsDefault.Db.GetInt64(aJobPartsSelect6, 0)
            rowaJobParts("JobPartHeatNumber") = dsDefault.Db.GetString(aJobPartsSelect6, 1)
            rowaJobParts("JobPartHeatCertificate") = dsDefault.Db.GetString(aJobPartsSelect6, 2)
            rowaJobParts("JobPartCertificateIndex") = dsDefault.Db.GetString(aJobPartsSelect6, 3)
            rowaJobParts("JobPartBatchNumber") = dsDefault.Db.GetString(aJobPartsSelect6, 4)
            rowaJobParts("JobPartIsReceived") = dsDefault.Db.GetBoolean(aJobPartsSelect6, 5)
            rowaJobParts("JobPartIsCancelled") = dsDefault.Db.GetBoolean(aJobPartsSelect6, 6)
            rowaJobParts("JobPartDispatchNumber") = dsDefault.Db.GetString(aJobPartsSelect6, 7)
            rowaJobParts("JobPartIsStore") = dsDefault.Db.GetBoolean(aJobPartsSelect6, 8)
            rowaJobParts("JobPartWeld1") = dsDefault.Db.GetInt64(aJobPartsSelect6, 9)
            rowaJobParts("JobPartWeld2") = dsDefault.Db.GetInt64(aJobPartsSelect6, 10)
            rowaJobParts("JobPartWeld3") = dsDefault.Db.GetInt64(aJobPartsSelect6, 11)
            rowaJobParts("JobPartWeld4") = dsDefault.Db.GetInt64(aJobPartsSelect6, 12)
            rowaJobParts("JobPartWeld5") = dsDefault.Db.GetInt64(aJobPartsSelect6, 13)
            rowaJobParts("JobPartIsOrdered") = dsDefault.Db.GetBoolean(aJobPartsSelect6, 14)
            rowaJobParts("JobPartIsInvoiced") = dsDefault.Db.GetBoolean(aJobPartsSelect6, 15)
            rowaJobParts("JobPartLength") = dsDefault.Db.GetDecimal(aJobPartsSelect6, 16)
            rowaJobParts("JobPartIsClientSupplied") = dsDefault.Db.GetBoolean(aJobPartsSelect6, 17)
            rowaJobParts("JobPartSpoolID") = dsDefault.Db.GetInt64(aJobPartsSelect6, 18)
            rowaJobParts("JobPartOrderID") = dsDefault.Db.GetInt64(aJobPartsSelect6, 19)
            rowaJobParts("JobPartInvoiceID") = dsDefault.Db.GetInt64(aJobPartsSelect6, 20)
            rowaJobParts("PartID") = dsDefault.Db.GetInt64(aJobPartsSelect6, 21)
            rowaJobParts("JobID") = dsDefault.Db.GetInt64(aJobPartsSelect6, 22)
        End If
    End Sub

    Private Sub ScanEndAjobparts()
        ' Closes the shared scan reader once loading stops, whether it ran to the end or stopped
        ' at maxRows.
        aJobPartsSelect6.Close()
    End Sub

    Private Sub AfterConfirmAjobparts()
        ' The event is raised before the write's parameters are read from the row, so column
        ' values a handler changes on the event's row are the ones written. A handler that throws
        ' aborts Update, which then rolls back.
        OnaJobPartsUpdating(New aJobPartsEventArgs(rowaJobParts, Gx_mode))
    End Sub

    Private Sub CreateNewRowAjobparts()
        ' Creates a detached row for ScanLoadAjobparts to fill. It joins the table only when
        ' AddRowAjobparts runs.
        rowaJobParts = aJobPartsSet.aJobParts.NewaJobPartsRow()
    End Sub

    ''' <summary>
    ''' Whole-table load. A fresh row is created first because ScanLoadAjobparts writes into
    ''' rowaJobParts. BeginLoadData suspends notifications, index upkeep and constraints during the
    ''' loop, and EndLoadData restores them; it can throw if the loaded rows break a constraint. The
    ''' DataSet's EnforceConstraints setting is then put back to its earlier value.
    ''' </summary>
    Private Sub LoadChildAjobparts(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceSetting As Boolean
        CreateNewRowAjobparts()
        enforceSetting = aJobPartsSet.EnforceConstraints
        aJobPartsSet.aJobParts.BeginLoadData()
        ScanStartAjobparts(startRow, maxRows)
        aJobPartsSet.aJobParts.EndLoadData()
        aJobPartsSet.EnforceConstraints = enforceSetting
    End Sub

    ''' <summary>
    ''' Shared load loop: it adds the filled row, creates an empty row for the next record, and
    ''' advances. rowCount counts the rows added, and the loop stops at the end of the reader or
    ''' when rowCount reaches maxRows. With maxRows 3 and five records left, it adds three rows and
    ''' stops. With maxRows -1, rowCount never equals it, so every record is read.
    ''' </summary>
    Private Sub LoadDataAjobparts(ByVal maxRows As Integer)
        Dim rowCount As Integer = 0
        If RcdFound55 <> 0 Then
            ScanLoadAjobparts()
            Do While RcdFound55 <> 0 AndAlso (rowCount <> maxRows)
                rowCount += 1
                LoadRowAjobparts()
                CreateNewRowAjobparts()
                ScanNextAjobparts()
            Loop
        End If
        ' After the loop RcdFound55 is usually 0, because the reader ran out. It is set back to 1
        ' whenever any row was loaded, and FillByJobPartID reads it.
        If rowCount > 0 Then
            RcdFound55 = 1
        End If
        ScanEndAjobparts()
        ' Leaves rowaJobParts on the last row in the table, not on the empty row created inside
        ' the loop, which is never added.
        If aJobPartsSet.aJobParts.Count > 0 Then
            Me.rowaJobParts = aJobPartsSet.aJobParts.Item(aJobPartsSet.aJobParts.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Filtered counterpart of LoadChildAjobparts, with the same BeginLoadData and constraint
    ''' restore. The caller has already created rowaJobParts with the key, so no new row is made
    ''' here.
    ''' </summary>
    Private Sub LoadByJobPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceSetting As Boolean
        enforceSetting = aJobPartsSet.EnforceConstraints
        aJobPartsSet.aJobParts.BeginLoadData()
        ScanByJobPartID(startRow, maxRows)
        aJobPartsSet.aJobParts.EndLoadData()
        aJobPartsSet.EnforceConstraints = enforceSetting
        If aJobPartsSet.aJobParts.Count > 0 Then
            Me.rowaJobParts = aJobPartsSet.aJobParts.Item(aJobPartsSet.aJobParts.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapper around ScanByPartID, which reads PartID from the caller's row.
    ''' </summary>
    Private Sub LoadByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceSetting As Boolean
        enforceSetting = aJobPartsSet.EnforceConstraints
        aJobPartsSet.aJobParts.BeginLoadData()
        ScanByPartID(startRow, maxRows)
        aJobPartsSet.aJobParts.EndLoadData()
        aJobPartsSet.EnforceConstraints = enforceSetting
        If aJobPartsSet.aJobParts.Count > 0 Then
            Me.rowaJobParts = aJobPartsSet.aJobParts.Item(aJobPartsSet.aJobParts.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapper around ScanByJobID, which reads JobID from the caller's row.
    ''' </summary>
    Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceSetting As Boolean
        enforceSetting = aJobPartsSet.EnforceConstraints
        aJobPartsSet.aJobParts.BeginLoadData()
        ScanByJobID(startRow, maxRows)
        aJobPartsSet.aJobParts.EndLoadData()
        aJobPartsSet.EnforceConstraints = enforceSetting
        If aJobPartsSet.aJobParts.Count > 0 Then
            Me.rowaJobParts = aJobPartsSet.aJobParts.Item(aJobPartsSet.aJobParts.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Adds rowaJobParts to the table. In the load loop this is always the row just filled from the
    ''' reader.
    ''' </summary>
    Private Sub AddRowAjobparts()
        aJobPartsSet.aJobParts.AddaJobPartsRow(rowaJobParts)
    End Sub


    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE statement, while still inside Update's
    ''' transaction. A handler may see a write that a later rollback undoes.
    ''' </summary>
    Public Event aJobPartsUpdated As aJobPartsUpdateEventHandler
    Private Sub OnaJobPartsUpdated(ByVal e As aJobPartsEventArgs)
        RaiseEvent aJobPartsUpdated(Me, e)
    End Sub


    ''' <summary>
    ''' Raised just before each write statement, after the concurrency check has passed.
    ''' </summary>
    Public Event aJobPartsUpdating As aJobPartsUpdateEventHandler
    Private Sub OnaJobPartsUpdating(ByVal e As aJobPartsEventArgs)
        RaiseEvent aJobPartsUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the DataStore built by InitializeMembers for this call. The next call builds a new
    ''' one.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets every per-call field. Each original-value field starts as a fresh Object and holds it
    ''' until ReadRowAjobparts replaces it. The messages come from the library's shared resource
    ''' manager, and table display names come from the "Tables" resources in this assembly.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())

        RcdFound55 = 0
        scmdbuf = ""
        recordCount = 0
        Me._Gxremove = False
        Me.m__JobPartHeatNumberOriginal = New Object
        Me.m__JobPartHeatCertificateOriginal = New Object
        Me.m__JobPartCertificateIndexOriginal = New Object
        Me.m__JobPartBatchNumberOriginal = New Object
        Me.m__JobPartIsReceivedOriginal = New Object
        Me.m__JobPartIsCancelledOriginal = New Object
        Me.m__JobPartDispatchNumberOriginal = New Object
        Me.m__JobPartIsStoreOriginal = New Object
        Me.m__JobPartWeld1Original = New Object
        Me.m__JobPartWeld2Original = New Object
        Me.m__JobPartWeld3Original = New Object
        Me.m__JobPartWeld4Original = New Object
        Me.m__JobPartWeld5Original = New Object
        Me.m__JobPartIsOrderedOriginal = New Object
        Me.m__JobPartIsInvoicedOriginal = New Object
        Me.m__JobPartLengthOriginal = New Object
        Me.m__JobPartIsClientSuppliedOriginal = New Object
        Me.m__JobPartSpoolIDOriginal = New Object
        Me.m__JobPartOrderIDOriginal = New Object
        Me.m__JobPartInvoiceIDOriginal = New Object
        Me.m__PartIDOriginal = New Object
        Me.m__JobIDOriginal = New Object

        Me._Condition = False
        IsModified = 0
        m_WhereString = ""
        ' This runs on every call, so a thread transaction picked up earlier is replaced by the
        ' slot's current one.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' The value is assigned through the Transaction property, whose setter clears
            ' m_TransactionFromSlot. The flag therefore has to be set back to True after the
            ' assignment, or the next call would keep this transaction instead of re-reading the
            ' slot.
            Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Event data for both events: the row being written and the kind of statement. For a delete,
    ''' the row is the clone built from the original values.
    ''' </summary>
    Public Class aJobPartsEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As aJobPartsDataSet.aJobPartsRow

        Public Sub New(ByVal row As aJobPartsDataSet.aJobPartsRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' The setter replaces only the reference held by these arguments. The adapter keeps
        ''' writing from its own field, so handlers should change the row's values instead.
        ''' </summary>
        Public Property Row() As aJobPartsDataSet.aJobPartsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aJobPartsDataSet.aJobPartsRow)
                m_dataRow = Value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Thrown by the key Fill when no row has the requested JobPartID.
    ''' </summary>
    <Serializable()> _
    Public Class aJobPartsNotFoundException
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
    ''' Thrown when a write refers to a PartID that has no aParts row.
    ''' </summary>
    <Serializable()> _
    Public Class aPartsForeignKeyNotFoundException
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
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown when a write refers to a JobID that has no aJobs row.
    ''' </summary>
    <Serializable()> _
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
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown after a foreign key error when both aParts and aJobs parents were found.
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
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown when the concurrency check cannot lock the stored record.
    ''' </summary>
    <Serializable()> _
    Public Class aJobPartsDataLockedException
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
    ''' Thrown when the stored record is missing or differs from the values the row was loaded with.
    ''' </summary>
    <Serializable()> _
    Public Class aJobPartsDataChangedException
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
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Signature shared by the aJobPartsUpdating and aJobPartsUpdated events.
    ''' </summary>
    Public Delegate Sub aJobPartsUpdateEventHandler(ByVal sender As Object, ByVal e As aJobPartsEventArgs)

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True while daCurrentTransaction came from the thread slot, so Initialize refreshes it on
    ''' each call. An explicit assignment through the Transaction property sets it to False.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private aJobPartsSet As aJobPartsDataSet
    ''' <summary>
    ''' The row currently being loaded or written. It is shared by the load loop, the Update loop
    ''' and every private helper.
    ''' </summary>
    Private rowaJobParts As RalroLix.aJobPartsDataSet.aJobPartsRow

    ''' <summary>
    ''' Created lazily by GetFillParameters. A non-Nothing Value in its first parameter narrows the
    ''' parameterless Fill to one key.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Column list for the Scan queries, set once in the constructor.
    ''' </summary>
    Private ReadOnly m_SelectString55 As String
    ''' <summary>
    ''' 1 when the scan reader has produced a record, otherwise 0. After a load, it shows whether
    ''' any row was loaded.
    ''' </summary>
    Private RcdFound55 As Int16
    Private IsModified As Int16
    Private recordCount As Int32
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the current row in Update is a deletion, so it is routed to Delete.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Carries a detected mismatch from one block of the concurrency comparison to the next.
    ''' </summary>
    Private _Condition As Boolean
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaJobPartsSelect1 As Deklarit.Data.ReadWriteCommand
    Private aJobPartsSelect1 As IDataReader
    Private cmaJobPartsSelect2 As Deklarit.Data.ReadWriteCommand
    Private aJobPartsSelect2 As IDataReader
    Private cmaJobPartsSelect3 As Deklarit.Data.ReadWriteCommand
    Private aJobPartsSelect3 As IDataReader
    ''' <summary>
    ''' Command and reader shared by every Scan method and by the load loop. Only one scan can run
    ''' at a time per instance.
    ''' </summary>
    Private cmaJobPartsSelect6 As Deklarit.Data.ReadWriteCommand
    Private aJobPartsSelect6 As IDataReader
    ''' <summary>
    ''' Statement kind of the current operation. The concurrency check and the Updating event both
    ''' read it.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode55 As StatementType
    ''' <summary>
    ''' Values the current row had when loaded, captured by ReadRowAjobparts and compared with the
    ''' stored record before each update or delete.
    ''' </summary>
    Private _
        m__JobPartHeatNumberOriginal, _
        m__JobPartHeatCertificateOriginal, _
        m__JobPartCertificateIndexOriginal, _
        m__JobPartBatchNumberOriginal, _
        m__JobPartIsReceivedOriginal, _
        m__JobPartIsCancelledOriginal, _
        m__JobPartDispatchNumberOriginal, _
        m__JobPartIsStoreOriginal, _
        m__JobPartWeld1Original, _
        m__JobPartWeld2Original, _
        m__JobPartWeld3Original, _
        m__JobPartWeld4Original, _
        m__JobPartWeld5Original, _
        m__JobPartIsOrderedOriginal, _
        m__JobPartIsInvoicedOriginal, _
        m__JobPartLengthOriginal, _
        m__JobPartIsClientSuppliedOriginal, _
        m__JobPartSpoolIDOriginal, _
        m__JobPartOrderIDOriginal, _
        m__JobPartInvoiceIDOriginal, _
        m__PartIDOriginal, _
        m__JobIDOriginal As Object

End Class
