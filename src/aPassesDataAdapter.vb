' Moves rows of the aPasses table (a Long PassID key assigned by the database and a
' PassDescription text) between SQL Server and a typed aPassesDataSet, and implements
' IDataAdapter. Each public operation first calls InitializeMembers, which builds a fresh
' DataStore and resolves the transaction, and ends by calling Cleanup, which disposes that store.
' Reads go through ScanStartApasses or ScanByPassID, which build a SELECT that may be paged;
' LoadDataApasses then copies each reader row into rowaPasses and adds it to the table. Update
' walks the changed rows inside one database transaction and sends each one to an insert, an
' update or a delete. Each write is preceded by an optimistic-concurrency check and framed by the
' aPassesUpdating and aPassesUpdated events. The steps pass their state through fields such as
' rowaPasses, Gx_mode and RcdFound61, so each step relies on what the previous step left there.
Option Strict Off
Option Explicit On
Option Compare Binary

Imports System.Configuration
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources
Imports RalroLix.aPassesDataSet.aPassesDataTable
Imports System.Reflection

Public Class aPassesDataAdapter
	Implements System.Data.IDataAdapter
	Implements IaPassesDataAdapter

#Region "DataAdapter instance variables declarations for table aPasses."

    ''' <summary>
    ''' Typed dataset the current operation reads into or writes from; each public method points it
    ''' at the caller's set.
    ''' </summary>
    Dim aPassesSet As aPassesDataSet

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when Initialize took the transaction from the thread slot, so the next Initialize looks
    ''' it up again; the Transaction setter clears it so an explicitly assigned transaction is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' Row being read or written: the scan code fills it column by column, and Update points it at
    ''' each changed row in turn.
    ''' </summary>
    Private rowaPasses As aPassesDataSet.aPassesRow

	''' <summary>
	''' Created on demand by GetFillParameters; once its first value is set, the parameterless Fill
	''' filters by that key.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter
	''' <summary>
	''' Column list shared by both scan queries; ScanLoadApasses reads by ordinal 0 and 1, so this
	''' order must match those reads.
	''' </summary>
	Private ReadOnly m_SelectString61 As String = "TM1.[PassID], TM1.[PassDescription]"

#Region "Events"
	Public Delegate Sub aPassesUpdateEventHandler(ByVal sender As Object, ByVal e As aPassesEventArgs)
	Public Event aPassesUpdated As aPassesUpdateEventHandler
	Public Event aPassesUpdating As aPassesUpdateEventHandler
#End Region

    ''' <summary>
    ''' 1 when the last read produced a row, 0 otherwise; LoadDataApasses loops on it and
    ''' FillByPassID turns it into its Boolean result.
    ''' </summary>
    Private RcdFound61 As Short
    Private IsModified As Short
	Private recordCount As Integer			' Holds the number of rows returned by a SELECT COUNT(*) statement.
	Private scmdbuf As String
	Private m_WhereString As String

	''' <summary>
	''' Set by ReadRowApasses when the row being processed is in the Deleted state, which makes
	''' Update call Delete.
	''' </summary>
	Private _Gxremove As Boolean
    ''' <summary>
    ''' PassDescription as it was when loaded; the concurrency check compares it with the value
    ''' currently in the database.
    ''' </summary>
    Private m__PassDescriptionOriginal As Object

	''' <summary>
	''' Rebuilt by every InitializeMembers call and disposed by Cleanup, so it only lives for the
	''' length of one public operation.
	''' </summary>
	Private dsDefault As DataStore
	Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As ReadWriteConnection

	Private cmaPassesSelect1 As ReadWriteCommand
	Private aPassesSelect1 As System.Data.IDataReader

	Private cmaPassesSelect4 As ReadWriteCommand
	Private aPassesSelect4 As System.Data.IDataReader

	''' <summary>
	''' Statement type of the current write; it is passed to aPassesUpdating and decides whether the
	''' concurrency check runs. sMode61 is a save slot for restoring it.
	''' </summary>
	Private Gx_mode As StatementType
    Private sMode61 As StatementType

#End Region

#Region "Initialization routines"

    ''' <summary>
    ''' Order matters: the fields and transaction are reset first, then the DataStore is built from
    ''' the configured connection string and the thread-slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        aPassesSet = New aPassesDataSet()
		Initialize()
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

	End Sub

#End Region

#Region "Transaction"

    ''' <summary>
    ''' Assigning a transaction marks it as explicit, so Initialize will not replace it with the one
    ''' in the thread slot.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As System.Data.IDbTransaction)
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property

#End Region

#Region "IDataAdapter properties"

    ''' <summary>
    ''' The setter discards its value; the getter always reports Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value; the getter always reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is built on each call, so mappings a caller adds to it are
            ' not kept.
            Dim dataTableMappings As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection()

            Return dataTableMappings
        End Get
    End Property

#End Region

#Region "IDataAdapter functions required to match interface"

    ''' <summary>
    ''' Required by IDataAdapter interface
    ''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables already in the dataset and ignores schemaType, adding no schema. For
        ' a dataset with no tables, the upper bound is -1 and the array is empty.
        Dim results(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(results, 0)
        Return results
	End Function

#End Region

#Region "Fill"

    Public Overridable Function Fill(ByVal dataSet As aPassesDataSet, ByVal dataRecord As System.Data.IDataRecord) As Integer

        ' Reads the key from the record and converts it to Long, so a missing key throws the same
        ' not-found exception as the Long overload.
        Return Fill(dataSet, CType(dataRecord("PassID"), Long))

    End Function

    Public Overridable Function Fill(ByVal dataSet As aPassesDataSet, ByVal dataRecord As System.Data.DataRow) As Integer

        Return Fill(dataSet, CType(dataRecord("PassID"), Long))

    End Function

    Public Overridable Function Fill(ByVal dataSet As aPassesDataSet, ByVal passID As Long) As Integer Implements IaPassesDataAdapter.Fill
        ' Turns a false result from FillByPassID into aPassesNotFoundException with a localized
        ' message. On success it returns 0, not a row count.
        If Not FillByPassID(dataSet, passID) Then Throw New aPassesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aPasses")))
        Return 0
    End Function

	Public Overridable Function Fill(ByVal dataSet As aPassesDataSet) As Integer Implements IaPassesDataAdapter.Fill
        ' Once GetFillParameters has been called and the first parameter's value set, this
        ' overload fills by that value, which must parse as a Long.
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing Then
			' Goes through the keyed overload, which opens and cleans up its own store and throws
			' if no row has that key.
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
			Return 0
        End If
		' With no key set, loads every row: startRow 0 and maxRows -1 disable paging. The Finally
		' makes sure the store is disposed even if the scan throws.
		Try
            Me.InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


            Me.aPassesSet = dataSet

            Me.LoadChildApasses(0, -1)

            ' Marks the loaded rows as Unchanged, so a later Update does not treat them as
            ' inserts.
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
		Return 0
	End Function

    ''' <summary>
    ''' Seeds a detached row holding passID because ScanByPassID reads its key parameter from
    ''' rowaPasses; returns whether a matching row was loaded.
    ''' </summary>
    Public Overridable Function FillByPassID(ByVal dataSet As aPassesDataSet, ByVal passID As Long) As Boolean Implements IaPassesDataAdapter.FillByPassID

        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Me.aPassesSet = dataSet

        rowaPasses = Me.aPassesSet.aPasses.NewaPassesRow()
        rowaPasses.PassID = passID

		Try
            Me.LoadByPassID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' RcdFound61 was left by LoadDataApasses, which sets it to 1 whenever at least one row was
        ' added.
        If RcdFound61 = 0 Then Return False
        Return True

    End Function

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaPassesDataAdapter.Fill
		' A typed set is filled directly. Any other DataSet gets a freshly filled typed set merged
		' into it.
		Me.aPassesSet = TryCast(dataSet, aPassesDataSet)
		If Me.aPassesSet IsNot Nothing Then Return Fill(Me.aPassesSet)
		Me.aPassesSet = New aPassesDataSet()
		Fill(Me.aPassesSet)
		dataSet.Merge(Me.aPassesSet)
		Return 0
	End Function

#End Region

#Region "FillPage"

    ''' <summary>
    ''' Takes a range of records starting at the specified row and retrieves 
    ''' up to the specified maximum number of rows from the data source
    ''' </summary>
    ''' <param name="dataSet">DataSet filled with data from the data source</param>
    ''' <param name="startRow">Starting row to retrieve from (zero based)</param>
    ''' <param name="maxRows">Maximum number of rows retrieved or -1 if all are retrieved</param>
    Public Overridable Function FillPage(ByVal dataSet As aPassesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaPassesDataAdapter.FillPage
        ' The store and connection are opened before the Try, so an exception raised here skips
        ' Cleanup.
        Me.InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        Me.aPassesSet = dataSet
        Try
            ' Example: startRow 20 and maxRows 10 load rows 21 to 30 in PassID order; maxRows -1
            ' loads everything from startRow on.
            Me.LoadChildApasses(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

#End Region

#Region "GetRecordCount"

    ''' <summary>
    ''' Returns the total number of rows (before FillPage is performed), Same signature
    ''' can be called regardless of primary keys supplied in the fillDataParameters
    ''' </summary>
	Public Overridable Function GetRecordCount() As Integer Implements IaPassesDataAdapter.GetRecordCount
		Try
			InitializeMembers()
			' Assigning to the function name sets the return value, and the Finally still disposes
			' the store afterwards.
			GetRecordCount = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
	End Function

    ''' <summary>
    ''' Counts every row in the table, ignoring any fill parameter. NOLOCK means the count can
    ''' include uncommitted rows.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaPassesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aPasses] WITH (NOLOCK) ", False)
        aPassesSelect1 = cmaPassesSelect1.FetchData()
        ' A NULL from COUNT(*) is treated as 0.
        If aPassesSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aPassesSelect1.GetInt32(0)
        End If
        aPassesSelect1.Close()

        Return recordCount
    End Function

#End Region

#Region "IDataAdapter functions to match interface"

    ''' <summary>
    ''' Builds a single Int64 parameter named PassID once and returns the same array each time. A
    ''' caller sets its Value and then calls Fill(dataSet) to load only that key.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
			Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As System.Data.Common.DbParameter = factory.CreateParameter()
            param1.ParameterName = "PassID"
            param1.DbType = Data.DbType.Int64
            fillDataParameters = (New System.Data.Common.DbParameter() {param1})

        End If
        Return fillDataParameters
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' When the table has a parent-child relationship, this function 
    ''' will perform updates on the DataSet passed in as a Parameter, 
    ''' based on the existing relation 
    ''' </summary>
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaPassesDataAdapter.Update
        Me.InitializeMembers()
        ' CType throws InvalidCastException for a DataSet that is not an aPassesDataSet; only
        ' Nothing reaches the ArgumentException branch.
        Me.aPassesSet = CType(dataSet, aPassesDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If (Not Me.aPassesSet Is Nothing) Then
            Dim row As aPassesDataSet.aPassesRow
            Try
                ' All row writes share one transaction, so they are committed or rolled back
                ' together.
                connDefault.BeginTransaction()
                For Each row In Me.aPassesSet.aPasses
                    Me.rowaPasses = row
                    ' Unchanged rows are skipped. ReadRowApasses must run first because it sets
                    ' Gx_mode, _Gxremove and the original description that the writes use.
                    If Helpers.IsRowChanged(rowaPasses) Then
                        ReadRowApasses()
                        If rowaPasses.RowState = DataRowState.Added Then
                            Me.InsertApasses()
                        ElseIf Me._Gxremove Then
                            Me.Delete()
                        Else
                            Me.UpdateApasses()
                        End If
                    End If
                Next
                connDefault.Commit()
                ' Changes are accepted only after a successful commit, so on failure the rows keep
                ' their pending states and can be retried.
                dataSet.AcceptChanges()
			Catch e As Exception
                ' Any failure undoes all writes from this call before the exception is passed on.
                connDefault.Rollback()
                Throw e
            Finally
                Cleanup()
            End Try
        Else
			Cleanup()
			Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
		Return 0
	End Function

#End Region

#Region "Row methods"

    ''' <summary>
    ''' Adds the row filled by the scan to the table.
    ''' </summary>
    Private Sub LoadRowApasses()

        Me.AddRowApasses()

    End Sub

    Private Sub ReadRowApasses()

        ' Sets the statement type from the row state; Delete overrides it later for deleted rows.
        Me.Gx_mode = Mode.FromRowState(Me.rowaPasses.RowState)
		If Me.rowaPasses.RowState <> DataRowState.Added Then
            ' Modified rows compare against their Original version. Added rows have no Original
            ' version, so the current value is read instead.
            Me.m__PassDescriptionOriginal = Me.rowaPasses("PassDescription", DataRowVersion.Original)
        Else
            Me.m__PassDescriptionOriginal = Me.rowaPasses("PassDescription")
        End If
		Me._Gxremove = Me.rowaPasses.RowState = DataRowState.Deleted
		' A deleted row can only be read through its Original version; cloning that version gives
		' a row whose plain indexer still returns the key and description.
		If Me._Gxremove Then Me.rowaPasses = CType(DataSetUtil.CloneOriginalDataRow(Me.rowaPasses), aPassesDataSet.aPassesRow)

    End Sub

    ''' <summary>
    ''' Reads one row by key without taking locks into rowaPasses, and sets RcdFound61 to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()


        Dim cmd As ReadWriteCommand
        cmd = connDefault.GetCommand("SELECT [PassID], [PassDescription] FROM [aPasses] WITH (NOLOCK) WHERE [PassID] = @PassID ", False)
        ' The parameter is added only when the command has none, so it is never added twice to the
        ' same command object.
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PassID", Data.DbType.Int64))
        End If
        cmd.SetParameter(0, rowaPasses("PassID"))

        Dim reader As System.Data.IDataReader

        reader = cmd.FetchData()
        If cmd.HasMoreRows Then
            RcdFound61 = 1
			rowaPasses("PassID") = dsDefault.Db.GetInt64(reader, 0)
            rowaPasses("PassDescription") = dsDefault.Db.GetString(reader, 1)

			sMode61 = Gx_mode
			Gx_mode = StatementType.[Select]
			Gx_mode = sMode61

        Else
            RcdFound61 = 0
        End If
        reader.Close()
    End Sub

    ''' <summary>
    ''' Inserts skip the check. For updates and deletes, the row is re-read under UPDLOCK so it
    ''' stays locked until the transaction ends while the description is compared.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyApasses()

        If Gx_mode <> StatementType.Insert Then
            Dim reader As System.Data.IDataReader
            Dim cmd As ReadWriteCommand



            cmd = connDefault.GetCommand("SELECT [PassID], [PassDescription] FROM [aPasses] WITH (UPDLOCK) WHERE [PassID] = @PassID ", False)
            If cmd.IDbCommand.Parameters.Count = 0 Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PassID", Data.DbType.Int64))
            End If
            cmd.SetParameter(0, rowaPasses("PassID"))


            reader = cmd.FetchData()

            ' A row held by another session raises aPassesDataLockedException instead of a
            ' compare.
            If cmd.Locked Then
                reader.Close()
                Throw New aPassesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aPasses")))
            End If

			' Example: loaded as "Gold" and changed by someone else to "Silver" gives a mismatch
			' and aPassesDataChangedException; a row deleted meanwhile has no rows and raises the
			' same exception.
			If Not (cmd.HasMoreRows AndAlso StringUtil.ObjectStringEquals(Me.m__PassDescriptionOriginal, dsDefault.Db.GetString(reader, 1))) Then
                reader.Close()
                Throw New aPassesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aPasses")))
            End If

            reader.Close()
        End If

    End Sub

#End Region

#Region "Insert records"
    Private Sub InsertApasses()
		' Gx_mode is Insert here, so the concurrency call returns at once; aPassesUpdating is then
		' raised before the INSERT.
		Me.CheckOptimisticConcurrencyApasses()
		Me.AfterConfirmApasses()

        Dim reader As System.Data.IDataReader
        Dim cmd As ReadWriteCommand
        ' One batch inserts the row and returns the identity value generated in this scope.
        cmd = connDefault.GetCommand("INSERT INTO [aPasses] ([PassDescription]) VALUES (@PassDescription); SELECT SCOPE_IDENTITY()", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PassDescription", Data.DbType.AnsiString, 250))
        ' With UniqueIndex in the mask, a duplicate is reported through DupKey instead of
        ' surfacing as a provider error.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.UniqueIndex

        cmd.SetParameter(0, rowaPasses("PassDescription"))

        reader = cmd.FetchData()
        If cmd.DupKey Then
            reader.Close()
            Throw New System.Data.ConstraintException(String.Format(System.Globalization.CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aPasses")))
        End If
		' SCOPE_IDENTITY comes back as a decimal, for example 17, which becomes 17 as Long. It is
		' written back so the caller's row holds the new key.
		rowaPasses.PassID = CType(reader.GetDecimal(0), Long)


		reader.Close()
        Me.OnaPassesUpdated(New aPassesEventArgs(rowaPasses, Data.StatementType.Insert))


		Me.EndLevelApasses()

    End Sub
#End Region

#Region "Update records"
    ''' <summary>
    ''' The concurrency check runs before the UPDATE, so a changed or locked row aborts the whole
    ''' Update call.
    ''' </summary>
    Private Sub UpdateApasses()
		Me.CheckOptimisticConcurrencyApasses()

		Me.AfterConfirmApasses()

        Dim cmd As ReadWriteCommand
        cmd = connDefault.GetCommand("UPDATE [aPasses] SET [PassDescription]=@PassDescription  WHERE [PassID] = @PassID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PassDescription", Data.DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PassID", Data.DbType.Int64))
        End If

        cmd.SetParameter(0, rowaPasses("PassDescription"))
        cmd.SetParameter(1, rowaPasses("PassID"))

        ' The statement is keyed on PassID and only rewrites the description.
        cmd.ExecuteStmt()

        Me.OnaPassesUpdated(New aPassesEventArgs(rowaPasses, Data.StatementType.Update))


		Me.EndLevelApasses()

    End Sub
#End Region

#Region "Delete records"
    Private Sub Delete()

        ' Setting Delete makes the concurrency check run and makes aPassesUpdating report a
        ' delete.
        Me.Gx_mode = StatementType.Delete
        Me.CheckOptimisticConcurrencyApasses()
        Me.AfterConfirmApasses()

        Dim cmd As ReadWriteCommand
        cmd = connDefault.GetCommand("DELETE FROM [aPasses]  WHERE [PassID] = @PassID", False)
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PassID", Data.DbType.Int64))
        End If
        ' With ForeignKey in the mask, a reference from another table sets ForeignKeyError instead
        ' of throwing, and the next check turns it into InvalidDeleteException.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKey

        cmd.SetParameter(0, rowaPasses("PassID"))

        cmd.ExecuteStmt()
        If cmd.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()

        Me.OnaPassesUpdated(New aPassesEventArgs(rowaPasses, Data.StatementType.Delete))
        Me.rowaPasses.Delete()
		sMode61 = Gx_mode
        Gx_mode = StatementType.Delete
		Me.EndLevelApasses()
        Gx_mode = sMode61


    End Sub
#End Region

#Region "EndLevel methods"
    ''' <summary>
    ''' Clears the modified flag once a row write has finished.
    ''' </summary>
    Private Sub EndLevelApasses()

        Me.IsModified = 0

    End Sub
#End Region

#Region "DB Scan records"
    ''' <summary>
    ''' Loads the rows whose key equals rowaPasses.PassID, using the same three query shapes as
    ''' ScanStartApasses.
    ''' </summary>
    Private Sub ScanByPassID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim pageStartRow As Integer
        Dim pageEndRow As Integer

        Me.m_WhereString = " WHERE TM1.[PassID] = @PassID"
        If maxRows >= 0 Then
            ' The first page can use TOP n; later pages number rows with ROW_NUMBER and filter on
            ' that number.
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString61 & "  FROM [aPasses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PassID]"
            Else
                ' Example: startRow 20 and maxRows 10 give BETWEEN 21 AND 30, because ROW_NUMBER
                ' starts at 1 while startRow is zero-based.
                pageStartRow = startRow + 1
                pageEndRow = startRow + maxRows
                Me.scmdbuf = " SELECT * FROM (" & " SELECT  " & Me.m_SelectString61 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[PassID] ) AS DK_PAGENUM  " & " FROM [aPasses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE" & " WHERE DK_PAGENUM BETWEEN " & pageStartRow.ToString() & " AND " & pageEndRow.ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString61 & " FROM [aPasses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PassID] "
        End If

        cmaPassesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)


		If cmaPassesSelect4.IDbCommand.Parameters.Count = 0 Then
			cmaPassesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PassID", Data.DbType.Int64))
		End If
        ' The key comes from the row FillByPassID seeded, so that row must be in place before this
        ' scan.
        cmaPassesSelect4.SetParameter(0, rowaPasses("PassID"))
        aPassesSelect4 = cmaPassesSelect4.FetchData()
        ' The flag is reset, and ScanLoadApasses copies the row the reader is positioned on, if
        ' any, setting the flag back to 1.
        Me.RcdFound61 = 0
        Me.ScanLoadApasses()


        Me.LoadDataApasses(maxRows)

    End Sub

    Private Sub ScanStartApasses(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim pageStartRow As Integer
        Dim pageEndRow As Integer

        ' No filter here, so every row in the table is a candidate.
        Me.m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' Example: maxRows 10 at startRow 0 gives TOP 10. maxRows -1 falls through to the
                ' unlimited SELECT, and maxRows 0 gives TOP 0, which returns nothing.
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & Me.m_SelectString61 & "  FROM [aPasses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PassID]"
            Else
                pageStartRow = startRow + 1
                pageEndRow = startRow + maxRows
                Me.scmdbuf = " SELECT * FROM (" & " SELECT  " & Me.m_SelectString61 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[PassID] ) AS DK_PAGENUM  " & " FROM [aPasses] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE" & " WHERE DK_PAGENUM BETWEEN " & pageStartRow.ToString() & " AND " & pageEndRow.ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & Me.m_SelectString61 & " FROM [aPasses] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[PassID] "
        End If

        cmaPassesSelect4 = connDefault.GetCommand(Me.scmdbuf, False)

        aPassesSelect4 = cmaPassesSelect4.FetchData()
        Me.RcdFound61 = 0
        Me.ScanLoadApasses()

        Me.LoadDataApasses(maxRows)

    End Sub

    Private Sub ScanNextApasses()

        ' Advances the reader and records whether a row was there, then copies it.
        cmaPassesSelect4.HasMoreRows = aPassesSelect4.Read()
        Me.RcdFound61 = 0
        Me.ScanLoadApasses()

    End Sub

    Private Sub ScanLoadApasses()

		' Any read resets the statement type to Select.
		Gx_mode = StatementType.[Select]

        ' Writes the current reader row into rowaPasses without adding it to the table;
        ' LoadRowApasses does the adding.
        If cmaPassesSelect4.HasMoreRows Then
            Me.RcdFound61 = 1
            rowaPasses("PassID") = dsDefault.Db.GetInt64(aPassesSelect4, 0)
            rowaPasses("PassDescription") = dsDefault.Db.GetString(aPassesSelect4, 1)

        End If

    End Sub

    Private Sub ScanEndApasses()

        ' Closes the reader opened by the scan start.
        Me.aPassesSelect4.Close()

    End Sub
#End Region

#Region "Confirm methods"
    Private Sub AfterConfirmApasses()
        ' Raised before each write, with the row and its statement type.
        Me.OnaPassesUpdating(New aPassesEventArgs(rowaPasses, Me.Gx_mode))
    End Sub
#End Region

#Region "Create new rows"

    Private Sub CreateNewRowApasses()

        ' The new row is detached until AddRowApasses puts it in the table, so filling it has no
        ' effect on the table.
        rowaPasses = Me.aPassesSet.aPasses.NewaPassesRow()

    End Sub

#End Region

#Region "Load child records"

    Private Sub LoadChildApasses(ByVal startRow As Integer, ByVal maxRows As Integer)

		Me.CreateNewRowApasses()

		' BeginLoadData suspends constraint checks while rows stream in; the caller's setting is
		' put back afterwards.
		Dim callerEnforceConstraints As Boolean = Me.aPassesSet.EnforceConstraints
        Me.aPassesSet.aPasses.BeginLoadData()

        Me.ScanStartApasses(startRow, maxRows)

        Me.aPassesSet.aPasses.EndLoadData()

        Me.aPassesSet.EnforceConstraints = callerEnforceConstraints

    End Sub


    ''' <summary>
    ''' Example: with three reader rows and maxRows 2, the loop adds two rows and stops when
    ''' pageRowCount equals 2. With maxRows -1, that test never stops the loop, so all three rows
    ''' are added.
    ''' </summary>
    Private Sub LoadDataApasses(ByVal maxRows As Integer)

        Dim pageRowCount As Integer = 0

        If Me.RcdFound61 <> 0 Then
            ' Copies the current reader row again; it does not advance the reader.
            Me.ScanLoadApasses()
            Do While Me.RcdFound61 <> 0 AndAlso pageRowCount <> maxRows

                pageRowCount += 1
                Me.LoadRowApasses()
                ' A fresh row is created after each add, so the next reader row is not written
                ' into the row just added.
                Me.CreateNewRowApasses()
                Me.ScanNextApasses()

            Loop
        End If


		' When the reader runs out, the flag is 0 even though rows were added; setting it to 1
		' lets FillByPassID report success.
		If pageRowCount > 0 Then Me.RcdFound61 = 1


        Me.ScanEndApasses()

        If (Me.aPassesSet.aPasses.Count > 0) Then
            ' Leaves rowaPasses on the last row in the table, or on the unused detached row when
            ' nothing was loaded.
            Me.rowaPasses = Me.aPassesSet.aPasses(Me.aPassesSet.aPasses.Count - 1)
        End If


    End Sub


    ''' <summary>
    ''' Same load pattern as LoadChildApasses, but keyed by PassID and without creating a new row
    ''' first.
    ''' </summary>
    Private Sub LoadByPassID(ByVal startRow As Integer, ByVal maxRows As Integer)


		Dim callerEnforceConstraints As Boolean = Me.aPassesSet.EnforceConstraints
        Me.aPassesSet.aPasses.BeginLoadData()

        Me.ScanByPassID(startRow, maxRows)

        Me.aPassesSet.aPasses.EndLoadData()

        Me.aPassesSet.EnforceConstraints = callerEnforceConstraints

        If (Me.aPassesSet.aPasses.Count > 0) Then
            Me.rowaPasses = Me.aPassesSet.aPasses(Me.aPassesSet.aPasses.Count - 1)
        End If

    End Sub

#End Region

#Region "Add a row"

    Private Sub AddRowApasses()
        ' Appends the filled row to the typed table.
        Me.aPassesSet.aPasses.AddaPassesRow(Me.rowaPasses)
    End Sub

#End Region

#Region "Raise events"

    Private Sub OnaPassesUpdated(ByVal e As aPassesEventArgs)
        RaiseEvent aPassesUpdated(Me, e)
    End Sub

    Private Sub OnaPassesUpdating(ByVal e As aPassesEventArgs)
        RaiseEvent aPassesUpdating(Me, e)
    End Sub

#End Region

#Region "Cleanup"

    Protected Sub Cleanup()
        ' Disposes the per-call store; a later operation must run InitializeMembers again before
        ' using dsDefault.
        dsDefault.Dispose()
    End Sub

#End Region

#Region "Initialize variables"

    Private Sub Initialize()

        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Table names for messages come from the "Tables" resource of this assembly.
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        Me.RcdFound61 = 0
        Me.scmdbuf = ""

        Me.recordCount = 0

        Me._Gxremove = False
        ' A new plain Object is used as the starting value until ReadRowApasses stores the real
        ' description.
        Me.m__PassDescriptionOriginal = New System.Object()

        Me.IsModified = 0
        Me.m_WhereString = ""

		' The thread-slot transaction is used when none is set or when the current one came from
		' the slot, so an explicitly assigned transaction is never replaced.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			m_TransactionFromSlot = True
		End If


    End Sub

#End Region

#Region "Supporting classes"
    ''' <summary>
    ''' Passed to both events; it carries the affected row and the statement type of the write.
    ''' </summary>
    Public Class aPassesEventArgs
        Inherits System.EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As aPassesDataSet.aPassesRow

        Public Sub New(ByVal row As aPassesDataSet.aPassesRow, ByVal statementType As System.Data.StatementType)
            MyBase.New()
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As aPassesDataSet.aPassesRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As aPassesDataSet.aPassesRow)
                m_dataRow = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Raised by Fill(dataSet, passID) when no row has the key. The protected constructor lets the
    ''' serializable exception be rebuilt from serialized data.
    ''' </summary>
    <Serializable()> _
    Public Class aPassesNotFoundException
        Inherits DeKlarit.DataNotFoundException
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
    ''' Raised when the concurrency read finds the row locked by another session.
    ''' </summary>
    <Serializable()> _
    Public Class aPassesDataLockedException
        Inherits DeKlarit.DataLockedException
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
    ''' Raised when the stored description no longer matches the loaded value, or when the row is
    ''' gone.
    ''' </summary>
    <Serializable()> _
    Public Class aPassesDataChangedException
        Inherits DeKlarit.DataChangedException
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
