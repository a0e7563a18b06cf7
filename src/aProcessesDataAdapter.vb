' Loads rows of the SQL Server table aProcesses into a typed aProcessesDataSet and writes the
' set's pending changes back, as an ADO.NET IDataAdapter. Each public operation calls
' InitializeMembers to build a fresh DataStore and reset the working fields. It then gets a
' connection bound to the explicit transaction, or to the one held in the thread's named data
' slot, does its work, and disposes the store in Cleanup. Reads build a SELECT for the whole
' table, one ProcessID or a page, then scan the reader, copying each record into a new typed row
' and adding it to the table. Update walks the changed rows inside one transaction and picks
' insert, delete or update from each row's state. Before each write it locks the stored row and
' checks it against the original values, and it rolls back on any error.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Resources
Imports System.Globalization
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class aProcessesDataAdapter
    Implements IDataAdapter, IaProcessesDataAdapter

    ''' <summary>
    ''' Passed to aProcessesUpdating and aProcessesUpdated handlers with the row being written and
    ''' the kind of write; the adapter keeps its own row reference, so setting Row here does not
    ''' change what gets written.
    ''' </summary>
    Public Class aProcessesEventArgs
        Inherits EventArgs

        ' Fields
        Private m_statementType As StatementType
        Private m_dataRow As aProcessesDataSet.aProcessesRow


        'Constructors
        Public Sub New(ByVal row As aProcessesDataSet.aProcessesRow, ByVal statementType As StatementType)

            m_dataRow = row
            m_statementType = statementType

        End Sub 'New

        ' Properties
        Public ReadOnly Property StatementType() As StatementType

            Get
                Return m_statementType
            End Get

        End Property 'StatementType

        Public Property Row() As aProcessesDataSet.aProcessesRow

            Get
                Return m_dataRow
            End Get

            Set(ByVal Value As aProcessesDataSet.aProcessesRow)
                m_dataRow = Value
            End Set

        End Property 'Row

    End Class '_aProcessesEventArgs


    ''' <summary>
    ''' Thrown by Fill(dataSet, processID) when no stored row has the requested ProcessID.
    ''' </summary>
    <Serializable()> _
    Public Class aProcessesNotFoundException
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

        ''' <summary>
        ''' Serialization constructor; together with the Serializable attribute it lets the
        ''' exception be rebuilt after crossing a serialization boundary.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by CheckOptimisticConcurrencyAprocesses when the lock read reports the row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class aProcessesDataLockedException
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
    ''' Thrown by CheckOptimisticConcurrencyAprocesses when the stored row is gone or its values no
    ''' longer match the row's original values.
    ''' </summary>
    <Serializable()> _
    Public Class aProcessesDataChangedException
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

    Private aProcessesSet As aProcessesDataSet
    ''' <summary>
    ''' When m_TransactionFromSlot is True, daCurrentTransaction was copied from the thread data
    ''' slot and is refreshed by Initialize on every operation; an explicitly set transaction is
    ''' kept.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' The current row that every private helper reads and writes; Update's loop and the scan loop
    ''' reassign it rather than pass rows as arguments.
    ''' </summary>
    Private rowaProcesses As aProcessesDataSet.aProcessesRow
    ''' <summary>
    ''' Built lazily by GetFillParameters; its first element's Value, once set, switches
    ''' Fill(dataSet) to a single-key load.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Column order fixes the reader ordinals that ScanLoadAprocesses uses: 0 is ProcessID, 1 is
    ''' ProcessDescription, 2 is ProcessIsActive.
    ''' </summary>
    Private ReadOnly m_SelectString30 As String = "TM1.[ProcessID], TM1.[ProcessDescription], TM1.[ProcessIsActive]"

    ' Represents the method that handles a `Updated event` event.

    Public Delegate Sub aProcessesUpdateEventHandler(ByVal sender As Object, ByVal e As aProcessesEventArgs)


    ' Occurs when _aProcessesRecord was successfully updated.
    Public Event aProcessesUpdated As aProcessesUpdateEventHandler

    ' Occurs just before _aProcessesRecord is trying to be updated.
    Public Event aProcessesUpdating As aProcessesUpdateEventHandler

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Must run before any connection is requested, because it creates the DataStore that
    ''' connDefault comes from; Cleanup disposes that store, so every operation pairs the two.
    ''' </summary>
    Private Sub InitializeMembers()

        aProcessesSet = New aProcessesDataSet()

        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            ' Clearing the slot flag stops Initialize from replacing a transaction the caller
            ' chose.
            m_TransactionFromSlot = False
        End Set
    End Property

    ' ADO.NET Inherited properties and methods

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The getter always reports Passthrough and the setter discards its value; mapping is
            ' never applied.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property


    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property


    ''' <summary>
    ''' A new empty collection is returned on every read, so mappings added to it are lost and never
    ''' used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tableMappingCollection As New System.Data.Common.DataTableMappingCollection
            Return tableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Hands back the data set's existing tables without touching the database; schemaType is
    ''' ignored.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Takes the key from the record's ProcessID column; CLng throws if that value is DBNull or not
    ''' numeric.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aProcessesDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("ProcessID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aProcessesDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("ProcessID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aProcessesDataSet, ByVal processID As Long) As Integer Implements IaProcessesDataAdapter.Fill

        If Not FillByProcessID(dataSet, processID) Then
            ' The message format comes from the shared resource key "inex", filled with the
            ' table's display name from the "Tables" resources.
            Throw New aProcessesNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), New String() {resourceManagerTables.GetString("aProcesses")}))
        End If

        ' Returns 0 whatever was loaded, not a row count.
        Return 0

    End Function

    Public Overridable Function Fill(ByVal dataSet As aProcessesDataSet) As Integer Implements IaProcessesDataAdapter.Fill
        ' Once GetFillParameters has created the parameter and its value is set, Fill loads only
        ' the ProcessID held in that value, which must parse as a Long. Otherwise Fill loads every row.
        If Not (fillDataParameters Is Nothing) AndAlso Not (fillDataParameters(0).Value Is Nothing) Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else

            Try


                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                aProcessesSet = dataSet
                ' Start row 0 with maxRows -1 selects the whole table without TOP or paging.
                LoadChildAprocesses(0, -1)
                ' AcceptChanges marks loaded rows Unchanged, so a later Update does not try to
                ' insert them again.
                dataSet.AcceptChanges()

            Finally

                Cleanup()

            End Try

        End If

        Return 0

    End Function

    ''' <summary>
    ''' The new row is never added to the table; it only carries ProcessID into ScanByProcessID as
    ''' the query parameter, while matching rows are added by the scan.
    ''' </summary>
    Public Overridable Function FillByProcessID(ByVal dataSet As aProcessesDataSet, ByVal processID As Long) As Boolean Implements IaProcessesDataAdapter.FillByProcessID

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        aProcessesSet = dataSet

        rowaProcesses = aProcessesSet.aProcesses.NewaProcessesRow()

        rowaProcesses.ProcessID = processID

        Try
            LoadByProcessID(0, -1)
            dataSet.AcceptChanges()

        Finally

            Cleanup()

        End Try

        ' RcdFound30 is left at 1 by LoadDataAprocesses when at least one row was added, and at 0
        ' otherwise.
        If RcdFound30 = 0 Then
            Return False
        End If

        Return True

    End Function


    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaProcessesDataAdapter.Fill

        ' A typed set is filled directly; any other DataSet is filled through a temporary typed
        ' set and merged.
        aProcessesSet = TryCast(dataSet, aProcessesDataSet)

        If Not (aProcessesSet Is Nothing) Then
            Return Fill(aProcessesSet)
        End If

        aProcessesSet = New aProcessesDataSet()
        Fill(aProcessesSet)
        ' Merge copies the loaded table and rows into the caller's set, adding the table if it is
        ' absent.
        dataSet.Merge(aProcessesSet)

        Return 0
    End Function

    ''' <summary>
    ''' Loads maxRows rows after skipping startRow rows in ProcessID order; for example startRow 20,
    ''' maxRows 10 loads rows numbered 21 to 30, and a negative maxRows loads everything.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aProcessesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaProcessesDataAdapter.FillPage

        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        aProcessesSet = dataSet

        Try

            LoadChildAprocesses(startRow, maxRows)

            dataSet.AcceptChanges()

        Finally

            Cleanup()

        End Try

        Return 0

    End Function

    ''' <summary>
    ''' The count is taken outside any data set, and the DataStore is disposed even if the query
    ''' fails.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaProcessesDataAdapter.GetRecordCount

        Dim recordCount As Integer

        Try
            InitializeMembers()

            recordCount = GetInternalRecordCount()
        Finally

            Cleanup()

        End Try
        Return recordCount

    End Function

    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) reads without shared locks, so the count can include rows from uncommitted
        ' transactions.
        cmaProcessesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aProcesses] WITH (NOLOCK) ", False)
        aProcessesSelect1 = cmaProcessesSelect1.FetchData()
        ' Guards a DBNull in the first column by reporting zero.
        If aProcessesSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aProcessesSelect1.GetInt32(0)
        End If
        aProcessesSelect1.Close()

        Return recordCount

    End Function

    ''' <summary>
    ''' Creates the single Int64 parameter named ProcessID once and returns the same array
    ''' afterwards, so a caller sets Value on it and the next Fill(dataSet) reads it back.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim _parameter As System.Data.Common.DbParameter
            _parameter = factory.CreateParameter
            _parameter.ParameterName = "ProcessID"
            _parameter.DbType = System.Data.DbType.Int64
            fillDataParameters = (New System.Data.Common.DbParameter() {_parameter})
        End If
        Return fillDataParameters

    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaProcessesDataAdapter.Update

        InitializeMembers()

        ' A set of another type makes CType throw; Nothing falls through to the ArgumentException
        ' below.
        aProcessesSet = CType(dataSet, aProcessesDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If (Not (aProcessesSet Is Nothing)) Then
            Try

                connDefault.BeginTransaction()

                ' The loop variable is the rowaProcesses field itself, so each helper called below
                ' works on the current row.
                For Each rowaProcesses In aProcessesSet.aProcesses

                    ' Rows with no pending change are skipped entirely, with no lock, event or
                    ' statement.
                    If Deklarit.Data.Helpers.IsRowChanged(rowaProcesses) Then

                        ReadRowAprocesses()

                        ' Added rows are inserted, rows marked deleted by ReadRowAprocesses are
                        ' deleted, and every other changed row is updated.
                        If (rowaProcesses.RowState = DataRowState.Added) Then

                            InsertAprocesses()

                        ElseIf (_Gxremove) Then

                            Delete()

                        Else

                            UpdateAprocesses()

                        End If

                    End If
                Next

                ' Changes are accepted only after the commit succeeds, so on failure the rows keep
                ' their pending state and can be submitted again.
                connDefault.Commit()
                dataSet.AcceptChanges()

            Catch pError As Exception

                ' Any failure, including a lock, concurrency or duplicate-key error from the
                ' helpers, undoes every write made in this call before the exception propagates.
                connDefault.Rollback()
                Throw pError

            Finally

                Cleanup()

            End Try
        Else

            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Adds the filled current row to the aProcesses table; called once per scanned record.
    ''' </summary>
    Private Sub LoadRowAprocesses()

        AddRowAprocesses()

    End Sub

    ''' <summary>
    ''' Captures the values the optimistic check compares against and decides whether the current
    ''' row is a delete.
    ''' </summary>
    Private Sub ReadRowAprocesses()

        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaProcesses.RowState)

        ' A modified or deleted row compares against its Original version; an added row has none,
        ' so its current values are taken.
        If (rowaProcesses.RowState <> DataRowState.Added) Then

            m__ProcessDescriptionOriginal = rowaProcesses("ProcessDescription", DataRowVersion.Original)
            m__ProcessIsActiveOriginal = rowaProcesses("ProcessIsActive", DataRowVersion.Original)

        Else

            m__ProcessDescriptionOriginal = rowaProcesses("ProcessDescription")
            m__ProcessIsActiveOriginal = rowaProcesses("ProcessIsActive")

        End If

        _Gxremove = (rowaProcesses.RowState = DataRowState.Deleted)

        If _Gxremove Then
            ' A deleted row's current values cannot be read, so it is replaced with a copy built
            ' from its original values, which the delete statement and events then use.
            rowaProcesses = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaProcesses), aProcessesDataSet.aProcessesRow)
        End If

    End Sub

    ''' <summary>
    ''' Reads one row by key into the current row and sets RcdFound30 to 1 on a hit or 0 on a miss.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim pReader As IDataReader

        Dim cmaProcessesGet As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [ProcessID], [ProcessDescription], [ProcessIsActive] FROM [aProcesses] WITH (NOLOCK) WHERE [ProcessID] = @ProcessID ", False)

        ' Parameters are added only when the command has none, so one that already carries them
        ' gets no duplicates; the same guard appears before every statement below.
        If cmaProcessesGet.IDbCommand.Parameters.Count = 0 Then

            cmaProcessesGet.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessID", DbType.Int64))

        End If

        cmaProcessesGet.SetParameter(0, rowaProcesses("ProcessID"))

        pReader = cmaProcessesGet.FetchData()

        If cmaProcessesGet.HasMoreRows Then

            RcdFound30 = 1

            rowaProcesses("ProcessID") = dsDefault.Db.GetInt64(pReader, 0)

            rowaProcesses("ProcessDescription") = dsDefault.Db.GetString(pReader, 1)

            rowaProcesses("ProcessIsActive") = dsDefault.Db.GetBoolean(pReader, 2)

            sMode30 = Gx_mode

            Gx_mode = StatementType.Select

            Gx_mode = sMode30


        Else

            RcdFound30 = 0

        End If

        pReader.Close()

    End Sub

    ''' <summary>
    ''' Runs for updates and deletes only; an insert has no stored row to compare.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAprocesses()

        Dim pReader As IDataReader

        If Gx_mode <> StatementType.Insert Then

            ' UPDLOCK holds an update lock on the row until the transaction ends, so it cannot
            ' change between this check and the write that follows.
            Dim cmaProcessesLock As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [ProcessID], [ProcessDescription], [ProcessIsActive] FROM [aProcesses] WITH (UPDLOCK) WHERE [ProcessID] = @ProcessID ", False)

            If cmaProcessesLock.IDbCommand.Parameters.Count = 0 Then

                cmaProcessesLock.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessID", DbType.Int64))

            End If

            cmaProcessesLock.SetParameter(0, rowaProcesses("ProcessID"))

            pReader = cmaProcessesLock.FetchData()

            If cmaProcessesLock.Locked Then
                pReader.Close()
                Throw New aProcessesDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), New String() {resourceManagerTables.GetString("aProcesses")}))
            End If

            ' A vanished row counts as changed; ProcessID is not compared because it is the WHERE
            ' key. For example, an original description "A" against a stored "B" raises
            ' DataChangedException.
            If Not cmaProcessesLock.HasMoreRows OrElse (Not (StringUtil.ObjectStringEquals(m__ProcessDescriptionOriginal, dsDefault.Db.GetString(pReader, 1)))) OrElse (Not (m__ProcessIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(pReader, 2)))) Then
                pReader.Close()
                Throw New aProcessesDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), New String() {resourceManagerTables.GetString("aProcesses")}))
            End If

            pReader.Close()

        End If

    End Sub

    ''' <summary>
    ''' The optimistic check is skipped here because Gx_mode is Insert; the Updating event is raised
    ''' before the statement runs.
    ''' </summary>
    Private Sub InsertAprocesses()

        CheckOptimisticConcurrencyAprocesses()

        AfterConfirmAprocesses()

        ' SCOPE_IDENTITY returns the identity value generated by this INSERT in the same scope, so
        ' the new ProcessID comes back in the same round trip.
        Dim cmaProcessesInsert As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aProcesses] ([ProcessDescription], [ProcessIsActive]) VALUES (@ProcessDescription, @ProcessIsActive); SELECT SCOPE_IDENTITY()", False)

        If cmaProcessesInsert.IDbCommand.Parameters.Count = 0 Then
            cmaProcessesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessDescription", System.Data.DbType.AnsiString, 250))
            cmaProcessesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessIsActive", System.Data.DbType.Boolean))
        End If

        ' Adding DuplicateValueInIndex to the mask makes a unique-index violation show up as
        ' DupKey.
        cmaProcessesInsert.ErrorMask = cmaProcessesInsert.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateValueInIndex

        cmaProcessesInsert.SetParameter(0, rowaProcesses("ProcessDescription"))
        cmaProcessesInsert.SetParameter(1, rowaProcesses("ProcessIsActive"))

        Dim pReader As IDataReader

        pReader = cmaProcessesInsert.FetchData()

        If cmaProcessesInsert.DupKey Then
            pReader.Close()
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aProcesses")))
        End If

        ' SCOPE_IDENTITY yields a numeric value, read as Decimal and converted to the row's Int64
        ' key.
        rowaProcesses.ProcessID = Convert.ToInt64(pReader.GetDecimal(0))

        pReader.Close()

        ' Updated is raised after the generated key is written to the row, so handlers see the
        ' final ProcessID.
        OnaProcessesUpdated(New aProcessesEventArgs(rowaProcesses, StatementType.Insert))

        EndLevelAprocesses()

    End Sub

    Private Sub UpdateAprocesses()

        CheckOptimisticConcurrencyAprocesses()

        AfterConfirmAprocesses()

        Dim cmaProcessesUpdate As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [aProcesses] SET [ProcessDescription]=@ProcessDescription, [ProcessIsActive]=@ProcessIsActive  WHERE [ProcessID] = @ProcessID", False)

        If cmaProcessesUpdate.IDbCommand.Parameters.Count = 0 Then
            cmaProcessesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessDescription", System.Data.DbType.AnsiString, 250))
            cmaProcessesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessIsActive", System.Data.DbType.Boolean))
            cmaProcessesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessID", System.Data.DbType.Int64))
        End If


        ' Indices follow the order the parameters were added: 0 description, 1 active flag, 2 key.
        cmaProcessesUpdate.SetParameter(0, rowaProcesses("ProcessDescription"))
        cmaProcessesUpdate.SetParameter(1, rowaProcesses("ProcessIsActive"))
        cmaProcessesUpdate.SetParameter(2, rowaProcesses("ProcessID"))

        cmaProcessesUpdate.ExecuteStmt()

        OnaProcessesUpdated(New aProcessesEventArgs(rowaProcesses, StatementType.Update))

        EndLevelAprocesses()

    End Sub

    Private Sub Delete()

        ' Setting Delete before the check makes it run and makes the Updating event report a
        ' delete.
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyAprocesses()

        AfterConfirmAprocesses()

        Dim cmaProcessesDelete As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aProcesses]  WHERE [ProcessID] = @ProcessID", False)

        If cmaProcessesDelete.IDbCommand.Parameters.Count = 0 Then

            cmaProcessesDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessID", DbType.Int64))

        End If

        ' DependentRowExists turns a foreign-key violation into ForeignKeyError, reported as
        ' InvalidDeleteException.
        cmaProcessesDelete.ErrorMask = cmaProcessesDelete.ErrorMask Or Deklarit.Data.ErrorMask.DependentRowExists

        cmaProcessesDelete.SetParameter(0, rowaProcesses("ProcessID"))

        cmaProcessesDelete.ExecuteStmt()
        If cmaProcessesDelete.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()

        OnaProcessesUpdated(New aProcessesEventArgs(rowaProcesses, StatementType.Delete))

        ' Handlers receive the row before it is marked deleted.
        rowaProcesses.Delete()

        sMode30 = Gx_mode

        Gx_mode = StatementType.Delete

        EndLevelAprocesses()

        Gx_mode = sMode30

    End Sub

    Private Sub EndLevelAprocesses()

        IsModified = 0

    End Sub

    ''' <summary>
    ''' Loads the rows whose ProcessID equals the current row's ProcessID, with the same TOP, paging
    ''' and unlimited forms as ScanStartAprocesses.
    ''' </summary>
    Private Sub ScanByProcessID(ByVal startRow As Integer, ByVal maxRows As Integer)


        m_WhereString = " WHERE TM1.[ProcessID] = @ProcessID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString30 + "  FROM [aProcesses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ProcessID]"
            Else
                ' ROW_NUMBER numbers the matching rows in key order and the outer query keeps one
                ' window; startRow 5 with maxRows 5 keeps numbers 6 to 10.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString30 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ProcessID] ) AS DK_PAGENUM   FROM [aProcesses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString + " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString30 + " FROM [aProcesses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ProcessID] "
        End If


        cmaProcessesSelect4 = connDefault.GetCommand(scmdbuf, False)

        If cmaProcessesSelect4.IDbCommand.Parameters.Count = 0 Then
            cmaProcessesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessID", System.Data.DbType.Int64))
        End If

        cmaProcessesSelect4.SetParameter(0, rowaProcesses("ProcessID"))
        aProcessesSelect4 = cmaProcessesSelect4.FetchData()
        ' The found flag is reset, so ScanLoadAprocesses alone decides whether a first record
        ' exists.
        RcdFound30 = 0
        ScanLoadAprocesses()
        LoadDataAprocesses(maxRows)

    End Sub

    ''' <summary>
    ''' Builds the unfiltered SELECT, opens the shared reader and hands it to LoadDataAprocesses; a
    ''' maxRows of 0 with startRow 0 gives TOP 0 and loads nothing.
    ''' </summary>
    Private Sub ScanStartAprocesses(ByVal startRow As Integer, ByVal maxRows As Integer)


        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString30 + "  FROM [aProcesses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ProcessID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString30 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ProcessID] ) AS DK_PAGENUM   FROM [aProcesses] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString + " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString30 + " FROM [aProcesses] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ProcessID] "
        End If


        cmaProcessesSelect4 = connDefault.GetCommand(scmdbuf, False)
        aProcessesSelect4 = cmaProcessesSelect4.FetchData()
        RcdFound30 = 0
        ScanLoadAprocesses()
        LoadDataAprocesses(maxRows)

    End Sub

    Private Sub ScanNextAprocesses()

        ' Read's result becomes HasMoreRows, so ScanLoadAprocesses sees the end of the reader and
        ' leaves RcdFound30 at 0.
        cmaProcessesSelect4.HasMoreRows = aProcessesSelect4.Read()
        RcdFound30 = 0
        ScanLoadAprocesses()

    End Sub

    ''' <summary>
    ''' Copies the reader's current record into the current row when one is available; a caller must
    ''' have cleared RcdFound30 first, since this only ever sets it to 1.
    ''' </summary>
    Private Sub ScanLoadAprocesses()

        Gx_mode = StatementType.Select

        If cmaProcessesSelect4.HasMoreRows Then
            RcdFound30 = 1
            rowaProcesses("ProcessID") = dsDefault.Db.GetInt64(aProcessesSelect4, 0)
            rowaProcesses("ProcessDescription") = dsDefault.Db.GetString(aProcessesSelect4, 1)
            rowaProcesses("ProcessIsActive") = dsDefault.Db.GetBoolean(aProcessesSelect4, 2)
        End If

    End Sub

    Private Sub ScanEndAprocesses()

        aProcessesSelect4.Close()

    End Sub


    Private Sub AfterConfirmAprocesses()

        OnaProcessesUpdating(New aProcessesEventArgs(rowaProcesses, Gx_mode))

    End Sub

    Private Sub CreateNewRowAprocesses()

        rowaProcesses = aProcessesSet.aProcesses.NewaProcessesRow()

    End Sub

    ''' <summary>
    ''' A fresh unattached row is prepared first because the scan writes the first record into
    ''' rowaProcesses.
    ''' </summary>
    Private Sub LoadChildAprocesses(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowAprocesses()

        Dim oldEnforce As Boolean = aProcessesSet.EnforceConstraints

        ' BeginLoadData suspends notifications, index upkeep and constraint checks while rows are
        ' added; EndLoadData restores them.
        aProcessesSet.aProcesses.BeginLoadData()

        ScanStartAprocesses(startRow, maxRows)

        aProcessesSet.aProcesses.EndLoadData()

        aProcessesSet.EnforceConstraints = oldEnforce

    End Sub

    ''' <summary>
    ''' Each pass adds the filled row, starts a new one and reads the next record into it. The loop
    ''' stops when records run out or recordCount reaches maxRows, and a negative maxRows is never
    ''' reached. With 3 records and maxRows -1, 3 rows are added and the fourth new row is left
    ''' unattached.
    ''' </summary>
    Private Sub LoadDataAprocesses(ByVal maxRows As Integer)

        Dim recordCount As Integer = 0

        If RcdFound30 <> 0 Then

            ScanLoadAprocesses()

            While ((RcdFound30 <> 0) AndAlso (recordCount <> maxRows))

                recordCount = recordCount + 1

                LoadRowAprocesses()

                CreateNewRowAprocesses()

                ScanNextAprocesses()

            End While

        End If


        ' Reaching the end of the reader cleared RcdFound30, so it is set back to 1 when any row
        ' was added; FillByProcessID relies on this.
        If recordCount > 0 Then
            RcdFound30 = 1
        End If

        ScanEndAprocesses()

        ' The leftover unattached row is dropped in favour of the last row actually added.
        If aProcessesSet.aProcesses.Count > 0 Then
            rowaProcesses = aProcessesSet.aProcesses.Item(aProcessesSet.aProcesses.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Same load bracket as LoadChildAprocesses, but keyed on the ProcessID already set on
    ''' rowaProcesses.
    ''' </summary>
    Private Sub LoadByProcessID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim oldEnforce As Boolean = aProcessesSet.EnforceConstraints

        aProcessesSet.aProcesses.BeginLoadData()
        ScanByProcessID(startRow, maxRows)
        aProcessesSet.aProcesses.EndLoadData()

        aProcessesSet.EnforceConstraints = oldEnforce

        If aProcessesSet.aProcesses.Count > 0 Then
            rowaProcesses = aProcessesSet.aProcesses.Item(aProcessesSet.aProcesses.Count - 1)
        End If

    End Sub


    Private Sub AddRowAprocesses()

        aProcessesSet.aProcesses.AddaProcessesRow(rowaProcesses)

    End Sub

    Private Sub OnaProcessesUpdated(ByVal e As aProcessesEventArgs)

        ' aProcessesUpdatedEvent is the hidden field that Visual Basic creates for the event; it
        ' is Nothing when no handler is attached.
        If Not (aProcessesUpdatedEvent Is Nothing) Then
            RaiseEvent aProcessesUpdated(Me, e)
        End If
    End Sub

    Private Sub OnaProcessesUpdating(ByVal e As aProcessesEventArgs)

        If Not (aProcessesUpdatingEvent Is Nothing) Then
            RaiseEvent aProcessesUpdating(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers; a later operation builds a new one.
    ''' </summary>
    Protected Sub [Cleanup]()
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        RcdFound30 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__ProcessDescriptionOriginal = New Object()
        m__ProcessIsActiveOriginal = New Object()
        IsModified = 0
        m_WhereString = ""

        ' The slot transaction is picked up again on every call unless the caller has set one
        ' explicitly, so a thread-level transaction started later is still joined.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' The flag must be set after the assignment, because the Transaction setter clears it.
            m_TransactionFromSlot = True
        End If

    End Sub

    ''' <summary>
    ''' RcdFound30 is 1 while a scanned or fetched record is loaded into the current row and 0
    ''' otherwise.
    ''' </summary>
    Private RcdFound30 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String

    ''' <summary>
    ''' True while the row being submitted is a deletion; set by ReadRowAprocesses for each changed
    ''' row.
    ''' </summary>
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Original column values captured before a write, compared with the stored row in
    ''' CheckOptimisticConcurrencyAprocesses.
    ''' </summary>
    Private m__ProcessDescriptionOriginal As Object
    Private m__ProcessIsActiveOriginal As Object

    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmaProcessesSelect1 As Deklarit.Data.ReadWriteCommand

    Private aProcessesSelect1 As IDataReader

    Private cmaProcessesSelect4 As Deklarit.Data.ReadWriteCommand

    Private aProcessesSelect4 As IDataReader

    ''' <summary>
    ''' Statement kind of the write in progress; it picks whether the optimistic check runs and is
    ''' reported in the Updating event.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
    Private sMode30 As System.Data.StatementType

End Class '_aProcessesDataAdapter
