' Moves rows of the aWeldEmployeeLink table (link ID, employee ID, process ID, pass ID and weld
' ID) between a SQL Server database and a typed aWeldEmployeeLinkDataSet. Each public fill or
' count method calls InitializeMembers to build a fresh DataStore and connection. It then goes
' through a Scan method that builds a SELECT, copies each record into the shared row field and
' adds it to the table, and calls Cleanup at the end. Update walks the changed rows inside one
' transaction and sends each one to insert, update or delete. Before writing, each update or
' delete checks the stored record against the row's original values under an update lock, and
' Updating and Updated events are raised around every statement. The current row, mode, found
' flag, commands and readers all live in fields shared by these methods, so they depend on being
' called one after another on an instance.
Option Strict Off
Option Explicit On

Imports Deklarit
Imports System.Data
Imports System.Globalization
Imports System.Resources
Imports Deklarit.Utils
Imports Deklarit.Data.Helpers

''' <summary>
''' Besides the table-specific interface, it implements IDataAdapter so it can be handed to code
''' that expects a general adapter. Schema, mapping and fill-parameter members are answered locally,
''' without touching the database.
''' </summary>
Public Class aWeldEmployeeLinkDataAdapter
    Inherits Object

    Implements IaWeldEmployeeLinkDataAdapter
    Implements IDataAdapter

    ''' <summary>
    ''' The set being filled or updated. InitializeMembers resets it to a new empty set, so every
    ''' entry point assigns the caller's set only after calling InitializeMembers.
    ''' </summary>
    Private aWeldEmployeeLinkSet As aWeldEmployeeLinkDataSet

    'Keeps reference to the current transaction running on this thread
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was read from the thread data slot rather than passed to the
    ''' Transaction setter. In that case Initialize reads the slot again on every call instead of
    ''' keeping the earlier value.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    'Holds a single row of data (aWeldEmployeeLink)
    Private rowaWeldEmployeeLink As aWeldEmployeeLinkDataSet.aWeldEmployeeLinkRow

    ''' <summary>
    ''' Built lazily by GetFillParameters. Once its first entry has a Value, Fill(dataSet) loads
    ''' only that one link instead of the whole table.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    ''' <summary>
    ''' Setting this pins the transaction used by later calls. Setting it to Nothing clears the pin,
    ''' and Initialize then falls back to the thread data slot.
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
    ''' Always Passthrough; the setter discards whatever value it is given.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' Always Ignore; the setter discards whatever value it is given.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so any mappings added to it are lost and
    ''' never affect filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New Common.DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Makes no database call and ignores schemaType; it only returns the tables the set already
    ''' holds. For an empty set, Tables.Count - 1 is -1, which declares a zero-length array, so an
    ''' empty array is returned.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim ReturnedTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(ReturnedTables, 0)
        Return ReturnedTables
    End Function

    ''' <summary>
    ''' The WeldEmployeeLinkID field is converted with CType to Long. A DBNull in that field fails
    ''' the conversion before any query runs.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord("WeldEmployeeLinkID"), Long))
    End Function

    ''' <summary>
    ''' Same as the IDataRecord overload, but the key is read from a DataRow column.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("WeldEmployeeLinkID"), Long))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal weldEmployeeLinkID As Long) As Integer Implements IaWeldEmployeeLinkDataAdapter.Fill
        ' To avoid duplicating functionality, primary key based filling tunnels to 
        ' FillByWeldEmployeeLinkID method.
        If Not FillByWeldEmployeeLinkID(dataSet, weldEmployeeLinkID) Then
            ' Message text comes from the "inex" resource string, formatted with the table's
            ' display name from the Tables resources. The method returns 0 on success, so callers
            ' learn about a missing row only through this exception.
            Throw New aWeldEmployeeLinkNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aWeldEmployeeLink")))
        End If
        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As aWeldEmployeeLinkDataSet) As Integer Implements IaWeldEmployeeLinkDataAdapter.Fill
        ' Once GetFillParameters has been called and its first parameter has a Value, that
        ' Value is parsed as a Long and that single link is loaded, or
        ' aWeldEmployeeLinkNotFoundException is thrown.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Long.Parse uses the current culture and throws FormatException when the value is not
            ' numeric. The count returned by the inner Fill is discarded.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            '
            ' Default filling: All rows in a table is selected and returned
            '
            Try
                ' Must run before the caller's set is assigned, because InitializeMembers replaces
                ' aWeldEmployeeLinkSet with a new empty set.
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                aWeldEmployeeLinkSet = dataSet
                'Load all records
                LoadChildAweldemployeelink(0, -1)
                ' Marks the loaded rows Unchanged. Without this, a later Update would see every
                ' loaded row as Added and try to insert it again.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    'Fill by a unique key
    Public Overridable Function FillByWeldEmployeeLinkID(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal weldEmployeeLinkID As Long) As Boolean Implements IaWeldEmployeeLinkDataAdapter.FillByWeldEmployeeLinkID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aWeldEmployeeLinkSet = dataSet
        ' A detached row whose only job at first is to hold the key. ScanByWeldEmployeeLinkID
        ' reads its parameter from it, and ScanLoadAweldemployeelink then fills this same row
        ' object before it is added to the table.
        rowaWeldEmployeeLink = aWeldEmployeeLinkSet.aWeldEmployeeLink.NewaWeldEmployeeLinkRow()
        rowaWeldEmployeeLink.WeldEmployeeLinkID = weldEmployeeLinkID
        Try
            LoadByWeldEmployeeLinkID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound63 ends as 1 when LoadDataAweldemployeelink added at least one row and 0
        ' otherwise, so False means no record has this ID.
        If RcdFound63 = 0 Then
            Return False
        End If
        Return True

    End Function

    'Retrieve rows based on reference fields
    Public Overridable Function FillByWeldID(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal weldID As Long) As Integer Implements IaWeldEmployeeLinkDataAdapter.FillByWeldID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aWeldEmployeeLinkSet = dataSet
        rowaWeldEmployeeLink = aWeldEmployeeLinkSet.aWeldEmployeeLink.NewaWeldEmployeeLinkRow()
        ' As in FillByWeldEmployeeLinkID, the detached row carries the WeldID that ScanByWeldID
        ' binds as its parameter.
        rowaWeldEmployeeLink.WeldID = weldID
        Try
            LoadByWeldID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    'Fill rows based on reference fields (Pagewise)
    Public Overridable Function FillPageByWeldID(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal weldID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaWeldEmployeeLinkDataAdapter.FillPageByWeldID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aWeldEmployeeLinkSet = dataSet
        rowaWeldEmployeeLink = aWeldEmployeeLinkSet.aWeldEmployeeLink.NewaWeldEmployeeLinkRow()
        rowaWeldEmployeeLink.WeldID = weldID
        Try
            LoadByWeldID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    'Get record count based on reference fields
    Public Overridable Function GetRecordCountByWeldID(ByVal weldID As Long) As Integer Implements IaWeldEmployeeLinkDataAdapter.GetRecordCountByWeldID
        ' The Try/Finally makes sure the DataStore built by InitializeMembers is disposed even if
        ' the count query throws.
        Dim RecordCount As Integer
        Try
            InitializeMembers()
            RecordCount = GetInternalRecordCountByWeldID(weldID)
        Finally
            Cleanup()
        End Try
        Return RecordCount
    End Function

    ''' <summary>
    ''' Assumes InitializeMembers has already created dsDefault; the public wrapper guarantees this
    ''' order.
    ''' </summary>
    Private Function GetInternalRecordCountByWeldID(ByVal weldID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The NOLOCK hint reads without shared locks, so the count can include rows of
        ' transactions that have not committed yet.
        cmaWeldEmployeeLinkSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aWeldEmployeeLink] WITH (NOLOCK) WHERE [WeldID] = @WeldID ", False)
        ' The parameter is added only when the command has none, which keeps it from being added
        ' twice if GetCommand hands back a command that already carries it.
        If cmaWeldEmployeeLinkSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaWeldEmployeeLinkSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
        End If
        cmaWeldEmployeeLinkSelect1.SetParameter(0, weldID)
        aWeldEmployeeLinkSelect1 = cmaWeldEmployeeLinkSelect1.FetchData()
        ' A NULL result is treated as 0. COUNT(*) returns an int, hence GetInt32.
        If aWeldEmployeeLinkSelect1.IsDBNull(0) Then
            recordCount = 0

        Else

            recordCount = aWeldEmployeeLinkSelect1.GetInt32(0)
        End If
        aWeldEmployeeLinkSelect1.Close()
        Return recordCount
    End Function

    'IDataAdapter.Fill method implemented.
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaWeldEmployeeLinkDataAdapter.Fill
        ' A typed set is filled in place. Any other DataSet gets a temporary typed set that is
        ' filled and then merged into it, so the caller's set receives the aWeldEmployeeLink table
        ' and its rows. If the argument is Nothing, the temporary set is still filled and then
        ' Merge is called on Nothing.
        aWeldEmployeeLinkSet = TryCast(dataSet, aWeldEmployeeLinkDataSet)
        If Not aWeldEmployeeLinkSet Is Nothing Then
            Return Fill(aWeldEmployeeLinkSet)
        Else
            aWeldEmployeeLinkSet = New aWeldEmployeeLinkDataSet
            Fill(aWeldEmployeeLinkSet)
            dataSet.Merge(aWeldEmployeeLinkSet)
            Return 0
        End If
    End Function

    'Page
    Public Overridable Function FillPage(ByVal dataSet As aWeldEmployeeLinkDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaWeldEmployeeLinkDataAdapter.FillPage
        ' Same flow as Fill(dataSet), but startRow and maxRows reach the SQL paging in
        ' ScanStartAweldemployeelink instead of 0 and -1.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aWeldEmployeeLinkSet = dataSet

        Try
            LoadChildAweldemployeelink(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    'Get record count
    Public Overridable Function GetRecordCount() As Integer Implements IaWeldEmployeeLinkDataAdapter.GetRecordCount
        ' Counts the whole table; the Finally disposes the DataStore whether or not the query
        ' succeeds.
        Dim RecordCount As Integer
        Try
            InitializeMembers()
            RecordCount = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return RecordCount
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same NOLOCK hint as the weld-filtered count, with no WHERE clause and therefore no
        ' parameters.
        cmaWeldEmployeeLinkSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aWeldEmployeeLink] WITH (NOLOCK) ", False)
        aWeldEmployeeLinkSelect2 = cmaWeldEmployeeLinkSelect2.FetchData()
        If aWeldEmployeeLinkSelect2.IsDBNull(0) Then
            recordCount = 0

        Else

            recordCount = aWeldEmployeeLinkSelect2.GetInt32(0)
        End If
        aWeldEmployeeLinkSelect2.Close()
        Return recordCount
    End Function


    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Built only once, with the SqlClient provider factory, and the same array is returned
        ' every time. A caller sets Value on the returned parameter, and Fill(dataSet) reads that
        ' value later.
        If fillDataParameters Is Nothing Then
            Dim factory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As Common.DbParameter = factory.CreateParameter
            param1.ParameterName = "WeldEmployeeLinkID"
            param1.DbType = DbType.Int64

            fillDataParameters = New Common.DbParameter() {param1}
        End If

        Return fillDataParameters
    End Function


    'Update methods
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaWeldEmployeeLinkDataAdapter.Update
        ' Every changed row is written in one transaction. An exception from any row rolls back
        ' all of them and is thrown again to the caller.
        InitializeMembers()

        ' With Option Strict Off this is an implicit conversion, so a DataSet that is not an
        ' aWeldEmployeeLinkDataSet throws InvalidCastException here, before the transaction
        ' starts.
        aWeldEmployeeLinkSet = dataSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' A Nothing set disposes the store right away and throws ArgumentException with the
        ' "nulldset" resource message.
        If Not aWeldEmployeeLinkSet Is Nothing Then

            Try
                connDefault.BeginTransaction()

                For Each currentRow As aWeldEmployeeLinkDataSet.aWeldEmployeeLinkRow In aWeldEmployeeLinkSet.aWeldEmployeeLink
                    Me.rowaWeldEmployeeLink = currentRow
                    ' Rows that IsRowChanged rejects are skipped, and no SQL is sent for them.
                    If IsRowChanged(Me.rowaWeldEmployeeLink) Then
                        ReadRowAweldemployeelink()
                        ' Added rows are inserted. Any other changed row is deleted when
                        ' ReadRowAweldemployeelink found it Deleted, and updated otherwise.
                        If rowaWeldEmployeeLink.RowState = DataRowState.Added Then
                            InsertAweldemployeelink()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateAweldemployeelink()
                            End If
                        End If
                    End If

                Next

                ' AcceptChanges runs only after Commit. If any row fails, the caller's row states
                ' are left untouched, so the same set can be submitted again.
                connDefault.Commit()
                dataSet.AcceptChanges()

            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try

        Else

            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    Private Sub LoadRowAweldemployeelink()
        ' Adds the row that ScanLoadAweldemployeelink has just filled to the caller's table.
        AddRowAweldemployeelink()
    End Sub

    ''' <summary>
    ''' Prepares the current row for writing: it sets Gx_mode from the row state and captures the
    ''' original column values that CheckOptimisticConcurrencyAweldemployeelink compares with the
    ''' database.
    ''' </summary>
    Private Sub ReadRowAweldemployeelink()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaWeldEmployeeLink.RowState)
        ' Added rows have no Original version in ADO.NET, so their current values stand in as
        ' originals. Insert does not use them for the concurrency check.
        If rowaWeldEmployeeLink.RowState <> System.Data.DataRowState.Added Then
            m__WeldEmployeeLinkEmployeeIDOriginal = rowaWeldEmployeeLink("WeldEmployeeLinkEmployeeID", DataRowVersion.Original)
            m__WeldEmployeeLinkProcessIDOriginal = rowaWeldEmployeeLink("WeldEmployeeLinkProcessID", DataRowVersion.Original)
            m__WeldEmployeeLinkPassIDOriginal = rowaWeldEmployeeLink("WeldEmployeeLinkPassID", DataRowVersion.Original)
            m__WeldIDOriginal = rowaWeldEmployeeLink("WeldID", DataRowVersion.Original)
        Else
            m__WeldEmployeeLinkEmployeeIDOriginal = rowaWeldEmployeeLink("WeldEmployeeLinkEmployeeID")
            m__WeldEmployeeLinkProcessIDOriginal = rowaWeldEmployeeLink("WeldEmployeeLinkProcessID")
            m__WeldEmployeeLinkPassIDOriginal = rowaWeldEmployeeLink("WeldEmployeeLinkPassID")
            m__WeldIDOriginal = rowaWeldEmployeeLink("WeldID")
        End If

        ' Any row state other than Deleted leaves _Gxremove False, which sends the row down the
        ' update path.
        _Gxremove = IIf(rowaWeldEmployeeLink.RowState = DataRowState.Deleted, True, False)
        ' Reading a Deleted row's current values throws DeletedRowInaccessibleException. The row
        ' is therefore swapped for the one CloneOriginalDataRow returns, and the delete path reads
        ' WeldEmployeeLinkID from that row.
        If _Gxremove Then rowaWeldEmployeeLink = DataSetUtil.CloneOriginalDataRow(rowaWeldEmployeeLink)
    End Sub

    ''' <summary>
    ''' These four originals are compared with Object.Equals against the Int64 values read back
    ''' under UPDLOCK. Initialize sets each one to a new bare Object, which equals no column value.
    ''' </summary>
    Private m__WeldEmployeeLinkEmployeeIDOriginal As Object

    Private m__WeldEmployeeLinkProcessIDOriginal As Object

    Private m__WeldEmployeeLinkPassIDOriginal As Object

    Private m__WeldIDOriginal As Object

    ''' <summary>
    ''' Runs only after a statement reports a foreign key error, and it throws on both paths. If the
    ''' row's WeldID has no match in aWelds, the weld-specific exception is thrown; if the weld
    ''' exists, the generic ForeignKeyNotFoundException is thrown instead.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAweldemployeelink()
        Dim cmdRefIntegritycheck As Deklarit.Data.ReadWriteCommand
        Dim dataReader As IDataReader
        cmdRefIntegritycheck = connDefault.GetCommand("SELECT [WeldID] FROM [aWelds] WITH (NOLOCK) WHERE [WeldID] = @WeldID ", False)
        If cmdRefIntegritycheck.IDbCommand.Parameters.Count = 0 Then
            cmdRefIntegritycheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
        End If
        cmdRefIntegritycheck.SetParameter(0, rowaWeldEmployeeLink("WeldID"))
        dataReader = cmdRefIntegritycheck.FetchData()
        If Not cmdRefIntegritycheck.HasMoreRows Then
            dataReader.Close()

            Throw New aWeldsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aWelds")))
        End If

        dataReader.Close()
        ' This is the nested ForeignKeyNotFoundException declared in this class, not the Deklarit
        ' base type of the same name.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    Private Sub GetByPrimaryKey()
        Dim cmdGetByPrimaryKey As Deklarit.Data.ReadWriteCommand
        Dim dataReader As IDataReader
        cmdGetByPrimaryKey = connDefault.GetCommand("SELECT [WeldEmployeeLinkID], [WeldEmployeeLinkEmployeeID], [WeldEmployeeLinkProcessID], [WeldEmployeeLinkPassID], [WeldID] FROM [aWeldEmployeeLink] WITH (NOLOCK) WHERE [WeldEmployeeLinkID] = @WeldEmployeeLinkID ", False)
        If cmdGetByPrimaryKey.IDbCommand.Parameters.Count = 0 Then
            cmdGetByPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkID", DbType.Int64))
        End If
        cmdGetByPrimaryKey.SetParameter(0, rowaWeldEmployeeLink("WeldEmployeeLinkID"))
        dataReader = cmdGetByPrimaryKey.FetchData()
        If cmdGetByPrimaryKey.HasMoreRows Then
            RcdFound63 = 1
            rowaWeldEmployeeLink("WeldEmployeeLinkID") = dsDefault.Db.GetInt64(dataReader, 0)
            rowaWeldEmployeeLink("WeldEmployeeLinkEmployeeID") = dsDefault.Db.GetInt64(dataReader, 1)
            rowaWeldEmployeeLink("WeldEmployeeLinkProcessID") = dsDefault.Db.GetInt64(dataReader, 2)
            rowaWeldEmployeeLink("WeldEmployeeLinkPassID") = dsDefault.Db.GetInt64(dataReader, 3)
            rowaWeldEmployeeLink("WeldID") = dsDefault.Db.GetInt64(dataReader, 4)
            sMode63 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode63
        Else
            RcdFound63 = 0

        End If
        dataReader.Close()

    End Sub

    ''' <summary>
    ''' Does nothing when Gx_mode is Insert. For updates and deletes it re-reads the record with
    ''' UPDLOCK inside the open transaction, so the record cannot change between this check and the
    ''' write that follows.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAweldemployeelink()
        Dim cmdLock As Deklarit.Data.ReadWriteCommand
        Dim dataReader As System.Data.IDataReader
        If Gx_mode <> StatementType.Insert Then
            cmdLock = connDefault.GetCommand("SELECT [WeldEmployeeLinkID], [WeldEmployeeLinkEmployeeID], [WeldEmployeeLinkProcessID], [WeldEmployeeLinkPassID], [WeldID] FROM [aWeldEmployeeLink] WITH (UPDLOCK) WHERE [WeldEmployeeLinkID] = @WeldEmployeeLinkID ", False)
            If cmdLock.IDbCommand.Parameters.Count = 0 Then
                cmdLock.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkID", DbType.Int64))
            End If
            cmdLock.SetParameter(0, rowaWeldEmployeeLink("WeldEmployeeLinkID"))
            dataReader = cmdLock.FetchData()
            ' Locked comes from the command itself; when it is set, the check stops with
            ' DataLockedException and nothing is written.
            If (cmdLock.Locked) Then
                dataReader.Close()
                Throw New aWeldEmployeeLinkDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aWeldEmployeeLink")))
            End If
            ' A missing record or any differing column stops the write. For example, if the row
            ' was loaded with PassID 3 and the database now holds 4, Equals(3L, 4L) is False and
            ' DataChangedException is thrown. WeldEmployeeLinkID itself is not compared because it
            ' is the lookup key.
            If Not cmdLock.HasMoreRows OrElse Not m__WeldEmployeeLinkEmployeeIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 1)) OrElse Not m__WeldEmployeeLinkProcessIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 2)) OrElse Not m__WeldEmployeeLinkPassIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 3)) OrElse Not m__WeldIDOriginal.Equals(dsDefault.Db.GetInt64(dataReader, 4)) Then
                dataReader.Close()
                Throw New aWeldEmployeeLinkDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aWeldEmployeeLink")))
            End If
            dataReader.Close()
        End If
    End Sub

    Private Sub InsertAweldemployeelink()
        Dim cmdInsert As Deklarit.Data.ReadWriteCommand
        Dim dataReader As System.Data.IDataReader
        CheckOptimisticConcurrencyAweldemployeelink()
        ' Raises Updating before the parameters are read from the row, so a handler that changes
        ' fields of e.Row changes what gets written.
        AfterConfirmAweldemployeelink()
        ' WeldEmployeeLinkID is left out of the column list because the database generates it, and
        ' SCOPE_IDENTITY returns the value generated by this insert.
        cmdInsert = connDefault.GetCommand("INSERT INTO [aWeldEmployeeLink] ([WeldEmployeeLinkEmployeeID], [WeldEmployeeLinkProcessID], [WeldEmployeeLinkPassID], [WeldID]) VALUES (@WeldEmployeeLinkEmployeeID, @WeldEmployeeLinkProcessID, @WeldEmployeeLinkPassID, @WeldID); SELECT SCOPE_IDENTITY()", False)

        If cmdInsert.IDbCommand.Parameters.Count = 0 Then
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkEmployeeID", DbType.Int64))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkProcessID", DbType.Int64))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkPassID", DbType.Int64))
            cmdInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
        End If
        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or CType(2, Deklarit.Data.ErrorMask)
        cmdInsert.ErrorMask = cmdInsert.ErrorMask Or CType(16, Deklarit.Data.ErrorMask)

        cmdInsert.SetParameter(0, rowaWeldEmployeeLink("WeldEmployeeLinkEmployeeID"))
        cmdInsert.SetParameter(1, rowaWeldEmployeeLink("WeldEmployeeLinkProcessID"))
        cmdInsert.SetParameter(2, rowaWeldEmployeeLink("WeldEmployeeLinkPassID"))
        cmdInsert.SetParameter(3, rowaWeldEmployeeLink("WeldID"))
        dataReader = cmdInsert.FetchData()
        ' The generated ID is read only when neither error flag is set. SCOPE_IDENTITY returns a
        ' numeric value, hence GetDecimal and then Convert.ToInt64.
        If (Not cmdInsert.ForeignKeyError And Not cmdInsert.DupKey) Then
            ' The new key is written back into the caller's row, so after Update the caller's set
            ' holds the database ID.
            rowaWeldEmployeeLink.WeldEmployeeLinkID = Convert.ToInt64(dataReader.GetDecimal(0))
            dataReader.Close()
        End If
        If cmdInsert.ForeignKeyError Then
            ' CheckIntegrityErrorsAweldemployeelink always throws, so an insert with a foreign key
            ' error never reaches the Updated event, and Update rolls the transaction back.
            CheckIntegrityErrorsAweldemployeelink()
        End If
        ' A duplicate key becomes a ConstraintException with the table's display name in its
        ' message.
        If cmdInsert.DupKey Then Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aWeldEmployeeLink")))
        ' Updated is raised after the statement but before Update commits, so a later failure can
        ' still roll this insert back.
        OnaWeldEmployeeLinkUpdated(New aWeldEmployeeLinkEventArgs(rowaWeldEmployeeLink, StatementType.Insert))
        EndLevelAweldemployeelink()

    End Sub

    ''' <summary>
    ''' Same sequence as the insert: concurrency check, Updating event, statement, then Updated
    ''' event. The row is matched by WeldEmployeeLinkID, and all four other columns are overwritten.
    ''' </summary>
    Private Sub UpdateAweldemployeelink()
        Dim cmdUpdate As Deklarit.Data.ReadWriteCommand
        CheckOptimisticConcurrencyAweldemployeelink()
        AfterConfirmAweldemployeelink()
        cmdUpdate = connDefault.GetCommand("UPDATE [aWeldEmployeeLink] SET [WeldEmployeeLinkEmployeeID]=@WeldEmployeeLinkEmployeeID, [WeldEmployeeLinkProcessID]=@WeldEmployeeLinkProcessID, [WeldEmployeeLinkPassID]=@WeldEmployeeLinkPassID, [WeldID]=@WeldID  WHERE [WeldEmployeeLinkID] = @WeldEmployeeLinkID", False)

        If cmdUpdate.IDbCommand.Parameters.Count = 0 Then
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkEmployeeID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkProcessID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkPassID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
            cmdUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkID", DbType.Int64))
        End If
        cmdUpdate.ErrorMask = cmdUpdate.ErrorMask Or CType(2, Deklarit.Data.ErrorMask)

        cmdUpdate.SetParameter(0, rowaWeldEmployeeLink("WeldEmployeeLinkEmployeeID"))
        cmdUpdate.SetParameter(1, rowaWeldEmployeeLink("WeldEmployeeLinkProcessID"))
        cmdUpdate.SetParameter(2, rowaWeldEmployeeLink("WeldEmployeeLinkPassID"))
        cmdUpdate.SetParameter(3, rowaWeldEmployeeLink("WeldID"))
        cmdUpdate.SetParameter(4, rowaWeldEmployeeLink("WeldEmployeeLinkID"))
        ' ExecuteStmt returns no reader; only a foreign key error is examined afterward.
        cmdUpdate.ExecuteStmt()
        If cmdUpdate.ForeignKeyError Then
            CheckIntegrityErrorsAweldemployeelink()
        End If
        OnaWeldEmployeeLinkUpdated(New aWeldEmployeeLinkEventArgs(rowaWeldEmployeeLink, StatementType.Update))
        EndLevelAweldemployeelink()
    End Sub

    Private Sub Delete()
        Dim cmdDelete As Deklarit.Data.ReadWriteCommand
        ' Set explicitly so the concurrency check runs and the Updating event reports a delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAweldemployeelink()
        AfterConfirmAweldemployeelink()
        cmdDelete = connDefault.GetCommand("DELETE FROM [aWeldEmployeeLink]  WHERE [WeldEmployeeLinkID] = @WeldEmployeeLinkID", False)

        If cmdDelete.IDbCommand.Parameters.Count = 0 Then
            cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkID", DbType.Int64))
        End If
        cmdDelete.ErrorMask = cmdDelete.ErrorMask Or CType(2, Deklarit.Data.ErrorMask)
        cmdDelete.SetParameter(0, rowaWeldEmployeeLink("WeldEmployeeLinkID"))
        cmdDelete.ExecuteStmt()
        ' A foreign key error on delete means the database refused to remove a record that
        ' something still references. It surfaces as InvalidDeleteException and rolls back the
        ' whole Update.
        If cmdDelete.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()
        OnaWeldEmployeeLinkUpdated(New aWeldEmployeeLinkEventArgs(rowaWeldEmployeeLink, StatementType.Delete))
        ' Acts on the row that ReadRowAweldemployeelink left in rowaWeldEmployeeLink; the table's
        ' own Deleted row is cleared by AcceptChanges after Commit.
        rowaWeldEmployeeLink.Delete()
        ' Gx_mode is already Delete from the start of this method, so saving and restoring it
        ' leaves it as Delete.
        sMode63 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAweldemployeelink()
        Gx_mode = sMode63
    End Sub

    Private Sub EndLevelAweldemployeelink()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three SELECT shapes. When maxRows is 0 or more and startRow is 0, the query is
    ''' TOP maxRows. When startRow is above 0, a ROW_NUMBER window returns rows startRow + 1 to
    ''' startRow + maxRows. A negative maxRows gives no limit. For example, startRow 50 with maxRows
    ''' 25 gives DK_PAGENUM BETWEEN 51 AND 75. Only Integer values are concatenated into the text;
    ''' the key value is passed as a parameter.
    ''' </summary>
    Private Sub ScanByWeldEmployeeLinkID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[WeldEmployeeLinkID] = @WeldEmployeeLinkID"

        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString63 + "  FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[WeldEmployeeLinkID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString63 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WeldEmployeeLinkID] ) AS DK_PAGENUM   FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If

        Else
            scmdbuf = "SELECT " + m_SelectString63 + " FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[WeldEmployeeLinkID] "
        End If

        cmaWeldEmployeeLinkSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmaWeldEmployeeLinkSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaWeldEmployeeLinkSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkID", DbType.Int64))
        End If
        ' The key is read from the row before ScanLoadAweldemployeelink overwrites the same row
        ' with the fetched record.
        cmaWeldEmployeeLinkSelect5.SetParameter(0, rowaWeldEmployeeLink("WeldEmployeeLinkID"))
        aWeldEmployeeLinkSelect5 = cmaWeldEmployeeLinkSelect5.FetchData()
        RcdFound63 = 0
        ScanLoadAweldemployeelink()
        ' RcdFound63 is cleared and then set by ScanLoadAweldemployeelink, so
        ' LoadDataAweldemployeelink starts with the first record already in the row when one
        ' exists.
        LoadDataAweldemployeelink(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByWeldEmployeeLinkID, filtered on WeldID and still ordered by
    ''' WeldEmployeeLinkID, so pages are stable across calls.
    ''' </summary>
    Private Sub ScanByWeldID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[WeldID] = @WeldID"

        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString63 + "  FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[WeldEmployeeLinkID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString63 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WeldEmployeeLinkID] ) AS DK_PAGENUM   FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If

        Else
            scmdbuf = "SELECT " + m_SelectString63 + " FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[WeldEmployeeLinkID] "
        End If

        cmaWeldEmployeeLinkSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmaWeldEmployeeLinkSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaWeldEmployeeLinkSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
        End If
        ' Binds the WeldID that FillByWeldID or FillPageByWeldID placed on the detached row.
        cmaWeldEmployeeLinkSelect5.SetParameter(0, rowaWeldEmployeeLink("WeldID"))
        aWeldEmployeeLinkSelect5 = cmaWeldEmployeeLinkSelect5.FetchData()
        RcdFound63 = 0
        ScanLoadAweldemployeelink()
        LoadDataAweldemployeelink(maxRows)
    End Sub

    ''' <summary>
    ''' The WHERE string is empty, so all three query shapes cover the whole table, and no parameter
    ''' is bound.
    ''' </summary>
    Private Sub ScanStartAweldemployeelink(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""

        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString63 + "  FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[WeldEmployeeLinkID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString63 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[WeldEmployeeLinkID] ) AS DK_PAGENUM   FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If

        Else
            scmdbuf = "SELECT " + m_SelectString63 + " FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[WeldEmployeeLinkID] "
        End If

        cmaWeldEmployeeLinkSelect5 = connDefault.GetCommand(scmdbuf, False)
        aWeldEmployeeLinkSelect5 = cmaWeldEmployeeLinkSelect5.FetchData()
        RcdFound63 = 0
        ScanLoadAweldemployeelink()
        LoadDataAweldemployeelink(maxRows)
    End Sub

    Private Sub ScanNextAweldemployeelink()
        ' HasMoreRows takes the result of Read, so past the last record it becomes False and
        ' ScanLoadAweldemployeelink leaves RcdFound63 at 0, which ends the load loop.
        cmaWeldEmployeeLinkSelect5.HasMoreRows = aWeldEmployeeLinkSelect5.Read()
        RcdFound63 = 0
        ScanLoadAweldemployeelink()
    End Sub

    ''' <summary>
    ''' Copies the five columns by ordinal. The order must match m_SelectString63. When there is no
    ''' current record, the row is left untouched and RcdFound63 stays 0.
    ''' </summary>
    Private Sub ScanLoadAweldemployeelink()
        Gx_mode = StatementType.Select
        If cmaWeldEmployeeLinkSelect5.HasMoreRows Then
            RcdFound63 = 1
            rowaWeldEmployeeLink("WeldEmployeeLinkID") = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect5, 0)
            rowaWeldEmployeeLink("WeldEmployeeLinkEmployeeID") = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect5, 1)
            rowaWeldEmployeeLink("WeldEmployeeLinkProcessID") = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect5, 2)
            rowaWeldEmployeeLink("WeldEmployeeLinkPassID") = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect5, 3)
            rowaWeldEmployeeLink("WeldID") = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect5, 4)
        End If
    End Sub

    Private Sub ScanEndAweldemployeelink()
        ' Called once per load, after the loop, including when no record was found.
        aWeldEmployeeLinkSelect5.Close()
    End Sub

    ''' <summary>
    ''' Raises Updating with the current Gx_mode. A handler that throws stops the statement, and
    ''' Update rolls back every row.
    ''' </summary>
    Private Sub AfterConfirmAweldemployeelink()
        OnaWeldEmployeeLinkUpdating(New aWeldEmployeeLinkEventArgs(rowaWeldEmployeeLink, Gx_mode))
    End Sub

    Private Sub CreateNewRowAweldemployeelink()
        ' Creates a new detached row each time. The row made after the last record is never added
        ' to the table.
        rowaWeldEmployeeLink = aWeldEmployeeLinkSet.aWeldEmployeeLink.NewaWeldEmployeeLinkRow()
    End Sub

    ''' <summary>
    ''' Creates the target row before scanning because ScanLoadAweldemployeelink writes into
    ''' rowaWeldEmployeeLink. BeginLoadData suspends notifications, index maintenance and
    ''' constraints during the load, and EnforceConstraints is restored to the caller's setting
    ''' afterward.
    ''' </summary>
    Private Sub LoadChildAweldemployeelink(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAweldemployeelink()
        Dim EnforceConstraints As Boolean = aWeldEmployeeLinkSet.EnforceConstraints
        aWeldEmployeeLinkSet.aWeldEmployeeLink.BeginLoadData()
        ScanStartAweldemployeelink(startRow, maxRows)
        aWeldEmployeeLinkSet.aWeldEmployeeLink.EndLoadData()
        aWeldEmployeeLinkSet.EnforceConstraints = EnforceConstraints
    End Sub

    ''' <summary>
    ''' Adds the current row, makes a new one and advances, until there are no more records or
    ''' rowsLoaded equals maxRows. For example, with maxRows 2 and five matching records, two rows
    ''' are added. With -1 the counter never equals maxRows, so every record is added.
    ''' </summary>
    Private Sub LoadDataAweldemployeelink(ByVal maxRows As Integer)
        Dim rowsLoaded As Integer = 0
        If (RcdFound63 <> 0) Then
            ScanLoadAweldemployeelink()
            While ((RcdFound63 <> 0) AndAlso (rowsLoaded <> maxRows))
                rowsLoaded = (rowsLoaded + 1)
                LoadRowAweldemployeelink()
                CreateNewRowAweldemployeelink()
                ScanNextAweldemployeelink()
            End While
        End If

        ' The loop always ends with RcdFound63 at 0 when the records run out, so it is set back to
        ' 1 here to report that at least one row was loaded.
        If (rowsLoaded > 0) Then
            RcdFound63 = 1
        End If
        ScanEndAweldemployeelink()
        ' Leaves the row field pointing at the last row of the table, which may be a row that was
        ' already there before this fill.
        If (aWeldEmployeeLinkSet.aWeldEmployeeLink.Count > 0) Then
            rowaWeldEmployeeLink = aWeldEmployeeLinkSet.aWeldEmployeeLink(aWeldEmployeeLinkSet.aWeldEmployeeLink.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Same load wrapper as LoadChildAweldemployeelink but without creating a row, because
    ''' FillByWeldEmployeeLinkID has already made the key-carrying row.
    ''' </summary>
    Private Sub LoadByWeldEmployeeLinkID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim EnforceConstraints As Boolean = aWeldEmployeeLinkSet.EnforceConstraints
        aWeldEmployeeLinkSet.aWeldEmployeeLink.BeginLoadData()
        ScanByWeldEmployeeLinkID(startRow, maxRows)
        aWeldEmployeeLinkSet.aWeldEmployeeLink.EndLoadData()
        aWeldEmployeeLinkSet.EnforceConstraints = EnforceConstraints
        If (aWeldEmployeeLinkSet.aWeldEmployeeLink.Count > 0) Then
            rowaWeldEmployeeLink = aWeldEmployeeLinkSet.aWeldEmployeeLink(aWeldEmployeeLinkSet.aWeldEmployeeLink.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Load wrapper for FillByWeldID and FillPageByWeldID; the caller has already made the row
    ''' carrying WeldID.
    ''' </summary>
    Private Sub LoadByWeldID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim EnforceConstraints As Boolean = aWeldEmployeeLinkSet.EnforceConstraints
        aWeldEmployeeLinkSet.aWeldEmployeeLink.BeginLoadData()
        ScanByWeldID(startRow, maxRows)
        aWeldEmployeeLinkSet.aWeldEmployeeLink.EndLoadData()
        aWeldEmployeeLinkSet.EnforceConstraints = EnforceConstraints
        If (aWeldEmployeeLinkSet.aWeldEmployeeLink.Count > 0) Then
            rowaWeldEmployeeLink = aWeldEmployeeLinkSet.aWeldEmployeeLink(aWeldEmployeeLinkSet.aWeldEmployeeLink.Count - 1)
        End If
    End Sub

    Private Sub AddRowAweldemployeelink()
        ' Attaches the current row to the table; each row object is added only once, because a new
        ' one is created right after.
        aWeldEmployeeLinkSet.aWeldEmployeeLink.AddaWeldEmployeeLinkRow(rowaWeldEmployeeLink)
    End Sub

    'Update Events


    Public Class aWeldEmployeeLinkEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As aWeldEmployeeLinkDataSet.aWeldEmployeeLinkRow

        ''' <summary>
        ''' Carries the row being written and the statement type for both Updating and Updated.
        ''' </summary>
        Public Sub New(ByVal row As aWeldEmployeeLinkDataSet.aWeldEmployeeLinkRow, ByVal statementType As StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Assigning a different row here changes only this argument object, not the row the
        ''' adapter writes.
        ''' </summary>
        Public Property Row() As aWeldEmployeeLinkDataSet.aWeldEmployeeLinkRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aWeldEmployeeLinkDataSet.aWeldEmployeeLinkRow)
                m_dataRow = Value
            End Set
        End Property
    End Class


    Public Delegate Sub aWeldEmployeeLinkUpdateEventHandler(ByVal sender As Object, ByVal e As aWeldEmployeeLinkEventArgs)

    ''' <summary>
    ''' Raised after each successful insert, update or delete, while Update's transaction is still
    ''' open.
    ''' </summary>
    Public Event aWeldEmployeeLinkUpdated As aWeldEmployeeLinkUpdateEventHandler


    Private Sub OnaWeldEmployeeLinkUpdated(ByVal e As aWeldEmployeeLinkEventArgs)
        RaiseEvent aWeldEmployeeLinkUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before each statement, so handlers can still change the row or throw to cancel the
    ''' whole Update.
    ''' </summary>
    Public Event aWeldEmployeeLinkUpdating As aWeldEmployeeLinkUpdateEventHandler

    Private Sub OnaWeldEmployeeLinkUpdating(ByVal e As aWeldEmployeeLinkEventArgs)
        RaiseEvent aWeldEmployeeLinkUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Thrown by Fill(dataSet, weldEmployeeLinkID) when no record has that key.
    ''' </summary>
    <Serializable()>
    Public Class aWeldEmployeeLinkNotFoundException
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
        ''' Serialization constructor, so the exception can be rebuilt from SerializationInfo when
        ''' it crosses a serialization boundary.
        ''' </summary>
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a foreign key error occurs and the row's WeldID has no match in aWelds.
    ''' </summary>
    <Serializable()>
    Public Class aWeldsForeignKeyNotFoundException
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

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown for a foreign key error when the weld does exist. Inside this class the short name
    ''' ForeignKeyNotFoundException resolves to this nested type rather than the Deklarit base.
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

        Public Sub New(ByVal message As String, ByVal inner As System.Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the UPDLOCK read reports the record as locked.
    ''' </summary>
    <Serializable()>
    Public Class aWeldEmployeeLinkDataLockedException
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

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored record is missing or differs from the row's original values.
    ''' </summary>
    <Serializable()>
    Public Class aWeldEmployeeLinkDataChangedException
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

        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

#Region "FB2J Specific Code"

    ''' <summary>
    ''' Disposes the DataStore made by InitializeMembers. Every public entry point pairs the two, so
    ''' each call works with its own store.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-call state that earlier calls left in the shared fields, then settles which
    ''' transaction to use.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' The "Tables" resources in this assembly supply the table display names used in exception
        ' messages.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound63 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__WeldEmployeeLinkEmployeeIDOriginal = New Object
        m__WeldEmployeeLinkProcessIDOriginal = New Object
        m__WeldEmployeeLinkPassIDOriginal = New Object
        m__WeldIDOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        ' When no transaction was set explicitly, the one stored in the thread's named data
        ' slot is used, read again on each call, so calls join a transaction opened elsewhere on
        ' the same thread. If the slot is empty, this stays Nothing.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' 1 when the latest scan or load found a record and 0 otherwise; FillByWeldEmployeeLinkID
    ''' reads it to decide its result.
    ''' </summary>
    Private RcdFound63 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private dsDefault As Deklarit.Data.DataStore
    ''' <summary>
    ''' The column order here fixes the ordinals 0 to 4 that ScanLoadAweldemployeelink reads.
    ''' </summary>
    Private ReadOnly m_SelectString63 As String = "TM1.[WeldEmployeeLinkID], TM1.[WeldEmployeeLinkEmployeeID], TM1.[WeldEmployeeLinkProcessID], TM1.[WeldEmployeeLinkPassID], TM1.[WeldID]"
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaWeldEmployeeLinkSelect1 As Deklarit.Data.ReadWriteCommand
    Private aWeldEmployeeLinkSelect1 As System.Data.IDataReader
    Private cmaWeldEmployeeLinkSelect2 As Deklarit.Data.ReadWriteCommand
    Private aWeldEmployeeLinkSelect2 As System.Data.IDataReader
    ''' <summary>
    ''' One command and reader pair is shared by all three Scan methods; each scan replaces both.
    ''' </summary>
    Private cmaWeldEmployeeLinkSelect5 As Deklarit.Data.ReadWriteCommand
    Private aWeldEmployeeLinkSelect5 As System.Data.IDataReader
    ''' <summary>
    ''' The statement type of the current row; it is passed to the Updating event and decides
    ''' whether the concurrency check runs.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode63 As StatementType
    ''' <summary>
    ''' Order matters: the set is reset and the fields are cleared before a new DataStore is made
    ''' for SQL Server with the configured connection string and the transaction slot name. Callers
    ''' then replace aWeldEmployeeLinkSet with their own set.
    ''' </summary>
    Private Sub InitializeMembers()
        aWeldEmployeeLinkSet = New aWeldEmployeeLinkDataSet
        Me.Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

#End Region
End Class
