' Reads rows of the aOrderParts table from SQL Server into an aOrderPartsDataSet and writes the
' set's pending changes back, all through a Deklarit DataStore. Each public call starts with
' InitializeMembers, which builds a fresh store and picks up the thread's transaction. It then
' opens a connection tied to that transaction, does its work and disposes the store in Cleanup.
' Fills build a SELECT, copy each reader row into the shared rowaOrderParts, add it to the table,
' and end with AcceptChanges. Update runs every changed row through an optimistic concurrency
' re-read and then INSERT, UPDATE or DELETE inside one transaction, raising Updating before and
' Updated after each write. Progress lives in instance fields such as rowaOrderParts, RcdFound66,
' Gx_mode and the command and reader fields, which every call overwrites.
#Region " Imports "

Imports System
Imports System.Configuration
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Globalization
Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit

#End Region

#Region " aOrderPartsDataAdapter Class "

''' <summary>
''' Implements both the standard IDataAdapter contract and the table-specific
''' IaOrderPartsDataAdapter. The mapping and schema members of IDataAdapter are fixed answers rather
''' than configurable settings.
''' </summary>
Public Class aOrderPartsDataAdapter
    Implements System.Data.IDataAdapter, IaOrderPartsDataAdapter


#Region " private variables "

    ''' <summary>
    ''' The dataset being filled or saved. InitializeMembers sets it to a new empty set, and each
    ''' Fill or Update then replaces it with the caller's dataset, so rows land in the caller's
    ''' table.
    ''' </summary>
    Private aOrderPartsSet As aOrderPartsDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection on every call. It comes either from the Transaction setter
    ''' or from the thread's Deklarit transaction slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot, which makes Initialize read
    ''' the slot again on the next call. An explicit Transaction assignment clears it so that value
    ''' is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    'row variable for the dataset 
    Private rowaOrderParts As aOrderPartsDataSet.aOrderPartsRow
    'FillDataParameters variable
    Private fillDataParameters() As DbParameter

    'common string pieces' definitions 
    Private ReadOnly m_SelectString66 As String = "TM1.[OrderPartID], TM1.[OrderPartIsCommitted], TM1.[OrderPartQuantity], TM1.[OrderPartReceiveQuantity], TM1.[OrderPartBackOrderQuantity], TM1.[PartID], TM1.[OrderID]"

    'event variables 
    Public Event aOrderPartsUpdated As aOrderPartsUpdateEventHandler
    ''' <summary>
    ''' Raised through AfterConfirmAorderparts just before each INSERT, UPDATE or DELETE runs.
    ''' aOrderPartsUpdated, declared above, is raised after the statement succeeds.
    ''' </summary>
    Public Event aOrderPartsUpdating As aOrderPartsUpdateEventHandler

    ''' <summary>
    ''' Set to 1 when the last scan or key lookup produced a row and to 0 otherwise.
    ''' FillByOrderPartID turns a 0 here into a False result.
    ''' </summary>
    Private RcdFound66 As Short     'record found flag 
    Private IsModified As Short     'record modified flag 
    ''' <summary>
    ''' Result of the most recent COUNT(*) query, with a NULL column read as 0.
    ''' </summary>
    Private recordCount As Integer     'record count 
    ''' <summary>
    ''' SQL text assembled by the scan methods before being handed to GetCommand.
    ''' </summary>
    Private scmdbuf As String     'full SQL command buffer 
    ''' <summary>
    ''' WHERE clause of the current scan, left empty by ScanStartAorderparts so the whole table is
    ''' read.
    ''' </summary>
    Private m_WhereString As String     'Where clause 
    ''' <summary>
    ''' True when the row being saved is in the Deleted state, which sends Update down the Delete
    ''' branch.
    ''' </summary>
    Private _Gxremove As Boolean      'Delete mode 
    ' internal variables for original values
    Private m__OrderPartIsCommittedOriginal As Object
    ''' <summary>
    ''' Each original-value field holds the value the row had when it was loaded.
    ''' CheckOptimisticConcurrencyAorderparts compares it with Equals against the value re-read from
    ''' the database.
    ''' </summary>
    Private m__OrderPartQuantityOriginal As Object
    Private m__OrderPartReceiveQuantityOriginal As Object
    Private m__OrderPartBackOrderQuantityOriginal As Object
    Private m__PartIDOriginal As Object
    Private m__OrderIDOriginal As Object

    ''' <summary>
    ''' Holds the OR of the first six concurrency comparisons. The OrderID comparison is added
    ''' separately where the result is tested.
    ''' </summary>
    Private _Condition As Boolean 'Condition result variable 

    'datastore variable
    Private dsDefault As Deklarit.Data.DataStore

    'Resource manager for error handling
    Private resourceManager As System.Resources.ResourceManager

    'Tables resources
    Private resourceManagerTables As System.Resources.ResourceManager

    'connection used by every command
    Private connDefault As Deklarit.Data.ReadWriteConnection

    'command variables for the updates
    Private cmaOrderPartsSelect1 As Deklarit.Data.ReadWriteCommand
    ''' <summary>
    ''' Reader for the COUNT by PartID and, during inserts, for the SCOPE_IDENTITY result. The
    ''' command field beside it is reused for INSERT, UPDATE and DELETE.
    ''' </summary>
    Private aOrderPartsSelect1 As IDataReader

    ''' <summary>
    ''' Used only by the COUNT by OrderID.
    ''' </summary>
    Private cmaOrderPartsSelect2 As Deklarit.Data.ReadWriteCommand
    Private aOrderPartsSelect2 As IDataReader

    ''' <summary>
    ''' Used only by the whole-table COUNT.
    ''' </summary>
    Private cmaOrderPartsSelect3 As Deklarit.Data.ReadWriteCommand
    Private aOrderPartsSelect3 As IDataReader

    ''' <summary>
    ''' Command shared by the scans, the primary-key lookup and the concurrency re-read.
    ''' aOrderPartsSelect6 is the scan reader that ScanNextAorderparts advances.
    ''' </summary>
    Private cmaOrderPartsSelect6 As Deklarit.Data.ReadWriteCommand
    Private aOrderPartsSelect6 As IDataReader

    ''' <summary>
    ''' Statement type of the row being processed. ReadRowAorderparts sets it from the row state,
    ''' ScanLoadAorderparts sets it to Select, and it is passed to the Updating event.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
    ''' <summary>
    ''' Save slot used to restore Gx_mode after it is changed for a single step.
    ''' </summary>
    Private sMode66 As System.Data.StatementType


#End Region

#Region " Instantiation and Initialization "

    ''' <summary>
    ''' Prepares per-call state: a new empty dataset, reset fields and resource managers via
    ''' Initialize, and a new DataStore for the SqlClient provider. The store uses the configured
    ''' connection string and the thread transaction slot name. Every public operation calls this
    ''' first, and Cleanup disposes the store at the end.
    ''' </summary>
    Private Sub InitializeMembers()
        aOrderPartsSet = New aOrderPartsDataSet
        Initialize()
        ' Initialize runs before this line, so the transaction from the thread slot is already in
        ' daCurrentTransaction when the store is created.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

#End Region


#Region " Adapter Methods and Properties"

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' A value set here survives later calls because m_TransactionFromSlot is cleared.
            ' Initialize only replaces the transaction when it is Nothing or came from the slot.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Always reports Passthrough, and the setter discards any value given.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            Return
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore, and the setter discards any value given.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            Return
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim oTableMappings As New DataTableMappingCollection
            Return oTableMappings
        End Get
    End Property

    ''' <summary>
    ''' Does no database work and ignores schemaType. It copies the dataset's current tables into an
    ''' array, so a set with three tables gives elements 0 to 2, and a set with no tables gives an
    ''' empty array from bound -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim oDataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(oDataTables, 0)
        Return oDataTables
    End Function
#End Region

#Region " Fill Parameters "

    ''' <summary>
    ''' Takes the key from the record's OrderPartID column, converts it to Int64 and loads that
    ''' single row. It throws aOrderPartsNotFoundException when no row matches.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aOrderPartsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("OrderPartID"), System.Int64))
    End Function

    ''' <summary>
    ''' Same as the IDataRecord overload but reads the key from a DataRow.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aOrderPartsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("OrderPartID"), System.Int64))
    End Function

    ''' <summary>
    ''' Loads one row by key. When nothing is found it throws, with a message built from the "inex"
    ''' resource and the localized table name. Otherwise it returns 0, not a row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aOrderPartsDataSet, ByVal orderPartID As System.Int64) As Integer Implements IaOrderPartsDataAdapter.Fill
        If Not FillByOrderPartID(dataSet, orderPartID) Then
            Throw New aOrderPartsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aOrderParts")))
        End If
        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As aOrderPartsDataSet) As Integer Implements IaOrderPartsDataAdapter.Fill
        ' Once the parameter from GetFillParameters has a Value, only the row whose OrderPartID
        ' is the text of that Value is loaded, and that text must parse as Int64. Otherwise
        ' the whole table is loaded.
        If Not (fillDataParameters Is Nothing) AndAlso Not (fillDataParameters(0).Value Is Nothing) Then
            ' The Value is converted to text and parsed, so a value such as 42L loads row 42, and
            ' non-numeric text raises a FormatException from Int64.Parse.
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else


            Try
                InitializeMembers()

                'initializes transaction level variable
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Replaces the fresh set from InitializeMembers so the rows are added to the
                ' caller's table.
                aOrderPartsSet = dataSet

                'loads rows inside data reader
                LoadChildAorderparts(0, -1)
                ' Marks every loaded row Unchanged, so a later Update does not treat freshly read
                ' rows as inserts.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Loads at most the one row whose OrderPartID matches and returns whether it was found. Rows
    ''' already in the table stay there.
    ''' </summary>
    Public Overridable Function FillByOrderPartID(ByVal dataSet As aOrderPartsDataSet, ByVal orderPartID As System.Int64) As Boolean Implements IaOrderPartsDataAdapter.FillByOrderPartID
        InitializeMembers()
        Try

        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderPartsSet = dataSet
        ' A detached row that only carries the key into the scan's parameter. ScanLoadAorderparts
        ' overwrites its columns with database values, and LoadDataAorderparts adds it to the
        ' table.
        rowaOrderParts = aOrderPartsSet.aOrderParts.NewaOrderPartsRow
        'initializes the primary key with the received value
        rowaOrderParts.OrderPartID = orderPartID
            'loads rows inside data reader
            LoadByOrderPartID(0, -1)
            dataSet.AcceptChanges()
        Finally
            'do the cleanup
            Cleanup()
        End Try
        ' RcdFound66 is a plain field, so its value survives Cleanup. LoadDataAorderparts leaves
        ' it at 1 when at least one row was added.
        If RcdFound66 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Adds every row with the given PartID, ordered by OrderPartID, and always returns 0.
    ''' </summary>
    Public Overridable Function FillByPartID(ByVal dataSet As aOrderPartsDataSet, ByVal partID As System.Int64) As Integer Implements IaOrderPartsDataAdapter.FillByPartID
        InitializeMembers()
        Try

        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderPartsSet = dataSet
        rowaOrderParts = aOrderPartsSet.aOrderParts.NewaOrderPartsRow
        'initializes the external key with the received value
        rowaOrderParts.PartID = partID
            'loads rows inside data reader
            LoadByPartID(0, -1)
            dataSet.AcceptChanges()
        Finally
            'do the cleanup
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow is a zero-based offset and maxRows a page size. For example, startRow 20 and
    ''' maxRows 10 load the 21st to 30th matching rows by OrderPartID. A negative maxRows loads
    ''' every match and ignores startRow.
    ''' </summary>
    Public Overridable Function FillPageByPartID(ByVal dataSet As aOrderPartsDataSet, ByVal partID As System.Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaOrderPartsDataAdapter.FillPageByPartID
        InitializeMembers()
        Try

        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderPartsSet = dataSet
        rowaOrderParts = aOrderPartsSet.aOrderParts.NewaOrderPartsRow
        'initializes the external key with the received value
        rowaOrderParts.PartID = partID
            'loads rows inside data reader
            LoadByPartID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            'do the cleanup
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts rows with the given PartID without touching any dataset. A fresh store is built and
    ''' disposed around the query.
    ''' </summary>
    Public Overridable Function GetRecordCountByPartID(ByVal partID As System.Int64) As Integer Implements IaOrderPartsDataAdapter.GetRecordCountByPartID
        Try
            InitializeMembers()
            ' Assigning to the function name sets the return value, and the Finally block still
            ' runs Cleanup afterwards.
            GetRecordCountByPartID = GetInternalRecordCountByPartID(partID)
        Finally
            'do the cleanup
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Runs a COUNT(*) filtered by PartID on a connection bound to the current transaction. The
    ''' reader is closed before the count is returned.
    ''' </summary>
    Private Function GetInternalRecordCountByPartID(ByVal partID As System.Int64) As Integer
        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        '-- declare command
        cmaOrderPartsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aOrderParts] WITH (NOLOCK) WHERE [PartID] = @PartID ", False)

        ' Adds the parameter only when the command has none, so a command that already carries
        ' @PartID is not given a second copy.
        If cmaOrderPartsSelect1.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", System.Data.DbType.Int64))
        End If

        '-- assign parameter values
        cmaOrderPartsSelect1.SetParameter(0, partID)

        '-- execute command
        aOrderPartsSelect1 = cmaOrderPartsSelect1.FetchData()
        ' A NULL first column is read as zero; otherwise the count is taken as a 32-bit integer.
        If aOrderPartsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aOrderPartsSelect1.GetInt32(0)
        End If
        aOrderPartsSelect1.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Adds every row with the given OrderID, ordered by OrderPartID, and always returns 0.
    ''' </summary>
    Public Overridable Function FillByOrderID(ByVal dataSet As aOrderPartsDataSet, ByVal orderID As System.Int64) As Integer Implements IaOrderPartsDataAdapter.FillByOrderID
        InitializeMembers()
        Try

        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderPartsSet = dataSet
        rowaOrderParts = aOrderPartsSet.aOrderParts.NewaOrderPartsRow
        'initializes the external key with the received value
        rowaOrderParts.OrderID = orderID
            'loads rows inside data reader
            LoadByOrderID(0, -1)
            dataSet.AcceptChanges()
        Finally
            'do the cleanup
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillByOrderID. startRow and maxRows follow the same rules as FillPageByPartID,
    ''' so maxRows -1 loads every match.
    ''' </summary>
    Public Overridable Function FillPageByOrderID(ByVal dataSet As aOrderPartsDataSet, ByVal orderID As System.Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaOrderPartsDataAdapter.FillPageByOrderID
        InitializeMembers()
        Try

        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderPartsSet = dataSet
        rowaOrderParts = aOrderPartsSet.aOrderParts.NewaOrderPartsRow
        'initializes the external key with the received value
        rowaOrderParts.OrderID = orderID
            'loads rows inside data reader
            LoadByOrderID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            'do the cleanup
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts rows with the given OrderID, with the same store setup and cleanup as the PartID
    ''' count.
    ''' </summary>
    Public Overridable Function GetRecordCountByOrderID(ByVal orderID As System.Int64) As Integer Implements IaOrderPartsDataAdapter.GetRecordCountByOrderID
        Try
            InitializeMembers()
            GetRecordCountByOrderID = GetInternalRecordCountByOrderID(orderID)
        Finally
            'do the cleanup
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Same COUNT pattern as GetInternalRecordCountByPartID, filtered by OrderID and using the
    ''' second command and reader pair.
    ''' </summary>
    Private Function GetInternalRecordCountByOrderID(ByVal orderID As System.Int64) As Integer
        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        '-- declare command
        cmaOrderPartsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aOrderParts] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)

        If cmaOrderPartsSelect2.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrderPartsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If

        '-- assign parameter values
        cmaOrderPartsSelect2.SetParameter(0, orderID)

        '-- execute command
        aOrderPartsSelect2 = cmaOrderPartsSelect2.FetchData()
        If aOrderPartsSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aOrderPartsSelect2.GetInt32(0)
        End If
        aOrderPartsSelect2.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' The IDataAdapter entry point. A typed set is filled directly. Any other DataSet gets a new
    ''' typed set filled and then merged into it, and in that case the return value is 0 regardless
    ''' of rows read.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaOrderPartsDataAdapter.Fill
        aOrderPartsSet = TryCast(dataSet, aOrderPartsDataSet)
        If Not (aOrderPartsSet Is Nothing) Then
            Return Fill(aOrderPartsSet)
        Else
            aOrderPartsSet = New aOrderPartsDataSet
            Fill(aOrderPartsSet)
            ' Merge copies the aOrderParts table and its rows into the caller's untyped dataset.
            dataSet.Merge(aOrderPartsSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Pages through the whole table in OrderPartID order, using the same startRow and maxRows
    ''' rules as the keyed page methods.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aOrderPartsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaOrderPartsDataAdapter.FillPage
        InitializeMembers()
        Try

        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aOrderPartsSet = dataSet

        'loads rows inside data reader
            LoadChildAorderparts(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts every row in the table inside its own store setup and cleanup.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaOrderPartsDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            GetRecordCount = GetInternalRecordCount()
        Finally
            'do the cleanup
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered COUNT(*); no parameters are needed, so none are added.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        '-- declare command
        cmaOrderPartsSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aOrderParts] WITH (NOLOCK) ", False)

        '-- execute command
        aOrderPartsSelect3 = cmaOrderPartsSelect3.FetchData()
        If aOrderPartsSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aOrderPartsSelect3.GetInt32(0)
        End If
        aOrderPartsSelect3.Close()

        Return recordCount
    End Function
#End Region

#Region " GetFillParameters( )"

    ''' <summary>
    ''' Creates the parameter array once, holding one Int64 parameter named OrderPartID built by the
    ''' SqlClient provider factory. The same array is returned each time, so a Value set on it is
    ''' what Fill(dataSet) later reads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim OrderPartIDParam As DbParameter = dbFactory.CreateParameter()
            OrderPartIDParam.ParameterName = "OrderPartID"
            OrderPartIDParam.DbType = System.Data.DbType.Int64
            ' The parameter starts with no Value, which makes Fill(dataSet) load the whole table
            ' until a caller assigns one.
            Me.fillDataParameters = New DbParameter() {OrderPartIDParam}
        End If
        Return Me.fillDataParameters
    End Function


#End Region

#Region " dsDefault.Main() - loop records "

#Region " Public Update "

    ' IDataAdapter method 
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaOrderPartsDataAdapter.Update
        ' Writes each changed row of the aOrderParts table in one database transaction and returns
        ' 0, not a count of rows written.
        Dim row As aOrderPartsDataSet.aOrderPartsRow

        InitializeMembers()

        ' A Nothing dataset leaves the field Nothing, which leads to the ArgumentException below.
        aOrderPartsSet = dataSet

        'initializes transaction level variable
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not (aOrderPartsSet Is Nothing) Then

            Try
                ' Every insert, update and delete below shares this transaction, so a failure on
                ' any row undoes the rows already written in this call.
                connDefault.BeginTransaction()

                ' Enumerating the table's rows includes rows in the Deleted state, and rows are
                ' written in table order, so inserts, updates and deletes can interleave.
                For Each row In aOrderPartsSet.aOrderParts

                    'sets the current row to update 
                    rowaOrderParts = row
                    ' Rows the helper does not report as changed are skipped and get no events.
                    If Helpers.IsRowChanged(rowaOrderParts) Then
                        'reads the values of the row to be updated 
                        ReadRowAorderparts()
                        ' Added rows are inserted, rows flagged Deleted by ReadRowAorderparts are
                        ' deleted, and all other changed rows are updated.
                        If rowaOrderParts.RowState = DataRowState.Added Then
                            InsertAorderparts()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateAorderparts()
                        End If
                    End If
                Next
                ' AcceptChanges runs only after every changed row has been written and committed.
                ' If any row or the commit throws, the transaction is rolled back and the row
                ' states are left as they were, so the pending changes remain in the set.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As System.Exception
                ' Rolls back everything written in this call before the exception reaches the
                ' caller. AcceptChanges is skipped, so row states stay pending.
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try

        Else
            ' The store was created by InitializeMembers even though nothing is written, so it is
            ' disposed before the error is raised.
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0

    End Function

#End Region

#Region " Cursor nav "

    ''' <summary>
    ''' Adds the current detached row, filled by ScanLoadAorderparts, to the dataset table.
    ''' </summary>
    Private Sub LoadRowAorderparts()
        AddRowAorderparts()
    End Sub

#End Region

#Region " Read Row "

    ''' <summary>
    ''' Captures what the concurrency check and the write methods need from the current row: the
    ''' statement mode, the values as last loaded, and whether it is a delete.
    ''' </summary>
    Private Sub ReadRowAorderparts()
        ' The statement type is derived from the row state by Deklarit's Mode helper and is later
        ' passed to the Updating event.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaOrderParts.RowState)
        If rowaOrderParts.RowState <> DataRowState.Added Then
            ' The Original version holds the values as loaded or last accepted, which are what the
            ' database should still contain if nobody else changed the row.
            m__OrderPartIsCommittedOriginal = rowaOrderParts.Item("OrderPartIsCommitted", DataRowVersion.Original)
            m__OrderPartQuantityOriginal = rowaOrderParts.Item("OrderPartQuantity", DataRowVersion.Original)
            m__OrderPartReceiveQuantityOriginal = rowaOrderParts.Item("OrderPartReceiveQuantity", DataRowVersion.Original)
            m__OrderPartBackOrderQuantityOriginal = rowaOrderParts.Item("OrderPartBackOrderQuantity", DataRowVersion.Original)
            m__PartIDOriginal = rowaOrderParts.Item("PartID", DataRowVersion.Original)
            m__OrderIDOriginal = rowaOrderParts.Item("OrderID", DataRowVersion.Original)
        Else
            ' Added rows have no Original version, so asking for it would throw. Their current
            ' values are stored instead.
            m__OrderPartIsCommittedOriginal = rowaOrderParts.Item("OrderPartIsCommitted")
            m__OrderPartQuantityOriginal = rowaOrderParts.Item("OrderPartQuantity")
            m__OrderPartReceiveQuantityOriginal = rowaOrderParts.Item("OrderPartReceiveQuantity")
            m__OrderPartBackOrderQuantityOriginal = rowaOrderParts.Item("OrderPartBackOrderQuantity")
            m__PartIDOriginal = rowaOrderParts.Item("PartID")
            m__OrderIDOriginal = rowaOrderParts.Item("OrderID")
        End If
        _Gxremove = rowaOrderParts.RowState = DataRowState.Deleted
        If _Gxremove Then
            ' A Deleted row's current values cannot be read, so the write path works on the row
            ' returned by CloneOriginalDataRow, whose columns, including OrderPartID, are
            ' readable.
            rowaOrderParts = DirectCast(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaOrderParts), aOrderPartsDataSet.aOrderPartsRow)
        End If
    End Sub

#End Region

#Region " Check Errors in tables related by foreign key "

    ''' <summary>
    ''' Called after a write reports a foreign key error, to find which parent is missing. It checks
    ''' aParts for the row's PartID first, then aOrders for its OrderID, and throws on the first one
    ''' that is absent. Every path through it ends in an exception.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAorderparts()
        Dim Aparts As IDataReader
        Dim cmaPartsSelect5 As Deklarit.Data.ReadWriteCommand
        '-- declare command
        cmaPartsSelect5 = connDefault.GetCommand("SELECT [PartID] FROM [aParts] WITH (NOLOCK) WHERE [PartID] = @PartID ", False)

        If cmaPartsSelect5.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaPartsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", System.Data.DbType.Int64))
        End If

        '-- assign parameter values
        cmaPartsSelect5.SetParameter(0, rowaOrderParts.Item("PartID"))

        '-- execute command
        Aparts = cmaPartsSelect5.FetchData()
        ' No row from the lookup means the PartID has no parent in aParts.
        If Not (cmaPartsSelect5.HasMoreRows) Then
            Aparts.Close()
            Throw New aPartsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aParts")))
        End If
        Aparts.Close()

        Dim Aorders As IDataReader
        Dim cmaOrdersSelect4 As Deklarit.Data.ReadWriteCommand
        '-- declare command
        cmaOrdersSelect4 = connDefault.GetCommand("SELECT [OrderID] FROM [aOrders] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)

        If cmaOrdersSelect4.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrdersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If

        '-- assign parameter values
        cmaOrdersSelect4.SetParameter(0, rowaOrderParts.Item("OrderID"))

        '-- execute command
        Aorders = cmaOrdersSelect4.FetchData()
        ' No row from the lookup means the OrderID has no parent in aOrders.
        If Not (cmaOrdersSelect4.HasMoreRows) Then
            Aorders.Close()
            Throw New aOrdersForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aOrders")))
        End If
        Aorders.Close()
        ' Both parents exist, so the error cannot be pinned to either key and the general
        ' "refinterror" message is raised.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

#End Region

#Region " Primary Key retrieving "

    ''' <summary>
    ''' Reads the row whose OrderPartID matches the current row's key into the current row and sets
    ''' RcdFound66 to 1 or 0. Column indexes 0 to 6 follow the SELECT list.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim aOrderPartsPrimaryKey As IDataReader
        '-- declare command
        cmaOrderPartsSelect6 = connDefault.GetCommand("SELECT [OrderPartID], [OrderPartIsCommitted], [OrderPartQuantity], [OrderPartReceiveQuantity], [OrderPartBackOrderQuantity], [PartID], [OrderID] FROM [aOrderParts] WITH (NOLOCK) WHERE [OrderPartID] = @OrderPartID ", False)

        If cmaOrderPartsSelect6.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrderPartsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartID", System.Data.DbType.Int64))
        End If

        '-- assign parameter values
        cmaOrderPartsSelect6.SetParameter(0, rowaOrderParts.Item("OrderPartID"))

        '-- execute command
        aOrderPartsPrimaryKey = cmaOrderPartsSelect6.FetchData()
        If cmaOrderPartsSelect6.HasMoreRows Then
            RcdFound66 = 1
            rowaOrderParts.Item("OrderPartID") = dsDefault.Db.GetInt64(aOrderPartsPrimaryKey, 0)
            rowaOrderParts.Item("OrderPartIsCommitted") = dsDefault.Db.GetBoolean(aOrderPartsPrimaryKey, 1)
            rowaOrderParts.Item("OrderPartQuantity") = dsDefault.Db.GetDecimal(aOrderPartsPrimaryKey, 2)
            rowaOrderParts.Item("OrderPartReceiveQuantity") = dsDefault.Db.GetDecimal(aOrderPartsPrimaryKey, 3)
            rowaOrderParts.Item("OrderPartBackOrderQuantity") = dsDefault.Db.GetDecimal(aOrderPartsPrimaryKey, 4)
            rowaOrderParts.Item("PartID") = dsDefault.Db.GetInt64(aOrderPartsPrimaryKey, 5)
            rowaOrderParts.Item("OrderID") = dsDefault.Db.GetInt64(aOrderPartsPrimaryKey, 6)
            ' Gx_mode is saved, set to Select and restored, so it ends with the value it had on
            ' entry.
            sMode66 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode66
        Else
            RcdFound66 = 0
        End If
        aOrderPartsPrimaryKey.Close()
    End Sub

#End Region

#Region " Optimistic Concurrency Control "

    ''' <summary>
    ''' For any mode other than Insert, re-reads the stored row WITH (UPDLOCK) inside the update
    ''' transaction and compares it with the captured original values. A locked row raises
    ''' aOrderPartsDataLockedException. A missing row or any differing column raises
    ''' aOrderPartsDataChangedException, which makes Update roll back.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAorderparts()
        If Gx_mode <> System.Data.StatementType.Insert Then

            Dim aOrderPartsOptimisticConcurrency As IDataReader
            '-- declare command
            cmaOrderPartsSelect6 = connDefault.GetCommand("SELECT [OrderPartID], [OrderPartIsCommitted], [OrderPartQuantity], [OrderPartReceiveQuantity], [OrderPartBackOrderQuantity], [PartID], [OrderID] FROM [aOrderParts] WITH (UPDLOCK) WHERE [OrderPartID] = @OrderPartID ", False)

            If cmaOrderPartsSelect6.IDbCommand.Parameters.Count = 0 Then
                '-- define command parameters
                cmaOrderPartsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartID", System.Data.DbType.Int64))
            End If

            '-- assign parameter values
            cmaOrderPartsSelect6.SetParameter(0, rowaOrderParts.Item("OrderPartID"))

            '-- execute command
            aOrderPartsOptimisticConcurrency = cmaOrderPartsSelect6.FetchData()
            ' The Locked flag of the Deklarit command is tested before any column is read.
            If cmaOrderPartsSelect6.Locked Then
                aOrderPartsOptimisticConcurrency.Close()
                Throw New aOrderPartsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aOrderParts")))
            Else
                _Condition = False
                ' HasMoreRows is tested first, and OrElse stops there when the row is gone, so no
                ' column is read from an empty reader. The comparisons use Equals on boxed values.
                ' For example, an original OrderPartQuantity of 5 against a stored 7 sets
                ' _Condition, while 5 against 5.00 compares equal as Decimal.
                If (Not cmaOrderPartsSelect6.HasMoreRows) _
                    OrElse (Not m__OrderPartIsCommittedOriginal.Equals(dsDefault.Db.GetBoolean(aOrderPartsOptimisticConcurrency, 1))) _
                    OrElse (Not m__OrderPartQuantityOriginal.Equals(dsDefault.Db.GetDecimal(aOrderPartsOptimisticConcurrency, 2))) _
                    OrElse (Not m__OrderPartReceiveQuantityOriginal.Equals(dsDefault.Db.GetDecimal(aOrderPartsOptimisticConcurrency, 3))) _
                    OrElse (Not m__OrderPartBackOrderQuantityOriginal.Equals(dsDefault.Db.GetDecimal(aOrderPartsOptimisticConcurrency, 4))) _
                    OrElse (Not m__PartIDOriginal.Equals(dsDefault.Db.GetInt64(aOrderPartsOptimisticConcurrency, 5))) Then
                    _Condition = True
                End If
                ' If _Condition is already True the OrderID read is skipped, which also covers the
                ' case where the row no longer exists.
                If _Condition OrElse (Not m__OrderIDOriginal.Equals(dsDefault.Db.GetInt64(aOrderPartsOptimisticConcurrency, 6))) Then

                    aOrderPartsOptimisticConcurrency.Close()
                    Throw New aOrderPartsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aOrderParts")))
                End If
                aOrderPartsOptimisticConcurrency.Close()
            End If
        End If
    End Sub
#End Region

#Region " Insert "

    ''' <summary>
    ''' Inserts the current row and writes the identity value generated by the database back into
    ''' its OrderPartID. It runs the concurrency step and the Updating event first. A foreign key
    ''' error or duplicate key ends in an exception, which Update answers with a rollback.
    ''' </summary>
    Private Sub InsertAorderparts()
        CheckOptimisticConcurrencyAorderparts()
        AfterConfirmAorderparts()

        Dim aOrderPartsAutoKeyId As IDataReader

        '-- declare command
        cmaOrderPartsSelect1 = connDefault.GetCommand("INSERT INTO [aOrderParts] ([OrderPartIsCommitted], [OrderPartQuantity], [OrderPartReceiveQuantity], [OrderPartBackOrderQuantity], [PartID], [OrderID]) VALUES (@OrderPartIsCommitted, @OrderPartQuantity, @OrderPartReceiveQuantity, @OrderPartBackOrderQuantity, @PartID, @OrderID); SELECT SCOPE_IDENTITY()", False)

        If cmaOrderPartsSelect1.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartIsCommitted", System.Data.DbType.Boolean))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartQuantity", System.Data.DbType.Decimal))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartReceiveQuantity", System.Data.DbType.Decimal))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartBackOrderQuantity", System.Data.DbType.Decimal))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", System.Data.DbType.Int64))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If

        ' The no-record and duplicate-key bits are OR-ed into the command's mask, keeping any
        ' already set. The ForeignKeyError and DupKey flags are tested after the statement runs.
        cmaOrderPartsSelect1.ErrorMask = cmaOrderPartsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.ErrNoRecord
        cmaOrderPartsSelect1.ErrorMask = cmaOrderPartsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.ErrDupKey
        '-- assign parameter values
        If Not (rowaOrderParts.Item("OrderPartIsCommitted") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(0, rowaOrderParts.Item("OrderPartIsCommitted"))
        Else
            cmaOrderPartsSelect1.SetParameter(0, Nothing)
        End If


        ' Parameter indexes 0 to 5 must follow the order in which the parameters were added above,
        ' which is also the order of the INSERT column list.
        If Not (rowaOrderParts.Item("OrderPartQuantity") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(1, rowaOrderParts.Item("OrderPartQuantity"))
        Else
            cmaOrderPartsSelect1.SetParameter(1, Nothing)
        End If


        If Not (rowaOrderParts.Item("OrderPartReceiveQuantity") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(2, rowaOrderParts.Item("OrderPartReceiveQuantity"))
        Else
            cmaOrderPartsSelect1.SetParameter(2, Nothing)
        End If


        If Not (rowaOrderParts.Item("OrderPartBackOrderQuantity") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(3, rowaOrderParts.Item("OrderPartBackOrderQuantity"))
        Else
            cmaOrderPartsSelect1.SetParameter(3, Nothing)
        End If


        If Not (rowaOrderParts.Item("PartID") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(4, rowaOrderParts.Item("PartID"))
        Else
            cmaOrderPartsSelect1.SetParameter(4, Nothing)
        End If


        If Not (rowaOrderParts.Item("OrderID") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(5, rowaOrderParts.Item("OrderID"))
        Else
            cmaOrderPartsSelect1.SetParameter(5, Nothing)
        End If

        '-- execute command
        aOrderPartsAutoKeyId = cmaOrderPartsSelect1.FetchData()
        If (Not (cmaOrderPartsSelect1.ForeignKeyError)) AndAlso (Not (cmaOrderPartsSelect1.DupKey)) Then
            ' SCOPE_IDENTITY comes back as a decimal, so it is read with GetDecimal and converted.
            ' For example, 1045D becomes 1045L, and that key is written into the dataset row.
            rowaOrderParts.OrderPartID = Convert.ToInt64(aOrderPartsAutoKeyId.GetDecimal(0))
            aOrderPartsAutoKeyId.Close()
        End If
        ' CheckIntegrityErrorsAorderparts always throws, so execution does not continue past this
        ' point on a foreign key error.
        If cmaOrderPartsSelect1.ForeignKeyError Then
            CheckIntegrityErrorsAorderparts()
        End If
        ' A duplicate key closes the reader and raises a ConstraintException whose message is the
        ' localized table name.
        If cmaOrderPartsSelect1.DupKey Then
            aOrderPartsAutoKeyId.Close()
            Throw New System.Data.ConstraintException(resourceManagerTables.GetString("aOrderParts"))
        End If

        ' Raised after the insert with the row, which now holds the new key.
        OnaOrderPartsUpdated(New aOrderPartsEventArgs(rowaOrderParts, System.Data.StatementType.Insert))

        EndLevelAorderparts()
    End Sub

#End Region

#Region " Update "

    ''' <summary>
    ''' Rewrites all six non-key columns of the stored row identified by OrderPartID, after the
    ''' concurrency check and the Updating event. Handlers of that event run before the parameters
    ''' are read, so changes they make to the row are what gets written.
    ''' </summary>
    Private Sub UpdateAorderparts()

        CheckOptimisticConcurrencyAorderparts()
        AfterConfirmAorderparts()
        cmaOrderPartsSelect1 = connDefault.GetCommand("UPDATE [aOrderParts] SET [OrderPartIsCommitted]=@OrderPartIsCommitted, [OrderPartQuantity]=@OrderPartQuantity, [OrderPartReceiveQuantity]=@OrderPartReceiveQuantity, [OrderPartBackOrderQuantity]=@OrderPartBackOrderQuantity, [PartID]=@PartID, [OrderID]=@OrderID  WHERE [OrderPartID] = @OrderPartID", False)

        If cmaOrderPartsSelect1.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartIsCommitted", System.Data.DbType.Boolean))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartQuantity", System.Data.DbType.Decimal))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartReceiveQuantity", System.Data.DbType.Decimal))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartBackOrderQuantity", System.Data.DbType.Decimal))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", System.Data.DbType.Int64))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))

            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartID", System.Data.DbType.Int64))
        End If

        cmaOrderPartsSelect1.ErrorMask = cmaOrderPartsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.ErrNoRecord
        '-- assign parameter values
        If Not (rowaOrderParts.Item("OrderPartIsCommitted") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(0, rowaOrderParts.Item("OrderPartIsCommitted"))
        Else
            cmaOrderPartsSelect1.SetParameter(0, Nothing)
        End If


        If Not (rowaOrderParts.Item("OrderPartQuantity") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(1, rowaOrderParts.Item("OrderPartQuantity"))
        Else
            cmaOrderPartsSelect1.SetParameter(1, Nothing)
        End If


        If Not (rowaOrderParts.Item("OrderPartReceiveQuantity") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(2, rowaOrderParts.Item("OrderPartReceiveQuantity"))
        Else
            cmaOrderPartsSelect1.SetParameter(2, Nothing)
        End If


        If Not (rowaOrderParts.Item("OrderPartBackOrderQuantity") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(3, rowaOrderParts.Item("OrderPartBackOrderQuantity"))
        Else
            cmaOrderPartsSelect1.SetParameter(3, Nothing)
        End If


        If Not (rowaOrderParts.Item("PartID") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(4, rowaOrderParts.Item("PartID"))
        Else
            cmaOrderPartsSelect1.SetParameter(4, Nothing)
        End If


        If Not (rowaOrderParts.Item("OrderID") Is Nothing) Then
            cmaOrderPartsSelect1.SetParameter(5, rowaOrderParts.Item("OrderID"))
        Else
            cmaOrderPartsSelect1.SetParameter(5, Nothing)
        End If


        ' Index 6 is @OrderPartID, the last parameter added, and binds the key used by the WHERE
        ' clause.
        cmaOrderPartsSelect1.SetParameter(6, rowaOrderParts.Item("OrderPartID"))



        '-- execute command
        cmaOrderPartsSelect1.ExecuteStmt()
        ' A foreign key violation is turned into the specific parent-missing exception. There is
        ' no identity to read back for an update.
        If cmaOrderPartsSelect1.ForeignKeyError Then
            CheckIntegrityErrorsAorderparts()
        End If
        OnaOrderPartsUpdated(New aOrderPartsEventArgs(rowaOrderParts, System.Data.StatementType.Update))
        EndLevelAorderparts()
    End Sub

#End Region

#Region " Delete "

    ''' <summary>
    ''' Deletes the stored row by key. The mode is forced to Delete first, so the concurrency check
    ''' runs and the Updating and Updated events report a delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyAorderparts()
        AfterConfirmAorderparts()

        cmaOrderPartsSelect1 = connDefault.GetCommand("DELETE FROM [aOrderParts]  WHERE [OrderPartID] = @OrderPartID", False)
        If cmaOrderPartsSelect1.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrderPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartID", System.Data.DbType.Int64))
        End If

        cmaOrderPartsSelect1.ErrorMask = cmaOrderPartsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.ErrNoRecord
        '-- assign parameter values
        cmaOrderPartsSelect1.SetParameter(0, rowaOrderParts.Item("OrderPartID"))


        '-- execute command
        cmaOrderPartsSelect1.ExecuteStmt()
        OnaOrderPartsUpdated(New aOrderPartsEventArgs(rowaOrderParts, System.Data.StatementType.Delete))
        rowaOrderParts.Delete()
        ' Gx_mode is held at Delete while EndLevelAorderparts runs and then restored to the value
        ' saved here.
        sMode66 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelAorderparts()
        Gx_mode = sMode66
    End Sub

#End Region

#Region "End Level "

    ''' <summary>
    ''' Clears IsModified after each row has been written.
    ''' </summary>
    Private Sub EndLevelAorderparts()
        IsModified = 0
    End Sub

#End Region 'End Level 

#Region " Scans "

#Region " Scan By Primary Key "

    ''' <summary>
    ''' Builds the key-filtered SELECT in one of three forms. With maxRows 10 and startRow 0 it uses
    ''' TOP 10. With startRow 20 it keeps ROW_NUMBER values 21 to 30. With a negative maxRows it has
    ''' no limit. Only the integers are concatenated into the text, and the key itself goes in as a
    ''' parameter.
    ''' </summary>
    Private Sub ScanByOrderPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        'preparation of the WHERE part of the scan
        m_WhereString = " WHERE TM1.[OrderPartID] = @OrderPartID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString66 & "  FROM [aOrderParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderPartID]"
            Else
                ' ROW_NUMBER starts at 1 while startRow is zero-based, hence the +1 on the lower
                ' bound. The upper bound, startRow + maxRows, makes the window exactly maxRows
                ' rows wide.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString66 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[OrderPartID] ) AS DK_PAGENUM   FROM [aOrderParts] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString66 & " FROM [aOrderParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderPartID] "
        End If

        '-- declare command
        cmaOrderPartsSelect6 = connDefault.GetCommand(scmdbuf, False)

        If cmaOrderPartsSelect6.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrderPartsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartID", System.Data.DbType.Int64))
        End If

        '-- assign parameter values
        cmaOrderPartsSelect6.SetParameter(0, rowaOrderParts.Item("OrderPartID"))

        '-- execute command
        aOrderPartsSelect6 = cmaOrderPartsSelect6.FetchData()
        ' The found flag is cleared so that ScanLoadAorderparts alone decides whether the first
        ' reader row exists, before LoadDataAorderparts walks the rest.
        RcdFound66 = 0
        ScanLoadAorderparts()
        LoadDataAorderparts(maxRows)

    End Sub

#End Region

#Region " Scan By External Keys "

    ''' <summary>
    ''' Same three query forms as ScanByOrderPartID, filtered by OrderID, whose value comes from the
    ''' current row's OrderID column.
    ''' </summary>
    Private Sub ScanByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        'preparation of the WHERE part of the scan
        m_WhereString = " WHERE TM1.[OrderID] = @OrderID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString66 & "  FROM [aOrderParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderPartID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString66 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[OrderPartID] ) AS DK_PAGENUM   FROM [aOrderParts] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString66 & " FROM [aOrderParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderPartID] "
        End If

        '-- declare command
        cmaOrderPartsSelect6 = connDefault.GetCommand(scmdbuf, False)

        If cmaOrderPartsSelect6.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrderPartsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If

        '-- assign parameter values
        cmaOrderPartsSelect6.SetParameter(0, rowaOrderParts.Item("OrderID"))

        '-- execute command
        aOrderPartsSelect6 = cmaOrderPartsSelect6.FetchData()
        RcdFound66 = 0
        ScanLoadAorderparts()
        LoadDataAorderparts(maxRows)

    End Sub

    ''' <summary>
    ''' Same three query forms as ScanByOrderPartID, filtered by PartID, whose value comes from the
    ''' current row's PartID column.
    ''' </summary>
    Private Sub ScanByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        'preparation of the WHERE part of the scan
        m_WhereString = " WHERE TM1.[PartID] = @PartID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString66 & "  FROM [aOrderParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderPartID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString66 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[OrderPartID] ) AS DK_PAGENUM   FROM [aOrderParts] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString66 & " FROM [aOrderParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderPartID] "
        End If

        '-- declare command
        cmaOrderPartsSelect6 = connDefault.GetCommand(scmdbuf, False)

        If cmaOrderPartsSelect6.IDbCommand.Parameters.Count = 0 Then
            '-- define command parameters
            cmaOrderPartsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", System.Data.DbType.Int64))
        End If

        '-- assign parameter values
        cmaOrderPartsSelect6.SetParameter(0, rowaOrderParts.Item("PartID"))

        '-- execute command
        aOrderPartsSelect6 = cmaOrderPartsSelect6.FetchData()
        RcdFound66 = 0
        ScanLoadAorderparts()
        LoadDataAorderparts(maxRows)
    End Sub

#End Region


#Region " Scan Start and Load "

    ''' <summary>
    ''' Whole-table form of the scans. The WHERE clause is empty and no parameters are bound, but
    ''' the TOP and ROW_NUMBER paging rules are the same.
    ''' </summary>
    Private Sub ScanStartAorderparts(ByVal startRow As Integer, ByVal maxRows As Integer)
        'preparation of the WHERE part of the scan
        m_WhereString = ""
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString66 & "  FROM [aOrderParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderPartID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString66 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[OrderPartID] ) AS DK_PAGENUM   FROM [aOrderParts] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString66 & " FROM [aOrderParts] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[OrderPartID] "
        End If

        '-- declare command
        cmaOrderPartsSelect6 = connDefault.GetCommand(scmdbuf, False)

        '-- execute command
        aOrderPartsSelect6 = cmaOrderPartsSelect6.FetchData()
        RcdFound66 = 0
        ScanLoadAorderparts()
        LoadDataAorderparts(maxRows)

    End Sub

#End Region

#Region " Scan Next "

    ''' <summary>
    ''' Advances the scan reader and stores the result in the command's HasMoreRows, which
    ''' ScanLoadAorderparts tests. The flag is cleared first so that a finished reader ends the load
    ''' loop.
    ''' </summary>
    Private Sub ScanNextAorderparts()
        cmaOrderPartsSelect6.HasMoreRows = aOrderPartsSelect6.Read()
        RcdFound66 = 0
        ScanLoadAorderparts()
    End Sub
#End Region

#Region " Scan Load "

    ''' <summary>
    ''' Copies one reader row into the current row. Column indexes 0 to 6 match the order of
    ''' m_SelectString66, so changing that list means changing these indexes too.
    ''' </summary>
    Private Sub ScanLoadAorderparts()
        Gx_mode = System.Data.StatementType.Select
        If cmaOrderPartsSelect6.HasMoreRows Then
            RcdFound66 = 1
            rowaOrderParts.Item("OrderPartID") = dsDefault.Db.GetInt64(aOrderPartsSelect6, 0)
            rowaOrderParts.Item("OrderPartIsCommitted") = dsDefault.Db.GetBoolean(aOrderPartsSelect6, 1)
            rowaOrderParts.Item("OrderPartQuantity") = dsDefault.Db.GetDecimal(aOrderPartsSelect6, 2)
            rowaOrderParts.Item("OrderPartReceiveQuantity") = dsDefault.Db.GetDecimal(aOrderPartsSelect6, 3)
            rowaOrderParts.Item("OrderPartBackOrderQuantity") = dsDefault.Db.GetDecimal(aOrderPartsSelect6, 4)
            rowaOrderParts.Item("PartID") = dsDefault.Db.GetInt64(aOrderPartsSelect6, 5)
            rowaOrderParts.Item("OrderID") = dsDefault.Db.GetInt64(aOrderPartsSelect6, 6)
        End If
    End Sub

#End Region

#Region " Scan End "

    ''' <summary>
    ''' Closes the scan reader once loading is finished.
    ''' </summary>
    Private Sub ScanEndAorderparts()
        aOrderPartsSelect6.Close()
    End Sub

#End Region

#End Region

#Region " After Confirm "

    ''' <summary>
    ''' Raises Updating with the current row and mode, after the concurrency check and before any
    ''' parameter is read. Handlers therefore see, and can change, the values about to be written.
    ''' </summary>
    Private Sub AfterConfirmAorderparts()
        OnaOrderPartsUpdating(New aOrderPartsEventArgs(rowaOrderParts, Gx_mode))
    End Sub

#End Region

#Region " Using Scans "

    ''' <summary>
    ''' Creates a new detached row to receive the next reader row. It is not part of the table until
    ''' AddRowAorderparts runs.
    ''' </summary>
    Private Sub CreateNewRowAorderparts()
        rowaOrderParts = aOrderPartsSet.aOrderParts.NewaOrderPartsRow()
    End Sub

    ''' <summary>
    ''' Loads the whole table, or one page of it, in OrderPartID order. Load mode is on during the
    ''' scan, and EnforceConstraints is saved first and assigned back afterwards.
    ''' </summary>
    Private Sub LoadChildAorderparts(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAorderparts()
        Dim EnforceConstraints As Boolean = aOrderPartsSet.EnforceConstraints
        aOrderPartsSet.aOrderParts.BeginLoadData()
        ScanStartAorderparts(startRow, maxRows)
        aOrderPartsSet.aOrderParts.EndLoadData()
        aOrderPartsSet.EnforceConstraints = EnforceConstraints
    End Sub

    ''' <summary>
    ''' Copies reader rows into the table until the reader runs out or n reaches maxRows. A negative
    ''' maxRows never equals n, so every row is taken. For example, with 3 rows and maxRows -1, n
    ''' goes to 3, the last ScanNext clears RcdFound66, and the n &gt; 0 test sets it back to 1.
    ''' </summary>
    Private Sub LoadDataAorderparts(ByVal maxRows As Integer)
        Dim n As Integer = 0
        If RcdFound66 <> 0 Then
            ' Copies the first reader row again into the current row, which has not yet been added
            ' to the table.
            ScanLoadAorderparts()
            Do While (RcdFound66 <> 0) AndAlso (n <> maxRows)
                n = n + 1
                LoadRowAorderparts()
                ' A new row is created after each add, so the next reader row does not overwrite a
                ' row that is already in the table.
                CreateNewRowAorderparts()
                ScanNextAorderparts()
            Loop
        End If
        If n > 0 Then
            RcdFound66 = 1
        End If
        ScanEndAorderparts()
        If aOrderPartsSet.aOrderParts.Count > 0 Then
            ' Leaves the current row pointing at the table's last row, which may be a row that was
            ' already in the set before this fill if nothing new was added.
            rowaOrderParts = aOrderPartsSet.aOrderParts.Item((aOrderPartsSet.aOrderParts.Count - 1))
        End If
    End Sub

    ''' <summary>
    ''' Wraps the key scan in load mode and restores EnforceConstraints afterwards. It then points
    ''' the current row at the table's last row.
    ''' </summary>
    Private Sub LoadByOrderPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim EnforceConstraints As Boolean = aOrderPartsSet.EnforceConstraints
        aOrderPartsSet.aOrderParts.BeginLoadData()
        ScanByOrderPartID(startRow, maxRows)
        aOrderPartsSet.aOrderParts.EndLoadData()
        aOrderPartsSet.EnforceConstraints = EnforceConstraints
        If aOrderPartsSet.aOrderParts.Count > 0 Then
            rowaOrderParts = aOrderPartsSet.aOrderParts.Item((aOrderPartsSet.aOrderParts.Count - 1))
        End If
    End Sub

    ''' <summary>
    ''' PartID counterpart of LoadByOrderPartID, passing startRow and maxRows through to
    ''' ScanByPartID.
    ''' </summary>
    Private Sub LoadByPartID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim EnforceConstraints As Boolean = aOrderPartsSet.EnforceConstraints
        aOrderPartsSet.aOrderParts.BeginLoadData()
        ScanByPartID(startRow, maxRows)
        aOrderPartsSet.aOrderParts.EndLoadData()
        aOrderPartsSet.EnforceConstraints = EnforceConstraints
        If aOrderPartsSet.aOrderParts.Count > 0 Then
            rowaOrderParts = aOrderPartsSet.aOrderParts.Item((aOrderPartsSet.aOrderParts.Count - 1))
        End If
    End Sub

    ''' <summary>
    ''' OrderID counterpart of LoadByOrderPartID, passing startRow and maxRows through to
    ''' ScanByOrderID.
    ''' </summary>
    Private Sub LoadByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim EnforceConstraints As Boolean = aOrderPartsSet.EnforceConstraints
        aOrderPartsSet.aOrderParts.BeginLoadData()
        ScanByOrderID(startRow, maxRows)
        aOrderPartsSet.aOrderParts.EndLoadData()
        aOrderPartsSet.EnforceConstraints = EnforceConstraints
        If aOrderPartsSet.aOrderParts.Count > 0 Then
            rowaOrderParts = aOrderPartsSet.aOrderParts.Item((aOrderPartsSet.aOrderParts.Count - 1))
        End If
    End Sub

    Private Sub AddRowAorderparts()
        aOrderPartsSet.aOrderParts.AddaOrderPartsRow(rowaOrderParts)
    End Sub


#End Region

#End Region

#Region " Events "

    ''' <summary>
    ''' Raises Updated; with no handlers attached, RaiseEvent does nothing.
    ''' </summary>
    Private Sub OnaOrderPartsUpdated(ByVal e As aOrderPartsEventArgs)
        RaiseEvent aOrderPartsUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raises Updating; with no handlers attached, RaiseEvent does nothing.
    ''' </summary>
    Private Sub OnaOrderPartsUpdating(ByVal e As aOrderPartsEventArgs)
        RaiseEvent aOrderPartsUpdating(Me, e)
    End Sub

#End Region

#Region " EventArgs class "

    ''' <summary>
    ''' Carries the row being written and the statement type to Updating and Updated handlers.
    ''' During an insert the Updated row already holds the generated key.
    ''' </summary>
    Public Class aOrderPartsEventArgs
        Inherits System.EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As aOrderPartsDataSet.aOrderPartsRow

        Public Sub New(ByVal row As aOrderPartsDataSet.aOrderPartsRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                StatementType = m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Settable, but the adapter keeps its own reference to the row, so assigning a different
        ''' row here does not change what gets written.
        ''' </summary>
        Public Property Row() As aOrderPartsDataSet.aOrderPartsRow
            Get
                Row = m_dataRow
            End Get
            Set(ByVal Value As aOrderPartsDataSet.aOrderPartsRow)
                m_dataRow = Value
            End Set
        End Property

    End Class

#End Region

#Region " Exceptions "

    ''' <summary>
    ''' Raised by Fill(dataSet, orderPartID) when no row has the requested key.
    ''' </summary>
    <Serializable()> _
    Public Class aOrderPartsNotFoundException
        Inherits Deklarit.DataNotFoundException

        Public Sub New()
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
    ''' Raised when a write fails on a PartID that has no row in aParts.
    ''' </summary>
    <Serializable()> _
    Public Class aPartsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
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
    ''' Raised when a write fails on an OrderID that has no row in aOrders.
    ''' </summary>
    <Serializable()> _
    Public Class aOrdersForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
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
    ''' Raised when a foreign key error occurs but both parent rows exist.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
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
    ''' Raised when the concurrency re-read reports the row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class aOrderPartsDataLockedException
        Inherits Deklarit.DataLockedException

        Public Sub New()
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
    ''' Raised when the stored row is gone or differs from the values the dataset loaded.
    ''' </summary>
    <Serializable()> _
    Public Class aOrderPartsDataChangedException
        Inherits Deklarit.DataChangedException

        Public Sub New()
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

#Region " Delegates "

    ''' <summary>
    ''' Signature shared by the aOrderPartsUpdating and aOrderPartsUpdated events.
    ''' </summary>
    Public Delegate Sub aOrderPartsUpdateEventHandler(ByVal sender As Object, ByVal e As aOrderPartsEventArgs)

#End Region


#Region " Cleanup "
    ''' <summary>
    ''' Disposes the DataStore built by InitializeMembers. Every public operation calls it in a
    ''' Finally block or before throwing, and the next call builds a new store.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
#End Region

#Region " Initialize "

    ''' <summary>
    ''' Resets per-call fields and loads the resource managers. It also takes the transaction from
    ''' the thread's named Deklarit slot unless a transaction was set explicitly.
    ''' </summary>
    Private Sub Initialize()
        'initializes resource manager
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        'initializes resource manager for tables
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        'RcdFound 
        RcdFound66 = 0

        scmdbuf = ""

        'rowcount
        recordCount = 0

        _Gxremove = False
        ' Each original-value field gets a fresh Object, which ReadRowAorderparts overwrites
        ' before any comparison is made.
        m__OrderPartIsCommittedOriginal = New [Object]()
        m__OrderPartQuantityOriginal = New [Object]()
        m__OrderPartReceiveQuantityOriginal = New [Object]()
        m__OrderPartBackOrderQuantityOriginal = New [Object]()
        m__PartIDOriginal = New [Object]()
        m__OrderIDOriginal = New [Object]()

        _Condition = False

        IsModified = 0

        m_WhereString = ""

        'takes the transaction stored in the thread's Deklarit transaction slot
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' The Transaction setter clears m_TransactionFromSlot, so the flag is set back to True
            ' on the next line.
            Transaction = DirectCast(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region

End Class

#End Region
