' Reads and writes rows of the SQL Server table aTestTypes through a typed aTestTypesDataSet, and
' implements IDataAdapter so it can stand in for a standard adapter. Each public operation first
' calls InitializeMembers to reset the fields and build a new DataStore, then takes a connection
' tied to the current transaction, and finally disposes the store in Cleanup, so no connection
' outlives a call. Reads pass from a Fill overload through a Load method and a Scan method, which
' builds and runs the SELECT, into LoadDataAtesttypes, which copies each reader record into a new
' typed row. Update walks the changed rows inside one database transaction, rechecks each against
' the table under an update lock, writes it, and raises the Updating and Updated events around
' every write.
Imports System.Data.Common
Imports System.Globalization
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class aTestTypesDataAdapter
    Implements System.Data.IDataAdapter, IaTestTypesDataAdapter

    ''' <summary>
    ''' Target dataset for the current call; InitializeMembers replaces it with an empty set, and
    ''' each public method then points it at the caller's dataset.
    ''' </summary>
    Private aTestTypesSet As aTestTypesDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the Transaction value came from the thread slot and should be looked up again on
    ''' the next call; False when a caller assigned it directly, which makes it stick.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Working row shared by the scan, load and write methods: scans write reader values into it,
    ''' and the write methods take their parameter values from it.
    ''' </summary>
    Private rowaTestTypes As aTestTypesDataSet.aTestTypesRow
    ''' <summary>
    ''' Created once by GetFillParameters and kept, so a Value the caller sets on element 0 is seen
    ''' by the next parameterless Fill.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
    ''' <summary>
    ''' Column list shared by every paged and unpaged SELECT the scan methods build; TM1 is the
    ''' table alias used in those statements.
    ''' </summary>
    Private ReadOnly m_SelectString28 As String = "TM1.[TestTypeID], TM1.[TestTypeDescription]"
    ''' <summary>
    ''' Used as a 0/1 flag that says whether the last scan or key lookup produced a record.
    ''' </summary>
    Private RcdFound28 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmaTestTypesSelect1 As ReadWriteCommand
    Private aTestTypesSelect1 As IDataReader
    Private cmaTestTypesSelect4 As ReadWriteCommand
    Private aTestTypesSelect4 As IDataReader
    Private Gx_mode As StatementType
    Private sMode28 As StatementType
    Private m__TestTypeDescriptionOriginal As Object

#Region "Constructor"

    Private Sub InitializeMembers()
        aTestTypesSet = New aTestTypesDataSet()
        Initialize()
        ' Built anew on every call because Cleanup disposes the previous store; the thread slot
        ' name lets the store see the transaction published there.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

#End Region

#Region "TransactionInfo"
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' A transaction set from outside is no longer treated as coming from the thread slot,
            ' so Initialize keeps it and does not overwrite it.
            m_TransactionFromSlot = False
        End Set
    End Property

#End Region

#Region "DataAdapter Properties Implementation"

    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter below discards whatever is assigned.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each read, so mappings added to it are not
            ' kept.
            Return New DataTableMappingCollection()
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Upper bound Count - 1 gives an array of exactly Count slots; with no tables this yields
        ' an empty array. Only the tables already in the dataset are returned, and no schema is
        ' added.
        Dim list As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(list, 0)
        Return list
    End Function

#End Region

#Region "Fill function"

    ''' <summary>
    ''' Fills the aTestTypes dataSet based on the Data Reader provided
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aTestTypesDataSet, ByVal dataRecord As IDataRecord) As Integer
        ' Only the TestTypeID column of the record is used; it is converted to Int64 and the row
        ' is reloaded by key.
        Return Fill(dataSet, CType(dataRecord.Item("TestTypeID"), Int64))
    End Function

    ''' <summary>
    ''' Fills the aTestTypes dataSet based on the given DataRow
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aTestTypesDataSet, ByVal dataRecord As System.Data.DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("TestTypeID"), Int64))
    End Function

    ''' <summary>
    ''' Fills the aTestTypes dataset based on the given key.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aTestTypesDataSet, ByVal testTypeID As Int64) As Integer Implements IaTestTypesDataAdapter.Fill
        ' A key that matches no row is reported as an exception, not as a zero return; the method
        ' returns 0 in every other case.
        If Not FillByTestTypeID(dataSet, testTypeID) Then
            Throw New aTestTypesNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aTestTypes")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Gets all the records and fills the DataSet
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aTestTypesDataSet) As Integer Implements IaTestTypesDataAdapter.Fill
        ' Once GetFillParameters has been called and parameter 0 has a value, this overload
        ' loads only that key. The value must convert to text that parses as Int64.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Example: a parameter Value of 42 becomes "42" and loads only row 42, which throws
            ' the not-found exception if that row is absent. The default parameter Value is
            ' Nothing, so until a caller sets it, every row is loaded.
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try

                InitializeMembers()
                Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
                aTestTypesSet = dataSet
                ' startRow 0 with maxRows -1 selects every row without a TOP or paging clause.
                LoadChildAtesttypes(0, -1)
                ' Marks the loaded rows Unchanged so a later Update does not write them back.
                dataSet.AcceptChanges()
            Finally

                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Get Data base on the given key
    ''' </summary>	
    Public Overridable Function FillByTestTypeID(ByVal dataSet As aTestTypesDataSet, _
                ByVal testTypeID As Int64) _
                As Boolean Implements IaTestTypesDataAdapter.FillByTestTypeID
        InitializeMembers()

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Me.aTestTypesSet = dataSet
        ' The new row is not added to the table here; it only carries the key that
        ' ScanByTestTypeID reads as its query parameter, and LoadDataAtesttypes adds it once a
        ' record fills it.
        Me.rowaTestTypes = aTestTypesSet.aTestTypes.NewaTestTypesRow()
        rowaTestTypes.TestTypeID = testTypeID
        Try
            LoadByTestTypeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' LoadDataAtesttypes leaves RcdFound28 at 1 when at least one row was loaded, so True
        ' means the key was found.
        If RcdFound28 = 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Gets all the records and fills the DataSet
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaTestTypesDataAdapter.Fill
        ' A typed dataset is filled directly; any other DataSet is filled through a temporary
        ' typed set whose tables and rows are then merged into it.
        Me.aTestTypesSet = TryCast(dataSet, aTestTypesDataSet)
        If Not Me.aTestTypesSet Is Nothing Then
            Return Fill(Me.aTestTypesSet)
        Else
            Me.aTestTypesSet = New aTestTypesDataSet()
            Fill(Me.aTestTypesSet)
            dataSet.Merge(Me.aTestTypesSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Gets a page of records and fills the DataSet
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aTestTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaTestTypesDataAdapter.FillPage
        InitializeMembers()

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Me.aTestTypesSet = dataSet

        Try
            ' Example: startRow 20 and maxRows 10 load rows 21 to 30 in TestTypeID order; startRow
            ' 0 and maxRows 10 load the first 10.
            LoadChildAtesttypes(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Returns number of records for all keys
    ''' </summary>	
    Public Overridable Function GetRecordCount() As Integer Implements IaTestTypesDataAdapter.GetRecordCount
        Dim result As Integer

        Try
            InitializeMembers()
            ' InitializeMembers runs inside the Try so that Cleanup still disposes the store if
            ' setup fails partway.
            result = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return result
    End Function

    Private Function GetInternalRecordCount() As Integer
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without waiting for locks, so the count can include rows that other
        ' transactions have not yet committed.
        cmaTestTypesSelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aTestTypes] WITH (NOLOCK) ", False)
        aTestTypesSelect1 = cmaTestTypesSelect1.FetchData()
        ' A NULL result is counted as 0 rather than passed to GetInt32.
        If (aTestTypesSelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aTestTypesSelect1.GetInt32(0)
        End If
        aTestTypesSelect1.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' Returns the parameters that can be used to fill the DataSet
    ''' </summary>	
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The parameter is created only once per adapter instance, so every later call returns the
        ' same array and the same parameter object.
        If fillDataParameters Is Nothing Then

            Dim dbp As DbParameter = DbProviderFactories.GetFactory("System.Data.SqlClient").CreateParameter()

            dbp.ParameterName = "TestTypeID"
            dbp.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {dbp}
        End If
        Return fillDataParameters
    End Function
#End Region


#Region "Update function"
    ''' <summary>
    '''  Updates the data in the DataSet back to the database
    ''' </summary>	
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaTestTypesDataAdapter.Update
        InitializeMembers()
        ' CType throws if the dataset is not an aTestTypesDataSet, so the Nothing branch below is
        ' reached only when Nothing is passed in.
        Me.aTestTypesSet = CType(dataSet, aTestTypesDataSet)
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not aTestTypesSet Is Nothing Then


            Try
                ' Every insert, update and delete in the loop runs in this one transaction, so a
                ' failure on any row rolls back all rows written before it.
                Me.connDefault.BeginTransaction()
                For Each r As aTestTypesDataSet.aTestTypesRow In aTestTypesSet.aTestTypes
                    rowaTestTypes = r
                    ' Unchanged rows are skipped; ReadRowAtesttypes must run before a write to set
                    ' Gx_mode, capture the original description and detect deletion.
                    If Helpers.IsRowChanged(Me.rowaTestTypes) Then

                        ReadRowAtesttypes()
                        If rowaTestTypes.RowState = DataRowState.Added Then
                            InsertAtesttypes()
                        Else
                            ' _Gxremove was set by ReadRowAtesttypes from the Deleted row state;
                            ' rows that are neither added nor deleted are updated.
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateAtesttypes()
                            End If
                        End If
                    End If
                Next

                Me.connDefault.Commit()

                ' Runs only after the commit succeeds, so a failed update leaves the row states as
                ' they were and the caller can retry.
                dataSet.AcceptChanges()
            Catch ex As Exception
                ' The exception is rethrown after the rollback, and Cleanup in the Finally block
                ' still disposes the store.
                Me.connDefault.Rollback()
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

#End Region

#Region "Row level internal procedures"

    ''' <summary>
    ''' Loads the Current row values into the Fields
    ''' </summary>	
    Private Sub LoadRowAtesttypes()
        AddRowAtesttypes()
    End Sub

    ''' <summary>
    ''' Reads the Current row values into the Fields
    ''' </summary>	
    Private Sub ReadRowAtesttypes()
        ' Gx_mode holds the statement type for this row; the concurrency check and the Updating
        ' event both read it.
        Gx_mode = Mode.FromRowState(rowaTestTypes.RowState)

        If Not rowaTestTypes.RowState = DataRowState.Added Then
            ' For an existing row the database value is compared with the Original version, the
            ' value as it was loaded; an added row has no Original version, so its current value
            ' is taken instead.
            m__TestTypeDescriptionOriginal = Me.rowaTestTypes("TestTypeDescription", DataRowVersion.Original)
        Else
            m__TestTypeDescriptionOriginal = Me.rowaTestTypes("TestTypeDescription")
        End If


        _Gxremove = (rowaTestTypes.RowState = DataRowState.Deleted)

        If _Gxremove Then
            ' A deleted DataRow has no Current version, so its fields cannot be read directly; the
            ' working row is swapped for the row returned by CloneOriginalDataRow, and the delete
            ' reads its key from that row.
            rowaTestTypes = CType(DataSetUtil.CloneOriginalDataRow(rowaTestTypes), aTestTypesDataSet.aTestTypesRow)
        End If


    End Sub

    ''' <summary>
    ''' Get Data base on the key
    ''' </summary>	
    Private Sub GetByPrimaryKey()

        Dim dr28 As IDataReader
        Dim cmt28 As ReadWriteCommand
        cmt28 = Me.connDefault.GetCommand("SELECT [TestTypeID], [TestTypeDescription] FROM [aTestTypes] WITH (NOLOCK) WHERE [TestTypeID] = @TestTypeID ", False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them is not given duplicates.
        If cmt28.IDbCommand.Parameters.Count = 0 Then
            cmt28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
        End If
        cmt28.SetParameter(0, Me.rowaTestTypes("TestTypeID"))
        dr28 = cmt28.FetchData()
        If cmt28.HasMoreRows Then
            Me.RcdFound28 = 1
            ' Values are written into the working row in place; this row is not added to the table
            ' here.
            Me.rowaTestTypes("TestTypeID") = Me.dsDefault.Db.GetInt64(dr28, 0) ' Key
            Me.rowaTestTypes("TestTypeDescription") = Me.dsDefault.Db.GetString(dr28, 1)
            sMode28 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode28
        Else
            Me.RcdFound28 = 0
        End If
        dr28.Close()
    End Sub

    Private Sub CheckOptimisticConcurrencyAtesttypes()
        ' Skipped when Gx_mode is Insert, because a row being inserted has nothing in the table to
        ' compare against.
        If Gx_mode <> StatementType.Insert Then
            Dim dr28 As IDataReader
            Dim cmt28 As ReadWriteCommand
            ' UPDLOCK holds an update lock on the row until the transaction ends, so the row
            ' cannot change between this check and the write that follows.
            cmt28 = Me.connDefault.GetCommand("SELECT [TestTypeID], [TestTypeDescription] FROM [aTestTypes] WITH (UPDLOCK) WHERE [TestTypeID] = @TestTypeID ", False)

            If cmt28.IDbCommand.Parameters.Count = 0 Then
                cmt28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
            End If
            cmt28.SetParameter(0, Me.rowaTestTypes("TestTypeID"))
            dr28 = cmt28.FetchData()
            If cmt28.Locked Then
                dr28.Close()
                Throw New aTestTypesDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aTestTypes")))
            End If
            ' Fails when the row is gone or its description differs from the loaded original.
            ' Example: a row loaded as "Unit" that someone else changed to "Smoke" throws
            ' DataChanged. Only the description is compared.
            If (Not cmt28.HasMoreRows OrElse _
                 ((Not StringUtil.ObjectStringEquals(Me.m__TestTypeDescriptionOriginal, Me.dsDefault.Db.GetString(dr28, 1))))) Then
                dr28.Close()
                Throw New aTestTypesDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aTestTypes")))
            End If
            dr28.Close()

        End If
    End Sub

    ''' <summary>
    ''' Add a new joined row at the current level
    ''' </summary>
    Private Sub InsertAtesttypes()
        ' Check optimistic concurrency
        CheckOptimisticConcurrencyAtesttypes()

        ' Raises aTestTypesUpdating before the INSERT, so handlers can still change the row values
        ' that become parameters.
        AfterConfirmAtesttypes()
        ' Insert record
        Dim cmt28 As ReadWriteCommand
        Dim dr28 As IDataReader
        ' The key column is not inserted; SCOPE_IDENTITY returns the identity value the server
        ' generated for this INSERT.
        cmt28 = Me.connDefault.GetCommand("INSERT INTO [aTestTypes] ([TestTypeDescription]) VALUES (@TestTypeDescription); SELECT SCOPE_IDENTITY()", False)
        If cmt28.IDbCommand.Parameters.Count = 0 Then
            cmt28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeDescription", System.Data.DbType.AnsiString, 50))
        End If
        cmt28.ErrorMask = cmt28.ErrorMask Or ErrorMask.IgnoreEndTrackingRecord
        cmt28.SetParameter(0, Me.rowaTestTypes("TestTypeDescription"))
        dr28 = cmt28.FetchData()
        ' SCOPE_IDENTITY is returned as a numeric value, so it is read as a Decimal and converted;
        ' the new key is written into the row, so the dataset holds the server key after
        ' AcceptChanges.
        rowaTestTypes.TestTypeID = Convert.ToInt64(dr28.GetDecimal(0))
        dr28.Close()
        OnaTestTypesUpdated(New aTestTypesEventArgs(rowaTestTypes, StatementType.Insert))
        EndLevelAtesttypes()

    End Sub

    ''' <summary>
    ''' Updates the current joined row at the current level
    ''' </summary>
    Private Sub UpdateAtesttypes()
        ' Check optimistic concurrency
        CheckOptimisticConcurrencyAtesttypes()

        ' Runs after the concurrency check and before the UPDATE, so Updating handlers see only
        ' rows that passed the check.
        AfterConfirmAtesttypes()

        ' Update record
        Dim cmt28 As ReadWriteCommand
        cmt28 = Me.connDefault.GetCommand("UPDATE [aTestTypes] SET [TestTypeDescription]=@TestTypeDescription  WHERE [TestTypeID] = @TestTypeID", False)
        If cmt28.IDbCommand.Parameters.Count = 0 Then
            cmt28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeDescription", System.Data.DbType.AnsiString, 50))
            cmt28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
        End If
        ' Parameter indexes follow the order in which the parameters were added: description
        ' first, then key.
        cmt28.SetParameter(0, Me.rowaTestTypes("TestTypeDescription"))
        cmt28.SetParameter(1, Me.rowaTestTypes("TestTypeID"))
        cmt28.ExecuteStmt()
        OnaTestTypesUpdated(New aTestTypesEventArgs(rowaTestTypes, StatementType.Update))
        EndLevelAtesttypes()

    End Sub

    ''' <summary>
    ''' Deletes the current joined row at the current level
    ''' </summary>
    Private Sub Delete()
        ' Set explicitly so that the concurrency check runs and the Updating event reports Delete.
        Gx_mode = StatementType.Delete
        ' Check optimistic concurrency
        CheckOptimisticConcurrencyAtesttypes()

        AfterConfirmAtesttypes()

        ' Delete record
        Dim cmt28 As ReadWriteCommand
        cmt28 = Me.connDefault.GetCommand("DELETE FROM [aTestTypes]  WHERE [TestTypeID] = @TestTypeID", False)
        If cmt28.IDbCommand.Parameters.Count = 0 Then
            cmt28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
        End If
        ' With this flag set, a DELETE that matches no row is not treated as an error.
        cmt28.ErrorMask = cmt28.ErrorMask Or ErrorMask.IgnoreNoDataFounded
        cmt28.SetParameter(0, Me.rowaTestTypes("TestTypeID"))
        cmt28.ExecuteStmt()
        ' When the delete hits a foreign key conflict, CheckDeleteErrorsAtesttypes looks for a
        ' referencing aTests row to report a specific error; if it finds none, no exception is
        ' thrown here.
        If cmt28.ForeignKeyError Then
            CheckDeleteErrorsAtesttypes()
        End If
        OnaTestTypesUpdated(New aTestTypesEventArgs(rowaTestTypes, StatementType.Delete))
        ' This deletes the cloned working row, not the row in the caller's dataset; that row is
        ' committed as deleted by AcceptChanges in Update.
        rowaTestTypes.Delete()
        sMode28 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAtesttypes()
        Gx_mode = sMode28
    End Sub

    Private Sub CheckDeleteErrorsAtesttypes()

        Dim dr28 As IDataReader
        Dim cmt28 As ReadWriteCommand
        ' Any aTests row still pointing at this TestTypeID blocks the delete; TOP 1 is enough to
        ' prove that one exists.
        cmt28 = Me.connDefault.GetCommand("SELECT TOP 1 [TestID] FROM [aTests] WITH (NOLOCK) WHERE [TestTypeID] = @TestTypeID ", False)
        If cmt28.IDbCommand.Parameters.Count = 0 Then
            cmt28.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
        End If
        cmt28.SetParameter(0, Me.rowaTestTypes("TestTypeID"))
        dr28 = cmt28.FetchData()
        If cmt28.HasMoreRows Then
            dr28.Close()
            Throw New aTestsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aTests"))
        End If
        dr28.Close()
    End Sub

    Private Sub EndLevelAtesttypes()
        Me.IsModified = 0
    End Sub


#End Region

#Region "LoadData and Scan procedures"

    Private Sub ScanByTestTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[TestTypeID] = @TestTypeID"

        ' A negative maxRows means no limit: the rows are read with a plain ordered SELECT.
        If Not maxRows < 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString28 + "  FROM [aTestTypes] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[TestTypeID]"
            Else
                ' ROW_NUMBER numbers the rows in key order and keeps the positions from startRow +
                ' 1 to startRow + maxRows, so startRow counts from 0.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString28 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TestTypeID] ) AS DK_PAGENUM   FROM [aTestTypes] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString28 + " FROM [aTestTypes] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[TestTypeID] "

        End If
        Me.cmaTestTypesSelect4 = Me.connDefault.GetCommand(scmdbuf, False)
        If cmaTestTypesSelect4.IDbCommand.Parameters.Count = 0 Then
            cmaTestTypesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
        End If
        ' The key comes from the working row that FillByTestTypeID prepared before this scan.
        cmaTestTypesSelect4.SetParameter(0, Me.rowaTestTypes("TestTypeID"))
        aTestTypesSelect4 = cmaTestTypesSelect4.FetchData()
        ' Reset before ScanLoadAtesttypes so the flag reflects only the record just fetched.
        RcdFound28 = 0
        ScanLoadAtesttypes()
        LoadDataAtesttypes(maxRows)
    End Sub

    Private Sub ScanStartAtesttypes(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' No filter is applied, so the paging clauses below run over the whole table.
        m_WhereString = ""

        If Not maxRows < 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString28 + "  FROM [aTestTypes] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[TestTypeID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString28 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TestTypeID] ) AS DK_PAGENUM   FROM [aTestTypes] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString28 + " FROM [aTestTypes] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[TestTypeID] "
        End If
        Me.cmaTestTypesSelect4 = Me.connDefault.GetCommand(scmdbuf, False)
        aTestTypesSelect4 = cmaTestTypesSelect4.FetchData()
        RcdFound28 = 0
        ScanLoadAtesttypes()
        LoadDataAtesttypes(maxRows)
    End Sub

    Private Sub ScanNextAtesttypes()
        ' Advances the reader and records whether a record exists, which ScanLoadAtesttypes then
        ' tests.
        Me.cmaTestTypesSelect4.HasMoreRows = aTestTypesSelect4.Read()
        RcdFound28 = 0
        ScanLoadAtesttypes()
    End Sub

    Private Sub ScanLoadAtesttypes()
        Gx_mode = StatementType.Select

        ' When no record is present, the working row keeps its previous values and RcdFound28
        ' stays 0, which ends the loop in LoadDataAtesttypes.
        If cmaTestTypesSelect4.HasMoreRows Then
            Me.RcdFound28 = 1
            Me.rowaTestTypes("TestTypeID") = Me.dsDefault.Db.GetInt64(aTestTypesSelect4, 0)  ' Key
            Me.rowaTestTypes("TestTypeDescription") = Me.dsDefault.Db.GetString(aTestTypesSelect4, 1)
        End If
    End Sub

    Private Sub ScanEndAtesttypes()
        ' The reader must be closed before the connection is reused, which LoadDataAtesttypes
        ' ensures by calling this after its loop.
        aTestTypesSelect4.Close()

    End Sub
#End Region

#Region "AfterConfirm procedures"
    Private Sub AfterConfirmAtesttypes()
        ' Fires with the working row and the current Gx_mode, so handlers can tell an insert from
        ' an update or a delete.
        OnaTestTypesUpdating(New aTestTypesEventArgs(rowaTestTypes, Gx_mode))
    End Sub
#End Region

#Region "Create New Row procedures"
    Private Sub CreateNewRowAtesttypes()
        ' The row is created by the table but stays detached until AddRowAtesttypes adds it.
        Me.rowaTestTypes = Me.aTestTypesSet.aTestTypes.NewaTestTypesRow()
    End Sub
#End Region

#Region "LoadData procedures"
    Private Sub LoadChildAtesttypes(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAtesttypes()
        ' BeginLoadData turns off constraint checks while rows are loaded; the saved setting is
        ' restored after EndLoadData so the caller's choice still holds.
        Dim bEnfConst As Boolean = aTestTypesSet.EnforceConstraints

        aTestTypesSet.aTestTypes.BeginLoadData()

        ' LoadDataAtesttypes is called from inside the scan, so all rows are added before
        ' EndLoadData runs.
        ScanStartAtesttypes(startRow, maxRows)
        aTestTypesSet.aTestTypes.EndLoadData()
        aTestTypesSet.EnforceConstraints = bEnfConst
    End Sub

    Private Sub LoadDataAtesttypes(ByVal maxRows As Integer)
        Dim nRecordCount As Integer = 0

        ' The scan has already loaded the first record; ScanLoadAtesttypes repeats that copy into
        ' the working row before the loop starts.
        If Me.RcdFound28 <> 0 Then
            ScanLoadAtesttypes()
            ' Stops when the reader is exhausted or when maxRows rows have been added. With
            ' maxRows -1 the count never equals the limit, so every record is read.
            While Me.RcdFound28 <> 0 AndAlso nRecordCount <> maxRows

                nRecordCount += 1
                LoadRowAtesttypes()
                ' A fresh row is created for the next record; once the loop ends, the last row
                ' created stays detached and is never added.
                CreateNewRowAtesttypes()

                ScanNextAtesttypes()
            End While
        End If
        ' The last ScanNext clears RcdFound28 at end of data; it is set back to 1 so callers can
        ' still see that rows were found.
        If nRecordCount > 0 Then
            Me.RcdFound28 = 1
        End If
        ScanEndAtesttypes()
        If Me.aTestTypesSet.aTestTypes.Count > 0 Then
            ' The working row is pointed at the last row in the table, so later code refers to a
            ' row that belongs to the dataset.
            Me.rowaTestTypes = Me.aTestTypesSet.aTestTypes(aTestTypesSet.aTestTypes.Count - 1)
        End If
    End Sub

    Private Sub LoadByTestTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim bEnfConst As Boolean = aTestTypesSet.EnforceConstraints

        aTestTypesSet.aTestTypes.BeginLoadData()
        ScanByTestTypeID(startRow, maxRows)
        aTestTypesSet.aTestTypes.EndLoadData()
        aTestTypesSet.EnforceConstraints = bEnfConst


        ' After a key lookup, this makes the working row the row that was just loaded, taken from
        ' the table.
        If Me.aTestTypesSet.aTestTypes.Count > 0 Then
            Me.rowaTestTypes = Me.aTestTypesSet.aTestTypes(aTestTypesSet.aTestTypes.Count - 1)
        End If

    End Sub

    Private Sub AddRowAtesttypes()
        ' Adds the working row to the caller's table; the row must not already belong to a table.
        aTestTypesSet.aTestTypes.AddaTestTypesRow(Me.rowaTestTypes)
    End Sub
#End Region

#Region "aTestTypes Events"

    ''' <summary>
    ''' Carries the row being written and the kind of statement to Updating and Updated handlers;
    ''' for a delete the row is the clone of the original values.
    ''' </summary>
    Public Class aTestTypesEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As aTestTypesDataSet.aTestTypesRow

        Public Sub New(ByVal row As aTestTypesDataSet.aTestTypesRow, ByVal statementType As StatementType)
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
        ''' Settable, so a handler can swap in another row object in the event arguments.
        ''' </summary>
        Public Property Row() As aTestTypesDataSet.aTestTypesRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aTestTypesDataSet.aTestTypesRow)
                m_dataRow = Value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Signature shared by the aTestTypesUpdating and aTestTypesUpdated events.
    ''' </summary>
    Public Delegate Sub aTestTypesUpdateEventHandler(ByVal sender As Object, ByVal e As aTestTypesEventArgs)

#End Region

#Region "aTestTypes Exceptions"
    ''' <summary>
    ''' Thrown by the key-based Fill when no row matches; the protected constructor lets the
    ''' serializable exception be deserialized.
    ''' </summary>
    <Serializable()> Public Class aTestTypesNotFoundException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
    ''' <summary>
    ''' Thrown by the concurrency check when the UPDLOCK read reports the row as locked.
    ''' </summary>
    <Serializable()> Public Class aTestTypesDataLockedException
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
    ''' Thrown when the row is missing or its description no longer matches the value originally
    ''' loaded.
    ''' </summary>
    <Serializable()> Public Class aTestTypesDataChangedException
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
    ''' Thrown when a delete is blocked because aTests rows still reference the test type.
    ''' </summary>
    <Serializable()> Public Class aTestsInvalidDeleteException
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


#End Region

    ''' <summary>
    ''' Raised after each successful INSERT, UPDATE or DELETE, while the transaction is still open.
    ''' </summary>
    Public Event aTestTypesUpdated As aTestTypesUpdateEventHandler
    Private Sub OnaTestTypesUpdated(ByVal e As aTestTypesEventArgs)
        ' aTestTypesUpdatedEvent is the delegate field Visual Basic generates for the event; it is
        ' Nothing when no handler is attached.
        If Not aTestTypesUpdatedEvent Is Nothing Then
            RaiseEvent aTestTypesUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before each write and after the concurrency check; an exception thrown by a handler
    ''' rolls back the whole Update.
    ''' </summary>
    Public Event aTestTypesUpdating As aTestTypesUpdateEventHandler
    Private Sub OnaTestTypesUpdating(ByVal e As aTestTypesEventArgs)
        If Not aTestTypesUpdatingEvent Is Nothing Then
            RaiseEvent aTestTypesUpdating(Me, e)
        End If
    End Sub


    Protected Sub Cleanup()
        ' Disposes the store built by InitializeMembers; every public entry point calls this once
        ' its work is done.
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound28 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Replaced with the real original value by ReadRowAtesttypes before any concurrency check
        ' reads it.
        m__TestTypeDescriptionOriginal = New Object()
        IsModified = 0
        m_WhereString = ""


        ' A Transaction set on the adapter takes precedence. Otherwise the transaction stored
        ' in the DeKlarit thread slot is used, so calls on this thread join that transaction.
        ' It is picked up again on each call.
        If Not Transaction Is Nothing AndAlso Not m_TransactionFromSlot Then Exit Sub
        ' Gets Nothing when the slot holds no transaction, so the adapter then runs without an
        ' outer transaction. Assigning through the property clears m_TransactionFromSlot.
        Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
        ' Must follow the assignment above, since the property setter just cleared the flag;
        ' setting it back marks the value as taken from the slot so the next call looks it up
        ' again.
        m_TransactionFromSlot = True

    End Sub

End Class
