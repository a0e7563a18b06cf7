' Maps the aMeasureUnits table to a typed dataset through the Deklarit DataStore, implementing
' IDataAdapter. Fill paths open a connection, joining the thread-slot transaction when no other is
' set. They build a SELECT for the whole table, one ID or a ROW_NUMBER page, then copy each reader
' row into rowaMeasureUnits before adding it to the table. Update walks the changed rows inside
' one transaction, rereading each stored row under UPDLOCK to compare its description with the
' original before the write. Each fill, count and update path calls InitializeMembers first and
' Cleanup last, and the row, reader and command fields are overwritten by every call.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports Deklarit
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports System.Data
Imports System.Collections.Generic


''' <summary>
''' Adapter state lives in instance fields, so the private helpers talk to each other through
''' rowaMeasureUnits, RcdFound65 and Gx_mode rather than through parameters.
''' </summary>
Public Class aMeasureUnitsDataAdapter
    Inherits Object
    Implements IDataAdapter, IaMeasureUnitsDataAdapter

    Private aMeasureUnitsSet As aMeasureUnitsDataSet
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean


    Private rowaMeasureUnits As aMeasureUnitsDataSet.aMeasureUnitsRow
    Private fillDataParameters As System.Data.Common.DbParameter()

    ''' <summary>
    ''' The column order here is relied on by ScanLoadAmeasureunits, which reads ordinal 0 as the ID
    ''' and ordinal 1 as the description.
    ''' </summary>
    Private ReadOnly m_SelectString65 As String = "TM1.[MeasureUnitID], TM1.[MeasureUnitDescription]"
    Public Event aMeasureUnitsUpdated As aMeasureUnitsUpdateEventHandler
    Public Event aMeasureUnitsUpdating As aMeasureUnitsUpdateEventHandler
    ''' <summary>
    ''' RcdFound65 is set to 1 when the last read produced a row and 0 otherwise, and
    ''' FillByMeasureUnitID turns it into its Boolean result.
    ''' </summary>
    Private RcdFound65 As Short, IsModified As Short, recordCount As Integer
    Private scmdbuf As String, m_WhereString As String
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmaMeasureUnitsSelect1 As ReadWriteCommand
    Private aMeasureUnitsSelect1 As IDataReader
    Private cmaMeasureUnitsSelect4 As ReadWriteCommand
    Private aMeasureUnitsSelect4 As IDataReader
    ''' <summary>
    ''' Gx_mode holds the statement type for the row being processed. It is passed to the Updating
    ''' event and makes the concurrency check skip inserts, while sMode65 saves it across temporary
    ''' changes.
    ''' </summary>
    Private Gx_mode, sMode65 As StatementType
    ''' <summary>
    ''' Holds the description as it was loaded, which CheckOptimisticConcurrencyAmeasureunits
    ''' compares against the stored value.
    ''' </summary>
    Private m__MeasureUnitDescriptionOriginal As Object

    ''' <summary>
    ''' Runs at the start of every fill, count and update call. It replaces the dataset field
    ''' (callers then overwrite it), resets the counters and builds a fresh DataStore, which Cleanup
    ''' disposes at the end.
    ''' </summary>
    Private Sub InitializeMembers()
        aMeasureUnitsSet = New aMeasureUnitsDataSet
        Initialize()
        ' The slot name passed here is the same thread data slot that Initialize reads the ambient
        ' transaction from.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting this explicitly clears m_TransactionFromSlot so Initialize keeps the caller's
    ''' transaction. Leaving it Nothing makes each call pick up whatever transaction the thread slot
    ''' holds.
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
    ''' Always reports Passthrough, and the setter discards any value, so the mapping action cannot
    ''' be changed.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property
    ''' <summary>
    ''' A new empty collection is returned on every get, so mappings added to it are not kept or
    ''' used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already present in the dataset. The schemaType argument is ignored, and
    ''' no schema is read from the database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' CLng converts the record's MeasureUnitID column, so a DBNull or non-numeric value throws
    ''' before any query runs.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aMeasureUnitsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("MeasureUnitID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aMeasureUnitsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("MeasureUnitID")))
    End Function

    ''' <summary>
    ''' Loads the single row with this ID, or throws aMeasureUnitsNotFoundException when none
    ''' exists. The return value is always 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aMeasureUnitsDataSet, ByVal measureUnitID As Long) As Integer Implements IaMeasureUnitsDataAdapter.Fill
        If Not FillByMeasureUnitID(dataSet, measureUnitID) Then
            Throw New aMeasureUnitsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aMeasureUnits")))
        End If
        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As aMeasureUnitsDataSet) As Integer Implements IaMeasureUnitsDataAdapter.Fill
        ' Once the parameter from GetFillParameters has a Value, this overload loads only the row
        ' whose ID it holds. The Value must then parse as a Long, and a missing row
        ' throws aMeasureUnitsNotFoundException.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
            Return 0
        End If
        Try
            ' InitializeMembers runs inside the Try so that Cleanup disposes the DataStore even
            ' when connecting or reading fails.
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            aMeasureUnitsSet = dataSet
            ' startRow 0 with maxRows -1 takes the unpaged branch of ScanStartAmeasureunits, which
            ' selects every row ordered by ID.
            LoadChildAmeasureunits(0, -1)
            ' Marks the loaded rows Unchanged, so a later Update does not write them back as
            ' inserts.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The new row is not added yet. It only carries the ID into ScanByMeasureUnitID's parameter,
    ''' and LoadDataAmeasureunits adds it once the reader has filled it.
    ''' </summary>
    Public Overridable Function FillByMeasureUnitID(ByVal dataSet As aMeasureUnitsDataSet, ByVal measureUnitID As Long) As Boolean Implements IaMeasureUnitsDataAdapter.FillByMeasureUnitID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aMeasureUnitsSet = dataSet

        rowaMeasureUnits = aMeasureUnitsSet.aMeasureUnits.NewaMeasureUnitsRow()
        rowaMeasureUnits.MeasureUnitID = measureUnitID
        Try
            LoadByMeasureUnitID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound65 is still valid after Cleanup because it is a plain field set during the scan.
        If RcdFound65 = 0 Then
            Return False
        End If
        Return True
    End Function

    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements RalroLix.IaMeasureUnitsDataAdapter.Fill, System.Data.IDataAdapter.Fill
        ' A typed set goes to the typed overload, because aMeasureUnitsSet is declared as
        ' aMeasureUnitsDataSet, so there is no recursion. Any other DataSet is filled through a
        ' temporary typed set and merged in.
        aMeasureUnitsSet = TryCast(dataSet, aMeasureUnitsDataSet)
        If Not aMeasureUnitsSet Is Nothing Then
            Return Fill(aMeasureUnitsSet)
        Else
            aMeasureUnitsSet = New aMeasureUnitsDataSet()
            Fill(aMeasureUnitsSet)
            dataSet.Merge(aMeasureUnitsSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Example: startRow 20 and maxRows 10 selects DK_PAGENUM BETWEEN 21 AND 30. startRow 0 and
    ''' maxRows 10 uses TOP 10, and a negative maxRows loads every row.
    ''' </summary>
    Public Overridable Function FillPage( _
    ByVal dataSet As aMeasureUnitsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaMeasureUnitsDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aMeasureUnitsSet = dataSet
        Try
            LoadChildAmeasureunits(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' GetRecordCount does its own InitializeMembers and Cleanup, so it can be called independently
    ''' of any fill.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaMeasureUnitsDataAdapter.GetRecordCount
        Dim result As Integer
        Try
            InitializeMembers()
            result = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try

        Return result
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without shared locks, so the count can include rows from transactions that
        ' are not yet committed.
        cmaMeasureUnitsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aMeasureUnits] WITH (NOLOCK) ", False)
        aMeasureUnitsSelect1 = cmaMeasureUnitsSelect1.FetchData()
        ' A null count is treated as 0.
        If aMeasureUnitsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aMeasureUnitsSelect1.GetInt32(0)
        End If
        aMeasureUnitsSelect1.Close()

        Return recordCount
    End Function
    ''' <summary>
    ''' The array is created once and cached, and the same instance is returned afterwards. Example:
    ''' setting its Value to 5 makes the next Fill(dataSet) load only row 5.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbProvFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p As System.Data.Common.DbParameter = dbProvFactory.CreateParameter()
            p.ParameterName = "MeasureUnitID"
            p.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {p}
        End If

        Return fillDataParameters

    End Function

    ''' <summary>
    ''' All changed rows are saved in one transaction. Any exception, including one thrown by an
    ''' event handler, rolls back every row and is rethrown. AcceptChanges runs only after every
    ''' row succeeded, just after Commit.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaMeasureUnitsDataAdapter.Update
        Dim aMeasureUnits As aMeasureUnitsDataSet.aMeasureUnitsRow
        Dim ex As Exception

        ' InitializeMembers picks up the thread-slot transaction before the connection below is
        ' obtained with it.
        InitializeMembers()
        ' Option Strict Off allows this implicit conversion. A DataSet of another type throws
        ' InvalidCastException here, while Nothing passes through to the ArgumentException branch.
        aMeasureUnitsSet = dataSet
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not aMeasureUnitsSet Is Nothing Then
            Try
                connDefault.BeginTransaction()
                For Each aMeasureUnits In aMeasureUnitsSet.aMeasureUnits
                    rowaMeasureUnits = aMeasureUnits
                    If Helpers.IsRowChanged(rowaMeasureUnits) Then
                        ' Sets Gx_mode, the original description and _Gxremove for this row. For a
                        ' deleted row it also replaces rowaMeasureUnits with a clone of the row's
                        ' original values.
                        ReadRowAmeasureunits()
                        ' Added rows are inserted. Any other changed row is either deleted or
                        ' updated, depending on the _Gxremove flag set just above.
                        If rowaMeasureUnits.RowState = DataRowState.Added Then
                            InsertAmeasureunits()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateAmeasureunits()
                            End If
                        End If

                    End If
                Next
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            ' There is no Try around this branch, so Cleanup must be called before the throw to
            ' dispose the DataStore.
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0

    End Function

    ''' <summary>
    ''' Appends the row currently held in rowaMeasureUnits to the dataset table.
    ''' </summary>
    Private Sub LoadRowAmeasureunits()
        AddRowAmeasureunits()
    End Sub

    Private Sub ReadRowAmeasureunits()
        Gx_mode = Utils.Mode.FromRowState(rowaMeasureUnits.RowState)
        If rowaMeasureUnits.RowState <> DataRowState.Added Then
            ' For modified rows the Original version is taken, so the concurrency check compares
            ' against the value as it was loaded rather than the edited value.
            m__MeasureUnitDescriptionOriginal = rowaMeasureUnits("MeasureUnitDescription", System.Data.DataRowVersion.Original)
        Else
            m__MeasureUnitDescriptionOriginal = rowaMeasureUnits("MeasureUnitDescription")
        End If

        _Gxremove = (rowaMeasureUnits.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' A deleted DataRow's current values cannot be read, so the clone of its original
            ' values supplies the ID for the DELETE and the event arguments.
            rowaMeasureUnits = CType(Utils.DataSetUtil.CloneOriginalDataRow(rowaMeasureUnits), aMeasureUnitsDataSet.aMeasureUnitsRow)
        End If

    End Sub
    ''' <summary>
    ''' Reads one row by the ID in rowaMeasureUnits, overwriting its columns and setting RcdFound65
    ''' to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim cmd As ReadWriteCommand
        Dim dataReader As IDataReader
        cmd = connDefault.GetCommand("SELECT [MeasureUnitID], [MeasureUnitDescription] FROM [aMeasureUnits] WITH (NOLOCK) WHERE [MeasureUnitID] = @MeasureUnitID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowaMeasureUnits("MeasureUnitID"))
        dataReader = cmd.FetchData()
        If (cmd.HasMoreRows) Then
            RcdFound65 = 1
            rowaMeasureUnits("MeasureUnitID") = dsDefault.Db.GetInt64(dataReader, 0)
            rowaMeasureUnits("MeasureUnitDescription") = dsDefault.Db.GetString(dataReader, 1)
            sMode65 = Gx_mode
            Gx_mode = StatementType.Select

            Gx_mode = sMode65
        Else
            RcdFound65 = 0
        End If
        dataReader.Close()
    End Sub
    ''' <summary>
    ''' Skipped for inserts. For updates and deletes, UPDLOCK keeps the row locked until the
    ''' transaction ends, so no other writer can change it between this check and the write that
    ''' follows.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAmeasureunits()
        Dim cmd As ReadWriteCommand
        Dim dataReader As IDataReader
        If Gx_mode <> StatementType.Insert Then
            cmd = connDefault.GetCommand("SELECT [MeasureUnitID], [MeasureUnitDescription] FROM [aMeasureUnits] WITH (UPDLOCK) WHERE [MeasureUnitID] = @MeasureUnitID ", False)
            If cmd.IDbCommand.Parameters.Count = 0 Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
            End If
            cmd.SetParameter(0, rowaMeasureUnits("MeasureUnitID"))
            dataReader = cmd.FetchData()
            ' A lock reported by the command aborts with aMeasureUnitsDataLockedException before
            ' any value is compared.
            If cmd.Locked Then
                dataReader.Close()
                Throw New aMeasureUnitsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aMeasureUnits")))
            End If

            ' Only the description is compared. Example: a row loaded as "kg" but now stored as
            ' "kilogram" throws aMeasureUnitsDataChangedException, and a row that has since been
            ' deleted throws the same exception.
            If (Not cmd.HasMoreRows) OrElse ((Not Utils.StringUtil.ObjectStringEquals(m__MeasureUnitDescriptionOriginal, dsDefault.Db.GetString(dataReader, 1)))) Then
                dataReader.Close()
                Throw New aMeasureUnitsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aMeasureUnits")))
            End If
            dataReader.Close()
        End If
    End Sub

    Private Sub InsertAmeasureunits()
        Dim cmd As ReadWriteCommand
        Dim dataReader As IDataReader
        CheckOptimisticConcurrencyAmeasureunits()
        ' The Updating event fires before the parameters are set, so changes a handler makes to
        ' the row's columns reach the SQL. Replacing e.Row only changes the event object.
        AfterConfirmAmeasureunits()
        ' The database generates the ID, and SCOPE_IDENTITY returns it as a decimal, hence
        ' GetDecimal followed by Convert.ToInt64.
        cmd = connDefault.GetCommand("INSERT INTO [aMeasureUnits] ([MeasureUnitDescription]) VALUES (@MeasureUnitDescription); SELECT SCOPE_IDENTITY()", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitDescription", DbType.AnsiString, 250))
        End If
        ' With the UniqueKey bit set, a duplicate key is checked through DupKey and reported as a
        ' ConstraintException.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.UniqueKey
        cmd.SetParameter(0, rowaMeasureUnits("MeasureUnitDescription"))
        dataReader = cmd.FetchData()
        If cmd.DupKey Then Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aMeasureUnits")))
        ' The generated ID is written back into the dataset row, so the caller sees the real key
        ' after Update.
        rowaMeasureUnits.MeasureUnitID = Convert.ToInt64(dataReader.GetDecimal(0))
        dataReader.Close()
        OnaMeasureUnitsUpdated(New aMeasureUnitsEventArgs(rowaMeasureUnits, StatementType.Insert))
        EndLevelAmeasureunits()
    End Sub

    Private Sub UpdateAmeasureunits()
        Dim cmd As ReadWriteCommand
        CheckOptimisticConcurrencyAmeasureunits()
        AfterConfirmAmeasureunits()
        ' Only the description is written. The ID serves solely as the WHERE key, so it cannot be
        ' changed through this path.
        cmd = connDefault.GetCommand("UPDATE [aMeasureUnits] SET [MeasureUnitDescription]=@MeasureUnitDescription  WHERE [MeasureUnitID] = @MeasureUnitID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitDescription", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowaMeasureUnits("MeasureUnitDescription"))
        cmd.SetParameter(1, rowaMeasureUnits("MeasureUnitID"))
        cmd.ExecuteStmt()
        OnaMeasureUnitsUpdated(New aMeasureUnitsEventArgs(rowaMeasureUnits, StatementType.Update))
        EndLevelAmeasureunits()
    End Sub

    Private Sub Delete()
        Dim cmd As ReadWriteCommand
        ' Forcing Delete mode makes the concurrency check run and makes the Updating and Updated
        ' events report a delete.
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAmeasureunits()
        AfterConfirmAmeasureunits()
        cmd = connDefault.GetCommand("DELETE FROM [aMeasureUnits]  WHERE [MeasureUnitID] = @MeasureUnitID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
        End If
        ' With the ForeignKey bit set, a reference violation is checked through ForeignKeyError
        ' below.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKey
        cmd.SetParameter(0, rowaMeasureUnits("MeasureUnitID"))
        cmd.ExecuteStmt()
        If cmd.ForeignKeyError Then
            ' When the delete is blocked, looks for an aParts row that still references this unit
            ' and turns that into aPartsInvalidDeleteException.
            CheckDeleteErrorsAmeasureunits()
        End If
        OnaMeasureUnitsUpdated(New aMeasureUnitsEventArgs(rowaMeasureUnits, StatementType.Delete))

        rowaMeasureUnits.Delete()

        ' Gx_mode is saved, set to Delete around EndLevelAmeasureunits, then restored.
        sMode65 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAmeasureunits()
        Gx_mode = sMode65
    End Sub
    Private Sub CheckDeleteErrorsAmeasureunits()
        Dim cmd As ReadWriteCommand
        Dim dataReader As IDataReader
        ' TOP 1 is enough because a single referencing part is all that is needed to refuse the
        ' delete.
        cmd = connDefault.GetCommand("SELECT TOP 1 [PartID] FROM [aParts] WITH (NOLOCK) WHERE [MeasureUnitID] = @MeasureUnitID ", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
        End If
        cmd.SetParameter(0, rowaMeasureUnits("MeasureUnitID"))
        dataReader = cmd.FetchData()
        If cmd.HasMoreRows Then
            dataReader.Close()
            ' The table name is passed as a literal rather than looked up in
            ' resourceManagerTables.
            Throw New aPartsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aParts"))
        End If
        dataReader.Close()
    End Sub
    Private Sub EndLevelAmeasureunits()

        ' Clears IsModified after each insert, update or delete.
        IsModified = 0


    End Sub

    Private Sub ScanByMeasureUnitID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Shares the paging shape of ScanStartAmeasureunits but filters on the ID parameter, so at
        ' most the matching row comes back.
        m_WhereString = " WHERE TM1.[MeasureUnitID] = @MeasureUnitID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + _
                m_SelectString65 + _
                "  FROM [aMeasureUnits] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[MeasureUnitID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + _
                m_SelectString65 + _
                ", ROW_NUMBER() OVER  (  ORDER BY TM1.[MeasureUnitID] ) AS DK_PAGENUM  " + _
                " FROM [aMeasureUnits] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE " + _
                "WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString65 + " FROM [aMeasureUnits] TM1 WITH (NOLOCK)" + _
            m_WhereString + " ORDER BY TM1.[MeasureUnitID] "
        End If

        cmaMeasureUnitsSelect4 = connDefault.GetCommand(scmdbuf, False)
        If cmaMeasureUnitsSelect4.IDbCommand.Parameters.Count = 0 Then
            cmaMeasureUnitsSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
            "@MeasureUnitID", DbType.Int64))
        End If
        ' The ID comes from rowaMeasureUnits, which FillByMeasureUnitID set before calling
        ' LoadByMeasureUnitID.
        cmaMeasureUnitsSelect4.SetParameter(0, rowaMeasureUnits("MeasureUnitID"))

        aMeasureUnitsSelect4 = cmaMeasureUnitsSelect4.FetchData()
        ' Reset before ScanLoadAmeasureunits, which sets it to 1 only if the reader is positioned
        ' on a row.
        RcdFound65 = 0
        ScanLoadAmeasureunits()
        LoadDataAmeasureunits(maxRows)
    End Sub

    Private Sub ScanStartAmeasureunits(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' An empty WHERE string means the same builder produces an unfiltered query.
        m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then

                scmdbuf = "SELECT TOP " + maxRows.ToString + "  " + m_SelectString65 + _
                "  FROM [aMeasureUnits] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[MeasureUnitID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString65 + _
                ", ROW_NUMBER() OVER  (  ORDER BY TM1.[MeasureUnitID] ) AS DK_PAGENUM  " + _
                " FROM [aMeasureUnits] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE " + _
                "WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString65 + _
            " FROM [aMeasureUnits] TM1 WITH (NOLOCK)" + m_WhereString + _
            " ORDER BY TM1.[MeasureUnitID] "
        End If
        ' This query has no parameters, so none are added before the fetch.
        cmaMeasureUnitsSelect4 = connDefault.GetCommand(scmdbuf, False)
        aMeasureUnitsSelect4 = cmaMeasureUnitsSelect4.FetchData()
        RcdFound65 = 0
        ScanLoadAmeasureunits()
        LoadDataAmeasureunits(maxRows)

    End Sub

    Private Sub ScanNextAmeasureunits()
        ' Read advances the reader, and its result becomes HasMoreRows, which
        ' ScanLoadAmeasureunits checks.
        cmaMeasureUnitsSelect4.HasMoreRows = aMeasureUnitsSelect4.Read()
        RcdFound65 = 0
        ScanLoadAmeasureunits()
    End Sub

    ''' <summary>
    ''' Copies the current reader row into rowaMeasureUnits and sets RcdFound65 to 1. It leaves the
    ''' row untouched once the reader is exhausted.
    ''' </summary>
    Private Sub ScanLoadAmeasureunits()
        Gx_mode = StatementType.Select

        If (cmaMeasureUnitsSelect4.HasMoreRows) Then
            RcdFound65 = 1
            rowaMeasureUnits("MeasureUnitID") = dsDefault.Db.GetInt64(aMeasureUnitsSelect4, 0)
            rowaMeasureUnits("MeasureUnitDescription") = dsDefault.Db.GetString(aMeasureUnitsSelect4, 1)

        End If


    End Sub

    Private Sub ScanEndAmeasureunits()
        aMeasureUnitsSelect4.Close()
    End Sub

    ''' <summary>
    ''' The Updating event is the last point before the SQL runs, and an exception thrown by a
    ''' handler stops the write.
    ''' </summary>
    Private Sub AfterConfirmAmeasureunits()
        OnaMeasureUnitsUpdating(New aMeasureUnitsEventArgs(rowaMeasureUnits, Gx_mode))

    End Sub

    Private Sub CreateNewRowAmeasureunits()
        rowaMeasureUnits = aMeasureUnitsSet.aMeasureUnits.NewaMeasureUnitsRow()
    End Sub


    ''' <summary>
    ''' EnforceConstraints is saved and restored around BeginLoadData and EndLoadData, so the bulk
    ''' add does not change the caller's setting.
    ''' </summary>
    Private Sub LoadChildAmeasureunits(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim bEnf As Boolean
        CreateNewRowAmeasureunits()
        bEnf = aMeasureUnitsSet.EnforceConstraints()
        aMeasureUnitsSet.aMeasureUnits.BeginLoadData()
        ScanStartAmeasureunits(startRow, maxRows)
        aMeasureUnitsSet.aMeasureUnits.EndLoadData()
        aMeasureUnitsSet.EnforceConstraints = bEnf
    End Sub

    ''' <summary>
    ''' Example: with 5 rows in the reader and maxRows 3, three rows are added and the loop stops at
    ''' numRows = 3. With maxRows -1, numRows never equals maxRows, so the loop runs until the
    ''' reader is exhausted.
    ''' </summary>
    Private Sub LoadDataAmeasureunits(ByVal maxRows As Integer)
        Dim numRows As Integer = 0

        If RcdFound65 <> 0 Then
            ScanLoadAmeasureunits()
            While (RcdFound65 <> 0 And numRows <> maxRows)
                numRows += 1
                Me.LoadRowAmeasureunits()
                ' Each added row is followed by a fresh detached row for the next read. The last
                ' fresh row is never added to the table.
                Me.CreateNewRowAmeasureunits()
                ScanNextAmeasureunits()
            End While
        End If
        ' ScanNextAmeasureunits sets RcdFound65 to 0 when the reader ends, so it is set back to 1
        ' whenever any row was loaded.
        If numRows > 0 Then
            RcdFound65 = 1
        End If

        ScanEndAmeasureunits()
        If aMeasureUnitsSet.aMeasureUnits.Count > 0 Then
            ' Leaves rowaMeasureUnits pointing at the last row in the table, which may be a row
            ' that was present before this fill.
            rowaMeasureUnits = aMeasureUnitsSet.aMeasureUnits(aMeasureUnitsSet.aMeasureUnits.Count - 1)

        End If

    End Sub


    ''' <summary>
    ''' Same load wrapper as LoadChildAmeasureunits, but it keeps the row prepared by
    ''' FillByMeasureUnitID instead of creating a new one.
    ''' </summary>
    Private Sub LoadByMeasureUnitID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim bEnf As Boolean
        bEnf = aMeasureUnitsSet.EnforceConstraints()
        aMeasureUnitsSet.aMeasureUnits.BeginLoadData()
        ScanByMeasureUnitID(startRow, maxRows)
        aMeasureUnitsSet.aMeasureUnits.EndLoadData()
        aMeasureUnitsSet.EnforceConstraints = bEnf
        If aMeasureUnitsSet.aMeasureUnits.Count > 0 Then
            rowaMeasureUnits = aMeasureUnitsSet.aMeasureUnits(aMeasureUnitsSet.aMeasureUnits.Count - 1)

        End If
    End Sub

    Private Sub AddRowAmeasureunits()
        aMeasureUnitsSet.aMeasureUnits.AddaMeasureUnitsRow(rowaMeasureUnits)
    End Sub

    Private Sub OnaMeasureUnitsUpdated(ByVal e As aMeasureUnitsEventArgs)
        RaiseEvent aMeasureUnitsUpdated(Me, e)
    End Sub

    Private Sub OnaMeasureUnitsUpdating(ByVal e As aMeasureUnitsEventArgs)
        RaiseEvent aMeasureUnitsUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the per-call DataStore, and the next public call builds a new one in
    ''' InitializeMembers.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()

    End Sub

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table display names for error messages are read from the "Tables" resource in this
        ' assembly.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound65 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__MeasureUnitDescriptionOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Carries the affected row and statement type to handlers of the Updating and Updated events.
    ''' </summary>
    Public Class aMeasureUnitsEventArgs
        Inherits System.EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As aMeasureUnitsDataSet.aMeasureUnitsRow

        Public Sub New(ByVal row As aMeasureUnitsDataSet.aMeasureUnitsRow, ByVal statementType As StatementType)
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
        ''' Setting Row only replaces the reference held by this object, and the adapter keeps using
        ''' its own row field.
        ''' </summary>
        Public Property Row() As aMeasureUnitsDataSet.aMeasureUnitsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aMeasureUnitsDataSet.aMeasureUnitsRow)
                m_dataRow = Value
            End Set
        End Property

    End Class 'aMeasureUnitsEventArgs

    Public Delegate Sub aMeasureUnitsUpdateEventHandler(ByVal sender As Object, ByVal e As aMeasureUnitsEventArgs)
    ''' <summary>
    ''' Thrown by Fill when no row matches the requested ID.
    ''' </summary>
    <Serializable()> Public Class aMeasureUnitsNotFoundException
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
        ''' Serialization constructor, needed for an exception to cross serialization boundaries.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the concurrency check reports the row as locked.
    ''' </summary>
    <Serializable()> Public Class aMeasureUnitsDataLockedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored row is missing or its description differs from the original.
    ''' </summary>
    <Serializable()> Public Class aMeasureUnitsDataChangedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a delete is refused because an aParts row still references the measure unit.
    ''' </summary>
    <Serializable()> Public Class aPartsInvalidDeleteException
        Inherits InvalidDeleteException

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

End Class
