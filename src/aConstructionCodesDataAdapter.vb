' Loads and saves rows of the aConstructionCodes SQL Server table through a typed data set, and
' offers the IDataAdapter contract plus key lookup, paging and count queries. Each public
' operation rebuilds its state with InitializeMembers, gets a connection from a fresh DataStore,
' runs its queries and then disposes the store in Cleanup. Reads go through a scan pipeline: a
' ScanStart or ScanBy method builds the SELECT, ScanLoad copies the reader's current row into the
' shared rowaConstructionCodes field, and LoadData adds rows to the table until the reader or the
' page runs out. Update handles every changed row inside one transaction, checks the description's
' original value before each write, raises Updating and Updated events around each statement, and
' rolls back the whole batch on the first failure.
Imports System.Data.Common
Imports System.Globalization
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Data.Helpers

''' <summary>
''' Keeps per-call state in fields, so one instance should not run two operations at the same time;
''' each public method reinitializes these fields before it uses them.
''' </summary>
Public Class aConstructionCodesDataAdapter
    Implements System.Data.IDataAdapter, IaConstructionCodesDataAdapter

#Region "Declarations"
    ''' <summary>
    ''' The typed data set the current operation reads into or writes from. InitializeMembers
    ''' replaces it, and the public methods then point it at the caller's set.
    ''' </summary>
    Private aConstructionCodesSet As aConstructionCodesDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread's named data slot rather than set
    ''' through the Transaction property. It lets Initialize refresh that transaction on every call
    ''' without overwriting one the caller supplied.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

#Region "DataRow"
    ''' <summary>
    ''' The row every scan, concurrency check and statement works on. During reads it is a scratch
    ''' row that is filled before it is added to the table; during Update it is the row being saved,
    ''' or a copy of it for deletions.
    ''' </summary>
    Private rowaConstructionCodes As aConstructionCodesDataSet.aConstructionCodesRow
#End Region

    ''' <summary>
    ''' Created once by GetFillParameters and returned by reference, so a Value the caller sets on
    ''' element 0 is what the parameterless typed Fill later reads.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Column list shared by every scan query. Columns are read back by position (0 = ID, 1 =
    ''' description), so the order here must match ScanLoadAconstructioncodes.
    ''' </summary>
    Private ReadOnly m_SelectString26 As String = "TM1.[ConstructionCodeID], TM1.[ConstructionCodeDescription]"

#Region "Events"

    Public Delegate Sub aConstructionCodesUpdateEventHandler( _
        ByVal sender As Object, _
        ByVal e As aConstructionCodesEventArgs)

    ' aConstructionCodes updated
    Public Event aConstructionCodesUpdated As aConstructionCodesUpdateEventHandler

    ' aConstructionCodes updating
    Public Event aConstructionCodesUpdating As aConstructionCodesUpdateEventHandler

#End Region

#End Region

#Region "Flags for GX"
    ''' <summary>
    ''' 1 when the last key lookup or scan step found a row, 0 otherwise. FillByConstructionCodeID
    ''' turns it into its Boolean result.
    ''' </summary>
    Private RcdFound26 As Short
    Private IsModified As Short ' Record modified
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean

    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection
    Private cmaConstructionCodesSelect1 As ReadWriteCommand
    Private aConstructionCodesSelect1 As IDataReader
    Private cmaConstructionCodesSelect4 As ReadWriteCommand
    Private aConstructionCodesSelect4 As IDataReader

    Private Gx_mode As StatementType
    Private sMode26 As StatementType

    ''' <summary>
    ''' Description as it was when the row was loaded. The concurrency check compares the database
    ''' value against it before an update or delete.
    ''' </summary>
    Private m__ConstructionCodeDescriptionOriginal As System.Object

    ''' <summary>
    ''' Runs at the start of every public operation because Cleanup disposes dsDefault. The
    ''' DataStore is given the thread-slot name, and Initialize resolves the transaction before the
    ''' store is built.
    ''' </summary>
    Private Sub InitializeMembers()
        aConstructionCodesSet = New aConstructionCodesDataSet
        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting a transaction here makes the adapter keep it across calls: the setter clears
    ''' m_TransactionFromSlot, so Initialize no longer replaces it with the thread-slot value.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
#End Region

#Region "IDataAdapter Members"
    ''' <summary>
    ''' Always reports Passthrough. The setter discards the value it is given.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore. The setter discards the value it is given.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Queries nothing and ignores schemaType. It returns the tables already defined in the given
    ''' data set, in their existing order.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim schemaTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(schemaTables, 0)
        Return schemaTables
    End Function
#End Region

    ''' <summary>
    ''' Both record overloads read the key from the ConstructionCodeID column and convert it with
    ''' CLng. A missing column or a non-numeric value fails before any query runs.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aConstructionCodesDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("ConstructionCodeID")))
    End Function
    Public Overridable Function Fill(ByVal dataSet As aConstructionCodesDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord.Item("ConstructionCodeID")))
    End Function

    ''' <summary>
    ''' Loads one row by key and returns 0 whether or not a row was found. When nothing is found it
    ''' throws aConstructionCodesNotFoundException, with the message built from the "inex" resource
    ''' format and the table's display name.
    ''' </summary>
    Public Overridable Function Fill( _
        ByVal dataSet As aConstructionCodesDataSet, _
        ByVal constructionCodeID As Long) As Integer Implements IaConstructionCodesDataAdapter.Fill

        If Not FillByConstructionCodeID(dataSet, constructionCodeID) Then
            Throw New aConstructionCodesNotFoundException( _
                String.Format( _
                    CultureInfo.InvariantCulture, _
                    resourceManager.GetString("inex"), _
                    resourceManagerTables.GetString("aConstructionCodes")))
        End If

        Return 0

    End Function

#Region "Fill multiple"
    Public Overridable Function Fill(ByVal dataSet As aConstructionCodesDataSet) As Integer Implements IaConstructionCodesDataAdapter.Fill

        ' Checks both that the parameter array exists and that a value was assigned. A freshly
        ' created parameter with no value falls through to loading every row.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Once GetFillParameters has been called and its value set, this overload loads the
            ' single record given by the parameter's value. A non-numeric value fails in
            ' Long.Parse.
            Me.Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                ' Loads the whole table: startRow 0 with maxRows -1 selects the unpaged query in
                ' ScanStartAconstructioncodes, with no row limit in LoadDataAconstructioncodes.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                aConstructionCodesSet = dataSet

                LoadChildAconstructioncodes(0, -1)

                ' Marks the loaded rows Unchanged, so a later Update call sees no changes until
                ' the caller edits them.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If

        Return 0

    End Function
#End Region

#Region "Get By Key(s)"
    ''' <summary>
    ''' Returns True when the key exists. The row built here holds only the key and is not added to
    ''' the table; the scan uses its ID as the query parameter, and LoadData adds a filled row for
    ''' each match.
    ''' </summary>
    Public Overridable Function FillByConstructionCodeID( _
        ByVal dataSet As aConstructionCodesDataSet, _
        ByVal constructionCodeID As Long) As Boolean Implements IaConstructionCodesDataAdapter.FillByConstructionCodeID

        InitializeMembers()
        ' The connection is taken before the Try block, so if getting it fails Cleanup is never
        ' reached for this call.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        aConstructionCodesSet = dataSet

        rowaConstructionCodes = aConstructionCodesSet.aConstructionCodes.NewaConstructionCodesRow
        rowaConstructionCodes.ConstructionCodeID = constructionCodeID

        Try
            LoadByConstructionCodeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' RcdFound26 is left at 1 by LoadDataAconstructioncodes when at least one row was added,
        ' so True means the data set now holds the row.
        If RcdFound26 = 0 Then
            Return False
        Else
            Return True
        End If

    End Function
#End Region

    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet is filled through a temporary typed set
    ''' whose tables and rows are then merged into the caller's set; that branch returns 0 instead
    ''' of the typed Fill's result.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IaConstructionCodesDataAdapter.Fill, System.Data.IDataAdapter.Fill

        aConstructionCodesSet = TryCast(dataSet, aConstructionCodesDataSet)

        If Not aConstructionCodesSet Is Nothing Then
            Return Fill(aConstructionCodesSet)
        Else
            aConstructionCodesSet = New aConstructionCodesDataSet
            Fill(aConstructionCodesSet)
            dataSet.Merge(aConstructionCodesSet)
            Return 0
        End If

    End Function

#Region "Fill paged data"
    ''' <summary>
    ''' Loads at most maxRows rows after skipping startRow rows in ID order; for example startRow 20
    ''' and maxRows 10 load rows 21 to 30. A negative maxRows loads every row from the start.
    ''' Returns 0 regardless of how many rows were loaded.
    ''' </summary>
    Public Overridable Function FillPage( _
        ByVal dataSet As aConstructionCodesDataSet, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer Implements IaConstructionCodesDataAdapter.FillPage

        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        aConstructionCodesSet = dataSet

        Try
            LoadChildAconstructioncodes(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function
#End Region

#Region "Get record count"
    ''' <summary>
    ''' Returns the row count of the whole table. The connection is opened inside
    ''' GetInternalRecordCount, and Cleanup still disposes the store if that query fails.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaConstructionCodesDataAdapter.GetRecordCount
        Try
            InitializeMembers()

            Return GetInternalRecordCount()

        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The count uses NOLOCK, so it can include uncommitted rows from other transactions.
        cmaConstructionCodesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aConstructionCodes] WITH (NOLOCK) ", False)
        aConstructionCodesSelect1 = cmaConstructionCodesSelect1.FetchData()

        ' A DBNull count is returned as 0.
        If aConstructionCodesSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aConstructionCodesSelect1.GetInt32(0)
        End If
        aConstructionCodesSelect1.Close()

        Return recordCount

    End Function
#End Region

#Region "Static Fill method"
    ''' <summary>
    ''' Builds the parameter with the provider factory's registered SqlClient factory. Only the
    ''' first call creates it; later calls return the same array and keep any Value already set.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim paramConstructionCodeID As DbParameter = factory.CreateParameter()
            paramConstructionCodeID.ParameterName = "ConstructionCodeID"
            paramConstructionCodeID.DbType = DbType.Int64

            Me.fillDataParameters = New DbParameter() {paramConstructionCodeID}

        End If

        Return fillDataParameters
    End Function
#End Region

#Region "Update"

    ''' <summary>
    ''' Saves every changed row of the typed set inside one transaction. AcceptChanges runs only
    ''' after the commit, so on failure the caller's rows keep their pending changes and can be
    ''' retried.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer _
        Implements IaConstructionCodesDataAdapter.Update, System.Data.IDataAdapter.Update
        InitializeMembers()

        ' A DataSet that is not an aConstructionCodesDataSet makes CType throw here. Only a null
        ' argument reaches the ArgumentException branch below.
        aConstructionCodesSet = CType(dataSet, aConstructionCodesDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not aConstructionCodesSet Is Nothing Then
            Try
                connDefault.BeginTransaction()

                For Each constructionCodeRow As aConstructionCodesDataSet.aConstructionCodesRow In aConstructionCodesSet.aConstructionCodes
                    rowaConstructionCodes = constructionCodeRow

                    ' Each changed row is routed by its state: Added rows are inserted, deleted
                    ' rows (flagged by ReadRowAconstructioncodes) are deleted, and everything else
                    ' is updated.
                    If IsRowChanged(rowaConstructionCodes) Then
                        ' Must run before the dispatch, because it sets Gx_mode, captures the
                        ' original description, sets _Gxremove and, for deletions, swaps in the
                        ' copied row.
                        ReadRowAconstructioncodes()
                        If rowaConstructionCodes.RowState = DataRowState.Added Then
                            InsertAconstructioncodes()
                        ElseIf _Gxremove Then
                            Me.Delete()
                        Else
                            UpdateAconstructioncodes()
                        End If
                    End If
                Next

                connDefault.Commit()

                dataSet.AcceptChanges()
            Catch exception As Exception
                ' Any failure on any row undoes the statements already run for earlier rows in
                ' this call.
                connDefault.Rollback()
                Throw exception
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' InitializeMembers has already run, so resourceManager is available for the message
            ' even though no work was done.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return 0

    End Function

#Region "Rows Processing"

    ''' <summary>
    ''' Adds the filled scratch row to the table; LoadDataAconstructioncodes then creates a fresh
    ''' scratch row before reading the next record.
    ''' </summary>
    Private Sub LoadRowAconstructioncodes()
        AddRowAconstructioncodes()
    End Sub

    ''' <summary>
    ''' Prepares rowaConstructionCodes for saving. Added rows have no Original version in ADO.NET,
    ''' so their current description is used as the reference value instead.
    ''' </summary>
    Private Sub ReadRowAconstructioncodes()
        Gx_mode = Mode.FromRowState(rowaConstructionCodes.RowState)

        If rowaConstructionCodes.RowState <> DataRowState.Added Then
            ' For modified and deleted rows the Original version is the value read from the
            ' database, which is what the concurrency check expects to find.
            m__ConstructionCodeDescriptionOriginal = rowaConstructionCodes.Item("ConstructionCodeDescription", DataRowVersion.Original)
        Else
            m__ConstructionCodeDescriptionOriginal = rowaConstructionCodes.Item("ConstructionCodeDescription")
        End If

        _Gxremove = (rowaConstructionCodes.RowState = DataRowState.Deleted)

        If _Gxremove Then
            ' A deleted row's current values cannot be read in ADO.NET, so the statements that
            ' follow work on a copy built from its original values. That copy supplies the key for
            ' the concurrency check and the DELETE.
            rowaConstructionCodes = CType(DataSetUtil.CloneOriginalDataRow(rowaConstructionCodes), aConstructionCodesDataSet.aConstructionCodesRow)
        End If
    End Sub

#End Region

#Region "Get By Key(s)"
    ''' <summary>
    ''' Reads one row by key into rowaConstructionCodes and sets RcdFound26. It overwrites the row's
    ''' key and description in place and does not add the row to any table.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim dr As IDataReader

        Dim cmaConstructionCodes As ReadWriteCommand = _
            connDefault.GetCommand("SELECT [ConstructionCodeID], [ConstructionCodeDescription] FROM [aConstructionCodes] WITH (NOLOCK) WHERE [ConstructionCodeID] = @ConstructionCodeID ", False)

        ' The command may already carry its parameter from an earlier use, so the parameter is
        ' added only when the collection is empty, and its value is then set by position.
        If cmaConstructionCodes.IDbCommand.Parameters.Count = 0 Then
            cmaConstructionCodes.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
        End If
        cmaConstructionCodes.SetParameter(0, rowaConstructionCodes.Item("ConstructionCodeID"))

        dr = cmaConstructionCodes.FetchData()

        If cmaConstructionCodes.HasMoreRows Then
            Me.RcdFound26 = 1
            rowaConstructionCodes.Item("ConstructionCodeID") = dsDefault.Db.GetInt64(dr, 0)
            rowaConstructionCodes.Item("ConstructionCodeDescription") = dsDefault.Db.GetString(dr, 1)

            sMode26 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode26
        Else
            Me.RcdFound26 = 0
        End If
        dr.Close()

    End Sub
#End Region

#Region "CheckOptimisticConcurrency"
    ''' <summary>
    ''' Runs for updates and deletes only. It re-reads the row with UPDLOCK inside the transaction
    ''' that Update began, so the row stays locked until commit or rollback.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAconstructioncodes()

        If Not (Gx_mode = StatementType.Insert) Then

            Dim cmaConstructionCodes As ReadWriteCommand = _
                connDefault.GetCommand("SELECT [ConstructionCodeID], [ConstructionCodeDescription] FROM [aConstructionCodes] WITH (UPDLOCK) WHERE [ConstructionCodeID] = @ConstructionCodeID ", False)

            If cmaConstructionCodes.IDbCommand.Parameters.Count = 0 Then
                cmaConstructionCodes.IDbCommand.Parameters.Add( _
                    dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
            End If
            cmaConstructionCodes.SetParameter(0, rowaConstructionCodes.Item("ConstructionCodeID"))

            Dim dr As IDataReader = cmaConstructionCodes.FetchData()

            ' A row another session holds locked raises aConstructionCodesDataLockedException; the
            ' reader is closed first.
            If cmaConstructionCodes.Locked Then
                dr.Close()
                Throw New aConstructionCodesDataLockedException( _
                    String.Format( _
                        CultureInfo.InvariantCulture, _
                        resourceManager.GetString("lock"), _
                        resourceManagerTables.GetString("aConstructionCodes")))
            End If

            ' Fails when the row is gone or its description differs from the captured original.
            ' For example, a row loaded as "Framing" that another user has since changed to
            ' "Roofing" throws aConstructionCodesDataChangedException, and Update rolls back the
            ' whole batch.
            If Not (cmaConstructionCodes.HasMoreRows _
                AndAlso StringUtil.ObjectStringEquals(Me.m__ConstructionCodeDescriptionOriginal, dsDefault.Db.GetString(dr, 1))) Then

                dr.Close()
                Throw New aConstructionCodesDataChangedException( _
                    String.Format( _
                        CultureInfo.InvariantCulture, _
                        resourceManager.GetString("waschg"), _
                        resourceManagerTables.GetString("aConstructionCodes")))
            End If

            dr.Close()
        End If
    End Sub
#End Region

#Region "Insert"
    ''' <summary>
    ''' The key column is not written by the INSERT, which suggests the database generates it;
    ''' SELECT SCOPE_IDENTITY() returns the new value in the same round trip.
    ''' CheckOptimisticConcurrency does nothing here when Gx_mode is Insert.
    ''' </summary>
    Private Sub InsertAconstructioncodes()

        CheckOptimisticConcurrencyAconstructioncodes()
        ' Raises aConstructionCodesUpdating before the statement runs, so handlers see the row
        ' before the database changes. An exception from a handler makes Update roll back.
        AfterConfirmAconstructioncodes()

        Dim resultSet As IDataReader

        Dim cmaConstructionCodes As ReadWriteCommand = _
            connDefault.GetCommand("INSERT INTO [aConstructionCodes] ([ConstructionCodeDescription]) VALUES (@ConstructionCodeDescription); SELECT SCOPE_IDENTITY()", False)

        If cmaConstructionCodes.IDbCommand.Parameters.Count = 0 Then
            cmaConstructionCodes.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@ConstructionCodeDescription", DbType.AnsiString, 100))
        End If
        ' Combines the new flag with the flags already on the mask instead of replacing them.
        cmaConstructionCodes.ErrorMask = _
            cmaConstructionCodes.ErrorMask Or ErrorMask.AlreadyExists
        cmaConstructionCodes.SetParameter(0, rowaConstructionCodes.Item("ConstructionCodeDescription"))

        resultSet = cmaConstructionCodes.FetchData()

        ' SCOPE_IDENTITY returns a decimal, so it is read with GetDecimal and converted; for
        ' example 42D gives 42. The new ID is written into the row, so the Updated handlers and
        ' the caller's data set see it.
        rowaConstructionCodes.ConstructionCodeID = Convert.ToInt64(resultSet.GetDecimal(0))
        resultSet.Close()

        OnaConstructionCodesUpdated(New aConstructionCodesEventArgs(rowaConstructionCodes, StatementType.Insert))

        EndLevelAconstructioncodes()

    End Sub
#End Region

#Region "Update"
    ''' <summary>
    ''' Writes only the description, keyed by ID. It runs after the concurrency check has locked the
    ''' row and confirmed that its description is still the original one.
    ''' </summary>
    Private Sub UpdateAconstructioncodes()

        CheckOptimisticConcurrencyAconstructioncodes()
        AfterConfirmAconstructioncodes()

        Dim cmaConstructionCodes As ReadWriteCommand = _
            connDefault.GetCommand("UPDATE [aConstructionCodes] SET [ConstructionCodeDescription]=@ConstructionCodeDescription  WHERE [ConstructionCodeID] = @ConstructionCodeID", False)

        If cmaConstructionCodes.IDbCommand.Parameters.Count = 0 Then
            cmaConstructionCodes.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@ConstructionCodeDescription", DbType.AnsiString, 100))
            cmaConstructionCodes.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
        End If
        cmaConstructionCodes.SetParameter(0, rowaConstructionCodes.Item("ConstructionCodeDescription"))
        cmaConstructionCodes.SetParameter(1, rowaConstructionCodes.Item("ConstructionCodeID"))

        cmaConstructionCodes.ExecuteStmt()

        OnaConstructionCodesUpdated(New aConstructionCodesEventArgs(rowaConstructionCodes, StatementType.Update))

        EndLevelAconstructioncodes()

    End Sub
#End Region

#Region "Delete"
    ''' <summary>
    ''' Gx_mode is forced to Delete so that CheckOptimisticConcurrency runs and the Updating event
    ''' reports a delete. The key comes from the row copied in ReadRowAconstructioncodes.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyAconstructioncodes()
        AfterConfirmAconstructioncodes()

        Dim cmaConstructionCodes As ReadWriteCommand = _
            connDefault.GetCommand("DELETE FROM [aConstructionCodes]  WHERE [ConstructionCodeID] = @ConstructionCodeID", False)

        If cmaConstructionCodes.IDbCommand.Parameters.Count = 0 Then
            cmaConstructionCodes.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
        End If
        ' Adding the ForeignKey flag makes a reference violation show up in ForeignKeyError after
        ' ExecuteStmt, which is checked below.
        cmaConstructionCodes.ErrorMask = _
            cmaConstructionCodes.ErrorMask Or ErrorMask.ForeignKey
        cmaConstructionCodes.SetParameter(0, rowaConstructionCodes.Item("ConstructionCodeID"))

        cmaConstructionCodes.ExecuteStmt()

        ' On a foreign-key violation the aJobs table is queried to produce a specific exception.
        ' If no referencing job is found, execution goes on as though the delete succeeded.
        If cmaConstructionCodes.ForeignKeyError Then
            CheckDeleteErrorsAconstructioncodes()
        End If

        OnaConstructionCodesUpdated(New aConstructionCodesEventArgs(rowaConstructionCodes, StatementType.Delete))

        ' Deletes the copied row; the caller's own row is already in the Deleted state and is
        ' finalized by AcceptChanges in Update.
        rowaConstructionCodes.Delete()

        ' Gx_mode is saved and restored around EndLevel, so the value it held before this step is
        ' back in place afterwards.
        sMode26 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAconstructioncodes()

        Gx_mode = Me.sMode26

    End Sub

    ''' <summary>
    ''' Throws aJobsInvalidDeleteException when at least one aJobs row still points to this
    ''' construction code. The message is built from the "del" resource format without an explicit
    ''' culture.
    ''' </summary>
    Private Sub CheckDeleteErrorsAconstructioncodes()
        Dim dr As IDataReader

        Dim cmaJobs As ReadWriteCommand = _
            connDefault.GetCommand("SELECT TOP 1 [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [ConstructionCodeID] = @ConstructionCodeID ", False)

        If cmaJobs.IDbCommand.Parameters.Count = 0 Then
            cmaJobs.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
        End If

        cmaJobs.SetParameter(0, rowaConstructionCodes.Item("ConstructionCodeID"))

        dr = cmaJobs.FetchData()

        If cmaJobs.HasMoreRows Then
            dr.Close()
            Throw New aJobsInvalidDeleteException( _
                String.Format( _
                    resourceManager.GetString("del"), _
                    "aJobs"))
        End If

        dr.Close()

    End Sub
#End Region

    ''' <summary>
    ''' Resets the modified flag after each insert, update or delete.
    ''' </summary>
    Private Sub EndLevelAconstructioncodes()

        Me.IsModified = 0

    End Sub

#End Region

#Region "Scanning - Fill Children"

    ''' <summary>
    ''' Builds the key-filtered query used by FillByConstructionCodeID. The branches match
    ''' ScanStartAconstructioncodes but add a WHERE on ConstructionCodeID.
    ''' </summary>
    Private Sub ScanByConstructionCodeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[ConstructionCodeID] = @ConstructionCodeID"

        ' Verifies if paging parameters were passed.
        ' If not, full table scan will be performed.
        If maxRows >= 0 Then
            ' With startRow 0 a TOP query is enough; for example maxRows 10 gives SELECT TOP 10.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString26 & _
                    "  FROM [aConstructionCodes] TM1 WITH (NOLOCK)" & m_WhereString & _
                    " ORDER BY TM1.[ConstructionCodeID]"
            Else
                ' For later pages ROW_NUMBER numbers rows in ID order and keeps a closed range;
                ' startRow 20 and maxRows 10 give BETWEEN 21 AND 30.
                scmdbuf = " SELECT * " & _
                    "FROM ( SELECT  " & m_SelectString26 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ConstructionCodeID] ) AS DK_PAGENUM  " & _
                    " FROM [aConstructionCodes] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & _
                    (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' A negative maxRows means no limit; callers pass -1 for this.
            scmdbuf = "SELECT " & m_SelectString26 & " FROM [aConstructionCodes] TM1 WITH (NOLOCK)" & _
                m_WhereString & _
                " ORDER BY TM1.[ConstructionCodeID] "
        End If

        cmaConstructionCodesSelect4 = connDefault.GetCommand(scmdbuf, False)

        If cmaConstructionCodesSelect4.IDbCommand.Parameters.Count = 0 Then
            cmaConstructionCodesSelect4.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
        End If
        cmaConstructionCodesSelect4.SetParameter(0, rowaConstructionCodes.Item("ConstructionCodeID"))

        aConstructionCodesSelect4 = cmaConstructionCodesSelect4.FetchData()
        ' ScanLoad sets RcdFound26 to 1 only if the reader has a first row, so reset it here to
        ' report an empty result.
        RcdFound26 = 0
        ScanLoadAconstructioncodes()

        LoadDataAconstructioncodes(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes as ScanByConstructionCodeID with an empty WHERE clause, so it reads the
    ''' whole table in ID order or one page of it. It needs no parameters.
    ''' </summary>
    Private Sub ScanStartAconstructioncodes(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""

        ' Verifies if paging parameters were passed.
        ' If not, full table scan will be performed.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString26 & _
                    "  FROM [aConstructionCodes] TM1 WITH (NOLOCK)" & m_WhereString & _
                    " ORDER BY TM1.[ConstructionCodeID]"
            Else
                scmdbuf = " SELECT * " & _
                    "FROM ( SELECT  " & m_SelectString26 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ConstructionCodeID] ) AS DK_PAGENUM  " & _
                    " FROM [aConstructionCodes] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & _
                    (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString26 & " FROM [aConstructionCodes] TM1 WITH (NOLOCK)" & _
                m_WhereString & _
                " ORDER BY TM1.[ConstructionCodeID] "
        End If

        cmaConstructionCodesSelect4 = connDefault.GetCommand(scmdbuf, False)
        aConstructionCodesSelect4 = cmaConstructionCodesSelect4.FetchData()
        RcdFound26 = 0
        ScanLoadAconstructioncodes()

        LoadDataAconstructioncodes(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader and records the result in HasMoreRows, which ScanLoadAconstructioncodes
    ''' tests before copying values.
    ''' </summary>
    Private Sub ScanNextAconstructioncodes()

        cmaConstructionCodesSelect4.HasMoreRows = aConstructionCodesSelect4.Read()
        RcdFound26 = 0
        ScanLoadAconstructioncodes()

    End Sub

    ''' <summary>
    ''' Copies the reader's current record into rowaConstructionCodes by column position. It sets
    ''' RcdFound26 only on success and leaves it unchanged otherwise, so callers reset it to 0
    ''' first.
    ''' </summary>
    Private Sub ScanLoadAconstructioncodes()

        Gx_mode = StatementType.Select
        If cmaConstructionCodesSelect4.HasMoreRows Then
            RcdFound26 = 1

            rowaConstructionCodes.Item("ConstructionCodeID") = dsDefault.Db.GetInt64(aConstructionCodesSelect4, 0)
            rowaConstructionCodes.Item("ConstructionCodeDescription") = dsDefault.Db.GetString(aConstructionCodesSelect4, 1)

        End If
    End Sub

    Private Sub ScanEndAconstructioncodes()

        aConstructionCodesSelect4.Close()

    End Sub

    ''' <summary>
    ''' Raises the Updating event with the current Gx_mode. Insert, Update and Delete each call it
    ''' after the concurrency check and before running their SQL.
    ''' </summary>
    Private Sub AfterConfirmAconstructioncodes()

        OnaConstructionCodesUpdating(New aConstructionCodesEventArgs(rowaConstructionCodes, Gx_mode))

    End Sub
#End Region

    ''' <summary>
    ''' The new row is detached; it joins the table only when LoadRowAconstructioncodes adds it.
    ''' </summary>
    Private Sub CreateNewRowAconstructioncodes()
        rowaConstructionCodes = aConstructionCodesSet.aConstructionCodes.NewaConstructionCodesRow
    End Sub

#Region "Load Children"
    ''' <summary>
    ''' Reads a page or the whole table into the typed set. BeginLoadData suspends notifications,
    ''' index upkeep and constraints while rows are added, and EndLoadData turns them back on.
    ''' </summary>
    Private Sub LoadChildAconstructioncodes(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowAconstructioncodes()

        Dim enforceConstraints As Boolean = aConstructionCodesSet.EnforceConstraints

        aConstructionCodesSet.aConstructionCodes.BeginLoadData()
        ScanStartAconstructioncodes(startRow, maxRows)
        aConstructionCodesSet.aConstructionCodes.EndLoadData()

        ' Puts EnforceConstraints back to the value it had before the load.
        aConstructionCodesSet.EnforceConstraints = enforceConstraints

    End Sub

    ''' <summary>
    ''' Adds each scanned record to the table until the reader is exhausted or maxRows rows have
    ''' been added. A negative maxRows never equals readCount, so it reads everything; maxRows 0
    ''' stops before adding any row.
    ''' </summary>
    Private Sub LoadDataAconstructioncodes(ByVal maxRows As Integer)
        Dim readCount As Integer = 0
        If Not (RcdFound26 = 0) Then

            ' Re-copies the current record into the scratch row; the reader has not moved, so the
            ' values match the first ScanLoad.
            ScanLoadAconstructioncodes()
            Do While Not (RcdFound26 = 0) AndAlso Not (readCount = maxRows)
                readCount += 1
                LoadRowAconstructioncodes()
                CreateNewRowAconstructioncodes()
                ScanNextAconstructioncodes()
            Loop
        End If

        ' The last ScanNext leaves RcdFound26 at 0 when the reader runs out, so it is set back to
        ' 1 to report that rows were loaded.
        If readCount > 0 Then
            RcdFound26 = 1
        End If

        ScanEndAconstructioncodes()
        ' Points rowaConstructionCodes at the last added row instead of the unused scratch row, so
        ' later code refers to a row that belongs to the table.
        If aConstructionCodesSet.aConstructionCodes.Count > 0 Then
            rowaConstructionCodes = aConstructionCodesSet.aConstructionCodes(aConstructionCodesSet.aConstructionCodes.Count - 1)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Key-filtered counterpart of LoadChildAconstructioncodes, with the same load-mode bracketing.
    ''' It relies on rowaConstructionCodes already holding the key to search for.
    ''' </summary>
    Private Sub LoadByConstructionCodeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceConstraints As Boolean = aConstructionCodesSet.EnforceConstraints

        aConstructionCodesSet.aConstructionCodes.BeginLoadData()
        ScanByConstructionCodeID(startRow, maxRows)
        aConstructionCodesSet.aConstructionCodes.EndLoadData()

        aConstructionCodesSet.EnforceConstraints = enforceConstraints

        If aConstructionCodesSet.aConstructionCodes.Count > 0 Then
            rowaConstructionCodes = aConstructionCodesSet.aConstructionCodes(aConstructionCodesSet.aConstructionCodes.Count - 1)
        End If

    End Sub

#Region "AddRow"

    Private Sub AddRowAconstructioncodes()

        aConstructionCodesSet.aConstructionCodes.AddaConstructionCodesRow(rowaConstructionCodes)

    End Sub

#End Region

#Region "Event raising"

    Private Sub OnaConstructionCodesUpdated(ByVal e As aConstructionCodesEventArgs)
        RaiseEvent aConstructionCodesUpdated(Me, e)
    End Sub

    Private Sub OnaConstructionCodesUpdating(ByVal e As aConstructionCodesEventArgs)
        RaiseEvent aConstructionCodesUpdating(Me, e)
    End Sub

#End Region

#Region "Cleanup"
    ''' <summary>
    ''' Disposes the DataStore created by InitializeMembers. Every public operation calls it on
    ''' exit, so the next operation must reinitialize first.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub
#End Region

#Region "Initialization functions"
    ''' <summary>
    ''' Resets the per-call fields and resolves the transaction. The resource managers supply the
    ''' message formats and the table display names used in exceptions.
    ''' </summary>
    Private Sub Initialize()

        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        RcdFound26 = 0
        scmdbuf = ""
        recordCount = 0

        _Gxremove = False

        m__ConstructionCodeDescriptionOriginal = New Object

        IsModified = 0
        m_WhereString = ""

        ' Takes the transaction from the thread's named slot when none was set or when the last
        ' one also came from the slot. Setting Me.Transaction clears m_TransactionFromSlot, so the
        ' flag must be set back to True afterwards.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData( _
                Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Carried by both events: the row being written and the kind of statement. For inserts the
    ''' Updated event's row already holds the new identity value.
    ''' </summary>
    Public Class aConstructionCodesEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As aConstructionCodesDataSet.aConstructionCodesRow

        Public Sub New( _
            ByVal row As aConstructionCodesDataSet.aConstructionCodesRow, _
            ByVal statementType As StatementType)

            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property

        Public Property Row() As aConstructionCodesDataSet.aConstructionCodesRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal Value As aConstructionCodesDataSet.aConstructionCodesRow)
                Me.m_dataRow = Value
            End Set
        End Property
    End Class

#End Region

#Region "Exceptions"

    ''' <summary>
    ''' The protected constructor that takes SerializationInfo lets the exception be rebuilt after
    ''' serialization, as the Serializable attribute expects. The other exception classes here
    ''' follow the same pattern.
    ''' </summary>
    <Serializable()> Public Class aConstructionCodesNotFoundException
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

    <Serializable()> Public Class aConstructionCodesDataLockedException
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

    <Serializable()> Public Class aConstructionCodesDataChangedException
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
    ''' Thrown when a delete is refused because aJobs rows still reference the construction code.
    ''' </summary>
    <Serializable()> Public Class aJobsInvalidDeleteException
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

#End Region

End Class
