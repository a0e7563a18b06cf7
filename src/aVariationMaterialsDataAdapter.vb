' Loads rows of the aVariationMaterials SQL Server table into a typed aVariationMaterialsDataSet,
' and writes that set's inserted, changed and deleted rows back to the table. Each public
' operation first calls InitializeMembers, which resets per-call state and builds a new DataStore,
' and finishes by calling Cleanup, which disposes that store. Between those calls the methods
' share one current row in rowaVariationMaterials. Reads go through a Scan/Load chain that builds
' a SELECT, optionally paged, and copies each reader record into a new row. Writes go through
' Update, which wraps every row change in one transaction and, for updates and deletes, first
' checks the stored row under an update lock. Nested event and exception types report each write
' to subscribers and report not-found, locked, changed and foreign-key failures to callers.
Imports System
Imports System.Data
Imports System.Globalization
Imports System.Reflection
Imports System.Resources
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Deklarit.Data
Imports deklarit.Utils

''' <summary>
''' Implements both the general IDataAdapter contract and the typed RalroLix interface. An instance
''' keeps its per-call state in fields, so two operations running at once on one instance would
''' overwrite each other's current row, readers and snapshots.
''' </summary>
Public Class aVariationMaterialsDataAdapter
    Implements Data.IDataAdapter
    Implements RalroLix.IaVariationMaterialsDataAdapter

#Region " Track Current Transaction "
    ''' <summary>
    ''' Holds the transaction used to obtain the connection for the next operation. Setting it
    ''' explicitly clears m_TransactionFromSlot, so Initialize keeps this value instead of replacing
    ''' it with the transaction stored in the thread's named data slot.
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
#End Region


    ''' <summary>
    ''' The typed set the current operation reads into or writes from. InitializeMembers replaces it
    ''' with an empty set, so every caller assigns it only after that call.
    ''' </summary>
    Private aVariationMaterialsSet As aVariationMaterialsDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the held transaction was taken from the thread data slot rather than set by a
    ''' caller. Such a transaction is read from the slot again at each Initialize, so it follows
    ''' whatever the thread currently holds.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' Always reports Passthrough, and the setter discards the assigned value. No column mapping is
    ''' applied anywhere in this adapter.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements Data.IDataAdapter.MissingMappingAction
        Get
            Return Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore, and assigned values are discarded. Rows are loaded into the typed
    ''' table, whose schema already exists.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements Data.IDataAdapter.MissingSchemaAction
        Get
            Return Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set

    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements Data.IDataAdapter.TableMappings
        Get

            ' A new, empty collection is built on every read, so any mappings a caller adds to it
            ' are not kept and have no effect on Fill.
            Dim mappings As New System.Data.Common.DataTableMappingCollection

            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Does not query the database. It copies the data set's existing tables into an array sized to
    ''' the table count and returns it, whatever schemaType is. An empty data set yields a
    ''' zero-length array, because the upper bound is Count - 1 = -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Takes the key from the record's VariationMaterialID column. The CType to Int64 throws if
    ''' that column holds DBNull or a value that cannot be converted.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As aVariationMaterialsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("VariationMaterialID"), System.Int64))
    End Function

    ''' <summary>
    ''' Works like the IDataRecord overload, but reads the key from a DataRow column, with the same
    ''' conversion rules.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As aVariationMaterialsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("VariationMaterialID"), System.Int64))
    End Function


    ''' <summary>
    ''' Loads only the row with this key and turns a miss into aVariationMaterialsNotFoundException.
    ''' The exception message is the 'inex' resource text formatted with the localized table name.
    ''' On success the method returns 0, not a row count.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As aVariationMaterialsDataSet, ByVal variationMaterialID As System.Int64) As Integer Implements IaVariationMaterialsDataAdapter.Fill
        If Not FillByVariationMaterialID(dataSet, variationMaterialID) Then
            Throw New aVariationMaterialsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aVariationMaterials")))
        End If
        Return (0)
    End Function

    Public Overloads Overridable Function Fill(ByVal dataSet As aVariationMaterialsDataSet) As Integer Implements IaVariationMaterialsDataAdapter.Fill
        ' After GetFillParameters has been called and its value set, this overload loads by the
        ' key in the first parameter, whose value must parse as a Long. Otherwise it loads the
        ' whole table.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' A value such as 42 is turned by ToString into "42" and then parsed. A non-numeric
            ' value makes Long.Parse throw FormatException before any database work starts. A key
            ' that matches no row ends in the not-found exception raised by the keyed Fill.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                ' InitializeMembers must run before the data set is assigned, because it replaces
                ' aVariationMaterialsSet with a new empty set.
                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                Me.aVariationMaterialsSet = dataSet


                ' startRow 0 with maxRows -1 selects every row: the query has no TOP or paging
                ' clause, and the load loop has no row limit.
                LoadChildAvariationmaterials(0, -1)

                ' Accepting changes marks the loaded rows Unchanged, so a later Update call treats
                ' them as already stored.
                dataSet.AcceptChanges()
            Finally
                ' Cleanup runs even when loading throws, so the DataStore created for this call is
                ' always disposed.
                cleanup()
            End Try
        End If


        Return (0)
    End Function


    ''' <summary>
    ''' Returns True when a row with the key was found. The detached row created here only carries
    ''' the key, which ScanByVariationMaterialID binds to its parameter; the scan then overwrites
    ''' that row with the fetched record.
    ''' </summary>
    Public Overloads Overridable Function FillByVariationMaterialID(ByVal dataSet As aVariationMaterialsDataSet, ByVal variationMaterialID As Long) As Boolean Implements IaVariationMaterialsDataAdapter.FillByVariationMaterialID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aVariationMaterialsSet = dataSet
        ' NewaVariationMaterialsRow creates a detached row with the table's schema, so setting a
        ' key on it adds nothing to the set.
        Me.rowaVariationMaterials = Me.aVariationMaterialsSet.aVariationMaterials.NewaVariationMaterialsRow()
        Me.rowaVariationMaterials.VariationMaterialID = variationMaterialID

        Try

            LoadByVariationMaterialID(0, -1)
            dataSet.AcceptChanges()
        Finally
            cleanup()
        End Try

        ' LoadDataAvariationmaterials sets RcdFound40 to 1 whenever at least one row was loaded,
        ' so a value of 0 here means the key matched nothing.
        If RcdFound40 = 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads every row whose JobID matches. The detached seed row carries only the JobID that
    ''' ScanByJobID reads for its parameter. The method returns 0 whatever number of rows was
    ''' loaded.
    ''' </summary>
    Public Overloads Overridable Function FillByJobID(ByVal dataSet As aVariationMaterialsDataSet, ByVal jobID As Long) As Integer Implements IaVariationMaterialsDataAdapter.FillByJobID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aVariationMaterialsSet = dataSet
        Me.rowaVariationMaterials = Me.aVariationMaterialsSet.aVariationMaterials.NewaVariationMaterialsRow()
        Me.rowaVariationMaterials.JobID = jobID

        Try

            LoadByJobID(0, -1)
            dataSet.AcceptChanges()
        Finally
            cleanup()
        End Try

        Return (0)
    End Function

    ''' <summary>
    ''' Loads one page of a job's rows in key order. startRow is the number of rows skipped and
    ''' maxRows is the page size, so startRow 20 with maxRows 10 fetches rows 21 to 30. A negative
    ''' maxRows loads all matching rows.
    ''' </summary>
    Public Overloads Overridable Function FillPageByJobID(ByVal dataSet As aVariationMaterialsDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaVariationMaterialsDataAdapter.FillPageByJobID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aVariationMaterialsSet = dataSet
        Me.rowaVariationMaterials = Me.aVariationMaterialsSet.aVariationMaterials.NewaVariationMaterialsRow()
        Me.rowaVariationMaterials.JobID = jobID

        Try

            LoadByJobID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            cleanup()
        End Try

        Return (0)
    End Function

#Region "GetRecordCount"

    ''' <summary>
    ''' Counts a job's rows without loading them. Cleanup in the Finally block disposes the store
    ''' even if the query fails.
    ''' </summary>
    Public Overridable Function GetRecordCountByJobID(ByVal jobID As Long) As Integer Implements IaVariationMaterialsDataAdapter.GetRecordCountByJobID
        Dim res As Integer
        Try
            InitializeMembers()
            res = GetInternalRecordCountByJobID(jobID)
        Finally
            cleanup()
        End Try
        Return res
    End Function

    Private Function GetInternalRecordCountByJobID(ByVal jobID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' NOLOCK reads without taking shared locks, so the count can include rows written by
        ' uncommitted transactions.
        cmaVariationMaterialsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aVariationMaterials] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
        ' The parameter is added only when the command has none. If GetCommand hands back a
        ' command whose parameter list is already built, only the value is reset.
        If cmaVariationMaterialsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaVariationMaterialsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaVariationMaterialsSelect1.SetParameter(0, jobID)

        aVariationMaterialsSelect1 = cmaVariationMaterialsSelect1.FetchData()

        ' COUNT(*) yields a number even for an empty match. A NULL would be read here as 0 instead
        ' of failing in GetInt32.
        If aVariationMaterialsSelect1.IsDBNull(0) Then recordCount = 0 Else recordCount = aVariationMaterialsSelect1.GetInt32(0)
        aVariationMaterialsSelect1.Close()
        Return recordCount
    End Function

#End Region

    ''' <summary>
    ''' Fills any DataSet passed through IDataAdapter.Fill. A typed aVariationMaterialsDataSet is
    ''' filled in place. Any other set receives the rows through a temporary typed set, which is
    ''' filled and then merged into it.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaVariationMaterialsDataAdapter.Fill
        Me.aVariationMaterialsSet = TryCast(dataSet, aVariationMaterialsDataSet)

        If Not Me.aVariationMaterialsSet Is Nothing Then
            ' Delegates to the typed overload. That overload loads by the key stored through
            ' GetFillParameters when one is set, and otherwise loads the whole table.
            Return Fill(Me.aVariationMaterialsSet)
        Else
            Me.aVariationMaterialsSet = New aVariationMaterialsDataSet()
            Fill(Me.aVariationMaterialsSet)
            dataSet.Merge(Me.aVariationMaterialsSet)
            Return (0)
        End If
    End Function
    

    ''' <summary>
    ''' Pages over the whole table in VariationMaterialID order, with the same startRow and maxRows
    ''' rules as FillPageByJobID. For example, startRow 0 with maxRows 25 issues SELECT TOP 25.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aVariationMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaVariationMaterialsDataAdapter.FillPage
        InitializeMembers()

        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aVariationMaterialsSet = dataSet


        Try


            LoadChildAvariationmaterials(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            cleanup()
        End Try
        Return (0)
    End Function

#Region "GetRecordCount"

    ''' <summary>
    ''' Counts all rows of the table under NOLOCK, using a new DataStore that the Finally block
    ''' disposes.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaVariationMaterialsDataAdapter.GetRecordCount
        Dim res As Integer
        Try
            InitializeMembers()

            res = GetInternalRecordCount()

        Finally
            cleanup()
        End Try
        Return res
    End Function

    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' No WHERE clause and no parameters, so this command needs no parameter setup.
        cmaVariationMaterialsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aVariationMaterials] WITH (NOLOCK) ", False)
        aVariationMaterialsSelect2 = cmaVariationMaterialsSelect2.FetchData()

        If aVariationMaterialsSelect2.IsDBNull(0) Then recordCount = 0 Else recordCount = aVariationMaterialsSelect2.GetInt32(0)
        aVariationMaterialsSelect2.Close()
        Return recordCount
    End Function
#End Region

    ''' <summary>
    ''' Created on first use by GetFillParameters and kept for the adapter's lifetime. A Value that
    ''' a caller puts into its first element switches Fill(dataSet) to a keyed load.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' Builds the single VariationMaterialID parameter through the SqlClient provider factory on
    ''' the first call, and returns the same array on every later call. Callers therefore set the
    ''' key by assigning element 0's Value.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p1 As DbParameter = dbFactory.CreateParameter
            p1.ParameterName = "VariationMaterialID"
            p1.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {p1}
        End If

        Return fillDataParameters
    End Function


    ''' <summary>
    ''' Writes every changed row of the typed set within one transaction: added rows are inserted,
    ''' deleted rows are deleted, and other changed rows are updated. Any exception rolls back all
    ''' writes made by this call and is thrown again. On success the method commits, then accepts
    ''' changes, and returns 0 rather than an affected-row count.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaVariationMaterialsDataAdapter.Update
        InitializeMembers()

        ' A DataSet that is not an aVariationMaterialsDataSet makes this CType throw
        ' InvalidCastException. Nothing passes the cast and is rejected in the Else branch.
        Me.aVariationMaterialsSet = CType(dataSet, aVariationMaterialsDataSet)

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not (Me.aVariationMaterialsSet Is Nothing) Then
            Try
                ' Every insert, update and delete below runs on connDefault after this
                ' BeginTransaction, so the later Commit or Rollback covers all of them.
                connDefault.BeginTransaction()
                For Each rowaVariationMaterials As aVariationMaterialsDataSet.aVariationMaterialsRow In Me.aVariationMaterialsSet.aVariationMaterials
                    Me.rowaVariationMaterials = rowaVariationMaterials
                    ' Only rows for which Helpers.IsRowChanged holds are written; every other row
                    ' is passed over without any statement.
                    If (Helpers.IsRowChanged(Me.rowaVariationMaterials)) Then
                        ' ReadRowAvariationmaterials must run first. It sets Gx_mode and _Gxremove
                        ' and captures the original values that the concurrency check compares
                        ' against.
                        ReadRowAvariationmaterials()
                        If Me.rowaVariationMaterials.RowState = DataRowState.Added Then
                            InsertAvariationmaterials()
                        Else

                            ' A row that was not added is deleted when ReadRowAvariationmaterials
                            ' flagged it as Deleted, and is updated otherwise.
                            If Me._Gxremove Then
                                Delete()
                            Else
                                UpdateAvariationmaterials()
                            End If
                        End If
                    End If
                Next
                connDefault.Commit()
                ' AcceptChanges runs only after Commit. After a rollback the set keeps its pending
                ' row states, so the same Update can be run again.
                dataSet.AcceptChanges()
            Catch e As Exception
                connDefault.Rollback()
                Throw e
            Finally
                cleanup()
            End Try
        Else
            ' Cleanup disposes the store created by InitializeMembers before the argument error is
            ' raised.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return (0)
    End Function

    ''' <summary>
    ''' Adds the row just filled by ScanLoadAvariationmaterials to the table.
    ''' </summary>
    Private Sub LoadRowAvariationmaterials()

        AddRowAvariationmaterials()

    End Sub

    ''' <summary>
    ''' Prepares the current row for writing. Gx_mode is derived from the row state through
    ''' Mode.FromRowState. The snapshot values are captured from the Original version for existing
    ''' rows, and from the current values for added rows, which have no Original version.
    ''' </summary>
    Private Sub ReadRowAvariationmaterials()

        Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowaVariationMaterials.RowState)
        ' A Deleted row's current values cannot be read or written in ADO.NET, so the date pass is
        ' skipped for such a row.
        If Not (Me.rowaVariationMaterials.RowState = DataRowState.Deleted) Then
            ' The date goes through DateTimeUtil.ResetTimeObject before the snapshot is taken and
            ' before it is sent as a statement parameter.
            Me.rowaVariationMaterials("VariationMaterialDate") = DateTimeUtil.ResetTimeObject(Me.rowaVariationMaterials("VariationMaterialDate"))
        End If
        If Not (Me.rowaVariationMaterials.RowState = DataRowState.Added) Then
            Me.m__VariationMaterialPOOriginal = Me.rowaVariationMaterials("VariationMaterialPO", DataRowVersion.Original)
            Me.m__VariationMaterialDateOriginal = Me.rowaVariationMaterials("VariationMaterialDate", DataRowVersion.Original)
            Me.m__VariationMaterialDDOriginal = Me.rowaVariationMaterials("VariationMaterialDD", DataRowVersion.Original)
            Me.m__VariationMaterialSupplierIDOriginal = Me.rowaVariationMaterials("VariationMaterialSupplierID", DataRowVersion.Original)
            Me.m__VariationMaterialPartOriginal = Me.rowaVariationMaterials("VariationMaterialPart", DataRowVersion.Original)
            Me.m__VariationMaterialHeatNoOriginal = Me.rowaVariationMaterials("VariationMaterialHeatNo", DataRowVersion.Original)
            Me.m__VariationMaterialHeatCertOriginal = Me.rowaVariationMaterials("VariationMaterialHeatCert", DataRowVersion.Original)
            Me.m__VariationMaterialQuantityOriginal = Me.rowaVariationMaterials("VariationMaterialQuantity", DataRowVersion.Original)
            Me.m__VaiationMaterialAmountOriginal = Me.rowaVariationMaterials("VaiationMaterialAmount", DataRowVersion.Original)
            Me.m__VariationMaterialCostExOriginal = Me.rowaVariationMaterials("VariationMaterialCostEx", DataRowVersion.Original)
            Me.m__VariationMaterialCostIncOriginal = Me.rowaVariationMaterials("VariationMaterialCostInc", DataRowVersion.Original)
            Me.m__JobIDOriginal = Me.rowaVariationMaterials("JobID", DataRowVersion.Original)
        Else
            Me.m__VariationMaterialPOOriginal = Me.rowaVariationMaterials("VariationMaterialPO")
            Me.m__VariationMaterialDateOriginal = Me.rowaVariationMaterials("VariationMaterialDate")
            Me.m__VariationMaterialDDOriginal = Me.rowaVariationMaterials("VariationMaterialDD")
            Me.m__VariationMaterialSupplierIDOriginal = Me.rowaVariationMaterials("VariationMaterialSupplierID")
            Me.m__VariationMaterialPartOriginal = Me.rowaVariationMaterials("VariationMaterialPart")
            Me.m__VariationMaterialHeatNoOriginal = Me.rowaVariationMaterials("VariationMaterialHeatNo")
            Me.m__VariationMaterialHeatCertOriginal = Me.rowaVariationMaterials("VariationMaterialHeatCert")
            Me.m__VariationMaterialQuantityOriginal = Me.rowaVariationMaterials("VariationMaterialQuantity")
            Me.m__VaiationMaterialAmountOriginal = Me.rowaVariationMaterials("VaiationMaterialAmount")
            Me.m__VariationMaterialCostExOriginal = Me.rowaVariationMaterials("VariationMaterialCostEx")
            Me.m__VariationMaterialCostIncOriginal = Me.rowaVariationMaterials("VariationMaterialCostInc")
            Me.m__JobIDOriginal = Me.rowaVariationMaterials("JobID")
        End If
        ' The deletion is recorded in _Gxremove before the row is swapped, because the replacement
        ' row below does not carry the Deleted state.
        Me._Gxremove = (Me.rowaVariationMaterials.RowState = DataRowState.Deleted)

        If Me._Gxremove Then
            ' The row is replaced by the row that DataSetUtil.CloneOriginalDataRow returns for it.
            ' The delete path then reads VariationMaterialID and passes a row to event handlers
            ' without touching the Deleted row itself.
            Me.rowaVariationMaterials = CType(DataSetUtil.CloneOriginalDataRow(Me.rowaVariationMaterials), aVariationMaterialsDataSet.aVariationMaterialsRow)
        End If

    End Sub

    ''' <summary>
    ''' Runs only after an insert or update has set the foreign-key error flag. It looks up the
    ''' row's JobID in aJobs. A missing job raises aJobsForeignKeyNotFoundException with the
    ''' localized aJobs name. If the job exists, the nested ForeignKeyNotFoundException with the
    ''' 'refinterror' text is raised instead, so this method always ends in an exception.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAvariationmaterials()

        Dim cmadTemp As ReadWriteCommand
        Dim adReaderTemp As IDataReader
        cmadTemp = (Me.connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False))

        If cmadTemp.IDbCommand.Parameters.Count = 0 Then
            cmadTemp.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", System.Data.DbType.Int64))
        End If
        cmadTemp.SetParameter(0, Me.rowaVariationMaterials("JobID"))
        adReaderTemp = cmadTemp.FetchData()

        If Not cmadTemp.HasMoreRows Then
            adReaderTemp.Close()
            Throw New aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobs")))

        End If
        adReaderTemp.Close()

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub

    ''' <summary>
    ''' Reads one record by key into the current row and sets RcdFound40 to 1 on a hit or 0 on a
    ''' miss; the reader is closed in both cases. Gx_mode is saved in sMode40 and restored, so it
    ''' ends unchanged.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim adReader As IDataReader
        Dim cmad As ReadWriteCommand
        cmad = Me.connDefault.GetCommand("SELECT [VariationMaterialID], [VariationMaterialPO], [VariationMaterialDate], [VariationMaterialDD], [VariationMaterialSupplierID], [VariationMaterialPart], [VariationMaterialHeatNo], [VariationMaterialHeatCert], [VariationMaterialQuantity], [VaiationMaterialAmount], [VariationMaterialCostEx], [VariationMaterialCostInc], [JobID] FROM [aVariationMaterials] WITH (NOLOCK) WHERE [VariationMaterialID] = @VariationMaterialID ", False)
        If cmad.IDbCommand.Parameters.Count = 0 Then
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialID", System.Data.DbType.Int64))
        End If
        cmad.SetParameter(0, Me.rowaVariationMaterials("VariationMaterialID"))
        adReader = cmad.FetchData()

        If cmad.HasMoreRows Then
            Me.RcdFound40 = 1
            Me.rowaVariationMaterials("VariationMaterialID") = Me.dsDefault.Db.GetInt64(adReader, 0)
            Me.rowaVariationMaterials("VariationMaterialPO") = Me.dsDefault.Db.GetString(adReader, 1)
            Me.rowaVariationMaterials("VariationMaterialDate") = Me.dsDefault.Db.GetDateTime(adReader, 2)
            Me.rowaVariationMaterials("VariationMaterialDD") = Me.dsDefault.Db.GetString(adReader, 3)
            Me.rowaVariationMaterials("VariationMaterialSupplierID") = Me.dsDefault.Db.GetInt64(adReader, 4)
            Me.rowaVariationMaterials("VariationMaterialPart") = Me.dsDefault.Db.GetString(adReader, 5)
            Me.rowaVariationMaterials("VariationMaterialHeatNo") = Me.dsDefault.Db.GetString(adReader, 6)
            Me.rowaVariationMaterials("VariationMaterialHeatCert") = Me.dsDefault.Db.GetString(adReader, 7)
            Me.rowaVariationMaterials("VariationMaterialQuantity") = Me.dsDefault.Db.GetDecimal(adReader, 8)
            Me.rowaVariationMaterials("VaiationMaterialAmount") = Me.dsDefault.Db.GetDecimal(adReader, 9)
            Me.rowaVariationMaterials("VariationMaterialCostEx") = Me.dsDefault.Db.GetDecimal(adReader, 10)
            Me.rowaVariationMaterials("VariationMaterialCostInc") = Me.dsDefault.Db.GetDecimal(adReader, 11)
            Me.rowaVariationMaterials("JobID") = Me.dsDefault.Db.GetInt64(adReader, 12)
            Me.sMode40 = Me.Gx_mode
            Me.Gx_mode = System.Data.StatementType.Select
            Me.Gx_mode = Me.sMode40
        Else
            Me.RcdFound40 = 0
        End If
        adReader.Close()

    End Sub

    ''' <summary>
    ''' Skipped for inserts. For updates and deletes it reads the stored row again WITH (UPDLOCK),
    ''' which holds an update lock inside the surrounding transaction until the statement that
    ''' follows. A reported lock raises aVariationMaterialsDataLockedException. A vanished row, or
    ''' any column that differs from the snapshot, raises aVariationMaterialsDataChangedException.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAvariationmaterials()

        If Not (Me.Gx_mode = System.Data.StatementType.Insert) Then
            Dim adReader As IDataReader
            Dim cmad As ReadWriteCommand
            cmad = Me.connDefault.GetCommand("SELECT [VariationMaterialID], [VariationMaterialPO], [VariationMaterialDate], [VariationMaterialDD], [VariationMaterialSupplierID], [VariationMaterialPart], [VariationMaterialHeatNo], [VariationMaterialHeatCert], [VariationMaterialQuantity], [VaiationMaterialAmount], [VariationMaterialCostEx], [VariationMaterialCostInc], [JobID] FROM [aVariationMaterials] WITH (UPDLOCK) WHERE [VariationMaterialID] = @VariationMaterialID ", False)
            If cmad.IDbCommand.Parameters.Count = 0 Then
                cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialID", System.Data.DbType.Int64))
            End If
            cmad.SetParameter(0, Me.rowaVariationMaterials("VariationMaterialID"))
            adReader = cmad.FetchData()
            If cmad.Locked Then
                adReader.Close()
                Throw New aVariationMaterialsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aVariationMaterials")))
            End If
            ' _Condition collects the result of the three comparison groups. Once it is True, the
            ' OrElse chain in each later group stops before reading any column.
            Me._Condition = False
            ' When the row is gone, HasMoreRows is False and OrElse stops before any column of the
            ' empty reader is read; the True result then also cuts short the later groups. For
            ' example, if another user changed VariationMaterialQuantity from 5 to 6, the first
            ' group passes, and the second finds that 5 does not equal 6 and sets _Condition.
            If Not cmad.HasMoreRows _
                OrElse Not StringUtil.ObjectStringEquals(Me.m__VariationMaterialPOOriginal, Me.dsDefault.Db.GetString(adReader, 1)) _
                OrElse Not DateTimeUtil.ObjectDateEquals(Me.m__VariationMaterialDateOriginal, Me.dsDefault.Db.GetDateTime(adReader, 2)) _
                OrElse Not StringUtil.ObjectStringEquals(Me.m__VariationMaterialDDOriginal, Me.dsDefault.Db.GetString(adReader, 3)) _
                OrElse Not Me.m__VariationMaterialSupplierIDOriginal.Equals(Me.dsDefault.Db.GetInt64(adReader, 4)) _
                OrElse Not StringUtil.ObjectStringEquals(Me.m__VariationMaterialPartOriginal, Me.dsDefault.Db.GetString(adReader, 5)) Then
                Me._Condition = True
            End If
            If Me._Condition _
                OrElse Not StringUtil.ObjectStringEquals(Me.m__VariationMaterialHeatNoOriginal, Me.dsDefault.Db.GetString(adReader, 6)) _
                OrElse Not StringUtil.ObjectStringEquals(Me.m__VariationMaterialHeatCertOriginal, Me.dsDefault.Db.GetString(adReader, 7)) _
                OrElse Not Me.m__VariationMaterialQuantityOriginal.Equals(Me.dsDefault.Db.GetDecimal(adReader, 8)) _
                OrElse Not Me.m__VaiationMaterialAmountOriginal.Equals(Me.dsDefault.Db.GetDecimal(adReader, 9)) _
                OrElse Not Me.m__VariationMaterialCostExOriginal.Equals(Me.dsDefault.Db.GetDecimal(adReader, 10)) Then
                Me._Condition = True
            End If
            If Me._Condition _
                OrElse Not Me.m__VariationMaterialCostIncOriginal.Equals(Me.dsDefault.Db.GetDecimal(adReader, 11)) _
                OrElse Not Me.m__JobIDOriginal.Equals(Me.dsDefault.Db.GetInt64(adReader, 12)) Then
                adReader.Close()
                Throw New aVariationMaterialsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aVariationMaterials")))
            End If
            adReader.Close()
        End If

    End Sub

    ''' <summary>
    ''' Inserts the current row and copies the identity value that SQL Server generates back into
    ''' its VariationMaterialID. The concurrency call returns at once, because Gx_mode is Insert.
    ''' The Updating event fires before the statement and the Updated event after it.
    ''' </summary>
    Private Sub InsertAvariationmaterials()

        CheckOptimisticConcurrencyAvariationmaterials()
        AfterConfirmAvariationmaterials()

        Dim adReader As IDataReader
        Dim cmad As ReadWriteCommand
        ' SELECT SCOPE_IDENTITY() in the same batch returns the identity created by this INSERT in
        ' this scope. It comes back as a numeric value, which is why it is read with GetDecimal
        ' and converted to Int64.
        cmad = Me.connDefault.GetCommand("INSERT INTO [aVariationMaterials] ([VariationMaterialPO], [VariationMaterialDate], [VariationMaterialDD], [VariationMaterialSupplierID], [VariationMaterialPart], [VariationMaterialHeatNo], [VariationMaterialHeatCert], [VariationMaterialQuantity], [VaiationMaterialAmount], [VariationMaterialCostEx], [VariationMaterialCostInc], [JobID]) VALUES (@VariationMaterialPO, @VariationMaterialDate, @VariationMaterialDD, @VariationMaterialSupplierID, @VariationMaterialPart, @VariationMaterialHeatNo, @VariationMaterialHeatCert, @VariationMaterialQuantity, @VaiationMaterialAmount, @VariationMaterialCostEx, @VariationMaterialCostInc, @JobID); SELECT SCOPE_IDENTITY()", False)
        ' Parameters are added in the same order as the SetParameter indexes below, from 0 for PO
        ' to 11 for JobID. Reordering one list without the other would bind values to the wrong
        ' columns. String columns are sent as AnsiString of size 250, and the three money-like
        ' columns as Currency.
        If cmad.IDbCommand.Parameters.Count = 0 Then
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialPO", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialDate", System.Data.DbType.Date))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialDD", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialSupplierID", System.Data.DbType.Int64))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialPart", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialHeatNo", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialHeatCert", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialQuantity", System.Data.DbType.Decimal))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VaiationMaterialAmount", System.Data.DbType.Currency))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialCostEx", System.Data.DbType.Currency))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialCostInc", System.Data.DbType.Currency))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.DbType.Int64))
        End If
        ' These ErrorMask bits select the ForeignKeyError and DupKey flags that are tested on the
        ' command after FetchData.
        cmad.ErrorMask = cmad.ErrorMask Or ErrorMask.ForeignKeyError
        cmad.ErrorMask = cmad.ErrorMask Or ErrorMask.DupKey
        cmad.SetParameter(0, Me.rowaVariationMaterials("VariationMaterialPO"))
        cmad.SetParameterDateObject(1, Me.rowaVariationMaterials("VariationMaterialDate"))
        cmad.SetParameter(2, Me.rowaVariationMaterials("VariationMaterialDD"))
        cmad.SetParameter(3, Me.rowaVariationMaterials("VariationMaterialSupplierID"))
        cmad.SetParameter(4, Me.rowaVariationMaterials("VariationMaterialPart"))
        cmad.SetParameter(5, Me.rowaVariationMaterials("VariationMaterialHeatNo"))
        cmad.SetParameter(6, Me.rowaVariationMaterials("VariationMaterialHeatCert"))
        cmad.SetParameter(7, Me.rowaVariationMaterials("VariationMaterialQuantity"))
        cmad.SetParameter(8, Me.rowaVariationMaterials("VaiationMaterialAmount"))
        cmad.SetParameter(9, Me.rowaVariationMaterials("VariationMaterialCostEx"))
        cmad.SetParameter(10, Me.rowaVariationMaterials("VariationMaterialCostInc"))
        cmad.SetParameter(11, Me.rowaVariationMaterials("JobID"))

        adReader = cmad.FetchData()
        ' After a foreign-key or duplicate-key failure there is no identity to read, so the row's
        ' key is left unchanged.
        If Not (cmad.ForeignKeyError OrElse cmad.DupKey) Then

            Me.rowaVariationMaterials.VariationMaterialID = Convert.ToInt64(adReader.GetDecimal(0))
        End If
        adReader.Close()

        ' CheckIntegrityErrorsAvariationmaterials always throws. The duplicate-key check, the
        ' Updated event and EndLevelAvariationmaterials therefore run only when no foreign-key
        ' failure occurred.
        If cmad.ForeignKeyError Then
            CheckIntegrityErrorsAvariationmaterials()

        End If
        If cmad.DupKey Then
            ' A duplicate key is reported as the ADO.NET ConstraintException, with the localized
            ' table name in the message.
            Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aVariationMaterials")))
        End If
        OnaVariationMaterialsUpdated(New aVariationMaterialsEventArgs(Me.rowaVariationMaterials, System.Data.StatementType.Insert))
        EndLevelAvariationmaterials()

    End Sub

    ''' <summary>
    ''' Overwrites every non-key column of the stored row identified by VariationMaterialID with the
    ''' row's current values. Only the foreign-key flag is masked, since the key itself is not
    ''' written.
    ''' </summary>
    Private Sub UpdateAvariationmaterials()

        CheckOptimisticConcurrencyAvariationmaterials()
        AfterConfirmAvariationmaterials()
        Dim cmad As ReadWriteCommand
        cmad = Me.connDefault.GetCommand("UPDATE [aVariationMaterials] SET [VariationMaterialPO]=@VariationMaterialPO, [VariationMaterialDate]=@VariationMaterialDate, [VariationMaterialDD]=@VariationMaterialDD, [VariationMaterialSupplierID]=@VariationMaterialSupplierID, [VariationMaterialPart]=@VariationMaterialPart, [VariationMaterialHeatNo]=@VariationMaterialHeatNo, [VariationMaterialHeatCert]=@VariationMaterialHeatCert, [VariationMaterialQuantity]=@VariationMaterialQuantity, [VaiationMaterialAmount]=@VaiationMaterialAmount, [VariationMaterialCostEx]=@VariationMaterialCostEx, [VariationMaterialCostInc]=@VariationMaterialCostInc, [JobID]=@JobID " & _
" WHERE [VariationMaterialID] = @VariationMaterialID", False)

        If cmad.IDbCommand.Parameters.Count = 0 Then
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialPO", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialDate", System.Data.DbType.Date))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialDD", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialSupplierID", System.Data.DbType.Int64))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialPart", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialHeatNo", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialHeatCert", System.Data.DbType.AnsiString, 250))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialQuantity", System.Data.DbType.Decimal))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VaiationMaterialAmount", System.Data.DbType.Currency))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialCostEx", System.Data.DbType.Currency))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialCostInc", System.Data.DbType.Currency))
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.DbType.Int64))
            ' @VariationMaterialID is added last, after the twelve SET parameters, matching index
            ' 12 and the WHERE clause.
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialID", System.Data.DbType.Int64))
        End If
        cmad.ErrorMask = cmad.ErrorMask Or ErrorMask.ForeignKeyError
        cmad.SetParameter(0, Me.rowaVariationMaterials("VariationMaterialPO"))
        cmad.SetParameterDateObject(1, Me.rowaVariationMaterials("VariationMaterialDate"))
        cmad.SetParameter(2, Me.rowaVariationMaterials("VariationMaterialDD"))
        cmad.SetParameter(3, Me.rowaVariationMaterials("VariationMaterialSupplierID"))
        cmad.SetParameter(4, Me.rowaVariationMaterials("VariationMaterialPart"))
        cmad.SetParameter(5, Me.rowaVariationMaterials("VariationMaterialHeatNo"))
        cmad.SetParameter(6, Me.rowaVariationMaterials("VariationMaterialHeatCert"))
        cmad.SetParameter(7, Me.rowaVariationMaterials("VariationMaterialQuantity"))
        cmad.SetParameter(8, Me.rowaVariationMaterials("VaiationMaterialAmount"))
        cmad.SetParameter(9, Me.rowaVariationMaterials("VariationMaterialCostEx"))
        cmad.SetParameter(10, Me.rowaVariationMaterials("VariationMaterialCostInc"))
        cmad.SetParameter(11, Me.rowaVariationMaterials("JobID"))
        cmad.SetParameter(12, Me.rowaVariationMaterials("VariationMaterialID"))

        ' ExecuteStmt is used because no result set is read back, unlike the insert, which reads
        ' the identity.
        cmad.ExecuteStmt()

        If cmad.ForeignKeyError Then
            CheckIntegrityErrorsAvariationmaterials()

        End If
        OnaVariationMaterialsUpdated(New aVariationMaterialsEventArgs(Me.rowaVariationMaterials, System.Data.StatementType.Update))
        EndLevelAvariationmaterials()
    End Sub

    ''' <summary>
    ''' Gx_mode is forced to Delete first, so that the concurrency check runs instead of being
    ''' skipped and the Updating event reports a delete.
    ''' </summary>
    Private Sub Delete()

        Me.Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyAvariationmaterials()
        AfterConfirmAvariationmaterials()

        Dim cmad As ReadWriteCommand
        cmad = Me.connDefault.GetCommand("DELETE FROM [aVariationMaterials] " & _
" WHERE [VariationMaterialID] = @VariationMaterialID", False)
        If cmad.IDbCommand.Parameters.Count = 0 Then
            cmad.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationMaterialID", System.Data.DbType.Int64))
        End If
        cmad.ErrorMask = cmad.ErrorMask Or ErrorMask.ForeignKeyError
        cmad.SetParameter(0, Me.rowaVariationMaterials("VariationMaterialID"))

        cmad.ExecuteStmt()
        ' A foreign-key error means the table's constraints rejected the DELETE. It is reported as
        ' Deklarit.InvalidDeleteException, and the in-memory row is left as it was.
        If cmad.ForeignKeyError Then
            Throw New Deklarit.InvalidDeleteException()
        End If

        OnaVariationMaterialsUpdated(New aVariationMaterialsEventArgs(Me.rowaVariationMaterials, System.Data.StatementType.Delete))
        ' The in-memory row is deleted only after the database delete and the Updated event.
        ' EndLevelAvariationmaterials runs with Gx_mode set to Delete, and the earlier mode is
        ' restored afterwards from sMode40.
        Me.rowaVariationMaterials.Delete()
        Me.sMode40 = Me.Gx_mode
        Me.Gx_mode = System.Data.StatementType.Delete
        EndLevelAvariationmaterials()
        Me.Gx_mode = Me.sMode40

    End Sub

    ''' <summary>
    ''' Resets IsModified to 0 after each completed insert, update or delete.
    ''' </summary>
    Private Sub EndLevelAvariationmaterials()

        Me.IsModified = 0

    End Sub

    ''' <summary>
    ''' Builds one of three SELECT forms for a single key. With maxRows &gt;= 0 and startRow 0 it is
    ''' a TOP query. With startRow &gt; 0 it is a ROW_NUMBER page: startRow 10 with maxRows 5 gives
    ''' DK_PAGENUM BETWEEN 11 AND 15. With a negative maxRows it is an unlimited query. Every form
    ''' orders by VariationMaterialID, so pages are consistent.
    ''' </summary>
    Private Sub ScanByVariationMaterialID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[VariationMaterialID] = @VariationMaterialID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString40 & "  FROM [aVariationMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[VariationMaterialID]"
            Else
                ' Only Integer paging values are concatenated into the SQL, and the key is bound
                ' through @VariationMaterialID. If startRow + maxRows exceeds Integer.MaxValue,
                ' VB's checked arithmetic throws OverflowException.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString40 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationMaterialID] ) AS DK_PAGENUM   FROM [aVariationMaterials] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString40 & " FROM [aVariationMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[VariationMaterialID] "
        End If

        Me.cmaVariationMaterialsSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If Me.cmaVariationMaterialsSelect5.IDbCommand.Parameters.Count = 0 Then
            Me.cmaVariationMaterialsSelect5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@VariationMaterialID", System.Data.DbType.Int64))
        End If
        Me.cmaVariationMaterialsSelect5.SetParameter(0, Me.rowaVariationMaterials("VariationMaterialID"))
        ' ScanLoadAvariationmaterials then uses the command's HasMoreRows for the first record.
        ' ScanNextAvariationmaterials sets HasMoreRows from Read for each later record.
        Me.aVariationMaterialsSelect5 = Me.cmaVariationMaterialsSelect5.FetchData()
        ' RcdFound40 is cleared before the first load, so it reflects only this scan.
        Me.RcdFound40 = 0
        ScanLoadAvariationmaterials()
        LoadDataAvariationmaterials(maxRows)
    End Sub
    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[JobID] = @JobID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString40 & "  FROM [aVariationMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[VariationMaterialID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString40 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationMaterialID] ) AS DK_PAGENUM   FROM [aVariationMaterials] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString40 & " FROM [aVariationMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[VariationMaterialID] "
        End If

        Me.cmaVariationMaterialsSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If Me.cmaVariationMaterialsSelect5.IDbCommand.Parameters.Count = 0 Then
            Me.cmaVariationMaterialsSelect5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@JobID", System.Data.DbType.Int64))
        End If
        Me.cmaVariationMaterialsSelect5.SetParameter(0, Me.rowaVariationMaterials("JobID"))
        Me.aVariationMaterialsSelect5 = Me.cmaVariationMaterialsSelect5.FetchData()
        Me.RcdFound40 = 0
        ScanLoadAvariationmaterials()
        LoadDataAvariationmaterials(maxRows)
    End Sub


    ''' <summary>
    ''' Uses the same SELECT forms over the whole table. m_WhereString is empty, so the only
    ''' restriction is the paging clause, and no parameter is bound.
    ''' </summary>
    Private Sub ScanStartAvariationmaterials(ByVal startRow As Integer, ByVal maxRows As Integer)

        Me.m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString40 & "  FROM [aVariationMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[VariationMaterialID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString40 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[VariationMaterialID] ) AS DK_PAGENUM   FROM [aVariationMaterials] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString40 & " FROM [aVariationMaterials] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[VariationMaterialID] "
        End If

        Me.cmaVariationMaterialsSelect5 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        Me.aVariationMaterialsSelect5 = Me.cmaVariationMaterialsSelect5.FetchData()
        Me.RcdFound40 = 0
        ScanLoadAvariationmaterials()
        LoadDataAvariationmaterials(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader, records in HasMoreRows whether a record was read, and loads that record
    ''' into the current row. At the end of the data RcdFound40 stays 0, which ends the loop in
    ''' LoadDataAvariationmaterials.
    ''' </summary>
    Private Sub ScanNextAvariationmaterials()

        Me.cmaVariationMaterialsSelect5.HasMoreRows = Me.aVariationMaterialsSelect5.Read()
        Me.RcdFound40 = 0
        ScanLoadAvariationmaterials()

    End Sub

    ''' <summary>
    ''' Copies the reader's current record into rowaVariationMaterials by position. The indexes 0 to
    ''' 12 follow the column order of m_SelectString40, so the two must change together. Without a
    ''' record it only sets Gx_mode, and RcdFound40 keeps the value the caller set.
    ''' </summary>
    Private Sub ScanLoadAvariationmaterials()

        Me.Gx_mode = System.Data.StatementType.Select
        If Me.cmaVariationMaterialsSelect5.HasMoreRows Then
            Me.RcdFound40 = 1
            Me.rowaVariationMaterials("VariationMaterialID") = Me.dsDefault.Db.GetInt64(Me.aVariationMaterialsSelect5, 0)
            Me.rowaVariationMaterials("VariationMaterialPO") = Me.dsDefault.Db.GetString(Me.aVariationMaterialsSelect5, 1)
            Me.rowaVariationMaterials("VariationMaterialDate") = Me.dsDefault.Db.GetDateTime(Me.aVariationMaterialsSelect5, 2)
            Me.rowaVariationMaterials("VariationMaterialDD") = Me.dsDefault.Db.GetString(Me.aVariationMaterialsSelect5, 3)
            Me.rowaVariationMaterials("VariationMaterialSupplierID") = Me.dsDefault.Db.GetInt64(Me.aVariationMaterialsSelect5, 4)
            Me.rowaVariationMaterials("VariationMaterialPart") = Me.dsDefault.Db.GetString(Me.aVariationMaterialsSelect5, 5)
            Me.rowaVariationMaterials("VariationMaterialHeatNo") = Me.dsDefault.Db.GetString(Me.aVariationMaterialsSelect5, 6)
            Me.rowaVariationMaterials("VariationMaterialHeatCert") = Me.dsDefault.Db.GetString(Me.aVariationMaterialsSelect5, 7)
            Me.rowaVariationMaterials("VariationMaterialQuantity") = Me.dsDefault.Db.GetDecimal(Me.aVariationMaterialsSelect5, 8)
            Me.rowaVariationMaterials("VaiationMaterialAmount") = Me.dsDefault.Db.GetDecimal(Me.aVariationMaterialsSelect5, 9)
            Me.rowaVariationMaterials("VariationMaterialCostEx") = Me.dsDefault.Db.GetDecimal(Me.aVariationMaterialsSelect5, 10)
            Me.rowaVariationMaterials("VariationMaterialCostInc") = Me.dsDefault.Db.GetDecimal(Me.aVariationMaterialsSelect5, 11)
            Me.rowaVariationMaterials("JobID") = Me.dsDefault.Db.GetInt64(Me.aVariationMaterialsSelect5, 12)
        End If

    End Sub

    Private Sub ScanEndAvariationmaterials()

        Me.aVariationMaterialsSelect5.Close()

    End Sub

    ''' <summary>
    ''' Raises the Updating event with the current row and statement type, right before each insert,
    ''' update or delete statement. A handler that throws stops the write, and inside Update that
    ''' rolls back the transaction.
    ''' </summary>
    Private Sub AfterConfirmAvariationmaterials()

        OnaVariationMaterialsUpdating(New aVariationMaterialsEventArgs(Me.rowaVariationMaterials, Me.Gx_mode))

    End Sub

    Private Sub CreateNewRowAvariationmaterials()

        Me.rowaVariationMaterials = Me.aVariationMaterialsSet.aVariationMaterials.NewaVariationMaterialsRow()

    End Sub

    ''' <summary>
    ''' Creates a row for the first record, then runs the scan between BeginLoadData and
    ''' EndLoadData. Afterwards it puts back the set's EnforceConstraints value that was saved
    ''' before loading.
    ''' </summary>
    Private Sub LoadChildAvariationmaterials(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowAvariationmaterials()
        Dim enforce As Boolean = Me.aVariationMaterialsSet.EnforceConstraints
        Me.aVariationMaterialsSet.aVariationMaterials.BeginLoadData()
        ScanStartAvariationmaterials(startRow, maxRows)
        Me.aVariationMaterialsSet.aVariationMaterials.EndLoadData()
        Me.aVariationMaterialsSet.EnforceConstraints = enforce

    End Sub

    ''' <summary>
    ''' Adds rows until the reader is exhausted or maxRows rows are loaded. Each pass adds the
    ''' filled row to the table, creates a new detached row and reads the next record into it. With
    ''' maxRows -1 the count never equals the limit, so all rows load; with maxRows 3 and five
    ''' records, the loop stops after three. The row left over from the last
    ''' CreateNewRowAvariationmaterials call is never added.
    ''' </summary>
    Private Sub LoadDataAvariationmaterials(ByVal maxRows As Integer)

        Dim rowsLoaded As Integer = 0
        If Not Me.RcdFound40 = 0 Then
            ' The first record is loaded a second time here. ScanLoadAvariationmaterials already
            ' copied it, so this writes the same values into the same row.
            ScanLoadAvariationmaterials()
            While Not Me.RcdFound40 = 0 AndAlso rowsLoaded <> maxRows
                rowsLoaded = rowsLoaded + 1
                LoadRowAvariationmaterials()
                CreateNewRowAvariationmaterials()
                ScanNextAvariationmaterials()
            End While
        End If
        ' The final ScanNextAvariationmaterials left RcdFound40 at 0, so it is set back to 1 when
        ' anything was loaded. FillByVariationMaterialID relies on this value.
        If rowsLoaded > 0 Then
            Me.RcdFound40 = 1
        End If

        ' The reader is closed on every path, including when the first fetch found nothing.
        ScanEndAvariationmaterials()
        If Me.aVariationMaterialsSet.aVariationMaterials.Count > 0 Then
            ' The current row is moved to the last table row, replacing the detached row that was
            ' never added.
            Me.rowaVariationMaterials = Me.aVariationMaterialsSet.aVariationMaterials.Item(Me.aVariationMaterialsSet.aVariationMaterials.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Unlike LoadChildAvariationmaterials, this does not create a row first, because the caller's
    ''' detached seed row must keep its key until the scan binds it. Constraints are restored, and
    ''' the current row is moved to the last table row, in the same way.
    ''' </summary>
    Private Sub LoadByVariationMaterialID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforce As Boolean = Me.aVariationMaterialsSet.EnforceConstraints
        Me.aVariationMaterialsSet.aVariationMaterials.BeginLoadData()
        ScanByVariationMaterialID(startRow, maxRows)
        Me.aVariationMaterialsSet.aVariationMaterials.EndLoadData()
        Me.aVariationMaterialsSet.EnforceConstraints = enforce
        If Me.aVariationMaterialsSet.aVariationMaterials.Count > 0 Then
            Me.rowaVariationMaterials = Me.aVariationMaterialsSet.aVariationMaterials.Item(Me.aVariationMaterialsSet.aVariationMaterials.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Same as LoadByVariationMaterialID, but the scan filters on the seed row's JobID.
    ''' </summary>
    Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforce As Boolean = Me.aVariationMaterialsSet.EnforceConstraints
        Me.aVariationMaterialsSet.aVariationMaterials.BeginLoadData()
        ScanByJobID(startRow, maxRows)
        Me.aVariationMaterialsSet.aVariationMaterials.EndLoadData()
        Me.aVariationMaterialsSet.EnforceConstraints = enforce
        If Me.aVariationMaterialsSet.aVariationMaterials.Count > 0 Then
            Me.rowaVariationMaterials = Me.aVariationMaterialsSet.aVariationMaterials.Item(Me.aVariationMaterialsSet.aVariationMaterials.Count - 1)
        End If

    End Sub


    Private Sub AddRowAvariationmaterials()

        Me.aVariationMaterialsSet.aVariationMaterials.AddaVariationMaterialsRow(Me.rowaVariationMaterials)

    End Sub
    ''' <summary>
    ''' Raised after each successful insert, update or delete, with the affected row and the
    ''' statement type.
    ''' </summary>
    Public Event aVariationMaterialsUpdated As aVariationMaterialsUpdateEventHandler

    Private Sub OnaVariationMaterialsUpdated(ByVal e As aVariationMaterialsEventArgs)

        ' aVariationMaterialsUpdatedEvent is the backing delegate that VB generates for the event.
        ' It is Nothing when no handler is attached.
        If Not aVariationMaterialsUpdatedEvent Is Nothing Then
            RaiseEvent aVariationMaterialsUpdated(Me, e)
        End If

    End Sub
    ''' <summary>
    ''' Raised before each insert, update or delete statement. A throwing handler prevents that
    ''' statement from running.
    ''' </summary>
    Public Event aVariationMaterialsUpdating As aVariationMaterialsUpdateEventHandler

    Private Sub OnaVariationMaterialsUpdating(ByVal e As aVariationMaterialsEventArgs)

        If Not aVariationMaterialsUpdatingEvent Is Nothing Then
            RaiseEvent aVariationMaterialsUpdating(Me, e)
        End If

    End Sub

    ''' <summary>
    ''' Disposes the DataStore created by InitializeMembers. Public operations pair
    ''' InitializeMembers with Cleanup, so the next operation builds a new store.
    ''' </summary>
    Protected Sub Cleanup()

        Me.dsDefault.Dispose()

    End Sub

    ''' <summary>
    ''' Carries the written row, and whether it was an insert, update or delete, to Updating and
    ''' Updated handlers. Row has a setter, so a handler can replace the row object held by the
    ''' args.
    ''' </summary>
    Public Class aVariationMaterialsEventArgs
        Inherits EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As aVariationMaterialsDataSet.aVariationMaterialsRow

        Public Sub New(ByVal row As aVariationMaterialsDataSet.aVariationMaterialsRow, ByVal statementType As System.Data.StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Public Property Row() As aVariationMaterialsDataSet.aVariationMaterialsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aVariationMaterialsDataSet.aVariationMaterialsRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by the keyed Fill when no row has the requested VariationMaterialID.
    ''' </summary>
    <Serializable()> _
    Public Class aVariationMaterialsNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub 'New

        'Required by the ISerializable interface...
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when an insert or update fails on a foreign key and the row's JobID is missing from
    ''' aJobs.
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
            MyBase.new(message, inner)
        End Sub 'New

        'Required by the ISerializable interface...
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class


    ''' <summary>
    ''' Thrown by the same integrity check when the referenced job exists, carrying the
    ''' 'refinterror' resource text.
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
            MyBase.new(message, inner)
        End Sub 'New

        'Required by the ISerializable interface...
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown when the command reports the row locked during the update-locked read of the
    ''' concurrency check.
    ''' </summary>
    <Serializable()> _
    Public Class aVariationMaterialsDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub 'New

        'Required by the ISerializable interface...
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown before an update or delete when the stored row has vanished or differs from the
    ''' captured original values.
    ''' </summary>
    <Serializable()> _
    Public Class aVariationMaterialsDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.new(message, inner)
        End Sub 'New

        'Required by the ISerializable interface...
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Signature shared by the Updating and Updated events.
    ''' </summary>
    Public Delegate Sub aVariationMaterialsUpdateEventHandler(ByVal sender As Object, ByVal e As aVariationMaterialsEventArgs)

''' <summary>
''' Set to 1 after a scan or key read found a record, and to 0 otherwise.
''' </summary>
Private RcdFound40 As Short
Private IsModified As Short
''' <summary>
''' Column list shared by all scan queries. Its order fixes the reader positions 0 to 12 used in
''' ScanLoadAvariationmaterials.
''' </summary>
Private ReadOnly m_SelectString40 As String = "TM1.[VariationMaterialID], TM1.[VariationMaterialPO], TM1.[VariationMaterialDate], TM1.[VariationMaterialDD], TM1.[VariationMaterialSupplierID], TM1.[VariationMaterialPart], TM1.[VariationMaterialHeatNo], TM1.[VariationMaterialHeatCert], TM1.[VariationMaterialQuantity], TM1.[VaiationMaterialAmount], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialCostInc], TM1.[JobID]"
Private recordCount As Integer
Private scmdbuf As String
Private m_WhereString As String
''' <summary>
''' True while the row being written was in the Deleted state in the set.
''' </summary>
Private _Gxremove As Boolean
''' <summary>
''' Running result of the grouped column comparisons in
''' CheckOptimisticConcurrencyAvariationmaterials.
''' </summary>
Private _Condition As Boolean
Private dsDefault As Deklarit.Data.DataStore
Private resourceManager As System.Resources.ResourceManager
Private resourceManagerTables As System.Resources.ResourceManager
Private connDefault As Deklarit.Data.ReadWriteConnection
Private rowaVariationMaterials As aVariationMaterialsDataSet.aVariationMaterialsRow
Private cmaVariationMaterialsSelect1 As Deklarit.Data.ReadWriteCommand
Private aVariationMaterialsSelect1 As System.Data.IDataReader
Private cmaVariationMaterialsSelect2 As Deklarit.Data.ReadWriteCommand
Private aVariationMaterialsSelect2 As System.Data.IDataReader
''' <summary>
''' This command and reader pair stays in fields so that ScanLoadAvariationmaterials,
''' ScanNextAvariationmaterials and ScanEndAvariationmaterials can share one open reader across
''' calls.
''' </summary>
Private cmaVariationMaterialsSelect5 As Deklarit.Data.ReadWriteCommand
Private aVariationMaterialsSelect5 As System.Data.IDataReader
''' <summary>
''' The statement kind for the current row. It decides whether the concurrency check runs and is
''' passed to Updating handlers.
''' </summary>
Private Gx_mode As System.Data.StatementType
Private sMode40 As System.Data.StatementType
''' <summary>
''' Snapshots of the row's values before the edit, one for each column except the key, compared in
''' the concurrency check.
''' </summary>
Private m__VariationMaterialPOOriginal As Object
Private m__VariationMaterialDateOriginal As Object
Private m__VariationMaterialDDOriginal As Object
Private m__VariationMaterialSupplierIDOriginal As Object
Private m__VariationMaterialPartOriginal As Object
Private m__VariationMaterialHeatNoOriginal As Object
Private m__VariationMaterialHeatCertOriginal As Object
Private m__VariationMaterialQuantityOriginal As Object
Private m__VaiationMaterialAmountOriginal As Object
Private m__VariationMaterialCostExOriginal As Object
Private m__VariationMaterialCostIncOriginal As Object
Private m__JobIDOriginal As Object

''' <summary>
''' The order of these steps matters. The data set is replaced first. Initialize then resets state
''' and resolves the transaction. Only after that is a new DataStore built for SQL Server from
''' Configuration.ConnectionString and the transaction slot name.
''' </summary>
Private Sub InitializeMembers()

    Me.aVariationMaterialsSet = New aVariationMaterialsDataSet()
    Initialize()
    Me.dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

End Sub

''' <summary>
''' Resets every per-call field, so that nothing from an earlier operation carries into this one.
''' </summary>
Private Sub Initialize()

    Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
    Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
    Me.RcdFound40 = 0
    Me.scmdbuf = ""
    Me.recordCount = 0
    Me._Gxremove = False
    ' Each snapshot slot gets a fresh Object that equals no column value.
    ' ReadRowAvariationmaterials replaces them before any comparison is made.
    Me.m__VariationMaterialPOOriginal = New Object
    Me.m__VariationMaterialDateOriginal = New Object
    Me.m__VariationMaterialDDOriginal = New Object
    Me.m__VariationMaterialSupplierIDOriginal = New Object
    Me.m__VariationMaterialPartOriginal = New Object
    Me.m__VariationMaterialHeatNoOriginal = New Object
    Me.m__VariationMaterialHeatCertOriginal = New Object
    Me.m__VariationMaterialQuantityOriginal = New Object
    Me.m__VaiationMaterialAmountOriginal = New Object
    Me.m__VariationMaterialCostExOriginal = New Object
    Me.m__VariationMaterialCostIncOriginal = New Object
    Me.m__JobIDOriginal = New Object
    Me._Condition = False
    Me.IsModified = 0
    Me.m_WhereString = ""
    'Track the current transaction
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
        Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        ' Assigning through the Transaction property cleared this flag, so it is set back to True
        ' to mark the value as taken from the slot.
        m_TransactionFromSlot = True
    End If
End Sub

End Class
