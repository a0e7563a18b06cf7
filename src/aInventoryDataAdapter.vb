Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Specialized

''' <summary>
''' Serves both the general IDataAdapter contract and IaInventoryDataAdapter, and several members
''' implement both at once, such as Fill(DataSet) and Update.
''' </summary>
Public Class aInventoryDataAdapter
    Implements IDataAdapter
    Implements IaInventoryDataAdapter

    ''' <summary>
    ''' Typed set the current call reads into or writes from. InitializeMembers replaces it with a
    ''' new empty set, and each public method then points it at the caller's set.
    ''' </summary>
    Private aInventorySet As aInventoryDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread's named data slot rather than from the
	''' Transaction setter. In that case Initialize refreshes it from the slot on every call, while
	''' a transaction set by a caller is kept until it is replaced.
	''' </summary>
	Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' Row being worked on. In a filtered fill it first carries only the key value used as the
    ''' query parameter; during a scan each record is copied into it before it is added; during
    ''' Update it is the changed row, or the row returned by CloneOriginalDataRow for a deletion.
    ''' </summary>
    Private rowaInventory As aInventoryDataSet.aInventoryRow
    ''' <summary>
    ''' Created lazily by GetFillParameters, and the same array is returned on every call, so a
    ''' Value set on its single entry is seen later by Fill(dataSet).
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
    ''' <summary>
    ''' Column list shared by every Scan* query. Its order fixes the reader ordinals 0 to 10 that
    ''' ScanLoadAinventory reads, so moving a column here requires moving it there too.
    ''' </summary>
    Private ReadOnly m_SelectString53 As String = "TM1.[InventoryID], TM1.[InventoryQuantityOnHand], TM1.[InventoryOnOrder], TM1.[InventoryAssigned], TM1.[InventoryMinimumLevel], TM1.[InventoryMaximumLevel], TM1.[InventoryHeatNo], TM1.[InventoryHeatCert], TM1.[InventoryBatchNo], TM1.[PartID], TM1.[LocationID]"

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Initialize must run before the DataStore is built because it resets fields and fetches the
    ''' slot transaction. A new DataStore is needed on every call because Cleanup disposes the
    ''' previous one.
    ''' </summary>
    Private Sub InitializeMembers()
        aInventorySet = New aInventoryDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Assigning a value clears m_TransactionFromSlot, so Initialize keeps an explicitly set
    ''' transaction instead of overwriting it from the thread slot. Setting Nothing lets the slot be
    ''' used again.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return (daCurrentTransaction)
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property


	''' <summary>
	''' Always reports Passthrough; an assigned value is discarded.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

	''' <summary>
	''' Always reports Ignore; an assigned value is discarded.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

	''' <summary>
	''' Builds a new empty collection on every read, so any mapping a caller adds is lost and no
	''' mapping is applied.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim Result As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Makes no database call and ignores schemaType; it returns references to the tables the set
    ''' already has. A set with no tables gives an upper bound of -1, which produces an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim l_Results As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(l_Results, 0)
        Return l_Results
    End Function

    ''' <summary>
    ''' CType to Long throws InvalidCastException if the InventoryID field holds DBNull.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As aInventoryDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("InventoryID"), Long))
    End Function

    Public Overloads Overridable Function Fill(ByVal dataSet As aInventoryDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("InventoryID"), Long))
    End Function

    ''' <summary>
    ''' Returns 0 when the row is found and otherwise throws aInventoryNotFoundException. Its
    ''' message is built from the "inex" resource format with the table name from the Tables
    ''' resources.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As aInventoryDataSet, ByVal inventoryID As Long) As Integer Implements IaInventoryDataAdapter.Fill
        Dim l_gxV1 As Integer
        If Not FillByInventoryID(dataSet, inventoryID) Then
            Throw New aInventoryNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aInventory")))
        Else
            l_gxV1 = 0
        End If
        Return l_gxV1
    End Function

    Public Overloads Overridable Function Fill(ByVal dataSet As aInventoryDataSet) As Integer Implements IaInventoryDataAdapter.Fill
        ' Once GetFillParameters has been called and the parameter's Value set, this loads only
        ' that record and raises aInventoryNotFoundException if it is absent. The Value's text
        ' is parsed with Long.Parse.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            ' Without a parameter value, this loads every row of the table, as FillPage does with
            ' maxRows -1.
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
			    aInventorySet = dataSet
                LoadChildAinventory(0, -1)
                ' AcceptChanges marks the loaded rows Unchanged, so a later Update does not write
                ' them back.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns True when at least one row was loaded; LoadDataAinventory sets RcdFound53 to 1
    ''' whenever its count is above zero. The field is read after Cleanup, which only disposes the
    ''' DataStore and leaves it unchanged.
    ''' </summary>
    Public Overridable Function FillByInventoryID(ByVal dataSet As aInventoryDataSet, ByVal inventoryID As Long) As Boolean Implements IaInventoryDataAdapter.FillByInventoryID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aInventorySet = dataSet

        ' This new row is never added to the table. It only holds the key that ScanByInventoryID
        ' reads as its query parameter, and the scan then overwrites it with the first record
        ' found.
        rowaInventory = aInventorySet.aInventory.NewaInventoryRow()
        rowaInventory.InventoryID = inventoryID
        Try
            LoadByInventoryID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        If RcdFound53 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads every row with the given PartID and returns 0 whatever the number of rows. The key row
    ''' is prepared the same way as in FillByInventoryID.
    ''' </summary>
    Public Overridable Function FillByPartID(ByVal dataSet As aInventoryDataSet, ByVal partID As Long) As Integer Implements IaInventoryDataAdapter.FillByPartID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aInventorySet = dataSet
        rowaInventory = aInventorySet.aInventory.NewaInventoryRow
        rowaInventory.PartID = partID
        Try
            LoadByPartID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Same as FillByPartID, but returns only a window of the PartID matches ordered by
    ''' InventoryID. For example, startRow 20 with maxRows 10 yields matches 21 to 30, and maxRows
    ''' -1 yields all matches from the start.
    ''' </summary>
    Public Overridable Function FillPageByPartID(ByVal dataSet As aInventoryDataSet, ByVal partID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaInventoryDataAdapter.FillPageByPartID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aInventorySet = dataSet
        rowaInventory = aInventorySet.aInventory.NewaInventoryRow
        rowaInventory.PartID = partID
        Try
            LoadByPartID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' InitializeMembers runs inside the Try, so Cleanup runs even when connecting or counting
    ''' fails.
    ''' </summary>
    Public Overridable Function GetRecordCountByPartID(ByVal partID As Long) As Integer Implements IaInventoryDataAdapter.GetRecordCountByPartID
        Dim Result As Integer
        Try
            InitializeMembers()
            Result = GetInternalRecordCountByPartID(partID)
        Finally
            Cleanup()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' The parameter is added only when the command returned by GetCommand has none, so a command
    ''' that already carries it is reused and only receives a new value.
    ''' </summary>
    Private Function GetInternalRecordCountByPartID(ByVal partID As Long) As Integer
        Dim l_gxV1 As Boolean
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaInventorySelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aInventory] WITH (NOLOCK) WHERE [PartID] = @PartID ", False)
        l_gxV1 = (cmaInventorySelect1.IDbCommand.Parameters.Count = 0)
        If l_gxV1 Then
            cmaInventorySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
        End If
        cmaInventorySelect1.SetParameter(0, partID)
        aInventorySelect1 = cmaInventorySelect1.FetchData()
        ' A NULL count is returned as 0; otherwise the count is read as a 32-bit integer.
        l_gxV1 = aInventorySelect1.IsDBNull(0)
        If l_gxV1 Then
            recordCount = 0
        Else
            recordCount = aInventorySelect1.GetInt32(0)
        End If
        aInventorySelect1.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' LocationID counterpart of FillByPartID: it loads every matching row and returns 0.
    ''' </summary>
    Public Overridable Function FillByLocationID(ByVal dataSet As aInventoryDataSet, ByVal locationID As Long) As Integer Implements IaInventoryDataAdapter.FillByLocationID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aInventorySet = dataSet
        rowaInventory = aInventorySet.aInventory.NewaInventoryRow
        rowaInventory.LocationID = locationID
        Try
            LoadByLocationID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' LocationID counterpart of FillPageByPartID, with the same startRow and maxRows window rules.
    ''' </summary>
    Public Overridable Function FillPageByLocationID(ByVal dataSet As aInventoryDataSet, ByVal locationID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaInventoryDataAdapter.FillPageByLocationID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aInventorySet = dataSet
        rowaInventory = aInventorySet.aInventory.NewaInventoryRow
        rowaInventory.LocationID = locationID
        Try
            LoadByLocationID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' LocationID counterpart of GetRecordCountByPartID; Cleanup runs in the Finally block.
    ''' </summary>
    Public Overridable Function GetRecordCountByLocationID(ByVal locationID As Long) As Integer Implements IaInventoryDataAdapter.GetRecordCountByLocationID
        Dim Result As Integer
        Try
            InitializeMembers()
            Result = GetInternalRecordCountByLocationID(locationID)
        Finally
            Cleanup()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Same steps as the PartID count, filtered on LocationID and using the second command and
    ''' reader fields.
    ''' </summary>
    Private Function GetInternalRecordCountByLocationID(ByVal locationID As Long) As Integer
        Dim l_gxV1 As Boolean
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaInventorySelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aInventory] WITH (NOLOCK) WHERE [LocationID] = @LocationID ", False)
        l_gxV1 = (cmaInventorySelect2.IDbCommand.Parameters.Count = 0)
        If l_gxV1 Then
            cmaInventorySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        cmaInventorySelect2.SetParameter(0, locationID)
        aInventorySelect2 = cmaInventorySelect2.FetchData()
        l_gxV1 = aInventorySelect2.IsDBNull(0)
        If l_gxV1 Then
            recordCount = 0
        Else
            recordCount = aInventorySelect2.GetInt32(0)
        End If
        aInventorySelect2.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a temporary typed set filled with all
    ''' rows and then merged into it, and that branch returns the 0 assigned first.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaInventoryDataAdapter.Fill
        Fill = 0
        aInventorySet = TryCast(dataSet, aInventoryDataSet)
        If Not aInventorySet Is Nothing Then
            Fill = Fill(aInventorySet)
        Else
            aInventorySet = New aInventoryDataSet
            Fill(aInventorySet)
            dataSet.Merge(aInventorySet)
        End If
    End Function

    ''' <summary>
    ''' LoadChildAinventory creates the first empty row itself, so no key row is prepared here. For
    ''' example, startRow 0 with maxRows 50 becomes a TOP 50 query.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aInventoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaInventoryDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aInventorySet = dataSet
        Try
            LoadChildAinventory(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' Counts every row of the table; InitializeMembers and the count both run inside the Try, so
    ''' Cleanup always follows.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaInventoryDataAdapter.GetRecordCount
        Dim Result As Integer
        Try
            InitializeMembers()
            Result = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Has no filter, so no parameter is added before fetching.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaInventorySelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aInventory] WITH (NOLOCK) ", False)
        aInventorySelect3 = cmaInventorySelect3.FetchData()
        If aInventorySelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aInventorySelect3.GetInt32(0)
        End If
        aInventorySelect3.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' Creates one Int64 parameter named InventoryID through the SqlClient provider factory, only
    ''' on the first call.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p As System.Data.Common.DbParameter = factory.CreateParameter()
            p.ParameterName = "InventoryID"
            p.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {p}

        End If
        Return fillDataParameters
    End Function


    ''' <summary>
    ''' Writes every changed row of the set in one database transaction and returns 0 on success.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaInventoryDataAdapter.Update
        InitializeMembers()
        ' CType throws InvalidCastException for a DataSet that is not an aInventoryDataSet, while
        ' Nothing passes through to the check below.
        aInventorySet = CType(dataSet, aInventoryDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not aInventorySet Is Nothing Then
            Try
                ' One transaction spans all rows, so a failure on any row undoes the writes
                ' already done for earlier rows.
                connDefault.BeginTransaction()
                Dim l_Current As aInventoryDataSet.aInventoryRow

                For Each l_Current In aInventorySet.aInventory
                    rowaInventory = l_Current
                    ' Rows for which Helpers.IsRowChanged returns False are skipped without any
                    ' database access.
                    If Helpers.IsRowChanged(rowaInventory) Then
                        ReadRowAinventory()
                        ' Added rows are inserted. For the rest, ReadRowAinventory has set
                        ' _Gxremove for deleted rows, which are deleted, and all other changed
                        ' rows are updated.
                        If rowaInventory.RowState = DataRowState.Added Then
                            InsertAinventory()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateAinventory()
                            End If
                        End If
                    End If
                Next
                ' AcceptChanges runs only after a successful commit. If anything fails first, the
                ' rows keep their pending state and can be submitted again.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch Ex As Exception
                connDefault.Rollback()
                Throw Ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' The error text comes from the "nulldset" resource; Cleanup has already disposed the
            ' DataStore by this point.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Appends rowaInventory to the table during a scan.
    ''' </summary>
    Private Sub LoadRowAinventory()
        AddRowAinventory()
    End Sub

    ''' <summary>
    ''' Sets Gx_mode from the row state, then captures the values that
    ''' CheckOptimisticConcurrencyAinventory compares with the stored row.
    ''' </summary>
    Private Sub ReadRowAinventory()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaInventory.RowState)
        ' An Added row has no Original version in ADO.NET, so its current values are used instead.
        ' Any other row supplies the values it had when loaded or last accepted.
        If Not (rowaInventory.RowState = DataRowState.Added) Then
            m__InventoryQuantityOnHandOriginal = rowaInventory.Item("InventoryQuantityOnHand", DataRowVersion.Original)
            m__InventoryOnOrderOriginal = rowaInventory.Item("InventoryOnOrder", DataRowVersion.Original)
            m__InventoryAssignedOriginal = rowaInventory.Item("InventoryAssigned", DataRowVersion.Original)
            m__InventoryMinimumLevelOriginal = rowaInventory.Item("InventoryMinimumLevel", DataRowVersion.Original)
            m__InventoryMaximumLevelOriginal = rowaInventory.Item("InventoryMaximumLevel", DataRowVersion.Original)
            m__InventoryHeatNoOriginal = rowaInventory.Item("InventoryHeatNo", DataRowVersion.Original)
            m__InventoryHeatCertOriginal = rowaInventory.Item("InventoryHeatCert", DataRowVersion.Original)
            m__InventoryBatchNoOriginal = rowaInventory.Item("InventoryBatchNo", DataRowVersion.Original)
            m__PartIDOriginal = rowaInventory.Item("PartID", DataRowVersion.Original)
            m__LocationIDOriginal = rowaInventory.Item("LocationID", DataRowVersion.Original)
        Else
            m__InventoryQuantityOnHandOriginal = rowaInventory.Item("InventoryQuantityOnHand")
            m__InventoryOnOrderOriginal = rowaInventory.Item("InventoryOnOrder")
            m__InventoryAssignedOriginal = rowaInventory.Item("InventoryAssigned")
            m__InventoryMinimumLevelOriginal = rowaInventory.Item("InventoryMinimumLevel")
            m__InventoryMaximumLevelOriginal = rowaInventory.Item("InventoryMaximumLevel")
            m__InventoryHeatNoOriginal = rowaInventory.Item("InventoryHeatNo")
            m__InventoryHeatCertOriginal = rowaInventory.Item("InventoryHeatCert")
            m__InventoryBatchNoOriginal = rowaInventory.Item("InventoryBatchNo")
            m__PartIDOriginal = rowaInventory.Item("PartID")
            m__LocationIDOriginal = rowaInventory.Item("LocationID")
        End If
        _Gxremove = (rowaInventory.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' The current values of a deleted DataRow cannot be read, so the later steps work on
            ' the row returned by CloneOriginalDataRow. Delete reads InventoryID from that row.
            rowaInventory = CType(DataSetUtil.CloneOriginalDataRow(rowaInventory), aInventoryDataSet.aInventoryRow)
        End If
    End Sub

    ''' <summary>
    ''' Runs only after the database reported a foreign key error. It looks up the row's PartID in
    ''' aParts and then its LocationID in aLocations, throwing the matching specific exception for
    ''' the first one missing.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAinventory()
        Dim Reader As IDataReader
        Dim cmd As ReadWriteCommand
        Dim l_gxErr12 As Boolean
        cmd = connDefault.GetCommand("SELECT [PartID] FROM [aParts] WITH (NOLOCK) WHERE [PartID] = @PartID ", False)
        l_gxErr12 = (cmd.IDbCommand.Parameters.Count = 0)
        If l_gxErr12 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowaInventory.Item("PartID"))
        Reader = cmd.FetchData()
        l_gxErr12 = Not cmd.HasMoreRows
        If l_gxErr12 Then
            Reader.Close()
            Throw New aPartsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aParts")))
        End If
        Reader.Close()
        cmd = connDefault.GetCommand("SELECT [LocationID] FROM [aLocations] WITH (NOLOCK) WHERE [LocationID] = @LocationID ", False)
        l_gxErr12 = (cmd.IDbCommand.Parameters.Count = 0)
        If l_gxErr12 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowaInventory.Item("LocationID"))
        Reader = cmd.FetchData()
        l_gxErr12 = Not cmd.HasMoreRows
        If l_gxErr12 Then
            Reader.Close()
            Throw New aLocationsForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aLocations")))
        End If
        Reader.Close()
        ' When both parents exist, the method still throws this general exception with the
        ' "refinterror" message, so a call always ends in an exception. The unqualified name
        ' resolves to the nested class of the same name.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one stored row by the InventoryID in rowaInventory into that same row. It sets
    ''' RcdFound53 to 1 when the row is found and to 0 otherwise.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim Reader As IDataReader
        Dim l_gxErr14 As Boolean
        Dim cmd As ReadWriteCommand
        cmd = connDefault.GetCommand("SELECT [InventoryID], [InventoryQuantityOnHand], [InventoryOnOrder], [InventoryAssigned], [InventoryMinimumLevel], [InventoryMaximumLevel], [InventoryHeatNo], [InventoryHeatCert], [InventoryBatchNo], [PartID], [LocationID] FROM [aInventory] WITH (NOLOCK) WHERE [InventoryID] = @InventoryID ", False)
        l_gxErr14 = (cmd.IDbCommand.Parameters.Count = 0)
        If l_gxErr14 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowaInventory.Item("InventoryID"))
        Reader = cmd.FetchData()
        l_gxErr14 = cmd.HasMoreRows
        If l_gxErr14 Then
            RcdFound53 = 1
            rowaInventory.Item("InventoryID") = dsDefault.Db.GetInt64(Reader, 0)
            rowaInventory.Item("InventoryQuantityOnHand") = dsDefault.Db.GetDecimal(Reader, 1)
            rowaInventory.Item("InventoryOnOrder") = dsDefault.Db.GetDecimal(Reader, 2)
            rowaInventory.Item("InventoryAssigned") = dsDefault.Db.GetBoolean(Reader, 3)
            rowaInventory.Item("InventoryMinimumLevel") = dsDefault.Db.GetDecimal(Reader, 4)
            rowaInventory.Item("InventoryMaximumLevel") = dsDefault.Db.GetDecimal(Reader, 5)
            rowaInventory.Item("InventoryHeatNo") = dsDefault.Db.GetString(Reader, 6)
            rowaInventory.Item("InventoryHeatCert") = dsDefault.Db.GetString(Reader, 7)
            rowaInventory.Item("InventoryBatchNo") = dsDefault.Db.GetString(Reader, 8)
            rowaInventory.Item("PartID") = dsDefault.Db.GetInt64(Reader, 9)
            rowaInventory.Item("LocationID") = dsDefault.Db.GetInt64(Reader, 10)
            ' Gx_mode is saved, set to Select and restored, so it leaves this method unchanged.
            sMode53 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode53
        Else
            RcdFound53 = 0
        End If
        Reader.Close()
    End Sub

    ''' <summary>
    ''' Optimistic concurrency check, run for any Gx_mode other than Insert. It re-reads the stored
    ''' row and throws if the row is gone or differs from the values captured by ReadRowAinventory.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAinventory()
        Dim Reader As IDataReader
        Dim l_gxErr10 As Boolean
        If Not (Gx_mode = StatementType.Insert) Then
            Dim cmd As ReadWriteCommand
            ' UPDLOCK keeps an update lock on the row until the surrounding transaction ends, so
            ' another writer cannot change it between this check and the write that follows.
            cmd = connDefault.GetCommand("SELECT [InventoryID], [InventoryQuantityOnHand], [InventoryOnOrder], [InventoryAssigned], [InventoryMinimumLevel], [InventoryMaximumLevel], [InventoryHeatNo], [InventoryHeatCert], [InventoryBatchNo], [PartID], [LocationID] FROM [aInventory] WITH (UPDLOCK) WHERE [InventoryID] = @InventoryID ", False)
            l_gxErr10 = (cmd.IDbCommand.Parameters.Count = 0)
            If l_gxErr10 Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
            End If
            cmd.SetParameter(0, rowaInventory.Item("InventoryID"))
            Reader = cmd.FetchData()
            ' When the command reports the row as locked, the reader is closed and
            ' aInventoryDataLockedException is raised with the "lock" message.
            l_gxErr10 = cmd.Locked
            If l_gxErr10 Then
                Reader.Close()
                Throw New aInventoryDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aInventory")))
            End If
            _Condition = False
            ' OrElse stops at the first difference, and because the first test is a missing row,
            ' no column is read when nothing was found. Boxed decimals compare by value, so an
            ' original of 5.00 matches a stored 5, while a stored 7 sets the flag.
            l_gxErr10 = Not (cmd.HasMoreRows) OrElse Not m__InventoryQuantityOnHandOriginal.Equals(dsDefault.Db.GetDecimal(Reader, 1)) OrElse Not m__InventoryOnOrderOriginal.Equals(dsDefault.Db.GetDecimal(Reader, 2)) OrElse Not m__InventoryAssignedOriginal.Equals(dsDefault.Db.GetBoolean(Reader, 3)) OrElse Not m__InventoryMinimumLevelOriginal.Equals(dsDefault.Db.GetDecimal(Reader, 4)) OrElse Not m__InventoryMaximumLevelOriginal.Equals(dsDefault.Db.GetDecimal(Reader, 5))
            If l_gxErr10 Then
                _Condition = True
            End If
            ' _Condition carries the result of the first five comparisons into this second group.
            ' String columns are compared with StringUtil.ObjectStringEquals, and the ID columns
            ' with Equals on the boxed Int64.
            l_gxErr10 = _Condition OrElse Not StringUtil.ObjectStringEquals(m__InventoryHeatNoOriginal, dsDefault.Db.GetString(Reader, 6)) OrElse Not StringUtil.ObjectStringEquals(m__InventoryHeatCertOriginal, dsDefault.Db.GetString(Reader, 7)) OrElse Not StringUtil.ObjectStringEquals(m__InventoryBatchNoOriginal, dsDefault.Db.GetString(Reader, 8)) OrElse Not m__PartIDOriginal.Equals(dsDefault.Db.GetInt64(Reader, 9)) OrElse Not m__LocationIDOriginal.Equals(dsDefault.Db.GetInt64(Reader, 10))
            If l_gxErr10 Then
                Reader.Close()
                Throw New aInventoryDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aInventory")))
            End If
            Reader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Inserts rowaInventory and writes the identity generated by the database back into the row's
    ''' InventoryID.
    ''' </summary>
    Private Sub InsertAinventory()
        Dim Reader As IDataReader
        Dim l_gxErr11 As Boolean
        CheckOptimisticConcurrencyAinventory()
        AfterConfirmAinventory()
        Dim cmdUpdateTransactional As ReadWriteCommand
        ' SELECT SCOPE_IDENTITY() returns the identity created by this INSERT in the same batch,
        ' so FetchData yields one row holding the new key. InventoryID itself is not in the column
        ' list.
        cmdUpdateTransactional = connDefault.GetCommand("INSERT INTO [aInventory] ([InventoryQuantityOnHand], [InventoryOnOrder], [InventoryAssigned], [InventoryMinimumLevel], [InventoryMaximumLevel], [InventoryHeatNo], [InventoryHeatCert], [InventoryBatchNo], [PartID], [LocationID]) VALUES (@InventoryQuantityOnHand, @InventoryOnOrder, @InventoryAssigned, @InventoryMinimumLevel, @InventoryMaximumLevel, @InventoryHeatNo, @InventoryHeatCert, @InventoryBatchNo, @PartID, @LocationID); SELECT SCOPE_IDENTITY()", False)
        l_gxErr11 = (cmdUpdateTransactional.IDbCommand.Parameters.Count = 0)
        If l_gxErr11 Then
            ' Parameters are added by position; their order must match the SetParameter indices 0
            ' to 9 below. Currency maps to SQL money, and AnsiString with size 250 to a
            ' 250-character varchar.
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryQuantityOnHand", DbType.Currency))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryOnOrder", DbType.Currency))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryAssigned", DbType.Boolean))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMinimumLevel", DbType.Currency))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMaximumLevel", DbType.Currency))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryHeatNo", DbType.AnsiString, 250))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryHeatCert", DbType.AnsiString, 250))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryBatchNo", DbType.AnsiString, 250))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        ' With these flags OR'd into ErrorMask, duplicate-key and foreign-key outcomes are read
        ' afterwards from DupKey and ForeignKeyError.
        cmdUpdateTransactional.ErrorMask = cmdUpdateTransactional.ErrorMask Or (ErrorMask.DupKeyNotFatal Or ErrorMask.ForeignKeyNotFatal)
        cmdUpdateTransactional.SetParameter(0, rowaInventory.Item("InventoryQuantityOnHand"))
        cmdUpdateTransactional.SetParameter(1, rowaInventory.Item("InventoryOnOrder"))
        cmdUpdateTransactional.SetParameter(2, rowaInventory.Item("InventoryAssigned"))
        cmdUpdateTransactional.SetParameter(3, rowaInventory.Item("InventoryMinimumLevel"))
        cmdUpdateTransactional.SetParameter(4, rowaInventory.Item("InventoryMaximumLevel"))
        cmdUpdateTransactional.SetParameter(5, rowaInventory.Item("InventoryHeatNo"))
        cmdUpdateTransactional.SetParameter(6, rowaInventory.Item("InventoryHeatCert"))
        cmdUpdateTransactional.SetParameter(7, rowaInventory.Item("InventoryBatchNo"))
        cmdUpdateTransactional.SetParameter(8, rowaInventory.Item("PartID"))
        cmdUpdateTransactional.SetParameter(9, rowaInventory.Item("LocationID"))
        Reader = cmdUpdateTransactional.FetchData()
        ' The generated key is read only when neither error was reported, because otherwise the
        ' batch returned no identity row.
        l_gxErr11 = Not (cmdUpdateTransactional.ForeignKeyError OrElse cmdUpdateTransactional.DupKey)
        If l_gxErr11 Then
            ' SCOPE_IDENTITY returns a numeric value that the reader gives back as Decimal, so it
            ' is converted to Int64 for the row.
            rowaInventory.InventoryID = Convert.ToInt64(Reader.GetDecimal(0))
        End If
        Reader.Close()
        l_gxErr11 = cmdUpdateTransactional.ForeignKeyError
        If l_gxErr11 Then
            ' CheckIntegrityErrorsAinventory always throws, so the lines below run only when no
            ' foreign key error occurred.
            CheckIntegrityErrorsAinventory()
        End If
        If cmdUpdateTransactional.DupKey Then Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aInventory")))
        ' Raised after the write but before the commit in Update, so an exception from a handler
        ' still rolls the insert back.
        OnaInventoryUpdated(New aInventoryEventArgs(rowaInventory, StatementType.Insert))
        EndLevelAinventory()
    End Sub

    ''' <summary>
    ''' Same sequence as InsertAinventory, but it returns no key and does not flag duplicate keys as
    ''' non-fatal. InventoryID is the last parameter, at index 10, and feeds the WHERE clause.
    ''' </summary>
    Private Sub UpdateAinventory()
        Dim l_gxErr09 As Boolean
        CheckOptimisticConcurrencyAinventory()
        AfterConfirmAinventory()
        Dim cmdUpdateTransactional As ReadWriteCommand
        cmdUpdateTransactional = connDefault.GetCommand("UPDATE [aInventory] SET [InventoryQuantityOnHand]=@InventoryQuantityOnHand, [InventoryOnOrder]=@InventoryOnOrder, [InventoryAssigned]=@InventoryAssigned, [InventoryMinimumLevel]=@InventoryMinimumLevel, [InventoryMaximumLevel]=@InventoryMaximumLevel, [InventoryHeatNo]=@InventoryHeatNo, [InventoryHeatCert]=@InventoryHeatCert, [InventoryBatchNo]=@InventoryBatchNo, [PartID]=@PartID, [LocationID]=@LocationID  WHERE [InventoryID] = @InventoryID", False)
        l_gxErr09 = (cmdUpdateTransactional.IDbCommand.Parameters.Count = 0)
        If l_gxErr09 Then
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryQuantityOnHand", DbType.Currency))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryOnOrder", DbType.Currency))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryAssigned", DbType.Boolean))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMinimumLevel", DbType.Currency))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryMaximumLevel", DbType.Currency))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryHeatNo", DbType.AnsiString, 250))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryHeatCert", DbType.AnsiString, 250))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryBatchNo", DbType.AnsiString, 250))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmdUpdateTransactional.ErrorMask = cmdUpdateTransactional.ErrorMask Or (ErrorMask.ForeignKeyNotFatal)
        cmdUpdateTransactional.SetParameter(0, rowaInventory.Item("InventoryQuantityOnHand"))
        cmdUpdateTransactional.SetParameter(1, rowaInventory.Item("InventoryOnOrder"))
        cmdUpdateTransactional.SetParameter(2, rowaInventory.Item("InventoryAssigned"))
        cmdUpdateTransactional.SetParameter(3, rowaInventory.Item("InventoryMinimumLevel"))
        cmdUpdateTransactional.SetParameter(4, rowaInventory.Item("InventoryMaximumLevel"))
        cmdUpdateTransactional.SetParameter(5, rowaInventory.Item("InventoryHeatNo"))
        cmdUpdateTransactional.SetParameter(6, rowaInventory.Item("InventoryHeatCert"))
        cmdUpdateTransactional.SetParameter(7, rowaInventory.Item("InventoryBatchNo"))
        cmdUpdateTransactional.SetParameter(8, rowaInventory.Item("PartID"))
        cmdUpdateTransactional.SetParameter(9, rowaInventory.Item("LocationID"))
        cmdUpdateTransactional.SetParameter(10, rowaInventory.Item("InventoryID"))
        cmdUpdateTransactional.ExecuteStmt()
        l_gxErr09 = cmdUpdateTransactional.ForeignKeyError
        If l_gxErr09 Then
            CheckIntegrityErrorsAinventory()
        End If
        OnaInventoryUpdated(New aInventoryEventArgs(rowaInventory, StatementType.Update))
        EndLevelAinventory()
    End Sub

    Private Sub Delete()
        ' Gx_mode is set before the check, so the concurrency read runs and aInventoryUpdating
        ' receives Delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAinventory()
        AfterConfirmAinventory()
        Dim cmdUpdateTransactional As ReadWriteCommand
        cmdUpdateTransactional = connDefault.GetCommand("DELETE FROM [aInventory] " & " WHERE [InventoryID] = @InventoryID", False)
        If cmdUpdateTransactional.IDbCommand.Parameters.Count = 0 Then
            cmdUpdateTransactional.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmdUpdateTransactional.ErrorMask = cmdUpdateTransactional.ErrorMask Or (ErrorMask.ForeignKeyNotFatal)
        cmdUpdateTransactional.SetParameter(0, rowaInventory.Item("InventoryID"))
        cmdUpdateTransactional.ExecuteStmt()
        ' When the database rejects the delete with a foreign key error, the delete is reported as
        ' Deklarit.InvalidDeleteException instead of going through the integrity check.
        If cmdUpdateTransactional.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()
        OnaInventoryUpdated(New aInventoryEventArgs(rowaInventory, StatementType.Delete))
        ' This deletes the row returned by CloneOriginalDataRow in ReadRowAinventory, not the row
        ' held in the set's table.
        rowaInventory.Delete()
        ' Gx_mode is saved and restored around EndLevelAinventory, so it keeps its current value
        ' afterwards.
        sMode53 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAinventory()
        Gx_mode = sMode53
    End Sub

    ''' <summary>
    ''' Resets IsModified after each written row.
    ''' </summary>
    Private Sub EndLevelAinventory()
        IsModified = CType(0, Short)
    End Sub

    ''' <summary>
    ''' Builds the filtered SELECT for one InventoryID; the other Scan* methods follow the same
    ''' pattern. A negative maxRows means no limit, and the rows are always ordered by InventoryID.
    ''' </summary>
    Private Sub ScanByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE TM1.[InventoryID] = @InventoryID"
        If (maxRows >= 0) Then
            ' With startRow 0 a TOP clause is enough; maxRows 0 gives TOP 0 and therefore no rows.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString53 & "  FROM [aInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID]"
            Else
                ' ROW_NUMBER numbers the filtered rows from 1, so the window runs from startRow +
                ' 1 to startRow + maxRows. For example, startRow 20 with maxRows 10 gives
                ' DK_PAGENUM 21 to 30.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString53 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[InventoryID] ) " & "AS DK_PAGENUM  " & " FROM [aInventory] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString53 & " FROM [aInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID] "
        End If
        Dim l_gxErr16 As Boolean
        ' Every scan shares cmaInventorySelect6 and aInventorySelect6, which ScanNextAinventory
        ' and ScanEndAinventory then use.
        cmaInventorySelect6 = connDefault.GetCommand(scmdbuf, False)
        l_gxErr16 = (cmaInventorySelect6.IDbCommand.Parameters.Count = 0)
        If (l_gxErr16) Then
            cmaInventorySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        ' The key comes from the row the caller prepared in rowaInventory.
        cmaInventorySelect6.SetParameter(0, rowaInventory.Item("InventoryID"))
        aInventorySelect6 = cmaInventorySelect6.FetchData()
        ' RcdFound53 is reset before ScanLoadAinventory, which sets it to 1 only if the reader is
        ' positioned on a record.
        RcdFound53 = 0
        ScanLoadAinventory()
        LoadDataAinventory(maxRows)
    End Sub

    ''' <summary>
    ''' LocationID counterpart of ScanByInventoryID, with identical paging and ordering.
    ''' </summary>
    Private Sub ScanByLocationID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[LocationID] = @LocationID"
        If (maxRows >= 0) Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString53 & "  FROM [aInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString53 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[InventoryID] ) " & "AS DK_PAGENUM  " & " FROM [aInventory] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString53 & " FROM [aInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID] "
        End If
        Dim l_gxErr16 As Boolean
        cmaInventorySelect6 = connDefault.GetCommand(scmdbuf, False)
        l_gxErr16 = (cmaInventorySelect6.IDbCommand.Parameters.Count = 0)
        If (l_gxErr16) Then
            cmaInventorySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        cmaInventorySelect6.SetParameter(0, rowaInventory.Item("LocationID"))
        aInventorySelect6 = cmaInventorySelect6.FetchData()
        RcdFound53 = 0
        ScanLoadAinventory()
        LoadDataAinventory(maxRows)
    End Sub

    ''' <summary>
    ''' PartID counterpart of ScanByInventoryID, with identical paging and ordering.
    ''' </summary>
    Private Sub ScanByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[PartID] = @PartID"
        If (maxRows >= 0) Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString53 & "  FROM [aInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString53 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[InventoryID] ) " & "AS DK_PAGENUM  " & " FROM [aInventory] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString53 & " FROM [aInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID] "
        End If
        Dim l_gxErr16 As Boolean
        cmaInventorySelect6 = connDefault.GetCommand(scmdbuf, False)
        l_gxErr16 = (cmaInventorySelect6.IDbCommand.Parameters.Count = 0)
        If (l_gxErr16) Then
            cmaInventorySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
        End If
        cmaInventorySelect6.SetParameter(0, rowaInventory.Item("PartID"))
        aInventorySelect6 = cmaInventorySelect6.FetchData()
        RcdFound53 = 0
        ScanLoadAinventory()
        LoadDataAinventory(maxRows)
    End Sub

    ''' <summary>
    ''' Unfiltered scan: m_WhereString is empty, so the same templates select from the whole table
    ''' and no parameter is bound.
    ''' </summary>
    Private Sub ScanStartAinventory(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If (maxRows >= 0) Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString53 & "  FROM [aInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString53 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[InventoryID] ) " & "AS DK_PAGENUM  " & " FROM [aInventory] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString53 & " FROM [aInventory] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InventoryID] "
        End If
        cmaInventorySelect6 = connDefault.GetCommand(scmdbuf, False)
        aInventorySelect6 = cmaInventorySelect6.FetchData()
        RcdFound53 = 0
        ScanLoadAinventory()
        LoadDataAinventory(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the shared reader, stores whether a record is available in HasMoreRows and copies
    ''' that record into rowaInventory.
    ''' </summary>
    Private Sub ScanNextAinventory()
        cmaInventorySelect6.HasMoreRows = aInventorySelect6.Read()
        RcdFound53 = 0
        ScanLoadAinventory()
    End Sub

    ''' <summary>
    ''' Copies the current reader record into rowaInventory only when HasMoreRows is true. Otherwise
    ''' the row is left untouched and RcdFound53 keeps the 0 set by the caller.
    ''' </summary>
    Private Sub ScanLoadAinventory()
        Gx_mode = StatementType.Select
        If cmaInventorySelect6.HasMoreRows Then
            RcdFound53 = 1
            rowaInventory.Item("InventoryID") = dsDefault.Db.GetInt64(aInventorySelect6, 0)
            rowaInventory.Item("InventoryQuantityOnHand") = dsDefault.Db.GetDecimal(aInventorySelect6, 1)
            rowaInventory.Item("InventoryOnOrder") = dsDefault.Db.GetDecimal(aInventorySelect6, 2)
            rowaInventory.Item("InventoryAssigned") = dsDefault.Db.GetBoolean(aInventorySelect6, 3)
            rowaInventory.Item("InventoryMinimumLevel") = dsDefault.Db.GetDecimal(aInventorySelect6, 4)
            rowaInventory.Item("InventoryMaximumLevel") = dsDefault.Db.GetDecimal(aInventorySelect6, 5)
            rowaInventory.Item("InventoryHeatNo") = dsDefault.Db.GetString(aInventorySelect6, 6)
            rowaInventory.Item("InventoryHeatCert") = dsDefault.Db.GetString(aInventorySelect6, 7)
            rowaInventory.Item("InventoryBatchNo") = dsDefault.Db.GetString(aInventorySelect6, 8)
            rowaInventory.Item("PartID") = dsDefault.Db.GetInt64(aInventorySelect6, 9)
            rowaInventory.Item("LocationID") = dsDefault.Db.GetInt64(aInventorySelect6, 10)
        End If
    End Sub

    ''' <summary>
    ''' Closes the shared scan reader; LoadDataAinventory calls it once the loop ends.
    ''' </summary>
    Private Sub ScanEndAinventory()
        aInventorySelect6.Close()
    End Sub

    ''' <summary>
    ''' Raises aInventoryUpdating with the current Gx_mode before the write statement is built, so a
    ''' handler that throws stops the write and triggers rollback in Update.
    ''' </summary>
    Private Sub AfterConfirmAinventory()
        OnaInventoryUpdating(New aInventoryEventArgs(rowaInventory, Gx_mode))
    End Sub

    ''' <summary>
    ''' Creates a detached row from the set's table, to be filled by the next ScanLoadAinventory
    ''' call.
    ''' </summary>
    Private Sub CreateNewRowAinventory()
        rowaInventory = aInventorySet.aInventory.NewaInventoryRow
    End Sub

    ''' <summary>
    ''' BeginLoadData suspends notifications, index upkeep and constraint checks while rows are
    ''' added, and EndLoadData turns them back on. EnforceConstraints is saved first and restored
    ''' afterwards.
    ''' </summary>
    Private Sub LoadChildAinventory(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAinventory()
        Dim l_EnforceConstraintIsActive As Boolean = aInventorySet.EnforceConstraints
        aInventorySet.aInventory.BeginLoadData()
        ScanStartAinventory(startRow, maxRows)
        aInventorySet.aInventory.EndLoadData()
        aInventorySet.EnforceConstraints = l_EnforceConstraintIsActive
    End Sub

    ''' <summary>
    ''' Drives the scan loop. For example, with three matching records and maxRows 2, it adds the
    ''' first two, stops when the count reaches 2, sets RcdFound53 to 1 and closes the reader. With
    ''' maxRows -1 the count never equals the limit, so the loop runs until the reader is exhausted.
    ''' </summary>
    Private Sub LoadDataAinventory(ByVal maxRows As Integer)
        Dim l_Count As Integer = 0
        Dim l_gxErr17 As Boolean

        l_gxErr17 = Not (RcdFound53 = 0)
        If (l_gxErr17) Then
            ' Copies the current record into rowaInventory again before the first add.
            ScanLoadAinventory()
            Do While (Not (RcdFound53 = 0) AndAlso (l_Count <> maxRows))
                l_Count = l_Count + 1
                ' Each pass adds the filled row, creates a fresh one for the next record and
                ' advances the reader; the loop ends when ScanNextAinventory leaves RcdFound53 at
                ' 0.
                LoadRowAinventory()
                CreateNewRowAinventory()
                ScanNextAinventory()
            Loop
        End If
        l_gxErr17 = (l_Count > 0)
        If l_gxErr17 Then
            ' The flag is reported as found whenever any row was added, even though the reader may
            ' have run out and reset it to 0.
            RcdFound53 = 1
        End If
        ScanEndAinventory()
        l_gxErr17 = (aInventorySet.aInventory.Count > 0)
        If l_gxErr17 Then
            ' Leaves rowaInventory on the last row in the table. When no row was added but the
            ' table already held rows, this is one of those earlier rows.
            rowaInventory = aInventorySet.aInventory.Item(aInventorySet.aInventory.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Like LoadChildAinventory, but it uses the key row already prepared in rowaInventory instead
    ''' of creating one.
    ''' </summary>
    Private Sub LoadByInventoryID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim l_EnforceConstraintIsActive As Boolean = aInventorySet.EnforceConstraints
        Dim l_gxErr18 As Boolean
        aInventorySet.aInventory.BeginLoadData()
        ScanByInventoryID(startRow, maxRows)
        aInventorySet.aInventory.EndLoadData()
        aInventorySet.EnforceConstraints = l_EnforceConstraintIsActive
        l_gxErr18 = (aInventorySet.aInventory.Count > 0)
        If l_gxErr18 Then
            rowaInventory = aInventorySet.aInventory.Item(aInventorySet.aInventory.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' PartID counterpart of LoadByInventoryID.
    ''' </summary>
    Private Sub LoadByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim l_EnforceConstraintIsActive As Boolean = aInventorySet.EnforceConstraints
        Dim l_gxErr18 As Boolean
        aInventorySet.aInventory.BeginLoadData()
        ScanByPartID(startRow, maxRows)
        aInventorySet.aInventory.EndLoadData()
        aInventorySet.EnforceConstraints = l_EnforceConstraintIsActive
        l_gxErr18 = (aInventorySet.aInventory.Count > 0)
        If l_gxErr18 Then
            rowaInventory = aInventorySet.aInventory.Item(aInventorySet.aInventory.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' LocationID counterpart of LoadByInventoryID.
    ''' </summary>
    Private Sub LoadByLocationID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim l_EnforceConstraintIsActive As Boolean = aInventorySet.EnforceConstraints
        Dim l_gxErr18 As Boolean
        aInventorySet.aInventory.BeginLoadData()
        ScanByLocationID(startRow, maxRows)
        aInventorySet.aInventory.EndLoadData()
        aInventorySet.EnforceConstraints = l_EnforceConstraintIsActive
        l_gxErr18 = (aInventorySet.aInventory.Count > 0)
        If l_gxErr18 Then
            rowaInventory = aInventorySet.aInventory.Item(aInventorySet.aInventory.Count - 1)
        End If
    End Sub

    Private Sub AddRowAinventory()
        aInventorySet.aInventory.AddaInventoryRow(rowaInventory)
    End Sub
#Region " Update Events "
    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE statement, inside the still-open transaction.
    ''' </summary>
    Public Event aInventoryUpdated As aInventoryUpdateEventHandler

    Private Sub OnaInventoryUpdated(ByVal e As aInventoryEventArgs)
        ' aInventoryUpdatedEvent is the delegate field Visual Basic generates for the event; it is
        ' Nothing when no handler is attached.
        If Not (aInventoryUpdatedEvent Is Nothing) Then
            RaiseEvent aInventoryUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each write statement, with the row and the pending statement type.
    ''' </summary>
    Public Event aInventoryUpdating As aInventoryUpdateEventHandler

    Private Sub OnaInventoryUpdating(ByVal e As aInventoryEventArgs)
        If Not (aInventoryUpdatingEvent Is Nothing) Then
            RaiseEvent aInventoryUpdating(Me, e)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Carries the affected row and statement type to aInventoryUpdating and aInventoryUpdated
    ''' handlers.
    ''' </summary>
    Public Class aInventoryEventArgs
        Inherits System.EventArgs

        Private m_statementType As System.Data.StatementType

        Private m_dataRow As aInventoryDataSet.aInventoryRow

        Public Sub New(ByVal row As aInventoryDataSet.aInventoryRow, ByVal statementType As System.Data.StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property

        ''' <summary>
        ''' A handler may replace Row, but the adapter discards the event-args object after raising
        ''' the event, so the replacement does not affect the write.
        ''' </summary>
        Public Property Row() As aInventoryDataSet.aInventoryRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal Value As aInventoryDataSet.aInventoryRow)
                Me.m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Disposes the per-call DataStore. InitializeMembers must build a new one before this instance
    ''' touches the database again.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets every per-call field so that values from a previous call cannot reach the next one,
    ''' and then resolves the transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' The Tables resources supply the table names inserted into the exception messages.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound53 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Each original-value field gets a fresh placeholder object. ReadRowAinventory replaces
        ' these before the concurrency check compares them.
        m__InventoryQuantityOnHandOriginal = New Object
        m__InventoryOnOrderOriginal = New Object
        m__InventoryAssignedOriginal = New Object
        m__InventoryMinimumLevelOriginal = New Object
        m__InventoryMaximumLevelOriginal = New Object
        m__InventoryHeatNoOriginal = New Object
        m__InventoryHeatCertOriginal = New Object
        m__InventoryBatchNoOriginal = New Object
        m__PartIDOriginal = New Object
        m__LocationIDOriginal = New Object
        _Condition = False
        IsModified = CType(0, Short)
        m_WhereString = ""
        ' An adapter without its own transaction picks up the one stored in the thread's named
        ' data slot, so calls on that thread join it. The slot is read again on each call.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' The flag is set after the assignment because the Transaction setter clears it.
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Created by InitializeMembers and disposed by Cleanup on every call.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection for the current call, taken from dsDefault with daCurrentTransaction, so its
    ''' commands join that transaction.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    Private cmaInventorySelect1 As ReadWriteCommand
    Private aInventorySelect1 As IDataReader
    Private cmaInventorySelect2 As ReadWriteCommand
    Private aInventorySelect2 As IDataReader
    Private cmaInventorySelect3 As ReadWriteCommand
    Private aInventorySelect3 As IDataReader
    ''' <summary>
    ''' Command and reader shared by all Scan* methods and by LoadDataAinventory during one fill.
    ''' </summary>
    Private cmaInventorySelect6 As ReadWriteCommand
    Private aInventorySelect6 As IDataReader
    ''' <summary>
    ''' Statement type of the row being processed. It is set from the row state in
    ''' ReadRowAinventory, forced to Delete or Select by the methods that need it, and passed to
    ''' aInventoryUpdating.
    ''' </summary>
    Private Gx_mode As StatementType
    ''' <summary>
    ''' Temporary holder used to restore Gx_mode after it is briefly overridden.
    ''' </summary>
    Private sMode53 As StatementType
    ''' <summary>
    ''' Value captured by ReadRowAinventory for comparison in CheckOptimisticConcurrencyAinventory;
    ''' the nine fields that follow play the same role for the other columns.
    ''' </summary>
    Private m__InventoryQuantityOnHandOriginal As Object
    Private m__InventoryOnOrderOriginal As Object
    Private m__InventoryAssignedOriginal As Object
    Private m__InventoryMinimumLevelOriginal As Object
    Private m__InventoryMaximumLevelOriginal As Object
    Private m__InventoryHeatNoOriginal As Object
    Private m__InventoryHeatCertOriginal As Object
    Private m__InventoryBatchNoOriginal As Object
    Private m__PartIDOriginal As Object
    Private m__LocationIDOriginal As Object
    ''' <summary>
    ''' Set to 1 when the last lookup or scan step found a record and to 0 otherwise;
    ''' FillByInventoryID turns it into its Boolean result.
    ''' </summary>
    Private RcdFound53 As Short
    ''' <summary>
    ''' Result of the first half of the concurrency comparison, combined with the second half.
    ''' </summary>
    Private _Condition As Boolean
    Private IsModified As Short
    Private recordCount As Integer
    ''' <summary>
    ''' SELECT text built by the current Scan* method.
    ''' </summary>
    Private scmdbuf As String
    ''' <summary>
    ''' Filter clause inserted into the Scan* query templates; it is empty for the unfiltered scan.
    ''' </summary>
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being written was deleted in the set; it selects the Delete path in
    ''' Update.
    ''' </summary>
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Signature shared by the aInventoryUpdating and aInventoryUpdated events.
    ''' </summary>
    Public Delegate Sub aInventoryUpdateEventHandler(ByVal sender As Object, ByVal e As aInventoryEventArgs)

    ''' <summary>
    ''' Thrown by Fill(dataSet, inventoryID) when no row has the requested key.
    ''' </summary>
    <System.Serializable()> _
    Public Class aInventoryNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Serialization constructor used by the runtime to rebuild the exception from serialized
        ''' data, as the Serializable attribute expects; the other exception classes below have the
        ''' same one.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsAinventory when the row's PartID has no match in aParts.
    ''' </summary>
    <System.Serializable()> _
    Public Class aPartsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by CheckIntegrityErrorsAinventory when the row's LocationID has no match in
    ''' aLocations.
    ''' </summary>
    <System.Serializable()> _
    Public Class aLocationsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Shares its name with its Deklarit base class, and inside this adapter the unqualified name
    ''' refers to this nested class. CheckIntegrityErrorsAinventory throws it when both parent rows
    ''' exist.
    ''' </summary>
    <System.Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the stored row as locked.
    ''' </summary>
    <System.Serializable()> _
    Public Class aInventoryDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the stored row is missing or any column differs from
    ''' the captured original values.
    ''' </summary>
    <System.Serializable()> _
    Public Class aInventoryDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
End Class
