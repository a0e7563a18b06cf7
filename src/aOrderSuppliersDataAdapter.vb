' Moves rows of the aOrderSuppliers SQL Server table between the database and a typed
' aOrderSuppliersDataSet. It loads the whole table, a single key, the rows of one order or a page
' of them, and it writes back inserts, updates and deletes. Every public entry point first calls
' InitializeMembers to build a fresh DataStore and reset per-call fields, then works through the
' shared connDefault connection and the rowaOrderSuppliers row cursor, and ends in Cleanup, which
' disposes that store. Loads build their SELECT in a Scan method and copy reader rows into the
' table in LoadDataAordersuppliers. Update walks changed rows inside one transaction, checks each
' row's original values against the database under an update lock, and raises Updating before and
' Updated after each statement.
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' All calls on one instance read and overwrite the same private fields (connection, current row,
''' mode, found flag), so a call's state lives only until the next call starts.
''' </summary>
Public Class aOrderSuppliersDataAdapter
        Implements System.Data.IDataAdapter
        Implements IaOrderSuppliersDataAdapter

#Region "Private data members"
    ''' <summary>
    ''' Target set for the current call; every Fill and Update overwrites it with the caller's set
    ''' before any rows are read into it.
    ''' </summary>
    Private aOrderSuppliersSet As aOrderSuppliersDataSet
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection on each call; it is either assigned through the
    ''' Transaction property or read from the thread's named data slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot; while true, Initialize re-reads
    ''' the slot on every call, but a transaction assigned through the property is left as set.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Shared row cursor: a key carrier for keyed loads, the row being filled during a scan, and
    ''' the row being written during Update.
    ''' </summary>
    Private rowaOrderSuppliers As aOrderSuppliersDataSet.aOrderSuppliersRow
    ''' <summary>
    ''' Built once by GetFillParameters; a non-Nothing Value on its first element switches
    ''' Fill(aOrderSuppliersDataSet) from a whole-table load to a single-key load.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list for every scan; ScanLoadAordersuppliers reads ordinals 0 to 8 in exactly this
    ''' order, so a change here needs matching Get calls there.
    ''' </summary>
    Private ReadOnly m_SelectString70 As String = "TM1.[OrderSuppliersID], TM1.[OrderSuppliersSupplierID], TM1.[OrderSuppliersPrimary], TM1.[OrderSuppliersNote], TM1.[OrderSuppliersIsEmailed], TM1.[OrderSuppliersEmailedDate], TM1.[OrderSuppliersIsFollowup], TM1.[OrderSuppliersFollowupDate], TM1.[OrderID]"
    ''' <summary>
    ''' Statement kind of the current row: taken from RowState in ReadRowAordersuppliers, forced to
    ''' Delete in Delete and to Select in scans; it gates the concurrency check and is passed to the
    ''' Updating event.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
    Private sMode70 As System.Data.StatementType
    ''' <summary>
    ''' Set to 1 when the last scan or key read produced a row and to 0 otherwise;
    ''' FillByOrderSuppliersID turns it into its Boolean result.
    ''' </summary>
    Private RcdFound70 As Int16
    Private IsModified As Int16
    ''' <summary>
    ''' Holds the last COUNT(*) result returned by the record-count methods.
    ''' </summary>
    Private recordCount As Int32
    ''' <summary>
    ''' Column values as they were when the row was read, captured per row in ReadRowAordersuppliers
    ''' and compared with the database in CheckOptimisticConcurrencyAordersuppliers.
    ''' </summary>
    Private m__OrderSuppliersSupplierIDOriginal As Object
    Private m__OrderSuppliersPrimaryOriginal As Object
    Private m__OrderSuppliersNoteOriginal As Object
    Private m__OrderSuppliersIsEmailedOriginal As Object
    Private m__OrderSuppliersEmailedDateOriginal As Object
    Private m__OrderSuppliersIsFollowupOriginal As Object
    Private m__OrderSuppliersFollowupDateOriginal As Object
    Private m__OrderIDOriginal As Object
    ''' <summary>
    ''' SQL text built by the current Scan method and handed to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being processed in Update is in the Deleted state.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Result of the first half of the concurrency comparison, carried into the second If.
    ''' </summary>
    Private _Condition As Boolean
#End Region

#Region "Private data members (DeklaritDataStore)"
    ''' <summary>
    ''' Created anew in each InitializeMembers call and disposed in Cleanup, so it is valid only
    ''' inside one public call.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    ''' <summary>
    ''' resourceManager supplies message formats by key; resourceManagerTables supplies table
    ''' display names from the "Tables" resource of this assembly.
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
#End Region

#Region "Private ReadWriteCommand data members (DeklaritDataStore)"
    Private connDefault As Deklarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Select1 and Select2 serve the two COUNT queries; Select5 and its reader serve scans, and
    ''' that reader stays open across ScanNextAordersuppliers calls until ScanEndAordersuppliers
    ''' closes it.
    ''' </summary>
    Private cmaOrderSuppliersSelect1 As Deklarit.Data.ReadWriteCommand
    Private aOrderSuppliersSelect1 As IDataReader
    Private cmaOrderSuppliersSelect2 As Deklarit.Data.ReadWriteCommand
    Private aOrderSuppliersSelect2 As IDataReader
    Private cmaOrderSuppliersSelect5 As Deklarit.Data.ReadWriteCommand
    Private aOrderSuppliersSelect5 As IDataReader
#End Region

#Region "Members initialization"
    ''' <summary>
    ''' Prepares a public call: resets per-call fields through Initialize, which also resolves the
    ''' transaction, and then opens a new store.
    ''' </summary>
    Private Sub InitializeMembers()
        aOrderSuppliersSet = New aOrderSuppliersDataSet()
        Me.Initialize()
        ' Binds the store to Configuration.ConnectionString with the SqlClient provider and to the
        ' thread slot named by DeklaritTransaction.TransactionSlotName.
        dsDefault = New Deklarit.Data.DataStore( _
            New Deklarit.Data.SqlServer2005Handler(), _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)

    End Sub 'InitializeMembers
#End Region

#Region "IDataAdapter/IAdapter"

    ''' <summary>
    ''' Assigning a value here pins that transaction for later calls, because the setter clears
    ''' m_TransactionFromSlot.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            ' Initialize also goes through this setter, so it must raise the flag again after
            ' assigning the slot's transaction.
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' The getter always reports Passthrough; values assigned through the setter are discarded.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The getter always reports Ignore; values assigned through the setter are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on each get, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database and ignores schemaType; it returns an array holding the
    ''' tables the set already contains, so an empty set gives a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Takes the key from the record's OrderSuppliersID column; CLng throws if that column is
    ''' DBNull or not numeric.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aOrderSuppliersDataSet, _
       ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("OrderSuppliersID")))
    End Function

    ''' <summary>
    ''' Same as the record overload but reads the key from a DataRow.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aOrderSuppliersDataSet, _
       ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("OrderSuppliersID")))
    End Function

    ''' <summary>
    ''' Wraps FillByOrderSuppliersID and turns a miss into aOrderSuppliersNotFoundException; on
    ''' success it returns 0, not a row count.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aOrderSuppliersDataSet, ByVal orderSuppliersID As Long) As Integer Implements IaOrderSuppliersDataAdapter.Fill
        If (Me.FillByOrderSuppliersID(dataSet, orderSuppliersID) = False) Then
            Throw New aOrderSuppliersNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aOrderSuppliers")))
        End If
        Return 0
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As aOrderSuppliersDataSet) As Integer Implements IaOrderSuppliersDataAdapter.Fill
        ' Once the first parameter from GetFillParameters has a value, this overload loads only the
        ' row whose ID is that value, parsed from its string form; otherwise it loads the whole
        ' table.
        If fillDataParameters Is Nothing = False AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' The value goes through its string form, so any Value whose text is not a valid Int64
            ' makes Long.Parse throw.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                ' Whole-table load; Cleanup in Finally disposes the store even when loading
                ' throws.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                aOrderSuppliersSet = dataSet
                ' startRow 0 with maxRows -1 builds a SELECT without TOP or paging and lets the
                ' load loop run to the end of the reader.
                LoadChildAordersuppliers(0, -1)
                ' Loaded rows are added as Added rows; AcceptChanges marks them Unchanged so a
                ' later Update does not insert them again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    '<summary>Retrieve a specific record or sets of records based on a key </summary>
    Public Overridable Overloads Function FillByOrderSuppliersID(ByVal dataSet As aOrderSuppliersDataSet, ByVal orderSuppliersID As Long) As Boolean Implements IaOrderSuppliersDataAdapter.FillByOrderSuppliersID
        ' Connection setup is outside the Try, so a failure there propagates before Cleanup is
        ' registered.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderSuppliersSet = dataSet
        ' A detached row whose only job at first is to carry the key into ScanByOrderSuppliersID;
        ' if a match exists, ScanLoadAordersuppliers overwrites this same object with the row's
        ' data and it becomes the row added to the table.
        rowaOrderSuppliers = aOrderSuppliersSet.aOrderSuppliers.NewaOrderSuppliersRow
        rowaOrderSuppliers.OrderSuppliersID = orderSuppliersID
        Try
            LoadByOrderSuppliersID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound70 is still readable after Cleanup because it is a plain field, not part of the
        ' store.
        If Me.RcdFound70 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Appends every row of one order to the set's table, ordered by OrderSuppliersID; it returns 0
    ''' whatever the number of rows.
    ''' </summary>
    Public Overridable Overloads Function FillByOrderID(ByVal dataSet As aOrderSuppliersDataSet, ByVal orderID As Long) As Integer Implements IaOrderSuppliersDataAdapter.FillByOrderID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderSuppliersSet = dataSet
        rowaOrderSuppliers = aOrderSuppliersSet.aOrderSuppliers.NewaOrderSuppliersRow
        ' Only OrderID is set; ScanByOrderID reads it back from this detached row as the query
        ' parameter.
        rowaOrderSuppliers.OrderID = orderID
        Try
            LoadByOrderID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    '<summary>Retrieves a page of records from the table based on a key </summary>
    Public Overridable Overloads Function FillPageByOrderID(ByVal dataSet As aOrderSuppliersDataSet, ByVal orderID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaOrderSuppliersDataAdapter.FillPageByOrderID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderSuppliersSet = dataSet
        rowaOrderSuppliers = aOrderSuppliersSet.aOrderSuppliers.NewaOrderSuppliersRow
        rowaOrderSuppliers.OrderID = orderID
        Try
            LoadByOrderID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Opens and disposes its own store around the count; the Try begins before InitializeMembers,
    ''' so Cleanup runs even if setup fails.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByOrderID( _
        ByVal orderID As Long) As Integer Implements IaOrderSuppliersDataAdapter.GetRecordCountByOrderID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByOrderID(orderID)
        Finally
            Cleanup()
        End Try
    End Function


    Private Function GetInternalRecordCountByOrderID(ByVal orderID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK lets the count read rows of uncommitted transactions without waiting on their
        ' locks.
        cmaOrderSuppliersSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aOrderSuppliers] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them does not get a second set.
        If (cmaOrderSuppliersSelect1.IDbCommand.Parameters.Count = 0) Then
            cmaOrderSuppliersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        End If
        cmaOrderSuppliersSelect1.SetParameter(0, orderID)
        aOrderSuppliersSelect1 = cmaOrderSuppliersSelect1.FetchData()
        ' A DBNull count is reported as 0.
        If (aOrderSuppliersSelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aOrderSuppliersSelect1.GetInt32(0)
        End If
        aOrderSuppliersSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' A typed set is filled directly; any other DataSet gets a whole-table load into a new typed
    ''' set, whose tables and rows are then merged into it.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IaOrderSuppliersDataAdapter.Fill, IDataAdapter.Fill
        aOrderSuppliersSet = TryCast(dataSet, aOrderSuppliersDataSet)
        If Not aOrderSuppliersSet Is Nothing Then
            Return Fill(aOrderSuppliersSet)
        Else
            aOrderSuppliersSet = New aOrderSuppliersDataSet()
            Me.Fill(aOrderSuppliersSet)
            ' Merge copies the loaded rows into the caller's set; the return value is 0 in both
            ' branches.
            dataSet.Merge(aOrderSuppliersSet)
            Return 0
        End If
    End Function

    '<summary>Retrieves a page of records from the table</summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As aOrderSuppliersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaOrderSuppliersDataAdapter.FillPage
        ' Pages over the whole table; example: startRow 0 with maxRows 25 yields SELECT TOP 25,
        ' while startRow 50 with maxRows 25 yields rows 51 to 75 by ROW_NUMBER.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderSuppliersSet = dataSet
        Try
            Me.LoadChildAordersuppliers(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts all rows in its own store, disposed in Finally.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaOrderSuppliersDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return Me.GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same NOLOCK counting as the order-filtered count, with no WHERE and no parameter.
        cmaOrderSuppliersSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aOrderSuppliers] WITH (NOLOCK) ", False)
        aOrderSuppliersSelect2 = cmaOrderSuppliersSelect2.FetchData()
        If (aOrderSuppliersSelect2.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aOrderSuppliersSelect2.GetInt32(0)
        End If
        aOrderSuppliersSelect2.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' Created on the first call and returned as the same array afterwards, so a caller can set
    ''' Value on element 0 and then call Fill.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim prov_fac As DbProviderFactory = DbProviderFactories.GetFactory( _
                "System.Data.SqlClient")

            Dim OrderSuppliersIDParam As DbParameter = prov_fac.CreateParameter()
            ' Named without the @ prefix; Fill only reads this parameter's Value, never its name.
            OrderSuppliersIDParam.ParameterName = "OrderSuppliersID"
            OrderSuppliersIDParam.DbType = DbType.Int64
            fillDataParameters = New DbParameter() { _
                OrderSuppliersIDParam}
        End If
        Return fillDataParameters
    End Function

#End Region

#Region "Public Methods"

    ' <summary>Updates the data store to reflect any changes made to in-memory tables</summary>
    Public Overridable Overloads Function Update(ByVal dataSet As DataSet) As Int32 _
        Implements IaOrderSuppliersDataAdapter.Update, IDataAdapter.Update
        ' The store and connection are opened before the null check, so the Else branch disposes
        ' them before throwing.
        InitializeMembers()
        ' CType throws InvalidCastException for a set that is not an aOrderSuppliersDataSet; only
        ' Nothing reaches the Else branch.
        aOrderSuppliersSet = CType(dataSet, aOrderSuppliersDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not aOrderSuppliersSet Is Nothing Then
            Try
                ' All rows share one transaction, so a failure on any row also undoes the rows
                ' already written in this call.
                connDefault.BeginTransaction()
                For Each row As aOrderSuppliersDataSet.aOrderSuppliersRow In aOrderSuppliersSet.aOrderSuppliers
                    Me.rowaOrderSuppliers = row
                    ' Rows that are not reported changed are skipped and issue no SQL.
                    If (Deklarit.Data.Helpers.IsRowChanged(Me.rowaOrderSuppliers)) Then
                        ReadRowAordersuppliers()
                        ' Added rows insert; a Deleted row deletes; any other changed row updates.
                        If (Me.rowaOrderSuppliers.RowState = DataRowState.Added) Then
                            InsertAordersuppliers()
                        Else
                            If Me._Gxremove Then
                                Delete()
                            Else
                                UpdateAordersuppliers()
                            End If
                        End If
                    End If
                Next row
                ' Runs only after every row was written and after Commit; a row or a commit that
                ' throws earlier leaves the DataSet with its pending changes.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As Exception
                ' Rolls back every statement of this call and rethrows; the DataSet keeps its
                ' pending changes, and Cleanup still runs in Finally.
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            Cleanup()
            ' Thrown after Cleanup so the store is disposed even for a Nothing set.
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Adds the current row object to the table; the caller must create a new row object before the
    ''' next scan write.
    ''' </summary>
    Private Sub LoadRowAordersuppliers()
        AddRowAordersuppliers()
    End Sub

    ''' <summary>
    ''' Prepares the current row for writing: sets the mode, normalises dates, captures originals,
    ''' and swaps a deleted row for its clone.
    ''' </summary>
    Private Sub ReadRowAordersuppliers()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaOrderSuppliers.RowState)
        If (Me.rowaOrderSuppliers.RowState <> DataRowState.Deleted) Then
            ' Both dates pass through DateTimeUtil.ResetTimeObject before they are written or
            ' compared; deleted rows are skipped because reading the current version of a deleted
            ' DataRow throws.
            rowaOrderSuppliers("OrderSuppliersEmailedDate") = DateTimeUtil.ResetTimeObject(rowaOrderSuppliers("OrderSuppliersEmailedDate"))
            rowaOrderSuppliers("OrderSuppliersFollowupDate") = DateTimeUtil.ResetTimeObject(rowaOrderSuppliers("OrderSuppliersFollowupDate"))
        End If

        ' An Added row has no Original version to read, so its current values are stored instead;
        ' these are not compared, since the concurrency check does not run in Insert mode.
        If (Me.rowaOrderSuppliers.RowState <> DataRowState.Added) Then
            m__OrderSuppliersSupplierIDOriginal = rowaOrderSuppliers("OrderSuppliersSupplierID", DataRowVersion.Original)
            m__OrderSuppliersPrimaryOriginal = rowaOrderSuppliers("OrderSuppliersPrimary", DataRowVersion.Original)
            m__OrderSuppliersNoteOriginal = rowaOrderSuppliers("OrderSuppliersNote", DataRowVersion.Original)
            m__OrderSuppliersIsEmailedOriginal = rowaOrderSuppliers("OrderSuppliersIsEmailed", DataRowVersion.Original)
            m__OrderSuppliersEmailedDateOriginal = rowaOrderSuppliers("OrderSuppliersEmailedDate", DataRowVersion.Original)
            m__OrderSuppliersIsFollowupOriginal = rowaOrderSuppliers("OrderSuppliersIsFollowup", DataRowVersion.Original)
            m__OrderSuppliersFollowupDateOriginal = rowaOrderSuppliers("OrderSuppliersFollowupDate", DataRowVersion.Original)
            m__OrderIDOriginal = rowaOrderSuppliers("OrderID", DataRowVersion.Original)
        Else
            m__OrderSuppliersSupplierIDOriginal = rowaOrderSuppliers("OrderSuppliersSupplierID")
            m__OrderSuppliersPrimaryOriginal = rowaOrderSuppliers("OrderSuppliersPrimary")
            m__OrderSuppliersNoteOriginal = rowaOrderSuppliers("OrderSuppliersNote")
            m__OrderSuppliersIsEmailedOriginal = rowaOrderSuppliers("OrderSuppliersIsEmailed")
            m__OrderSuppliersEmailedDateOriginal = rowaOrderSuppliers("OrderSuppliersEmailedDate")
            m__OrderSuppliersIsFollowupOriginal = rowaOrderSuppliers("OrderSuppliersIsFollowup")
            m__OrderSuppliersFollowupDateOriginal = rowaOrderSuppliers("OrderSuppliersFollowupDate")
            m__OrderIDOriginal = rowaOrderSuppliers("OrderID")
        End If
        _Gxremove = (rowaOrderSuppliers.RowState = DataRowState.Deleted)
        If (_Gxremove) Then
            ' The cloned row exposes the original values, so Delete can still read
            ' OrderSuppliersID and pass it to the events after the DataSet row became unreadable.
            Me.rowaOrderSuppliers = CType(DataSetUtil.CloneOriginalDataRow(Me.rowaOrderSuppliers), aOrderSuppliersDataSet.aOrderSuppliersRow)
        End If
    End Sub

    ''' <summary>
    ''' Runs only after a statement reports a foreign key error, and every path ends in an
    ''' exception: a missing parent order raises aOrdersForeignKeyNotFoundException, otherwise the
    ''' nested ForeignKeyNotFoundException is raised.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAordersuppliers()
        Dim rdr As IDataReader
        ' Check referential integrity for parent record aOrders
        Dim cmdCheckParent As Deklarit.Data.ReadWriteCommand
        cmdCheckParent = _
        connDefault.GetCommand("SELECT [OrderID] FROM [aOrders] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)
        If (cmdCheckParent.IDbCommand.Parameters.Count = 0) Then
            cmdCheckParent.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        End If
        ' The parent lookup uses the OrderID of the row being written.
        cmdCheckParent.SetParameter(0, rowaOrderSuppliers("OrderID"))
        rdr = cmdCheckParent.FetchData()
        If Not cmdCheckParent.HasMoreRows Then
            rdr.Close()
            Throw New aOrdersForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aOrders")))
        End If
        rdr.Close()

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one row by the current row's OrderSuppliersID into rowaOrderSuppliers and sets
    ''' RcdFound70 to 1 on a hit and 0 on a miss.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim aOrderSuppliersSelect3 As IDataReader
        Dim cmaOrderSuppliersSelect3 As Deklarit.Data.ReadWriteCommand
        cmaOrderSuppliersSelect3 = connDefault.GetCommand("SELECT [OrderSuppliersID], [OrderSuppliersSupplierID], [OrderSuppliersPrimary], [OrderSuppliersNote], [OrderSuppliersIsEmailed], [OrderSuppliersEmailedDate], [OrderSuppliersIsFollowup], [OrderSuppliersFollowupDate], [OrderID] FROM [aOrderSuppliers] WITH (NOLOCK) WHERE [OrderSuppliersID] = @OrderSuppliersID ", False)
        If (cmaOrderSuppliersSelect3.IDbCommand.Parameters.Count = 0) Then
            cmaOrderSuppliersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersID", DbType.Int64))
        End If
        cmaOrderSuppliersSelect3.SetParameter(0, Me.rowaOrderSuppliers("OrderSuppliersID"))
        aOrderSuppliersSelect3 = cmaOrderSuppliersSelect3.FetchData()
        If cmaOrderSuppliersSelect3.HasMoreRows Then
            Me.RcdFound70 = 1
            Me.rowaOrderSuppliers("OrderSuppliersID") = dsDefault.Db.GetInt64(aOrderSuppliersSelect3, 0)
            Me.rowaOrderSuppliers("OrderSuppliersSupplierID") = dsDefault.Db.GetInt64(aOrderSuppliersSelect3, 1)
            Me.rowaOrderSuppliers("OrderSuppliersPrimary") = dsDefault.Db.GetBoolean(aOrderSuppliersSelect3, 2)
            Me.rowaOrderSuppliers("OrderSuppliersNote") = dsDefault.Db.GetString(aOrderSuppliersSelect3, 3)
            Me.rowaOrderSuppliers("OrderSuppliersIsEmailed") = dsDefault.Db.GetBoolean(aOrderSuppliersSelect3, 4)
            Me.rowaOrderSuppliers("OrderSuppliersEmailedDate") = dsDefault.Db.GetDateTime(aOrderSuppliersSelect3, 5)
            Me.rowaOrderSuppliers("OrderSuppliersIsFollowup") = dsDefault.Db.GetBoolean(aOrderSuppliersSelect3, 6)
            Me.rowaOrderSuppliers("OrderSuppliersFollowupDate") = dsDefault.Db.GetDateTime(aOrderSuppliersSelect3, 7)
            Me.rowaOrderSuppliers("OrderID") = dsDefault.Db.GetInt64(aOrderSuppliersSelect3, 8)
            sMode70 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode70
        Else
            Me.RcdFound70 = 0
        End If
        aOrderSuppliersSelect3.Close()

    End Sub

    ''' <summary>
    ''' Compares the values captured in ReadRowAordersuppliers with the current database row and
    ''' throws if anything differs; it does nothing in Insert mode.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAordersuppliers()
        Dim aOrderSuppliersSelect4 As IDataReader
        Dim cmaOrderSuppliersSelect4 As Deklarit.Data.ReadWriteCommand
        If (Not (Gx_mode = StatementType.Insert)) Then
            ' UPDLOCK keeps an update lock on the row inside Update's transaction, so no other
            ' writer can change it between this check and the write that follows.
            cmaOrderSuppliersSelect4 = connDefault.GetCommand("SELECT [OrderSuppliersID], [OrderSuppliersSupplierID], [OrderSuppliersPrimary], [OrderSuppliersNote], [OrderSuppliersIsEmailed], [OrderSuppliersEmailedDate], [OrderSuppliersIsFollowup], [OrderSuppliersFollowupDate], [OrderID] FROM [aOrderSuppliers] WITH (UPDLOCK) WHERE [OrderSuppliersID] = @OrderSuppliersID ", False)
            If (cmaOrderSuppliersSelect4.IDbCommand.Parameters.Count = 0) Then
                cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersID", DbType.Int64))
            End If
            cmaOrderSuppliersSelect4.SetParameter(0, Me.rowaOrderSuppliers("OrderSuppliersID"))
            aOrderSuppliersSelect4 = cmaOrderSuppliersSelect4.FetchData()
            ' A locked row is reported as aOrderSuppliersDataLockedException before any values are
            ' compared.
            If (cmaOrderSuppliersSelect4.Locked) Then
                aOrderSuppliersSelect4.Close()
                Throw New aOrderSuppliersDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aOrderSuppliers")))
            End If
            _Condition = False
            ' A missing row counts as changed; OrElse stops at the first mismatch, so the column
            ' reads are not made when there is no row. Notes are compared through
            ' ObjectStringEquals and dates through ObjectDateEquals.
            If (Not cmaOrderSuppliersSelect4.HasMoreRows OrElse Not m__OrderSuppliersSupplierIDOriginal.Equals(dsDefault.Db.GetInt64(aOrderSuppliersSelect4, 1)) OrElse Not m__OrderSuppliersPrimaryOriginal.Equals(dsDefault.Db.GetBoolean(aOrderSuppliersSelect4, 2)) OrElse Not Deklarit.Utils.StringUtil.ObjectStringEquals(m__OrderSuppliersNoteOriginal, dsDefault.Db.GetString(aOrderSuppliersSelect4, 3)) OrElse Not m__OrderSuppliersIsEmailedOriginal.Equals(dsDefault.Db.GetBoolean(aOrderSuppliersSelect4, 4)) OrElse Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__OrderSuppliersEmailedDateOriginal, dsDefault.Db.GetDateTime(aOrderSuppliersSelect4, 5))) Then
                _Condition = True
            End If
            ' Example: if the captured Note is "A" but the database now holds "B", _Condition is
            ' already true and aOrderSuppliersDataChangedException is thrown; a change only in
            ' OrderID is caught by the last test here.
            If _Condition OrElse Not m__OrderSuppliersIsFollowupOriginal.Equals(dsDefault.Db.GetBoolean(aOrderSuppliersSelect4, 6)) OrElse Not Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__OrderSuppliersFollowupDateOriginal, dsDefault.Db.GetDateTime(aOrderSuppliersSelect4, 7)) OrElse Not m__OrderIDOriginal.Equals(dsDefault.Db.GetInt64(aOrderSuppliersSelect4, 8)) Then
                aOrderSuppliersSelect4.Close()
                Throw New aOrderSuppliersDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aOrderSuppliers")))
            End If
            aOrderSuppliersSelect4.Close()
        End If
    End Sub

    ''' <summary>
    ''' Order is fixed: concurrency check, Updating event, INSERT, identity write-back, error
    ''' checks, Updated event. For an Added row the check returns at once when Gx_mode is Insert.
    ''' </summary>
    Private Sub InsertAordersuppliers()
        CheckOptimisticConcurrencyAordersuppliers()
        AfterConfirmAordersuppliers()
        Dim aOrderSuppliersSelect4 As IDataReader
        Dim cmaOrderSuppliersSelect4 As Deklarit.Data.ReadWriteCommand
        ' The batch returns the identity generated by this INSERT as its only result row.
        cmaOrderSuppliersSelect4 = connDefault.GetCommand("INSERT INTO [aOrderSuppliers] ([OrderSuppliersSupplierID], [OrderSuppliersPrimary], [OrderSuppliersNote], [OrderSuppliersIsEmailed], [OrderSuppliersEmailedDate], [OrderSuppliersIsFollowup], [OrderSuppliersFollowupDate], [OrderID]) VALUES (@OrderSuppliersSupplierID, @OrderSuppliersPrimary, @OrderSuppliersNote, @OrderSuppliersIsEmailed, @OrderSuppliersEmailedDate, @OrderSuppliersIsFollowup, @OrderSuppliersFollowupDate, @OrderID); SELECT SCOPE_IDENTITY()", False)
        If (cmaOrderSuppliersSelect4.IDbCommand.Parameters.Count = 0) Then
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersSupplierID", DbType.Int64))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersPrimary", DbType.Boolean))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersNote", DbType.AnsiString, 250))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersIsEmailed", DbType.Boolean))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersEmailedDate", DbType.Date))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersIsFollowup", DbType.Boolean))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersFollowupDate", DbType.Date))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        End If
        ' These masks make the command report foreign key and duplicate key failures through its
        ' ForeignKeyError and DupKey flags, which are tested below.
        cmaOrderSuppliersSelect4.ErrorMask = cmaOrderSuppliersSelect4.ErrorMask Or ErrorMask.ForeignKeyExists
        cmaOrderSuppliersSelect4.ErrorMask = cmaOrderSuppliersSelect4.ErrorMask Or ErrorMask.DupKey
        cmaOrderSuppliersSelect4.SetParameter(0, Me.rowaOrderSuppliers("OrderSuppliersSupplierID"))
        cmaOrderSuppliersSelect4.SetParameter(1, Me.rowaOrderSuppliers("OrderSuppliersPrimary"))
        cmaOrderSuppliersSelect4.SetParameter(2, Me.rowaOrderSuppliers("OrderSuppliersNote"))
        cmaOrderSuppliersSelect4.SetParameter(3, Me.rowaOrderSuppliers("OrderSuppliersIsEmailed"))
        ' The two dates use SetParameterDateObject, matching their DbType.Date parameters.
        cmaOrderSuppliersSelect4.SetParameterDateObject(4, Me.rowaOrderSuppliers("OrderSuppliersEmailedDate"))
        cmaOrderSuppliersSelect4.SetParameter(5, Me.rowaOrderSuppliers("OrderSuppliersIsFollowup"))
        cmaOrderSuppliersSelect4.SetParameterDateObject(6, Me.rowaOrderSuppliers("OrderSuppliersFollowupDate"))
        cmaOrderSuppliersSelect4.SetParameter(7, Me.rowaOrderSuppliers("OrderID"))
        aOrderSuppliersSelect4 = cmaOrderSuppliersSelect4.FetchData()
        If Not (cmaOrderSuppliersSelect4.ForeignKeyError OrElse cmaOrderSuppliersSelect4.DupKey) Then
            ' SCOPE_IDENTITY comes back as a SQL numeric, read as Decimal and converted; example:
            ' identity 42 becomes 42D, then 42L in OrderSuppliersID, so the row keeps the database
            ' key after AcceptChanges.
            Me.rowaOrderSuppliers.OrderSuppliersID = Convert.ToInt64(aOrderSuppliersSelect4.GetDecimal(0))
            aOrderSuppliersSelect4.Close()
        End If
        ' CheckIntegrityErrorsAordersuppliers always throws, so the lines after this block run
        ' only when there was no foreign key error.
        If cmaOrderSuppliersSelect4.ForeignKeyError Then
            CheckIntegrityErrorsAordersuppliers()
        End If
        If cmaOrderSuppliersSelect4.DupKey Then
            ' A duplicate key becomes a ConstraintException, which Update's Catch turns into a
            ' rollback.
            Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aOrderSuppliers")))
        End If
        ' The Updated event sees the row with its new identity already set.
        OnaOrderSuppliersUpdated(New aOrderSuppliersEventArgs(Me.rowaOrderSuppliers, StatementType.Insert))
        EndLevelAordersuppliers()
    End Sub

    ''' <summary>
    ''' Same order of steps as the insert, but the concurrency check runs here, so a concurrent
    ''' change or lock aborts the row before the UPDATE.
    ''' </summary>
    Private Sub UpdateAordersuppliers()
        CheckOptimisticConcurrencyAordersuppliers()
        AfterConfirmAordersuppliers()
        Dim cmaOrderSuppliersSelect4 As Deklarit.Data.ReadWriteCommand
        cmaOrderSuppliersSelect4 = connDefault.GetCommand("UPDATE [aOrderSuppliers] SET [OrderSuppliersSupplierID]=@OrderSuppliersSupplierID, [OrderSuppliersPrimary]=@OrderSuppliersPrimary, [OrderSuppliersNote]=@OrderSuppliersNote, [OrderSuppliersIsEmailed]=@OrderSuppliersIsEmailed, [OrderSuppliersEmailedDate]=@OrderSuppliersEmailedDate, [OrderSuppliersIsFollowup]=@OrderSuppliersIsFollowup, [OrderSuppliersFollowupDate]=@OrderSuppliersFollowupDate, [OrderID]=@OrderID  WHERE [OrderSuppliersID] = @OrderSuppliersID", False)
        If (cmaOrderSuppliersSelect4.IDbCommand.Parameters.Count = 0) Then
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersSupplierID", DbType.Int64))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersPrimary", DbType.Boolean))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersNote", DbType.AnsiString, 250))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersIsEmailed", DbType.Boolean))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersEmailedDate", DbType.Date))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersIsFollowup", DbType.Boolean))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersFollowupDate", DbType.Date))
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
            ' The ninth parameter is the key for the WHERE clause; the SetParameter indices below
            ' must keep this Add order.
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersID", DbType.Int64))
        End If
        ' Only foreign key errors are masked here; the key column is not in the SET list.
        cmaOrderSuppliersSelect4.ErrorMask = cmaOrderSuppliersSelect4.ErrorMask Or ErrorMask.ForeignKeyExists
        cmaOrderSuppliersSelect4.SetParameter(0, Me.rowaOrderSuppliers("OrderSuppliersSupplierID"))
        cmaOrderSuppliersSelect4.SetParameter(1, Me.rowaOrderSuppliers("OrderSuppliersPrimary"))
        cmaOrderSuppliersSelect4.SetParameter(2, Me.rowaOrderSuppliers("OrderSuppliersNote"))
        cmaOrderSuppliersSelect4.SetParameter(3, Me.rowaOrderSuppliers("OrderSuppliersIsEmailed"))
        cmaOrderSuppliersSelect4.SetParameterDateObject(4, Me.rowaOrderSuppliers("OrderSuppliersEmailedDate"))
        cmaOrderSuppliersSelect4.SetParameter(5, Me.rowaOrderSuppliers("OrderSuppliersIsFollowup"))
        cmaOrderSuppliersSelect4.SetParameterDateObject(6, Me.rowaOrderSuppliers("OrderSuppliersFollowupDate"))
        cmaOrderSuppliersSelect4.SetParameter(7, Me.rowaOrderSuppliers("OrderID"))
        cmaOrderSuppliersSelect4.SetParameter(8, Me.rowaOrderSuppliers("OrderSuppliersID"))
        cmaOrderSuppliersSelect4.ExecuteStmt()
        ' A missing parent order ends in an exception from CheckIntegrityErrorsAordersuppliers.
        If cmaOrderSuppliersSelect4.ForeignKeyError Then
            CheckIntegrityErrorsAordersuppliers()
        End If
        OnaOrderSuppliersUpdated(New aOrderSuppliersEventArgs(Me.rowaOrderSuppliers, StatementType.Update))
        EndLevelAordersuppliers()
    End Sub

    ''' <summary>
    ''' Gx_mode is forced to Delete so the concurrency check runs and the Updating event reports
    ''' Delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAordersuppliers()
        AfterConfirmAordersuppliers()

        Dim cmaOrderSuppliersSelect4 As Deklarit.Data.ReadWriteCommand
        cmaOrderSuppliersSelect4 = connDefault.GetCommand("DELETE FROM [aOrderSuppliers]  WHERE [OrderSuppliersID] = @OrderSuppliersID", False)
        If (cmaOrderSuppliersSelect4.IDbCommand.Parameters.Count = 0) Then
            cmaOrderSuppliersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersID", DbType.Int64))
        End If
        ' With this mask a delete refused by a referencing row sets ForeignKeyError instead of
        ' failing the command.
        cmaOrderSuppliersSelect4.ErrorMask = cmaOrderSuppliersSelect4.ErrorMask Or ErrorMask.ForeignKeyExists
        cmaOrderSuppliersSelect4.SetParameter(0, Me.rowaOrderSuppliers("OrderSuppliersID"))
        cmaOrderSuppliersSelect4.ExecuteStmt()
        If cmaOrderSuppliersSelect4.ForeignKeyError Then
            ' Other rows still reference this one, so the delete is refused; Update's Catch then
            ' rolls back.
            Throw New Deklarit.InvalidDeleteException()
        End If
        OnaOrderSuppliersUpdated(New aOrderSuppliersEventArgs(Me.rowaOrderSuppliers, StatementType.Delete))
        ' Marks the object now held in rowaOrderSuppliers, which for a deleted row is the clone
        ' from ReadRowAordersuppliers.
        Me.rowaOrderSuppliers.Delete()

        sMode70 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAordersuppliers()
        Gx_mode = sMode70

    End Sub

    ''' <summary>
    ''' Resets IsModified to 0 after each row is written.
    ''' </summary>
    Private Sub EndLevelAordersuppliers()
        Me.IsModified = 0
    End Sub

    ''' <summary>
    ''' Loads rows with a given OrderSuppliersID, choosing one of three query shapes from startRow
    ''' and maxRows.
    ''' </summary>
    Private Sub ScanByOrderSuppliersID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[OrderSuppliersID] = @OrderSuppliersID"

        ' A negative maxRows means no limit; with maxRows zero or more, startRow 0 uses TOP and
        ' any other startRow uses a ROW_NUMBER window.
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString70 + "  FROM [aOrderSuppliers] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[OrderSuppliersID]"
            Else
                ' Example: startRow 10 with maxRows 5 filters DK_PAGENUM BETWEEN 11 AND 15,
                ' ordered by DK_PAGENUM, which follows OrderSuppliersID.
                Me.scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString70 + ", ROW_NUMBER() OVER " + " (" + " ORDER BY TM1.[OrderSuppliersID] )" + " AS DK_PAGENUM  " + " FROM [aOrderSuppliers] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE" + " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString70 + " FROM [aOrderSuppliers] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[OrderSuppliersID] "
        End If

        cmaOrderSuppliersSelect5 = connDefault.GetCommand(scmdbuf, False)
        If (cmaOrderSuppliersSelect5.IDbCommand.Parameters.Count = 0) Then
            cmaOrderSuppliersSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSuppliersID", DbType.Int64))
        End If
        ' The key is read from the detached carrier row created by FillByOrderSuppliersID.
        cmaOrderSuppliersSelect5.SetParameter(0, rowaOrderSuppliers("OrderSuppliersID"))
        aOrderSuppliersSelect5 = cmaOrderSuppliersSelect5.FetchData()
        ' Cleared before ScanLoadAordersuppliers, which sets it to 1 only if the command reports a
        ' row available.
        RcdFound70 = 0
        ScanLoadAordersuppliers()
        LoadDataAordersuppliers(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByOrderSuppliersID, filtered on OrderID instead.
    ''' </summary>
    Private Sub ScanByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[OrderID] = @OrderID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString70 + "  FROM [aOrderSuppliers] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[OrderSuppliersID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString70 + ", ROW_NUMBER() OVER " + " (" + " ORDER BY TM1.[OrderSuppliersID] )" + " AS DK_PAGENUM  " + " FROM [aOrderSuppliers] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE" + " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString70 + " FROM [aOrderSuppliers] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[OrderSuppliersID] "
        End If

        cmaOrderSuppliersSelect5 = connDefault.GetCommand(scmdbuf, False)
        If (cmaOrderSuppliersSelect5.IDbCommand.Parameters.Count = 0) Then
            cmaOrderSuppliersSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        End If
        ' The OrderID comes from the carrier row set in FillByOrderID or FillPageByOrderID.
        cmaOrderSuppliersSelect5.SetParameter(0, rowaOrderSuppliers("OrderID"))
        aOrderSuppliersSelect5 = cmaOrderSuppliersSelect5.FetchData()
        RcdFound70 = 0
        ScanLoadAordersuppliers()
        LoadDataAordersuppliers(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes with an empty WHERE, so the command needs no parameter.
    ''' </summary>
    Private Sub ScanStartAordersuppliers(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString70 + "  FROM [aOrderSuppliers] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[OrderSuppliersID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( " + "SELECT  " + m_SelectString70 + ", ROW_NUMBER() OVER " + " (" + " ORDER BY TM1.[OrderSuppliersID] )" + " AS DK_PAGENUM  " + " FROM [aOrderSuppliers] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE" + " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString70 + " FROM [aOrderSuppliers] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[OrderSuppliersID] "
        End If

        cmaOrderSuppliersSelect5 = connDefault.GetCommand(scmdbuf, False)
        aOrderSuppliersSelect5 = cmaOrderSuppliersSelect5.FetchData()
        RcdFound70 = 0
        ScanLoadAordersuppliers()
        LoadDataAordersuppliers(maxRows)
    End Sub

    ''' <summary>
    ''' Moves the open reader to its next row and loads it into the current row object.
    ''' </summary>
    Private Sub ScanNextAordersuppliers()
        ' Read's result is stored in HasMoreRows, which is the flag ScanLoadAordersuppliers tests,
        ' so the end of the reader stops the load loop.
        cmaOrderSuppliersSelect5.HasMoreRows = aOrderSuppliersSelect5.Read()
        RcdFound70 = 0
        ScanLoadAordersuppliers()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowaOrderSuppliers by ordinal; when no row is available
    ''' it only sets the mode and leaves RcdFound70 at the 0 its caller set.
    ''' </summary>
    Private Sub ScanLoadAordersuppliers()
        Gx_mode = StatementType.Select
        If cmaOrderSuppliersSelect5.HasMoreRows Then
            Me.RcdFound70 = 1
            Me.rowaOrderSuppliers("OrderSuppliersID") = dsDefault.Db.GetInt64(aOrderSuppliersSelect5, 0)
            Me.rowaOrderSuppliers("OrderSuppliersSupplierID") = dsDefault.Db.GetInt64(aOrderSuppliersSelect5, 1)
            Me.rowaOrderSuppliers("OrderSuppliersPrimary") = dsDefault.Db.GetBoolean(aOrderSuppliersSelect5, 2)
            Me.rowaOrderSuppliers("OrderSuppliersNote") = dsDefault.Db.GetString(aOrderSuppliersSelect5, 3)
            Me.rowaOrderSuppliers("OrderSuppliersIsEmailed") = dsDefault.Db.GetBoolean(aOrderSuppliersSelect5, 4)
            Me.rowaOrderSuppliers("OrderSuppliersEmailedDate") = dsDefault.Db.GetDateTime(aOrderSuppliersSelect5, 5)
            Me.rowaOrderSuppliers("OrderSuppliersIsFollowup") = dsDefault.Db.GetBoolean(aOrderSuppliersSelect5, 6)
            Me.rowaOrderSuppliers("OrderSuppliersFollowupDate") = dsDefault.Db.GetDateTime(aOrderSuppliersSelect5, 7)
            Me.rowaOrderSuppliers("OrderID") = dsDefault.Db.GetInt64(aOrderSuppliersSelect5, 8)
        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader; every Scan method reaches this through LoadDataAordersuppliers.
    ''' </summary>
    Private Sub ScanEndAordersuppliers()
        aOrderSuppliersSelect5.Close()
    End Sub

    ''' <summary>
    ''' Runs after the concurrency check and before the statement's parameters are read, so a
    ''' handler that edits the columns of e.Row changes what is written; assigning a different row
    ''' to e.Row does not, since the adapter keeps its own reference.
    ''' </summary>
    Private Sub AfterConfirmAordersuppliers()
        OnaOrderSuppliersUpdating(New aOrderSuppliersEventArgs(Me.rowaOrderSuppliers, Gx_mode))
    End Sub

    ''' <summary>
    ''' Creates a detached row with the table's schema; it joins the table only through
    ''' AddRowAordersuppliers.
    ''' </summary>
    Private Sub CreateNewRowAordersuppliers()
        Me.rowaOrderSuppliers = aOrderSuppliersSet.aOrderSuppliers.NewaOrderSuppliersRow()
    End Sub

    ''' <summary>
    ''' Loads the whole table or a page of it, with load mode on during the scan.
    ''' </summary>
    Private Sub LoadChildAordersuppliers(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAordersuppliers()

        ' EnforceConstraints is saved and restored around the load, so the set ends with the
        ' setting it had before.
        Dim enforceConstraints As Boolean = Me.aOrderSuppliersSet.EnforceConstraints
        Me.aOrderSuppliersSet.aOrderSuppliers.BeginLoadData()
        ScanStartAordersuppliers(startRow, maxRows)
        Me.aOrderSuppliersSet.aOrderSuppliers.EndLoadData()
        Me.aOrderSuppliersSet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' Example: 3 matching rows with maxRows -1 adds 3 rows, and the fourth Read ends the loop with
    ''' RcdFound70 0; recordCount 3 then sets it back to 1. With maxRows 2 the loop stops after 2
    ''' rows.
    ''' </summary>
    Private Sub LoadDataAordersuppliers(ByVal maxRows As Integer)
        Dim recordCount As Integer = 0
        If Not (Me.RcdFound70 = 0) Then
            ScanLoadAordersuppliers()
            ' recordCount never equals a negative maxRows, so -1 reads until the reader is
            ' exhausted.
            While (Me.RcdFound70 <> 0) And (recordCount <> maxRows)
                recordCount += 1
                LoadRowAordersuppliers()
                ' A fresh row object is needed because the previous one now belongs to the table;
                ' the next ScanLoad writes into this new object.
                CreateNewRowAordersuppliers()
                ScanNextAordersuppliers()
            End While
        End If
        ' The last ScanNextAordersuppliers cleared RcdFound70, so it is restored when at least one
        ' row was loaded.
        If recordCount > 0 Then
            Me.RcdFound70 = 1
        End If
        ScanEndAordersuppliers()
        If Me.aOrderSuppliersSet.aOrderSuppliers.Count > 0 Then
            ' Points the cursor at the table's last row, which can be a row that was in the set
            ' before this load if nothing new was added.
            Me.rowaOrderSuppliers = Me.aOrderSuppliersSet.aOrderSuppliers(Me.aOrderSuppliersSet.aOrderSuppliers.Count - 1)
        End If
    End Sub

    ' <summary>Load records based on primary key</summary>
    Private Sub LoadByOrderSuppliersID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same load mode and constraint handling as LoadChildAordersuppliers, for the single-key
        ' scan.
        Dim enforceConstraints As Boolean = Me.aOrderSuppliersSet.EnforceConstraints
        Me.aOrderSuppliersSet.aOrderSuppliers.BeginLoadData()
        ScanByOrderSuppliersID(startRow, maxRows)
        Me.aOrderSuppliersSet.aOrderSuppliers.EndLoadData()
        Me.aOrderSuppliersSet.EnforceConstraints = enforceConstraints
        If Me.aOrderSuppliersSet.aOrderSuppliers.Count > 0 Then
            Me.rowaOrderSuppliers = Me.aOrderSuppliersSet.aOrderSuppliers(Me.aOrderSuppliersSet.aOrderSuppliers.Count - 1)
        End If
    End Sub 'LoadByOrderSuppliersID()

    ' <summary>Load records based on a foreign key</summary>
    Private Sub LoadByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same load mode and constraint handling, for the scan by OrderID.
        Dim enforceConstraints As Boolean = Me.aOrderSuppliersSet.EnforceConstraints
        Me.aOrderSuppliersSet.aOrderSuppliers.BeginLoadData()
        ScanByOrderID(startRow, maxRows)
        Me.aOrderSuppliersSet.aOrderSuppliers.EndLoadData()
        Me.aOrderSuppliersSet.EnforceConstraints = enforceConstraints
        If Me.aOrderSuppliersSet.aOrderSuppliers.Count > 0 Then
            Me.rowaOrderSuppliers = Me.aOrderSuppliersSet.aOrderSuppliers(Me.aOrderSuppliersSet.aOrderSuppliers.Count - 1)
        End If

    End Sub 'LoadByOrderID()

    ''' <summary>
    ''' Adds the current row to the table; a duplicate primary key is rejected by the DataTable.
    ''' </summary>
    Private Sub AddRowAordersuppliers()
        aOrderSuppliersSet.aOrderSuppliers.AddaOrderSuppliersRow(rowaOrderSuppliers)
    End Sub
#End Region

#Region "Event aOrderSuppliersUpdated"
    ''' <summary>
    ''' Passed to both Updating and Updated; it carries the row being written and the kind of
    ''' statement.
    ''' </summary>
    Public Class aOrderSuppliersEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As aOrderSuppliersDataSet.aOrderSuppliersRow

        Public Sub New(ByVal row As aOrderSuppliersDataSet.aOrderSuppliersRow, ByVal statementType As StatementType)

            MyBase.New()
            m_dataRow = row
            m_statementType = statementType

        End Sub 'New

        ''' <summary>
        ''' Insert, Update or Delete for writes, as given by the adapter when it raises the event.
        ''' </summary>
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' The setter replaces only this argument's reference; the adapter keeps writing its own
        ''' current row.
        ''' </summary>
        Public Property Row() As aOrderSuppliersDataSet.aOrderSuppliersRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aOrderSuppliersDataSet.aOrderSuppliersRow)
                m_dataRow = Value
            End Set
        End Property
    End Class 'aOrderSuppliersEventArgs

    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE succeeds, inside Update's transaction.
    ''' </summary>
    Public Event aOrderSuppliersUpdated As aOrderSuppliersUpdateEventHandler

    Private Sub OnaOrderSuppliersUpdated(ByVal e As aOrderSuppliersEventArgs)
        ' aOrderSuppliersUpdatedEvent is the backing delegate VB generates for the event; it is
        ' Nothing while no handler is attached.
        If Not (aOrderSuppliersUpdatedEvent Is Nothing) Then
            RaiseEvent aOrderSuppliersUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Signature shared by both the Updated and Updating events.
    ''' </summary>
    Public Delegate Sub aOrderSuppliersUpdateEventHandler(ByVal sender As Object, ByVal e As aOrderSuppliersEventArgs)
#End Region

#Region "Event aOrderSuppliersUpdating"

    ''' <summary>
    ''' Raised before each statement, after the concurrency check; an exception from a handler
    ''' aborts the row and rolls back the whole Update.
    ''' </summary>
    Public Event aOrderSuppliersUpdating As aOrderSuppliersUpdateEventHandler

    Private Sub OnaOrderSuppliersUpdating(ByVal e As aOrderSuppliersEventArgs)
        If Not (aOrderSuppliersUpdatingEvent Is Nothing) Then
            RaiseEvent aOrderSuppliersUpdating(Me, e)
        End If
    End Sub
#End Region

#Region "Exception classes"

    ''' <summary>
    ''' Raised by Fill(dataSet, orderSuppliersID) when no row has the key.
    ''' </summary>
    <Serializable()> _
    Public Class aOrderSuppliersNotFoundException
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

        Protected Sub New( _
              ByVal info As System.Runtime.Serialization.SerializationInfo, _
              ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub 'New
    End Class

    ''' <summary>
    ''' Raised when an insert or update names an OrderID with no row in aOrders.
    ''' </summary>
    <Serializable()> _
    Public Class aOrdersForeignKeyNotFoundException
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

        Protected Sub New( _
              ByVal info As System.Runtime.Serialization.SerializationInfo, _
              ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub 'New
    End Class

    ''' <summary>
    ''' Nested type of this class, so the unqualified name in CheckIntegrityErrorsAordersuppliers
    ''' resolves here rather than to Deklarit.ForeignKeyNotFoundException; raised when the parent
    ''' order exists but the statement still reported a foreign key error.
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

        Protected Sub New( _
              ByVal info As System.Runtime.Serialization.SerializationInfo, _
              ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub 'New
    End Class

    ''' <summary>
    ''' Raised when the concurrency read finds the row locked.
    ''' </summary>
    <Serializable()> _
    Public Class aOrderSuppliersDataLockedException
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

        Protected Sub New( _
              ByVal info As System.Runtime.Serialization.SerializationInfo, _
              ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub 'New
    End Class

    ''' <summary>
    ''' Raised when the database row no longer matches the captured original values or no longer
    ''' exists.
    ''' </summary>
    <Serializable()> _
    Public Class aOrderSuppliersDataChangedException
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

        Protected Sub New( _
              ByVal info As System.Runtime.Serialization.SerializationInfo, _
              ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub 'New
    End Class

#End Region

#Region "Cleanup"

    ''' <summary>
    ''' Disposes the per-call store; the next public call opens a new one through InitializeMembers.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

#End Region

#Region "Initialization"

    ''' <summary>
    ''' Resets all per-call fields, so no state from an earlier call leaks into the next one except
    ''' the transaction and fill parameters.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", _
            System.Reflection.Assembly.GetExecutingAssembly())
        Me.RcdFound70 = 0
        Me.scmdbuf = ""
        Me.recordCount = 0
        Me._Gxremove = False
        ' Each original starts as a new plain Object, which equals no database value until
        ' ReadRowAordersuppliers stores the row's values.
        Me.m__OrderSuppliersSupplierIDOriginal = New Object()
        Me.m__OrderSuppliersPrimaryOriginal = New Object()
        Me.m__OrderSuppliersNoteOriginal = New Object()
        Me.m__OrderSuppliersIsEmailedOriginal = New Object()
        Me.m__OrderSuppliersEmailedDateOriginal = New Object()
        Me.m__OrderSuppliersIsFollowupOriginal = New Object()
        Me.m__OrderSuppliersFollowupDateOriginal = New Object()
        Me.m__OrderIDOriginal = New Object()
        Me._Condition = False
        Me.IsModified = 0
        Me.m_WhereString = ""
        ' Re-reads the thread slot when no transaction is set or the current one came from the
        ' slot, so the adapter follows the transaction stored in the slot for each call.
        If (Me.Transaction Is Nothing) OrElse m_TransactionFromSlot Then
            ' An empty slot yields Nothing, which leaves the adapter without a transaction for
            ' this call.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' Must come after the assignment, because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If
    End Sub
#End Region

End Class 'aOrderSuppliersDataAdapter
