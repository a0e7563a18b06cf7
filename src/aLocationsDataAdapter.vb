Imports System.Data.Common
Imports System.Reflection
Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.SqlClient
Imports System.Diagnostics.CodeAnalysis
Imports DeklaritTransaction = Deklarit.Data.DeklaritTransaction
Imports System.Runtime.Serialization
Imports System.Threading
''' <summary>
''' Represents the adapter for aLocations table.
''' </summary>
Public Class aLocationsDataAdapter
    Implements IDataAdapter
    Implements IaLocationsDataAdapter

    Private aLocationsSet As aLocationsDataSet
    ' track transactions to avoid abandoned transactions when using connection pooling. Used for explicit transaction
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private rowaLocations As aLocationsDataSet.aLocationsRow
    Private fillDataParameters As DbParameter()
#Region "Build variables"
    ''' <summary>
    ''' The column order fixes the reader ordinals used in ScanLoadAlocations: 0 is LocationID and 1
    ''' is LocationDescription.
    ''' </summary>
    Private ReadOnly m_SelectString54 As String = "TM1.[LocationID], TM1.[LocationDescription]"
    Public Event aLocationsUpdated As aLocationsUpdateEventHandler
    Public Event aLocationsUpdating As aLocationsUpdateEventHandler
    Private RcdFound54 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmaLocationsSelect1 As ReadWriteCommand
    Private aLocationsSelect1 As IDataReader
    Private cmaLocationsSelect4 As ReadWriteCommand
    Private aLocationsSelect4 As IDataReader
    Private Gx_mode As StatementType
    Private sMode54 As StatementType
    Private m__LocationDescriptionOriginal As Object
#End Region
    ''' <summary>
    ''' Instantiates a new <see cref="aLocationsDataAdapter">aLocationsDataAdapter</see>.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    Private Sub InitializeMembers()
        Me.aLocationsSet = New aLocationsDataSet()
        Initialize()
        ' The DataStore gets the thread slot name, so it can use the same transaction as
        ' Initialize.
        Me.dsDefault = New Deklarit.Data.DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    ''' <summary>
    ''' Gets or sets a <see cref="System.Data.IDbTransaction" /> object to be enrolled in.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Set(ByVal value As IDbTransaction)
            Me.daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
        Get
            Return Me.daCurrentTransaction
        End Get
    End Property


    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores assignments and this value is always returned.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property


    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' The setter ignores assignments and this value is always returned.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection on every call, so mappings added to it are not kept.
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    Public Overridable Overloads Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' Converts a <see cref="IDataRecord">IDataRecord</see> into a <see cref="aLocationsDataSet">aLocationsDataSet</see>
    ''' </summary>
    ''' <param name="dataSet"><see cref="aLocationsDataSet" /> to be filled.</param>
    ''' <param name="dataRecord"><see cref="IDataRecord" /> to read record from.</param>
    ''' <returns>The number of rows successfully added or refreshed.</returns>
    Public Overridable Overloads Function Fill(ByVal dataSet As aLocationsDataSet, ByVal dataRecord As IDataRecord) As Integer
        ' The record's LocationID must convert to Long. A missing record throws
        ' aLocationsNotFoundException.
        Return Me.Fill(dataSet, CType(dataRecord.Item("LocationID"), Long))
    End Function

    ''' <summary>
    ''' Converts a <see cref="DataRow">DataRow</see> into a <see cref="aLocationsDataSet">aLocationsDataSet</see>
    ''' </summary>
    ''' <param name="dataSet"><see cref="aLocationsDataSet" /> to be filled.</param>
    ''' <param name="dataRecord"><see cref="DataRow" /> to read record from.</param>
    ''' <returns>The number of rows successfully added or refreshed.</returns>
    Public Overridable Overloads Function Fill(ByVal dataSet As aLocationsDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        ' The row's LocationID must convert to Long. A missing record throws
        ' aLocationsNotFoundException.
        Return Me.Fill(dataSet, CType(dataRecord.Item("LocationID"), Long))
    End Function

    ''' <summary>
    '''  Fills a <see cref="aLocationsDataSet">aLocationsDataSet</see> for a particular record.
    ''' </summary>
    ''' <param name="dataSet"><see cref="aLocationsDataSet" /> to be filled.</param>
    ''' <param name="locationID">locationID for aLocations record</param>
    ''' <returns>The number of rows successfully added or refreshed.</returns>
    Public Overridable Overloads Function Fill(ByVal dataSet As aLocationsDataSet, ByVal locationID As Long) As Integer Implements IaLocationsDataAdapter.Fill
        ' A missing record throws here, while FillByLocationID returns False for it.
        If Not Me.FillByLocationID(dataSet, locationID) Then
            Throw New aLocationsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aLocations")))
        End If
        Return 0
    End Function

    ''' <summary>
    '''  Fills a <see cref="aLocationsDataSet">aLocationsDataSet</see> table with all the records in aLocations table.
    ''' </summary>
    ''' <param name="dataSet"><see cref="aLocationsDataSet">aLocationsDataSet</see> to be filled.</param>
    ''' <returns>The number of rows successfully added or refreshed.</returns>
    Public Overridable Overloads Function Fill(ByVal dataSet As aLocationsDataSet) As Integer Implements IaLocationsDataAdapter.Fill
        ' Once the first parameter from GetFillParameters has a value, this overload loads only
        ' the record whose key it holds. The value must parse as a Long, and a missing record throws
        ' aLocationsNotFoundException.
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing Then
            Me.Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
            Return 0
        End If
        Try
            ' Each public call builds a new DataStore and Cleanup disposes it, so calls share no
            ' connection state.
            Me.InitializeMembers()
            Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            Me.aLocationsSet = dataSet
            Me.LoadChildAlocations(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Looks for a record and fills <see cref="aLocationsDataSet">aLocationsDataSet</see> accordingly
    ''' </summary>
    ''' <param name="dataSet"><see cref="aLocationsDataSet" /> to be filled.</param>
    ''' <param name="locationID">Query parameter</param>
    ''' <returns>Boolean value to check if the record exists.</returns>
    Public Overridable Function FillByLocationID(ByVal dataSet As aLocationsDataSet, ByVal locationID As Long) As Boolean Implements IaLocationsDataAdapter.FillByLocationID
        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aLocationsSet = dataSet
        ' The detached row only carries the key for the query parameter. Loading fills it and adds
        ' it to the table.
        rowaLocations = aLocationsSet.aLocations.NewaLocationsRow()
        rowaLocations.LocationID = locationID
        Try
            Me.LoadByLocationID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        ' RcdFound54 is 1 when at least one row was loaded.
        If Me.RcdFound54 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaLocationsDataAdapter.Fill
        ' A typed dataset is filled directly. Any other dataset gets the rows through a temporary
        ' typed set that is merged into it.
        aLocationsSet = TryCast(dataSet, aLocationsDataSet)
        If aLocationsSet IsNot Nothing Then
            Return Fill(aLocationsSet)
        End If
        aLocationsSet = New aLocationsDataSet()
        Fill(aLocationsSet)
        dataSet.Merge(aLocationsSet)
        Return Nothing
    End Function


    ''' <summary>
    ''' Fills a <see cref="aLocationsDataSet">aLocationsDataSet</see> with a subset of records in aLocations table.
    ''' </summary>
    ''' <param name="dataSet"><see cref="aLocationsDataSet">aLocationsDataSet</see> to be filled.</param>
    ''' <param name="startRow">First row to be read.</param>
    ''' <param name="maxRows">Maximum number of rows to be read.</param>
    ''' <returns>The number of rows successfully added or refreshed.</returns>
    ''' <remarks>
    ''' If <paramref name="maxRows"/> is -1, all the records in the table from the 
    ''' <paramref name="startRow"/> will be returned. If <paramref name="startRow"/>
    ''' is 0, the first record in the table will be read.
    ''' </remarks>
    Public Overridable Function FillPage(ByVal dataSet As aLocationsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaLocationsDataAdapter.FillPage
        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aLocationsSet = dataSet
        Try
            Me.LoadChildAlocations(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns the total number of records in aLocations table.
    ''' </summary>
    ''' <returns>An integer value with the number of records in aLocations table.</returns>
    Public Overridable Function GetRecordCount() As Integer Implements IaLocationsDataAdapter.GetRecordCount
        Try
            Me.InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without waiting for locks, so the count can include uncommitted rows.
        cmaLocationsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aLocations] WITH (NOLOCK) ", False)
        aLocationsSelect1 = cmaLocationsSelect1.FetchData()
        ' COUNT(*) yields 0 on an empty table, and the DBNull guard covers the reader anyway.
        If (aLocationsSelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aLocationsSelect1.GetInt32(0)
        End If
        aLocationsSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Returns the <see cref="IDataParameter">IDataParameter</see> array to be used by the Fill method.
    ''' </summary>
    ''' <returns>An <see cref="IDataParameter">IDataParameter</see> array.</returns>
    Public Overridable Overloads Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' The parameter is created once with no value. The caller sets the value before
            ' calling Fill.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As DbParameter = factory.CreateParameter()
            parameter.ParameterName = "LocationID"
            parameter.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {parameter}
        End If
        Return Me.fillDataParameters
    End Function

    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaLocationsDataAdapter.Update
        Me.InitializeMembers()
        Me.aLocationsSet = CType(dataSet, aLocationsDataSet)
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim row As aLocationsDataSet.aLocationsRow
        If (Me.aLocationsSet IsNot Nothing) Then
            Try
                ' All changed rows are written in one transaction. Any exception in the loop rolls
                ' back every row written so far and is rethrown.
                Me.connDefault.BeginTransaction()
                For Each row In Me.aLocationsSet.aLocations
                    Me.rowaLocations = row
                    ' Unchanged rows are skipped and cause no statement.
                    If Helpers.IsRowChanged(Me.rowaLocations) Then
                        Me.ReadRowAlocations()
                        If rowaLocations.RowState = DataRowState.Added Then
                            Me.InsertAlocations()
                        Else
                            If Me._Gxremove Then
                                Me.Delete()
                            Else
                                Me.UpdateAlocations()
                            End If
                        End If
                    End If
                Next
                ' Row states are accepted only once every row has been written and committed. A
                ' failure in the loop or the commit leaves them pending, so the same dataset can be
                ' sent again.
                Me.connDefault.Commit()
                dataSet.AcceptChanges()
            Catch ex As Exception
                Me.connDefault.Rollback()
                Throw ex
            Finally
                Me.Cleanup()
            End Try
        Else
            Me.Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return Nothing
    End Function

    Private Sub LoadRowAlocations()
        AddRowAlocations()
    End Sub


    ''' <summary>
    ''' Reads the statement type and original values of the current <see cref="aLocationsDataSet.aLocationsRow" /> object.
    ''' </summary>
    Private Sub ReadRowAlocations()
        Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowaLocations.RowState)
        If Me.rowaLocations.RowState <> DataRowState.Added Then
            ' For modified or deleted rows this is the value read when the row was filled, which
            ' the concurrency check compares with the database. Added rows have no original
            ' version, so their current value is taken.
            Me.m__LocationDescriptionOriginal = rowaLocations("LocationDescription", System.Data.DataRowVersion.Original)
        Else
            Me.m__LocationDescriptionOriginal = rowaLocations("LocationDescription")
        End If
        Me._Gxremove = (rowaLocations.RowState = DataRowState.Deleted)
        If Me._Gxremove Then
            ' Reading a deleted row's current values throws, so the rest of the delete works on a
            ' copy that holds the original values, including the key.
            Me.rowaLocations = CType(DataSetUtil.CloneOriginalDataRow(Me.rowaLocations), aLocationsDataSet.aLocationsRow)
        End If
    End Sub


    Private Sub GetByPrimaryKey()
        Dim aLocationsSelect1 As IDataReader

        Dim cmdBuffer1 As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [LocationID], [LocationDescription] FROM [aLocations] WITH (NOLOCK) WHERE [LocationID] = @LocationID ", False)
        If cmdBuffer1.IDbCommand.Parameters.Count = 0 Then
            cmdBuffer1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        cmdBuffer1.SetParameter(0, Me.rowaLocations("LocationID"))
        aLocationsSelect1 = cmdBuffer1.FetchData()
        If cmdBuffer1.HasMoreRows Then
            Me.RcdFound54 = 1
            Me.rowaLocations.Item("LocationID") = Me.dsDefault.Db.GetInt64(aLocationsSelect1, 0)
            Me.rowaLocations.Item("LocationDescription") = Me.dsDefault.Db.GetString(aLocationsSelect1, 1)
            Me.sMode54 = Me.Gx_mode
            Me.Gx_mode = System.Data.StatementType.Select
            Me.Gx_mode = Me.sMode54
        Else
            Me.RcdFound54 = 0
        End If
        aLocationsSelect1.Close()
    End Sub

    Private Sub CheckOptimisticConcurrencyAlocations()
        Dim aLocationsSelect2 As IDataReader
        ' Inserts skip the check because no stored row exists yet to compare against.
        If (Me.Gx_mode <> System.Data.StatementType.Insert) Then
            ' UPDLOCK keeps other writers off this row until the surrounding transaction ends, so
            ' nobody can change it between this check and the following UPDATE or DELETE.
            Dim cmdBuffer2 As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [LocationID], [LocationDescription] FROM [aLocations] WITH (UPDLOCK) WHERE [LocationID] = @LocationID ", False)
            ' The parameter is added only when the command has none, so a command returned again
            ' by GetCommand is not given a second one.
            If (cmdBuffer2.IDbCommand.Parameters.Count = 0) Then
                cmdBuffer2.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LocationID", DbType.Int64))
            End If
            cmdBuffer2.SetParameter(0, Me.rowaLocations("LocationID"))
            aLocationsSelect2 = cmdBuffer2.FetchData()
            ' The lock check comes before the comparison, so a locked row is reported as locked
            ' and not as changed.
            If cmdBuffer2.Locked Then
                aLocationsSelect2.Close()
                Throw New aLocationsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aLocations")))
            End If
            ' A missing row counts as changed too, so deleting or editing a location that someone
            ' else already removed fails here. Only LocationDescription is compared, because it is
            ' the only column besides the key.
            If Not (cmdBuffer2.HasMoreRows AndAlso StringUtil.ObjectStringEquals(Me.m__LocationDescriptionOriginal, Me.dsDefault.Db.GetString(aLocationsSelect2, 1))) Then
                aLocationsSelect2.Close()
                Throw New aLocationsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aLocations")))
            End If
            aLocationsSelect2.Close()
        End If
    End Sub

    ''' <summary>
    ''' Inserts a row in aLocations table.
    ''' </summary>
    Private Sub InsertAlocations()
        Dim aLocationsSelect3 As IDataReader
        Me.CheckOptimisticConcurrencyAlocations()
        ' The updating event fires after the concurrency check and before the statement.
        ' Parameters are read from the row afterwards, so changes a handler makes to the row are
        ' the values written.
        Me.AfterConfirmAlocations()
        ' LocationID is not sent, so the database assigns it. SCOPE_IDENTITY returns the identity
        ' created in this scope only, so triggers that insert elsewhere do not change the returned
        ' key.
        Dim cmdBuffer3 As ReadWriteCommand = Me.connDefault.GetCommand("INSERT INTO [aLocations] ([LocationDescription]) " & "VALUES (@LocationDescription); SELECT SCOPE_IDENTITY()", False)
        If (cmdBuffer3.IDbCommand.Parameters.Count = 0) Then
            ' The description is sent as non-Unicode text with a size of 250.
            cmdBuffer3.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LocationDescription", DbType.AnsiString, 250))
        End If
        cmdBuffer3.ErrorMask = (cmdBuffer3.ErrorMask Or ErrorMask.SqlUniqueConstraintViolationError)
        cmdBuffer3.SetParameter(0, Me.rowaLocations("LocationDescription"))
        aLocationsSelect3 = cmdBuffer3.FetchData()
        If cmdBuffer3.DupKey Then Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aLocations")))
        ' SCOPE_IDENTITY comes back as a decimal, hence GetDecimal and the conversion. This
        ' replaces the key the row had in the dataset with the one the database assigned.
        Me.rowaLocations.LocationID = System.Convert.ToInt64(aLocationsSelect3.GetDecimal(0))
        aLocationsSelect3.Close()
        ' Handlers receive the row already holding the key assigned by the database.
        Me.OnaLocationsUpdated(New aLocationsEventArgs(Me.rowaLocations, System.Data.StatementType.Insert))
        Me.EndLevelAlocations()
    End Sub


    ''' <summary>
    ''' Updates a row in aLocations table.
    ''' </summary>
    Private Sub UpdateAlocations()
        Me.CheckOptimisticConcurrencyAlocations()
        Me.AfterConfirmAlocations()
        Dim cmdBuffer6 As ReadWriteCommand = Me.connDefault.GetCommand("UPDATE [aLocations] SET [LocationDescription]=@LocationDescription " & " WHERE [LocationID] = @LocationID", False)
        If (cmdBuffer6.IDbCommand.Parameters.Count = 0) Then
            cmdBuffer6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LocationDescription", DbType.AnsiString, 250))
            cmdBuffer6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        cmdBuffer6.SetParameter(0, Me.rowaLocations("LocationDescription"))
        cmdBuffer6.SetParameter(1, Me.rowaLocations("LocationID"))
        cmdBuffer6.ExecuteStmt()
        Me.OnaLocationsUpdated(New aLocationsEventArgs(Me.rowaLocations, System.Data.StatementType.Update))
        Me.EndLevelAlocations()
    End Sub


    ''' <summary>
    ''' Deletes a row in aLocations table.
    ''' </summary>
    Private Sub Delete()
        ' The mode is set to Delete first, so the concurrency check runs and the updating event
        ' reports a delete.
        Me.Gx_mode = System.Data.StatementType.Delete
        Me.CheckOptimisticConcurrencyAlocations()
        Me.AfterConfirmAlocations()
        Dim cmdBuffer7 As ReadWriteCommand = Me.connDefault.GetCommand("DELETE FROM [aLocations] " & " WHERE [LocationID] = @LocationID", False)
        If (cmdBuffer7.IDbCommand.Parameters.Count = 0) Then
            cmdBuffer7.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        ' Foreign key violations are recorded in ForeignKeyError, which is checked right after the
        ' statement.
        cmdBuffer7.ErrorMask = (cmdBuffer7.ErrorMask Or ErrorMask.SqlForeignKeyConstraintViolationError)
        cmdBuffer7.SetParameter(0, Me.rowaLocations("LocationID"))
        cmdBuffer7.ExecuteStmt()
        If (cmdBuffer7.ForeignKeyError) Then
            ' Looks up the referencing inventory row, so the caller gets the specific
            ' invalid-delete exception.
            Me.CheckDeleteErrorsAlocations()
        End If
        ' Event handlers see the row before it is marked deleted in the dataset.
        OnaLocationsUpdated(New aLocationsEventArgs(Me.rowaLocations, System.Data.StatementType.Delete))
        Me.rowaLocations.Delete()
        Me.sMode54 = Me.Gx_mode
        Me.Gx_mode = System.Data.StatementType.Delete
        Me.EndLevelAlocations()
        Me.Gx_mode = Me.sMode54
    End Sub

    ''' <summary>
    ''' Checks whether the row to delete is still referenced by the aInventory table.
    ''' </summary>
    Private Sub CheckDeleteErrorsAlocations()
        Dim aLocationsSelect5 As IDataReader

        ' TOP 1 is enough because only the existence of a referencing row matters.
        Dim cmdBuffer5 As ReadWriteCommand = Me.connDefault.GetCommand("SELECT TOP 1 [InventoryID] FROM [aInventory] WITH (NOLOCK) WHERE [LocationID] = @LocationID ", False)
        If cmdBuffer5.IDbCommand.Parameters.Count = 0 Then
            cmdBuffer5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        cmdBuffer5.SetParameter(0, rowaLocations("LocationID"))

        aLocationsSelect5 = cmdBuffer5.FetchData()
        If cmdBuffer5.HasMoreRows Then
            aLocationsSelect5.Close()
            Throw New aInventoryInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aInventory"))
        End If
        aLocationsSelect5.Close()
    End Sub

    ''' <summary>
    ''' End of level processing.
    ''' </summary>
    Private Sub EndLevelAlocations()
        Me.IsModified = 0
    End Sub


    Private Sub ScanByLocationID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[LocationID] = @LocationID"
        ' A negative maxRows reads every row, and startRow is then ignored. maxRows = 0 gives TOP
        ' 0 and so no rows.
        If Not (maxRows < 0) Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & Me.m_SelectString54 & "  FROM [aLocations] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LocationID]"
            Else
                ' Same paging as in ScanStartAlocations, limited to the requested key.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString54 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[LocationID] ) AS DK_PAGENUM  " & " FROM [aLocations] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString54 & " FROM [aLocations] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LocationID] "
        End If

        Me.cmaLocationsSelect4 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        If Me.cmaLocationsSelect4.IDbCommand.Parameters.Count = 0 Then
            Me.cmaLocationsSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        Me.cmaLocationsSelect4.SetParameter(0, rowaLocations("LocationID"))
        Me.aLocationsSelect4 = Me.cmaLocationsSelect4.FetchData()
        Me.RcdFound54 = 0
        Me.ScanLoadAlocations()
        Me.LoadDataAlocations(maxRows)
    End Sub


    Private Sub ScanStartAlocations(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = ""
        If Not (maxRows < 0) Then
            If startRow = 0 Then
                ' With startRow 0, TOP alone gives the first page, and ROW_NUMBER is not needed.
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & Me.m_SelectString54 & "  FROM [aLocations] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LocationID]"
            Else
                ' Rows are numbered by LocationID starting at 1. Example: startRow = 20, maxRows =
                ' 10 reads rows 21 to 30. startRow + maxRows can overflow Integer for very large
                ' values.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & Me.m_SelectString54 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[LocationID] ) AS DK_PAGENUM  " & " FROM [aLocations] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString54 & " FROM [aLocations] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[LocationID] "
        End If

        Me.cmaLocationsSelect4 = Me.connDefault.GetCommand(Me.scmdbuf, False)
        Me.aLocationsSelect4 = Me.cmaLocationsSelect4.FetchData()
        Me.RcdFound54 = 0
        Me.ScanLoadAlocations()
        Me.LoadDataAlocations(maxRows)
    End Sub


    Private Sub ScanNextAlocations()
        ' HasMoreRows is refreshed from Read, and ScanLoadAlocations relies on it.
        Me.cmaLocationsSelect4.HasMoreRows = aLocationsSelect4.Read()
        Me.RcdFound54 = 0
        Me.ScanLoadAlocations()
    End Sub

    Private Sub ScanLoadAlocations()
        Me.Gx_mode = System.Data.StatementType.Select
        If Me.cmaLocationsSelect4.HasMoreRows Then
            Me.RcdFound54 = 1
            Me.rowaLocations.Item("LocationID") = Me.dsDefault.Db.GetInt64(Me.aLocationsSelect4, 0)
            Me.rowaLocations.Item("LocationDescription") = Me.dsDefault.Db.GetString(Me.aLocationsSelect4, 1)
        End If
    End Sub

    Private Sub ScanEndAlocations()
        Me.aLocationsSelect4.Close()
    End Sub


    Private Sub AfterConfirmAlocations()
        Me.OnaLocationsUpdating(New aLocationsEventArgs(Me.rowaLocations, Me.Gx_mode))
    End Sub

    Private Sub CreateNewRowAlocations()
        rowaLocations = Me.aLocationsSet.aLocations.NewaLocationsRow()
    End Sub

    Private Sub LoadChildAlocations(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAlocations()
        ' BeginLoadData suspends constraints while rows are added. The caller's EnforceConstraints
        ' setting is saved here and restored after EndLoadData.
        Dim originalEnforceCons As Boolean = Me.aLocationsSet.EnforceConstraints
        Me.aLocationsSet.aLocations.BeginLoadData()
        Me.ScanStartAlocations(startRow, maxRows)
        Me.aLocationsSet.aLocations.EndLoadData()
        Me.aLocationsSet.EnforceConstraints = originalEnforceCons
    End Sub

    Private Sub LoadDataAlocations(ByVal maxRows As Integer)
        Dim reccount As Integer = 0
        If Not (Me.RcdFound54 = 0) Then
            Me.ScanLoadAlocations()
            ' With maxRows = -1, reccount never equals it, so all rows are read. Each pass adds
            ' the filled row, starts a fresh detached row, then reads the next record into it.
            Do While (Not (Me.RcdFound54 = 0) AndAlso (reccount <> maxRows))
                reccount = (reccount + 1)
                Me.LoadRowAlocations()
                Me.CreateNewRowAlocations()
                Me.ScanNextAlocations()
            Loop
        End If
        ' The scan loop ends with RcdFound54 at 0 after the last read, so it is set again when any
        ' row was loaded.
        If (reccount > 0) Then
            Me.RcdFound54 = 1
        End If
        Me.ScanEndAlocations()
        ' The loop leaves rowaLocations on an empty detached row. Pointing it at the last loaded
        ' row keeps later code on real data.
        If (Me.aLocationsSet.aLocations.Count > 0) Then
            Me.rowaLocations = Me.aLocationsSet.aLocations((Me.aLocationsSet.aLocations.Count - 1))
        End If
    End Sub

    Private Sub LoadByLocationID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same save and restore of EnforceConstraints as in LoadChildAlocations.
        Dim originalEnforceCons As Boolean = Me.aLocationsSet.EnforceConstraints
        Me.aLocationsSet.aLocations.BeginLoadData()
        Me.ScanByLocationID(startRow, maxRows)
        Me.aLocationsSet.aLocations.EndLoadData()
        Me.aLocationsSet.EnforceConstraints = originalEnforceCons

        If (Me.aLocationsSet.aLocations.Count > 0) Then
            Me.rowaLocations = Me.aLocationsSet.aLocations((Me.aLocationsSet.aLocations.Count - 1))
        End If
    End Sub


    Private Sub AddRowAlocations()
        Me.aLocationsSet.aLocations.AddaLocationsRow(Me.rowaLocations)
    End Sub


    Private Sub OnaLocationsUpdated(ByVal e As aLocationsEventArgs)
        RaiseEvent aLocationsUpdated(Me, e)
    End Sub

    Private Sub OnaLocationsUpdating(ByVal e As aLocationsEventArgs)
        RaiseEvent aLocationsUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Release resources held by DataStore and others.
    ''' </summary>
    Protected Sub Cleanup()
        ' Called in Finally blocks, so the DataStore is disposed even when a call throws.
        Me.dsDefault.Dispose()
    End Sub


    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        Me.RcdFound54 = 0
        Me.scmdbuf = ""
        Me.recordCount = 0
        Me._Gxremove = False
        ' A new object is a placeholder until ReadRowAlocations stores the original description.
        Me.m__LocationDescriptionOriginal = New Object
        Me.IsModified = 0
        Me.m_WhereString = ""
        ' With no explicit transaction, the adapter joins one that other code on this thread
        ' stored in the named data slot. Otherwise it stays Nothing and each operation runs on its
        ' own.
        If (Me.Transaction Is Nothing) OrElse m_TransactionFromSlot Then
            ' The slot name is the same one passed to the DataStore, so the two look up the same
            ' transaction.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub


    ''' <summary>
    ''' Represents the method that handles the event raised after the <see cref="aLocationsDataAdapter">aLocationsDataAdapter</see>
    ''' updates a record.
    ''' </summary>
    Public Delegate Sub aLocationsUpdateEventHandler(ByVal sender As Object, ByVal e As aLocationsEventArgs)

    ''' <summary>
    ''' Provides data to the <see cref="aLocationsDataAdapter.aLocationsUpdated">aLocationsUpdated</see> 
    ''' event.
    ''' </summary>
    Public Class aLocationsEventArgs
        Inherits EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As aLocationsDataSet.aLocationsRow


        ''' <summary>
        ''' Initializes a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsEventArgs">aLocationsEventArgs</see> class.
        ''' </summary>
        ''' <param name="row">The row to update</param>
        ''' <param name="statementType">The type of insert statement</param>
        Public Sub New(ByVal row As aLocationsDataSet.aLocationsRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub


        ''' <summary>
        ''' Gets the type of statement that has occured.
        ''' </summary>
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Row can be replaced by a handler, but the adapter does not read it back after raising
        ''' the event.
        ''' </summary>
        Public Property Row() As aLocationsDataSet.aLocationsRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal value As aLocationsDataSet.aLocationsRow)
                Me.m_dataRow = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The <strong>aLocationsNotFoundException</strong> is thrown when the method expects
    ''' a record for aLocations table and can't find it.
    ''' </summary>
    <Serializable()> _
    Public Class aLocationsNotFoundException
        Inherits Deklarit.DataNotFoundException

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsNotFoundException">aLocationsNotFoundException</see>.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsNotFoundException">aLocationsNotFoundException</see>.
        ''' </summary>
        ''' <param name="message">Exception message.</param>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsNotFoundException">aLocationsNotFoundException</see>.
        ''' </summary>
        ''' <param name="message">Exception message.</param>
        ''' <param name="inner">Inner exception.</param>
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsNotFoundException">aLocationsNotFoundException</see>.
        ''' </summary>
        ''' <param name="info">Serialization information.</param>
        ''' <param name="context">Streaming context.</param>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' The <strong>aLocationsDataLockedException</strong> is thrown when the method expects
    ''' a record for aLocations table and the record is locked.
    ''' </summary>
    <Serializable()> _
    Public Class aLocationsDataLockedException
        Inherits Deklarit.DataLockedException

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsDataLockedException">aLocationsDataLockedException</see>.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsDataLockedException">aLocationsDataLockedException</see>.
        ''' </summary>
        ''' <param name="message">Exception message.</param>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsDataLockedException">aLocationsDataLockedException</see>.
        ''' </summary>
        ''' <param name="message">Exception message.</param>
        ''' <param name="inner">Inner exception.</param>
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsDataLockedException">aLocationsDataLockedException</see>.
        ''' </summary>
        ''' <param name="info">Serialization information.</param>
        ''' <param name="context">Streaming context.</param>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' The <strong>aLocationsDataChangedException</strong> is thrown when the method expects
    ''' a record for aLocations table and the record values changed.
    ''' </summary>
    <Serializable()> _
    Public Class aLocationsDataChangedException
        Inherits Deklarit.DataChangedException

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsDataChangedException">aLocationsDataChangedException</see>.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsDataChangedException">aLocationsDataChangedException</see>.
        ''' </summary>
        ''' <param name="message">Exception message.</param>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsDataChangedException">aLocationsDataChangedException</see>.
        ''' </summary>
        ''' <param name="message">Exception message.</param>
        ''' <param name="inner">Inner exception.</param>
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aLocationsDataAdapter.aLocationsDataChangedException">aLocationsDataChangedException</see>.
        ''' </summary>
        ''' <param name="info">Serialization information.</param>
        ''' <param name="context">Streaming context.</param>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' The <strong>aInventoryInvalidDeleteException</strong> is thrown when the method expects
    ''' a to delete a aLocations record but it's referenced by aInventory table.
    ''' </summary>
    <Serializable()> _
    Public Class aInventoryInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aInventoryInvalidDeleteException">aInventoryInvalidDeleteException</see>.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aInventoryInvalidDeleteException">aInventoryInvalidDeleteException</see>.
        ''' </summary>
        ''' <param name="message">Exception message.</param>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aInventoryInvalidDeleteException">aInventoryInvalidDeleteException</see>.
        ''' </summary>
        ''' <param name="message">Exception message.</param>
        ''' <param name="inner">Inner exception.</param>
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Instantiates a new instance of the
        ''' <see cref="aInventoryInvalidDeleteException">aInventoryInvalidDeleteException</see>.
        ''' </summary>
        ''' <param name="info">Serialization information.</param>
        ''' <param name="context">Streaming context.</param>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class


End Class
