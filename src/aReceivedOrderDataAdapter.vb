' Loads rows of the aReceivedOrder SQL Server table into a typed aReceivedOrderDataSet and writes
' the dataset's pending changes back. Each public fill, count or update call first runs
' InitializeMembers, which builds a fresh DataStore and picks the transaction. It then gets a
' connection and points the shared fields aReceivedOrderSet and rowaReceivedOrder at the caller's
' data, runs a scan or a write, and finally calls Cleanup to dispose the store. The scans share
' one reader, the RcdFound71 flag and the current row, and they fill the table row by row. Update
' handles each changed row in order: ReadRowAreceivedorder captures the mode and original values,
' then the optimistic concurrency check runs, then the Updating event, the SQL statement and the
' Updated event, all inside one transaction.
Imports System.Data.Common

Public Class aReceivedOrderDataAdapter
    Implements IDataAdapter, IaReceivedOrderDataAdapter

    ''' <summary>
    ''' The caller's dataset for the current call; fill and update methods replace it with their
    ''' argument.
    ''' </summary>
    Dim aReceivedOrderSet As aReceivedOrderDataSet
    ''' <summary>
    ''' Transaction used when a connection is requested; either set by the caller or read from the
    ''' thread's named data slot by Initialize.
    ''' </summary>
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread slot rather than the property setter,
    ''' so Initialize knows it may re-read the slot on the next call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Current row shared by every private step: a detached placeholder whose key fields feed scan
    ''' parameters, the row being filled from the reader, or the row being written during Update.
    ''' </summary>
    Dim rowaReceivedOrder As aReceivedOrderDataSet.aReceivedOrderRow
    ''' <summary>
    ''' Lazily created by GetFillParameters; when its single parameter has a Value, Fill(dataSet)
    ''' loads just that key.
    ''' </summary>
    Dim fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column list for the scan queries; the order fixes the reader ordinals 0 to 5 that
    ''' ScanLoadAreceivedorder reads, so a change here must be matched there.
    ''' </summary>
    Private ReadOnly m_SelectString71 As String = "TM1.[ReceivedOrderID], TM1.[ReceivedOrderQuantity], TM1.[ReceiveOrderDate], TM1.[ReceivedOrderBackOrder], TM1.[ReceivedOrderETADate], TM1.[OrderID]"

    Public Event aReceivedOrderUpdated As aReceivedOrderUpdateEventHandler
    Public Event aReceivedOrderUpdating As aReceivedOrderUpdateEventHandler

    ''' <summary>
    ''' Set to 1 when the current scan or lookup is positioned on a row and to 0 when it is not;
    ''' FillByReceivedOrderID turns it into its found or not-found result.
    ''' </summary>
    Private RcdFound71 As Int16
    ''' <summary>
    ''' Reset to 0 by Initialize and EndLevelAreceivedorder; no shown code reads it.
    ''' </summary>
    Private IsModified As Int16
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text built by the scan methods before the command is obtained.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being saved was deleted in the dataset, which sends Update to Delete
    ''' instead of UpdateAreceivedorder.
    ''' </summary>
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Created anew by each InitializeMembers call and disposed by Cleanup, so it lives only for a
    ''' single public call.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Dim connDefault As Deklarit.Data.ReadWriteConnection

    Dim cmaReceivedOrderSelect1 As Deklarit.Data.ReadWriteCommand
    Dim aReceivedOrderSelect1 As IDataReader
    Dim cmaReceivedOrderSelect2 As Deklarit.Data.ReadWriteCommand
    Dim aReceivedOrderSelect2 As IDataReader
    Dim cmaReceivedOrderSelect5 As Deklarit.Data.ReadWriteCommand
    Dim aReceivedOrderSelect5 As IDataReader

    ''' <summary>
    ''' Statement type of the row being processed, derived from its RowState; the concurrency check
    ''' and the Updating event both depend on it.
    ''' </summary>
    Dim Gx_mode As StatementType
    Dim sMode71 As StatementType

    ''' <summary>
    ''' Values the row had when it was loaded; the concurrency check compares them with the database
    ''' before any update or delete.
    ''' </summary>
    Dim m__ReceivedOrderQuantityOriginal As Object
    Dim m__ReceiveOrderDateOriginal As Object
    Dim m__ReceivedOrderBackOrderOriginal As Object
    Dim m__ReceivedOrderETADateOriginal As Object
    Dim m__OrderIDOriginal As Object

    ''' <summary>
    ''' Gives each public call new state: a fresh default dataset, reset fields and resources from
    ''' Initialize, and a new DataStore bound to the configured connection string and the
    ''' transaction slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        aReceivedOrderSet = New aReceivedOrderDataSet()
        Me.Initialize()
        Me.dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting this marks the transaction as caller-supplied, so Initialize will not replace it
    ''' with the thread-slot value.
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
    ''' Always reports Passthrough; the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            MissingMappingAction = MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property
    ''' <summary>
    ''' Always reports Ignore; the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            MissingSchemaAction = MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings added to the result are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Creates no schema and ignores schemaType; it copies out the tables the dataset already has.
    ''' A dataset with no tables gives Tables.Count - 1 = -1 as the upper bound, which yields an
    ''' empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Takes the key from the record's ReceivedOrderID column and loads that single row, throwing
    ''' if it is not found.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aReceivedOrderDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("ReceivedOrderID")))
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As aReceivedOrderDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("ReceivedOrderID")))
    End Function

    ''' <summary>
    ''' Returns 0 in place of a row count; an unknown key becomes aReceivedOrderNotFoundException,
    ''' whose message is built from the "inex" resource and the table's display name.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aReceivedOrderDataSet, ByVal receivedOrderID As Int64) As Integer Implements IaReceivedOrderDataAdapter.Fill
        If Not FillByReceivedOrderID(dataSet, receivedOrderID) Then
            ' Throws an exception if the RalroLix.aReceivedOrder row is not found
            Throw New aReceivedOrderNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aReceivedOrder")))
        End If
        Return 0
    End Function
    ''' <summary>
    ''' With no fill parameter set, this loads every row of the table with no paging, because
    ''' maxRows -1 lifts all limits, and then accepts the changes so the loaded rows count as
    ''' unchanged.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aReceivedOrderDataSet) As Integer Implements IaReceivedOrderDataAdapter.Fill
    ' Once GetFillParameters has created the parameter and its Value is set, this overload loads
    ' the single record whose key is in it. That value must parse as Int64, and a missing
    ' record throws aReceivedOrderNotFoundException.
    If Not (fillDataParameters Is Nothing) AndAlso Not (fillDataParameters(0).Value Is Nothing) Then
        Return Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
    Else
        Try
            ' InitializeMembers is inside the Try so that Cleanup still disposes the store if
            ' connecting or loading fails.
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            aReceivedOrderSet = dataSet
            LoadChildAreceivedorder(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
    End If
        Return 0

    End Function

    ''' <summary>
    ''' The new row is never added to the table; it only carries the key that ScanByReceivedOrderID
    ''' binds as its parameter. Loaded rows are added separately, and RcdFound71 ends at 1 only if
    ''' at least one was loaded.
    ''' </summary>
    Public Overridable Function FillByReceivedOrderID(ByVal dataSet As aReceivedOrderDataSet, ByVal receivedOrderID As Int64) As Boolean Implements IaReceivedOrderDataAdapter.FillByReceivedOrderID
            ' Unlike Fill(dataSet), setup here runs before the Try, so a failure while connecting
            ' skips Cleanup.
            InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aReceivedOrderSet = dataSet
        rowaReceivedOrder = aReceivedOrderSet.aReceivedOrder.NewaReceivedOrderRow
        rowaReceivedOrder.ReceivedOrderID = receivedOrderID
        Try
            LoadByReceivedOrderID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        If RcdFound71 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads every row whose OrderID matches, using a detached row to carry the filter value; it
    ''' returns 0 whether or not anything matched.
    ''' </summary>
    Public Overridable Function FillByOrderID(ByVal dataSet As aReceivedOrderDataSet, ByVal orderID As Int64) As Integer Implements IaReceivedOrderDataAdapter.FillByOrderID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aReceivedOrderSet = dataSet
        rowaReceivedOrder = aReceivedOrderSet.aReceivedOrder.NewaReceivedOrderRow
        rowaReceivedOrder.OrderID = orderID
        Try
            LoadByOrderID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillByOrderID. For example startRow 20 with maxRows 10 loads rows 21 to 30 in
    ''' ReceivedOrderID order among those for the order.
    ''' </summary>
    Public Overridable Function FillPageByOrderID(ByVal dataSet As aReceivedOrderDataSet, ByVal orderID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaReceivedOrderDataAdapter.FillPageByOrderID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aReceivedOrderSet = dataSet
        rowaReceivedOrder = aReceivedOrderSet.aReceivedOrder.NewaReceivedOrderRow
        rowaReceivedOrder.OrderID = orderID
        Try
            LoadByOrderID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows for one order without loading them; Cleanup runs even when the query fails.
    ''' </summary>
    Public Overridable Function GetRecordCountByOrderID(ByVal orderID As Int64) As Integer Implements IaReceivedOrderDataAdapter.GetRecordCountByOrderID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByOrderID(orderID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Requires a connection-ready DataStore, which the caller gets by running InitializeMembers
    ''' first.
    ''' </summary>
    Private Function GetInternalRecordCountByOrderID(ByVal orderID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaReceivedOrderSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aReceivedOrder] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second one.
        If cmaReceivedOrderSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaReceivedOrderSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        End If
        cmaReceivedOrderSelect1.SetParameter(0, orderID)
        aReceivedOrderSelect1 = cmaReceivedOrderSelect1.FetchData
        ' A null first column counts as zero rows.
        If aReceivedOrderSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aReceivedOrderSelect1.GetInt32(0)
        End If
        aReceivedOrderSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other DataSet gets a temporary typed set filled in
    ''' full and merged into it, and the return value is 0 in both cases.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As System.Int32 Implements System.Data.IDataAdapter.Fill, IaReceivedOrderDataAdapter.Fill
        aReceivedOrderSet = TryCast(dataSet, aReceivedOrderDataSet)
        If Not (aReceivedOrderSet Is Nothing) Then
            Return Fill(aReceivedOrderSet)
        Else
            aReceivedOrderSet = New aReceivedOrderDataSet
            Fill(aReceivedOrderSet)
            dataSet.Merge(aReceivedOrderSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Pages through the whole table in ReceivedOrderID order. For example startRow 0 with maxRows
    ''' 50 issues SELECT TOP 50.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aReceivedOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaReceivedOrderDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aReceivedOrderSet = dataSet
        Try
            LoadChildAreceivedorder(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts every row of the table, with the same setup and Cleanup pattern as
    ''' GetRecordCountByOrderID.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaReceivedOrderDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaReceivedOrderSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aReceivedOrder] WITH (NOLOCK) ", False)
        aReceivedOrderSelect2 = cmaReceivedOrderSelect2.FetchData
        If aReceivedOrderSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aReceivedOrderSelect2.GetInt32(0)
        End If
        aReceivedOrderSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Builds the one ReceivedOrderID parameter through the SqlClient provider factory on the first
    ''' call and returns the same array afterwards. The caller sets its Value to make Fill(dataSet)
    ''' load a single row.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p1 As System.Data.Common.DbParameter = factory.CreateParameter
            p1.ParameterName = "ReceivedOrderID"
            p1.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {p1}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Writes every added, modified or deleted row inside one transaction. If any row throws, all
    ''' of them are rolled back and the exception is raised again. AcceptChanges runs only after the
    ''' commit, so a failed update leaves the dataset's pending changes in place for a retry.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaReceivedOrderDataAdapter.Update
        InitializeMembers()
        ' CType throws for a DataSet of another type, so the Nothing branch below is reached only
        ' when the argument is Nothing.
        aReceivedOrderSet = CType(dataSet, aReceivedOrderDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not aReceivedOrderSet Is Nothing Then
            Try
                connDefault.BeginTransaction()
                Dim r As aReceivedOrderDataSet.aReceivedOrderRow
                For Each r In aReceivedOrderSet.aReceivedOrder
                    rowaReceivedOrder = r
                    ' Unchanged rows are skipped, which means no SQL and no events for them.
                    If Deklarit.Data.Helpers.IsRowChanged(rowaReceivedOrder) Then
                        ReadRowAreceivedorder()
                        ' Added rows are inserted. For other changed rows, ReadRowAreceivedorder
                        ' has set _Gxremove, which chooses between delete and update.
                        If rowaReceivedOrder.RowState = DataRowState.Added Then
                            InsertAreceivedorder()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateAreceivedorder()
                            End If
                        End If
                    End If
                Next
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch e As Exception
                connDefault.Rollback()
                Throw e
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
    ''' Adds the current row to the dataset's table; called once for each row read during a scan.
    ''' </summary>
    Private Sub LoadRowAreceivedorder()
        AddRowAreceivedorder()
    End Sub

    ''' <summary>
    ''' Prepares the current row for saving. It sets Gx_mode from the RowState, normalises the two
    ''' date columns, and records the values the concurrency check will compare against.
    ''' </summary>
    Private Sub ReadRowAreceivedorder()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaReceivedOrder.RowState)
        ' A deleted row's current values cannot be read or written, so only live rows get their
        ' dates normalised.
        If Not rowaReceivedOrder.RowState = DataRowState.Deleted Then
            rowaReceivedOrder("ReceiveOrderDate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowaReceivedOrder("ReceiveOrderDate"))
            rowaReceivedOrder("ReceivedOrderETADate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowaReceivedOrder("ReceivedOrderETADate"))
        End If
        ' Modified and deleted rows keep their loaded values as the Original version. Added rows
        ' have no Original version, so their current values are stored, and the concurrency check
        ' skips inserts anyway.
        If Not rowaReceivedOrder.RowState = DataRowState.Added Then
            m__ReceivedOrderQuantityOriginal = rowaReceivedOrder("ReceivedOrderQuantity", DataRowVersion.Original)
            m__ReceiveOrderDateOriginal = rowaReceivedOrder("ReceiveOrderDate", DataRowVersion.Original)
            m__ReceivedOrderBackOrderOriginal = rowaReceivedOrder("ReceivedOrderBackOrder", DataRowVersion.Original)
            m__ReceivedOrderETADateOriginal = rowaReceivedOrder("ReceivedOrderETADate", DataRowVersion.Original)
            m__OrderIDOriginal = rowaReceivedOrder("OrderID", DataRowVersion.Original)
        Else
            m__ReceivedOrderQuantityOriginal = rowaReceivedOrder("ReceivedOrderQuantity")
            m__ReceiveOrderDateOriginal = rowaReceivedOrder("ReceiveOrderDate")
            m__ReceivedOrderBackOrderOriginal = rowaReceivedOrder("ReceivedOrderBackOrder")
            m__ReceivedOrderETADateOriginal = rowaReceivedOrder("ReceivedOrderETADate")
            m__OrderIDOriginal = rowaReceivedOrder("OrderID")
        End If
        ' For a deleted row, the code from here on works on a copy holding the original values,
        ' because ADO.NET refuses to read the current version of a deleted row and the delete
        ' still needs its ReceivedOrderID.
        _Gxremove = (rowaReceivedOrder.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowaReceivedOrder = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaReceivedOrder)
        End If
    End Sub

    ''' <summary>
    ''' Runs only after an insert or update reported a foreign key error, and it ends by throwing in
    ''' every case. If no aOrders row has the OrderID, it throws aOrdersForeignKeyNotFoundException.
    ''' Otherwise it throws the general ForeignKeyNotFoundException with the "refinterror" message.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAreceivedorder()
        Dim reader As IDataReader
        Dim cmdCheck As Deklarit.Data.ReadWriteCommand
        cmdCheck = connDefault.GetCommand("SELECT [OrderID] FROM [aOrders] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)
        If cmdCheck.IDbCommand.Parameters.Count = 0 Then
            cmdCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        End If
        cmdCheck.SetParameter(0, rowaReceivedOrder("OrderID"))
        reader = cmdCheck.FetchData
        If Not cmdCheck.HasMoreRows Then
            reader.Close()
            Throw New aReceivedOrderDataAdapter.aOrdersForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aOrders")))
        End If
        reader.Close()
        Throw New aReceivedOrderDataAdapter.ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one row by its key into the current row and sets RcdFound71 to 1 or 0. The mode is
    ''' saved, changed and restored, so Gx_mode is unchanged on return.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim reader As IDataReader
        Dim cmdPrimaryKey As Deklarit.Data.ReadWriteCommand
        cmdPrimaryKey = connDefault.GetCommand("SELECT [ReceivedOrderID], [ReceivedOrderQuantity], [ReceiveOrderDate], [ReceivedOrderBackOrder], [ReceivedOrderETADate], [OrderID] FROM [aReceivedOrder] WITH (NOLOCK) WHERE [ReceivedOrderID] = @ReceivedOrderID ", False)
        If cmdPrimaryKey.IDbCommand.Parameters.Count = 0 Then
            cmdPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderID", DbType.Int64))
        End If
        cmdPrimaryKey.SetParameter(0, rowaReceivedOrder("ReceivedOrderID"))
        reader = cmdPrimaryKey.FetchData
        If cmdPrimaryKey.HasMoreRows Then
            RcdFound71 = 1
            rowaReceivedOrder("ReceivedOrderID") = dsDefault.Db.GetInt64(reader, 0)
            rowaReceivedOrder("ReceivedOrderQuantity") = dsDefault.Db.GetDecimal(reader, 1)
            rowaReceivedOrder("ReceiveOrderDate") = dsDefault.Db.GetDateTime(reader, 2)
            rowaReceivedOrder("ReceivedOrderBackOrder") = dsDefault.Db.GetDecimal(reader, 3)
            rowaReceivedOrder("ReceivedOrderETADate") = dsDefault.Db.GetDateTime(reader, 4)
            rowaReceivedOrder("OrderID") = dsDefault.Db.GetInt64(reader, 5)
            sMode71 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode71
        Else
            RcdFound71 = 0
        End If
        reader.Close()
    End Sub

    ''' <summary>
    ''' Compares the database row with the values captured when the row was loaded. UPDLOCK holds
    ''' the row for the rest of the transaction, so no one can change it between this check and the
    ''' write. Inserts have no stored row to compare and skip the check.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAreceivedorder()
        If Gx_mode <> StatementType.Insert Then
            Dim reader As IDataReader
            Dim cmdOptimisticConcurrency As Deklarit.Data.ReadWriteCommand
            cmdOptimisticConcurrency = connDefault.GetCommand("SELECT [ReceivedOrderID], [ReceivedOrderQuantity], [ReceiveOrderDate], [ReceivedOrderBackOrder], [ReceivedOrderETADate], [OrderID] FROM [aReceivedOrder] WITH (UPDLOCK) WHERE [ReceivedOrderID] = @ReceivedOrderID ", False)
            If cmdOptimisticConcurrency.IDbCommand.Parameters.Count = 0 Then
                cmdOptimisticConcurrency.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderID", DbType.Int64))
            End If
            cmdOptimisticConcurrency.SetParameter(0, rowaReceivedOrder("ReceivedOrderID"))
            reader = cmdOptimisticConcurrency.FetchData
            ' A row locked by another transaction becomes aReceivedOrderDataLockedException
            ' instead of waiting.
            If cmdOptimisticConcurrency.Locked Then
                reader.Close()
                Throw New aReceivedOrderDataAdapter.aReceivedOrderDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aReceivedOrder")))
            End If
            ' The row is reported as changed if it no longer exists or if any column differs. For
            ' example, a quantity loaded as 5 and since changed to 7 by another user fails the
            ' Equals test. Dates are compared with ObjectDateEquals, while decimals and Int64 use
            ' Equals on the boxed values.
            If (Not (cmdOptimisticConcurrency.HasMoreRows)) OrElse (Not (m__ReceivedOrderQuantityOriginal.Equals(dsDefault.Db.GetDecimal(reader, 1)))) OrElse (Not (Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__ReceiveOrderDateOriginal, dsDefault.Db.GetDateTime(reader, 2)))) OrElse (Not (m__ReceivedOrderBackOrderOriginal.Equals(dsDefault.Db.GetDecimal(reader, 3)))) OrElse (Not (Deklarit.Utils.DateTimeUtil.ObjectDateEquals(m__ReceivedOrderETADateOriginal, dsDefault.Db.GetDateTime(reader, 4)))) OrElse (Not (m__OrderIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 5)))) Then
                reader.Close()
                Throw New aReceivedOrderDataAdapter.aReceivedOrderDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aReceivedOrder")))
            End If
            reader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Gx_mode is Insert here, so the concurrency call returns without querying. The Updating event
    ''' fires before the INSERT, and the Updated event fires after the new identity is stored in the
    ''' row.
    ''' </summary>
    Private Sub InsertAreceivedorder()
        CheckOptimisticConcurrencyAreceivedorder()
        AfterConfirmAreceivedorder()
        Dim reader As IDataReader
        Dim cmdInsert As Deklarit.Data.ReadWriteCommand
        ' SCOPE_IDENTITY returns the identity value generated by this INSERT in this scope, as the
        ' statement's result row.
        cmdInsert = connDefault.GetCommand("INSERT INTO [aReceivedOrder] ([ReceivedOrderQuantity], [ReceiveOrderDate], [ReceivedOrderBackOrder], [ReceivedOrderETADate], [OrderID]) VALUES (@ReceivedOrderQuantity, @ReceiveOrderDate, @ReceivedOrderBackOrder, @ReceivedOrderETADate, @OrderID); SELECT SCOPE_IDENTITY()", False)
        If cmdInsert.IDbCommand.Parameters.Count = 0 Then
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderQuantity", DbType.Decimal))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceiveOrderDate", DbType.Date))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderBackOrder", DbType.Decimal))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderETADate", DbType.Date))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        End If
        ' With these mask bits the command reports foreign key and duplicate key failures through
        ' its ForeignKeyError and DupKey flags, which the code checks below.
        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or Deklarit.Data.ErrorMask.DupKey
        cmdInsert.SetParameter(0, rowaReceivedOrder("ReceivedOrderQuantity"))
        ' The date columns go through SetParameterDateObject rather than SetParameter to match
        ' their DbType.Date parameters.
        cmdInsert.SetParameterDateObject(1, rowaReceivedOrder("ReceiveOrderDate"))
        cmdInsert.SetParameter(2, rowaReceivedOrder("ReceivedOrderBackOrder"))
        cmdInsert.SetParameterDateObject(3, rowaReceivedOrder("ReceivedOrderETADate"))
        cmdInsert.SetParameter(4, rowaReceivedOrder("OrderID"))
        reader = cmdInsert.FetchData
        If Not (cmdInsert.ForeignKeyError OrElse cmdInsert.DupKey) Then
            ' SQL Server returns SCOPE_IDENTITY as a decimal numeric value, so it is read with
            ' GetDecimal and converted to Int64 for the key column.
            rowaReceivedOrder.ReceivedOrderID = System.Convert.ToInt64(reader.GetDecimal(0))
            reader.Close()
        End If
        If cmdInsert.ForeignKeyError Then
            CheckIntegrityErrorsAreceivedorder()
        End If
        ' A duplicate key is raised as ConstraintException with the table's display name; inside
        ' Update this rolls back the whole batch.
        If cmdInsert.DupKey Then Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aReceivedOrder")))
        OnaReceivedOrderUpdated(New aReceivedOrderEventArgs(rowaReceivedOrder, StatementType.Insert))
        EndLevelAreceivedorder()
    End Sub

    ''' <summary>
    ''' Runs the concurrency check with the mode taken from the row, raises the Updating event,
    ''' rewrites all five data columns by key, and raises Updated. A foreign key failure ends in one
    ''' of the exceptions from CheckIntegrityErrorsAreceivedorder.
    ''' </summary>
    Private Sub UpdateAreceivedorder()
        CheckOptimisticConcurrencyAreceivedorder()
        AfterConfirmAreceivedorder()
        Dim cmdUpdate As Deklarit.Data.ReadWriteCommand
        cmdUpdate = connDefault.GetCommand("UPDATE [aReceivedOrder] SET [ReceivedOrderQuantity]=@ReceivedOrderQuantity, [ReceiveOrderDate]=@ReceiveOrderDate, [ReceivedOrderBackOrder]=@ReceivedOrderBackOrder, [ReceivedOrderETADate]=@ReceivedOrderETADate, [OrderID]=@OrderID  WHERE [ReceivedOrderID] = @ReceivedOrderID", False)
        If cmdUpdate.IDbCommand.Parameters.Count = 0 Then
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderQuantity", DbType.Decimal))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceiveOrderDate", DbType.Date))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderBackOrder", DbType.Decimal))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderETADate", DbType.Date))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderID", DbType.Int64))
        End If
        cmdUpdate.ErrorMask = cmdUpdate.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmdUpdate.SetParameter(0, rowaReceivedOrder("ReceivedOrderQuantity"))
        cmdUpdate.SetParameterDateObject(1, rowaReceivedOrder("ReceiveOrderDate"))
        cmdUpdate.SetParameter(2, rowaReceivedOrder("ReceivedOrderBackOrder"))
        cmdUpdate.SetParameterDateObject(3, rowaReceivedOrder("ReceivedOrderETADate"))
        cmdUpdate.SetParameter(4, rowaReceivedOrder("OrderID"))
        cmdUpdate.SetParameter(5, rowaReceivedOrder("ReceivedOrderID"))
        cmdUpdate.ExecuteStmt()
        If cmdUpdate.ForeignKeyError Then
            CheckIntegrityErrorsAreceivedorder()
        End If
        OnaReceivedOrderUpdated(New aReceivedOrderEventArgs(rowaReceivedOrder, StatementType.Update))
        EndLevelAreceivedorder()
    End Sub
    ''' <summary>
    ''' The mode is set to Delete before the concurrency check, so the check runs against the stored
    ''' row and the Updating event reports Delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAreceivedorder()
        AfterConfirmAreceivedorder()
        Dim cmdDelete As Deklarit.Data.ReadWriteCommand
        cmdDelete = connDefault.GetCommand("DELETE FROM [aReceivedOrder]  WHERE [ReceivedOrderID] = @ReceivedOrderID", False)
        If cmdDelete.IDbCommand.Parameters.Count = 0 Then
            cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderID", DbType.Int64))
        End If
        cmdDelete.ErrorMask = cmdDelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmdDelete.SetParameter(0, rowaReceivedOrder("ReceivedOrderID"))
        cmdDelete.ExecuteStmt()
        ' A foreign key error on delete becomes InvalidDeleteException, which rolls back the whole
        ' Update batch.
        If cmdDelete.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()
        OnaReceivedOrderUpdated(New aReceivedOrderEventArgs(rowaReceivedOrder, StatementType.Delete))
        ' At this point rowaReceivedOrder is the copy made in ReadRowAreceivedorder.
        rowaReceivedOrder.Delete()
        ' The mode is saved and restored around EndLevelAreceivedorder, so Gx_mode keeps its
        ' current value after this sequence.
        sMode71 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAreceivedorder()
        Gx_mode = sMode71
    End Sub
    Private Sub EndLevelAreceivedorder()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds the key lookup query, binds the key from the current placeholder row, and loads
    ''' whatever it returns through LoadDataAreceivedorder.
    ''' </summary>
    Private Sub ScanByReceivedOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[ReceivedOrderID] = @ReceivedOrderID"
        ' A negative maxRows means no limit. With startRow 0, TOP maxRows is enough; otherwise
        ' ROW_NUMBER selects a window. For example startRow 10 with maxRows 5 gives DK_PAGENUM
        ' BETWEEN 11 AND 15.
        If Not maxRows < 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString71 & "  FROM [aReceivedOrder] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ReceivedOrderID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString71 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ReceivedOrderID] ) AS DK_PAGENUM   FROM [aReceivedOrder] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString71 & " FROM [aReceivedOrder] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ReceivedOrderID] "
        End If
        cmaReceivedOrderSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmaReceivedOrderSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaReceivedOrderSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderID", DbType.Int64))
        End If
        ' The key comes from the detached placeholder row that FillByReceivedOrderID filled in.
        cmaReceivedOrderSelect5.SetParameter(0, rowaReceivedOrder("ReceivedOrderID"))
        aReceivedOrderSelect5 = cmaReceivedOrderSelect5.FetchData
        ' Reset before ScanLoadAreceivedorder, which sets it back to 1 only if the reader is
        ' positioned on a row.
        RcdFound71 = 0
        ScanLoadAreceivedorder()
        LoadDataAreceivedorder(maxRows)
    End Sub

    ''' <summary>
    ''' Same paging scheme as the key scan, filtered on OrderID, with the value bound from the
    ''' placeholder row's OrderID.
    ''' </summary>
    Private Sub ScanByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[OrderID] = @OrderID"
        If Not maxRows < 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString71 & "  FROM [aReceivedOrder] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ReceivedOrderID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString71 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ReceivedOrderID] ) AS DK_PAGENUM   FROM [aReceivedOrder] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString71 & " FROM [aReceivedOrder] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ReceivedOrderID] "
        End If
        cmaReceivedOrderSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmaReceivedOrderSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaReceivedOrderSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        End If
        cmaReceivedOrderSelect5.SetParameter(0, rowaReceivedOrder("OrderID"))
        aReceivedOrderSelect5 = cmaReceivedOrderSelect5.FetchData
        RcdFound71 = 0
        ScanLoadAreceivedorder()
        LoadDataAreceivedorder(maxRows)
    End Sub
    ''' <summary>
    ''' Same paging scheme with an empty WHERE clause, so it scans the whole table. It adds no
    ''' parameter because the query has none.
    ''' </summary>
    Private Sub ScanStartAreceivedorder(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If Not maxRows < 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString71 & "  FROM [aReceivedOrder] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ReceivedOrderID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString71 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ReceivedOrderID] ) AS DK_PAGENUM   FROM [aReceivedOrder] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString71 & " FROM [aReceivedOrder] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ReceivedOrderID] "
        End If
        cmaReceivedOrderSelect5 = connDefault.GetCommand(scmdbuf, False)
        aReceivedOrderSelect5 = cmaReceivedOrderSelect5.FetchData
        RcdFound71 = 0
        ScanLoadAreceivedorder()
        LoadDataAreceivedorder(maxRows)
    End Sub
    ''' <summary>
    ''' Moves the reader forward and stores the result in HasMoreRows, the flag
    ''' ScanLoadAreceivedorder checks before copying columns.
    ''' </summary>
    Private Sub ScanNextAreceivedorder()
        cmaReceivedOrderSelect5.HasMoreRows = aReceivedOrderSelect5.Read
        RcdFound71 = 0
        ScanLoadAreceivedorder()
    End Sub

    ''' <summary>
    ''' Copies reader columns 0 to 5 into the current row and sets RcdFound71 to 1 when a row is
    ''' available; otherwise the current row is left as it was.
    ''' </summary>
    Private Sub ScanLoadAreceivedorder()
        Gx_mode = StatementType.Select
        If cmaReceivedOrderSelect5.HasMoreRows Then
            RcdFound71 = 1
            rowaReceivedOrder("ReceivedOrderID") = dsDefault.Db.GetInt64(aReceivedOrderSelect5, 0)
            rowaReceivedOrder("ReceivedOrderQuantity") = dsDefault.Db.GetDecimal(aReceivedOrderSelect5, 1)
            rowaReceivedOrder("ReceiveOrderDate") = dsDefault.Db.GetDateTime(aReceivedOrderSelect5, 2)
            rowaReceivedOrder("ReceivedOrderBackOrder") = dsDefault.Db.GetDecimal(aReceivedOrderSelect5, 3)
            rowaReceivedOrder("ReceivedOrderETADate") = dsDefault.Db.GetDateTime(aReceivedOrderSelect5, 4)
            rowaReceivedOrder("OrderID") = dsDefault.Db.GetInt64(aReceivedOrderSelect5, 5)
        End If
    End Sub

    ''' <summary>
    ''' Closes the shared scan reader; LoadDataAreceivedorder calls it whether or not any rows were
    ''' read.
    ''' </summary>
    Private Sub ScanEndAreceivedorder()
        aReceivedOrderSelect5.Close()
    End Sub
    ''' <summary>
    ''' Raises the Updating event with the row and mode before the write statement runs, so handlers
    ''' see the row before the database does.
    ''' </summary>
    Private Sub AfterConfirmAreceivedorder()
        OnaReceivedOrderUpdating(New aReceivedOrderEventArgs(rowaReceivedOrder, Gx_mode))
    End Sub

    Private Sub CreateNewRowAreceivedorder()
        rowaReceivedOrder = aReceivedOrderSet.aReceivedOrder.NewaReceivedOrderRow
    End Sub

    ''' <summary>
    ''' Starts with a fresh row for the scan to fill. EnforceConstraints is saved before and
    ''' restored after the BeginLoadData and EndLoadData bracket around the scan.
    ''' </summary>
    Private Sub LoadChildAreceivedorder(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAreceivedorder()
        Dim enfcnstr As Boolean = aReceivedOrderSet.EnforceConstraints
        aReceivedOrderSet.aReceivedOrder.BeginLoadData()
        ScanStartAreceivedorder(startRow, maxRows)
        aReceivedOrderSet.aReceivedOrder.EndLoadData()
        aReceivedOrderSet.EnforceConstraints = enfcnstr
    End Sub

    ''' <summary>
    ''' Adds rows to the table until the reader runs out or maxRows have been loaded. For example,
    ''' with maxRows 3 and five matching rows the loop stops after loadCount reaches 3. With maxRows
    ''' -1, loadCount never equals it, so every row is loaded.
    ''' </summary>
    Private Sub LoadDataAreceivedorder(ByVal maxRows As Integer)
        Dim loadCount As Integer = 0
        If Not (RcdFound71 = 0) Then
            ScanLoadAreceivedorder()
            Do While (Not (RcdFound71 = 0)) AndAlso (Not (loadCount = maxRows))
                loadCount = loadCount + 1
                ' The filled row is added first, then a new row is created so the next read does
                ' not overwrite a row already in the table.
                LoadRowAreceivedorder()
                CreateNewRowAreceivedorder()
                ScanNextAreceivedorder()
            Loop
        End If
        ' Any loaded row marks the load as found, even when the loop stopped because the reader
        ' was exhausted and RcdFound71 had dropped to 0.
        If loadCount > 0 Then
            RcdFound71 = 1
        End If
        ScanEndAreceivedorder()
        ' Points the current row back at the last row in the table, in place of the blank row made
        ' by the final CreateNewRowAreceivedorder.
        If aReceivedOrderSet.aReceivedOrder.Count > 0 Then
            rowaReceivedOrder = aReceivedOrderSet.aReceivedOrder(aReceivedOrderSet.aReceivedOrder.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads by key inside BeginLoadData and EndLoadData and restores EnforceConstraints
    ''' afterwards, then leaves the last table row as the current row.
    ''' </summary>
    Private Sub LoadByReceivedOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enfcnstr As Boolean = aReceivedOrderSet.EnforceConstraints
        aReceivedOrderSet.aReceivedOrder.BeginLoadData()
        ScanByReceivedOrderID(startRow, maxRows)
        aReceivedOrderSet.aReceivedOrder.EndLoadData()
        aReceivedOrderSet.EnforceConstraints = enfcnstr
        If aReceivedOrderSet.aReceivedOrder.Count > 0 Then
            rowaReceivedOrder = aReceivedOrderSet.aReceivedOrder(aReceivedOrderSet.aReceivedOrder.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads by OrderID inside the same load-data bracket as LoadByReceivedOrderID, and leaves the
    ''' last table row as the current row.
    ''' </summary>
    Private Sub LoadByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enfcnstr As Boolean = aReceivedOrderSet.EnforceConstraints
        aReceivedOrderSet.aReceivedOrder.BeginLoadData()
        ScanByOrderID(startRow, maxRows)
        aReceivedOrderSet.aReceivedOrder.EndLoadData()
        aReceivedOrderSet.EnforceConstraints = enfcnstr
        If aReceivedOrderSet.aReceivedOrder.Count > 0 Then
            rowaReceivedOrder = aReceivedOrderSet.aReceivedOrder(aReceivedOrderSet.aReceivedOrder.Count - 1)
        End If
    End Sub

    Private Sub AddRowAreceivedorder()
        aReceivedOrderSet.aReceivedOrder.AddaReceivedOrderRow(rowaReceivedOrder)
    End Sub

    ''' <summary>
    ''' Raised after each successful insert, update or delete, before the transaction commits.
    ''' </summary>
    Private Sub OnaReceivedOrderUpdated(ByVal e As aReceivedOrderEventArgs)
        RaiseEvent aReceivedOrderUpdated(Me, e)
    End Sub

    Private Sub OnaReceivedOrderUpdating(ByVal e As aReceivedOrderEventArgs)
        RaiseEvent aReceivedOrderUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Event data for the Updating and Updated events: the row being written and its statement
    ''' type. Row is settable, so handlers can replace the object the event carries.
    ''' </summary>
    Public Class aReceivedOrderEventArgs
        Inherits System.EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As aReceivedOrderDataSet.aReceivedOrderRow

        Public Sub New(ByVal row As aReceivedOrderDataSet.aReceivedOrderRow, ByVal statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property
        Public Property Row() As aReceivedOrderDataSet.aReceivedOrderRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal Value As aReceivedOrderDataSet.aReceivedOrderRow)
                Me.m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by Fill when no row has the requested ReceivedOrderID.
    ''' </summary>
    <Serializable()> _
    Public Class aReceivedOrderNotFoundException : Inherits Deklarit.DataNotFoundException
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
        ''' Serialization constructor, needed so the exception can be rebuilt when it crosses a
        ''' serialization boundary.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when an insert or update references an OrderID that has no matching row in aOrders.
    ''' </summary>
    <Serializable()> _
    Public Class aOrdersForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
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
    ''' Thrown when a foreign key error was reported but the referenced aOrders row does exist.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException : Inherits Deklarit.ForeignKeyNotFoundException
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
    ''' Thrown when the concurrency check finds the row locked by another transaction.
    ''' </summary>
    <Serializable()> _
    Public Class aReceivedOrderDataLockedException : Inherits Deklarit.DataLockedException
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
    ''' Thrown when the stored row is missing or differs from the values captured when it was
    ''' loaded.
    ''' </summary>
    <Serializable()> _
   Public Class aReceivedOrderDataChangedException : Inherits Deklarit.DataChangedException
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
    ''' Signature shared by the Updating and Updated events.
    ''' </summary>
    Public Delegate Sub aReceivedOrderUpdateEventHandler(ByVal sender As Object, ByVal e As aReceivedOrderEventArgs)

    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers; the fill, count and update methods call it
    ''' in Finally blocks.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' Resets the per-call scan and write state and loads the message resources. resourceManager
    ''' supplies the error texts, and resourceManagerTables supplies the table display names from
    ''' the assembly's "Tables" resource.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound71 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Placeholder originals for the call; ReadRowAreceivedorder overwrites them for each row
        ' before the concurrency check reads them.
        m__ReceivedOrderQuantityOriginal = New Object
        m__ReceiveOrderDateOriginal = New Object
        m__ReceivedOrderBackOrderOriginal = New Object
        m__ReceivedOrderETADateOriginal = New Object
        m__OrderIDOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        ' A transaction set on the property takes precedence. Otherwise the one stored in the
        ' thread's named data slot is used, so this adapter joins a transaction begun elsewhere on
        ' the same thread. It is read again on each call.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
