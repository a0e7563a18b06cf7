Public Class aTestsDataAdapter
    Implements RalroLix.IaTestsDataAdapter, System.Data.IDataAdapter
    ' Definition of the typed dataset
    Private aTestsSet As aTestsDataSet
    'transaction variables
    Private daCurrentTransaction As Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread's named data slot rather than set
    ''' by a caller. While it stays true, Initialize reads the slot again on every call, so a
    ''' transaction placed in the slot later is still picked up.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ' Definition of the rows
    Private rowaTests As aTestsDataSet.aTestsRow
    ' Definition of the fill parameters
    Private fillDataParameters() As Data.Common.DbParameter

#Region " Class Constructor "
    ''' <summary>
    ''' Nothing is set up here. The resource managers, the DataStore and the transaction are all
    ''' prepared by InitializeMembers at the start of each database call.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region " Partial "

#End Region

#Region " Adapter Members "
    ''' <summary>
    ''' Runs at the start of every database call. Creates a placeholder dataset, which callers then
    ''' replace with their own, and resets the per-call fields through Initialize. It then builds a
    ''' new DataStore for SqlClient whose connection string comes from Configuration. Cleanup
    ''' disposes that store, so no store or connection is kept between calls.
    ''' </summary>
    Private Sub InitializeMembers()
        aTestsSet = New aTestsDataSet()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

#End Region

#Region " ADO.NET DataAdapter Properties "

    ''' <summary>
    ''' Setting this property by hand clears m_TransactionFromSlot, so Initialize keeps the caller's
    ''' transaction instead of replacing it with the one in the thread slot. GetReadWriteConnection
    ''' receives whichever transaction is current.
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
    ''' The getter always reports Passthrough, and the setter stores nothing, so assigning a value
    ''' does not change what is reported.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' The getter always reports Ignore, and the setter stores nothing.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new, empty collection, so mappings added to the returned object are not
    ''' kept and the Fill methods never consult them.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim dataTableMappingCollection As New Data.Common.DataTableMappingCollection()

            Return dataTableMappingCollection
        End Get
    End Property

#End Region

#Region " ADO.NET DataAdapter Methods "

    ''' <summary>
    ''' Does not query the database and does not look at schemaType. It returns the tables already
    ''' in dataSet, copied into an array sized to the table count, so an empty dataset gives an
    ''' empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim tables(dataSet.Tables.Count - 1) As Data.DataTable

        dataSet.Tables.CopyTo(tables, 0)

        Return tables

    End Function
    ' This overload is used when reading single-record stored procedures (1x1 mode)
    Public Overridable Overloads Function Fill(ByVal dataSet As aTestsDataSet, ByVal dataRecord As IDataRecord) As Integer
        ' Takes the key from the record's TestID column, converts it with CLng and loads that
        ' single row. A missing row raises aTestsNotFoundException through the Long overload.
        Return Fill(dataSet, CLng(dataRecord("TestID")))
    End Function
    ' This overload is used when reading single-record stored procedures (1x1 mode)
    Public Overridable Overloads Function Fill(ByVal dataSet As aTestsDataSet, ByVal dataRecord As DataRow) As Integer
        ' Same path as the IDataRecord overload, but the key is read from a DataRow.
        Return Fill(dataSet, CLng(dataRecord("TestID")))
    End Function
    ''' <summary>
    ''' Wraps FillByTestID and turns a miss into aTestsNotFoundException. The message is the "inex"
    ''' format string filled with the table's display name from the Tables resources. On success it
    ''' always returns 0, not a row count.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aTestsDataSet, ByVal testID As Long) As Integer Implements IaTestsDataAdapter.Fill
        If Not FillByTestID(dataSet, testID) Then
            Throw New aTestsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aTests")))
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Either loads one row by the key placed in the fill parameter, or loads the whole table when
    ''' no parameter value has been set.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aTestsDataSet) As Integer Implements IaTestsDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' When GetFillParameters has been called and its Value set, this Fill loads a single
            ' TestID. The Value must be a number, since Long.Parse throws on non-numeric text.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                aTestsSet = dataSet

                ' A startRow of 0 and a maxRows of -1 make ScanStartAtests build the unpaged
                ' SELECT, and the load loop never stops early, because loadedRows never equals -1.
                LoadChildAtests(0, -1)

                ' Loaded rows arrive in the Added state. AcceptChanges marks them Unchanged, so a
                ' later Update does not send them back as inserts.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Returns whether a row with testID exists. The key is first written into a new, detached row
    ''' because ScanByTestID reads its parameter from rowaTests. The result comes from RcdFound27,
    ''' which Initialize resets to 0 and LoadDataAtests sets to 1 once at least one row has been
    ''' added.
    ''' </summary>
    Public Overridable Overloads Function FillByTestID(ByVal dataSet As aTestsDataSet, ByVal testID As Long) As Boolean Implements IaTestsDataAdapter.FillByTestID
        Try
            InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            aTestsSet = dataSet
            ' LoadByTestID does not create a row itself, so this row must exist before the scan
            ' writes the reader values into it.
            rowaTests = aTestsSet.aTests.NewaTestsRow()
            rowaTests.TestID = testID
            LoadByTestID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound27 is read after Cleanup has run. This works because it is a plain field that
        ' the dispose step does not touch.
        If RcdFound27 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Loads every row whose TestTypeID matches. The filter value travels to ScanByTestTypeID in a
    ''' new, detached rowaTests, just as FillByTestID passes its key.
    ''' </summary>
    Public Overridable Overloads Function FillByTestTypeID(ByVal dataSet As aTestsDataSet, ByVal testTypeID As Long) As Integer Implements IaTestsDataAdapter.FillByTestTypeID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aTestsSet = dataSet
        rowaTests = aTestsSet.aTests.NewaTestsRow()
        rowaTests.TestTypeID = testTypeID
        Try
            LoadByTestTypeID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Paged form of FillByTestTypeID. For example, startRow 20 with maxRows 10 makes
    ''' ScanByTestTypeID select row numbers 21 to 30, counted in TestID order among the matching
    ''' rows.
    ''' </summary>
    Public Overridable Overloads Function FillPageByTestTypeID(ByVal dataSet As aTestsDataSet, ByVal testTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaTestsDataAdapter.FillPageByTestTypeID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aTestsSet = dataSet
        rowaTests = aTestsSet.aTests.NewaTestsRow()
        rowaTests.TestTypeID = testTypeID
        Try
            LoadByTestTypeID(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Opens and disposes its own DataStore around the count, so it can be called on its own
    ''' without any earlier Fill.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByTestTypeID(ByVal testTypeID As Long) As Integer Implements IaTestsDataAdapter.GetRecordCountByTestTypeID
        Dim retval As Integer
        Try
            InitializeMembers()
            retval = GetInternalRecordCountByTestTypeID(testTypeID)
        Finally
            Cleanup()
        End Try
        Return retval
    End Function
    Private Overloads Function GetInternalRecordCountByTestTypeID(ByVal testTypeID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' WITH (NOLOCK) reads without taking shared locks, so the count can include uncommitted
        ' changes made by other transactions.
        cmaTestsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aTests] WITH (NOLOCK) WHERE [TestTypeID] = @TestTypeID ", False)
        ' The parameter is added only when the command has none, so a command that comes back with
        ' the parameter already in place does not get a second copy. SetParameter then binds by
        ' position 0.
        If cmaTestsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaTestsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
        End If
        cmaTestsSelect1.SetParameter(0, testTypeID)

        aTestsSelect1 = cmaTestsSelect1.FetchData()

        ' A NULL in the first column gives 0. Otherwise the value is read as a 32-bit integer,
        ' which is the type COUNT(*) returns.
        If aTestsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aTestsSelect1.GetInt32(0)
        End If

        aTestsSelect1.Close()
        Return recordCount
    End Function
    ''' <summary>
    ''' The IDataAdapter entry point. A typed aTestsDataSet goes straight to the typed Fill. Any
    ''' other DataSet is filled through a temporary typed set that is then merged into it, and this
    ''' path returns 0.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaTestsDataAdapter.Fill
        aTestsSet = TryCast(dataSet, aTestsDataSet)

        If Not aTestsSet Is Nothing Then
            Return Fill(aTestsSet)
        Else
            aTestsSet = New aTestsDataSet()
            Fill(aTestsSet)
            dataSet.Merge(aTestsSet)
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Pages over the whole table in TestID order. For example, startRow 0 with maxRows 25 gives a
    ''' SELECT TOP 25, and a non-zero startRow switches to the ROW_NUMBER form.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As aTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaTestsDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aTestsSet = dataSet
        Try
            LoadChildAtests(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Counts every row of aTests, using the same open-count-dispose cycle as
    ''' GetRecordCountByTestTypeID.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount() As Integer Implements IaTestsDataAdapter.GetRecordCount
        Dim retval As Integer
        Try
            InitializeMembers()
            retval = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return retval
    End Function
    Private Overloads Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaTestsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aTests] WITH (NOLOCK) ", False)

        aTestsSelect2 = cmaTestsSelect2.FetchData()

        If aTestsSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aTestsSelect2.GetInt32(0)
        End If

        aTestsSelect2.Close()
        Return recordCount
    End Function
    ''' <summary>
    ''' Creates the parameter array once and returns the same array on later calls. A caller can
    ''' therefore set Value on the TestID parameter and have the parameterless typed Fill load just
    ''' that row.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then

            Dim factory As Data.Common.DbProviderFactory = Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")


            ' Create the new DbParameter
            Dim param1 As Data.Common.DbParameter = factory.CreateParameter()

            ' Set up the DbParameter properties

            param1.ParameterName = "TestID"
            param1.DbType = DbType.Int64
            fillDataParameters = New Data.Common.DbParameter() {param1}
        End If

        Return fillDataParameters

    End Function
    ''' <summary>
    ''' Writes every changed row of the aTests table to the database in one transaction, then
    ''' accepts the changes in the dataset.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaTestsDataAdapter.Update
        InitializeMembers()
        ' The DataSet is converted to the typed set here. A Nothing argument leaves aTestsSet as
        ' Nothing, which leads to the ArgumentException branch below.
        aTestsSet = dataSet

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If (Not (aTestsSet) Is Nothing) Then
            Try
                Dim row As aTestsDataSet.aTestsRow

                connDefault.BeginTransaction()
                ' Enumerating the table includes rows marked Deleted, which is how deletions reach
                ' the Delete branch.
                For Each row In aTestsSet.aTests
                    rowaTests = row
                    ' ReadRowAtests must run before the branch. It sets Gx_mode, captures the
                    ' original values used by the concurrency check, and sets _Gxremove for
                    ' deleted rows.
                    If Deklarit.Data.Helpers.IsRowChanged(rowaTests) Then
                        ReadRowAtests()
                        If rowaTests.RowState = DataRowState.Added Then
                            InsertAtests()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateAtests()
                        End If
                    End If
                Next
                ' AcceptChanges runs after Commit, so a failed commit leaves the rows marked as
                ' changed.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch e As Exception
                ' Any failure in any row rolls back all the statements already run in this call,
                ' and the exception is then rethrown to the caller.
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

#Region " Protected Functions "

    ''' <summary>
    ''' Appends the current rowaTests to the table. LoadDataAtests calls it once for each row read.
    ''' </summary>
    Private Sub LoadRowAtests()

        AddRowAtests()
    End Sub
    ''' <summary>
    ''' Prepares the current row for writing. It captures the values the concurrency check compares
    ''' against, and for a deleted row it switches to a clone of the original values.
    ''' </summary>
    Private Sub ReadRowAtests()

        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaTests.RowState)

        ' A newly added row has no Original version, and asking a DataRow for one throws. Inserts
        ' therefore capture the current values, which the check never reads because inserts skip
        ' it.
        If rowaTests.RowState <> DataRowState.Added Then
            m__TestDescriptionOriginal = rowaTests("TestDescription", DataRowVersion.Original)
            m__TestWeldTypeOriginal = rowaTests("TestWeldType", DataRowVersion.Original)
            m__TestTypeIDOriginal = rowaTests("TestTypeID", DataRowVersion.Original)
        Else
            m__TestDescriptionOriginal = rowaTests("TestDescription")
            m__TestWeldTypeOriginal = rowaTests("TestWeldType")
            m__TestTypeIDOriginal = rowaTests("TestTypeID")
        End If

        ' The current values of a deleted DataRow cannot be read, so a clone built from its
        ' original values takes its place. This gives the DELETE statement and the events a
        ' readable TestID.
        _Gxremove = (rowaTests.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowaTests = Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaTests)
        End If

    End Sub
    ''' <summary>
    ''' Runs after an INSERT or UPDATE reports a foreign key error. If no aTestTypes row has the
    ''' row's TestTypeID, it throws aTestTypesForeignKeyNotFoundException. Otherwise it throws the
    ''' general ForeignKeyNotFoundException with the "refinterror" message.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAtests()

        Dim readerref18 As System.Data.IDataReader
        Dim cmaTestsCommand18 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [TestTypeID] FROM [aTestTypes] WITH (NOLOCK) WHERE [TestTypeID] = @TestTypeID ", False)
        If cmaTestsCommand18.IDbCommand.Parameters.Count = 0 Then
            cmaTestsCommand18.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
        End If
        cmaTestsCommand18.SetParameter(0, rowaTests("TestTypeID"))
        readerref18 = cmaTestsCommand18.FetchData()
        If Not (cmaTestsCommand18.HasMoreRows) Then
            readerref18.Close()
            Throw New aTestTypesForeignKeyNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aTestTypes")))
        End If
        readerref18.Close()

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub
    ''' <summary>
    ''' Reads one aTests row by the TestID already in rowaTests, copies its four columns into that
    ''' row, and sets RcdFound27 to 1 on a hit or to 0 on a miss.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim reader As System.Data.IDataReader
        Dim cmaTestsSelect3 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [TestID], [TestDescription], [TestWeldType], [TestTypeID] FROM [aTests] WITH (NOLOCK) WHERE [TestID] = @TestID ", False)
        If cmaTestsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaTestsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", System.Data.DbType.Int64))
        End If
        cmaTestsSelect3.SetParameter(0, rowaTests("TestID"))
        reader = cmaTestsSelect3.FetchData()
        If cmaTestsSelect3.HasMoreRows Then
            RcdFound27 = 1
            rowaTests("TestID") = dsDefault.Db.GetInt64(reader, 0)
            rowaTests("TestDescription") = dsDefault.Db.GetString(reader, 1)
            rowaTests("TestWeldType") = dsDefault.Db.GetString(reader, 2)
            rowaTests("TestTypeID") = dsDefault.Db.GetInt64(reader, 3)
            sMode27 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode27
        Else
            RcdFound27 = 0
        End If
        reader.Close()
    End Sub
    ''' <summary>
    ''' Runs only for updates and deletes. It rereads the row with UPDLOCK inside the open
    ''' transaction, so the row stays locked until commit, and compares the stored column values
    ''' with the values captured by ReadRowAtests.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAtests()

        If Gx_mode <> System.Data.StatementType.Insert Then
            Dim reader As System.Data.IDataReader
            Dim cmaTestsCommand33 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [TestID], [TestDescription], [TestWeldType], [TestTypeID] FROM [aTests] WITH (UPDLOCK) WHERE [TestID] = @TestID ", False)
            If cmaTestsCommand33.IDbCommand.Parameters.Count = 0 Then
                cmaTestsCommand33.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", System.Data.DbType.Int64))
            End If
            cmaTestsCommand33.SetParameter(0, rowaTests("TestID"))
            reader = cmaTestsCommand33.FetchData()
            ' A lock reported by the command raises aTestsDataLockedException before any
            ' comparison is made.
            If (cmaTestsCommand33.Locked) Then
                reader.Close()
                Throw New aTestsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aTests")))
            End If
            ' A missing row, or any difference in description, weld type or TestTypeID, raises
            ' aTestsDataChangedException. For example, a row read with TestTypeID 3 that another
            ' session has since changed to 4 stops the update here.
            If Not (cmaTestsCommand33.HasMoreRows) OrElse Not (Deklarit.Utils.StringUtil.ObjectStringEquals(m__TestDescriptionOriginal, dsDefault.Db.GetString(reader, 1))) OrElse Not (Deklarit.Utils.StringUtil.ObjectStringEquals(m__TestWeldTypeOriginal, dsDefault.Db.GetString(reader, 2))) OrElse Not (m__TestTypeIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 3))) Then
                reader.Close()
                Throw New aTestsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aTests")))
            End If
            reader.Close()
        End If

    End Sub
    ''' <summary>
    ''' CheckOptimisticConcurrencyAtests returns at once here, because ReadRowAtests set Gx_mode to
    ''' Insert for an Added row.
    ''' </summary>
    Private Sub InsertAtests()

        CheckOptimisticConcurrencyAtests()
        AfterConfirmAtests()
        Dim reader As System.Data.IDataReader
        ' SELECT SCOPE_IDENTITY() returns the identity value generated by this INSERT as a
        ' decimal. That is why it is read with GetDecimal and converted to Long below.
        Dim cmaTestsInsert22 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("INSERT INTO [aTests] ([TestDescription], [TestWeldType], [TestTypeID]) VALUES (@TestDescription, @TestWeldType, @TestTypeID); SELECT SCOPE_IDENTITY()", False)
        If cmaTestsInsert22.IDbCommand.Parameters.Count = 0 Then
            cmaTestsInsert22.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestDescription", System.Data.DbType.AnsiString, 50))
            cmaTestsInsert22.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestWeldType", System.Data.DbType.AnsiString, 50))
            cmaTestsInsert22.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
        End If
        ' With the Integrity and Duplicates bits added, the ForeignKeyError and DupKey flags are
        ' checked after the statement runs.
        cmaTestsInsert22.ErrorMask = cmaTestsInsert22.ErrorMask Or Deklarit.Data.ErrorMask.Integrity
        cmaTestsInsert22.ErrorMask = cmaTestsInsert22.ErrorMask Or Deklarit.Data.ErrorMask.Duplicates
        cmaTestsInsert22.SetParameter(0, rowaTests("TestDescription"))
        cmaTestsInsert22.SetParameter(1, rowaTests("TestWeldType"))
        cmaTestsInsert22.SetParameter(2, rowaTests("TestTypeID"))
        reader = cmaTestsInsert22.FetchData()
        If Not (cmaTestsInsert22.ForeignKeyError OrElse cmaTestsInsert22.DupKey) Then
            ' The generated key is written back into the row. The caller's dataset and the
            ' aTestsUpdated handlers therefore see the real TestID once the insert succeeds.
            rowaTests.TestID = (CType(reader.GetDecimal(0), Long))
        End If
        ' The reader is closed before the integrity lookups run, because those lookups issue
        ' further commands on the same connection.
        reader.Close()
        If (cmaTestsInsert22.ForeignKeyError) Then
            CheckIntegrityErrorsAtests()
        End If
        If (cmaTestsInsert22.DupKey) Then
            Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aTests")))
        End If
        OnaTestsUpdated(New aTestsEventArgs(rowaTests, System.Data.StatementType.Insert))
        EndLevelAtests()

    End Sub
    ''' <summary>
    ''' Writes all three non-key columns for the row's TestID. Only the Integrity error bit is set,
    ''' so a foreign key failure leads to CheckIntegrityErrorsAtests.
    ''' </summary>
    Private Sub UpdateAtests()

        CheckOptimisticConcurrencyAtests()
        AfterConfirmAtests()
        Dim cmaTestsUpdate23 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [aTests] SET [TestDescription]=@TestDescription, [TestWeldType]=@TestWeldType, [TestTypeID]=@TestTypeID  WHERE [TestID] = @TestID", False)
        If cmaTestsUpdate23.IDbCommand.Parameters.Count = 0 Then
            cmaTestsUpdate23.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestDescription", System.Data.DbType.AnsiString, 50))
            cmaTestsUpdate23.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestWeldType", System.Data.DbType.AnsiString, 50))
            cmaTestsUpdate23.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
            cmaTestsUpdate23.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", System.Data.DbType.Int64))
        End If
        cmaTestsUpdate23.ErrorMask = cmaTestsUpdate23.ErrorMask Or Deklarit.Data.ErrorMask.Integrity
        cmaTestsUpdate23.SetParameter(0, rowaTests("TestDescription"))
        cmaTestsUpdate23.SetParameter(1, rowaTests("TestWeldType"))
        cmaTestsUpdate23.SetParameter(2, rowaTests("TestTypeID"))
        cmaTestsUpdate23.SetParameter(3, rowaTests("TestID"))
        cmaTestsUpdate23.ExecuteStmt()
        If (cmaTestsUpdate23.ForeignKeyError) Then
            CheckIntegrityErrorsAtests()
        End If
        OnaTestsUpdated(New aTestsEventArgs(rowaTests, System.Data.StatementType.Update))
        EndLevelAtests()

    End Sub
    ''' <summary>
    ''' Gx_mode is forced to Delete first, so the concurrency check runs and aTestsUpdating reports
    ''' a delete.
    ''' </summary>
    Private Sub Delete()

        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyAtests()
        AfterConfirmAtests()
        Dim cmaTestsDelete24 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aTests]  WHERE [TestID] = @TestID", False)
        If cmaTestsDelete24.IDbCommand.Parameters.Count = 0 Then
            cmaTestsDelete24.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", System.Data.DbType.Int64))
        End If
        cmaTestsDelete24.ErrorMask = cmaTestsDelete24.ErrorMask Or Deklarit.Data.ErrorMask.Integrity
        cmaTestsDelete24.SetParameter(0, rowaTests("TestID"))
        cmaTestsDelete24.ExecuteStmt()
        ' A foreign key error on DELETE means child rows still point at this test, and
        ' CheckDeleteErrorsAtests names which table holds them.
        If (cmaTestsDelete24.ForeignKeyError) Then
            CheckDeleteErrorsAtests()
        End If
        OnaTestsUpdated(New aTestsEventArgs(rowaTests, System.Data.StatementType.Delete))
        rowaTests.Delete()
        sMode27 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelAtests()
        Gx_mode = sMode27

    End Sub
    ''' <summary>
    ''' Looks first in aSpoolTests and then in aJobTests for any row holding this TestID. It throws
    ''' the matching InvalidDeleteException for the first table where one is found, using the "del"
    ''' format with that table's name. If neither table has a match, it returns normally.
    ''' </summary>
    Private Sub CheckDeleteErrorsAtests()

        Dim readerref34 As System.Data.IDataReader
        Dim readerref35 As System.Data.IDataReader
        Dim cmaTestsCommand35 As Deklarit.Data.ReadWriteCommand
        Dim cmaTestsCommand34 As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT TOP 1 [SpoolTestID] FROM [aSpoolTests] WITH (NOLOCK) WHERE [TestID] = @TestID ", False)
        If cmaTestsCommand34.IDbCommand.Parameters.Count = 0 Then
            cmaTestsCommand34.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", System.Data.DbType.Int64))
        End If
        cmaTestsCommand34.SetParameter(0, rowaTests("TestID"))
        readerref34 = cmaTestsCommand34.FetchData()
        If (cmaTestsCommand34.HasMoreRows) Then
            readerref34.Close()
            Throw New aSpoolTestsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aSpoolTests"))
        End If
        readerref34.Close()
        cmaTestsCommand35 = connDefault.GetCommand("SELECT TOP 1 [JobTestID] FROM [aJobTests] WITH (NOLOCK) WHERE [TestID] = @TestID ", False)
        If cmaTestsCommand35.IDbCommand.Parameters.Count = 0 Then
            cmaTestsCommand35.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", System.Data.DbType.Int64))
        End If
        cmaTestsCommand35.SetParameter(0, rowaTests("TestID"))
        readerref35 = cmaTestsCommand35.FetchData()
        If (cmaTestsCommand35.HasMoreRows) Then
            readerref35.Close()
            Throw New aJobTestsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aJobTests"))
        End If
        readerref35.Close()

    End Sub
    ''' <summary>
    ''' Clears IsModified once a row's statement and its aTestsUpdated event have finished.
    ''' </summary>
    Private Sub EndLevelAtests()

        IsModified = 0

    End Sub
    ''' <summary>
    ''' Builds one of three SELECT shapes from startRow and maxRows. A negative maxRows gives an
    ''' unpaged query. A startRow of 0 gives SELECT TOP maxRows. Any other startRow gives a
    ''' ROW_NUMBER window. For example, startRow 10 with maxRows 5 selects rows 11 to 15 in TestID
    ''' order.
    ''' </summary>
    Private Sub ScanByTestID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[TestID] = @TestID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString27 & "  FROM [aTests] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TestID]"
            Else
                ' The paged form adds DK_PAGENUM as a fifth column. ScanLoadAtests reads only
                ' ordinals 0 to 3, so that extra column is ignored.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString27 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TestID] ) AS DK_PAGENUM   FROM [aTests] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString27 & " FROM [aTests] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TestID] "
        End If
        cmaTestsSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmaTestsSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaTestsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", System.Data.DbType.Int64))
        End If
        ' The key is read from rowaTests, so the caller must have stored it in that row before the
        ' scan begins.
        cmaTestsSelect5.SetParameter(0, rowaTests("TestID"))
        aTestsSelect5 = cmaTestsSelect5.FetchData()
        ' RcdFound27 is cleared first, so ScanLoadAtests alone decides whether the first read
        ' found a row.
        RcdFound27 = 0
        ScanLoadAtests()
        LoadDataAtests(maxRows)
    End Sub
    ''' <summary>
    ''' Same three query shapes as ScanByTestID, but filtered on TestTypeID, with that value bound
    ''' from rowaTests.
    ''' </summary>
    Private Sub ScanByTestTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[TestTypeID] = @TestTypeID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString27 & "  FROM [aTests] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TestID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString27 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TestID] ) AS DK_PAGENUM   FROM [aTests] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString27 & " FROM [aTests] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TestID] "
        End If
        cmaTestsSelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmaTestsSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaTestsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
        End If
        cmaTestsSelect5.SetParameter(0, rowaTests("TestTypeID"))
        aTestsSelect5 = cmaTestsSelect5.FetchData()
        RcdFound27 = 0
        ScanLoadAtests()
        LoadDataAtests(maxRows)
    End Sub
    ''' <summary>
    ''' Unfiltered version of the scan. m_WhereString is empty, so no parameter is bound.
    ''' </summary>
    Private Sub ScanStartAtests(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString27 & "  FROM [aTests] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TestID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString27 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TestID] ) AS DK_PAGENUM   FROM [aTests] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString27 & " FROM [aTests] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TestID] "
        End If
        cmaTestsSelect5 = connDefault.GetCommand(scmdbuf, False)
        aTestsSelect5 = cmaTestsSelect5.FetchData()
        RcdFound27 = 0
        ScanLoadAtests()
        LoadDataAtests(maxRows)
    End Sub
    ''' <summary>
    ''' Moves the reader forward one row and stores the Read result in HasMoreRows. RcdFound27 is
    ''' cleared first, so at the end of the data it stays 0 and the load loop stops.
    ''' </summary>
    Private Sub ScanNextAtests()
        cmaTestsSelect5.HasMoreRows = aTestsSelect5.Read()
        RcdFound27 = 0
        ScanLoadAtests()
    End Sub
    ''' <summary>
    ''' Copies columns 0 to 3 by position into rowaTests, in the order given by m_SelectString27.
    ''' Nothing is written when the reader has no current row.
    ''' </summary>
    Private Sub ScanLoadAtests()
        Gx_mode = System.Data.StatementType.Select
        If (cmaTestsSelect5.HasMoreRows) Then
            RcdFound27 = 1
            rowaTests("TestID") = dsDefault.Db.GetInt64(aTestsSelect5, 0)
            rowaTests("TestDescription") = dsDefault.Db.GetString(aTestsSelect5, 1)
            rowaTests("TestWeldType") = dsDefault.Db.GetString(aTestsSelect5, 2)
            rowaTests("TestTypeID") = dsDefault.Db.GetInt64(aTestsSelect5, 3)
        End If
    End Sub
    Private Sub ScanEndAtests()
        aTestsSelect5.Close()
    End Sub
    ''' <summary>
    ''' Raises aTestsUpdating with the current row and Gx_mode, just before the INSERT, UPDATE or
    ''' DELETE is sent.
    ''' </summary>
    Private Sub AfterConfirmAtests()
        OnaTestsUpdating(New aTestsEventArgs(rowaTests, Gx_mode))
    End Sub
    Private Sub CreateNewRowAtests()
        rowaTests = aTestsSet.aTests.NewaTestsRow()
    End Sub
    ''' <summary>
    ''' Creates the first target row before the scan, because ScanLoadAtests writes into rowaTests
    ''' and needs a row to write to.
    ''' </summary>
    Private Sub LoadChildAtests(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAtests()
        ' The dataset's EnforceConstraints setting is saved and written back after EndLoadData, so
        ' the caller's setting is left as it was after the bulk load.
        Dim enforce As Boolean = aTestsSet.EnforceConstraints
        aTestsSet.aTests.BeginLoadData()
        ScanStartAtests(startRow, maxRows)
        aTestsSet.aTests.EndLoadData()
        aTestsSet.EnforceConstraints = enforce
    End Sub
    ''' <summary>
    ''' Appends the rows the scan found, stopping early when loadedRows reaches maxRows. With
    ''' maxRows 2 and five matching rows, two rows are added. The third row is read into a fresh row
    ''' that is never added, and then the loop ends.
    ''' </summary>
    Private Sub LoadDataAtests(ByVal maxRows As Integer)
        Dim loadedRows As Integer = 0
        If RcdFound27 <> 0 Then
            ScanLoadAtests()
            ' Each pass adds the filled row, creates a new empty row for the next read and moves
            ' the reader forward. That is why rowaTests is detached again when the loop ends.
            While (RcdFound27 <> 0 AndAlso loadedRows <> maxRows)
                loadedRows = loadedRows + 1
                LoadRowAtests()
                CreateNewRowAtests()
                ScanNextAtests()

            End While
        End If
        ' When the reader runs out, ScanNextAtests leaves RcdFound27 at 0. It is set back to 1
        ' here so callers such as FillByTestID still see that rows were found.
        If loadedRows > 0 Then
            RcdFound27 = 1
        End If
        ScanEndAtests()
        If aTestsSet.aTests.Count > 0 Then
            ' Points rowaTests at the last row in the table, replacing the detached row left over
            ' from the loop.
            rowaTests = aTestsSet.aTests(aTestsSet.aTests.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' Expects rowaTests to already hold the TestID being searched for. This method only wraps the
    ''' scan in BeginLoadData and EndLoadData and restores the constraint setting.
    ''' </summary>
    Private Sub LoadByTestID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforce As Boolean = aTestsSet.EnforceConstraints
        aTestsSet.aTests.BeginLoadData()
        ScanByTestID(startRow, maxRows)
        aTestsSet.aTests.EndLoadData()
        aTestsSet.EnforceConstraints = enforce
        If aTestsSet.aTests.Count > 0 Then
            rowaTests = aTestsSet.aTests(aTestsSet.aTests.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' Same wrapper as LoadByTestID, but it expects rowaTests to hold the TestTypeID used as the
    ''' filter.
    ''' </summary>
    Private Sub LoadByTestTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforce As Boolean = aTestsSet.EnforceConstraints
        aTestsSet.aTests.BeginLoadData()
        ScanByTestTypeID(startRow, maxRows)
        aTestsSet.aTests.EndLoadData()
        aTestsSet.EnforceConstraints = enforce
        If aTestsSet.aTests.Count > 0 Then
            rowaTests = aTestsSet.aTests(aTestsSet.aTests.Count - 1)
        End If
    End Sub
    Private Sub AddRowAtests()
        aTestsSet.aTests.AddaTestsRow(rowaTests)
    End Sub
#End Region

#Region "Events"

    ''' <summary>
    ''' Raised after each successful INSERT, UPDATE or DELETE. For inserts, the row already carries
    ''' the generated TestID.
    ''' </summary>
    Public Event aTestsUpdated As aTestsUpdateEventHandler
    Private Sub OnaTestsUpdated(ByVal e As aTestsEventArgs)
        RaiseEvent aTestsUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before each statement is sent, from AfterConfirmAtests. An exception thrown by a
    ''' handler ends Update, which then rolls back the transaction.
    ''' </summary>
    Public Event aTestsUpdating As aTestsUpdateEventHandler
    Private Sub OnaTestsUpdating(ByVal e As aTestsEventArgs)
        RaiseEvent aTestsUpdating(Me, e)
    End Sub

#End Region

#Region "aTests EventArgs"
    ''' <summary>
    ''' Carries the affected row and the kind of statement to the aTestsUpdating and aTestsUpdated
    ''' handlers. Row can be replaced by a handler, but StatementType is fixed when the object is
    ''' built.
    ''' </summary>
    Public Class aTestsEventArgs
        Inherits EventArgs
        Private m_statementType As System.Data.StatementType
        Private m_dataRow As aTestsDataSet.aTestsRow

        Public Sub New(ByVal row As aTestsDataSet.aTestsRow, ByVal statementType As System.Data.StatementType)

            m_dataRow = row
            m_statementType = statementType

        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As aTestsDataSet.aTestsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aTestsDataSet.aTestsRow)
                m_dataRow = Value
            End Set
        End Property

    End Class

#End Region

#Region "aTests DataNotFoundException"
    ''' <summary>
    ''' Thrown by Fill when no row has the requested TestID. It has the standard exception
    ''' constructors, including the protected one used by serialization.
    ''' </summary>
    <Serializable()> Public Class aTestsNotFoundException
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
        Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class


#End Region

#Region "aTestTypes ForeignKeyNotFoundException"
    ''' <summary>
    ''' Thrown when an INSERT or UPDATE fails on its foreign key and no aTestTypes row has the row's
    ''' TestTypeID.
    ''' </summary>
    <Serializable()> Public Class aTestTypesForeignKeyNotFoundException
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

#End Region

#Region " ForeignKeyNotFoundException "

    ''' <summary>
    ''' General foreign key failure thrown at the end of CheckIntegrityErrorsAtests with the
    ''' "refinterror" message.
    ''' </summary>
    <Serializable()> Public Class ForeignKeyNotFoundException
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

#End Region

#Region "aTests DataLockedException"
    ''' <summary>
    ''' Thrown by the concurrency check when the command reports the row as locked.
    ''' </summary>
    <Serializable()> Public Class aTestsDataLockedException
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

#End Region

#Region "aTests DataChangedException"
    ''' <summary>
    ''' Thrown when the row is gone or its stored values no longer match the originals captured
    ''' before an update or delete.
    ''' </summary>
    <Serializable()> Public Class aTestsDataChangedException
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

#End Region

#Region "aSpoolTests InvalidDeleteException"
    ''' <summary>
    ''' Thrown by CheckDeleteErrorsAtests when an aSpoolTests row still refers to the test being
    ''' deleted.
    ''' </summary>
    <Serializable()> Public Class aSpoolTestsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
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

#End Region

#Region "aJobTests InvalidDeleteException"
    ''' <summary>
    ''' Thrown by CheckDeleteErrorsAtests when an aJobTests row still refers to the test being
    ''' deleted.
    ''' </summary>
    <Serializable()> Public Class aJobTestsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException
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

#End Region


    '==================== Start of Generated Code ====================

#Region " Type-Specific Functions "

    ''' <summary>
    ''' Set by ReadRowAtests for rows in the Deleted state. Update uses it to send the row to
    ''' Delete.
    ''' </summary>
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Signature shared by the aTestsUpdating and aTestsUpdated events.
    ''' </summary>
    Public Delegate Sub aTestsUpdateEventHandler(ByVal sender As Object, ByVal e As aTestsEventArgs)

    ''' <summary>
    ''' Created anew by InitializeMembers on each call and disposed by Cleanup. A call that skips
    ''' InitializeMembers would use a store that has already been disposed.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
#End Region
    ''' <summary>
    ''' Connection for the current call, obtained from dsDefault with the current transaction. Every
    ''' command in the class is created from it.
    ''' </summary>
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub
    Private cmaTestsSelect1 As Deklarit.Data.ReadWriteCommand
    Private aTestsSelect1 As System.Data.IDataReader
    Private cmaTestsSelect2 As Deklarit.Data.ReadWriteCommand
    Private aTestsSelect2 As System.Data.IDataReader
    ''' <summary>
    ''' Command and reader shared by the Scan methods. ScanNextAtests and ScanEndAtests act on
    ''' whichever reader the most recent scan opened.
    ''' </summary>
    Private cmaTestsSelect5 As Deklarit.Data.ReadWriteCommand
    Private aTestsSelect5 As System.Data.IDataReader
    ''' <summary>
    ''' Kind of statement the current row is being handled as. It is set from the row state, forced
    ''' to Select while loading and forced to Delete in Delete. The concurrency check and the
    ''' aTestsUpdating event read it.
    ''' </summary>
    Private Gx_mode As System.Data.StatementType
    Private sMode27 As System.Data.StatementType
    ''' <summary>
    ''' Set to 1 when a scan or key lookup finds a row and to 0 otherwise. FillByTestID turns it
    ''' into its Boolean result.
    ''' </summary>
    Private RcdFound27 As Short
    Private IsModified As Short
    Private m_WhereString As String
    ''' <summary>
    ''' The order of these columns fixes the ordinals 0 to 3 that ScanLoadAtests and GetByPrimaryKey
    ''' read.
    ''' </summary>
    Private ReadOnly m_SelectString27 As String = "TM1.[TestID], TM1.[TestDescription], TM1.[TestWeldType], TM1.[TestTypeID]"
    Private scmdbuf As String
    Private recordCount As Integer
    ''' <summary>
    ''' Column values as they were when the row was read. ReadRowAtests fills them and
    ''' CheckOptimisticConcurrencyAtests compares them with the database.
    ''' </summary>
    Private m__TestDescriptionOriginal, m__TestWeldTypeOriginal, m__TestTypeIDOriginal As Object

    ''' <summary>
    ''' Resets the per-call state. It loads the shared Deklarit resource manager and the "Tables"
    ''' resources of this assembly, which supply table names for error messages. The originals are
    ''' filled with placeholder objects that ReadRowAtests replaces before any comparison.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound27 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__TestDescriptionOriginal = New Object
        m__TestWeldTypeOriginal = New Object
        m__TestTypeIDOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        ' A transaction set by the caller is kept. Otherwise the transaction is read from the
        ' thread's named data slot through the property setter. The flag is set to True after the
        ' setter, because the setter itself clears it.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub


    '==================== End of Generated Code ====================

End Class
