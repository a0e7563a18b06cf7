' Reads and writes rows of the aTraceability SQL Server table through a typed
' aTraceabilityDataSet, and exposes this as an IDataAdapter. Each public Fill, count and Update
' entry point first calls InitializeMembers, which resets the per-call fields and builds a fresh
' DataStore. It then opens connDefault on the current transaction, and a Finally or error path
' calls Cleanup to dispose that store. Reads build a SELECT, paged with TOP or ROW_NUMBER when
' asked, and pull records through one shared reader into rowaTraceability, adding each to the
' table and then accepting changes. Update walks the changed rows inside one transaction, takes a
' snapshot of their original values, rechecks the stored row under UPDLOCK, and then inserts,
' updates or deletes, raising aTraceabilityUpdating before and aTraceabilityUpdated after each
' statement. Calls on one instance share the current row, reader, mode and snapshot fields, so
' they have to run one at a time.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Resources
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Globalization
Imports System.Threading
Imports System.Configuration
Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>Provide access methods for <c>TableDirect</c>.</summary>
Public Class aTraceabilityDataAdapter
    Implements IDataAdapter
    Implements IaTraceabilityDataAdapter

    ''' <summary>Provide event handlers.</summary>
    Public Delegate Sub aTraceabilityUpdateEventHandler(ByVal sender As Object, ByVal e As aTraceabilityEventArgs)

    ''' <summary>Provide event argument data.</summary>
    Public Class aTraceabilityEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Holds Insert, Update or Delete for aTraceabilityUpdated events; for
        ''' aTraceabilityUpdating it holds whatever Gx_mode was when the event was raised.
        ''' </summary>
        Private m_statementType As System.Data.StatementType
        ''' <summary>
        ''' Holds a reference to the adapter's current row, not a copy. A handler that changes
        ''' column values on it during aTraceabilityUpdating therefore changes what
        ''' InsertAtraceability and UpdateAtraceability send, because they read the columns after
        ''' raising that event.
        ''' </summary>
        Private m_dataRow As aTraceabilityDataSet.aTraceabilityRow

        ''' <summary>Provide event argument data.</summary>
        Sub New(ByVal row As aTraceabilityDataSet.aTraceabilityRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        ''' <summary>Return the statement type.</summary>
        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>Return or set internal data row.</summary>
        Public Property Row() As aTraceabilityDataSet.aTraceabilityRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aTraceabilityDataSet.aTraceabilityRow)
                ' Replacing Row only changes this args object. The adapter never reads Row back
                ' after raising an event, so it keeps writing its own row.
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>Provide access methods for <c>Table</c>.</summary>
    <Serializable()> Public Class aTraceabilityNotFoundException
        Inherits Deklarit.DataNotFoundException
        ''' <summary>Provide access methods for <c>Table</c>.</summary>
        Sub New()
            ' Raised by Fill(dataSet, traceabilityID) when no stored row has the requested
            ' TraceabilityID. That covers the IDataRecord and DataRow overloads and Fill(dataSet)
            ' with a fill parameter value, all of which go through it.
            MyBase.New()
        End Sub
        ''' <summary>Provide access methods for <c>Table</c>.</summary>
        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        ''' <summary>Provide access methods for <c>Table</c>.</summary>
        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        ''' <summary>Provide access methods for <c>Table</c>.</summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Serialization constructor, so an instance marked Serializable can be rebuilt from
            ' SerializationInfo when it crosses a serialization boundary.
            MyBase.New(info, context)
        End Sub
    End Class


    ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
    <Serializable()> Public Class aJobsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
        Sub New()
            ' Raised by CheckIntegrityErrorsAtraceability when an insert or update reported a
            ' foreign key error and the row's JobID has no matching row in aJobs.
            MyBase.New()
        End Sub
        ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
    <Serializable()> Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
        Sub New()
            ' Raised by CheckIntegrityErrorsAtraceability with the refinterror resource message
            ' when a foreign key error was reported but the JobID lookup in aJobs did find a row.
            MyBase.New()
        End Sub
        ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        ''' <summary>Provide access methods for <c>ForeignKey</c>.</summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
    <Serializable()> Public Class aTraceabilityDataLockedException
        Inherits Deklarit.DataLockedException
        ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
        Sub New()
            ' Raised by CheckOptimisticConcurrencyAtraceability when the UPDLOCK read of the
            ' stored row reports that row as locked, before any column is compared.
            MyBase.New()
        End Sub
        ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
    <Serializable()> Public Class aTraceabilityDataChangedException
        Inherits Deklarit.DataChangedException
        ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
        Sub New()
            ' Raised by CheckOptimisticConcurrencyAtraceability when the stored row is gone, or
            ' when any of its 33 non-key columns differs from the snapshot taken in
            ' ReadRowAtraceability.
            MyBase.New()
        End Sub
        ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
        ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
        Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
        ''' <summary>Provide access methods for <c>Tabledata</c>.</summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class


    ' Declare temporary data set, data adapters and data readers
    Private aTraceabilitySet As aTraceabilityDataSet
    ''' <summary>
    ''' Transaction that every entry point hands to GetReadWriteConnection. It comes either from the
    ''' Transaction setter or from the thread data slot read in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot, which makes Initialize
    ''' refresh it on each call. The Transaction setter clears it.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' Current row shared by all helpers: the scan methods write record values into it, the write
    ''' methods read parameter values from it, and the events pass it to handlers. It is often
    ''' detached, created by NewaTraceabilityRow and only added to the table by AddRowAtraceability.
    ''' </summary>
    Private rowaTraceability As aTraceabilityDataSet.aTraceabilityRow

    ''' <summary>
    ''' Created lazily by GetFillParameters and then kept, so a Value the caller sets on its single
    ''' TraceabilityID parameter is seen by Fill(dataSet).
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Column list shared by every scan query. Its 34 columns, TraceabilityID at index 0 through
    ''' JobID at 33, must stay in the order ScanLoadAtraceability reads by index, and the TM1 alias
    ''' must match the FROM clauses that use it.
    ''' </summary>
    Private ReadOnly m_SelectString68 As String = "TM1.[TraceabilityID], TM1.[TraceabilityWeldNumber], TM1.[TraceabilityWeldDate], TM1.[TraceabilityHeatCert], TM1.[TraceabilityPart], TM1.[TraceabilityHeatNo], TM1.[TraceabilityPartUniqID], TM1.[TraceabilityHeatIndex], TM1.[TraceabilityIsVisual], TM1.[TraceabilityRT], TM1.[TraceabilityMP], TM1.[TraceabilityUT], TM1.[TraceabilityNDTReportNo], TM1.[TraceabilityNDTResult], TM1.[TraceabilityDrawing], TM1.[TraceabilitySpoolNumber], TM1.[TraceabilityWelderID1], TM1.[TraceabilityWelderID2], TM1.[TraceabilityWelderID3], TM1.[TraceabilityWelderID4], TM1.[TraceabilityPass1], TM1.[TraceabilityPass2], TM1.[TraceabilityPass3], TM1.[TraceabilityPass4], TM1.[TraceabilityProcess1], TM1.[TraceabilityProcess2], TM1.[TraceabilityProcess3], TM1.[TraceabilityProcess4], TM1.[TraceabilityBatch1], TM1.[TraceabilityBatch2], TM1.[TraceabilityBatch3], TM1.[TraceabilityBatch4], TM1.[TraceabilityProcedure], TM1.[JobID]"

    ''' <summary>
    ''' Every public entry point calls this first. It swaps in an empty working dataset, resets
    ''' per-call fields through Initialize, and builds a new DataStore over SqlClient with the
    ''' configured connection string and the transaction slot name. This is the store Cleanup later
    ''' disposes, so GetReadWriteConnection must only be called after this.
    ''' </summary>
    Private Sub InitializeMembers()
        aTraceabilitySet = New aTraceabilityDataSet
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' For enterprise services, externally set above <b>ADO.NET</b> transaction.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' Setting an explicit transaction clears the slot flag, so Initialize keeps this value
            ' instead of reading the thread slot. Assigning Nothing makes Initialize fall back to
            ' the slot on the next call.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' Control the <b>ADO.NET</b> <i>MissingMappingAction</i> property.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Reports a fixed Passthrough; the setter below discards whatever is assigned.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Control the <b>ADO.NET</b> <i>MissingSchemaAction</i> property.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Reports Ignore no matter what is assigned; the setter keeps nothing.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Control the <b>ADO.NET</b> <i>TableMappings</i> property.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is built on each read, so mappings added to it are not kept,
            ' and no fill path in this class consults them.
            Dim returnValue As New DataTableMappingCollection
            Return returnValue
        End Get
    End Property

    ''' <summary>
    ''' Fill the schema for <b>Table</b> including constraints.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Does not query the database and ignores schemaType; it returns the tables already in
        ' dataSet. An upper bound of Count - 1 gives exactly Count slots: one table gives bounds 0
        ' to 0, and an empty dataset gives an empty array.
        Dim returnValue(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(returnValue, 0)
        Return returnValue
    End Function

    ''' <summary>
    ''' Fills a <see cref="aTraceabilityDataSet"/> with the row of the given record.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aTraceabilityDataSet, ByVal dataRecord As IDataRecord) As Integer
        ' Takes only the key column. CLng converts what the record holds, so an Int32 or a string
        ' holding 42 both become 42L, and the keyed Fill then reloads the row from the database
        ' rather than copying the record's other fields.
        Return Fill(dataSet, CLng(dataRecord("TraceabilityID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aTraceabilityDataSet, ByVal dataRecord As DataRow) As Integer
        ' Same as the IDataRecord overload, but for a DataRow. Reading the current TraceabilityID
        ' of a row in Deleted state throws before any query runs.
        Return Fill(dataSet, CLng(dataRecord("TraceabilityID")))
    End Function

    Public Overridable Function Fill(ByVal dataSet As aTraceabilityDataSet, ByVal traceabilityID As Long) As Integer Implements IaTraceabilityDataAdapter.Fill
        ' FillByTraceabilityID returns False when no record was added. That case becomes
        ' aTraceabilityNotFoundException, formatted with the inex resource and the table's display
        ' name from the Tables resources.
        If Not FillByTraceabilityID(dataSet, traceabilityID) Then
            Throw New aTraceabilityNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aTraceability")))
        End If
        ' The return value is always 0, not the number of rows loaded; the same holds for every
        ' Fill and FillPage overload here.
        Return 0
    End Function

    ''' <summary>
    ''' Fills a <see cref="System.Data.DataSet">ADO.NET Dataset</see>.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aTraceabilityDataSet) As Integer Implements IaTraceabilityDataAdapter.Fill
        ' Once GetFillParameters has created fillDataParameters and its Value is set, this
        ' overload loads only the record with the TraceabilityID in the first parameter. It throws
        ' aTraceabilityNotFoundException when that record does not exist.
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Points the working set at the caller's dataset only after InitializeMembers has
                ' replaced it with an empty one, so scanned rows land in the caller's table.
                aTraceabilitySet = dataSet
                ' startRow 0 with maxRows -1 selects the unpaged query and lets
                ' LoadDataAtraceability read to the end of the reader.
                LoadChildAtraceability(0, -1)
                ' Rows added by AddaTraceabilityRow have state Added. AcceptChanges makes them
                ' Unchanged, so a later Update does not take them for new rows and insert them
                ' again.
                dataSet.AcceptChanges()
            Finally
                ' Disposes the DataStore that supplied the connection, even when the load throws.
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Fills a table with given ID.
    ''' </summary>
    Public Overridable Function FillByTraceabilityID(ByVal dataSet As aTraceabilityDataSet, ByVal traceabilityID As Long) As Boolean Implements IaTraceabilityDataAdapter.FillByTraceabilityID
        ' InitializeMembers must run before GetReadWriteConnection because it is what creates
        ' dsDefault.
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aTraceabilitySet = dataSet
        ' A detached row carries the key to ScanByTraceabilityID, which reads TraceabilityID from
        ' rowaTraceability as its parameter. The scan then overwrites this same row with the
        ' fetched record, and LoadDataAtraceability adds it to the table.
        rowaTraceability = aTraceabilitySet.aTraceability.NewaTraceabilityRow()

        rowaTraceability.TraceabilityID = traceabilityID

        Try
            ' maxRows -1 means no TOP clause and no cap in the load loop, so every stored row
            ' whose TraceabilityID equals the key is loaded.
            LoadByTraceabilityID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        ' LoadDataAtraceability sets RcdFound68 to 1 when at least one row was added; otherwise it
        ' stays 0, so it tells whether the key exists. It is read after Cleanup, which only
        ' disposes the store and leaves this field alone.
        If RcdFound68 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills a table with given keys.
    ''' </summary>
    Public Overridable Function FillByJobID(ByVal dataSet As aTraceabilityDataSet, ByVal jobID As Long) As Integer Implements IaTraceabilityDataAdapter.FillByJobID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aTraceabilitySet = dataSet
        rowaTraceability = aTraceabilitySet.aTraceability.NewaTraceabilityRow()

        ' JobID is the only value the scan reads from this detached row; ScanByJobID binds it to
        ' @JobID.
        rowaTraceability.JobID = jobID

        Try
            ' (0, -1) loads every row for the job, ordered by TraceabilityID, into the caller's
            ' dataset.
            LoadByJobID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Fills one page of <see cref="System.Data.DataSet">ADO.NET Dataset</see>.  Child tables are not filled.
    ''' </summary>
    Public Overridable Function FillPageByJobID(ByVal dataSet As aTraceabilityDataSet, ByVal jobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaTraceabilityDataAdapter.FillPageByJobID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aTraceabilitySet = dataSet
        rowaTraceability = aTraceabilitySet.aTraceability.NewaTraceabilityRow()

        rowaTraceability.JobID = jobID

        Try
            ' startRow is zero-based. startRow 20 with maxRows 10 asks SQL Server for ROW_NUMBER
            ' 21 to 30 of the job's rows ordered by TraceabilityID, while startRow 0 with maxRows
            ' 10 uses TOP 10 instead. A negative maxRows drops paging and ignores startRow.
            LoadByJobID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Return the maximum number of records of data searched by keys.
    ''' </summary>
    Public Overridable Function GetRecordCountByJobID(ByVal jobID As Long) As Integer Implements IaTraceabilityDataAdapter.GetRecordCountByJobID
        ' InitializeMembers sits inside the Try, so Cleanup runs when the count query throws. The
        ' Return value is computed before Finally disposes the store.
        Try
            InitializeMembers()
            Return GetInternalRecordCountByJobID(jobID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByJobID(ByVal jobID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads uncommitted data, so the count can include rows another transaction has not
        ' yet committed or will roll back.
        cmaTraceabilitySelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aTraceability] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
        ' Parameters are added only when the command has none yet, so a command that already
        ' carries @JobID is not given a second one.
        If cmaTraceabilitySelect1.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilitySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaTraceabilitySelect1.SetParameter(0, jobID)
        aTraceabilitySelect1 = cmaTraceabilitySelect1.FetchData()
        ' COUNT(*) always returns one row, holding 0 when nothing matches; the DBNull guard also
        ' maps a null first column to 0.
        If aTraceabilitySelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            ' GetInt32 matches COUNT(*), which SQL Server returns as int.
            recordCount = aTraceabilitySelect1.GetInt32(0)
        End If
        ' The reader is closed before returning so it does not stay open on connDefault.
        aTraceabilitySelect1.Close()

        Return recordCount
    End Function



    ''' <summary>
    ''' Fills a <see cref="System.Data.DataSet">ADO.NET Dataset</see>.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaTraceabilityDataAdapter.Fill
        ' TryCast yields Nothing for any DataSet that is not an aTraceabilityDataSet, which
        ' selects the merge path below instead of throwing.
        aTraceabilitySet = TryCast(dataSet, aTraceabilityDataSet)
        If Not aTraceabilitySet Is Nothing Then
            Return Fill(aTraceabilitySet)
        Else
            aTraceabilitySet = New aTraceabilityDataSet
            ' Rows are loaded into a fresh typed set and already accepted by
            ' Fill(aTraceabilitySet). Merge then copies the aTraceability table and its rows into
            ' the caller's dataset, adding the table if the caller's dataset lacks it.
            Fill(aTraceabilitySet)
            dataSet.Merge(aTraceabilitySet)
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Fills one page of <see cref="System.Data.DataSet">ADO.NET Dataset</see>.  Child tables are not filled.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aTraceabilityDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaTraceabilityDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aTraceabilitySet = dataSet
        Try
            ' Same as the unpaged Fill except that the page bounds pass through to
            ' ScanStartAtraceability. The table is not cleared first, so the page's rows are added
            ' after any rows the dataset already holds.
            LoadChildAtraceability(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Return the maximum number of records of data.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaTraceabilityDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Counts the whole table with NOLOCK. There are no parameters, so the command is used as
        ' returned.
        cmaTraceabilitySelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aTraceability] WITH (NOLOCK) ", False)
        aTraceabilitySelect2 = cmaTraceabilitySelect2.FetchData()
        ' Same null guard as the per-job count: a null first column counts as 0.
        If aTraceabilitySelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aTraceabilitySelect2.GetInt32(0)
        End If
        aTraceabilitySelect2.Close()

        Return recordCount
    End Function

    ''' <summary>
    ''' Return an array of parameters used in the last executed statement.
    ''' </summary>
    ''' <remarks>Can return <c>null</c> (Nothing in <b>Visual Basic</b>)
    ''' </remarks>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Built once per adapter instance as a single Int64 parameter named TraceabilityID from
        ' the SqlClient provider factory. Later calls return the same array, which is how a Value
        ' set by the caller reaches Fill(dataSet).
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim TraceabilityIDParameter As DbParameter = dbFactory.CreateParameter()
            TraceabilityIDParameter.ParameterName = "TraceabilityID"
            TraceabilityIDParameter.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {TraceabilityIDParameter}
        End If
        Return fillDataParameters
    End Function


    ' Update section 

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaTraceabilityDataAdapter.Update
        Dim row As aTraceabilityDataSet.aTraceabilityRow
        ' InitializeMembers resets the snapshot fields and _Gxremove before the loop;
        ' ReadRowAtraceability then refills them for each row.
        InitializeMembers()
        ' CType throws InvalidCastException for a DataSet of another type, so only a Nothing
        ' argument reaches the ArgumentException branch below.
        aTraceabilitySet = CType(dataSet, aTraceabilityDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not aTraceabilitySet Is Nothing Then
            Try
                ' BeginTransaction, Commit and Rollback on connDefault bracket the whole loop, so
                ' the first failing row rolls back the statements already run for earlier rows.
                connDefault.BeginTransaction()

                For Each row In aTraceabilitySet.aTraceability
                    rowaTraceability = row
                    ' Unchanged rows are skipped; only rows that Helpers.IsRowChanged accepts are
                    ' written.
                    If Helpers.IsRowChanged(rowaTraceability) Then
                        ' ReadRowAtraceability must run before the branch. It sets Gx_mode, the
                        ' original-value snapshot and _Gxremove, and for a deleted row it swaps
                        ' rowaTraceability for a clone.
                        ReadRowAtraceability()
                        ' Order of tests: Added rows are inserted, rows flagged in _Gxremove are
                        ' deleted, and every other changed row is updated.
                        If rowaTraceability.RowState = DataRowState.Added Then
                            InsertAtraceability()
                        ElseIf (_Gxremove) Then
                            Delete()
                        Else
                            UpdateAtraceability()
                        End If
                    End If
                Next

                ' AcceptChanges runs only after Commit succeeds. If the commit or any row fails,
                ' the dataset keeps its pending row states and can be submitted again.
                connDefault.Commit()
                dataSet.AcceptChanges()
            Catch e As Exception
                ' Rolls back and then rethrows, so the caller sees the exception raised by the
                ' helpers, such as the concurrency, lock, foreign key or duplicate key exceptions.
                connDefault.Rollback()
                Throw e
            Finally
                Cleanup()
            End Try

        Else
            ' Cleanup still runs here, because InitializeMembers has already created a store.
            Cleanup()
            Throw New System.ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function

    ' Single row CRUD

    Private Sub LoadRowAtraceability()
        AddRowAtraceability()
    End Sub

    Private Sub ReadRowAtraceability()
        ' Gx_mode is derived from the row state. It is what aTraceabilityUpdating reports, and
        ' what CheckOptimisticConcurrencyAtraceability tests for Insert.
        Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaTraceability.RowState)

        ' A deleted row's current values cannot be read or written, so only added and modified
        ' rows have the weld date passed through DateTimeUtil.ResetMillisecondsObject, before it
        ' is compared or sent.
        If Not (rowaTraceability.RowState = DataRowState.Deleted) Then
            rowaTraceability("TraceabilityWeldDate") = DateTimeUtil.ResetMillisecondsObject(rowaTraceability("TraceabilityWeldDate"))
        End If

        ' Takes the snapshot of the 33 non-key columns used by the concurrency check. Rows that
        ' are not Added have an Original version, the values last accepted, which is what the
        ' stored row should still hold.
        If Not (rowaTraceability.RowState = DataRowState.Added) Then
            m__TraceabilityWeldNumberOriginal = rowaTraceability("TraceabilityWeldNumber", DataRowVersion.Original)
            m__TraceabilityWeldDateOriginal = rowaTraceability("TraceabilityWeldDate", DataRowVersion.Original)
            m__TraceabilityHeatCertOriginal = rowaTraceability("TraceabilityHeatCert", DataRowVersion.Original)
            m__TraceabilityPartOriginal = rowaTraceability("TraceabilityPart", DataRowVersion.Original)
            m__TraceabilityHeatNoOriginal = rowaTraceability("TraceabilityHeatNo", DataRowVersion.Original)
            m__TraceabilityPartUniqIDOriginal = rowaTraceability("TraceabilityPartUniqID", DataRowVersion.Original)
            m__TraceabilityHeatIndexOriginal = rowaTraceability("TraceabilityHeatIndex", DataRowVersion.Original)
            m__TraceabilityIsVisualOriginal = rowaTraceability("TraceabilityIsVisual", DataRowVersion.Original)
            m__TraceabilityRTOriginal = rowaTraceability("TraceabilityRT", DataRowVersion.Original)
            m__TraceabilityMPOriginal = rowaTraceability("TraceabilityMP", DataRowVersion.Original)
            m__TraceabilityUTOriginal = rowaTraceability("TraceabilityUT", DataRowVersion.Original)
            m__TraceabilityNDTReportNoOriginal = rowaTraceability("TraceabilityNDTReportNo", DataRowVersion.Original)
            m__TraceabilityNDTResultOriginal = rowaTraceability("TraceabilityNDTResult", DataRowVersion.Original)
            m__TraceabilityDrawingOriginal = rowaTraceability("TraceabilityDrawing", DataRowVersion.Original)
            m__TraceabilitySpoolNumberOriginal = rowaTraceability("TraceabilitySpoolNumber", DataRowVersion.Original)
            m__TraceabilityWelderID1Original = rowaTraceability("TraceabilityWelderID1", DataRowVersion.Original)
            m__TraceabilityWelderID2Original = rowaTraceability("TraceabilityWelderID2", DataRowVersion.Original)
            m__TraceabilityWelderID3Original = rowaTraceability("TraceabilityWelderID3", DataRowVersion.Original)
            m__TraceabilityWelderID4Original = rowaTraceability("TraceabilityWelderID4", DataRowVersion.Original)
            m__TraceabilityPass1Original = rowaTraceability("TraceabilityPass1", DataRowVersion.Original)
            m__TraceabilityPass2Original = rowaTraceability("TraceabilityPass2", DataRowVersion.Original)
            m__TraceabilityPass3Original = rowaTraceability("TraceabilityPass3", DataRowVersion.Original)
            m__TraceabilityPass4Original = rowaTraceability("TraceabilityPass4", DataRowVersion.Original)
            m__TraceabilityProcess1Original = rowaTraceability("TraceabilityProcess1", DataRowVersion.Original)
            m__TraceabilityProcess2Original = rowaTraceability("TraceabilityProcess2", DataRowVersion.Original)
            m__TraceabilityProcess3Original = rowaTraceability("TraceabilityProcess3", DataRowVersion.Original)
            m__TraceabilityProcess4Original = rowaTraceability("TraceabilityProcess4", DataRowVersion.Original)
            m__TraceabilityBatch1Original = rowaTraceability("TraceabilityBatch1", DataRowVersion.Original)
            m__TraceabilityBatch2Original = rowaTraceability("TraceabilityBatch2", DataRowVersion.Original)
            m__TraceabilityBatch3Original = rowaTraceability("TraceabilityBatch3", DataRowVersion.Original)
            m__TraceabilityBatch4Original = rowaTraceability("TraceabilityBatch4", DataRowVersion.Original)
            m__TraceabilityProcedureOriginal = rowaTraceability("TraceabilityProcedure", DataRowVersion.Original)
            m__JobIDOriginal = rowaTraceability("JobID", DataRowVersion.Original)
        Else
            ' An Added row has no Original version, and reading one would throw, so the snapshot
            ' takes the current values instead; the concurrency check skips the comparison when
            ' Gx_mode is Insert.
            m__TraceabilityWeldNumberOriginal = rowaTraceability("TraceabilityWeldNumber")
            m__TraceabilityWeldDateOriginal = rowaTraceability("TraceabilityWeldDate")
            m__TraceabilityHeatCertOriginal = rowaTraceability("TraceabilityHeatCert")
            m__TraceabilityPartOriginal = rowaTraceability("TraceabilityPart")
            m__TraceabilityHeatNoOriginal = rowaTraceability("TraceabilityHeatNo")
            m__TraceabilityPartUniqIDOriginal = rowaTraceability("TraceabilityPartUniqID")
            m__TraceabilityHeatIndexOriginal = rowaTraceability("TraceabilityHeatIndex")
            m__TraceabilityIsVisualOriginal = rowaTraceability("TraceabilityIsVisual")
            m__TraceabilityRTOriginal = rowaTraceability("TraceabilityRT")
            m__TraceabilityMPOriginal = rowaTraceability("TraceabilityMP")
            m__TraceabilityUTOriginal = rowaTraceability("TraceabilityUT")
            m__TraceabilityNDTReportNoOriginal = rowaTraceability("TraceabilityNDTReportNo")
            m__TraceabilityNDTResultOriginal = rowaTraceability("TraceabilityNDTResult")
            m__TraceabilityDrawingOriginal = rowaTraceability("TraceabilityDrawing")
            m__TraceabilitySpoolNumberOriginal = rowaTraceability("TraceabilitySpoolNumber")
            m__TraceabilityWelderID1Original = rowaTraceability("TraceabilityWelderID1")
            m__TraceabilityWelderID2Original = rowaTraceability("TraceabilityWelderID2")
            m__TraceabilityWelderID3Original = rowaTraceability("TraceabilityWelderID3")
            m__TraceabilityWelderID4Original = rowaTraceability("TraceabilityWelderID4")
            m__TraceabilityPass1Original = rowaTraceability("TraceabilityPass1")
            m__TraceabilityPass2Original = rowaTraceability("TraceabilityPass2")
            m__TraceabilityPass3Original = rowaTraceability("TraceabilityPass3")
            m__TraceabilityPass4Original = rowaTraceability("TraceabilityPass4")
            m__TraceabilityProcess1Original = rowaTraceability("TraceabilityProcess1")
            m__TraceabilityProcess2Original = rowaTraceability("TraceabilityProcess2")
            m__TraceabilityProcess3Original = rowaTraceability("TraceabilityProcess3")
            m__TraceabilityProcess4Original = rowaTraceability("TraceabilityProcess4")
            m__TraceabilityBatch1Original = rowaTraceability("TraceabilityBatch1")
            m__TraceabilityBatch2Original = rowaTraceability("TraceabilityBatch2")
            m__TraceabilityBatch3Original = rowaTraceability("TraceabilityBatch3")
            m__TraceabilityBatch4Original = rowaTraceability("TraceabilityBatch4")
            m__TraceabilityProcedureOriginal = rowaTraceability("TraceabilityProcedure")
            m__JobIDOriginal = rowaTraceability("JobID")
        End If
        ' _Gxremove is what sends the row to the Delete branch in Update.
        _Gxremove = (rowaTraceability.RowState = DataRowState.Deleted)
        If _Gxremove Then
            ' Delete later reads TraceabilityID from rowaTraceability, which a row in Deleted
            ' state no longer allows. The row is therefore swapped for the copy that
            ' DataSetUtil.CloneOriginalDataRow returns, while the dataset's own row stays in place
            ' for AcceptChanges to remove after the commit.
            rowaTraceability = CType(DataSetUtil.CloneOriginalDataRow(rowaTraceability), aTraceabilityDataSet.aTraceabilityRow)
        End If
    End Sub

    ''' <summary>
    ''' Called only after an insert or update reported a foreign key error, and it always ends by
    ''' throwing. It looks up the row's JobID in aJobs: no match gives
    ''' aJobsForeignKeyNotFoundException, and a match gives the general ForeignKeyNotFoundException.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAtraceability()
        Dim cmaJobsSelect As Deklarit.Data.ReadWriteCommand
        Dim aJobsSelect As IDataReader
        cmaJobsSelect = connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
        If cmaJobsSelect.IDbCommand.Parameters.Count = 0 Then
            cmaJobsSelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaJobsSelect.SetParameter(0, rowaTraceability("JobID"))
        aJobsSelect = cmaJobsSelect.FetchData()
        If Not cmaJobsSelect.HasMoreRows Then
            ' The reader is closed before each throw so it does not stay open on the connection
            ' inside the transaction that Update will roll back.
            aJobsSelect.Close()
            Throw New aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aJobs")))

        End If
        aJobsSelect.Close()
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub

    ''' <summary>
    ''' Reads one stored row by the TraceabilityID already on rowaTraceability, without locks. It
    ''' copies all 34 columns back into that row and sets RcdFound68 to 1, or sets it to 0 when
    ''' there is no such row.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim aTraceabilitySelect As IDataReader
        Dim cmaTraceabilitySelect As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("SELECT [TraceabilityID], [TraceabilityWeldNumber], [TraceabilityWeldDate], [TraceabilityHeatCert], [TraceabilityPart], [TraceabilityHeatNo], [TraceabilityPartUniqID], [TraceabilityHeatIndex], [TraceabilityIsVisual], [TraceabilityRT], [TraceabilityMP], [TraceabilityUT], [TraceabilityNDTReportNo], [TraceabilityNDTResult], [TraceabilityDrawing], [TraceabilitySpoolNumber], [TraceabilityWelderID1], [TraceabilityWelderID2], [TraceabilityWelderID3], [TraceabilityWelderID4], [TraceabilityPass1], [TraceabilityPass2], [TraceabilityPass3], [TraceabilityPass4], [TraceabilityProcess1], [TraceabilityProcess2], [TraceabilityProcess3], [TraceabilityProcess4], [TraceabilityBatch1], [TraceabilityBatch2], [TraceabilityBatch3], [TraceabilityBatch4], [TraceabilityProcedure], [JobID] FROM [aTraceability] WITH (NOLOCK) WHERE [TraceabilityID] = @TraceabilityID ", False)
        If cmaTraceabilitySelect.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilitySelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityID", DbType.Int64))
        End If
        cmaTraceabilitySelect.SetParameter(0, rowaTraceability("TraceabilityID"))
        aTraceabilitySelect = cmaTraceabilitySelect.FetchData()
        If cmaTraceabilitySelect.HasMoreRows Then
            RcdFound68 = 1
            rowaTraceability("TraceabilityID") = dsDefault.Db.GetInt64(aTraceabilitySelect, 0)
            rowaTraceability("TraceabilityWeldNumber") = dsDefault.Db.GetString(aTraceabilitySelect, 1)
            rowaTraceability("TraceabilityWeldDate") = dsDefault.Db.GetDateTime(aTraceabilitySelect, 2)
            rowaTraceability("TraceabilityHeatCert") = dsDefault.Db.GetString(aTraceabilitySelect, 3)
            rowaTraceability("TraceabilityPart") = dsDefault.Db.GetString(aTraceabilitySelect, 4)
            rowaTraceability("TraceabilityHeatNo") = dsDefault.Db.GetString(aTraceabilitySelect, 5)
            rowaTraceability("TraceabilityPartUniqID") = dsDefault.Db.GetString(aTraceabilitySelect, 6)
            rowaTraceability("TraceabilityHeatIndex") = dsDefault.Db.GetString(aTraceabilitySelect, 7)
            rowaTraceability("TraceabilityIsVisual") = dsDefault.Db.GetString(aTraceabilitySelect, 8)
            rowaTraceability("TraceabilityRT") = dsDefault.Db.GetString(aTraceabilitySelect, 9)
            rowaTraceability("TraceabilityMP") = dsDefault.Db.GetString(aTraceabilitySelect, 10)
            rowaTraceability("TraceabilityUT") = dsDefault.Db.GetString(aTraceabilitySelect, 11)
            rowaTraceability("TraceabilityNDTReportNo") = dsDefault.Db.GetString(aTraceabilitySelect, 12)
            rowaTraceability("TraceabilityNDTResult") = dsDefault.Db.GetString(aTraceabilitySelect, 13)
            rowaTraceability("TraceabilityDrawing") = dsDefault.Db.GetString(aTraceabilitySelect, 14)
            rowaTraceability("TraceabilitySpoolNumber") = dsDefault.Db.GetString(aTraceabilitySelect, 15)
            rowaTraceability("TraceabilityWelderID1") = dsDefault.Db.GetString(aTraceabilitySelect, 16)
            rowaTraceability("TraceabilityWelderID2") = dsDefault.Db.GetString(aTraceabilitySelect, 17)
            rowaTraceability("TraceabilityWelderID3") = dsDefault.Db.GetString(aTraceabilitySelect, 18)
            rowaTraceability("TraceabilityWelderID4") = dsDefault.Db.GetString(aTraceabilitySelect, 19)
            rowaTraceability("TraceabilityPass1") = dsDefault.Db.GetString(aTraceabilitySelect, 20)
            rowaTraceability("TraceabilityPass2") = dsDefault.Db.GetString(aTraceabilitySelect, 21)
            rowaTraceability("TraceabilityPass3") = dsDefault.Db.GetString(aTraceabilitySelect, 22)
            rowaTraceability("TraceabilityPass4") = dsDefault.Db.GetString(aTraceabilitySelect, 23)
            rowaTraceability("TraceabilityProcess1") = dsDefault.Db.GetString(aTraceabilitySelect, 24)
            rowaTraceability("TraceabilityProcess2") = dsDefault.Db.GetString(aTraceabilitySelect, 25)
            rowaTraceability("TraceabilityProcess3") = dsDefault.Db.GetString(aTraceabilitySelect, 26)
            rowaTraceability("TraceabilityProcess4") = dsDefault.Db.GetString(aTraceabilitySelect, 27)
            rowaTraceability("TraceabilityBatch1") = dsDefault.Db.GetString(aTraceabilitySelect, 28)
            rowaTraceability("TraceabilityBatch2") = dsDefault.Db.GetString(aTraceabilitySelect, 29)
            rowaTraceability("TraceabilityBatch3") = dsDefault.Db.GetString(aTraceabilitySelect, 30)
            rowaTraceability("TraceabilityBatch4") = dsDefault.Db.GetString(aTraceabilitySelect, 31)
            rowaTraceability("TraceabilityProcedure") = dsDefault.Db.GetString(aTraceabilitySelect, 32)
            rowaTraceability("JobID") = dsDefault.Db.GetInt64(aTraceabilitySelect, 33)
            sMode68 = Gx_mode
            Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode68
        Else
            RcdFound68 = 0
        End If
        aTraceabilitySelect.Close()
    End Sub

    ''' <summary>
    ''' Guards against lost updates. It rereads the stored row with UPDLOCK inside Update's
    ''' transaction and compares it to the snapshot from ReadRowAtraceability; the update lock is
    ''' held until the transaction ends, so other writers cannot change the row between this check
    ''' and the following UPDATE or DELETE.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAtraceability()
        Dim aTraceabilitySelect As IDataReader
        Dim cmaTraceabilitySelect As Deklarit.Data.ReadWriteCommand
        ' An insert has no stored row to compare against, so the check runs only when Gx_mode is
        ' not Insert.
        If Not (Gx_mode = System.Data.StatementType.Insert) Then
            cmaTraceabilitySelect = connDefault.GetCommand("SELECT [TraceabilityID], [TraceabilityWeldNumber], [TraceabilityWeldDate], [TraceabilityHeatCert], [TraceabilityPart], [TraceabilityHeatNo], [TraceabilityPartUniqID], [TraceabilityHeatIndex], [TraceabilityIsVisual], [TraceabilityRT], [TraceabilityMP], [TraceabilityUT], [TraceabilityNDTReportNo], [TraceabilityNDTResult], [TraceabilityDrawing], [TraceabilitySpoolNumber], [TraceabilityWelderID1], [TraceabilityWelderID2], [TraceabilityWelderID3], [TraceabilityWelderID4], [TraceabilityPass1], [TraceabilityPass2], [TraceabilityPass3], [TraceabilityPass4], [TraceabilityProcess1], [TraceabilityProcess2], [TraceabilityProcess3], [TraceabilityProcess4], [TraceabilityBatch1], [TraceabilityBatch2], [TraceabilityBatch3], [TraceabilityBatch4], [TraceabilityProcedure], [JobID] FROM [aTraceability] WITH (UPDLOCK) WHERE [TraceabilityID] = @TraceabilityID ", False)
            If cmaTraceabilitySelect.IDbCommand.Parameters.Count = 0 Then
                cmaTraceabilitySelect.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityID", DbType.Int64))
            End If
            cmaTraceabilitySelect.SetParameter(0, rowaTraceability("TraceabilityID"))
            aTraceabilitySelect = cmaTraceabilitySelect.FetchData()
            ' A Locked report ends the write with aTraceabilityDataLockedException before any
            ' column is compared.
            If cmaTraceabilitySelect.Locked Then
                aTraceabilitySelect.Close()
                Throw New aTraceabilityDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aTraceability")))
            End If
            ' The comparison is split into blocks of five columns chained through _Condition. When
            ' the row was not found, the first block sets _Condition, and every later block
            ' short-circuits on it, so no column is ever read from an empty reader.
            _Condition = False
            ' Strings are compared with StringUtil.ObjectStringEquals and the weld date with
            ' DateTimeUtil.ObjectDateTimeEquals, snapshot on the left and freshly read value on
            ' the right. For example, a snapshot HeatNo of 1001 against a stored 1002 sets
            ' _Condition.
            If (Not cmaTraceabilitySelect.HasMoreRows OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityWeldNumberOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 1)) OrElse Not DateTimeUtil.ObjectDateTimeEquals(m__TraceabilityWeldDateOriginal, dsDefault.Db.GetDateTime(aTraceabilitySelect, 2)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityHeatCertOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 3)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityPartOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 4)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityHeatNoOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 5))) Then
                _Condition = True
            End If
            If (_Condition OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityPartUniqIDOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 6)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityHeatIndexOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 7)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityIsVisualOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 8)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityRTOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 9)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityMPOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 10))) Then
                _Condition = True
            End If
            If (_Condition OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityUTOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 11)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityNDTReportNoOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 12)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityNDTResultOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 13)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityDrawingOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 14)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilitySpoolNumberOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 15))) Then
                _Condition = True
            End If
            If (_Condition OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityWelderID1Original, dsDefault.Db.GetString(aTraceabilitySelect, 16)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityWelderID2Original, dsDefault.Db.GetString(aTraceabilitySelect, 17)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityWelderID3Original, dsDefault.Db.GetString(aTraceabilitySelect, 18)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityWelderID4Original, dsDefault.Db.GetString(aTraceabilitySelect, 19)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityPass1Original, dsDefault.Db.GetString(aTraceabilitySelect, 20))) Then
                _Condition = True
            End If
            If (_Condition OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityPass2Original, dsDefault.Db.GetString(aTraceabilitySelect, 21)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityPass3Original, dsDefault.Db.GetString(aTraceabilitySelect, 22)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityPass4Original, dsDefault.Db.GetString(aTraceabilitySelect, 23)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityProcess1Original, dsDefault.Db.GetString(aTraceabilitySelect, 24)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityProcess2Original, dsDefault.Db.GetString(aTraceabilitySelect, 25))) Then
                _Condition = True
            End If
            If (_Condition OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityProcess3Original, dsDefault.Db.GetString(aTraceabilitySelect, 26)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityProcess4Original, dsDefault.Db.GetString(aTraceabilitySelect, 27)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityBatch1Original, dsDefault.Db.GetString(aTraceabilitySelect, 28)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityBatch2Original, dsDefault.Db.GetString(aTraceabilitySelect, 29)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityBatch3Original, dsDefault.Db.GetString(aTraceabilitySelect, 30))) Then
                _Condition = True
            End If
            ' The last block also compares JobID with Equals against the Int64 read from column
            ' 33, and throws aTraceabilityDataChangedException when anything differed.
            ' TraceabilityID is not compared, because it is the lookup key.
            If (_Condition OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityBatch4Original, dsDefault.Db.GetString(aTraceabilitySelect, 31)) OrElse Not StringUtil.ObjectStringEquals(m__TraceabilityProcedureOriginal, dsDefault.Db.GetString(aTraceabilitySelect, 32)) OrElse Not m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(aTraceabilitySelect, 33))) Then
                aTraceabilitySelect.Close()
                Throw New aTraceabilityDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aTraceability")))
            End If
            aTraceabilitySelect.Close()
        End If
    End Sub


    ''' <summary>
    ''' Sequence for an Added row: the concurrency check, which does nothing when Gx_mode is Insert,
    ''' then aTraceabilityUpdating, the INSERT with its identity read, error handling, and finally
    ''' aTraceabilityUpdated.
    ''' </summary>
    Private Sub InsertAtraceability()
        CheckOptimisticConcurrencyAtraceability()
        AfterConfirmAtraceability()
        Dim aTraceabilitySelect As IDataReader
        ' Insert record
        Dim cmaTraceabilityInsert As Deklarit.Data.ReadWriteCommand
        ' TraceabilityID is left out of the column list because the database assigns it; the
        ' trailing SELECT SCOPE_IDENTITY() returns the value generated by this INSERT in this
        ' scope, as a decimal.
        cmaTraceabilityInsert = connDefault.GetCommand("INSERT INTO [aTraceability] ([TraceabilityWeldNumber], [TraceabilityWeldDate], [TraceabilityHeatCert], [TraceabilityPart], [TraceabilityHeatNo], [TraceabilityPartUniqID], [TraceabilityHeatIndex], [TraceabilityIsVisual], [TraceabilityRT], [TraceabilityMP], [TraceabilityUT], [TraceabilityNDTReportNo], [TraceabilityNDTResult], [TraceabilityDrawing], [TraceabilitySpoolNumber], [TraceabilityWelderID1], [TraceabilityWelderID2], [TraceabilityWelderID3], [TraceabilityWelderID4], [TraceabilityPass1], [TraceabilityPass2], [TraceabilityPass3], [TraceabilityPass4], [TraceabilityProcess1], [TraceabilityProcess2], [TraceabilityProcess3], [TraceabilityProcess4], [TraceabilityBatch1], [TraceabilityBatch2], [TraceabilityBatch3], [TraceabilityBatch4], [TraceabilityProcedure], [JobID]) VALUES (@TraceabilityWeldNumber, @TraceabilityWeldDate, @TraceabilityHeatCert, @TraceabilityPart, @TraceabilityHeatNo, @TraceabilityPartUniqID, @TraceabilityHeatIndex, @TraceabilityIsVisual, @TraceabilityRT, @TraceabilityMP, @TraceabilityUT, @TraceabilityNDTReportNo, @TraceabilityNDTResult, @TraceabilityDrawing, @TraceabilitySpoolNumber, @TraceabilityWelderID1, @TraceabilityWelderID2, @TraceabilityWelderID3, @TraceabilityWelderID4, @TraceabilityPass1, @TraceabilityPass2, @TraceabilityPass3, @TraceabilityPass4, @TraceabilityProcess1, @TraceabilityProcess2, @TraceabilityProcess3, @TraceabilityProcess4, @TraceabilityBatch1, @TraceabilityBatch2, @TraceabilityBatch3, @TraceabilityBatch4, @TraceabilityProcedure, @JobID); SELECT SCOPE_IDENTITY()", False)
        ' Parameters are created only for a command that has none. They are positional, so their
        ' order must match the VALUES list and the SetParameter indexes 0 to 32 below.
        If cmaTraceabilityInsert.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWeldNumber", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWeldDate", DbType.DateTime))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityHeatCert", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPart", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityHeatNo", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPartUniqID", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityHeatIndex", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityIsVisual", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityRT", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityMP", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityUT", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityNDTReportNo", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityNDTResult", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityDrawing", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilitySpoolNumber", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWelderID1", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWelderID2", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWelderID3", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWelderID4", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPass1", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPass2", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPass3", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPass4", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcess1", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcess2", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcess3", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcess4", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityBatch1", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityBatch2", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityBatch3", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityBatch4", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcedure", DbType.AnsiString, 250))
            cmaTraceabilityInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        ' With the ForeignKeyError and DupKey bits in ErrorMask, the code below reads those two
        ' flags off the command after FetchData to tell the two failures apart.
        cmaTraceabilityInsert.ErrorMask = cmaTraceabilityInsert.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmaTraceabilityInsert.ErrorMask = cmaTraceabilityInsert.ErrorMask Or Deklarit.Data.ErrorMask.DupKey
        cmaTraceabilityInsert.SetParameter(0, rowaTraceability("TraceabilityWeldNumber"))
        cmaTraceabilityInsert.SetParameterDateTimeObject(1, rowaTraceability("TraceabilityWeldDate"))
        cmaTraceabilityInsert.SetParameter(2, rowaTraceability("TraceabilityHeatCert"))
        cmaTraceabilityInsert.SetParameter(3, rowaTraceability("TraceabilityPart"))
        cmaTraceabilityInsert.SetParameter(4, rowaTraceability("TraceabilityHeatNo"))
        cmaTraceabilityInsert.SetParameter(5, rowaTraceability("TraceabilityPartUniqID"))
        cmaTraceabilityInsert.SetParameter(6, rowaTraceability("TraceabilityHeatIndex"))
        cmaTraceabilityInsert.SetParameter(7, rowaTraceability("TraceabilityIsVisual"))
        cmaTraceabilityInsert.SetParameter(8, rowaTraceability("TraceabilityRT"))
        cmaTraceabilityInsert.SetParameter(9, rowaTraceability("TraceabilityMP"))
        cmaTraceabilityInsert.SetParameter(10, rowaTraceability("TraceabilityUT"))
        cmaTraceabilityInsert.SetParameter(11, rowaTraceability("TraceabilityNDTReportNo"))
        cmaTraceabilityInsert.SetParameter(12, rowaTraceability("TraceabilityNDTResult"))
        cmaTraceabilityInsert.SetParameter(13, rowaTraceability("TraceabilityDrawing"))
        cmaTraceabilityInsert.SetParameter(14, rowaTraceability("TraceabilitySpoolNumber"))
        cmaTraceabilityInsert.SetParameter(15, rowaTraceability("TraceabilityWelderID1"))
        cmaTraceabilityInsert.SetParameter(16, rowaTraceability("TraceabilityWelderID2"))
        cmaTraceabilityInsert.SetParameter(17, rowaTraceability("TraceabilityWelderID3"))
        cmaTraceabilityInsert.SetParameter(18, rowaTraceability("TraceabilityWelderID4"))
        cmaTraceabilityInsert.SetParameter(19, rowaTraceability("TraceabilityPass1"))
        cmaTraceabilityInsert.SetParameter(20, rowaTraceability("TraceabilityPass2"))
        cmaTraceabilityInsert.SetParameter(21, rowaTraceability("TraceabilityPass3"))
        cmaTraceabilityInsert.SetParameter(22, rowaTraceability("TraceabilityPass4"))
        cmaTraceabilityInsert.SetParameter(23, rowaTraceability("TraceabilityProcess1"))
        cmaTraceabilityInsert.SetParameter(24, rowaTraceability("TraceabilityProcess2"))
        cmaTraceabilityInsert.SetParameter(25, rowaTraceability("TraceabilityProcess3"))
        cmaTraceabilityInsert.SetParameter(26, rowaTraceability("TraceabilityProcess4"))
        cmaTraceabilityInsert.SetParameter(27, rowaTraceability("TraceabilityBatch1"))
        cmaTraceabilityInsert.SetParameter(28, rowaTraceability("TraceabilityBatch2"))
        cmaTraceabilityInsert.SetParameter(29, rowaTraceability("TraceabilityBatch3"))
        cmaTraceabilityInsert.SetParameter(30, rowaTraceability("TraceabilityBatch4"))
        cmaTraceabilityInsert.SetParameter(31, rowaTraceability("TraceabilityProcedure"))
        cmaTraceabilityInsert.SetParameter(32, rowaTraceability("JobID"))
        aTraceabilitySelect = cmaTraceabilityInsert.FetchData()
        ' The generated key is read only when neither flag is set. Convert.ToInt64 turns the
        ' decimal from SCOPE_IDENTITY, for example 1057.0, into 1057, and writes it into the
        ' dataset row so the caller sees the new key.
        If Not (cmaTraceabilityInsert.ForeignKeyError OrElse cmaTraceabilityInsert.DupKey) Then
            rowaTraceability.TraceabilityID = Convert.ToInt64(aTraceabilitySelect.GetDecimal(0))
        End If
        aTraceabilitySelect.Close()
        ' The reader is closed first. A foreign key error then goes to
        ' CheckIntegrityErrorsAtraceability, which always throws, and a duplicate key raises
        ' ConstraintException naming the table.
        If cmaTraceabilityInsert.ForeignKeyError Then
            CheckIntegrityErrorsAtraceability()
        End If
        If cmaTraceabilityInsert.DupKey Then
            Throw New ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aTraceability")))
        End If
        ' aTraceabilityUpdated fires only after a successful insert, with the row now carrying its
        ' new TraceabilityID. It runs inside the open transaction, so a handler that throws still
        ' rolls the insert back.
        OnaTraceabilityUpdated(New aTraceabilityEventArgs(rowaTraceability, StatementType.Insert))
        EndLevelAtraceability()
    End Sub


    Private Sub UpdateAtraceability()
        ' The concurrency check runs first and throws if the stored row vanished or changed. The
        ' UPDATE's affected-row count is not checked afterward.
        CheckOptimisticConcurrencyAtraceability()
        AfterConfirmAtraceability()
        ' Update record
        Dim cmaTraceabilityUpdate As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("UPDATE [aTraceability] SET [TraceabilityWeldNumber]=@TraceabilityWeldNumber, [TraceabilityWeldDate]=@TraceabilityWeldDate, [TraceabilityHeatCert]=@TraceabilityHeatCert, [TraceabilityPart]=@TraceabilityPart, [TraceabilityHeatNo]=@TraceabilityHeatNo, [TraceabilityPartUniqID]=@TraceabilityPartUniqID, [TraceabilityHeatIndex]=@TraceabilityHeatIndex, [TraceabilityIsVisual]=@TraceabilityIsVisual, [TraceabilityRT]=@TraceabilityRT, [TraceabilityMP]=@TraceabilityMP, [TraceabilityUT]=@TraceabilityUT, [TraceabilityNDTReportNo]=@TraceabilityNDTReportNo, [TraceabilityNDTResult]=@TraceabilityNDTResult, [TraceabilityDrawing]=@TraceabilityDrawing, [TraceabilitySpoolNumber]=@TraceabilitySpoolNumber, [TraceabilityWelderID1]=@TraceabilityWelderID1, [TraceabilityWelderID2]=@TraceabilityWelderID2, [TraceabilityWelderID3]=@TraceabilityWelderID3, [TraceabilityWelderID4]=@TraceabilityWelderID4, [TraceabilityPass1]=@TraceabilityPass1, [TraceabilityPass2]=@TraceabilityPass2, [TraceabilityPass3]=@TraceabilityPass3, [TraceabilityPass4]=@TraceabilityPass4, [TraceabilityProcess1]=@TraceabilityProcess1, [TraceabilityProcess2]=@TraceabilityProcess2, [TraceabilityProcess3]=@TraceabilityProcess3, [TraceabilityProcess4]=@TraceabilityProcess4, [TraceabilityBatch1]=@TraceabilityBatch1, [TraceabilityBatch2]=@TraceabilityBatch2, [TraceabilityBatch3]=@TraceabilityBatch3, [TraceabilityBatch4]=@TraceabilityBatch4, [TraceabilityProcedure]=@TraceabilityProcedure, [JobID]=@JobID  WHERE [TraceabilityID] = @TraceabilityID", False)
        ' Same positional rule as the insert, with @TraceabilityID added last at index 33 for the
        ' WHERE clause.
        If cmaTraceabilityUpdate.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWeldNumber", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWeldDate", DbType.DateTime))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityHeatCert", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPart", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityHeatNo", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPartUniqID", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityHeatIndex", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityIsVisual", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityRT", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityMP", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityUT", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityNDTReportNo", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityNDTResult", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityDrawing", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilitySpoolNumber", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWelderID1", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWelderID2", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWelderID3", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityWelderID4", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPass1", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPass2", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPass3", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityPass4", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcess1", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcess2", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcess3", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcess4", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityBatch1", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityBatch2", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityBatch3", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityBatch4", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityProcedure", DbType.AnsiString, 250))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            cmaTraceabilityUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityID", DbType.Int64))
        End If
        ' Only ForeignKeyError is masked for updates; no DupKey flag is checked after this
        ' statement.
        cmaTraceabilityUpdate.ErrorMask = cmaTraceabilityUpdate.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmaTraceabilityUpdate.SetParameter(0, rowaTraceability("TraceabilityWeldNumber"))
        cmaTraceabilityUpdate.SetParameterDateTimeObject(1, rowaTraceability("TraceabilityWeldDate"))
        cmaTraceabilityUpdate.SetParameter(2, rowaTraceability("TraceabilityHeatCert"))
        cmaTraceabilityUpdate.SetParameter(3, rowaTraceability("TraceabilityPart"))
        cmaTraceabilityUpdate.SetParameter(4, rowaTraceability("TraceabilityHeatNo"))
        cmaTraceabilityUpdate.SetParameter(5, rowaTraceability("TraceabilityPartUniqID"))
        cmaTraceabilityUpdate.SetParameter(6, rowaTraceability("TraceabilityHeatIndex"))
        cmaTraceabilityUpdate.SetParameter(7, rowaTraceability("TraceabilityIsVisual"))
        cmaTraceabilityUpdate.SetParameter(8, rowaTraceability("TraceabilityRT"))
        cmaTraceabilityUpdate.SetParameter(9, rowaTraceability("TraceabilityMP"))
        cmaTraceabilityUpdate.SetParameter(10, rowaTraceability("TraceabilityUT"))
        cmaTraceabilityUpdate.SetParameter(11, rowaTraceability("TraceabilityNDTReportNo"))
        cmaTraceabilityUpdate.SetParameter(12, rowaTraceability("TraceabilityNDTResult"))
        cmaTraceabilityUpdate.SetParameter(13, rowaTraceability("TraceabilityDrawing"))
        cmaTraceabilityUpdate.SetParameter(14, rowaTraceability("TraceabilitySpoolNumber"))
        cmaTraceabilityUpdate.SetParameter(15, rowaTraceability("TraceabilityWelderID1"))
        cmaTraceabilityUpdate.SetParameter(16, rowaTraceability("TraceabilityWelderID2"))
        cmaTraceabilityUpdate.SetParameter(17, rowaTraceability("TraceabilityWelderID3"))
        cmaTraceabilityUpdate.SetParameter(18, rowaTraceability("TraceabilityWelderID4"))
        cmaTraceabilityUpdate.SetParameter(19, rowaTraceability("TraceabilityPass1"))
        cmaTraceabilityUpdate.SetParameter(20, rowaTraceability("TraceabilityPass2"))
        cmaTraceabilityUpdate.SetParameter(21, rowaTraceability("TraceabilityPass3"))
        cmaTraceabilityUpdate.SetParameter(22, rowaTraceability("TraceabilityPass4"))
        cmaTraceabilityUpdate.SetParameter(23, rowaTraceability("TraceabilityProcess1"))
        cmaTraceabilityUpdate.SetParameter(24, rowaTraceability("TraceabilityProcess2"))
        cmaTraceabilityUpdate.SetParameter(25, rowaTraceability("TraceabilityProcess3"))
        cmaTraceabilityUpdate.SetParameter(26, rowaTraceability("TraceabilityProcess4"))
        cmaTraceabilityUpdate.SetParameter(27, rowaTraceability("TraceabilityBatch1"))
        cmaTraceabilityUpdate.SetParameter(28, rowaTraceability("TraceabilityBatch2"))
        cmaTraceabilityUpdate.SetParameter(29, rowaTraceability("TraceabilityBatch3"))
        cmaTraceabilityUpdate.SetParameter(30, rowaTraceability("TraceabilityBatch4"))
        cmaTraceabilityUpdate.SetParameter(31, rowaTraceability("TraceabilityProcedure"))
        cmaTraceabilityUpdate.SetParameter(32, rowaTraceability("JobID"))
        cmaTraceabilityUpdate.SetParameter(33, rowaTraceability("TraceabilityID"))
        cmaTraceabilityUpdate.ExecuteStmt()
        ' A foreign key error, such as a JobID with no row in aJobs, ends in one of the two
        ' foreign key exceptions from CheckIntegrityErrorsAtraceability.
        If cmaTraceabilityUpdate.ForeignKeyError Then
            CheckIntegrityErrorsAtraceability()
        End If
        OnaTraceabilityUpdated(New aTraceabilityEventArgs(rowaTraceability, StatementType.Update))
        EndLevelAtraceability()
    End Sub

    Private Sub Delete()
        ' Mode is forced to Delete before the check, so CheckOptimisticConcurrencyAtraceability
        ' runs and aTraceabilityUpdating reports Delete.
        Gx_mode = System.Data.StatementType.Delete
        CheckOptimisticConcurrencyAtraceability()
        AfterConfirmAtraceability()
        ' Delete record
        Dim cmaTraceabilityDelete As Deklarit.Data.ReadWriteCommand = connDefault.GetCommand("DELETE FROM [aTraceability] " & " WHERE [TraceabilityID] = @TraceabilityID", False)
        If cmaTraceabilityDelete.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilityDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityID", DbType.Int64))
        End If
        cmaTraceabilityDelete.ErrorMask = cmaTraceabilityDelete.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmaTraceabilityDelete.SetParameter(0, rowaTraceability("TraceabilityID"))
        cmaTraceabilityDelete.ExecuteStmt()
        ' A foreign key error reported for this statement becomes Deklarit.InvalidDeleteException,
        ' which Update's Catch rolls back and rethrows.
        If cmaTraceabilityDelete.ForeignKeyError Then
            Throw New Deklarit.InvalidDeleteException()
        End If
        ' aTraceabilityUpdated fires before rowaTraceability.Delete() is called on the clone, so
        ' handlers receive the row before that call.
        OnaTraceabilityUpdated(New aTraceabilityEventArgs(rowaTraceability, StatementType.Delete))
        rowaTraceability.Delete()
        sMode68 = Gx_mode
        Gx_mode = System.Data.StatementType.Delete
        EndLevelAtraceability()
        Gx_mode = sMode68
    End Sub

    ''' <summary>
    ''' Clears IsModified after each successful insert, update or delete.
    ''' </summary>
    Private Sub EndLevelAtraceability()
        IsModified = 0
    End Sub

    'Scan section

    Private Sub ScanByTraceabilityID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Scan Start aTraceability
        m_WhereString = " WHERE TM1.[TraceabilityID] = @TraceabilityID"
        ' Three query shapes are chosen by maxRows and startRow. A negative maxRows means no limit
        ' and ignores startRow; zero or more with startRow 0 uses TOP maxRows; otherwise a
        ' ROW_NUMBER subquery keeps rows startRow+1 to startRow+maxRows, so startRow 5 with
        ' maxRows 5 gives BETWEEN 6 AND 10. Every shape orders by TraceabilityID.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT " & "TOP " & maxRows.ToString & "  " & m_SelectString68 & "  FROM [aTraceability] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TraceabilityID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString68 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TraceabilityID] ) AS DK_PAGENUM   FROM [aTraceability] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString68 & " FROM [aTraceability] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TraceabilityID] "
        End If

        cmaTraceabilitySelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmaTraceabilitySelect5.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilitySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityID", DbType.Int64))
        End If
        ' The key comes from rowaTraceability, so callers must set TraceabilityID on it first, as
        ' FillByTraceabilityID does.
        cmaTraceabilitySelect5.SetParameter(0, rowaTraceability("TraceabilityID"))
        ' After FetchData, HasMoreRows tells ScanLoadAtraceability whether a first record is
        ' available. It copies that record into rowaTraceability and sets RcdFound68, which
        ' LoadDataAtraceability checks before looping.
        aTraceabilitySelect5 = cmaTraceabilitySelect5.FetchData()
        RcdFound68 = 0
        ScanLoadAtraceability()
        LoadDataAtraceability(maxRows)
    End Sub

    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Scan Start aTraceability
        m_WhereString = " WHERE TM1.[JobID] = @JobID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT " & "TOP " & maxRows.ToString & "  " & m_SelectString68 & "  FROM [aTraceability] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TraceabilityID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString68 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TraceabilityID] ) AS DK_PAGENUM   FROM [aTraceability] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString68 & " FROM [aTraceability] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TraceabilityID] "
        End If

        cmaTraceabilitySelect5 = connDefault.GetCommand(scmdbuf, False)
        If cmaTraceabilitySelect5.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilitySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        ' JobID is taken from rowaTraceability, where FillByJobID or FillPageByJobID put it.
        cmaTraceabilitySelect5.SetParameter(0, rowaTraceability("JobID"))
        aTraceabilitySelect5 = cmaTraceabilitySelect5.FetchData()
        RcdFound68 = 0
        ScanLoadAtraceability()
        LoadDataAtraceability(maxRows)
    End Sub


    ''' <summary>
    ''' Unfiltered variant used by Fill and FillPage. m_WhereString is empty, so the same templates
    ''' cover the whole table, and no parameter is bound.
    ''' </summary>
    Private Sub ScanStartAtraceability(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Scan Start aTraceability
        m_WhereString = ""
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT " & "TOP " & maxRows.ToString & "  " & m_SelectString68 & "  FROM [aTraceability] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TraceabilityID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString68 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[TraceabilityID] ) AS DK_PAGENUM   FROM [aTraceability] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString68 & " FROM [aTraceability] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[TraceabilityID] "
        End If

        cmaTraceabilitySelect5 = connDefault.GetCommand(scmdbuf, False)
        aTraceabilitySelect5 = cmaTraceabilitySelect5.FetchData()
        RcdFound68 = 0
        ScanLoadAtraceability()
        LoadDataAtraceability(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the shared reader and stores the result of Read in HasMoreRows, which
    ''' ScanLoadAtraceability tests. At the end of the data RcdFound68 stays 0, which ends the load
    ''' loop.
    ''' </summary>
    Private Sub ScanNextAtraceability()
        cmaTraceabilitySelect5.HasMoreRows = aTraceabilitySelect5.Read()
        RcdFound68 = 0
        ScanLoadAtraceability()
    End Sub


    ''' <summary>
    ''' Copies the current reader record into rowaTraceability by column index, matching
    ''' m_SelectString68. When no record is available it leaves the row untouched and RcdFound68 as
    ''' the caller set it.
    ''' </summary>
    Private Sub ScanLoadAtraceability()
        'Load row values into record
        Gx_mode = System.Data.StatementType.Select
        If cmaTraceabilitySelect5.HasMoreRows Then
            RcdFound68 = 1
            ' The two Int64 columns use GetInt64, the weld date uses GetDateTime, and the rest use
            ' GetString, all through dsDefault.Db.
            rowaTraceability("TraceabilityID") = dsDefault.Db.GetInt64(aTraceabilitySelect5, 0)
            rowaTraceability("TraceabilityWeldNumber") = dsDefault.Db.GetString(aTraceabilitySelect5, 1)
            rowaTraceability("TraceabilityWeldDate") = dsDefault.Db.GetDateTime(aTraceabilitySelect5, 2)
            rowaTraceability("TraceabilityHeatCert") = dsDefault.Db.GetString(aTraceabilitySelect5, 3)
            rowaTraceability("TraceabilityPart") = dsDefault.Db.GetString(aTraceabilitySelect5, 4)
            rowaTraceability("TraceabilityHeatNo") = dsDefault.Db.GetString(aTraceabilitySelect5, 5)
            rowaTraceability("TraceabilityPartUniqID") = dsDefault.Db.GetString(aTraceabilitySelect5, 6)
            rowaTraceability("TraceabilityHeatIndex") = dsDefault.Db.GetString(aTraceabilitySelect5, 7)
            rowaTraceability("TraceabilityIsVisual") = dsDefault.Db.GetString(aTraceabilitySelect5, 8)
            rowaTraceability("TraceabilityRT") = dsDefault.Db.GetString(aTraceabilitySelect5, 9)
            rowaTraceability("TraceabilityMP") = dsDefault.Db.GetString(aTraceabilitySelect5, 10)
            rowaTraceability("TraceabilityUT") = dsDefault.Db.GetString(aTraceabilitySelect5, 11)
            rowaTraceability("TraceabilityNDTReportNo") = dsDefault.Db.GetString(aTraceabilitySelect5, 12)
            rowaTraceability("TraceabilityNDTResult") = dsDefault.Db.GetString(aTraceabilitySelect5, 13)
            rowaTraceability("TraceabilityDrawing") = dsDefault.Db.GetString(aTraceabilitySelect5, 14)
            rowaTraceability("TraceabilitySpoolNumber") = dsDefault.Db.GetString(aTraceabilitySelect5, 15)
            rowaTraceability("TraceabilityWelderID1") = dsDefault.Db.GetString(aTraceabilitySelect5, 16)
            rowaTraceability("TraceabilityWelderID2") = dsDefault.Db.GetString(aTraceabilitySelect5, 17)
            rowaTraceability("TraceabilityWelderID3") = dsDefault.Db.GetString(aTraceabilitySelect5, 18)
            rowaTraceability("TraceabilityWelderID4") = dsDefault.Db.GetString(aTraceabilitySelect5, 19)
            rowaTraceability("TraceabilityPass1") = dsDefault.Db.GetString(aTraceabilitySelect5, 20)
            rowaTraceability("TraceabilityPass2") = dsDefault.Db.GetString(aTraceabilitySelect5, 21)
            rowaTraceability("TraceabilityPass3") = dsDefault.Db.GetString(aTraceabilitySelect5, 22)
            rowaTraceability("TraceabilityPass4") = dsDefault.Db.GetString(aTraceabilitySelect5, 23)
            rowaTraceability("TraceabilityProcess1") = dsDefault.Db.GetString(aTraceabilitySelect5, 24)
            rowaTraceability("TraceabilityProcess2") = dsDefault.Db.GetString(aTraceabilitySelect5, 25)
            rowaTraceability("TraceabilityProcess3") = dsDefault.Db.GetString(aTraceabilitySelect5, 26)
            rowaTraceability("TraceabilityProcess4") = dsDefault.Db.GetString(aTraceabilitySelect5, 27)
            rowaTraceability("TraceabilityBatch1") = dsDefault.Db.GetString(aTraceabilitySelect5, 28)
            rowaTraceability("TraceabilityBatch2") = dsDefault.Db.GetString(aTraceabilitySelect5, 29)
            rowaTraceability("TraceabilityBatch3") = dsDefault.Db.GetString(aTraceabilitySelect5, 30)
            rowaTraceability("TraceabilityBatch4") = dsDefault.Db.GetString(aTraceabilitySelect5, 31)
            rowaTraceability("TraceabilityProcedure") = dsDefault.Db.GetString(aTraceabilitySelect5, 32)
            rowaTraceability("JobID") = dsDefault.Db.GetInt64(aTraceabilitySelect5, 33)

        End If
    End Sub

    ''' <summary>
    ''' Closes the scan reader; LoadDataAtraceability calls this once, after its loop.
    ''' </summary>
    Private Sub ScanEndAtraceability()
        aTraceabilitySelect5.Close()

    End Sub

    'Master table section

    Private Sub AfterConfirmAtraceability()
        ' Raises aTraceabilityUpdating just before the write statement, with the current mode.
        ' Handlers can still change column values on the row, and an exception from a handler
        ' aborts the write and rolls back the batch through Update's Catch.
        OnaTraceabilityUpdating(New aTraceabilityEventArgs(rowaTraceability, Gx_mode))
    End Sub


    ''' <summary>
    ''' Creates a detached row, not yet in the table, for the next record; AddRowAtraceability adds
    ''' it only after a record has been loaded into it.
    ''' </summary>
    Private Sub CreateNewRowAtraceability()
        rowaTraceability = aTraceabilitySet.aTraceability.NewaTraceabilityRow()
    End Sub

    ''' <summary>
    ''' Loads the unfiltered scan into the table: a fresh row is created for the first record, and
    ''' the table is put into load mode around the scan.
    ''' </summary>
    Private Sub LoadChildAtraceability(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAtraceability()
        Dim enforceConstraints As Boolean
        ' EnforceConstraints is saved before the load and written back after EndLoadData, so the
        ' dataset ends with the caller's setting.
        enforceConstraints = aTraceabilitySet.EnforceConstraints
        ' BeginLoadData suspends notifications, index maintenance and constraints while rows are
        ' added; EndLoadData turns them back on and checks the loaded rows.
        aTraceabilitySet.aTraceability.BeginLoadData()
        ScanStartAtraceability(startRow, maxRows)
        aTraceabilitySet.aTraceability.EndLoadData()
        aTraceabilitySet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' Adds the scanned records to the table, at most maxRows of them. With three matching records
    ''' and maxRows -1: R1 holds record 1 on entry, the loop adds R1, creates R2 and reads record 2
    ''' into it, and so on. After the third add, ScanNext finds no record, RcdFound68 stays 0, and
    ''' newRows ends at 3.
    ''' </summary>
    Private Sub LoadDataAtraceability(ByVal maxRows As Integer)
        Dim newRows As Integer

        newRows = 0
        If Not RcdFound68 = 0 Then
            ' Copies the current record into rowaTraceability again; the Scan method has already
            ' done this once, so the values are the same.
            ScanLoadAtraceability()
            ' newRows never equals a negative maxRows, so -1 reads to the end, and maxRows 0 adds
            ' nothing. With maxRows 2 the loop stops after two adds, even though ScanNext has
            ' already read any third record into a row that is then dropped.
            While (RcdFound68 <> 0) AndAlso (newRows <> maxRows)
                newRows = newRows + 1
                LoadRowAtraceability()
                CreateNewRowAtraceability()
                ScanNextAtraceability()
            End While
        End If
        ' RcdFound68 becomes 1 when anything was added; this is how FillByTraceabilityID knows the
        ' key was found.
        If newRows > 0 Then
            RcdFound68 = 1
        End If
        ScanEndAtraceability()
        ' rowaTraceability is left on the table's last row. If nothing new was added, that may be
        ' a row the dataset already held before this call.
        If aTraceabilitySet.aTraceability.Count > 0 Then
            rowaTraceability = aTraceabilitySet.aTraceability(aTraceabilitySet.aTraceability.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Attempt to load a row given keys.
    '''</summary>
    Private Sub LoadByTraceabilityID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same load-mode bracketing as LoadChildAtraceability, but it relies on the caller having
        ' created rowaTraceability with the key set, instead of creating a new row.
        Dim enforceConstraints As Boolean
        enforceConstraints = aTraceabilitySet.EnforceConstraints
        aTraceabilitySet.aTraceability.BeginLoadData()
        ScanByTraceabilityID(startRow, maxRows)
        aTraceabilitySet.aTraceability.EndLoadData()
        aTraceabilitySet.EnforceConstraints = enforceConstraints
        If aTraceabilitySet.aTraceability.Count > 0 Then
            rowaTraceability = aTraceabilitySet.aTraceability(aTraceabilitySet.aTraceability.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Attempt to load one or more rows, returns immediately.
    '''</summary>
    Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same bracketing again, relying on the caller having set JobID on rowaTraceability before
        ' the scan binds it.
        Dim enforceConstraints As Boolean
        enforceConstraints = aTraceabilitySet.EnforceConstraints
        aTraceabilitySet.aTraceability.BeginLoadData()
        ScanByJobID(startRow, maxRows)
        aTraceabilitySet.aTraceability.EndLoadData()
        aTraceabilitySet.EnforceConstraints = enforceConstraints
        If aTraceabilitySet.aTraceability.Count > 0 Then
            rowaTraceability = aTraceabilitySet.aTraceability(aTraceabilitySet.aTraceability.Count - 1)
        End If
    End Sub

    Private Sub AddRowAtraceability()
        ' Adds the filled detached row to the typed table, where it has RowState Added until
        ' AcceptChanges.
        aTraceabilitySet.aTraceability.AddaTraceabilityRow(rowaTraceability)
    End Sub

    ''' <summary>
    ''' Raised after each successful INSERT, UPDATE or DELETE, inside Update's transaction, with the
    ''' matching statement type.
    ''' </summary>
    Public Event aTraceabilityUpdated As aTraceabilityUpdateEventHandler

    Private Sub OnaTraceabilityUpdated(ByVal e As aTraceabilityEventArgs)
        RaiseEvent aTraceabilityUpdated(Me, e)
    End Sub

    ''' <summary>
    ''' Raised before each write statement, after the concurrency check has passed, carrying
    ''' Gx_mode.
    ''' </summary>
    Public Event aTraceabilityUpdating As aTraceabilityUpdateEventHandler

    Private Sub OnaTraceabilityUpdating(ByVal e As aTraceabilityEventArgs)
        RaiseEvent aTraceabilityUpdating(Me, e)
    End Sub

    ' private section
    'Dispose section
    Protected Sub Cleanup()
        ' Disposes the DataStore that InitializeMembers built for this call; the entry points run
        ' this in Finally, or before throwing.
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        ' resourceManager supplies message formats such as inex, lock, waschg, nulldset and
        ' refinterror; resourceManagerTables supplies table display names from the Tables
        ' resources of the executing assembly.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        ' Resets the found flag, query buffer, count and delete flag, so nothing from a previous
        ' call on the same instance carries over.
        RcdFound68 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' The 33 snapshot fields start as fresh placeholder objects; ReadRowAtraceability
        ' overwrites all of them before any concurrency check reads them.
        m__TraceabilityWeldNumberOriginal = New Object
        m__TraceabilityWeldDateOriginal = New Object
        m__TraceabilityHeatCertOriginal = New Object
        m__TraceabilityPartOriginal = New Object
        m__TraceabilityHeatNoOriginal = New Object
        m__TraceabilityPartUniqIDOriginal = New Object
        m__TraceabilityHeatIndexOriginal = New Object
        m__TraceabilityIsVisualOriginal = New Object
        m__TraceabilityRTOriginal = New Object
        m__TraceabilityMPOriginal = New Object
        m__TraceabilityUTOriginal = New Object
        m__TraceabilityNDTReportNoOriginal = New Object
        m__TraceabilityNDTResultOriginal = New Object
        m__TraceabilityDrawingOriginal = New Object
        m__TraceabilitySpoolNumberOriginal = New Object
        m__TraceabilityWelderID1Original = New Object
        m__TraceabilityWelderID2Original = New Object
        m__TraceabilityWelderID3Original = New Object
        m__TraceabilityWelderID4Original = New Object
        m__TraceabilityPass1Original = New Object
        m__TraceabilityPass2Original = New Object
        m__TraceabilityPass3Original = New Object
        m__TraceabilityPass4Original = New Object
        m__TraceabilityProcess1Original = New Object
        m__TraceabilityProcess2Original = New Object
        m__TraceabilityProcess3Original = New Object
        m__TraceabilityProcess4Original = New Object
        m__TraceabilityBatch1Original = New Object
        m__TraceabilityBatch2Original = New Object
        m__TraceabilityBatch3Original = New Object
        m__TraceabilityBatch4Original = New Object
        m__TraceabilityProcedureOriginal = New Object
        m__JobIDOriginal = New Object

        _Condition = False
        IsModified = 0
        m_WhereString = ""

        ' When no Transaction is set, one stored in the thread's named data slot is used, so the
        ' adapter joins a transaction started elsewhere on the same thread. Once picked up, it is
        ' read from the slot again on each later call on this instance.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    'Private members
    Private IsModified As Short
    ''' <summary>
    ''' Last count read by GetInternalRecordCount or GetInternalRecordCountByJobID.
    ''' </summary>
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text built by the scan methods and passed to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    ''' <summary>
    ''' Filter clause spliced into the scan templates; it is empty for the unfiltered scan.
    ''' </summary>
    Private m_WhereString As String
    ''' <summary>
    ''' True while the row being written is in Deleted state in the dataset; set in
    ''' ReadRowAtraceability.
    ''' </summary>
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Carries a mismatch found by one block of the concurrency comparison into the next block.
    ''' </summary>
    Private _Condition As Boolean
    ''' <summary>
    ''' Created for each call by InitializeMembers and disposed by Cleanup.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection from dsDefault on daCurrentTransaction; every command of a call runs on it,
    ''' including Update's transaction.
    ''' </summary>
    Private connDefault As Deklarit.Data.ReadWriteConnection

    'Declarations
    Private cmaTraceabilitySelect1 As Deklarit.Data.ReadWriteCommand
    Private aTraceabilitySelect1 As IDataReader
    Private cmaTraceabilitySelect2 As Deklarit.Data.ReadWriteCommand
    Private aTraceabilitySelect2 As IDataReader
    ''' <summary>
    ''' Select1 serves the per-job count and Select2 the table count; Select5 serves every scan and
    ''' is shared with ScanNextAtraceability and ScanEndAtraceability.
    ''' </summary>
    Private cmaTraceabilitySelect5 As Deklarit.Data.ReadWriteCommand
    Private aTraceabilitySelect5 As IDataReader
    ''' <summary>
    ''' Statement mode of the row being written; aTraceabilityUpdating reports it, and Insert makes
    ''' the concurrency check skip the comparison.
    ''' </summary>
    Dim Gx_mode As System.Data.StatementType
    ''' <summary>
    ''' 1 when the current scan or lookup has a record, 0 otherwise; LoadDataAtraceability and
    ''' FillByTraceabilityID act on it.
    ''' </summary>
    Dim RcdFound68 As Short
    ''' <summary>
    ''' Holds Gx_mode while the mode is temporarily replaced, so it can be put back afterwards.
    ''' </summary>
    Dim sMode68 As System.Data.StatementType
    'Variables declaration
    ' save original data
    Private m__TraceabilityWeldNumberOriginal As Object
    ''' <summary>
    ''' These snapshot fields hold the row's values as last accepted, or its current values for an
    ''' Added row, and the concurrency check compares them with the stored row.
    ''' </summary>
    Private m__TraceabilityWeldDateOriginal As Object
    Private m__TraceabilityHeatCertOriginal As Object
    Private m__TraceabilityPartOriginal As Object
    Private m__TraceabilityHeatNoOriginal As Object
    Private m__TraceabilityPartUniqIDOriginal As Object
    Private m__TraceabilityHeatIndexOriginal As Object
    Private m__TraceabilityIsVisualOriginal As Object
    Private m__TraceabilityRTOriginal As Object
    Private m__TraceabilityMPOriginal As Object
    Private m__TraceabilityUTOriginal As Object
    Private m__TraceabilityNDTReportNoOriginal As Object
    Private m__TraceabilityNDTResultOriginal As Object
    Private m__TraceabilityDrawingOriginal As Object
    Private m__TraceabilitySpoolNumberOriginal As Object
    Private m__TraceabilityWelderID1Original As Object
    Private m__TraceabilityWelderID2Original As Object
    Private m__TraceabilityWelderID3Original As Object
    Private m__TraceabilityWelderID4Original As Object
    Private m__TraceabilityPass1Original As Object
    Private m__TraceabilityPass2Original As Object
    Private m__TraceabilityPass3Original As Object
    Private m__TraceabilityPass4Original As Object
    Private m__TraceabilityProcess1Original As Object
    Private m__TraceabilityProcess2Original As Object
    Private m__TraceabilityProcess3Original As Object
    Private m__TraceabilityProcess4Original As Object
    Private m__TraceabilityBatch1Original As Object
    Private m__TraceabilityBatch2Original As Object
    Private m__TraceabilityBatch3Original As Object
    Private m__TraceabilityBatch4Original As Object
    Private m__TraceabilityProcedureOriginal As Object
    Private m__JobIDOriginal As Object

End Class
