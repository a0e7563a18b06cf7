' Loads, counts and saves rows of the SQL Server table aEquipment through a typed
' aEquipmentDataSet, exposing them through System.Data.IDataAdapter. Each public entry point first
' calls InitializeMembers to build a fresh DataStore and adopt a transaction, then works through
' shared instance fields (the current row, the scan command and reader, RcdFound34, Gx_mode), and
' ends with Cleanup in a Finally block. Reads build a SELECT in a scan method and then copy the
' reader row by row into the dataset in LoadDataAequipment. Update walks the changed rows inside
' one transaction, re-checking each row's original values under a lock before its INSERT, UPDATE
' or DELETE, and raises Updating and Updated events around each statement. Because all working
' state lives in fields, calls on one instance must not overlap.
Option Strict On
Option Explicit On
Option Infer Off 

Imports System.Data
Imports System.EventArgs
Imports System.Data.Common
Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Security

Public Class aEquipmentDataAdapter
    Implements System.Data.IDataAdapter, IaEquipmentDataAdapter

#Region "Class Member Declarations"

    ''' <summary>
    ''' Dataset being filled or saved; InitializeMembers sets a new empty one, and each entry point
    ''' then replaces it with the caller's set.
    ''' </summary>
    Private aEquipmentSet As aEquipmentDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's named data slot in Initialize, so the next
    ''' Initialize reads the slot again; the Transaction setter clears it, so a transaction given by
    ''' the caller is kept across calls.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Working row: during loads a detached new row that the reader fills before it is added,
    ''' during Update the changed row or, for deletes, a clone of its original values.
    ''' </summary>
    Private rowaEquipment As aEquipmentDataSet.aEquipmentRow
    ''' <summary>
    ''' Created by GetFillParameters; once its first Value is set, Fill(aEquipmentDataSet) loads
    ''' only that EquipmentID.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Column order here must match the ordinals 0 to 4 read in ScanLoadAequipment.
    ''' </summary>
    Private ReadOnly m_SelectString34 As String = "TM1.[EquipmentID], TM1.[EquipmentCode], TM1.[EquipmentDescription], TM1.[EquipmentIsActive], TM1.[EquipmentRate]"
    Private m_WhereString As String
    ''' <summary>
    ''' 1 when the last read found a row, 0 otherwise; FillByEquipmentID turns it into its Boolean
    ''' result.
    ''' </summary>
    Private RcdFound34 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Snapshot taken by ReadRowAequipment and compared by CheckOptimisticConcurrencyAequipment
    ''' against the row re-read from the database.
    ''' </summary>
    Private m__EquipmentCodeOriginal As Object
    Private m__EquipmentDescriptionOriginal As Object
    Private m__EquipmentIsActiveOriginal As Object
    Private m__EquipmentRateOriginal As Object
    ''' <summary>
    ''' Rebuilt by every InitializeMembers call and disposed by Cleanup, so it lives for one public
    ''' operation.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    Private cmaEquipmentSelect1 As ReadWriteCommand
    Private aEquipmentSelect1 As IDataReader
    ''' <summary>
    ''' Scan command and reader shared by ScanStartAequipment or ScanByEquipmentID,
    ''' ScanNextAequipment, ScanLoadAequipment and ScanEndAequipment.
    ''' </summary>
    Private cmaEquipmentSelect4 As ReadWriteCommand
    Private aEquipmentSelect4 As IDataReader
    ''' <summary>
    ''' Statement kind of the current step; it goes into the Updating event and decides whether the
    ''' concurrency check runs.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode34 As StatementType
#End Region

    ''' <summary>
    ''' Must run before GetReadWriteConnection because it creates the DataStore; it also resets
    ''' field state and may adopt the thread's transaction through Initialize.
    ''' </summary>
    Private Sub InitializeMembers()
        aEquipmentSet = New aEquipmentDataSet
        Me.Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString(), DeklaritTransaction.TransactionSlotName)
    End Sub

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
''' Always reports Passthrough; assigned values are ignored.
''' </summary>
Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
Get
Return MissingMappingAction.Passthrough
End Get
Set(ByVal Value As MissingMappingAction)
End Set
End Property

Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
Get
Return MissingSchemaAction.Ignore
End Get
Set(ByVal Value As MissingSchemaAction)
End Set
End Property

''' <summary>
''' A new empty collection is returned on every read, so mappings added to it are not kept.
''' </summary>
Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
Get
Dim tableMappingColl As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection
Return tableMappingColl
End Get
End Property

''' <summary>
''' Reads nothing from the database: it returns the dataset's existing tables in an array and
''' ignores schemaType; a dataset with no tables gives an empty array.
''' </summary>
Public Overridable Function [FillSchema](ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
Dim dataTables() As DataTable = New DataTable(dataSet.Tables.Count - 1) {}
dataSet.Tables.CopyTo(dataTables, 0)
Return dataTables
End Function

''' <summary>
''' CLng converts the record's EquipmentID; a DBNull value cannot be converted and throws.
''' </summary>
Public Overridable Function Fill(ByVal dataSet As aEquipmentDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("EquipmentID")))
End Function

Public Overridable Function Fill(ByVal dataSet As aEquipmentDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("EquipmentID")))
End Function

''' <summary>
''' Returns 0, not a row count; a missing key raises aEquipmentNotFoundException with a message
''' formatted from the resource strings.
''' </summary>
Public Overridable Function Fill(ByVal dataSet As aEquipmentDataSet, ByVal equipmentID As Long) As Integer Implements IaEquipmentDataAdapter.Fill
        If (Not (Me.FillByEquipmentID(dataSet, equipmentID))) Then
            Throw New aEquipmentNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aEquipment")))
        End If
        Return 0
End Function

   Public Overridable Function Fill(ByVal dataSet As aEquipmentDataSet) As Integer Implements IaEquipmentDataAdapter.Fill
        ' Once GetFillParameters has been called and its Value set, this overload loads only the
        ' record whose ID is in that parameter's Value. The Value must hold an integer string or
        ' the parse throws.
        If (Not (fillDataParameters Is Nothing) AndAlso Not (fillDataParameters(0).Value Is Nothing)) Then
            Me.Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            ' Without a parameter value every row is loaded; startRow 0 with maxRows -1 means no
            ' paging and no limit.
            Try
                Me.InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Swaps in the caller's set so the scanned rows are added to it rather than to the
                ' empty set InitializeMembers made.
                aEquipmentSet = dataSet
                Me.LoadChildAequipment(0, -1)
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If
        Return 0
    End Function

''' <summary>
''' The new row is left detached with only its key set; ScanByEquipmentID reads that key as its
''' query parameter, and LoadDataAequipment adds the row to the table when a match is found.
''' </summary>
Public Overridable Function FillByEquipmentID(ByVal dataSet As aEquipmentDataSet, ByVal equipmentID As Long) As Boolean Implements IaEquipmentDataAdapter.FillByEquipmentID
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aEquipmentSet = dataSet
        rowaEquipment = aEquipmentSet.aEquipment.NewaEquipmentRow
        rowaEquipment.EquipmentID = equipmentID
        Try
            Me.LoadByEquipmentID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        ' LoadDataAequipment leaves RcdFound34 at 1 when at least one row was loaded, and at 0
        ' when the key matched nothing.
        If (RcdFound34 = 0) Then
            Return False
        End If
        Return True
    End Function

''' <summary>
''' A typed set is filled directly; any other DataSet gets a temporary typed set that is filled and
''' then merged, so its rows arrive in a table named as in the typed set.
''' </summary>
Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaEquipmentDataAdapter.Fill
aEquipmentSet = TryCast(dataSet,aEquipmentDataSet)
If (Not (aEquipmentSet) Is Nothing) Then
Return Fill(aEquipmentSet)
Else
aEquipmentSet = New aEquipmentDataSet
Fill(aEquipmentSet)
dataSet.Merge(aEquipmentSet)
Return 0
End If
End Function

   ''' <summary>
   ''' startRow is the number of rows to skip and maxRows the page size: startRow 20 with maxRows 10
   ''' loads the rows numbered 21 to 30 in EquipmentID order, and a negative maxRows loads every row
   ''' and ignores startRow.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As aEquipmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaEquipmentDataAdapter.FillPage
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aEquipmentSet = dataSet
        Try
            Me.LoadChildAequipment(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function


''' <summary>
''' Cleanup in the Finally block disposes the store even when the count query throws.
''' </summary>
Public Overridable Function GetRecordCount() As Integer Implements IaEquipmentDataAdapter.GetRecordCount
        Try
            Me.InitializeMembers()
            Return Me.GetInternalRecordCount
        Finally
            Me.Cleanup()
        End Try
End Function

   Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' NOLOCK lets the count include rows of other transactions that are not yet committed.
        cmaEquipmentSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aEquipment] WITH (NOLOCK) ", False)
        aEquipmentSelect1 = cmaEquipmentSelect1.FetchData()
        ' A DBNull count is read as 0.
        If aEquipmentSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aEquipmentSelect1.GetInt32(0)
        End If
        aEquipmentSelect1.Close()
        Return recordCount
    End Function

''' <summary>
''' Builds one Int64 parameter named EquipmentID through the SqlClient factory on the first call and
''' returns the same array afterwards, so a Value set by the caller persists and changes what
''' Fill(aEquipmentDataSet) does.
''' </summary>
Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim dbfactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim equipmentIDParam As DbParameter = dbfactory.CreateParameter
            equipmentIDParam.ParameterName = "EquipmentID"
            equipmentIDParam.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {equipmentIDParam}
        End If
        Return fillDataParameters
End Function

''' <summary>
''' CType throws InvalidCastException for a DataSet that is not an aEquipmentDataSet, so the Else
''' branch below is reached only for Nothing. Each changed row is sent by its RowState: Added rows
''' are inserted, Deleted rows are deleted, and others are updated. Returns 0.
''' </summary>
Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaEquipmentDataAdapter.Update
        Me.InitializeMembers()
        aEquipmentSet = CType(dataSet,aEquipmentDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If (Not (aEquipmentSet) Is Nothing) Then
            Try
                ' All statements of this call share one transaction, so a failure on a later row
                ' also undoes the earlier rows.
                connDefault.BeginTransaction()
                Dim rowaEquipmentLoopVar As aEquipmentDataSet.aEquipmentRow
                For Each rowaEquipmentLoopVar In aEquipmentSet.aEquipment
                    rowaEquipment = rowaEquipmentLoopVar
                    If Helpers.IsRowChanged(rowaEquipment) Then
                        Me.ReadRowAequipment()
                        If (rowaEquipment.RowState = DataRowState.Added) Then
                            Me.InsertAequipment()
                        Else
                            ' _Gxremove was set by ReadRowAequipment for rows in the Deleted
                            ' state.
                            If (_Gxremove) Then
                                Me.Delete()
                            Else
                                Me.UpdateAequipment()
                            End If
                        End If
                    End If
                Next
                ' Changes are accepted in the dataset after the database commit.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch executionException As Exception
                connDefault.Rollback()
                Throw executionException
            Finally
                Me.Cleanup()
            End Try
        Else
            ' Cleanup runs here because the Try block with its Finally is not entered on this
            ' path.
            Me.Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
End Function

    Private Sub LoadRowAequipment()
        Me.AddRowAequipment()
    End Sub

    ''' <summary>
    ''' Sets Gx_mode from the row state and snapshots the values that the concurrency check will
    ''' compare against the database.
    ''' </summary>
    Private Sub ReadRowAequipment()
        Gx_mode = Mode.FromRowState(rowaEquipment.RowState)
        If (Not (rowaEquipment.RowState = System.Data.DataRowState.Added)) Then
            ' if its not a new row get the original values in case of update or delete
            m__EquipmentCodeOriginal = rowaEquipment("EquipmentCode", DataRowVersion.Original)
            m__EquipmentDescriptionOriginal = rowaEquipment("EquipmentDescription", DataRowVersion.Original)
            m__EquipmentIsActiveOriginal = rowaEquipment("EquipmentIsActive", DataRowVersion.Original)
            m__EquipmentRateOriginal = rowaEquipment("EquipmentRate", DataRowVersion.Original)
        Else
            ' if its a new row there is no original values
            m__EquipmentCodeOriginal = rowaEquipment("EquipmentCode")
            m__EquipmentDescriptionOriginal = rowaEquipment("EquipmentDescription")
            m__EquipmentIsActiveOriginal = rowaEquipment("EquipmentIsActive")
            m__EquipmentRateOriginal = rowaEquipment("EquipmentRate")
        End If
        ' A Deleted row's current values cannot be read, so the working row becomes a clone
        ' holding the original values, which Delete and the events then use.
        _Gxremove = (rowaEquipment.RowState = System.Data.DataRowState.Deleted)
        If (_Gxremove) Then
            rowaEquipment = CType(DataSetUtil.CloneOriginalDataRow(rowaEquipment),aEquipmentDataSet.aEquipmentRow)
        End If
    End Sub

    ''' <summary>
    ''' Reads one row by the working row's key into its columns, setting RcdFound34 to 1 when found
    ''' and 0 when not.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmdSelect As ReadWriteCommand
        Dim dataReader As IDataReader

        cmdSelect = connDefault.GetCommand("SELECT [EquipmentID], [EquipmentCode], [EquipmentDescription], [EquipmentIsActive], [EquipmentRate] FROM [aEquipment] WITH (NOLOCK) WHERE [EquipmentID] = @EquipmentID ", False)

        ' if the command has no parameters, initialize them
        If (cmdSelect.IDbCommand.Parameters.Count = 0 ) Then
            cmdSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentID", System.Data.DbType.Int64))
        End If
        cmdSelect.SetParameter(0, rowaEquipment("EquipmentID"))
        dataReader = cmdSelect.FetchData()

        If (cmdSelect.HasMoreRows) Then
            RcdFound34 = 1
            rowaEquipment("EquipmentID") = dsDefault.Db.GetInt64(dataReader, 0)
            rowaEquipment("EquipmentCode") = dsDefault.Db.GetString(dataReader, 1)
            rowaEquipment("EquipmentDescription") = dsDefault.Db.GetString(dataReader, 2)
            rowaEquipment("EquipmentIsActive") = dsDefault.Db.GetBoolean(dataReader, 3)
            rowaEquipment("EquipmentRate") = dsDefault.Db.GetDecimal(dataReader, 4)
            sMode34 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode34
        Else
            RcdFound34 = 0
        End If

        dataReader.Close()
    End Sub

    ''' <summary>
    ''' Inserts skip the check. For updates and deletes the row is re-read with UPDLOCK inside the
    ''' transaction, so it stays locked until commit or rollback; a lock reported by the command
    ''' raises aEquipmentDataLockedException.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAequipment()
        Dim cmdSelect As ReadWriteCommand
        Dim dataReader As IDataReader
        If Gx_mode <> StatementType.Insert Then
            cmdSelect = connDefault.GetCommand("SELECT [EquipmentID], [EquipmentCode], [EquipmentDescription], [EquipmentIsActive], [EquipmentRate] FROM [aEquipment] WITH (UPDLOCK) WHERE [EquipmentID] = @EquipmentID ", False)

            ' if the command has no parameters, initialize them
            If (cmdSelect.IDbCommand.Parameters.Count = 0 ) Then
                cmdSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentID", System.Data.DbType.Int64))
            End If
            cmdSelect.SetParameter(0, rowaEquipment("EquipmentID"))
            dataReader = cmdSelect.FetchData()
            If (cmdSelect.Locked) Then
                dataReader.Close()
                Throw New aEquipmentDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aEquipment")))
            End If

            ' A missing row or any column differing from the snapshot raises
            ' aEquipmentDataChangedException: if the snapshot has EquipmentRate 10.00 and the
            ' database now holds 12.50, the save stops. Boolean and Decimal are compared with
            ' Equals on the boxed snapshot, so a snapshot of another type, such as DBNull, never
            ' matches.
            If Not (cmdSelect.HasMoreRows) OrElse Not (StringUtil.ObjectStringEquals(m__EquipmentCodeOriginal, dsDefault.Db.GetString(dataReader, 1))) OrElse Not (StringUtil.ObjectStringEquals(m__EquipmentDescriptionOriginal, dsDefault.Db.GetString(dataReader, 2))) OrElse Not (m__EquipmentIsActiveOriginal.Equals(dsDefault.Db.GetBoolean(dataReader, 3))) OrElse Not (m__EquipmentRateOriginal.Equals(dsDefault.Db.GetDecimal(dataReader, 4))) Then
                dataReader.Close()
                Throw New aEquipmentDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aEquipment")))
            End If

            dataReader.Close()
        End If

    End Sub

    ''' <summary>
    ''' The Updating event fires before the INSERT, and the Updated event fires after the new key is
    ''' written back into the row.
    ''' </summary>
    Private Sub InsertAequipment()
        Me.CheckOptimisticConcurrencyAequipment()
        Me.AfterConfirmAequipment()
        Dim cmdAdd As ReadWriteCommand
        Dim dataReader As System.Data.IDataReader
        cmdAdd = connDefault.GetCommand("INSERT INTO [aEquipment] ([EquipmentCode], [EquipmentDescription], [EquipmentIsActive], [EquipmentRate]) VALUES (@EquipmentCode, @EquipmentDescription, @EquipmentIsActive, @EquipmentRate); SELECT SCOPE_IDENTITY()", False)

        If (cmdAdd.IDbCommand.Parameters.Count = 0) Then
            ' Codes and descriptions are sent as non-Unicode strings of up to 250 characters, and
            ' the rate as Currency.
            cmdAdd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentCode", System.Data.DbType.AnsiString, 250))
            cmdAdd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentDescription", System.Data.DbType.AnsiString, 250))
            cmdAdd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentIsActive", System.Data.DbType.Boolean))
            cmdAdd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentRate", System.Data.DbType.Currency))
        End If

        cmdAdd.ErrorMask = cmdAdd.ErrorMask Or ErrorMask.IndicatePrimaryKeyExistent
        cmdAdd.SetParameter(0, rowaEquipment("EquipmentCode"))
        cmdAdd.SetParameter(1, rowaEquipment("EquipmentDescription"))
        cmdAdd.SetParameter(2, rowaEquipment("EquipmentIsActive"))
        cmdAdd.SetParameter(3, rowaEquipment("EquipmentRate"))
        dataReader = cmdAdd.FetchData()
        ' SCOPE_IDENTITY() returns a numeric value, so it is read as Decimal and converted;
        ' writing it into the row keeps the dataset key equal to the database key.
        rowaEquipment.EquipmentID = Convert.ToInt64(dataReader.GetDecimal(0))

        dataReader.Close()
        Me.OnaEquipmentUpdated(New aEquipmentEventArgs(rowaEquipment, StatementType.Insert))
        Me.EndLevelAequipment()
    End Sub

    ''' <summary>
    ''' Writes all four columns by key whatever actually changed; the earlier concurrency check
    ''' already compared the old values, so the WHERE clause needs only the key.
    ''' </summary>
    Private Sub UpdateAequipment()
        Me.CheckOptimisticConcurrencyAequipment()
        Me.AfterConfirmAequipment()
        Dim cmdUpd As ReadWriteCommand

        cmdUpd = connDefault.GetCommand("UPDATE [aEquipment] SET [EquipmentCode]=@EquipmentCode, [EquipmentDescription]=@EquipmentDescription, [EquipmentIsActive]=@EquipmentIsActive, [EquipmentRate]=@EquipmentRate " & " WHERE [EquipmentID] = @EquipmentID", False)

        If (cmdUpd.IDbCommand.Parameters.Count = 0) Then
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentCode", System.Data.DbType.AnsiString, 250))
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentDescription", System.Data.DbType.AnsiString, 250))
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentIsActive", System.Data.DbType.Boolean))
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentRate", System.Data.DbType.Currency))
            cmdUpd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentID", System.Data.DbType.Int64))
        End If

        ' Indices 0 to 4 follow the order in which the parameters were added above.
        cmdUpd.SetParameter(0, rowaEquipment("EquipmentCode"))
        cmdUpd.SetParameter(1, rowaEquipment("EquipmentDescription"))
        cmdUpd.SetParameter(2, rowaEquipment("EquipmentIsActive"))
        cmdUpd.SetParameter(3, rowaEquipment("EquipmentRate"))
        cmdUpd.SetParameter(4, rowaEquipment("EquipmentID"))
        cmdUpd.ExecuteStmt()

        Me.OnaEquipmentUpdated(New aEquipmentEventArgs(rowaEquipment, StatementType.Update))
        Me.EndLevelAequipment()
    End Sub

    Private Sub Delete()
        ' Mode is forced to Delete so the concurrency check runs and the Updating event reports a
        ' delete.
        Gx_mode = StatementType.Delete
        Me.CheckOptimisticConcurrencyAequipment()
        Me.AfterConfirmAequipment()
        Dim cmdDelete As ReadWriteCommand

        cmdDelete = connDefault.GetCommand("DELETE FROM [aEquipment]  WHERE [EquipmentID] = @EquipmentID", False)

        If (cmdDelete.IDbCommand.Parameters.Count = 0) Then
            cmdDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentID", System.Data.DbType.Int64))
        End If

        cmdDelete.ErrorMask = cmdDelete.ErrorMask Or ErrorMask.IndicatePrimaryKeyNotFound
        cmdDelete.SetParameter(0, rowaEquipment("EquipmentID"))
        cmdDelete.ExecuteStmt()

        Me.OnaEquipmentUpdated(New aEquipmentEventArgs(rowaEquipment, StatementType.Delete))
        ' Delete is called on the working row, which for deleted rows is the clone made in
        ' ReadRowAequipment.
        rowaEquipment.Delete()
        sMode34 = Gx_mode
        Gx_mode = StatementType.Delete
        Me.EndLevelAequipment()
        Gx_mode = sMode34
    End Sub

    Private Sub EndLevelAequipment()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds the same three query shapes as ScanStartAequipment but filtered on the key held by
    ''' the working row, opens the reader and hands it to LoadDataAequipment.
    ''' </summary>
    Private Sub ScanByEquipmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[EquipmentID] = @EquipmentID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString34 + "  FROM [aEquipment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EquipmentID]"
            Else
                ' startRow 20 with maxRows 10 gives BETWEEN 21 AND 30; ROW_NUMBER numbering starts
                ' at 1, hence startRow + 1.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[EquipmentID] ) AS DK_PAGENUM   FROM [aEquipment] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString34 + " FROM [aEquipment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EquipmentID] "
        End If
        cmaEquipmentSelect4 = connDefault.GetCommand(scmdbuf, False)
        If (cmaEquipmentSelect4.IDbCommand.Parameters.Count = 0) Then
            cmaEquipmentSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EquipmentID", System.Data.DbType.Int64))
        End If
        cmaEquipmentSelect4.SetParameter(0, rowaEquipment("EquipmentID"))
        aEquipmentSelect4 = cmaEquipmentSelect4.FetchData()
        ' Cleared before ScanLoadAequipment so that it reflects only whether this reader has a
        ' first row.
        RcdFound34 = 0
        Me.ScanLoadAequipment()
        Me.LoadDataAequipment(maxRows)
    End Sub

    ''' <summary>
    ''' Same paging rules as ScanByEquipmentID with no filter: maxRows below 0 means all rows,
    ''' startRow 0 uses TOP, and any other startRow uses ROW_NUMBER.
    ''' </summary>
    Private Sub ScanStartAequipment(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString34 + "  FROM [aEquipment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EquipmentID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString34 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[EquipmentID] ) AS DK_PAGENUM   FROM [aEquipment] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString34 + " FROM [aEquipment] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[EquipmentID] "
        End If
        cmaEquipmentSelect4 = connDefault.GetCommand(scmdbuf, False)
        aEquipmentSelect4 = cmaEquipmentSelect4.FetchData()
        RcdFound34 = 0
        Me.ScanLoadAequipment()
        Me.LoadDataAequipment(maxRows)
    End Sub

    Private Sub ScanNextAequipment()
        ' Read advances the reader; its result becomes HasMoreRows so ScanLoadAequipment knows
        ' whether there is a row to copy.
        cmaEquipmentSelect4.HasMoreRows = aEquipmentSelect4.Read()
        RcdFound34 = 0
        Me.ScanLoadAequipment()
    End Sub

    ''' <summary>
    ''' Copies the reader's current record into the working row by ordinal; when there is no record,
    ''' the row and RcdFound34 are left as they are.
    ''' </summary>
    Private Sub ScanLoadAequipment()
        Gx_mode = StatementType.Select
        If cmaEquipmentSelect4.HasMoreRows Then
            RcdFound34 = 1
            rowaEquipment("EquipmentID") = dsDefault.Db.GetInt64(aEquipmentSelect4, 0)
            rowaEquipment("EquipmentCode") = dsDefault.Db.GetString(aEquipmentSelect4, 1)
            rowaEquipment("EquipmentDescription") = dsDefault.Db.GetString(aEquipmentSelect4, 2)
            rowaEquipment("EquipmentIsActive") = dsDefault.Db.GetBoolean(aEquipmentSelect4, 3)
            rowaEquipment("EquipmentRate") = dsDefault.Db.GetDecimal(aEquipmentSelect4, 4)
        End If
    End Sub

    Private Sub ScanEndAequipment()
        aEquipmentSelect4.Close()
    End Sub

    Private Sub AfterConfirmAequipment()
        ' Handlers run before the statement; an exception thrown by one reaches Update's Catch
        ' block and rolls back the whole save.
        Me.OnaEquipmentUpdating(New aEquipmentEventArgs(rowaEquipment, Gx_mode))
    End Sub

    Private Sub CreateNewRowAequipment()
        rowaEquipment = aEquipmentSet.aEquipment.NewaEquipmentRow
    End Sub

    ''' <summary>
    ''' BeginLoadData suspends notifications and constraint checks while rows are added, and
    ''' EndLoadData turns them back on; the dataset's EnforceConstraints value is saved and restored
    ''' around the load.
    ''' </summary>
    Private Sub LoadChildAequipment(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.CreateNewRowAequipment()
        Dim collectionConstraintEnabled As Boolean = aEquipmentSet.EnforceConstraints
        aEquipmentSet.aEquipment.BeginLoadData()
        Me.ScanStartAequipment(startRow, maxRows)
        aEquipmentSet.aEquipment.EndLoadData()
        aEquipmentSet.EnforceConstraints = collectionConstraintEnabled
    End Sub

    ''' <summary>
    ''' With three matching rows and maxRows 2 the loop adds two rows and stops at loadCount 2; a
    ''' negative maxRows never equals loadCount, so every row is added. The last fresh row created
    ''' after the reader runs out is never added. With no rows the loop is skipped and RcdFound34
    ''' stays 0.
    ''' </summary>
    Private Sub LoadDataAequipment(ByVal maxRows As Integer)
        Dim loadCount As Integer = 0
        If (RcdFound34 <> 0) Then
            Me.ScanLoadAequipment()
            ' The first record was already copied in the scan method; it is copied again here
            ' before the loop starts.
            Do While (RcdFound34 <> 0 AndAlso (loadCount <> maxRows))
                loadCount = loadCount + 1
                Me.LoadRowAequipment()
                Me.CreateNewRowAequipment()
                Me.ScanNextAequipment()
            Loop
        End If
        If loadCount > 0 Then
            RcdFound34 = 1
        End If
        Me.ScanEndAequipment()
        ' Points the working row at the table's last row instead of the unused detached row.
        If (aEquipmentSet.aEquipment.Count > 0) Then
            rowaEquipment = aEquipmentSet.aEquipment(aEquipmentSet.aEquipment.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same load wrapping as LoadChildAequipment, but it keeps the keyed row prepared by
    ''' FillByEquipmentID instead of creating a new one.
    ''' </summary>
    Private Sub LoadByEquipmentID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim collectionConstraintEnabled As Boolean = aEquipmentSet.EnforceConstraints
        aEquipmentSet.aEquipment.BeginLoadData()
        Me.ScanByEquipmentID(startRow, maxRows)
        aEquipmentSet.aEquipment.EndLoadData()
        aEquipmentSet.EnforceConstraints = collectionConstraintEnabled
        If (aEquipmentSet.aEquipment.Count > 0) Then
            rowaEquipment = aEquipmentSet.aEquipment(aEquipmentSet.aEquipment.Count - 1)
        End If
    End Sub

    Private Sub AddRowAequipment()
        ' Attaches the filled working row to the table; a row already attached would throw.
        aEquipmentSet.aEquipment.AddaEquipmentRow(rowaEquipment)
    End Sub

''' <summary>
''' Raised after each INSERT, UPDATE or DELETE inside the open transaction.
''' </summary>
Public Event aEquipmentUpdated As aEquipmentUpdateEventHandler

    Private Sub OnaEquipmentUpdated(ByVal e As aEquipmentEventArgs)
        RaiseEvent aEquipmentUpdated(Me, e)
    End Sub

''' <summary>
''' Raised before each INSERT, UPDATE or DELETE, after the concurrency check.
''' </summary>
Public Event aEquipmentUpdating As aEquipmentUpdateEventHandler

    Private Sub OnaEquipmentUpdating(ByVal e As aEquipmentEventArgs)
        RaiseEvent aEquipmentUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the per-operation DataStore; the next public call builds a new one in
    ''' InitializeMembers, so the adapter can be reused.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        ' Messages come from the Deklarit resource manager, and the table display name comes from
        ' the executing assembly's Tables resource.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        RcdFound34 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__EquipmentCodeOriginal = New Object
        m__EquipmentDescriptionOriginal = New Object
        m__EquipmentIsActiveOriginal = New Object
        m__EquipmentRateOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        ' Reads the thread's named data slot when no transaction was given or the current one came
        ' from the slot, so each call follows the thread's current transaction; assigning through
        ' the property clears the flag, hence it is set to True afterwards.
        If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

#Region "Events"

    ' The event object
    Public Class aEquipmentEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Row and statement kind passed to the Updating and Updated handlers.
        ''' </summary>
        Private m_statementType As StatementType
        Private m_dataRow As aEquipmentDataSet.aEquipmentRow

        ''' <summary>
        ''' For an insert the Updated event's row already carries the key read back from
        ''' SCOPE_IDENTITY().
        ''' </summary>
        Public Sub New(ByVal row As aEquipmentDataSet.aEquipmentRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As aEquipmentDataSet.aEquipmentRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aEquipmentDataSet.aEquipmentRow)
                m_dataRow = Value
            End Set
        End Property

    End Class

#End Region

#Region "Exceptions"

    ''' <summary>
    ''' Thrown by Fill when a requested EquipmentID has no row.
    ''' </summary>
    <Serializable()> _
    Public Class aEquipmentNotFoundException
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

        ''' <summary>
        ''' Serialization constructor that lets the exception cross serialization boundaries.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the locking re-read reports that the row is locked.
    ''' </summary>
    <Serializable()> _
    Public Class aEquipmentDataLockedException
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
    ''' Thrown by the concurrency check when the row is gone or any column differs from the
    ''' snapshot.
    ''' </summary>
    <Serializable()> _
    Public Class aEquipmentDataChangedException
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

#End Region

    ''' <summary>
    ''' Signature shared by the aEquipmentUpdating and aEquipmentUpdated events.
    ''' </summary>
    Public Delegate Sub aEquipmentUpdateEventHandler(ByVal sender As Object, ByVal e As aEquipmentEventArgs)
End Class
