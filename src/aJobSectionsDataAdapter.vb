' Loads rows of the aJobSections table into an aJobSectionsDataSet and writes the dataset's
' pending changes back to the database. Every public entry point follows the same pattern: it
' calls InitializeMembers to get a fresh DataStore and pick up any thread-slot transaction, opens
' a connection, and works through the shared rowaJobSections field, then calls Cleanup to dispose
' the store. Reads build a SELECT (filtered, paged or full), then the Scan and Load helpers copy
' each reader row into a new typed row and add it to the table. Update walks every changed row
' inside one transaction and checks optimistic concurrency before each insert, update or delete.
' It raises aJobSectionsUpdating before each statement and aJobSectionsUpdated after it.
Option Explicit On 
Option Strict On

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.EventArgs
Imports System.Globalization
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Threading
Imports System.Xml.Serialization

Imports Deklarit.Data
Imports Deklarit.Utils
Imports RalroLix.aJobSectionsDataSet


''' <summary>
''' Holds per-call state in instance fields, such as the current row, the open readers and the found
''' flag, so one instance should not run two calls at once.
''' </summary>
Public Class aJobSectionsDataAdapter
    Implements System.Data.IDataAdapter
    Implements IaJobSectionsDataAdapter


#Region " declarations "

    ''' <summary>
    ''' The dataset being filled or saved by the current call; each public method points it at the
    ''' caller's dataset.
    ''' </summary>
    Private aJobSectionsSet As aJobSectionsDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Current row shared by the helpers: it supplies key parameter values to the scans and
    ''' receives the columns read back from each result row.
    ''' </summary>
    Private rowaJobSections As aJobSectionsDataSet.aJobSectionsRow
    ''' <summary>
    ''' Built lazily by GetFillParameters and kept, so a Value the caller sets on it changes what
    ''' Fill(dataSet) loads.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Column list whose order fixes the reader ordinals 0 to 3 that ScanLoadAjobsections reads;
    ''' reorder both together.
    ''' </summary>
    Private ReadOnly m_SelectString72 As String = "TM1.[JobSectionID], TM1.[JobSectionDescription], TM1.[JobSectionSelect], TM1.[JobID]"

    Public Delegate Sub aJobSectionsUpdateEventHandler(ByVal sender As Object, ByVal e As aJobSectionsEventArgs)

    Public Event aJobSectionsUpdated As aJobSectionsUpdateEventHandler
    ''' <summary>
    ''' Carries the affected row and statement type to Updating and Updated handlers. Replacing Row
    ''' in a handler has no effect on what the adapter writes, because the adapter never reads the
    ''' args back after raising the event.
    ''' </summary>
    Public Class aJobSectionsEventArgs
        Inherits EventArgs

        Private m_dataRow As aJobSectionsDataSet.aJobSectionsRow
        Private m_statementType As StatementType

        Public Sub New(ByVal row As aJobSectionsDataSet.aJobSectionsRow, ByVal statementType As StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As aJobSectionsDataSet.aJobSectionsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aJobSectionsDataSet.aJobSectionsRow)
                m_dataRow = Value
            End Set
        End Property

    End Class

    Public Event aJobSectionsUpdating As aJobSectionsUpdateEventHandler

    ''' <summary>
    ''' Set to 1 when the last lookup or scan step produced a row and to 0 otherwise;
    ''' FillByJobSectionID and the load loop test it.
    ''' </summary>
    Private RcdFound72 As Int16
    Private IsModified As Int16
    Private recordCount As Int32
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Recreated by every InitializeMembers call and disposed by Cleanup, so it lives for one
    ''' public call only.
    ''' </summary>
    Private dsDefault As DataStore

    ' Resource manager for localized messages
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection
    Private cmaJobSectionsSelect1 As ReadWriteCommand
    ''' <summary>
    ''' Reader for the count queries; each count method closes it before returning.
    ''' </summary>
    Private aJobSectionsSelect1 As IDataReader
    Private cmaJobSectionsSelect2 As ReadWriteCommand
    Private aJobSectionsSelect2 As IDataReader
    Private cmaJobSectionsSelect5 As ReadWriteCommand
    Private aJobSectionsSelect5 As IDataReader
    ''' <summary>
    ''' Statement type of the row being processed; the concurrency check and the Updating event read
    ''' it, and sMode72 holds it while it is changed briefly.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode72 As StatementType

#End Region

#Region " Initialization "

    ''' <summary>
    ''' Original column values captured by ReadRowAjobsections, which the concurrency check compares
    ''' with the database row.
    ''' </summary>
    Private m__JobSectionDescriptionOriginal As Object
    Private m__JobSectionSelectOriginal As Object
    Private m__JobIDOriginal As Object

    ''' <summary>
    ''' Must run before any connection is taken: it replaces the dataset field, resets the per-call
    ''' state, and builds the DataStore from the configured connection string and the transaction
    ''' slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        aJobSectionsSet = New aJobSectionsDataSet
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' A transaction set here is used by every later call, and setting it stops Initialize from
    ''' overwriting it with the thread-slot transaction.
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
    ''' Always reports Passthrough and drops assigned values; the adapter maps columns itself rather
    ''' than through table mappings.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' Ignore value
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' Ignore value
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on each call, so mappings added to it are discarded.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the dataset's existing tables as they are, without querying the database; schemaType
    ''' is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
        Dim tables As DataTable()
        ReDim tables(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Reads the JobSectionID column from the record, converts it to Int64 and loads that single
    ''' section; it throws aJobSectionsNotFoundException if no row matches.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aJobSectionsDataSet, ByVal dataRecord As IDataRecord) As Int32
        Return Fill(dataSet, CType(dataRecord("JobSectionID"), Int64))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aJobSectionsDataSet, ByVal dataRecord As DataRow) As Int32
        Return Fill(dataSet, CType(dataRecord("JobSectionID"), Int64))
    End Function

    ''' <summary>
    ''' Turns the Boolean result of FillByJobSectionID into an exception, so a missing id throws
    ''' rather than returning 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aJobSectionsDataSet, ByVal jobSectionID As Int64) As Int32 Implements IaJobSectionsDataAdapter.Fill
        If Not FillByJobSectionID(dataSet, jobSectionID) Then
            Throw New aJobSectionsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobSections")))
        End If
        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As aJobSectionsDataSet) As Int32 Implements IaJobSectionsDataAdapter.Fill
        ' Once the first parameter from GetFillParameters has a Value, this overload loads only
        ' the section whose JobSectionID it holds, instead of all sections.
        If Me.fillDataParameters IsNot Nothing AndAlso Me.fillDataParameters(0).Value IsNot Nothing Then
            Me.Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString))
        Else
            ' With no id parameter set, this loads every section, unpaged; maxRows -1 means no row
            ' limit in LoadDataAjobsections.
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                aJobSectionsSet = dataSet
                ' Load child attributes
                LoadChildAjobsections(0, -1)
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The new, detached row only carries the key into ScanByJobSectionID; it becomes part of the
    ''' table only if the query returns a row. The result comes from RcdFound72, which Cleanup does
    ''' not reset.
    ''' </summary>
    Public Overridable Function FillByJobSectionID(ByVal dataSet As aJobSectionsDataSet, ByVal jobSectionID As Int64) As Boolean Implements IaJobSectionsDataAdapter.FillByJobSectionID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobSectionsSet = dataSet
        rowaJobSections = aJobSectionsSet.aJobSections.NewaJobSectionsRow
        rowaJobSections.JobSectionID = jobSectionID
        Try
            LoadByJobSectionID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' RcdFound72 is 0 when the scan produced no row, for example for an id that does not
        ' exist.
        If RcdFound72 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads all sections of one job; the detached row carries the JobID parameter into
    ''' ScanByJobID.
    ''' </summary>
    Public Overridable Function FillByJobID(ByVal dataSet As aJobSectionsDataSet, ByVal jobID As Int64) As Int32 Implements IaJobSectionsDataAdapter.FillByJobID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobSectionsSet = dataSet
        rowaJobSections = aJobSectionsSet.aJobSections.NewaJobSectionsRow
        rowaJobSections.JobID = jobID
        Try
            LoadByJobID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Loads one page of a job's sections ordered by JobSectionID; for example startRow 20 and
    ''' maxRows 10 returns rows 21 to 30 of that job.
    ''' </summary>
    Public Overridable Function FillPageByJobID(ByVal dataSet As aJobSectionsDataSet, ByVal jobID As Int64, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IaJobSectionsDataAdapter.FillPageByJobID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobSectionsSet = dataSet
        rowaJobSections = aJobSectionsSet.aJobSections.NewaJobSectionsRow
        rowaJobSections.JobID = jobID
        Try
            LoadByJobID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts a job's sections in its own DataStore lifetime; Cleanup runs even if the query
    ''' throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByJobID(ByVal jobID As Int64) As Int32 Implements IaJobSectionsDataAdapter.GetRecordCountByJobID
        Dim iRes As Int32
        Try
            InitializeMembers()
            iRes = GetInternalRecordCountByJobID(jobID)
        Finally
            Cleanup()
        End Try
        Return iRes
    End Function

    ''' <summary>
    ''' Uses a NOLOCK read, so the count may include uncommitted rows from other transactions.
    ''' </summary>
    Private Function GetInternalRecordCountByJobID(ByVal jobID As Int64) As Int32
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaJobSectionsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobSections] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        ' The parameter is added only when the command has none yet, so a command handed out again
        ' by the connection does not collect duplicate parameters.
        If cmaJobSectionsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaJobSectionsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        cmaJobSectionsSelect1.SetParameter(0, jobID)

        aJobSectionsSelect1 = cmaJobSectionsSelect1.FetchData

        ' Gives 0 when the reader's first column is NULL.
        If aJobSectionsSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aJobSectionsSelect1.GetInt32(0)
        End If

        aJobSectionsSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' For a plain DataSet, fills a new typed dataset and merges it into the caller's, so the
    ''' caller's table and column names must match the typed schema for rows to line up.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaJobSectionsDataAdapter.Fill
        aJobSectionsSet = TryCast(dataSet, aJobSectionsDataSet)
        If aJobSectionsSet IsNot Nothing Then
            Return Me.Fill(aJobSectionsSet)
        Else
            aJobSectionsSet = New aJobSectionsDataSet
            Fill(aJobSectionsSet)
            dataSet.Merge(aJobSectionsSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Loads one page of all sections, ordered by JobSectionID; startRow is zero-based and maxRows
    ''' below 0 means no limit.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aJobSectionsDataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IaJobSectionsDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aJobSectionsSet = dataSet
        Try
            ' Load child attributes
            LoadChildAjobsections(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts every row in aJobSections, with the same NOLOCK read as the per-job count.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Int32 Implements IaJobSectionsDataAdapter.GetRecordCount
        Dim iRes As Int32
        Try
            InitializeMembers()
            iRes = GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
        Return iRes
    End Function

    Private Function GetInternalRecordCount() As Int32
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaJobSectionsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aJobSections] WITH (NOLOCK) ", False)

        aJobSectionsSelect2 = cmaJobSectionsSelect2.FetchData

        If aJobSectionsSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aJobSectionsSelect2.GetInt32(0)
        End If

        aJobSectionsSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' The parameter is created once and kept. Once its Value holds a JobSectionID,
    ''' Fill(dataSet) loads only that section.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The provider factory is looked up by invariant name only on the first call; later calls
        ' return the same array and parameter object.
        If Me.fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim f_jobsectionid As DbParameter = factory.CreateParameter()
            f_jobsectionid.ParameterName = "JobSectionID"
            f_jobsectionid.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {f_jobsectionid}
        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' The direct cast throws if the DataSet is not an aJobSectionsDataSet, and that happens before
    ''' the Nothing check below.
    ''' </summary>
    Public Overridable Overloads Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaJobSectionsDataAdapter.Update
        InitializeMembers()
        aJobSectionsSet = CType(dataSet, aJobSectionsDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' All row statements share one transaction: any exception rolls back every row already
        ' written and is rethrown, and the rows keep their pending state.
        If Not aJobSectionsSet Is Nothing Then
            Try
                connDefault.BeginTransaction()
                For Each row As aJobSectionsDataSet.aJobSectionsRow In aJobSectionsSet.aJobSections
                    rowaJobSections = row
                    ' Unchanged rows are skipped; the choice between insert, delete and update
                    ' rests on RowState and the delete flag set by ReadRowAjobsections.
                    If Helpers.IsRowChanged(rowaJobSections) Then
                        ReadRowAjobsections()
                        If rowaJobSections.RowState = DataRowState.Added Then
                            InsertAjobsections()
                        ElseIf _Gxremove Then
                            Delete()
                        Else
                            UpdateAjobsections()
                        End If
                    End If
                Next
                ' AcceptChanges runs only after Commit, so a failed commit leaves the rows with
                ' their Added, Modified or Deleted state.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch e As System.Exception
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

    Private Sub LoadRowAjobsections()
        AddRowAjobsections()
    End Sub

    ''' <summary>
    ''' Has to run before the insert, update or delete helpers, because it sets Gx_mode, the
    ''' original values and the delete flag they depend on.
    ''' </summary>
    Private Sub ReadRowAjobsections()
        Gx_mode = Mode.FromRowState(rowaJobSections.RowState)

        ' Added rows have no Original version, so their current values serve as the originals; the
        ' concurrency check does not run for inserts.
        If rowaJobSections.RowState <> DataRowState.Added Then
            m__JobSectionDescriptionOriginal = rowaJobSections("JobSectionDescription", DataRowVersion.Original)
            m__JobSectionSelectOriginal = rowaJobSections("JobSectionSelect", DataRowVersion.Original)
            m__JobIDOriginal = rowaJobSections("JobID", DataRowVersion.Original)
        Else
            m__JobSectionDescriptionOriginal = rowaJobSections("JobSectionDescription")
            m__JobSectionSelectOriginal = rowaJobSections("JobSectionSelect")
            m__JobIDOriginal = rowaJobSections("JobID")
        End If

        ' The values of a deleted row can only be read through its Original version, so the row is
        ' replaced by the copy that CloneOriginalDataRow returns before the delete helpers read
        ' its columns.
        _Gxremove = (rowaJobSections.RowState = DataRowState.Deleted)
        If _Gxremove Then
            rowaJobSections = CType(DataSetUtil.CloneOriginalDataRow(rowaJobSections), aJobSectionsDataSet.aJobSectionsRow)
        End If
    End Sub


    ''' <summary>
    ''' Runs after a foreign-key error on insert or update and throws in both branches. A missing
    ''' parent job gives aJobsForeignKeyNotFoundException; an existing parent gives the nested
    ''' ForeignKeyNotFoundException with the refinterror message.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAjobsections()
        Dim cmd As ReadWriteCommand
        Dim reader As IDataReader
        cmd = connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        cmd.SetParameter(0, rowaJobSections("JobID"))

        reader = cmd.FetchData
        ' No row for the JobID means the parent job does not exist.
        If Not cmd.HasMoreRows Then
            reader.Close()
            Throw New aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobs")))
        End If

        reader.Close()

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Looks up one row by the current row's JobSectionID and, when found, copies its four columns
    ''' into that row and sets RcdFound72 to 1; otherwise it sets RcdFound72 to 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmd As ReadWriteCommand

        cmd = connDefault.GetCommand("SELECT [JobSectionID], [JobSectionDescription], [JobSectionSelect], [JobID] FROM [aJobSections] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        End If

        cmd.SetParameter(0, rowaJobSections("JobSectionID"))

        Dim reader As IDataReader
        reader = cmd.FetchData
        If cmd.HasMoreRows Then
            RcdFound72 = 1
            rowaJobSections("JobSectionID") = dsDefault.Db.GetInt64(reader, 0)
            rowaJobSections("JobSectionDescription") = dsDefault.Db.GetString(reader, 1)
            rowaJobSections("JobSectionSelect") = dsDefault.Db.GetBoolean(reader, 2)
            rowaJobSections("JobID") = dsDefault.Db.GetInt64(reader, 3)
            sMode72 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode72
        Else
            RcdFound72 = 0
        End If
        reader.Close()
    End Sub

    ''' <summary>
    ''' Reads the stored row under UPDLOCK inside the update transaction, so the row cannot change
    ''' between this check and the following statement.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAjobsections()
        If (Gx_mode <> StatementType.Insert) Then
            Dim cmd As ReadWriteCommand
            cmd = connDefault.GetCommand("SELECT [JobSectionID], [JobSectionDescription], [JobSectionSelect], [JobID] FROM [aJobSections] WITH (UPDLOCK) WHERE [JobSectionID] = @JobSectionID ", False)

            If (cmd.IDbCommand.Parameters.Count = 0) Then
                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
            End If

            cmd.SetParameter(0, rowaJobSections("JobSectionID"))

            Dim reader As IDataReader
            reader = cmd.FetchData
            ' A locked row throws aJobSectionsDataLockedException before any value is compared.
            If cmd.Locked Then
                reader.Close()
                Throw New aJobSectionsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aJobSections")))
            End If

            ' Throws aJobSectionsDataChangedException if the row is gone or any non-key column
            ' differs from its captured original. For example, original JobSelect False against a
            ' stored True fails the Equals test.
            If Not (cmd.HasMoreRows) OrElse Not (StringUtil.ObjectStringEquals(Me.m__JobSectionDescriptionOriginal, dsDefault.Db.GetString(reader, 1))) OrElse Not (Me.m__JobSectionSelectOriginal.Equals(dsDefault.Db.GetBoolean(reader, 2))) OrElse Not (Me.m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 3))) Then
                reader.Close()
                Throw New aJobSectionsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aJobSections")))
            End If
            reader.Close()
        End If
    End Sub


    ''' <summary>
    ''' Insert path: Updating event, INSERT, identity read-back, then error checks, then Updated
    ''' event; the Updated event is not raised when a key error throws.
    ''' </summary>
    Private Sub InsertAjobsections()
        ' Gx_mode is Insert here for added rows, so this call returns without querying; it only
        ' matters when the mode is something else.
        CheckOptimisticConcurrencyAjobsections()
        AfterConfirmAjobsections()
        Dim cmd As ReadWriteCommand
        Dim reader As IDataReader
        ' SCOPE_IDENTITY runs in the same batch so the new JobSectionID comes from this insert
        ' only.
        cmd = connDefault.GetCommand("INSERT INTO [aJobSections] ([JobSectionDescription], [JobSectionSelect], [JobID]) VALUES (@JobSectionDescription, @JobSectionSelect, @JobID); SELECT SCOPE_IDENTITY()", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionDescription", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionSelect", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        ' These flags go with the ForeignKeyError and DupKey checks below, which turn those
        ' outcomes into this adapter's own exceptions.
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.AllowForeignKeyViolation
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.AllowDupKey


        cmd.SetParameter(0, rowaJobSections("JobSectionDescription"))
        cmd.SetParameter(1, rowaJobSections("JobSectionSelect"))
        cmd.SetParameter(2, rowaJobSections("JobID"))

        reader = cmd.FetchData()

        ' The new identity is read only on success. On a duplicate key nothing is read and the
        ' check below throws.
        If Not cmd.ForeignKeyError AndAlso Not cmd.DupKey Then
            ' SCOPE_IDENTITY returns a SQL numeric value, which the reader hands back as Decimal,
            ' so it is read as Decimal and converted to Int64. Writing it into the row lets
            ' handlers of the Updated event see the key.
            rowaJobSections.JobSectionID = Convert.ToInt64(reader.GetDecimal(0))
            reader.Close()
        End If

        ' CheckIntegrityErrorsAjobsections throws in every case, so the code past this point runs
        ' only when there was no foreign-key error.
        If cmd.ForeignKeyError Then
            CheckIntegrityErrorsAjobsections()
        End If
        If cmd.DupKey Then
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aJobSections")))
        End If

        OnaJobSectionsUpdated(New aJobSectionsEventArgs(rowaJobSections, StatementType.Insert))

        EndLevelAjobsections()
    End Sub

    ''' <summary>
    ''' Keyed on JobSectionID, so the key column itself is never changed; a changed JobID that has
    ''' no parent job ends in a foreign-key exception.
    ''' </summary>
    Private Sub UpdateAjobsections()
        CheckOptimisticConcurrencyAjobsections()
        AfterConfirmAjobsections()
        Dim cmd As ReadWriteCommand
        cmd = connDefault.GetCommand("UPDATE [aJobSections] SET [JobSectionDescription]=@JobSectionDescription, [JobSectionSelect]=@JobSectionSelect, [JobID]=@JobID  WHERE [JobSectionID] = @JobSectionID", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionDescription", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionSelect", DbType.Boolean))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        End If

        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.AllowForeignKeyViolation

        cmd.SetParameter(0, rowaJobSections("JobSectionDescription"))
        cmd.SetParameter(1, rowaJobSections("JobSectionSelect"))
        cmd.SetParameter(2, rowaJobSections("JobID"))
        cmd.SetParameter(3, rowaJobSections("JobSectionID"))

        ' ExecuteStmt returns no rows; no row count is checked, because the concurrency check has
        ' already confirmed that the row exists.
        cmd.ExecuteStmt()

        If cmd.ForeignKeyError Then
            CheckIntegrityErrorsAjobsections()
        End If

        OnaJobSectionsUpdated(New aJobSectionsEventArgs(rowaJobSections, StatementType.Update))

        EndLevelAjobsections()
    End Sub

    ''' <summary>
    ''' Gx_mode is forced to Delete so the concurrency check runs and the Updating event reports
    ''' Delete.
    ''' </summary>
    Private Sub Delete()
        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAjobsections()
        AfterConfirmAjobsections()
        Dim cmd As ReadWriteCommand
        cmd = connDefault.GetCommand("DELETE FROM [aJobSections]  WHERE [JobSectionID] = @JobSectionID", False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        End If

        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.AllowForeignKeyViolation

        cmd.SetParameter(0, rowaJobSections("JobSectionID"))

        cmd.ExecuteStmt()
        ' A referencing row blocks the delete; CheckDeleteErrorsAjobsections reports which child
        ' table holds it.
        If cmd.ForeignKeyError Then
            CheckDeleteErrorsAjobsections()
        End If

        OnaJobSectionsUpdated(New aJobSectionsEventArgs(Me.rowaJobSections, StatementType.Delete))

        ' Marks the cloned row deleted after the database delete has succeeded.
        rowaJobSections.Delete()
        sMode72 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAjobsections()
        Gx_mode = sMode72
    End Sub

    ''' <summary>
    ''' Checks aQuoteMaterials first, then aQuotes, and throws the exception for the first table
    ''' that still references this JobSectionID. If neither does, it returns and the delete
    ''' continues.
    ''' </summary>
    Private Sub CheckDeleteErrorsAjobsections()
        Dim cmaQuoteMaterials, cmaQuotes As ReadWriteCommand
        Dim quoteMaterialsReader, quotesReader As IDataReader
        cmaQuoteMaterials = connDefault.GetCommand("SELECT TOP 1 [QuoteMaterialID] FROM [aQuoteMaterials] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)

        If cmaQuoteMaterials.IDbCommand.Parameters.Count = 0 Then
            cmaQuoteMaterials.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        End If

        cmaQuoteMaterials.SetParameter(0, rowaJobSections("JobSectionID"))

        quoteMaterialsReader = cmaQuoteMaterials.FetchData
        If cmaQuoteMaterials.HasMoreRows Then
            quoteMaterialsReader.Close()
            Throw New aQuoteMaterialsInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aQuoteMaterials"))
        End If

        quoteMaterialsReader.Close()
        cmaQuotes = connDefault.GetCommand("SELECT TOP 1 [QuoteID] FROM [aQuotes] WITH (NOLOCK) WHERE [JobSectionID] = @JobSectionID ", False)

        If cmaQuotes.IDbCommand.Parameters.Count = 0 Then
            cmaQuotes.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        End If

        cmaQuotes.SetParameter(0, rowaJobSections("JobSectionID"))

        quotesReader = cmaQuotes.FetchData
        If cmaQuotes.HasMoreRows Then
            quotesReader.Close()
            Throw New aQuotesInvalidDeleteException(String.Format(resourceManager.GetString("del"), "aQuotes"))
        End If

        quotesReader.Close()
    End Sub

    ''' <summary>
    ''' Resets the modified flag after each row statement.
    ''' </summary>
    Private Sub EndLevelAjobsections()
        IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three queries: TOP n for a first page, a ROW_NUMBER window for later pages, or
    ''' no limit when maxRows is below 0. Row numbers are 1-based, so startRow 5 and maxRows 5
    ''' selects DK_PAGENUM 6 to 10.
    ''' </summary>
    Private Sub ScanByJobSectionID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[JobSectionID] = @JobSectionID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString72 + "  FROM [aJobSections] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobSectionID]"
            Else
                ' The page bounds are integers put straight into the SQL text; only the key value
                ' goes in as a parameter.
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString72 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobSectionID] ) AS DK_PAGENUM   FROM [aJobSections] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString72 + " FROM [aJobSections] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobSectionID] "
        End If

        cmaJobSectionsSelect5 = connDefault.GetCommand(scmdbuf, False)

        If cmaJobSectionsSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaJobSectionsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        End If

        cmaJobSectionsSelect5.SetParameter(0, rowaJobSections("JobSectionID"))

        aJobSectionsSelect5 = cmaJobSectionsSelect5.FetchData()

        RcdFound72 = 0

        ScanLoadAjobsections()

        LoadDataAjobsections(maxRows)
    End Sub

    ''' <summary>
    ''' Same paging scheme as ScanByJobSectionID, filtered on the JobID taken from the current row.
    ''' </summary>
    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[JobID] = @JobID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString72 + "  FROM [aJobSections] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobSectionID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString72 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobSectionID] ) AS DK_PAGENUM   FROM [aJobSections] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString72 + " FROM [aJobSections] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobSectionID] "
        End If

        cmaJobSectionsSelect5 = connDefault.GetCommand(scmdbuf, False)

        If cmaJobSectionsSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaJobSectionsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        cmaJobSectionsSelect5.SetParameter(0, rowaJobSections("JobID"))

        aJobSectionsSelect5 = cmaJobSectionsSelect5.FetchData()

        RcdFound72 = 0

        ScanLoadAjobsections()

        LoadDataAjobsections(maxRows)
    End Sub

    ''' <summary>
    ''' Unfiltered form of the scan with no parameters, used by Fill and FillPage for all sections.
    ''' </summary>
    Private Sub ScanStartAjobsections(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString72 + "  FROM [aJobSections] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobSectionID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString72 + ", ROW_NUMBER() OVER  (  ORDER BY TM1.[JobSectionID] ) AS DK_PAGENUM   FROM [aJobSections] TM1 WITH (NOLOCK) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " + m_SelectString72 + " FROM [aJobSections] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[JobSectionID] "
        End If

        cmaJobSectionsSelect5 = connDefault.GetCommand(scmdbuf, False)

        aJobSectionsSelect5 = cmaJobSectionsSelect5.FetchData()

        RcdFound72 = 0

        ScanLoadAjobsections()

        LoadDataAjobsections(maxRows)
    End Sub

    ''' <summary>
    ''' Moves the reader forward one row and records in HasMoreRows whether a row was there;
    ''' ScanLoadAjobsections then copies it and sets RcdFound72.
    ''' </summary>
    Private Sub ScanNextAjobsections()
        cmaJobSectionsSelect5.HasMoreRows = aJobSectionsSelect5.Read

        RcdFound72 = 0

        ScanLoadAjobsections()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowaJobSections only when HasMoreRows is true, using
    ''' ordinals 0 to 3 as laid out by m_SelectString72.
    ''' </summary>
    Private Sub ScanLoadAjobsections()
        Gx_mode = StatementType.Select

        If cmaJobSectionsSelect5.HasMoreRows Then
            RcdFound72 = 1
            rowaJobSections("JobSectionID") = dsDefault.Db.GetInt64(aJobSectionsSelect5, 0)
            rowaJobSections("JobSectionDescription") = dsDefault.Db.GetString(aJobSectionsSelect5, 1)
            rowaJobSections("JobSectionSelect") = dsDefault.Db.GetBoolean(aJobSectionsSelect5, 2)
            rowaJobSections("JobID") = dsDefault.Db.GetInt64(aJobSectionsSelect5, 3)

        End If
    End Sub

    Private Sub ScanEndAjobsections()
        aJobSectionsSelect5.Close()
    End Sub

    ''' <summary>
    ''' Raised before each insert, update or delete statement; an exception thrown by a handler ends
    ''' Update and rolls back the transaction.
    ''' </summary>
    Private Sub AfterConfirmAjobsections()
        OnaJobSectionsUpdating(New aJobSectionsEventArgs(rowaJobSections, Gx_mode))
    End Sub

    Private Sub CreateNewRowAjobsections()
        rowaJobSections = aJobSectionsSet.aJobSections.NewaJobSectionsRow()
    End Sub

    ''' <summary>
    ''' Starts with a fresh detached row so the first scanned row has somewhere to go. BeginLoadData
    ''' and EndLoadData bracket the scan, and EnforceConstraints is restored to its earlier value
    ''' afterwards.
    ''' </summary>
    Private Sub LoadChildAjobsections(ByVal startRow As Int32, ByVal maxRows As Int32)
        CreateNewRowAjobsections()
        Dim preserveConstraints As Boolean
        preserveConstraints = aJobSectionsSet.EnforceConstraints
        aJobSectionsSet.aJobSections.BeginLoadData()
        ScanStartAjobsections(startRow, maxRows)
        aJobSectionsSet.aJobSections.EndLoadData()
        aJobSectionsSet.EnforceConstraints = preserveConstraints
    End Sub

    ''' <summary>
    ''' Adds rows until the reader runs out or rowsRead reaches maxRows. With maxRows -1 the count
    ''' never matches, so every row is loaded; with maxRows 3 and five matching rows, three rows are
    ''' added.
    ''' </summary>
    Private Sub LoadDataAjobsections(ByVal maxRows As Int32)
        Dim rowsRead As Integer = 0
        If (Me.RcdFound72 <> 0) Then
            ScanLoadAjobsections()
            ' Each pass adds the filled row, then creates a new detached row before the next read,
            ' so each result row gets its own DataRow.
            While ((Me.RcdFound72 <> 0) AndAlso (rowsRead <> maxRows))
                rowsRead = (rowsRead + 1)
                LoadRowAjobsections()
                CreateNewRowAjobsections()
                ScanNextAjobsections()
            End While
        End If
        ' Leaves RcdFound72 at 1 whenever at least one row was added, even when the loop stopped
        ' on maxRows.
        If (rowsRead > 0) Then
            Me.RcdFound72 = 1
        End If

        ScanEndAjobsections()
        ' Points rowaJobSections at the last table row; an empty table keeps the detached row.
        If (aJobSectionsSet.aJobSections.Count > 0) Then
            rowaJobSections = aJobSectionsSet.aJobSections(aJobSectionsSet.aJobSections.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Same load bracket as LoadChildAjobsections, with the key read from the row that
    ''' FillByJobSectionID prepared.
    ''' </summary>
    Private Sub LoadByJobSectionID(ByVal startRow As Int32, ByVal maxRows As Int32)
        Dim preserveConstraints As Boolean
        preserveConstraints = aJobSectionsSet.EnforceConstraints
        aJobSectionsSet.aJobSections.BeginLoadData()
        ScanByJobSectionID(startRow, maxRows)
        aJobSectionsSet.aJobSections.EndLoadData()
        aJobSectionsSet.EnforceConstraints = preserveConstraints

        ' position currentRow if possible.
        If aJobSectionsSet.aJobSections.Count > 0 Then
            rowaJobSections = aJobSectionsSet.aJobSections(aJobSectionsSet.aJobSections.Count - 1)
        End If
    End Sub

    Private Sub LoadByJobID(ByVal startRow As Int32, ByVal maxRows As Int32)
        Dim preserveConstraints As Boolean
        preserveConstraints = aJobSectionsSet.EnforceConstraints
        aJobSectionsSet.aJobSections.BeginLoadData()
        ScanByJobID(startRow, maxRows)
        aJobSectionsSet.aJobSections.EndLoadData()
        aJobSectionsSet.EnforceConstraints = preserveConstraints

        ' position currentRow if possible.
        If aJobSectionsSet.aJobSections.Count > 0 Then
            rowaJobSections = aJobSectionsSet.aJobSections(aJobSectionsSet.aJobSections.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Attaches the filled row to the table; between BeginLoadData and EndLoadData, constraint
    ''' checks wait until loading ends.
    ''' </summary>
    Private Sub AddRowAjobsections()
        aJobSectionsSet.aJobSections.AddaJobSectionsRow(rowaJobSections)
    End Sub

    Private Sub OnaJobSectionsUpdated(ByVal e As aJobSectionsEventArgs)
        RaiseEvent aJobSectionsUpdated(Me, e)
    End Sub

    Private Sub OnaJobSectionsUpdating(ByVal e As aJobSectionsEventArgs)
        RaiseEvent aJobSectionsUpdating(Me, e)
    End Sub


    ''' <summary>
    ''' Thrown by Fill when the requested JobSectionID matches no row. It and the exception classes
    ''' after it pass their constructors straight to their base types, including the serialization
    ''' constructor.
    ''' </summary>
    <Serializable()> Public Class aJobSectionsNotFoundException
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

    <Serializable()> Public Class aJobsForeignKeyNotFoundException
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
    ''' This nested class hides the library type of the same name within this adapter; it is thrown
    ''' when an insert or update hits a foreign-key error although the parent job exists.
    ''' </summary>
    <Serializable()> Public Class ForeignKeyNotFoundException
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

    <Serializable()> Public Class aJobSectionsDataLockedException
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

    <Serializable()> Public Class aJobSectionsDataChangedException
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

    <Serializable()> Public Class aQuoteMaterialsInvalidDeleteException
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

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <Serializable()> Public Class aQuotesInvalidDeleteException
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

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class


    ''' <summary>
    ''' Disposes the DataStore created by InitializeMembers; each public entry point calls it in a
    ''' Finally or on its error path.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' Runs at the start of each public call through InitializeMembers and resets the scan state
    ''' and the captured originals from the last call.
    ''' </summary>
    Private Sub Initialize()
        ' Gets resource manager for localized messages
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)

        RcdFound72 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__JobSectionDescriptionOriginal = New Object
        m__JobSectionSelectOriginal = New Object
        m__JobIDOriginal = New Object
        IsModified = 0
        m_WhereString = ""

        ' Takes the transaction from the thread's named data slot unless the caller set one
        ' through the Transaction property, and refreshes it on every call when it came from the
        ' slot.
        If (Transaction Is Nothing) OrElse m_TransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' Must follow the assignment above, because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If

    End Sub
#End Region
End Class
