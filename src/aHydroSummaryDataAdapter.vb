' Reads and writes rows of the aHydroSummary SQL Server table through a typed
' aHydroSummaryDataSet, acting as an IDataAdapter. Each public call first builds a fresh dataset
' reference and DataStore in InitializeMembers. It then opens a connection tied to the current
' transaction and disposes the DataStore in Cleanup when done. Loads go through one shared scan
' command and reader: a Scan method builds the SELECT (whole table, by key, by JobID or by
' ChargeTypeID, optionally paged), and LoadDataAhydrosummary copies reader records into new table
' rows one at a time. Update walks the changed rows inside one transaction and checks each against
' the database's current values under an update lock. It then runs INSERT, UPDATE or DELETE and
' raises an event before and after each write.
Option Strict Off
Option Explicit On

Imports System
Imports System.Resources
Imports System.Globalization
Imports System.Reflection
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Runtime.Serialization

''' <summary>
''' Keeps all working state of a call in instance fields (current row, scan reader, captured
''' originals, mode flags), so the private steps below only work in the order the public entry
''' points drive them, and one instance serves one call at a time.
''' </summary>
Public Class aHydroSummaryDataAdapter
    Implements IDataAdapter
    Implements IaHydroSummaryDataAdapter

    ''' <summary>
    ''' Typed dataset that loads write into and Update reads from; InitializeMembers replaces it
    ''' with an empty one, so each public method assigns the caller's dataset only after that call.
    ''' </summary>
    Private aHydroSummarySet As aHydroSummaryDataSet

    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection; when left unset, Initialize fills it from the
    ''' thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
    ''' setter, so the next Initialize reads the slot again instead of keeping the earlier value.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' Row cursor shared by every step: in a keyed Fill it first carries only the search key for
    ''' the scan parameter, then becomes the pending row each reader record is copied into; in
    ''' Update it is the row being saved, or a copy of its original values when the row was deleted.
    ''' </summary>
    Private rowaHydroSummary As aHydroSummaryDataSet.aHydroSummaryRow

    ''' <summary>
    ''' Created lazily by GetFillParameters and kept, so a Value the caller sets on its first
    ''' element is seen later by the parameterless Fill.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Column list shared by every scan; its order fixes the reader ordinals 0 to 8 that
    ''' ScanLoadAhydrosummary reads, so a column added here must be read at the matching index
    ''' there.
    ''' </summary>
    Private ReadOnly m_SelectString41 As String = "TM1.[HydroSummaryID], TM1.[HydroSummaryCharge], TM1.[HydroSummaryQuantity], TM1.[HydroSummaryQuoteUnit], TM1.[HydroSummaryVariance], TM1.[HydroSummaryTotal], TM1.[HydroSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID]"

    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE statement has run, with the row and the statement
    ''' type.
    ''' </summary>
    Public Event aHydroSummaryUpdated As aHydroSummaryUpdateEventHandler

    ''' <summary>
    ''' Raised after the concurrency check and before the SQL statement runs; an exception thrown by
    ''' a handler reaches the Catch in Update and rolls back the whole batch.
    ''' </summary>
    Public Event aHydroSummaryUpdating As aHydroSummaryUpdateEventHandler

    ''' <summary>
    ''' 1 while the scan reader is positioned on a record, and after LoadDataAhydrosummary 1 when at
    ''' least one row was loaded; FillByHydroSummaryID turns a 0 here into a False result.
    ''' </summary>
    Private RcdFound41 As Short

    ''' <summary>
    ''' Reset to 0 by Initialize and by EndLevelAhydrosummary after each saved row.
    ''' </summary>
    Private IsModified As Short

    ''' <summary>
    ''' Last COUNT(*) result; 0 when the query returned NULL.
    ''' </summary>
    Private recordCount As Integer

    ''' <summary>
    ''' SQL text built by the current scan before GetCommand turns it into a command.
    ''' </summary>
    Private scmdbuf As String

    ''' <summary>
    ''' Filter clause of the current scan, kept apart so the paged and unpaged query shapes share
    ''' it.
    ''' </summary>
    Private m_WhereString As String

    ''' <summary>
    ''' True when the row being saved was deleted in the dataset; ReadRowAhydrosummary sets it and
    ''' Update uses it to choose Delete.
    ''' </summary>
    Private _Gxremove As Boolean

    ''' <summary>
    ''' First half of the concurrency comparison; splitting the test in two lets the second half
    ''' stop before reading further columns once a difference is found.
    ''' </summary>
    Private _Condition As Boolean

    ''' <summary>
    ''' Created anew by every InitializeMembers and disposed by every Cleanup, so it is usable only
    ''' between those two calls.
    ''' </summary>
    Private dsDefault As DataStore

    ''' <summary>
    ''' Source of the message formats used in exception texts, such as "inex", "lock" and "waschg".
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager

    ''' <summary>
    ''' Table display names from this assembly's "Tables" resources, inserted into those message
    ''' formats.
    ''' </summary>
    Private resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' Connection for the current call, obtained from dsDefault with daCurrentTransaction.
    ''' </summary>
    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Command and reader for GetRecordCountByChargeTypeID; the Select2 pair serves the JobID count
    ''' and the Select3 pair the whole-table count.
    ''' </summary>
    Private cmaHydroSummarySelect1 As ReadWriteCommand

    Private aHydroSummarySelect1 As IDataReader

    Private cmaHydroSummarySelect2 As ReadWriteCommand

    Private aHydroSummarySelect2 As IDataReader

    Private cmaHydroSummarySelect3 As ReadWriteCommand

    Private aHydroSummarySelect3 As IDataReader

    ''' <summary>
    ''' Command and reader shared by every scan: a Scan method opens it, ScanNextAhydrosummary
    ''' advances it, ScanLoadAhydrosummary copies from it and ScanEndAhydrosummary closes it.
    ''' </summary>
    Private cmaHydroSummarySelect6 As ReadWriteCommand

    Private aHydroSummarySelect6 As IDataReader

    ''' <summary>
    ''' Statement kind of the row being processed; CheckOptimisticConcurrencyAhydrosummary skips
    ''' Insert, and the Updating event reports this value.
    ''' </summary>
    Private Gx_mode As StatementType

    ''' <summary>
    ''' Holds Gx_mode while it is changed for a moment, so it can be restored.
    ''' </summary>
    Private sMode41 As StatementType

    ''' <summary>
    ''' Column value the row had when loaded, captured by ReadRowAhydrosummary and compared with the
    ''' database in CheckOptimisticConcurrencyAhydrosummary; the next seven fields do the same for
    ''' the other columns. Initialize sets them to bare Objects, which equal no column value, so the
    ''' check must follow ReadRowAhydrosummary.
    ''' </summary>
    Private m__HydroSummaryChargeOriginal As Object

    Private m__HydroSummaryQuantityOriginal As Object

    Private m__HydroSummaryQuoteUnitOriginal As Object

    Private m__HydroSummaryVarianceOriginal As Object

    Private m__HydroSummaryTotalOriginal As Object

    Private m__HydroSummaryVarianceTotalOriginal As Object

    Private m__JobIDOriginal As Object

    Private m__ChargeTypeIDOriginal As Object

    ''' <summary>
    ''' Must run at the start of each public call, before dsDefault, the resource managers or
    ''' aHydroSummarySet are used; it drops the previous dataset reference, resets state in
    ''' Initialize and builds a new DataStore for the SqlClient provider from
    ''' Configuration.ConnectionString and the thread transaction slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        aHydroSummarySet = New aHydroSummaryDataSet()

        Initialize()

        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Setting the transaction here marks it as caller-supplied, so Initialize keeps it instead of
    ''' reading the thread slot.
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

    ''' <summary>
    ''' Always reports Passthrough, and assignments are ignored.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction _
        Implements IDataAdapter.MissingMappingAction
        Get
        Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore, and assignments are ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction _
        Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every get, so mappings a caller adds are lost and never
    ''' affect a Fill.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection _
        Implements IDataAdapter.TableMappings
        Get
            Dim tMappings As DataTableMappingCollection = New DataTableMappingCollection()

            Return tMappings
        End Get
    End Property

    ''' <summary>
    ''' Reads no schema from the database: it returns the tables already in the dataset, whatever
    ''' schemaType is.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() _
     Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(tables, 0)

        Return tables
    End Function

    ''' <summary>
    ''' These overloads read the HydroSummaryID column of the record or row as a Long and load that
    ''' one record, throwing when it is not found.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aHydroSummaryDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("HydroSummaryID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aHydroSummaryDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("HydroSummaryID")))
    End Function

    ''' <summary>
    ''' Loads one record by key into dataSet; throws aHydroSummaryNotFoundException when no row
    ''' matches and otherwise returns 0, not a row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aHydroSummaryDataSet, ByVal hydroSummaryID As Long) As Integer _
     Implements IaHydroSummaryDataAdapter.Fill

        If Not FillByHydroSummaryID(dataSet, hydroSummaryID) Then
            Throw New aHydroSummaryNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aHydroSummary")))
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Without a fill parameter value, loads every row of the table (startRow 0, maxRows -1) into
    ''' dataSet.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aHydroSummaryDataSet) As Integer _
     Implements IaHydroSummaryDataAdapter.Fill
        ' After GetFillParameters has been called and the first parameter's Value set, Fill
        ' loads a single record by it. The Value must hold an integer, or parsing throws.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                ' InitializeMembers comes before the assignment of aHydroSummarySet, because it
                ' replaces that field with a fresh empty dataset.
                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

                aHydroSummarySet = dataSet
                LoadChildAhydrosummary(0, -1)
                ' AcceptChanges marks the loaded rows Unchanged, so a later Update only sends
                ' edits made after the load.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    Public Overridable Function FillByHydroSummaryID(ByVal dataSet As aHydroSummaryDataSet, ByVal hydroSummaryID As Long) As Boolean _
     Implements IaHydroSummaryDataAdapter.FillByHydroSummaryID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        aHydroSummarySet = dataSet
        rowaHydroSummary = aHydroSummarySet.aHydroSummary.NewaHydroSummaryRow
        rowaHydroSummary.HydroSummaryID = hydroSummaryID

        Try
            LoadByHydroSummaryID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' Cleanup disposes only the DataStore, so RcdFound41 still holds the scan's result here.
        If RcdFound41 = 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Loads every row with the given ChargeTypeID and returns 0 whatever the number of rows;
    ''' GetRecordCountByChargeTypeID gives the count.
    ''' </summary>
    Public Overridable Function FillByChargeTypeID(ByVal dataSet As aHydroSummaryDataSet, ByVal chargeTypeID As Long) As Integer _
     Implements IaHydroSummaryDataAdapter.FillByChargeTypeID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        aHydroSummarySet = dataSet
        rowaHydroSummary = aHydroSummarySet.aHydroSummary.NewaHydroSummaryRow
        rowaHydroSummary.ChargeTypeID = chargeTypeID

        Try
            LoadByChargeTypeID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillByChargeTypeID: rows are ordered by HydroSummaryID, so startRow 20 with
    ''' maxRows 10 loads rows 21 to 30 of that order, and maxRows below 0 loads all matches.
    ''' </summary>
    Public Overridable Function FillPageByChargeTypeID(ByVal dataSet As aHydroSummaryDataSet, ByVal chargeTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
     Implements IaHydroSummaryDataAdapter.FillPageByChargeTypeID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        aHydroSummarySet = dataSet
        rowaHydroSummary = aHydroSummarySet.aHydroSummary.NewaHydroSummaryRow
        rowaHydroSummary.ChargeTypeID = chargeTypeID

        Try
            LoadByChargeTypeID(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' The Finally disposes the DataStore even when the count query throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer _
     Implements IaHydroSummaryDataAdapter.GetRecordCountByChargeTypeID
        Try
            InitializeMembers()

            Return GetInternalRecordCountByChargeTypeID(chargeTypeID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' NOLOCK lets the count read uncommitted rows without waiting on locks, so it can differ
        ' from what a following Fill returns.
        cmaHydroSummarySelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aHydroSummary] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)

        ' The parameter is added only when the command has none yet, so a command that GetCommand
        ' returns with its parameter in place does not get a second one; every command below
        ' follows the same pattern.
        If cmaHydroSummarySelect1.IDbCommand.Parameters.Count = 0 Then
            cmaHydroSummarySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
        End If

        cmaHydroSummarySelect1.SetParameter(0, chargeTypeID)

        ' Column 0 is read right after FetchData with no Read call, so FetchData leaves the reader
        ' on the first row.
        aHydroSummarySelect1 = cmaHydroSummarySelect1.FetchData()

        ' A NULL result is mapped to 0 before the Int32 read.
        If aHydroSummarySelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aHydroSummarySelect1.GetInt32(0)
        End If

        aHydroSummarySelect1.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Same as FillByChargeTypeID but filtered by JobID; the new row only carries the key for
    ''' ScanByJobID.
    ''' </summary>
    Public Overridable Function FillByJobID(ByVal dataSet As aHydroSummaryDataSet, ByVal jobID As Long) As Integer _
     Implements IaHydroSummaryDataAdapter.FillByJobID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        aHydroSummarySet = dataSet
        rowaHydroSummary = aHydroSummarySet.aHydroSummary.NewaHydroSummaryRow
        rowaHydroSummary.JobID = jobID

        Try
            LoadByJobID(0, -1)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Pages by JobID the way FillPageByChargeTypeID pages by ChargeTypeID.
    ''' </summary>
    Public Overridable Function FillPageByJobID(ByVal dataSet As aHydroSummaryDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
     Implements IaHydroSummaryDataAdapter.FillPageByJobID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        aHydroSummarySet = dataSet
        rowaHydroSummary = aHydroSummarySet.aHydroSummary.NewaHydroSummaryRow
        rowaHydroSummary.JobID = jobID

        Try
            LoadByJobID(startRow, maxRows)

            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCountByJobID(ByVal jobID As Long) As Integer _
     Implements IaHydroSummaryDataAdapter.GetRecordCountByJobID
        Try
            InitializeMembers()

            Return GetInternalRecordCountByJobID(jobID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByJobID(ByVal jobID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' Same uncommitted-read count as the ChargeTypeID version, filtered by JobID.
        cmaHydroSummarySelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aHydroSummary] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If cmaHydroSummarySelect2.IDbCommand.Parameters.Count = 0 Then
            cmaHydroSummarySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        cmaHydroSummarySelect2.SetParameter(0, jobID)

        aHydroSummarySelect2 = cmaHydroSummarySelect2.FetchData()

        If aHydroSummarySelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aHydroSummarySelect2.GetInt32(0)
        End If

        aHydroSummarySelect2.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' A typed dataset is filled in place; any other DataSet gets a new typed dataset filled with
    ''' every row and merged into it, so the caller's set gains the aHydroSummary table and its
    ''' rows. Returns 0 either way.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer
        Me.aHydroSummarySet = TryCast(dataSet, aHydroSummaryDataSet)
        If Not Me.aHydroSummarySet Is Nothing Then
            ' Resolves to the aHydroSummaryDataSet overload because the field is typed, not back
            ' to this method.
            Return Me.Fill(Me.aHydroSummarySet)
        Else
            aHydroSummarySet = New aHydroSummaryDataSet()
            Me.Fill(Me.aHydroSummarySet)
            dataSet.Merge(aHydroSummarySet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Explicit IDataAdapter and IaHydroSummaryDataAdapter entry points that both route to the
    ''' public Fill(DataSet).
    ''' </summary>
    Private Function iIDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill
        Return Me.Fill((dataSet))
    End Function

    Private Function IaHydroSummaryDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IaHydroSummaryDataAdapter.Fill
        Return Me.Fill((dataSet))
    End Function


    ''' <summary>
    ''' Loads one page of the whole table ordered by HydroSummaryID; maxRows below 0 loads
    ''' everything from the start.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aHydroSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
     Implements IaHydroSummaryDataAdapter.FillPage
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        aHydroSummarySet = dataSet
        Try
            LoadChildAhydrosummary(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Counts every row of the table with an uncommitted read, disposing the DataStore afterwards.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer _
     Implements IaHydroSummaryDataAdapter.GetRecordCount
        Try
            InitializeMembers()

            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaHydroSummarySelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aHydroSummary] WITH (NOLOCK) ", False)

        aHydroSummarySelect3 = cmaHydroSummarySelect3.FetchData()

        If aHydroSummarySelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aHydroSummarySelect3.GetInt32(0)
        End If

        aHydroSummarySelect3.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' The parameter is created once and the same array is returned on every call, so setting Value
    ''' on element 0 is what makes the parameterless Fill load by that key; the value must parse as
    ''' a Long.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() _
     Implements IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim fillParam As DbParameter

            fillParam = dbFactory.CreateParameter()

            fillParam.ParameterName = "HydroSummaryID"
            fillParam.DbType = DbType.Int64

            Me.fillDataParameters = New DbParameter() {fillParam}
        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Saves each changed row of the aHydroSummary table in one transaction, choosing INSERT for
    ''' added rows, DELETE for deleted ones and UPDATE otherwise. Any failure rolls back every
    ''' statement and is rethrown. A DataSet that is not an aHydroSummaryDataSet fails in CType
    ''' before the Nothing check, and Nothing raises ArgumentException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer
        Dim rowaHydroSummary As aHydroSummaryDataSet.aHydroSummaryRow

        InitializeMembers()

        Me.aHydroSummarySet = CType(dataSet, aHydroSummaryDataSet)

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        If Not Me.aHydroSummarySet Is Nothing Then
            Try
                ' All rows share this transaction, so one failing row also undoes the rows written
                ' before it.
                connDefault.BeginTransaction()

                For Each rowaHydroSummary In Me.aHydroSummarySet.aHydroSummary
                    Me.rowaHydroSummary = rowaHydroSummary

                    ' Rows that Helpers.IsRowChanged reports as unchanged are skipped without any
                    ' database call.
                    If Helpers.IsRowChanged(Me.rowaHydroSummary) Then
                        ' Must run before the write: it sets Gx_mode, captures the original values
                        ' for the concurrency check and sets _Gxremove.
                        ReadRowAhydrosummary()

                        If Me.rowaHydroSummary.RowState = DataRowState.Added Then

                            InsertAhydrosummary()
                        ElseIf _Gxremove Then

                            Delete()
                        Else

                            UpdateAhydrosummary()
                        End If

                    End If
                Next

                ' Row states are accepted only after Commit succeeds. If Commit throws, the
                ' transaction is rolled back and the rows stay marked as changed.
                connDefault.Commit()

                dataSet.AcceptChanges()
            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            ' Cleanup runs here because the Finally above covers only the branch that has a
            ' dataset.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Interface entry points for Update; both pass the DataSet through unchanged.
    ''' </summary>
    Private Function iIDataAdapterUpdate(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Return Me.Update(dataSet)
    End Function

    Private Function IAHydroSummaryDataAdapterUpdate(ByVal dataSet As System.Data.DataSet) As Integer Implements IaHydroSummaryDataAdapter.Update
        Return Me.Update(dataSet)
    End Function

    ''' <summary>
    ''' Adds the pending row to the table as one step of the load loop.
    ''' </summary>
    Private Sub LoadRowAhydrosummary()
        AddRowAhydrosummary()
    End Sub

    ''' <summary>
    ''' For rows that are not Added, originals come from DataRowVersion.Original, the values as of
    ''' the last AcceptChanges; Added rows have no original version, so their current values are
    ''' taken. Gx_mode follows the row state through Mode.FromRowState.
    ''' </summary>
    Private Sub ReadRowAhydrosummary()
        Gx_mode = Mode.FromRowState(rowaHydroSummary.RowState)

        If Not rowaHydroSummary.RowState = DataRowState.Added Then
            m__HydroSummaryChargeOriginal = rowaHydroSummary("HydroSummaryCharge", DataRowVersion.Original)
            m__HydroSummaryQuantityOriginal = rowaHydroSummary("HydroSummaryQuantity", DataRowVersion.Original)
            m__HydroSummaryQuoteUnitOriginal = rowaHydroSummary("HydroSummaryQuoteUnit", DataRowVersion.Original)
            m__HydroSummaryVarianceOriginal = rowaHydroSummary("HydroSummaryVariance", DataRowVersion.Original)
            m__HydroSummaryTotalOriginal = rowaHydroSummary("HydroSummaryTotal", DataRowVersion.Original)
            m__HydroSummaryVarianceTotalOriginal = rowaHydroSummary("HydroSummaryVarianceTotal", DataRowVersion.Original)
            m__JobIDOriginal = rowaHydroSummary("JobID", DataRowVersion.Original)
            m__ChargeTypeIDOriginal = rowaHydroSummary("ChargeTypeID", DataRowVersion.Original)

        Else
            m__HydroSummaryChargeOriginal = rowaHydroSummary("HydroSummaryCharge")
            m__HydroSummaryQuantityOriginal = rowaHydroSummary("HydroSummaryQuantity")
            m__HydroSummaryQuoteUnitOriginal = rowaHydroSummary("HydroSummaryQuoteUnit")
            m__HydroSummaryVarianceOriginal = rowaHydroSummary("HydroSummaryVariance")
            m__HydroSummaryTotalOriginal = rowaHydroSummary("HydroSummaryTotal")
            m__HydroSummaryVarianceTotalOriginal = rowaHydroSummary("HydroSummaryVarianceTotal")
            m__JobIDOriginal = rowaHydroSummary("JobID")
            m__ChargeTypeIDOriginal = rowaHydroSummary("ChargeTypeID")

        End If

        ' A deleted DataRow cannot be read in its current version, so the cursor is replaced by a
        ' copy holding its original values, and the DELETE and the events then work on that copy.
        _Gxremove = rowaHydroSummary.RowState = DataRowState.Deleted

        If _Gxremove Then
            rowaHydroSummary = DataSetUtil.CloneOriginalDataRow(rowaHydroSummary)
        End If
    End Sub

    ''' <summary>
    ''' Called only after a write reports a foreign key error, to name the cause: it looks up JobID
    ''' in aJobs, then ChargeTypeID in aChargeType, and throws the parent-specific exception for the
    ''' first one missing. When both parents exist it throws the generic
    ''' ForeignKeyNotFoundException, so it never returns normally.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAhydrosummary()
        Dim cmd As ReadWriteCommand

        Dim reader As IDataReader

        cmd = connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        cmd.SetParameter(0, rowaHydroSummary("JobID"))

        reader = cmd.FetchData()

        ' HasMoreRows False means no parent row exists; the reader is closed before the throw.
        If Not cmd.HasMoreRows Then
            reader.Close()
            Throw New aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobs")))
        End If

        reader.Close()
        cmd = connDefault.GetCommand("SELECT [ChargeTypeID] FROM [aChargeType] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID ", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
        End If

        cmd.SetParameter(0, rowaHydroSummary("ChargeTypeID"))

        reader = cmd.FetchData()

        If Not cmd.HasMoreRows Then
            reader.Close()
            Throw New aChargeTypeForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aChargeType")))
        End If

        reader.Close()

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one record by HydroSummaryID into the current row and sets RcdFound41 to 1 or 0; the
    ''' reader ordinals follow the column order of this SELECT.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmd As ReadWriteCommand

        Dim reader As IDataReader

        cmd = connDefault.GetCommand("SELECT [HydroSummaryID], [HydroSummaryCharge], [HydroSummaryQuantity], [HydroSummaryQuoteUnit], [HydroSummaryVariance], [HydroSummaryTotal], [HydroSummaryVarianceTotal], [JobID], [ChargeTypeID] FROM [aHydroSummary] WITH (NOLOCK) WHERE [HydroSummaryID] = @HydroSummaryID ", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryID", DbType.Int64))
        End If

        cmd.SetParameter(0, rowaHydroSummary("HydroSummaryID"))

        reader = cmd.FetchData()

        If cmd.HasMoreRows Then

            RcdFound41 = 1
            rowaHydroSummary("HydroSummaryID") = dsDefault.Db.GetInt64(reader, 0)
            rowaHydroSummary("HydroSummaryCharge") = dsDefault.Db.GetDecimal(reader, 1)
            rowaHydroSummary("HydroSummaryQuantity") = dsDefault.Db.GetDecimal(reader, 2)
            rowaHydroSummary("HydroSummaryQuoteUnit") = dsDefault.Db.GetDecimal(reader, 3)
            rowaHydroSummary("HydroSummaryVariance") = dsDefault.Db.GetDecimal(reader, 4)
            rowaHydroSummary("HydroSummaryTotal") = dsDefault.Db.GetDecimal(reader, 5)
            rowaHydroSummary("HydroSummaryVarianceTotal") = dsDefault.Db.GetDecimal(reader, 6)
            rowaHydroSummary("JobID") = dsDefault.Db.GetInt64(reader, 7)
            rowaHydroSummary("ChargeTypeID") = dsDefault.Db.GetInt64(reader, 8)
            sMode41 = Gx_mode
            Gx_mode = StatementType.Select

            Gx_mode = sMode41

        Else
            RcdFound41 = 0
        End If

        reader.Close()
    End Sub

    ''' <summary>
    ''' Skipped for inserts. For updates and deletes it rereads the record WITH (UPDLOCK) inside the
    ''' transaction, so no other writer can change it before this row's statement runs. It then
    ''' compares every column with the values captured by ReadRowAhydrosummary.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAhydrosummary()
        Dim reader As IDataReader

        If Not Gx_mode = StatementType.Insert Then

            Dim cmd As ReadWriteCommand

            cmd = connDefault.GetCommand("SELECT [HydroSummaryID], [HydroSummaryCharge], [HydroSummaryQuantity], [HydroSummaryQuoteUnit], [HydroSummaryVariance], [HydroSummaryTotal], [HydroSummaryVarianceTotal], [JobID], [ChargeTypeID] FROM [aHydroSummary] WITH (UPDLOCK) WHERE [HydroSummaryID] = @HydroSummaryID ", False)

            If cmd.IDbCommand.Parameters.Count = 0 Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryID", DbType.Int64))
            End If

            cmd.SetParameter(0, rowaHydroSummary("HydroSummaryID"))

            reader = cmd.FetchData()

            ' cmd.Locked reports that the row lock could not be taken, which becomes
            ' aHydroSummaryDataLockedException.
            If cmd.Locked Then
                reader.Close()
                Throw New aHydroSummaryDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aHydroSummary")))
            End If

            _Condition = False

            ' A missing record counts as changed. Equals compares the boxed values, so a Charge
            ' loaded as 10.50 that now reads 11.00 in the database sets _Condition, and the write
            ' is refused with aHydroSummaryDataChangedException.
            If Not cmd.HasMoreRows OrElse Not m__HydroSummaryChargeOriginal.Equals(dsDefault.Db.GetDecimal(reader, 1)) OrElse Not m__HydroSummaryQuantityOriginal.Equals(dsDefault.Db.GetDecimal(reader, 2)) OrElse Not m__HydroSummaryQuoteUnitOriginal.Equals(dsDefault.Db.GetDecimal(reader, 3)) OrElse Not m__HydroSummaryVarianceOriginal.Equals(dsDefault.Db.GetDecimal(reader, 4)) OrElse Not m__HydroSummaryTotalOriginal.Equals(dsDefault.Db.GetDecimal(reader, 5)) Then
                _Condition = True
            End If

            ' OrElse stops at a True _Condition, so the remaining columns are not read from a
            ' reader that may hold no row.
            If _Condition OrElse Not m__HydroSummaryVarianceTotalOriginal.Equals(dsDefault.Db.GetDecimal(reader, 6)) OrElse Not m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 7)) OrElse Not m__ChargeTypeIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 8)) Then
                reader.Close()
                Throw New aHydroSummaryDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aHydroSummary")))
            End If

            reader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Inserts the current row; the concurrency call returns at once because Gx_mode is Insert. The
    ''' Updating event fires before the INSERT and the Updated event after it, with the new key
    ''' already in the row.
    ''' </summary>
    Private Sub InsertAhydrosummary()
        Dim reader As IDataReader

        CheckOptimisticConcurrencyAhydrosummary()
        AfterConfirmAhydrosummary()

        Dim cmd As ReadWriteCommand

        ' SCOPE_IDENTITY() returns the identity value this INSERT generated, as a decimal, in the
        ' same batch.
        cmd = connDefault.GetCommand("INSERT INTO [aHydroSummary] ([HydroSummaryCharge], [HydroSummaryQuantity], [HydroSummaryQuoteUnit], [HydroSummaryVariance], [HydroSummaryTotal], [HydroSummaryVarianceTotal], [JobID], [ChargeTypeID]) VALUES (@HydroSummaryCharge, @HydroSummaryQuantity, @HydroSummaryQuoteUnit, @HydroSummaryVariance, @HydroSummaryTotal, @HydroSummaryVarianceTotal, @JobID, @ChargeTypeID); SELECT SCOPE_IDENTITY()", False)

        ' Parameter order must match the SetParameter indices 0 to 7 below.
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryCharge", DbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryQuantity", DbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryQuoteUnit", DbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryVariance", DbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryTotal", DbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryVarianceTotal", DbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
        End If

        ' Both masks are set before FetchData so the checks of cmd.ForeignKeyError and cmd.DupKey
        ' below can act on those errors.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.MaskForeignKey
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.MaskDupKey
        cmd.SetParameter(0, rowaHydroSummary("HydroSummaryCharge"))
        cmd.SetParameter(1, rowaHydroSummary("HydroSummaryQuantity"))
        cmd.SetParameter(2, rowaHydroSummary("HydroSummaryQuoteUnit"))
        cmd.SetParameter(3, rowaHydroSummary("HydroSummaryVariance"))
        cmd.SetParameter(4, rowaHydroSummary("HydroSummaryTotal"))
        cmd.SetParameter(5, rowaHydroSummary("HydroSummaryVarianceTotal"))
        cmd.SetParameter(6, rowaHydroSummary("JobID"))
        cmd.SetParameter(7, rowaHydroSummary("ChargeTypeID"))

        reader = cmd.FetchData()

        ' The new key is read only when the insert went through; System.Convert turns the decimal
        ' identity, such as 57, into the Long 57 on the row.
        If Not cmd.ForeignKeyError AndAlso Not cmd.DupKey Then
            rowaHydroSummary.HydroSummaryID = System.Convert.ToInt64(reader.GetDecimal(0))
            reader.Close()
        End If

        ' A foreign key failure ends in CheckIntegrityErrorsAhydrosummary, which always throws.
        If cmd.ForeignKeyError Then
            CheckIntegrityErrorsAhydrosummary()
        End If

        ' A duplicate key becomes a ConstraintException.
        If cmd.DupKey Then
            Throw New ConstraintException()
        End If

        OnaHydroSummaryUpdated(New aHydroSummaryEventArgs(rowaHydroSummary, StatementType.Insert))

        EndLevelAhydrosummary()
    End Sub

    ''' <summary>
    ''' Writes every column of the current row by HydroSummaryID after the concurrency check has
    ''' locked and compared it; only the foreign key mask is set here.
    ''' </summary>
    Private Sub UpdateAhydrosummary()
        CheckOptimisticConcurrencyAhydrosummary()
        AfterConfirmAhydrosummary()

        Dim cmd As ReadWriteCommand

        cmd = connDefault.GetCommand("UPDATE [aHydroSummary] SET [HydroSummaryCharge]=@HydroSummaryCharge, [HydroSummaryQuantity]=@HydroSummaryQuantity, [HydroSummaryQuoteUnit]=@HydroSummaryQuoteUnit, [HydroSummaryVariance]=@HydroSummaryVariance, [HydroSummaryTotal]=@HydroSummaryTotal, [HydroSummaryVarianceTotal]=@HydroSummaryVarianceTotal, [JobID]=@JobID, [ChargeTypeID]=@ChargeTypeID  WHERE [HydroSummaryID] = @HydroSummaryID", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryCharge", DbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryQuantity", DbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryQuoteUnit", DbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryVariance", DbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryTotal", DbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryVarianceTotal", DbType.Currency))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
            ' @HydroSummaryID goes last to match index 8, which feeds the WHERE clause.
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryID", DbType.Int64))
        End If

        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.MaskForeignKey
        cmd.SetParameter(0, rowaHydroSummary("HydroSummaryCharge"))
        cmd.SetParameter(1, rowaHydroSummary("HydroSummaryQuantity"))
        cmd.SetParameter(2, rowaHydroSummary("HydroSummaryQuoteUnit"))
        cmd.SetParameter(3, rowaHydroSummary("HydroSummaryVariance"))
        cmd.SetParameter(4, rowaHydroSummary("HydroSummaryTotal"))
        cmd.SetParameter(5, rowaHydroSummary("HydroSummaryVarianceTotal"))
        cmd.SetParameter(6, rowaHydroSummary("JobID"))
        cmd.SetParameter(7, rowaHydroSummary("ChargeTypeID"))
        cmd.SetParameter(8, rowaHydroSummary("HydroSummaryID"))
        cmd.ExecuteStmt()

        If cmd.ForeignKeyError Then
            CheckIntegrityErrorsAhydrosummary()
        End If

        OnaHydroSummaryUpdated(New aHydroSummaryEventArgs(rowaHydroSummary, StatementType.Update))

        EndLevelAhydrosummary()
    End Sub

    ''' <summary>
    ''' Gx_mode is set to Delete so the concurrency check runs and the Updating event reports a
    ''' delete; a foreign key error from the DELETE becomes Deklarit.InvalidDeleteException.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyAhydrosummary()
        AfterConfirmAhydrosummary()

        Dim cmd As ReadWriteCommand

        cmd = connDefault.GetCommand("DELETE FROM [aHydroSummary]  WHERE [HydroSummaryID] = @HydroSummaryID", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryID", DbType.Int64))
        End If

        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.MaskForeignKey
        cmd.SetParameter(0, rowaHydroSummary("HydroSummaryID"))
        cmd.ExecuteStmt()
        If cmd.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()

        OnaHydroSummaryUpdated(New aHydroSummaryEventArgs(rowaHydroSummary, StatementType.Delete))

        rowaHydroSummary.Delete()

        sMode41 = Gx_mode
        Gx_mode = StatementType.Delete

        EndLevelAhydrosummary()

        Gx_mode = sMode41
    End Sub

    ''' <summary>
    ''' Resets the per-row modified flag after each successful write.
    ''' </summary>
    Private Sub EndLevelAhydrosummary()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three query shapes: maxRows below 0 returns every match, startRow 0 uses TOP
    ''' maxRows, and any other start numbers rows with ROW_NUMBER over HydroSummaryID and keeps
    ''' numbers startRow+1 to startRow+maxRows. For example startRow 20 and maxRows 10 keep
    ''' DK_PAGENUM 21 through 30.
    ''' </summary>
    Private Sub ScanByHydroSummaryID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Scan by HydroSummaryID for aHydroSummary
        m_WhereString = " WHERE TM1.[HydroSummaryID] = @HydroSummaryID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                ' startRow and maxRows are Integers formatted into the SQL text, while the key
                ' value goes in as a parameter.
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString41 & "  FROM [aHydroSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[HydroSummaryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString41 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[HydroSummaryID] ) AS DK_PAGENUM   FROM [aHydroSummary] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If   ' startRow = 0
        Else
            scmdbuf = "SELECT " & m_SelectString41 & " FROM [aHydroSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[HydroSummaryID] "
        End If   ' maxRows >= 0

        cmaHydroSummarySelect6 = connDefault.GetCommand(scmdbuf, False)

        If cmaHydroSummarySelect6.IDbCommand.Parameters.Count = 0 Then
            cmaHydroSummarySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryID", DbType.Int64))
        End If

        ' The key comes from the row that FillByHydroSummaryID created, not from the table.
        cmaHydroSummarySelect6.SetParameter(0, rowaHydroSummary("HydroSummaryID"))
        aHydroSummarySelect6 = cmaHydroSummarySelect6.FetchData()
        ' RcdFound41 is cleared so ScanLoadAhydrosummary sets it only when the reader holds a
        ' record.
        RcdFound41 = 0
        ScanLoadAhydrosummary()
        LoadDataAhydrosummary(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByHydroSummaryID, filtered on JobID and still ordered by
    ''' HydroSummaryID.
    ''' </summary>
    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Scan by JobID for aHydroSummary
        m_WhereString = " WHERE TM1.[JobID] = @JobID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString41 & "  FROM [aHydroSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[HydroSummaryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString41 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[HydroSummaryID] ) AS DK_PAGENUM   FROM [aHydroSummary] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If   ' startRow = 0
        Else
            scmdbuf = "SELECT " & m_SelectString41 & " FROM [aHydroSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[HydroSummaryID] "
        End If   ' maxRows >= 0

        cmaHydroSummarySelect6 = connDefault.GetCommand(scmdbuf, False)

        If cmaHydroSummarySelect6.IDbCommand.Parameters.Count = 0 Then
            cmaHydroSummarySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        cmaHydroSummarySelect6.SetParameter(0, rowaHydroSummary("JobID"))
        aHydroSummarySelect6 = cmaHydroSummarySelect6.FetchData()
        RcdFound41 = 0
        ScanLoadAhydrosummary()
        LoadDataAhydrosummary(maxRows)
    End Sub

    ''' <summary>
    ''' Same three query shapes as ScanByHydroSummaryID, filtered on ChargeTypeID and ordered by
    ''' HydroSummaryID.
    ''' </summary>
    Private Sub ScanByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Scan by ChargeTypeID for aHydroSummary
        m_WhereString = " WHERE TM1.[ChargeTypeID] = @ChargeTypeID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString41 & "  FROM [aHydroSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[HydroSummaryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString41 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[HydroSummaryID] ) AS DK_PAGENUM   FROM [aHydroSummary] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If   ' startRow = 0
        Else
            scmdbuf = "SELECT " & m_SelectString41 & " FROM [aHydroSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[HydroSummaryID] "
        End If   ' maxRows >= 0

        cmaHydroSummarySelect6 = connDefault.GetCommand(scmdbuf, False)

        If cmaHydroSummarySelect6.IDbCommand.Parameters.Count = 0 Then
            cmaHydroSummarySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
        End If

        cmaHydroSummarySelect6.SetParameter(0, rowaHydroSummary("ChargeTypeID"))
        aHydroSummarySelect6 = cmaHydroSummarySelect6.FetchData()
        RcdFound41 = 0
        ScanLoadAhydrosummary()
        LoadDataAhydrosummary(maxRows)
    End Sub

    ''' <summary>
    ''' Whole-table scan with no filter, so only paging limits the result; maxRows 0 with startRow 0
    ''' gives TOP 0 and loads nothing.
    ''' </summary>
    Private Sub ScanStartAhydrosummary(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString41 & "  FROM [aHydroSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[HydroSummaryID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString41 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[HydroSummaryID] ) AS DK_PAGENUM   FROM [aHydroSummary] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If   ' startRow = 0
        Else
            scmdbuf = "SELECT " & m_SelectString41 & " FROM [aHydroSummary] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[HydroSummaryID] "

        End If   ' maxRows >= 0

        cmaHydroSummarySelect6 = connDefault.GetCommand(scmdbuf, False)
        ' This query takes no parameters, so none are added.
        aHydroSummarySelect6 = cmaHydroSummarySelect6.FetchData()
        RcdFound41 = 0
        ScanLoadAhydrosummary()
        LoadDataAhydrosummary(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the shared reader and stores the result in HasMoreRows, which ScanLoadAhydrosummary
    ''' tests; past the last record RcdFound41 stays 0 and the load loop ends.
    ''' </summary>
    Private Sub ScanNextAhydrosummary()
        cmaHydroSummarySelect6.HasMoreRows = aHydroSummarySelect6.Read()
        RcdFound41 = 0
        ScanLoadAhydrosummary()
    End Sub

    ''' <summary>
    ''' Copies the reader's current record into the pending row by ordinal, 0 for HydroSummaryID
    ''' through 8 for ChargeTypeID, in the order of m_SelectString41.
    ''' </summary>
    Private Sub ScanLoadAhydrosummary()

        Gx_mode = StatementType.Select

        If cmaHydroSummarySelect6.HasMoreRows Then

            RcdFound41 = 1
            rowaHydroSummary("HydroSummaryID") = dsDefault.Db.GetInt64(aHydroSummarySelect6, 0)
            rowaHydroSummary("HydroSummaryCharge") = dsDefault.Db.GetDecimal(aHydroSummarySelect6, 1)
            rowaHydroSummary("HydroSummaryQuantity") = dsDefault.Db.GetDecimal(aHydroSummarySelect6, 2)
            rowaHydroSummary("HydroSummaryQuoteUnit") = dsDefault.Db.GetDecimal(aHydroSummarySelect6, 3)
            rowaHydroSummary("HydroSummaryVariance") = dsDefault.Db.GetDecimal(aHydroSummarySelect6, 4)
            rowaHydroSummary("HydroSummaryTotal") = dsDefault.Db.GetDecimal(aHydroSummarySelect6, 5)
            rowaHydroSummary("HydroSummaryVarianceTotal") = dsDefault.Db.GetDecimal(aHydroSummarySelect6, 6)
            rowaHydroSummary("JobID") = dsDefault.Db.GetInt64(aHydroSummarySelect6, 7)
            rowaHydroSummary("ChargeTypeID") = dsDefault.Db.GetInt64(aHydroSummarySelect6, 8)
        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader once per scan, at the end of LoadDataAhydrosummary.
    ''' </summary>
    Private Sub ScanEndAhydrosummary()
        aHydroSummarySelect6.Close()
    End Sub

    ''' <summary>
    ''' Raises the Updating event with the current mode, after the concurrency check and before the
    ''' SQL statement.
    ''' </summary>
    Private Sub AfterConfirmAhydrosummary()
        OnaHydroSummaryUpdating(New aHydroSummaryEventArgs(rowaHydroSummary, Me.Gx_mode))

    End Sub

    ''' <summary>
    ''' The row is created from the table but joins it only when LoadRowAhydrosummary runs.
    ''' </summary>
    Private Sub CreateNewRowAhydrosummary()
        rowaHydroSummary = aHydroSummarySet.aHydroSummary.NewaHydroSummaryRow()
    End Sub

    ''' <summary>
    ''' A pending row is created first because the scan copies into rowaHydroSummary.
    ''' EnforceConstraints is read before and written back after the BeginLoadData/EndLoadData pair,
    ''' so the dataset ends with the caller's setting.
    ''' </summary>
    Private Sub LoadChildAhydrosummary(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAhydrosummary()
        Dim enforceConst As Boolean = aHydroSummarySet.EnforceConstraints
        aHydroSummarySet.aHydroSummary.BeginLoadData()
        ScanStartAhydrosummary(startRow, maxRows)
        aHydroSummarySet.aHydroSummary.EndLoadData()
        aHydroSummarySet.EnforceConstraints = enforceConst
    End Sub

    ''' <summary>
    ''' Moves reader records into the table: copy into the pending row, add it, create the next
    ''' pending row, advance. recCount stops the loop at maxRows; with maxRows -1 it never matches,
    ''' so all records load. With 3 records and maxRows 2, two rows are added and the third is left
    ''' unread.
    ''' </summary>
    Private Sub LoadDataAhydrosummary(ByVal maxRows As Integer)
        Dim recCount As Integer = 0

        If Not RcdFound41 = 0 Then
            ' Copies the current record into the pending row again; the Scan method already did so
            ' once.
            ScanLoadAhydrosummary()
            While Not RcdFound41 = 0 AndAlso Not recCount = maxRows
                recCount += 1
                LoadRowAhydrosummary()
                CreateNewRowAhydrosummary()
                ScanNextAhydrosummary()
            End While
        End If

        ' After the last advance RcdFound41 is 0 even when rows were added, so it is set back to 1
        ' to report that something loaded.
        If recCount > 0 Then
            RcdFound41 = 1
        End If
        ScanEndAhydrosummary()

        ' The last pending row was never added, so the cursor moves to the last row actually in
        ' the table.
        If aHydroSummarySet.aHydroSummary.Count > 0 Then
            rowaHydroSummary = aHydroSummarySet.aHydroSummary(aHydroSummarySet.aHydroSummary.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Keyed load wrapped in BeginLoadData/EndLoadData with EnforceConstraints restored, as in
    ''' LoadChildAhydrosummary; no pending row is created here because the caller's key-carrying row
    ''' serves as the first one.
    ''' </summary>
    Private Sub LoadByHydroSummaryID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConst As Boolean = aHydroSummarySet.EnforceConstraints
        aHydroSummarySet.aHydroSummary.BeginLoadData()
        ScanByHydroSummaryID(startRow, maxRows)
        aHydroSummarySet.aHydroSummary.EndLoadData()
        aHydroSummarySet.EnforceConstraints = enforceConst

        If aHydroSummarySet.aHydroSummary.Count > 0 Then
            rowaHydroSummary = aHydroSummarySet.aHydroSummary(aHydroSummarySet.aHydroSummary.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapping as LoadByHydroSummaryID around the ChargeTypeID scan.
    ''' </summary>
    Private Sub LoadByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConst As Boolean = aHydroSummarySet.EnforceConstraints
        aHydroSummarySet.aHydroSummary.BeginLoadData()
        ScanByChargeTypeID(startRow, maxRows)
        aHydroSummarySet.aHydroSummary.EndLoadData()
        aHydroSummarySet.EnforceConstraints = enforceConst

        If aHydroSummarySet.aHydroSummary.Count > 0 Then
            rowaHydroSummary = aHydroSummarySet.aHydroSummary(aHydroSummarySet.aHydroSummary.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same wrapping as LoadByHydroSummaryID around the JobID scan.
    ''' </summary>
    Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim enforceConst As Boolean = aHydroSummarySet.EnforceConstraints
        aHydroSummarySet.aHydroSummary.BeginLoadData()
        ScanByJobID(startRow, maxRows)
        aHydroSummarySet.aHydroSummary.EndLoadData()
        aHydroSummarySet.EnforceConstraints = enforceConst

        If aHydroSummarySet.aHydroSummary.Count > 0 Then
            rowaHydroSummary = aHydroSummarySet.aHydroSummary(aHydroSummarySet.aHydroSummary.Count - 1)
        End If
    End Sub

    Private Sub AddRowAhydrosummary()
        aHydroSummarySet.aHydroSummary.AddaHydroSummaryRow(rowaHydroSummary)
    End Sub

    Private Sub OnaHydroSummaryUpdated(ByVal e As aHydroSummaryEventArgs)
        RaiseEvent aHydroSummaryUpdated(Me, e)
    End Sub

    Private Sub OnaHydroSummaryUpdating(ByVal e As aHydroSummaryEventArgs)
        RaiseEvent aHydroSummaryUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the DataStore created by InitializeMembers; each public call runs it in a Finally
    ''' or just before throwing.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-call fields, loads the resource managers and picks the transaction for the
    ''' new DataStore's connection.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance

        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())

        RcdFound41 = 0

        scmdbuf = ""

        recordCount = 0

        _Gxremove = False

        m__HydroSummaryChargeOriginal = New System.Object

        m__HydroSummaryQuantityOriginal = New System.Object

        m__HydroSummaryQuoteUnitOriginal = New System.Object

        m__HydroSummaryVarianceOriginal = New System.Object

        m__HydroSummaryTotalOriginal = New System.Object

        m__HydroSummaryVarianceTotalOriginal = New System.Object

        m__JobIDOriginal = New System.Object

        m__ChargeTypeIDOriginal = New System.Object

        _Condition = False

        IsModified = 0

        m_WhereString = ""

        ' A transaction set through the property is kept; otherwise the one stored in the thread's
        ' named data slot is used, which may be Nothing. Assigning through the property clears
        ' m_TransactionFromSlot, so it is set back to True afterwards, letting the next call read
        ' the slot again.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Event data for the Updating and Updated events: the row being written and the kind of
    ''' statement. Row has a setter, but the adapter does not read the value back.
    ''' </summary>
    Public Class aHydroSummaryEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType

        Private m_dataRow As aHydroSummaryDataSet.aHydroSummaryRow

        Public Sub New(ByVal row As aHydroSummaryDataSet.aHydroSummaryRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As aHydroSummaryDataSet.aHydroSummaryRow

            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aHydroSummaryDataSet.aHydroSummaryRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by Fill when no record has the requested HydroSummaryID; the protected constructor
    ''' lets the Serializable exception be rebuilt from serialized data.
    ''' </summary>
    <Serializable()> _
    Public Class aHydroSummaryNotFoundException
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

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a write fails a foreign key and the row's JobID has no row in aJobs.
    ''' </summary>
    <Serializable()> _
    Public Class aJobsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when a write fails a foreign key and the row's ChargeTypeID has no row in
    ''' aChargeType.
    ''' </summary>
    <Serializable()> _
    Public Class aChargeTypeForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Generic foreign key failure thrown when both parent lookups succeed; inside this class the
    ''' unqualified name refers to this nested type, not to the Deklarit base.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the concurrency check cannot lock the stored record.
    ''' </summary>
    <Serializable()> _
    Public Class aHydroSummaryDataLockedException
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

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored record is missing or differs from the values the row was loaded with.
    ''' </summary>
    <Serializable()> _
    Public Class aHydroSummaryDataChangedException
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

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Signature shared by the aHydroSummaryUpdating and aHydroSummaryUpdated events.
    ''' </summary>
    Public Delegate Sub aHydroSummaryUpdateEventHandler(ByVal sender As Object, ByVal e As aHydroSummaryEventArgs)
End Class
