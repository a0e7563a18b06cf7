' Loads rows of the aOrders table into a typed aOrdersDataSet and writes changed rows back through
' Deklarit.Data commands against SQL Server. Each public entry point calls InitializeMembers to
' build a fresh DataStore and reset per-call fields. It then gets a connection bound to the
' current transaction, works through the shared rowaOrders field, and disposes the store in
' Cleanup from a Finally block. Reads follow a scan cycle: a start or by-key method builds and
' runs the SELECT, ScanLoadAorders copies the reader's current row into rowaOrders, and
' LoadDataAorders adds that row and advances until the reader ends or the page limit is reached.
' Update walks every changed row inside one transaction and captures its original values. For an
' existing row it first compares those values with the database under an update lock, then
' inserts, deletes or updates, raising aOrdersUpdating before and aOrdersUpdated after each
' statement.
Imports Deklarit

''' <summary>
''' Implements IDataAdapter so generic ADO.NET code can call Fill and Update, but its mapping and
''' schema members return fixed values rather than driving the load.
''' </summary>
Public Class aOrdersDataAdapter
    Implements System.Data.IDataAdapter, IaOrdersDataAdapter

#Region "Declarations"

    ''' <summary>
    ''' The set being filled or updated; InitializeMembers replaces it with an empty set, so each
    ''' public method assigns its own argument only after calling InitializeMembers.
    ''' </summary>
    Private aOrdersSet As aOrdersDataSet
    ''' <summary>
    ''' Passed to every GetReadWriteConnection call, so all commands of one Fill or Update join this
    ''' transaction when it is set.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the transaction was read from the thread slot; Initialize then rereads the slot on
    ''' the next call, whereas a value set through Transaction stays until replaced.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' The current row: the empty buffer a scan fills before adding it, or the row Update is
    ''' writing; for a deleted row it becomes a copy built from the original values.
    ''' </summary>
    Private rowaOrders As aOrdersDataSet.aOrdersRow
    ''' <summary>
    ''' Created once by GetFillParameters and kept; a value placed in its first entry makes
    ''' Fill(aOrdersDataSet) load that single order.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Column order here fixes the reader ordinals 0 to 5 that ScanLoadAorders reads, so a change
    ''' must be matched there.
    ''' </summary>
    Private ReadOnly m_SelectString56 As String = "TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber], TM1.[OrderDate], TM1.[OrderSupplierID], TM1.[OrderComplete]"
    ''' <summary>
    ''' Shared signature of the aOrdersUpdating and aOrdersUpdated events.
    ''' </summary>
    Public Delegate Sub aOrdersUpdateEventHandler(ByVal sender As Object, ByVal e As aOrdersEventArgs)

    ''' <summary>
    ''' Carries the row and statement type to event handlers; replacing Row affects only this
    ''' object, since the adapter keeps writing its own row reference.
    ''' </summary>
    Public Class aOrdersEventArgs
        Inherits System.EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As aOrdersDataSet.aOrdersRow

        Public Sub New(ByVal row As aOrdersDataSet.aOrdersRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As RalroLix.aOrdersDataSet.aOrdersRow
            Get
                Return m_dataRow
            End Get

            Set(ByVal Value As RalroLix.aOrdersDataSet.aOrdersRow)
                m_dataRow = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' 1 when the last read produced a row, 0 when not; LoadDataAorders sets it to 1 if any row was
    ''' added, and FillByOrderID returns it as a Boolean.
    ''' </summary>
    Private RcdFound56 As Short
    Private IsModified As Short
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text assembled by the scan methods before it is handed to GetCommand.
    ''' </summary>
    Private scmdbuf As String

    ''' <summary>
    ''' Empty for the full scan and a key filter for ScanByOrderID; it is spliced into all three
    ''' query shapes.
    ''' </summary>
    Private m_WhereString As String
    ''' <summary>
    ''' Set by ReadRowAorders when the current row is Deleted, and read by Update to pick the delete
    ''' path.
    ''' </summary>
    Private _Gxremove As Boolean

    ' Deklarit.Data library member declarations

    Private dsDefault As Deklarit.Data.DataStore

    Private resourceManager As System.Resources.ResourceManager        ' resources in libray
    ''' <summary>
    ''' Supplies the display name of the aOrders table inserted into the library's message formats.
    ''' </summary>
    Private resourceManagerTables As System.Resources.ResourceManager  ' resources for application
    Private connDefault As Deklarit.Data.ReadWriteConnection
    ''' <summary>
    ''' The count command and its reader, used only by GetInternalRecordCount.
    ''' </summary>
    Private cmaOrdersSelect1 As Deklarit.Data.ReadWriteCommand
    Private aOrdersSelect1 As System.Data.IDataReader
    ''' <summary>
    ''' The scan command and its reader, kept open across ScanStart or ScanByOrderID,
    ''' ScanNextAorders and ScanEndAorders.
    ''' </summary>
    Private cmaOrdersSelect4 As Deklarit.Data.ReadWriteCommand
    Private aOrdersSelect4 As System.Data.IDataReader


    ' Original values for optimistic concurrency control in ON statement

    Private Gx_mode As System.Data.StatementType
    ''' <summary>
    ''' Holds Gx_mode while Delete temporarily changes it, so the previous mode can be put back.
    ''' </summary>
    Private sMode56 As System.Data.StatementType
    ''' <summary>
    ''' Values the row had when loaded; CheckOptimisticConcurrencyAorders compares them with the
    ''' database before a write.
    ''' </summary>
    Private m__OrderDescriptionOriginal As Object
    Private m__OrderNumberOriginal As Object
    Private m__OrderDateOriginal As Object
    Private m__OrderSupplierIDOriginal As Object
    Private m__OrderCompleteOriginal As Object

#End Region

#Region "Public Method and Functions"

    ''' <summary>
    ''' Resolves the transaction in Initialize before the DataStore is created, then builds the
    ''' store from Configuration.ConnectionString and the transaction slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        aOrdersSet = New aOrdersDataSet()
        Initialize()

        dsDefault = New Deklarit.Data.DataStore( _
        New Deklarit.Data.SqlServer2005Handler(), _
        "System.Data.SqlClient", _
        Configuration.ConnectionString, _
        DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting a value clears m_TransactionFromSlot, so Initialize keeps it instead of reading the
    ''' thread slot; setting Nothing still lets Initialize take the slot's transaction.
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
    ''' Always Passthrough; the setter discards the value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always Ignore; the setter discards the value.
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
            Dim returnColl As New System.Data.Common.DataTableMappingCollection
            Return returnColl
        End Get
    End Property

    ''' <summary>
    ''' Reads nothing from the database and ignores schemaType; it returns the set's existing
    ''' tables, for example an array of two for a set with two tables, or an empty array for none.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' An upper bound of Count - 1 sizes the array to exactly Count elements; with Count 0 the
        ' bound is -1, which gives an empty array.
        Dim tables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Takes the key from the OrderID column; CType fails with an InvalidCastException when the
    ''' value cannot be converted to Long, such as DBNull.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aOrdersDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("OrderID"), Long))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aOrdersDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("OrderID"), Long))
    End Function

    ''' <summary>
    ''' Unlike FillByOrderID, a missing order throws aOrdersNotFoundException; the return value is
    ''' always 0, not a row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aOrdersDataSet, ByVal orderID As Long) As Integer Implements IaOrdersDataAdapter.Fill
        If Not FillByOrderID(dataSet, orderID) Then
            Throw New aOrdersNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture(), _
            resourceManager.GetString("inex"), _
            resourceManagerTables.GetString("aOrders")))
        End If

        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As aOrdersDataSet) As Integer Implements IaOrdersDataAdapter.Fill
        ' Once the first parameter from GetFillParameters has a value, Fill loads one order by it
        ' instead of all orders. The value is parsed from its text form into a Long.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Goes through the key overload, so an order that does not exist raises
            ' aOrdersNotFoundException here.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                aOrdersSet = dataSet
                ' startRow 0 with maxRows -1 selects the unpaged query, loading every order in
                ' OrderID order.
                LoadChildAorders(0, -1)
                ' Marks the loaded rows Unchanged so a later Update does not send them back to the
                ' database.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Prepares a fresh row buffer holding only the key; ScanByOrderID reads the key from it as the
    ''' query parameter, and the buffer enters the table only if a row is found.
    ''' </summary>
    Public Overridable Function FillByOrderID(ByVal dataSet As aOrdersDataSet, ByVal orderID As Long) As Boolean Implements IaOrdersDataAdapter.FillByOrderID
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            aOrdersSet = dataSet
            rowaOrders = aOrdersSet.aOrders.NewaOrdersRow()
            rowaOrders.OrderID = orderID
        Try
            LoadByOrderID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' LoadDataAorders has set this to 1 when at least one row was added.
        If RcdFound56 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A typed set is filled directly; any other set gets a new typed set filled and merged into
    ''' it, which adds or updates its aOrders table.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer _
    Implements System.Data.IDataAdapter.Fill, IaOrdersDataAdapter.Fill
        aOrdersSet = TryCast(dataSet, aOrdersDataSet)
        If Not aOrdersSet Is Nothing Then
            Return Fill(aOrdersSet)
        Else
            aOrdersSet = New aOrdersDataSet
            Fill(aOrdersSet)
            dataSet.Merge(aOrdersSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' startRow is the zero-based number of rows to skip and maxRows the page size; startRow 20
    ''' with maxRows 10 loads rows numbered 21 to 30, and a negative maxRows loads everything.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aOrdersDataSet, _
                                         ByVal startRow As Integer, _
                                         ByVal maxRows As Integer) As Integer Implements IaOrdersDataAdapter.FillPage
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        aOrdersSet = dataSet

        Try
            LoadChildAorders(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Cleanup runs in the Finally block, so the store is disposed even when the query fails.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaOrdersDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' NOLOCK reads without taking shared locks, so the count can include rows of transactions
        ' that have not committed.
        cmaOrdersSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aOrders] WITH (NOLOCK) ", False)
        aOrdersSelect1 = cmaOrdersSelect1.FetchData()

        ' A DBNull result is counted as 0 rather than read as an integer.
        If aOrdersSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aOrdersSelect1.GetInt32(0)
        End If

        aOrdersSelect1.Close()

        Return recordCount

    End Function

    ''' <summary>
    ''' Creates the single Int64 parameter only once and returns the same array afterwards, so a
    ''' value stored in it persists into later Fill(aOrdersDataSet) calls until reset to Nothing.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameter As System.Data.Common.DbParameter = factory.CreateParameter()

            parameter.ParameterName = "OrderID"
            parameter.DbType = System.Data.DbType.Int64

            fillDataParameters = New System.Data.Common.DbParameter() {parameter}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' CType throws for a set that is not an aOrdersDataSet, so the Else branch is reached only
    ''' when dataSet is Nothing.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer _
    Implements System.Data.IDataAdapter.Update, IaOrdersDataAdapter.Update
        Dim aOrdersRecord As aOrdersDataSet.aOrdersRow
        InitializeMembers()
        aOrdersSet = CType(dataSet, aOrdersDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not aOrdersSet Is Nothing Then
            Try
                ' All rows are written in one transaction: any exception rolls back every row
                ' already sent and is rethrown, and AcceptChanges runs only after Commit, so on
                ' failure the rows keep their states and can be sent again.
                connDefault.BeginTransaction()

                ' A DataTable's rows include those in the Deleted state, so deletions are visited
                ' here too.
                For Each aOrdersRecord In aOrdersSet.aOrders
                    rowaOrders = aOrdersRecord

                    If Deklarit.Data.Helpers.IsRowChanged(rowaOrders) Then
                        ReadRowAorders()

                        ' Added rows are tested first; _Gxremove, set by ReadRowAorders, then
                        ' picks delete; any other changed row is an update.
                        If rowaOrders.RowState = System.Data.DataRowState.Added Then
                            InsertAorders()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateAorders()
                        End If
                    End If
                Next

                connDefault.Commit()
                ' Removes deleted rows from the set and marks the rest Unchanged, including
                ' inserted rows that now carry their database key.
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

#End Region

#Region "Private Functions"

    Private Sub LoadRowAorders()
        AddRowAorders()
    End Sub

    ''' <summary>
    ''' Captures everything the write needs before the row is touched, and swaps a deleted row for a
    ''' copy of its original values, since a deleted DataRow's current values cannot be read.
    ''' </summary>
    Private Sub ReadRowAorders()
        Gx_Mode = Deklarit.Utils.Mode.FromRowState(rowaOrders.RowState)

        If Not rowaOrders.RowState = System.Data.DataRowState.Deleted Then
            ' Drops the time part of OrderDate before it is written; this is skipped for deleted
            ' rows, whose values cannot be set.
            rowaOrders.Item("OrderDate") = Deklarit.Utils.DateTimeUtil.ResetTimeObject(rowaOrders.Item("OrderDate"))
        End If
        ' Existing rows compare against their Original version; an added row has no Original
        ' version, so its current values are stored instead.
        If Not rowaOrders.RowState = System.Data.DataRowState.Added Then
            m__OrderDescriptionOriginal = rowaOrders.Item("OrderDescription", System.Data.DataRowVersion.Original)
            m__OrderNumberOriginal = rowaOrders.Item("OrderNumber", System.Data.DataRowVersion.Original)
            m__OrderDateOriginal = rowaOrders.Item("OrderDate", System.Data.DataRowVersion.Original)
            m__OrderSupplierIDOriginal = rowaOrders.Item("OrderSupplierID", System.Data.DataRowVersion.Original)
            m__OrderCompleteOriginal = rowaOrders.Item("OrderComplete", System.Data.DataRowVersion.Original)
        Else
            m__OrderDescriptionOriginal = rowaOrders.Item("OrderDescription")
            m__OrderNumberOriginal = rowaOrders.Item("OrderNumber")
            m__OrderDateOriginal = rowaOrders.Item("OrderDate")
            m__OrderSupplierIDOriginal = rowaOrders.Item("OrderSupplierID")
            m__OrderCompleteOriginal = rowaOrders.Item("OrderComplete")

        End If
        _Gxremove = (rowaOrders.RowState = System.Data.DataRowState.Deleted)

        If _Gxremove Then
            rowaOrders = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaOrders), aOrdersDataSet.aOrdersRow)
        End If
    End Sub

    ''' <summary>
    ''' Reads the order whose OrderID is in rowaOrders back into that same row and sets RcdFound56
    ''' to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim reader As System.Data.IDataReader
        Dim cmd As Deklarit.Data.ReadWriteCommand
        cmd = connDefault.GetCommand("SELECT [OrderID], [OrderDescription], [OrderNumber], [OrderDate], [OrderSupplierID], [OrderComplete] FROM [aOrders] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)
        ' Parameters are attached only when the command has none yet, so a command that already
        ' carries them is not given a second set.
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If
        cmd.SetParameter(0, rowaOrders.Item("OrderID"))

        reader = cmd.FetchData

        If cmd.HasMoreRows Then
            RcdFound56 = 1
            rowaOrders.Item("OrderID") = dsDefault.Db.GetInt64(reader, 0)
            rowaOrders.Item("OrderDescription") = dsDefault.Db.GetString(reader, 1)
            rowaOrders.Item("OrderNumber") = dsDefault.Db.GetString(reader, 2)
            rowaOrders.Item("OrderDate") = dsDefault.Db.GetDateTime(reader, 3)
            rowaOrders.Item("OrderSupplierID") = dsDefault.Db.GetInt64(reader, 4)
            rowaOrders.Item("OrderComplete") = dsDefault.Db.GetBoolean(reader, 5)
            sMode56 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode56
        Else
            RcdFound56 = 0
        End If

        reader.Close()
    End Sub

    ''' <summary>
    ''' Runs for updates and deletes only. UPDLOCK keeps the row locked until the transaction ends,
    ''' so no other writer can change it between this check and the write.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAorders()
        If Not Gx_mode = System.Data.StatementType.Insert Then
            Dim reader As System.Data.IDataReader
            Dim cmd As Deklarit.Data.ReadWriteCommand
            cmd = connDefault.GetCommand("SELECT [OrderID], [OrderDescription], [OrderNumber], [OrderDate], [OrderSupplierID], [OrderComplete] FROM [aOrders] WITH (UPDLOCK) WHERE [OrderID] = @OrderID ", False)
            If cmd.IDbCommand.Parameters.Count = 0 Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
            End If
            cmd.SetParameter(0, rowaOrders.Item("OrderID"))

            reader = cmd.FetchData

            ' A lock held by another transaction is reported as aOrdersDataLockedException before
            ' any column is compared.
            If cmd.Locked Then
                reader.Close()
                Throw New aOrdersDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture(), resourceManager.GetString("lock"), resourceManagerTables.GetString("aOrders")))
            End If

            ' A missing row or any column that differs from its captured original throws
            ' aOrdersDataChangedException; OrElse stops at the first failure, so no column is read
            ' when no row came back. Example: loaded OrderNumber "A1", another user saves "A2",
            ' and this Update finds "A1" not equal to "A2" and throws.
            If Not cmd.HasMoreRows OrElse Not (Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__OrderDescriptionOriginal, dsDefault.Db.GetString(reader, 1))) OrElse Not (Deklarit.Utils.StringUtil.ObjectStringEquals(Me.m__OrderNumberOriginal, dsDefault.Db.GetString(reader, 2))) OrElse Not (Deklarit.Utils.DateTimeUtil.ObjectDateEquals(Me.m__OrderDateOriginal, dsDefault.Db.GetDateTime(reader, 3))) OrElse Not (Me.m__OrderSupplierIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 4))) OrElse Not (Me.m__OrderCompleteOriginal.Equals(dsDefault.Db.GetBoolean(reader, 5))) Then
                reader.Close()
                Throw New aOrdersDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture(), resourceManager.GetString("waschg"), resourceManagerTables.GetString("aOrders")))
            End If

            reader.Close()

        End If
    End Sub


    ''' <summary>
    ''' The concurrency check returns at once because Gx_mode is Insert here. The INSERT omits
    ''' OrderID and reads the new key back with SCOPE_IDENTITY in the same batch.
    ''' </summary>
    Private Sub InsertAorders()
        CheckOptimisticConcurrencyAorders()
        ' Raises aOrdersUpdating before the parameters are read, so a handler that edits the row's
        ' columns changes what is inserted.
        AfterConfirmAorders()
        Dim reader As System.Data.IDataReader
        Dim cmd As Deklarit.Data.ReadWriteCommand
        cmd = connDefault.GetCommand("INSERT INTO [aOrders] ([OrderDescription], [OrderNumber], [OrderDate], [OrderSupplierID], [OrderComplete]) VALUES (@OrderDescription, @OrderNumber, @OrderDate, @OrderSupplierID, @OrderComplete); SELECT SCOPE_IDENTITY()", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderDescription", System.Data.DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderNumber", System.Data.DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderDate", System.Data.DbType.Date))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSupplierID", System.Data.DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderComplete", System.Data.DbType.Boolean))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or 16
        cmd.SetParameter(0, rowaOrders.Item("OrderDescription"))
        cmd.SetParameter(1, rowaOrders.Item("OrderNumber"))
        cmd.SetParameterDateObject(2, rowaOrders.Item("OrderDate"))
        cmd.SetParameter(3, rowaOrders.Item("OrderSupplierID"))
        cmd.SetParameter(4, rowaOrders.Item("OrderComplete"))

        reader = cmd.FetchData
        ' A duplicate-key failure is surfaced as a ConstraintException that names the table.
        If cmd.DupKey Then Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aOrders")))
        ' SCOPE_IDENTITY returns a numeric value, read as a Decimal and converted, and is stored
        ' on the row so the set holds the database key.
        rowaOrders.OrderID = Convert.ToInt64(reader.GetDecimal(0))
        ' these fields should be autoincrementing fill them from new record
        reader.Close()
        OnaOrdersUpdated(New aOrdersEventArgs(rowaOrders, System.Data.StatementType.Insert))
        EndLevelAorders()
    End Sub

    ''' <summary>
    ''' Sets every non-key column from the row's current values; the key goes last, at index 5,
    ''' matching the WHERE clause.
    ''' </summary>
    Private Sub UpdateAorders()
        CheckOptimisticConcurrencyAorders()
        AfterConfirmAorders()
        Dim cmd As Deklarit.Data.ReadWriteCommand
        cmd = connDefault.GetCommand("UPDATE [aOrders] SET [OrderDescription]=@OrderDescription, [OrderNumber]=@OrderNumber, [OrderDate]=@OrderDate, [OrderSupplierID]=@OrderSupplierID, [OrderComplete]=@OrderComplete  WHERE [OrderID] = @OrderID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderDescription", System.Data.DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderNumber", System.Data.DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderDate", System.Data.DbType.Date))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderSupplierID", System.Data.DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderComplete", System.Data.DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If
        cmd.SetParameter(0, rowaOrders.Item("OrderDescription"))
        cmd.SetParameter(1, rowaOrders.Item("OrderNumber"))
        cmd.SetParameterDateObject(2, rowaOrders.Item("OrderDate"))
        cmd.SetParameter(3, rowaOrders.Item("OrderSupplierID"))
        cmd.SetParameter(4, rowaOrders.Item("OrderComplete"))
        cmd.SetParameter(5, rowaOrders.Item("OrderID"))

        cmd.ExecuteStmt

        OnaOrdersUpdated(New aOrdersEventArgs(rowaOrders, System.Data.StatementType.Update))
        EndLevelAorders()
    End Sub

    ''' <summary>
    ''' Forces Gx_mode to Delete so the concurrency check runs and handlers see Delete as the
    ''' statement type.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyAorders()
        AfterConfirmAorders()
        Dim cmd As Deklarit.Data.ReadWriteCommand
        cmd = connDefault.GetCommand("DELETE FROM [aOrders]  WHERE [OrderID] = @OrderID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If
        cmd.ErrorMask = cmd.ErrorMask Or 2
        cmd.SetParameter(0, rowaOrders.Item("OrderID"))

        cmd.ExecuteStmt

        ' When the delete hits a foreign key, CheckDeleteErrorsAorders finds the referencing table
        ' and throws that table's exception, which makes Update roll back.
        If cmd.ForeignKeyError Then
            CheckDeleteErrorsAorders()
        End If

        OnaOrdersUpdated(New aOrdersEventArgs(rowaOrders, System.Data.StatementType.Delete))
        rowaOrders.Delete()
        ' Gx_mode is set to Delete around EndLevelAorders and then restored to the saved value.
        sMode56 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelAorders()
        Gx_mode = sMode56
    End Sub

    ''' <summary>
    ''' Probes aReceivedOrder, aOrderSuppliers, aOrderJobs and aOrderParts in that order for a row
    ''' referencing this OrderID; the first match throws its own exception. Each reader is closed
    ''' before throwing or moving on.
    ''' </summary>
    Private Sub CheckDeleteErrorsAorders()
        Dim reader2, reader4, reader1, reader3 As System.Data.IDataReader
        Dim cmd2, cmd4, cmd1, cmd3 As Deklarit.Data.ReadWriteCommand

        cmd2 = connDefault.GetCommand("SELECT TOP 1 [ReceivedOrderID] FROM [aReceivedOrder] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)

        If cmd2.IDbCommand.Parameters.Count = 0 Then
            cmd2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If
        cmd2.SetParameter(0, rowaOrders.Item("OrderID"))

        reader2 = cmd2.FetchData
        If cmd2.HasMoreRows Then
            reader2.Close()
            Throw New aReceivedOrderInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aReceivedOrder"))
        End If
        reader2.Close()
        cmd4 = connDefault.GetCommand("SELECT TOP 1 [OrderSuppliersID] FROM [aOrderSuppliers] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)

        If cmd4.IDbCommand.Parameters.Count = 0 Then
            cmd4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If
        cmd4.SetParameter(0, rowaOrders.Item("OrderID"))

        reader4 = cmd4.FetchData
        If cmd4.HasMoreRows Then
            reader4.Close()
            Throw New aOrderSuppliersInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aOrderSuppliers"))
        End If
        reader4.Close()
        cmd1 = connDefault.GetCommand("SELECT TOP 1 [OrderJobsID] FROM [aOrderJobs] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)

        If cmd1.IDbCommand.Parameters.Count = 0 Then
            cmd1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If
        cmd1.SetParameter(0, rowaOrders.Item("OrderID"))

        reader1 = cmd1.FetchData
        If cmd1.HasMoreRows Then
            reader1.Close()
            Throw New aOrderJobsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aOrderJobs"))
        End If
        reader1.Close()
        cmd3 = connDefault.GetCommand("SELECT TOP 1 [OrderPartID] FROM [aOrderParts] WITH (NOLOCK) WHERE [OrderID] = @OrderID ", False)

        If cmd3.IDbCommand.Parameters.Count = 0 Then
            cmd3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If
        cmd3.SetParameter(0, rowaOrders.Item("OrderID"))

        reader3 = cmd3.FetchData
        If cmd3.HasMoreRows Then
            reader3.Close()
            Throw New aOrderPartsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aOrderParts"))
        End If
        reader3.Close()

    End Sub

    ''' <summary>
    ''' Only resets IsModified at the end of each write.
    ''' </summary>
    Private Sub EndLevelAorders()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Chooses among three query shapes: with a negative maxRows all matching rows; with startRow 0
    ''' a TOP maxRows query; otherwise a ROW_NUMBER window from startRow + 1 to startRow + maxRows.
    ''' FillByOrderID passes 0 and -1, so the first shape is used.
    ''' </summary>
    Private Sub ScanByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[OrderID] = @OrderID"
        If Not (maxRows < 0) Then
            If startRow = 0 Then
                ' With maxRows 0 this becomes TOP 0, which returns no rows.
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString56 & "  FROM [aOrders] TM1 WITH (NOLOCK)" + m_WhereString & " ORDER BY TM1.[OrderID]"
            Else
                ' For startRow 20 and maxRows 10 the window is BETWEEN 21 AND 30; both bounds come
                ' from integers, so only digits are spliced into the text.
                scmdbuf = " SELECT * FROM ( SELECT " & " " & m_SelectString56 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[OrderID] " & ") AS DK_PAGENUM  " & " FROM [aOrders] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE" & " WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString56 & " FROM [aOrders] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[OrderID] "
        End If
        cmaOrdersSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmaOrdersSelect4.IDbCommand.Parameters.Count = 0 Then
            cmaOrdersSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        End If
        ' The key comes from the buffer row that FillByOrderID filled.
        cmaOrdersSelect4.SetParameter(0, rowaOrders.Item("OrderID"))
        aOrdersSelect4 = cmaOrdersSelect4.FetchData
        ' Reset so that only a row actually present in the reader sets it to 1.
        RcdFound56 = 0
        ScanLoadAorders()
        LoadDataAorders(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByOrderID, but with no filter and no parameters.
    ''' </summary>
    Private Sub ScanStartAorders(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If Not (maxRows < 0) Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString56 & "  FROM [aOrders] TM1 WITH (NOLOCK)" + m_WhereString & " ORDER BY TM1.[OrderID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT " & " " & m_SelectString56 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[OrderID] " & ") AS DK_PAGENUM  " & " FROM [aOrders] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE" & " WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString56 & " FROM [aOrders] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[OrderID] "
        End If
        cmaOrdersSelect4 = connDefault.GetCommand(scmdbuf, False)
        aOrdersSelect4 = cmaOrdersSelect4.FetchData
        RcdFound56 = 0
        ScanLoadAorders()
        LoadDataAorders(maxRows)
    End Sub

    ''' <summary>
    ''' Read's result becomes HasMoreRows, which ScanLoadAorders tests; at the end of the reader it
    ''' is False, RcdFound56 stays 0 and the load loop stops.
    ''' </summary>
    Private Sub ScanNextAorders()
        cmaOrdersSelect4.HasMoreRows = aOrdersSelect4.Read
        RcdFound56 = 0
        ScanLoadAorders()
    End Sub

    ''' <summary>
    ''' Copies ordinals 0 to 5 in the order of m_SelectString56; when the reader has no current row
    ''' the buffer keeps its values and RcdFound56 is left unchanged.
    ''' </summary>
    Private Sub ScanLoadAorders()
        Gx_Mode = System.Data.StatementType.Select
        If cmaOrdersSelect4.HasMoreRows Then
            RcdFound56 = 1
            rowaOrders.Item("OrderID") = dsDefault.Db.GetInt64(aOrdersSelect4, 0)
            rowaOrders.Item("OrderDescription") = dsDefault.Db.GetString(aOrdersSelect4, 1)
            rowaOrders.Item("OrderNumber") = dsDefault.Db.GetString(aOrdersSelect4, 2)
            rowaOrders.Item("OrderDate") = dsDefault.Db.GetDateTime(aOrdersSelect4, 3)
            rowaOrders.Item("OrderSupplierID") = dsDefault.Db.GetInt64(aOrdersSelect4, 4)
            rowaOrders.Item("OrderComplete") = dsDefault.Db.GetBoolean(aOrdersSelect4, 5)
        End If
    End Sub

    Private Sub ScanEndAorders()
        aOrdersSelect4.Close()
    End Sub


    Private Sub AfterConfirmAorders()
        OnaOrdersUpdating(New aOrdersEventArgs(rowaOrders, Gx_Mode))
    End Sub

    ''' <summary>
    ''' Each buffer is a new row of the aOrders table, so rows already added are never overwritten.
    ''' </summary>
    Private Sub CreateNewRowAorders()
        rowaOrders = aOrdersSet.aOrders.NewaOrdersRow
    End Sub

    ''' <summary>
    ''' BeginLoadData suspends notifications, index upkeep and constraints during the bulk add, and
    ''' EndLoadData applies them again; EnforceConstraints is then set back to its earlier value.
    ''' </summary>
    Private Sub LoadChildAorders(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAorders()
        Dim enforceConstraints As Boolean = aOrdersSet.EnforceConstraints
        aOrdersSet.aOrders.BeginLoadData()
        ScanStartAorders(startRow, maxRows)
        aOrdersSet.aOrders.EndLoadData()
        aOrdersSet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' Adds the current buffer, makes a new one and advances until the reader ends or line reaches
    ''' maxRows. A negative maxRows never equals line, so only the reader's end stops it. Example:
    ''' maxRows 3 over a TOP 3 result adds three rows and leaves the fourth buffer unadded.
    ''' </summary>
    Private Sub LoadDataAorders(ByVal maxRows As Integer)
        Dim line As Integer = 0
        If Not (RcdFound56 = 0) Then
            ScanLoadAorders()
            While Not (RcdFound56 = 0) AndAlso Not (line = maxRows)
                line = line + 1
                LoadRowAorders()
                CreateNewRowAorders()
                ScanNextAorders()
            End While
        End If
        ' After the loop RcdFound56 holds the last read's result, so it is set to 1 when any row
        ' was added, even if the reader ended.
        If (line > 0) Then
            RcdFound56 = 1
        End If
        ScanEndAorders()

        ' Points rowaOrders at the last row in the table, which can be a row that was already
        ' there before this load.
        If aOrdersSet.aOrders.Count > 0 Then
            rowaOrders = aOrdersSet.aOrders(aOrdersSet.aOrders.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Unlike LoadChildAorders it makes no new buffer, since the one FillByOrderID prepared carries
    ''' the key the query needs.
    ''' </summary>
    Private Sub LoadByOrderID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstraints As Boolean = aOrdersSet.EnforceConstraints
        aOrdersSet.aOrders.BeginLoadData()
        ScanByOrderID(startRow, maxRows)
        aOrdersSet.aOrders.EndLoadData()
        aOrdersSet.EnforceConstraints = enforceConstraints

        ' Last record is the one requested
        If aOrdersSet.aOrders.Count > 0 Then
            rowaOrders = aOrdersSet.aOrders(aOrdersSet.aOrders.Count - 1)
        End If
    End Sub

    Private Sub AddRowAorders()
        aOrdersSet.aOrders.AddaOrdersRow(rowaOrders)
    End Sub

#End Region

    ''' <summary>
    ''' Raised after each insert, update or delete statement, with the row as written; for an insert
    ''' the row already carries its new OrderID.
    ''' </summary>
    Public Event aOrdersUpdated As aOrdersUpdateEventHandler

    Private Sub OnaOrdersUpdated(ByVal e As aOrdersEventArgs)
        ' aOrdersUpdatedEvent is the delegate field the language creates for the event; it is
        ' Nothing when no handler is attached.
        If Not (aOrdersUpdatedEvent Is Nothing) Then
            RaiseEvent aOrdersUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each write inside the open transaction; an exception thrown by a handler makes
    ''' Update roll back.
    ''' </summary>
    Public Event aOrdersUpdating As aOrdersUpdateEventHandler

    Private Sub OnaOrdersUpdating(ByVal e As aOrdersEventArgs)
        If Not (aOrdersUpdatingEvent Is Nothing) Then
            RaiseEvent aOrdersUpdating(Me, e)
        End If
    End Sub
#Region "Contructors and Destructors"

    ''' <summary>
    ''' Every public method calls this in a Finally block; the next call builds a new store in
    ''' InitializeMembers.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets all per-call fields so nothing from an earlier Fill or Update is carried over; the
    ''' originals start as plain placeholder objects until ReadRowAorders sets them.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        RcdFound56 = 0
        scmdbuf = ""

        recordCount = 0
        _Gxremove = False
        m__OrderDescriptionOriginal = New System.Object
        m__OrderNumberOriginal = New System.Object
        m__OrderDateOriginal = New System.Object
        m__OrderSupplierIDOriginal = New System.Object
        m__OrderCompleteOriginal = New System.Object
        IsModified = 0
        m_WhereString = ""

        ' A transaction set by the caller is kept; otherwise the one stored for this thread under
        ' the Deklarit slot name is used, and it is read again on every call.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

#End Region


#Region "Class user-defined exceptions"
    ''' <summary>
    ''' Thrown by Fill(aOrdersDataSet, Long) when no order has the requested key.
    ''' </summary>
    <System.Serializable()> Public Class aOrdersNotFoundException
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

    ''' <summary>
    ''' Thrown when the concurrency check finds the row locked by another transaction.
    ''' </summary>
    <System.Serializable()> Public Class aOrdersDataLockedException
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

    ''' <summary>
    ''' Thrown when the row is gone or differs from the values it had when loaded.
    ''' </summary>
    <System.Serializable()> Public Class aOrdersDataChangedException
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
    ''' Thrown when a delete fails because aReceivedOrder still references the order.
    ''' </summary>
    <System.Serializable()> Public Class aReceivedOrderInvalidDeleteException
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

    ''' <summary>
    ''' Thrown when a delete fails because aOrderSuppliers still references the order.
    ''' </summary>
    <System.Serializable()> Public Class aOrderSuppliersInvalidDeleteException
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

    ''' <summary>
    ''' Thrown when a delete fails because aOrderJobs still references the order.
    ''' </summary>
    <System.Serializable()> Public Class aOrderJobsInvalidDeleteException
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

    ''' <summary>
    ''' Thrown when a delete fails because aOrderParts still references the order.
    ''' </summary>
    <System.Serializable()> Public Class aOrderPartsInvalidDeleteException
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
