' Loads rows of the SQL Server table aMaterials into an aMaterialsDataSet and writes the table's
' changes back, through a Deklarit DataStore that is created anew at the start of each public call
' and disposed in Cleanup at its end. The Fill overloads build a SELECT (whole table, one
' MaterialID, or a page via TOP or ROW_NUMBER), copy each reader record into the detached row held
' in rowaMaterials, and add that row to the table. Update walks the table's changed rows inside
' one connection transaction and chooses insert, update or delete from each row's RowState. Before
' an update or delete it compares the stored description against the row's original value. It
' raises aMaterialsUpdating before each statement and aMaterialsUpdated after it. All working
' state (current row, found flag, mode, scan command and reader) lives in fields, so two calls
' running at once on one instance would overwrite each other's state.
#Region "Imports"

Imports Deklarit.Data
Imports Deklarit.Utils
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Resources
Imports System.Runtime.Serialization

#End Region

''' <summary>
''' Works as an IDataAdapter, but the mapping and schema members return fixed values and ignore
''' anything the caller sets.
''' </summary>
Public Class aMaterialsDataAdapter
    Implements System.Data.IDataAdapter, IaMaterialsDataAdapter
#Region "Declarations"
    ''' <summary>
    ''' The dataset being filled or saved; each public call replaces it with the caller's dataset.
    ''' </summary>
    Private aMaterialsSet As aMaterialsDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was read from the thread's named data slot in Initialize, so
    ''' the next call reads the slot again; assigning Transaction from outside clears it, so the
    ''' caller's transaction is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Working row: during loads, a detached new row that the reader's fields are copied into;
    ''' during Update, the row being saved, or a copy of a deleted row's original values.
    ''' </summary>
    Private rowaMaterials As aMaterialsDataSet.aMaterialsRow
    ''' <summary>
    ''' Created once by GetFillParameters; once element 0 has a Value, Fill(dataSet) loads only that
    ''' MaterialID.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Column order matters: ScanLoadAmaterials reads ordinal 0 as MaterialID and ordinal 1 as
    ''' MaterialDescription.
    ''' </summary>
    Private ReadOnly m_SelectString25 As String = "TM1.[MaterialID], TM1.[MaterialDescription]"
    Public Event aMaterialsUpdated As aMaterialsUpdateEventHandler
    Public Event aMaterialsUpdating As aMaterialsUpdateEventHandler


    ''' <summary>
    ''' RcdFound25 is 1 after a read that produced a record and 0 otherwise; FillByMaterialID
    ''' returns its final value as the found result.
    ''' </summary>
    Private RcdFound25, IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    Private dsDefault As DataStore
    ''' <summary>
    ''' resourceManager supplies the message formats (inex, lock, waschg, del, nulldset);
    ''' resourceManagerTables supplies the table's display name from this assembly's "Tables"
    ''' resources.
    ''' </summary>
    Private resourceManager, resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmaMaterialsSelect1 As ReadWriteCommand
    Private aMaterialsSelect1 As IDataReader
    ''' <summary>
    ''' Scan command and reader shared by the Scan* methods: a Start or ByMaterialID method opens
    ''' them, ScanNextAmaterials advances them, ScanEndAmaterials closes the reader.
    ''' </summary>
    Private cmaMaterialsSelect4 As ReadWriteCommand
    Private aMaterialsSelect4 As IDataReader
    ''' <summary>
    ''' Gx_mode is the statement type reported in event args; sMode25 holds a saved copy while
    ''' Gx_mode is changed for a moment.
    ''' </summary>
    Private Gx_mode, sMode25 As StatementType

    ''' <summary>
    ''' The description as the row held it when loaded; CheckOptimisticConcurrencyAmaterials
    ''' requires the database to still hold this value.
    ''' </summary>
    Private m__MaterialDescriptionOriginal As Object


#End Region


#Region " Initialization "
    ''' <summary>
    ''' Runs first in every public operation. It is needed each time because Cleanup disposes the
    ''' DataStore when the previous call ends. The store is given the transaction slot name so it
    ''' can use the thread's transaction.
    ''' </summary>
    Private Sub InitializeMembers()
        ' Initialize the dataset and the data store
        aMaterialsSet = New aMaterialsDataSet
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

#End Region

#Region "IDataAdapter Implementation"
    ''' <summary>
    ''' Not part of the Implements list. When left as Nothing, Initialize fills it from the thread's
    ''' transaction slot on every call.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            'Do Nothing
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            'Do Nothing
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings a caller adds are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database and ignores schemaType: returns the tables the dataset
    ''' already has, or an empty array if it has none.
    ''' </summary>
    Public Overridable Overloads Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

#End Region

#Region "IaMaterialsDataAdapter Implementation "
    ''' <summary>
    ''' Takes MaterialID from the record and converts it with CLng; a missing or non-numeric value
    ''' throws before any query runs.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aMaterialsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("MaterialID")))
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As aMaterialsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("MaterialID")))
    End Function

#End Region

#Region "Fill Methods"
    ''' <summary>
    ''' Throws aMaterialsNotFoundException when no row has this ID. Returns 0 whatever was loaded.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aMaterialsDataSet, ByVal materialID As Long) As Integer Implements IaMaterialsDataAdapter.Fill
        If Not FillByMaterialID(dataSet, materialID) Then
            Throw New aMaterialsNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aMaterials")))
        End If
        Return 0
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As aMaterialsDataSet) As Integer Implements IaMaterialsDataAdapter.Fill
        ' Once the first parameter from GetFillParameters has a Value, this overload loads only the
        ' material whose ID it holds. Otherwise it loads every row.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Long.Parse on the value's text, so the value must be integer text or this throws
            ' FormatException.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                Me.InitializeMembers()
                Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

                aMaterialsSet = dataSet
                ' startRow 0 and maxRows -1 select the unpaged query, so every row of the table is
                ' loaded.
                LoadChildAmaterials(0, -1)
                ' Turns the rows just added into Unchanged rows, so a later Update does not insert
                ' them again; this also accepts any other pending edits in the dataset.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    Public Overridable Function FillByMaterialID(ByVal dataSet As aMaterialsDataSet, ByVal materialID As Long) As Boolean Implements IaMaterialsDataAdapter.FillByMaterialID
        Me.InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        aMaterialsSet = dataSet
        rowaMaterials = aMaterialsSet.aMaterials.NewaMaterialsRow()
        rowaMaterials.MaterialID = materialID

        Try
            LoadByMaterialID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' LoadDataAmaterials leaves RcdFound25 at 1 only when it copied at least one record.
        If RcdFound25 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other dataset is filled through a temporary
    ''' aMaterialsDataSet and then merged, which brings in the aMaterials table's schema and rows.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaMaterialsDataAdapter.Fill
        aMaterialsSet = TryCast(dataSet, aMaterialsDataSet)
        If Not aMaterialsSet Is Nothing Then
            Return Fill(aMaterialsSet)
        Else
            aMaterialsSet = New aMaterialsDataSet
            Fill(aMaterialsSet)
            ' aMaterialsSet now refers to the temporary set, because the inner Fill stored its
            ' argument in that field.
            dataSet.Merge(aMaterialsSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' startRow is the number of rows to skip and maxRows is the page size. For example, startRow
    ''' 20 and maxRows 10 run the ROW_NUMBER query for DK_PAGENUM 21 to 30. startRow 0 runs TOP 10.
    ''' A negative maxRows loads every row and ignores startRow. Returns 0, not the row count.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As aMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaMaterialsDataAdapter.FillPage
        Me.InitializeMembers()
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        aMaterialsSet = dataSet
        Try
            LoadChildAmaterials(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
#End Region

    Public Overridable Function GetRecordCount() As Integer Implements IaMaterialsDataAdapter.GetRecordCount
        Dim rowAmount As Integer
        Try
            Me.InitializeMembers()
            rowAmount = GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
        Return rowAmount
    End Function

    Private Function GetInternalRecordCount() As Integer
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' NOLOCK lets the count include rows that other transactions have not yet committed.
        Me.cmaMaterialsSelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aMaterials] WITH (NOLOCK) ", False)
        aMaterialsSelect1 = cmaMaterialsSelect1.FetchData()
        ' A DBNull result is reported as 0.
        If aMaterialsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aMaterialsSelect1.GetInt32(0)
        End If
        aMaterialsSelect1.Close()
        Return recordCount
    End Function


#Region "GetFillParams"
    ''' <summary>
    ''' Always returns the same array, so a caller can set Value on element 0 and have the next
    ''' Fill(dataSet) honour it. The parameter only carries that value between calls.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim dbParam As DbParameter
            dbParam = dbFactory.CreateParameter()
            dbParam.ParameterName = "MaterialID"
            dbParam.DbType = Global.System.Data.DbType.Int64
            fillDataParameters = New DbParameter() {dbParam}
        End If
        Return fillDataParameters
    End Function
#End Region

#Region "Update Methods"
    ''' <summary>
    ''' Saves every changed row in one transaction: any exception rolls back all statements and is
    ''' rethrown, and the dataset's row states stay as they were, because AcceptChanges runs only
    ''' after Commit. A dataset that is not an aMaterialsDataSet raises ArgumentException. Returns
    ''' 0.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaMaterialsDataAdapter.Update
        Me.InitializeMembers()

        aMaterialsSet = TryCast(dataSet, aMaterialsDataSet)
        Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        If Not aMaterialsSet Is Nothing Then
            Try
                connDefault.BeginTransaction()

                ' The table's rows still include rows marked Deleted until AcceptChanges, which is
                ' how deletes reach this loop.
                For Each l_aMaterialsRow As aMaterialsDataSet.aMaterialsRow In aMaterialsSet.aMaterials

                    rowaMaterials = l_aMaterialsRow
                    ' Rows that Helpers.IsRowChanged does not report as changed are skipped
                    ' without any SQL.
                    If Helpers.IsRowChanged(rowaMaterials) Then
                        ReadRowAmaterials()

                        If rowaMaterials.RowState = DataRowState.Added Then
                            InsertAmaterials()
                        Else

                            ' _Gxremove was set by ReadRowAmaterials from a Deleted RowState; any
                            ' other non-Added row is treated as an update.
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateAmaterials()
                            End If
                        End If
                    End If

                Next
                connDefault.Commit()
                ' Inserted rows keep their new identity IDs and become Unchanged; deleted rows are
                ' removed from the table.
                dataSet.AcceptChanges()
            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Me.Cleanup()
            End Try
        Else
            Me.Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

#End Region

#Region "Row Level Procedures"
    Private Sub LoadRowAmaterials()
        AddRowAmaterials()
    End Sub

    ''' <summary>
    ''' Records the original description for the concurrency check. An Added row has no Original
    ''' version, so its current value is used. A Deleted row's current values cannot be read in
    ''' ADO.NET, so the row is swapped for a copy of its original values, which keeps the later
    ''' reads of MaterialID working.
    ''' </summary>
    Private Sub ReadRowAmaterials()
        Gx_mode = Mode.FromRowState(rowaMaterials.RowState)
        If rowaMaterials.RowState <> DataRowState.Added Then
            m__MaterialDescriptionOriginal = rowaMaterials("MaterialDescription", DataRowVersion.Original)
        Else
            m__MaterialDescriptionOriginal = rowaMaterials("MaterialDescription")
        End If
        _Gxremove = (rowaMaterials.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowaMaterials = DirectCast(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaMaterials), aMaterialsDataSet.aMaterialsRow)
        End If
    End Sub

    Private Sub GetByPrimaryKey()
        Dim l_Cmd As ReadWriteCommand
        Dim l_reader As IDataReader
        l_Cmd = Me.connDefault.GetCommand("SELECT [MaterialID], [MaterialDescription]" & _
        " FROM [aMaterials] WITH (NOLOCK) WHERE [MaterialID] = @MaterialID ", False)
        If l_Cmd.IDbCommand.Parameters.Count = 0 Then
            l_Cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@MaterialID", Global.System.Data.DbType.Int64))
        End If

        l_Cmd.SetParameter(0, rowaMaterials("MaterialID"))
        l_reader = l_Cmd.FetchData()

        If l_Cmd.HasMoreRows Then
            RcdFound25 = 1
            rowaMaterials("MaterialID") = dsDefault.Db.GetInt64(l_reader, 0)
            rowaMaterials("MaterialDescription") = dsDefault.Db.GetString(l_reader, 1)
            sMode25 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode25
        Else
            RcdFound25 = 0
        End If
        l_reader.Close()
    End Sub

    ''' <summary>
    ''' Does nothing when Gx_mode is Insert. Otherwise it rereads the stored row WITH (UPDLOCK)
    ''' inside Update's transaction, so the row stays locked until commit or rollback. It throws a
    ''' locked exception when the command reports a lock. It throws a changed exception when the row
    ''' is gone or its description differs, for example when the row was loaded as "Steel" and now
    ''' reads "Iron".
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAmaterials()
        Dim l_Cmd As ReadWriteCommand
        Dim l_reader As IDataReader
        If Not (Gx_mode = StatementType.Insert) Then
            l_Cmd = Me.connDefault.GetCommand("SELECT [MaterialID], [MaterialDescription]" & _
            " FROM [aMaterials] WITH (UPDLOCK) WHERE [MaterialID] = @MaterialID ", False)
            If l_Cmd.IDbCommand.Parameters.Count = 0 Then
                l_Cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@MaterialID", Global.System.Data.DbType.Int64))
            End If

            l_Cmd.SetParameter(0, rowaMaterials("MaterialID"))
            l_reader = l_Cmd.FetchData()

            If l_Cmd.Locked Then
                l_reader.Close()
                Throw New aMaterialsDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aMaterials")))
            End If

            ' The empty Then branch means only the failing case acts: a missing row or a differing
            ' description throws.
            If (l_Cmd.HasMoreRows AndAlso (StringUtil.ObjectStringEquals(Me.m__MaterialDescriptionOriginal, dsDefault.Db.GetString(l_reader, 1)))) Then
            Else
                l_reader.Close()
                Throw New aMaterialsDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aMaterials")))
            End If
            l_reader.Close()
        End If
        Return
    End Sub

    ''' <summary>
    ''' Only the description is inserted; the database assigns MaterialID, and SCOPE_IDENTITY
    ''' returns it as a numeric value, hence GetDecimal and the conversion to Int64.
    ''' </summary>
    Private Sub InsertAmaterials()
        CheckOptimisticConcurrencyAmaterials()
        AfterConfirmAmaterials()
        Dim l_Cmd As ReadWriteCommand
        Dim l_reader As IDataReader
        l_Cmd = Me.connDefault.GetCommand("INSERT INTO [aMaterials] ([MaterialDescription]) VALUES (@MaterialDescription); SELECT SCOPE_IDENTITY()", False)
        If l_Cmd.IDbCommand.Parameters.Count = 0 Then
            l_Cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@MaterialDescription", Global.System.Data.DbType.AnsiString, 100))
        End If
        l_Cmd.ErrorMask = l_Cmd.ErrorMask Or _
              CType(16, Deklarit.Data.ErrorMask)

        l_Cmd.SetParameter(0, rowaMaterials("MaterialDescription"))
        l_reader = l_Cmd.FetchData()
        ' A duplicate key becomes a ConstraintException, which Update's Catch turns into a
        ' rollback of the whole save.
        If l_Cmd.DupKey Then Throw New ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aMaterials")))

        ' Writes the generated key back into the dataset row, so both the Updated handlers and the
        ' caller see the database ID.
        rowaMaterials.MaterialID = Convert.ToInt64(l_reader.GetDecimal(0))

        l_reader.Close()
        ' Raised while the transaction is still open; an exception from a handler rolls back the
        ' save.
        OnaMaterialsUpdated(New aMaterialsEventArgs(rowaMaterials, StatementType.Insert))
        EndLevelAmaterials()
    End Sub

    ''' <summary>
    ''' The concurrency check has already confirmed under UPDLOCK that the row exists with the
    ''' expected description, so the affected-row count is not examined.
    ''' </summary>
    Private Sub UpdateAmaterials()
        CheckOptimisticConcurrencyAmaterials()
        AfterConfirmAmaterials()

        Dim l_Cmd As ReadWriteCommand = Me.connDefault.GetCommand("UPDATE [aMaterials] SET [MaterialDescription]=@MaterialDescription " & _
        " WHERE [MaterialID] = @MaterialID", False)
        If l_Cmd.IDbCommand.Parameters.Count = 0 Then
            l_Cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@MaterialDescription", Global.System.Data.DbType.AnsiString, 100))
            l_Cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@MaterialID", Global.System.Data.DbType.Int64))
        End If

        l_Cmd.SetParameter(0, rowaMaterials("MaterialDescription"))
        l_Cmd.SetParameter(1, rowaMaterials("MaterialID"))

        l_Cmd.ExecuteStmt()
        OnaMaterialsUpdated(New aMaterialsEventArgs(rowaMaterials, StatementType.Update))
        EndLevelAmaterials()
    End Sub

    Private Sub Delete()
        ' Set before AfterConfirmAmaterials so the Updating event reports Delete.
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyAmaterials()
        AfterConfirmAmaterials()

        Dim l_Cmd As ReadWriteCommand = Me.connDefault.GetCommand("DELETE FROM [aMaterials] " & _
        " WHERE [MaterialID] = @MaterialID", False)
        If l_Cmd.IDbCommand.Parameters.Count = 0 Then
            l_Cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@MaterialID", Global.System.Data.DbType.Int64))
        End If
        l_Cmd.ErrorMask = l_Cmd.ErrorMask Or _
              CType(2, Deklarit.Data.ErrorMask)

        l_Cmd.SetParameter(0, rowaMaterials("MaterialID"))

        l_Cmd.ExecuteStmt()
        ' On a foreign key error, CheckDeleteErrorsAmaterials looks for a referencing aJobs row;
        ' if it finds none it returns without throwing, and the delete carries on to the event.
        If l_Cmd.ForeignKeyError Then
            CheckDeleteErrorsAmaterials()
        End If

        OnaMaterialsUpdated(New aMaterialsEventArgs(rowaMaterials, StatementType.Delete))
        rowaMaterials.Delete()
        sMode25 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAmaterials()
        Gx_mode = sMode25
    End Sub

    ''' <summary>
    ''' Throws aJobsInvalidDeleteException, with the "del" message naming aJobs, when at least one
    ''' aJobs row still refers to this MaterialID.
    ''' </summary>
    Private Sub CheckDeleteErrorsAmaterials()

        Dim l_Cmd As ReadWriteCommand
        Dim l_reader As IDataReader
        l_Cmd = Me.connDefault.GetCommand("SELECT TOP 1 [JobID]" & _
        " FROM [aJobs] WITH (NOLOCK) WHERE [MaterialID] = @MaterialID ", False)
        If l_Cmd.IDbCommand.Parameters.Count = 0 Then
            l_Cmd.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@MaterialID", Global.System.Data.DbType.Int64))
        End If

        l_Cmd.SetParameter(0, rowaMaterials("MaterialID"))
        l_reader = l_Cmd.FetchData()

        If l_Cmd.HasMoreRows Then
            l_reader.Close()
            Throw New aJobsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aJobs"))
        End If
        l_reader.Close()
    End Sub

    Private Sub EndLevelAmaterials()
        IsModified = 0
    End Sub

#End Region

#Region "Scan Statements"
    ''' <summary>
    ''' Same three query shapes as ScanStartAmaterials, plus the MaterialID filter bound from
    ''' rowaMaterials. The first record is copied by ScanLoadAmaterials, based on the HasMoreRows
    ''' value that FetchData sets, before LoadDataAmaterials runs the loop.
    ''' </summary>
    Private Sub ScanByMaterialID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[MaterialID] = @MaterialID"


        If (maxRows >= 0) Then
            If (startRow = 0) Then

                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString25 & "" & _
                "  FROM [aMaterials] TM1 WITH (NOLOCK)" & m_WhereString & "" & _
                " ORDER BY TM1.[MaterialID]"
            Else

                ' ROW_NUMBER is 1-based, so skipping startRow rows starts at startRow + 1. For
                ' example, startRow 5 and maxRows 5 give BETWEEN 6 AND 10.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString25 & ", ROW_NUMBER() OVER " & _
                " (  ORDER BY TM1.[MaterialID] ) AS DK_PAGENUM  " & _
                " FROM [aMaterials] TM1 WITH (NOLOCK) " & m_WhereString & "" & _
                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString25 & " FROM [aMaterials] TM1 WITH (NOLOCK)" & m_WhereString & "" & _
             " ORDER BY TM1.[MaterialID] "
        End If

        Me.cmaMaterialsSelect4 = Me.connDefault.GetCommand(scmdbuf, False)
        If Me.cmaMaterialsSelect4.IDbCommand.Parameters.Count = 0 Then
            Me.cmaMaterialsSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@MaterialID", Global.System.Data.DbType.Int64))
        End If

        Me.cmaMaterialsSelect4.SetParameter(0, Me.rowaMaterials("MaterialID"))
        Me.aMaterialsSelect4 = Me.cmaMaterialsSelect4.FetchData()

        RcdFound25 = 0
        Me.ScanLoadAmaterials()
        LoadDataAmaterials(maxRows)
    End Sub

    ''' <summary>
    ''' Whole-table scan: no filter and no parameter to bind, otherwise built like ScanByMaterialID.
    ''' </summary>
    Private Sub ScanStartAmaterials(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""


        If (maxRows >= 0) Then
            If (startRow = 0) Then

                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString25 & "" & _
                "  FROM [aMaterials] TM1 WITH (NOLOCK)" & m_WhereString & "" & _
                " ORDER BY TM1.[MaterialID]"
            Else

                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString25 & ", ROW_NUMBER() OVER " & _
                " (  ORDER BY TM1.[MaterialID] ) AS DK_PAGENUM  " & _
                " FROM [aMaterials] TM1 WITH (NOLOCK) " & m_WhereString & "" & _
                " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString25 & " FROM [aMaterials] TM1 WITH (NOLOCK)" & m_WhereString & "" & _
             " ORDER BY TM1.[MaterialID] "
        End If

        Me.cmaMaterialsSelect4 = Me.connDefault.GetCommand(scmdbuf, False)

        Me.aMaterialsSelect4 = Me.cmaMaterialsSelect4.FetchData()

        RcdFound25 = 0
        Me.ScanLoadAmaterials()
        LoadDataAmaterials(maxRows)
    End Sub

    ''' <summary>
    ''' HasMoreRows takes the result of Read, so ScanLoadAmaterials stops copying once the reader is
    ''' exhausted.
    ''' </summary>
    Private Sub ScanNextAmaterials()
        Me.cmaMaterialsSelect4.HasMoreRows = Me.aMaterialsSelect4.Read()
        RcdFound25 = 0
        Me.ScanLoadAmaterials()
    End Sub

    ''' <summary>
    ''' Overwrites the fields of the current rowaMaterials but does not add it to the table;
    ''' LoadRowAmaterials does that.
    ''' </summary>
    Private Sub ScanLoadAmaterials()
        Gx_mode = StatementType.Select
        If Me.cmaMaterialsSelect4.HasMoreRows Then
            RcdFound25 = 1
            Me.rowaMaterials("MaterialID") = Me.dsDefault.Db.GetInt64(Me.aMaterialsSelect4, 0)
            Me.rowaMaterials("MaterialDescription") = Me.dsDefault.Db.GetString(Me.aMaterialsSelect4, 1)
        End If
    End Sub

    Private Sub ScanEndAmaterials()
        Me.aMaterialsSelect4.Close()
    End Sub
#End Region

#Region "After Confirm"
    ''' <summary>
    ''' Raised before each INSERT, UPDATE or DELETE runs, with the row and Gx_mode; a handler that
    ''' throws stops the save and triggers the rollback.
    ''' </summary>
    Private Sub AfterConfirmAmaterials()
        OnaMaterialsUpdating(New aMaterialsEventArgs(rowaMaterials, Gx_mode))
    End Sub

#End Region

#Region "Load Methods"

    Private Sub CreateNewRowAmaterials()
        rowaMaterials = aMaterialsSet.aMaterials.NewaMaterialsRow()
    End Sub

    ''' <summary>
    ''' CreateNewRowAmaterials must run first because the scan writes into rowaMaterials.
    ''' BeginLoadData suspends notifications, index upkeep and constraints during the load, and the
    ''' caller's EnforceConstraints setting is restored afterwards.
    ''' </summary>
    Private Sub LoadChildAmaterials(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAmaterials()
        Dim enforceConstr As Boolean = aMaterialsSet.EnforceConstraints
        aMaterialsSet.aMaterials.BeginLoadData()
        Me.ScanStartAmaterials(startRow, maxRows)
        aMaterialsSet.aMaterials.EndLoadData()
        aMaterialsSet.EnforceConstraints = enforceConstr
    End Sub

    ''' <summary>
    ''' Each pass adds the current row, starts a fresh one and reads the next record into it. The
    ''' loop stops when records run out or recCount reaches maxRows; with maxRows -1 the count never
    ''' matches, so all records load. For example, 3 returned records with maxRows 10 give three
    ''' passes, and the third read ends the loop.
    ''' </summary>
    Private Sub LoadDataAmaterials(ByVal maxRows As Integer)
        ' Copy data from data reader dstdefault to dataset
        Dim recCount As Integer = 0
        If Not (RcdFound25 = 0) Then
            Me.ScanLoadAmaterials()
            Do Until (RcdFound25 = 0 OrElse recCount = maxRows)
                recCount += 1
                LoadRowAmaterials()
                CreateNewRowAmaterials()
                ScanNextAmaterials()
            Loop
        End If
        ' The loop always ends with RcdFound25 at 0 once records run out, so it is set back to 1
        ' to report that rows were copied.
        If (recCount > 0) Then RcdFound25 = 1
        Me.ScanEndAmaterials()
        ' Leaves rowaMaterials on the table's last row, which may be a row the table held before
        ' this fill.
        If Not (aMaterialsSet.aMaterials.Count <= 0) Then
            rowaMaterials = aMaterialsSet.aMaterials(aMaterialsSet.aMaterials.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Unlike LoadChildAmaterials, no new row is created here, because FillByMaterialID already
    ''' created the row that holds the key.
    ''' </summary>
    Private Sub LoadByMaterialID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConstr As Boolean = aMaterialsSet.EnforceConstraints
        aMaterialsSet.aMaterials.BeginLoadData()

        Me.ScanByMaterialID(startRow, maxRows)
        aMaterialsSet.aMaterials.EndLoadData()
        aMaterialsSet.EnforceConstraints = enforceConstr


        If Not (aMaterialsSet.aMaterials.Count <= 0) Then
            rowaMaterials = aMaterialsSet.aMaterials(aMaterialsSet.aMaterials.Count - 1)
        End If
    End Sub

    Private Sub AddRowAmaterials()
        aMaterialsSet.aMaterials.AddaMaterialsRow(rowaMaterials)
    End Sub
#End Region

#Region "OnEvents"
    Private Sub OnaMaterialsUpdated(ByVal e As aMaterialsEventArgs)
        If (Not aMaterialsUpdatedEvent Is Nothing) Then
            RaiseEvent aMaterialsUpdated(Me, e)
        End If
    End Sub


    Private Sub OnaMaterialsUpdating(ByVal e As aMaterialsEventArgs)
        If (Not aMaterialsUpdatingEvent Is Nothing) Then
            RaiseEvent aMaterialsUpdating(Me, e)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Disposes the DataStore from InitializeMembers, so each public operation must call
    ''' InitializeMembers again before using the store.
    ''' </summary>
    Protected Sub Cleanup()
        'close the data store       
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-call fields. It takes the transaction from the thread's named data slot when
    ''' none is set or the current one came from the slot. The flag is set after the assignment
    ''' because the Transaction setter clears it.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        RcdFound25 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__MaterialDescriptionOriginal = New Object
        IsModified = 0
        m_WhereString = ""
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Passed to both events: the row being saved and the statement type; handlers can replace Row.
    ''' </summary>
    Public Class aMaterialsEventArgs
        Inherits System.EventArgs
        Private m_statementType As StatementType
        Private m_dataRow As aMaterialsDataSet.aMaterialsRow
        Public Sub New(ByVal row As aMaterialsDataSet.aMaterialsRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Public Property Row() As aMaterialsDataSet.aMaterialsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As aMaterialsDataSet.aMaterialsRow)
                m_dataRow = value
            End Set
        End Property
    End Class

#Region " Exceptions "
    ''' <summary>
    ''' Thrown by Fill(dataSet, materialID) when no row has the requested ID.
    ''' </summary>
    <Serializable()> Public Class aMaterialsNotFoundException
        Inherits Deklarit.DataNotFoundException

        Sub New()
            MyBase.New()
        End Sub

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when its UPDLOCK read reports the row as locked.
    ''' </summary>
    <Serializable()> Public Class aMaterialsDataLockedException
        Inherits Deklarit.DataLockedException

        Sub New()
            MyBase.New()
        End Sub

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the stored row is missing or its description no longer
    ''' matches the loaded value.
    ''' </summary>
    <Serializable()> Public Class aMaterialsDataChangedException
        Inherits Deklarit.DataChangedException

        Sub New()
            MyBase.New()
        End Sub

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class


    ''' <summary>
    ''' Thrown when a delete fails on a foreign key and an aJobs row still references the material.
    ''' </summary>
    <Serializable()> Public Class aJobsInvalidDeleteException
        Inherits Deklarit.InvalidDeleteException

        Sub New()
            MyBase.New()
        End Sub

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Signature shared by aMaterialsUpdating and aMaterialsUpdated.
    ''' </summary>
    Public Delegate Sub aMaterialsUpdateEventHandler(ByVal sender As Object, ByVal e As aMaterialsEventArgs)
End Class
