' Loads rows of the aClientSupply table into a typed aClientSupplyDataSet and writes a changed
' data set back with SQL Server statements. Each public entry point calls InitializeMembers to
' build a new DataStore and reset the shared per-call fields. It then takes a read-write
' connection tied to the current transaction, and calls Cleanup to dispose the store. Reads go
' through the Scan methods, which build a SELECT text with optional paging; LoadDataAclientsupply
' then copies each reader row into rowaClientSupply and adds it to the table. Update walks the
' changed rows inside one transaction, records each row's original values, checks them against a
' locked copy of the database row, then inserts, updates or deletes it, raising Updating and
' Updated around each statement.
Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlTypes
Imports System.Globalization
Imports System.Resources

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Imports Deklarit.EnterpriseLibrary.Security
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports Microsoft.Practices.EnterpriseLibrary.Common

''' <summary>
''' Provides a strongly-typed DataAdapter for the aClientSupply data table.
''' </summary>
Public Class aClientSupplyDataAdapter
    Implements IDataAdapter, IaClientSupplyDataAdapter

#Region " Constructor "

    ''' <summary>
    ''' Does no setup of its own; the working fields are prepared by InitializeMembers at the start
    ''' of every operation, so only the Transaction property is worth setting before a call.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region


#Region " Events "

    ''' <summary>
    ''' Signature shared by both events; the argument carries the row being written and the kind of
    ''' statement run for it.
    ''' </summary>
    Public Delegate Sub aClientSupplyUpdateEventHandler(sender As Object, e As aClientSupplyEventArgs)

    ''' <summary>
    ''' Raised by AfterConfirmAclientsupply after the concurrency check has passed and before the
    ''' INSERT, UPDATE or DELETE runs, so a handler that throws stops the write and makes Update
    ''' roll back the whole batch.
    ''' </summary>
    Public Event aClientSupplyUpdating As aClientSupplyUpdateEventHandler
    ''' <summary>
    ''' Raised only after a statement finished without a foreign-key or duplicate-key failure; since
    ''' Update commits only after the last row, a later failure in the same batch still rolls this
    ''' change back.
    ''' </summary>
    Public Event aClientSupplyUpdated As aClientSupplyUpdateEventHandler

    Private Sub OnaClientSupplyUpdating(e As aClientSupplyEventArgs)
        RaiseEvent aClientSupplyUpdating(Me, e)
    End Sub

    Private Sub OnaClientSupplyUpdated(e As aClientSupplyEventArgs)
        RaiseEvent aClientSupplyUpdated(Me, e)
    End Sub

#End Region

#Region " Declarations "

    ''' <summary>
    ''' Column list shared by the three Scan methods; ScanLoadAclientsupply reads the columns by
    ''' position 0 to 12, so the order here must match those indexes.
    ''' </summary>
    Private ReadOnly m_SelectString36 As String = _
        "TM1.[ClientSupplyID], " & _
        "TM1.[ClientSupplySupplier], " & _
        "TM1.[ClientSupplyDate], " & _
        "TM1.[ClientSupplyDeliveryDocket], " & _
        "TM1.[ClientSupplyInvoiceNo], " & _
        "TM1.[ClientSupplyPartNumber], " & _
        "TM1.[ClientSupplyPartDescription], " & _
        "TM1.[ClientSupplyHeatNumber], " & _
        "TM1.[ClientSupplyQuantity], " & _
        "TM1.[ClientSupplyQuantityUsed], " & _
        "TM1.[ClientSupplyIsReturn], " & _
        "TM1.[ClientSupplyReturnDate], " & _
        "TM1.[JobID]"

    ''' <summary>
    ''' Data set being filled or saved; every Fill, FillPage and Update call replaces it, so it
    ''' always refers to the set of the most recent call on this instance.
    ''' </summary>
    Private aClientSupplySet As aClientSupplyDataSet
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection; m_TransactionFromSlot records whether it came
    ''' from the thread data slot rather than from the Transaction property.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Row currently being loaded or written. The key-based Fill methods first use it as a detached
    ''' holder for the filter value; the scan then overwrites its fields from the reader before it
    ''' is added to the table.
    ''' </summary>
    Private rowaClientSupply As aClientSupplyDataSet.aClientSupplyRow
    ''' <summary>
    ''' Created once by GetFillParameters and read by Fill(aClientSupplyDataSet) to choose between a
    ''' single-row load and a whole-table load.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    ''' <summary>
    ''' 1 when the last read found a row, 0 otherwise; FillByClientSupplyID turns it into its
    ''' Boolean result.
    ''' </summary>
    Private RcdFound36 As Short
    ''' <summary>
    ''' SELECT text built by the Scan methods; paging numbers are written into the text, while key
    ''' values go through parameters.
    ''' </summary>
    Private scmdbuf As String
    Private recordCount As Integer
    Private m_WhereString As String
    ''' <summary>
    ''' True while the current row in Update is a deleted row, which sends it to Delete instead of
    ''' UpdateAclientsupply.
    ''' </summary>
    Private _Gxremove As Boolean


    ''' <summary>
    ''' Values each column held when the row was loaded, captured by ReadRowAclientsupply and
    ''' compared by CheckOptimisticConcurrencyAclientsupply with the locked database row to detect a
    ''' change made elsewhere since the load.
    ''' </summary>
    Private m__ClientSupplySupplierOriginal As Object
    Private m__ClientSupplyDateOriginal As Object
    Private m__ClientSupplyDeliveryDocketOriginal As Object
    Private m__ClientSupplyInvoiceNoOriginal As Object
    Private m__ClientSupplyPartNumberOriginal As Object
    Private m__ClientSupplyPartDescriptionOriginal As Object
    Private m__ClientSupplyHeatNumberOriginal As Object
    Private m__ClientSupplyQuantityOriginal As Object
    Private m__ClientSupplyQuantityUsedOriginal As Object
    Private m__ClientSupplyIsReturnOriginal As Object
    Private m__ClientSupplyReturnDateOriginal As Object
    Private m__JobIDOriginal As Object

    ''' <summary>
    ''' Carries a mismatch from one comparison block to the next in the concurrency check, so one
    ''' difference skips the remaining column reads.
    ''' </summary>
    Private _Condition As Boolean
    ''' <summary>
    ''' Reset to 0 by EndLevelAclientsupply after each written row.
    ''' </summary>
    Private IsModified As Short

    ''' <summary>
    ''' Created anew by every InitializeMembers call and disposed by Cleanup, so each public
    ''' operation works with its own store.
    ''' </summary>
    Private dsDefault As DataStore
    ''' <summary>
    ''' Message resources for keys such as inex, lock, waschg, refinterror and nulldset, and the
    ''' Tables resources that supply the table name formatted into those messages.
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Command and reader for the count filtered by JobID.
    ''' </summary>
    Private cmaClientSupplySelect1 As ReadWriteCommand
    Private aClientSupplySelect1 As IDataReader


    ''' <summary>
    ''' Command and reader for the count of all rows.
    ''' </summary>
    Private cmaClientSupplySelect2 As ReadWriteCommand
    Private aClientSupplySelect2 As IDataReader


    ''' <summary>
    ''' Command and reader shared by all Scan methods; the reader stays open for the whole load and
    ''' is closed by ScanEndAclientsupply.
    ''' </summary>
    Private cmaClientSupplySelect5 As ReadWriteCommand
    Private aClientSupplySelect5 As IDataReader


    ''' <summary>
    ''' Statement kind for the current row, derived from its RowState; sMode36 keeps a saved value
    ''' while Gx_mode is switched for a moment.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode36 As StatementType

#End Region

#Region " Lifecyle Methods "

    ''' <summary>
    ''' Must run before any GetReadWriteConnection call, because dsDefault is created here for SQL
    ''' Server with the configured connection string and the thread transaction slot name.
    ''' </summary>
    Private Sub InitializeMembers()
        aClientSupplySet = New aClientSupplyDataSet()
        Me.Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Every public operation calls this in a Finally block, so the store is released when a load
    ''' or save fails as well.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-call state, so values left by an earlier operation on this instance, such as
    ''' originals or the found flag, do not leak into the next one.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Reflection.Assembly.GetExecutingAssembly())
        Me.RcdFound36 = 0
        Me.scmdbuf = ""
        Me.recordCount = 0
        Me._Gxremove = False
        Me.m__ClientSupplySupplierOriginal = New Object()
        Me.m__ClientSupplyDateOriginal = New Object()
        Me.m__ClientSupplyDeliveryDocketOriginal = New Object()
        Me.m__ClientSupplyInvoiceNoOriginal = New Object()
        Me.m__ClientSupplyPartNumberOriginal = New Object()
        Me.m__ClientSupplyPartDescriptionOriginal = New Object()
        Me.m__ClientSupplyHeatNumberOriginal = New Object()
        Me.m__ClientSupplyQuantityOriginal = New Object()
        Me.m__ClientSupplyQuantityUsedOriginal = New Object()
        Me.m__ClientSupplyIsReturnOriginal = New Object()
        Me.m__ClientSupplyReturnDateOriginal = New Object()
        Me.m__JobIDOriginal = New Object()
        Me._Condition = False
        Me.IsModified = 0
        Me.m_WhereString = ""
        ' A transaction set explicitly through the property is kept. Otherwise the one stored in
        ' the thread's named data slot is read again on each call, and the flag stays True so
        ' later calls keep refreshing it from the slot.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region 'Lifecyle methods

#Region " Properties "

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(value As IDbTransaction)
            daCurrentTransaction = value
            ' Clearing the flag stops Initialize from replacing an explicitly set transaction with
            ' the one in the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value; the getter always reports Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value; the getter always reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every access, so mappings added to it are neither kept nor
    ''' used.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection()
            Return mappings
        End Get
    End Property

#End Region

#Region " DataAdapter Methods "

    ''' <summary>
    ''' Does not query the database: it copies the data set's existing tables into an array and
    ''' returns them, and schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' Reads the key from the record's ClientSupplyID column and delegates to the key overload, so
    ''' the value must convert to Int64.
    ''' </summary>
    Public Overridable Function Fill(dataSet As aClientSupplyDataSet, dataRecord As IDataRecord) As Int32
        Return Me.Fill(dataSet, CType(dataRecord("ClientSupplyID"), Int64))
    End Function

    ''' <summary>
    ''' Same as the record overload, but takes the key from a DataRow.
    ''' </summary>
    Public Overridable Function Fill(dataSet As aClientSupplyDataSet, dataRecord As DataRow) As Int32
        Return Me.Fill(dataSet, CType(dataRecord("ClientSupplyID"), Int64))
    End Function

    ''' <summary>
    ''' Loads one row by key; when none exists it throws aClientSupplyNotFoundException with the
    ''' inex message formatted with the table name. The return value is 0 in every case.
    ''' </summary>
    Public Overridable Function Fill(dataSet As aClientSupplyDataSet, clientSupplyID As Int64) As Int32 Implements IaClientSupplyDataAdapter.Fill
        If Not Me.FillByClientSupplyID(dataSet, clientSupplyID) Then
            Throw New aClientSupplyNotFoundException( _
            String.Format( _
            CultureInfo.InvariantCulture, _
            resourceManager.GetString("inex"), _
            resourceManagerTables.GetString("aClientSupply")))
        End If
        Return 0
    End Function

    Public Overridable Function Fill(dataSet As aClientSupplyDataSet) As Int32 Implements IaClientSupplyDataAdapter.Fill
        ' This is set once a caller has used GetFillParameters. When its first value is set, it
        ' must be an Int64 in text form, and then only that one row is loaded. Otherwise the
        ' whole table is loaded.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Goes through the key overload, so an ID with no row throws
            ' aClientSupplyNotFoundException instead of leaving the set empty.
            Me.Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                ' startRow 0 with maxRows -1 loads every row in ClientSupplyID order.
                Me.InitializeMembers()
                Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                Me.aClientSupplySet = dataSet
                Me.LoadChildAclientsupply(0, -1)
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If

        Return 0
    End Function

    ''' <summary>
    ''' The new row is never added to the table; it only carries the key for ScanByClientSupplyID.
    ''' Returns True when at least one row was loaded, because LoadDataAclientsupply sets RcdFound36
    ''' to 1 whenever it added a row.
    ''' </summary>
    Public Overridable Function FillByClientSupplyID(dataSet As aClientSupplyDataSet, clientSupplyID As Int64) As Boolean Implements IaClientSupplyDataAdapter.FillByClientSupplyID
        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aClientSupplySet = dataSet

        rowaClientSupply = aClientSupplySet.aClientSupply.NewaClientSupplyRow()
        Me.rowaClientSupply.ClientSupplyID = clientSupplyID

        Try
            Me.LoadByClientSupplyID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try

        If RcdFound36 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every row with the given JobID in ClientSupplyID order; an unmatched JobID adds
    ''' nothing and still returns 0.
    ''' </summary>
    Public Overridable Function FillByJobID(dataSet As aClientSupplyDataSet, jobID As Int64) As Int32 Implements IaClientSupplyDataAdapter.FillByJobID
        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aClientSupplySet = dataSet

        rowaClientSupply = aClientSupplySet.aClientSupply.NewaClientSupplyRow()
        Me.rowaClientSupply.JobID = jobID

        Try
            Me.LoadByJobID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillByJobID with a zero-based startRow; for example startRow 20 and maxRows 10
    ''' selects row numbers 21 to 30 of that job's rows.
    ''' </summary>
    Public Overridable Function FillPageByJobID(dataSet As aClientSupplyDataSet, jobID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32 Implements IaClientSupplyDataAdapter.FillPageByJobID
        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aClientSupplySet = dataSet

        rowaClientSupply = aClientSupplySet.aClientSupply.NewaClientSupplyRow()
        Me.rowaClientSupply.JobID = jobID

        Try
            Me.LoadByJobID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCountByJobID(jobID As Int64) As Int32 Implements IaClientSupplyDataAdapter.GetRecordCountByJobID
        Try
            Me.InitializeMembers()
            Return GetInternalRecordCountByJobID(jobID)
        Finally
            Me.Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' The count runs WITH (NOLOCK), so it can include rows that another transaction has not yet
    ''' committed.
    ''' </summary>
    Private Function GetInternalRecordCountByJobID(jobID As Int64) As Int32
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Me.cmaClientSupplySelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aClientSupply] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
        ' The parameter is added only when the command has none, so a command handed back with its
        ' parameter already in place does not get a second one.
        If (Me.cmaClientSupplySelect1.IDbCommand.Parameters.Count = 0) Then
            Me.cmaClientSupplySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        Me.cmaClientSupplySelect1.SetParameter(0, jobID)

        Me.aClientSupplySelect1 = Me.cmaClientSupplySelect1.FetchData()
        ' A DBNull result is treated as a count of 0.
        If Me.aClientSupplySelect1.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.aClientSupplySelect1.GetInt32(0)
        End If

        Me.aClientSupplySelect1.Close()
        Return Me.recordCount

    End Function

#End Region

#Region " IDataAdapter implementation "

    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a temporary typed set filled with the
    ''' whole table, and that set is merged into it.
    ''' </summary>
    Public Overridable Function Fill(dataSet As DataSet) As Int32 Implements IDataAdapter.Fill, IaClientSupplyDataAdapter.Fill
        Me.aClientSupplySet = TryCast(dataSet, aClientSupplyDataSet)
        If Not Me.aClientSupplySet Is Nothing Then
            Return Me.Fill(Me.aClientSupplySet)
        End If

        Me.aClientSupplySet = New aClientSupplyDataSet()

        Me.Fill(Me.aClientSupplySet)

        dataSet.Merge(Me.aClientSupplySet)

        Return 0
    End Function

    ''' <summary>
    ''' Pages through all rows in ClientSupplyID order; maxRows -1 turns paging off and loads every
    ''' row.
    ''' </summary>
    Public Overridable Function FillPage(dataSet As aClientSupplyDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Int32 Implements IaClientSupplyDataAdapter.FillPage
        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aClientSupplySet = dataSet

        Try
            Me.LoadChildAclientsupply(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCount() As Int32 Implements IaClientSupplyDataAdapter.GetRecordCount
        Try
            Me.InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Int32
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Unfiltered count, also WITH (NOLOCK), so it has no parameter to bind.
        Me.cmaClientSupplySelect2 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aClientSupply] WITH (NOLOCK) ", False)
        Me.aClientSupplySelect2 = Me.cmaClientSupplySelect2.FetchData()
        If Me.aClientSupplySelect2.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = Me.aClientSupplySelect2.GetInt32(0)
        End If

        Me.aClientSupplySelect2.Close()
        Return Me.recordCount
    End Function

#End Region

#Region " Update "

    ''' <summary>
    ''' Creates the single ClientSupplyID parameter once through the SqlClient provider factory and
    ''' returns the same array afterwards; a caller sets its Value so that
    ''' Fill(aClientSupplyDataSet) loads just that row.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then

            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As DbParameter

            parameter = factory.CreateParameter()
            parameter.ParameterName = "ClientSupplyID"
            parameter.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {parameter}

        End If
        Return fillDataParameters

    End Function

    ''' <summary>
    ''' Saves every changed row in one transaction. The DirectCast throws InvalidCastException for a
    ''' DataSet of another type, and Nothing leads to ArgumentException after Cleanup. Any exception
    ''' rolls back all writes of the batch and is thrown again; AcceptChanges runs only after
    ''' Commit, so after a failure the rows keep their pending changes.
    ''' </summary>
    Public Overridable Function Update(dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaClientSupplyDataAdapter.Update
        Me.InitializeMembers()

        Me.aClientSupplySet = DirectCast(dataSet, aClientSupplyDataSet)

        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If Not Me.aClientSupplySet Is Nothing Then
            Try
                Me.connDefault.BeginTransaction()

                For Each row As aClientSupplyDataSet.aClientSupplyRow In Me.aClientSupplySet.aClientSupply
                    Me.rowaClientSupply = row

                    ' Unchanged rows are skipped entirely, so no concurrency check or event
                    ' happens for them.
                    If Deklarit.Data.Helpers.IsRowChanged(Me.rowaClientSupply) Then

                        ' Must run before the branch below: it sets Gx_mode, captures the original
                        ' values and sets _Gxremove.
                        Me.ReadRowAclientsupply()

                        If Me.rowaClientSupply.RowState = DataRowState.Added Then
                            Me.InsertAclientsupply()
                        Else
                            If Me._Gxremove Then
                                Me.Delete()
                            Else
                                Me.UpdateAclientsupply()
                            End If
                        End If
                    End If
                Next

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

        Return 0
    End Function

#End Region

#Region " Aclientsupply BO Level "

    ''' <summary>
    ''' Adds the filled rowaClientSupply to the table; called once for each reader row.
    ''' </summary>
    Private Sub LoadRowAclientsupply()

        Me.AddRowAclientsupply()

    End Sub


    ''' <summary>
    ''' Prepares one changed row for writing: sets Gx_mode from its RowState, normalises the date
    ''' columns through DateTimeUtil.ResetTimeObject, captures the baseline values for the
    ''' concurrency check and flags deleted rows.
    ''' </summary>
    Private Sub ReadRowAclientsupply()
        Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowaClientSupply.RowState)

        ' Current values of a deleted row cannot be read, so the date handling is skipped for it.
        If Not (Me.rowaClientSupply.RowState = DataRowState.Deleted) Then
            Me.rowaClientSupply("ClientSupplyDate") = DateTimeUtil.ResetTimeObject((Me.rowaClientSupply("ClientSupplyDate")))
            Me.rowaClientSupply("ClientSupplyReturnDate") = DateTimeUtil.ResetTimeObject((Me.rowaClientSupply("ClientSupplyReturnDate")))
        End If


        ' Added rows have no Original version, so their current values serve as the baseline
        ' instead.
        If Not (Me.rowaClientSupply.RowState = DataRowState.Added) Then

            m__ClientSupplySupplierOriginal = Me.rowaClientSupply("ClientSupplySupplier", DataRowVersion.Original)
            m__ClientSupplyDateOriginal = Me.rowaClientSupply("ClientSupplyDate", DataRowVersion.Original)
            m__ClientSupplyDeliveryDocketOriginal = Me.rowaClientSupply("ClientSupplyDeliveryDocket", DataRowVersion.Original)
            m__ClientSupplyInvoiceNoOriginal = Me.rowaClientSupply("ClientSupplyInvoiceNo", DataRowVersion.Original)
            m__ClientSupplyPartNumberOriginal = Me.rowaClientSupply("ClientSupplyPartNumber", DataRowVersion.Original)
            m__ClientSupplyPartDescriptionOriginal = Me.rowaClientSupply("ClientSupplyPartDescription", DataRowVersion.Original)
            m__ClientSupplyHeatNumberOriginal = Me.rowaClientSupply("ClientSupplyHeatNumber", DataRowVersion.Original)
            m__ClientSupplyQuantityOriginal = Me.rowaClientSupply("ClientSupplyQuantity", DataRowVersion.Original)
            m__ClientSupplyQuantityUsedOriginal = Me.rowaClientSupply("ClientSupplyQuantityUsed", DataRowVersion.Original)
            m__ClientSupplyIsReturnOriginal = Me.rowaClientSupply("ClientSupplyIsReturn", DataRowVersion.Original)
            m__ClientSupplyReturnDateOriginal = Me.rowaClientSupply("ClientSupplyReturnDate", DataRowVersion.Original)
            m__JobIDOriginal = Me.rowaClientSupply("JobID", DataRowVersion.Original)

        Else

            m__ClientSupplySupplierOriginal = Me.rowaClientSupply("ClientSupplySupplier")
            m__ClientSupplyDateOriginal = Me.rowaClientSupply("ClientSupplyDate")
            m__ClientSupplyDeliveryDocketOriginal = Me.rowaClientSupply("ClientSupplyDeliveryDocket")
            m__ClientSupplyInvoiceNoOriginal = Me.rowaClientSupply("ClientSupplyInvoiceNo")
            m__ClientSupplyPartNumberOriginal = Me.rowaClientSupply("ClientSupplyPartNumber")
            m__ClientSupplyPartDescriptionOriginal = Me.rowaClientSupply("ClientSupplyPartDescription")
            m__ClientSupplyHeatNumberOriginal = Me.rowaClientSupply("ClientSupplyHeatNumber")
            m__ClientSupplyQuantityOriginal = Me.rowaClientSupply("ClientSupplyQuantity")
            m__ClientSupplyQuantityUsedOriginal = Me.rowaClientSupply("ClientSupplyQuantityUsed")
            m__ClientSupplyIsReturnOriginal = Me.rowaClientSupply("ClientSupplyIsReturn")
            m__ClientSupplyReturnDateOriginal = Me.rowaClientSupply("ClientSupplyReturnDate")
            m__JobIDOriginal = Me.rowaClientSupply("JobID")
        End If

        ' A deleted row is swapped for a copy built from its original values, so Delete can read
        ' its key and pass a readable row to the events.
        Me._Gxremove = (Me.rowaClientSupply.RowState = DataRowState.Deleted)

        If Me._Gxremove Then
            Me.rowaClientSupply = DirectCast(DataSetUtil.CloneOriginalDataRow(Me.rowaClientSupply), aClientSupplyDataSet.aClientSupplyRow)
        End If
    End Sub


    ''' <summary>
    ''' Called after a statement reports a foreign-key error and throws in every path:
    ''' aJobsForeignKeyNotFoundException when no aJobs row has this row's JobID, otherwise the
    ''' nested ForeignKeyNotFoundException with the refinterror message.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAclientsupply()

        Dim cmdCheck As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID ", False)
        If cmdCheck.IDbCommand.Parameters.Count = 0 Then
            cmdCheck.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmdCheck.SetParameter(0, Me.rowaClientSupply("JobID"))

        Dim checkReader As IDataReader = cmdCheck.FetchData()

        If Not cmdCheck.HasMoreRows Then
            checkReader.Close()
            Throw New aJobsForeignKeyNotFoundException( _
             String.Format( _
                CultureInfo.InvariantCulture, _
                Me.resourceManager.GetString("inex"), _
                Me.resourceManagerTables.GetString("aJobs")))
        End If
        checkReader.Close()

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub


    Private Sub GetByPrimaryKey()

        ' Reads one row by its key into rowaClientSupply and sets RcdFound36 to 1 or 0; the
        ' Gx_mode save, switch and restore below leaves Gx_mode as it was.
        Dim scm_select36 As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [ClientSupplyID], [ClientSupplySupplier], [ClientSupplyDate], [ClientSupplyDeliveryDocket], [ClientSupplyInvoiceNo], [ClientSupplyPartNumber], [ClientSupplyPartDescription], [ClientSupplyHeatNumber], [ClientSupplyQuantity], [ClientSupplyQuantityUsed], [ClientSupplyIsReturn], [ClientSupplyReturnDate], [JobID] FROM [aClientSupply] WITH (NOLOCK) WHERE [ClientSupplyID] = @ClientSupplyID ", False)
        If scm_select36.IDbCommand.Parameters.Count = 0 Then
            scm_select36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyID", DbType.Int64))
        End If

        scm_select36.SetParameter(0, Me.rowaClientSupply("ClientSupplyID"))


        Dim reader As IDataReader = scm_select36.FetchData()
        If scm_select36.HasMoreRows Then

            Me.RcdFound36 = 1
            Me.rowaClientSupply("ClientSupplyID") = dsDefault.Db.GetInt64(reader, 0)
            Me.rowaClientSupply("ClientSupplySupplier") = dsDefault.Db.GetString(reader, 1)
            Me.rowaClientSupply("ClientSupplyDate") = dsDefault.Db.GetDateTime(reader, 2)
            Me.rowaClientSupply("ClientSupplyDeliveryDocket") = dsDefault.Db.GetString(reader, 3)
            Me.rowaClientSupply("ClientSupplyInvoiceNo") = dsDefault.Db.GetString(reader, 4)
            Me.rowaClientSupply("ClientSupplyPartNumber") = dsDefault.Db.GetString(reader, 5)
            Me.rowaClientSupply("ClientSupplyPartDescription") = dsDefault.Db.GetString(reader, 6)
            Me.rowaClientSupply("ClientSupplyHeatNumber") = dsDefault.Db.GetString(reader, 7)
            Me.rowaClientSupply("ClientSupplyQuantity") = dsDefault.Db.GetDecimal(reader, 8)
            Me.rowaClientSupply("ClientSupplyQuantityUsed") = dsDefault.Db.GetDecimal(reader, 9)
            Me.rowaClientSupply("ClientSupplyIsReturn") = dsDefault.Db.GetBoolean(reader, 10)
            Me.rowaClientSupply("ClientSupplyReturnDate") = dsDefault.Db.GetDateTime(reader, 11)
            Me.rowaClientSupply("JobID") = dsDefault.Db.GetInt64(reader, 12)

            Me.sMode36 = Me.Gx_mode
            Me.Gx_mode = StatementType.Select

            Me.Gx_mode = Me.sMode36
        Else
            Me.RcdFound36 = 0
        End If

        reader.Close()
    End Sub


    ''' <summary>
    ''' Skipped when Gx_mode is Insert. Otherwise it reads the row WITH (UPDLOCK), which holds it
    ''' locked for the rest of the transaction, and compares every column with the captured
    ''' original. A locked row raises aClientSupplyDataLockedException; a missing row or any
    ''' differing column raises aClientSupplyDataChangedException.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAclientsupply()


        If Not (Me.Gx_mode = StatementType.Insert) Then

            Dim scm_lock36 As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [ClientSupplyID], [ClientSupplySupplier], [ClientSupplyDate], [ClientSupplyDeliveryDocket], [ClientSupplyInvoiceNo], [ClientSupplyPartNumber], [ClientSupplyPartDescription], [ClientSupplyHeatNumber], [ClientSupplyQuantity], [ClientSupplyQuantityUsed], [ClientSupplyIsReturn], [ClientSupplyReturnDate], [JobID] FROM [aClientSupply] WITH (UPDLOCK) WHERE [ClientSupplyID] = @ClientSupplyID ", False)
            If scm_lock36.IDbCommand.Parameters.Count = 0 Then
                scm_lock36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyID", DbType.Int64))
            End If

            scm_lock36.SetParameter(0, Me.rowaClientSupply("ClientSupplyID"))

            Dim reader As IDataReader = scm_lock36.FetchData()

            If scm_lock36.Locked Then
                reader.Close()
                Throw New aClientSupplyDataLockedException( _
                String.Format( _
                    CultureInfo.InvariantCulture, _
                    Me.resourceManager.GetString("lock"), _
                    Me.resourceManagerTables.GetString("aClientSupply")))
            End If

            Me._Condition = False

            ' When no row came back, OrElse stops at the first test, _Condition becomes True and
            ' the later blocks short-circuit without touching the reader, so the result is the
            ' data-changed exception.
            If Not scm_lock36.HasMoreRows OrElse _
                                        Not StringUtil.ObjectStringEquals(Me.m__ClientSupplySupplierOriginal, dsDefault.Db.GetString(reader, 1)) OrElse _
                                        Not DateTimeUtil.ObjectDateEquals(Me.m__ClientSupplyDateOriginal, dsDefault.Db.GetDateTime(reader, 2)) OrElse _
                                        Not StringUtil.ObjectStringEquals(Me.m__ClientSupplyDeliveryDocketOriginal, dsDefault.Db.GetString(reader, 3)) OrElse _
                                        Not StringUtil.ObjectStringEquals(Me.m__ClientSupplyInvoiceNoOriginal, dsDefault.Db.GetString(reader, 4)) OrElse _
                                        Not StringUtil.ObjectStringEquals(Me.m__ClientSupplyPartNumberOriginal, dsDefault.Db.GetString(reader, 5)) Then
                Me._Condition = True

            End If
            ' Decimal, Boolean and Int64 columns use Equals on the boxed original, which needs
            ' matching types: a boxed Int32 1 does not equal an Int64 1.
            If Me._Condition OrElse _
                                        Not StringUtil.ObjectStringEquals(Me.m__ClientSupplyPartDescriptionOriginal, dsDefault.Db.GetString(reader, 6)) OrElse _
                                        Not StringUtil.ObjectStringEquals(Me.m__ClientSupplyHeatNumberOriginal, dsDefault.Db.GetString(reader, 7)) OrElse _
                                        Not Me.m__ClientSupplyQuantityOriginal.Equals(dsDefault.Db.GetDecimal(reader, 8)) OrElse _
                                        Not Me.m__ClientSupplyQuantityUsedOriginal.Equals(dsDefault.Db.GetDecimal(reader, 9)) OrElse _
                                        Not Me.m__ClientSupplyIsReturnOriginal.Equals(dsDefault.Db.GetBoolean(reader, 10)) Then
                Me._Condition = True

            End If
            If Me._Condition OrElse _
                                        Not DateTimeUtil.ObjectDateEquals(Me.m__ClientSupplyReturnDateOriginal, dsDefault.Db.GetDateTime(reader, 11)) OrElse _
                                        Not Me.m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(reader, 12)) Then
                reader.Close()
                Throw New aClientSupplyDataChangedException( _
                 String.Format( _
                    CultureInfo.InvariantCulture, _
                    Me.resourceManager.GetString("waschg"), _
                    Me.resourceManagerTables.GetString("aClientSupply")))
            End If

            reader.Close()
        End If
    End Sub


    ''' <summary>
    ''' Runs the concurrency check, which does nothing in Insert mode, raises Updating, then inserts
    ''' every column except the key and reads the new identity back with SCOPE_IDENTITY in the same
    ''' batch.
    ''' </summary>
    Private Sub InsertAclientsupply()

        Me.CheckOptimisticConcurrencyAclientsupply()

        Me.AfterConfirmAclientsupply()

        Dim scm_insert36 As ReadWriteCommand = Me.connDefault.GetCommand("INSERT INTO [aClientSupply] ([ClientSupplySupplier], [ClientSupplyDate], [ClientSupplyDeliveryDocket], [ClientSupplyInvoiceNo], [ClientSupplyPartNumber], [ClientSupplyPartDescription], [ClientSupplyHeatNumber], [ClientSupplyQuantity], [ClientSupplyQuantityUsed], [ClientSupplyIsReturn], [ClientSupplyReturnDate], [JobID]) VALUES (@ClientSupplySupplier, @ClientSupplyDate, @ClientSupplyDeliveryDocket, @ClientSupplyInvoiceNo, @ClientSupplyPartNumber, @ClientSupplyPartDescription, @ClientSupplyHeatNumber, @ClientSupplyQuantity, @ClientSupplyQuantityUsed, @ClientSupplyIsReturn, @ClientSupplyReturnDate, @JobID); SELECT SCOPE_IDENTITY()", False)
        If scm_insert36.IDbCommand.Parameters.Count = 0 Then
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplySupplier", DbType.AnsiString, 250))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyDate", DbType.Date))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyDeliveryDocket", DbType.AnsiString, 250))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyInvoiceNo", DbType.AnsiString, 250))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyPartNumber", DbType.AnsiString, 250))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyPartDescription", DbType.AnsiString, 250))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyHeatNumber", DbType.AnsiString, 250))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyQuantity", DbType.Decimal))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyQuantityUsed", DbType.Decimal))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyIsReturn", DbType.Boolean))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyReturnDate", DbType.Date))
            scm_insert36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        ' Both mask bits go with the ForeignKeyError and DupKey tests made after the statement
        ' runs.
        scm_insert36.ErrorMask = scm_insert36.ErrorMask Or ErrorMask.ForeignKey
        scm_insert36.ErrorMask = scm_insert36.ErrorMask Or ErrorMask.DuplicateKey

        scm_insert36.SetParameter(0, Me.rowaClientSupply("ClientSupplySupplier"))
        scm_insert36.SetParameterDateObject(1, Me.rowaClientSupply("ClientSupplyDate"))
        scm_insert36.SetParameter(2, Me.rowaClientSupply("ClientSupplyDeliveryDocket"))
        scm_insert36.SetParameter(3, Me.rowaClientSupply("ClientSupplyInvoiceNo"))
        scm_insert36.SetParameter(4, Me.rowaClientSupply("ClientSupplyPartNumber"))
        scm_insert36.SetParameter(5, Me.rowaClientSupply("ClientSupplyPartDescription"))
        scm_insert36.SetParameter(6, Me.rowaClientSupply("ClientSupplyHeatNumber"))
        scm_insert36.SetParameter(7, Me.rowaClientSupply("ClientSupplyQuantity"))
        scm_insert36.SetParameter(8, Me.rowaClientSupply("ClientSupplyQuantityUsed"))
        scm_insert36.SetParameter(9, Me.rowaClientSupply("ClientSupplyIsReturn"))
        scm_insert36.SetParameterDateObject(10, Me.rowaClientSupply("ClientSupplyReturnDate"))
        scm_insert36.SetParameter(11, Me.rowaClientSupply("JobID"))

        Dim reader As IDataReader = scm_insert36.FetchData()

        If Not scm_insert36.ForeignKeyError AndAlso _
        Not scm_insert36.DupKey Then

            ' SCOPE_IDENTITY comes back as a decimal, so it is converted to Int64 and written to
            ' the row, giving the in-memory row its database key.
            Me.rowaClientSupply.ClientSupplyID = Convert.ToInt64(reader.GetDecimal(0))
            reader.Close()

        End If
        ' A foreign-key failure ends in CheckIntegrityErrorsAclientsupply, which always throws, so
        ' the Updated event is not raised.
        If scm_insert36.ForeignKeyError Then
            Me.CheckIntegrityErrorsAclientsupply()
        End If
        ' A duplicate key becomes a plain ConstraintException, which Update turns into a rollback
        ' of the whole batch.
        If scm_insert36.DupKey Then
            Throw New ConstraintException()
        End If

        Me.OnaClientSupplyUpdated(New aClientSupplyEventArgs(Me.rowaClientSupply, StatementType.Insert))
        Me.EndLevelAclientsupply()
    End Sub


    ''' <summary>
    ''' Writes every non-key column and filters on ClientSupplyID, which is bound last at index 12;
    ''' only foreign-key errors are masked for this statement.
    ''' </summary>
    Private Sub UpdateAclientsupply()

        Me.CheckOptimisticConcurrencyAclientsupply()

        Me.AfterConfirmAclientsupply()

        Dim scm_update36 As ReadWriteCommand = Me.connDefault.GetCommand("UPDATE [aClientSupply] SET [ClientSupplySupplier]=@ClientSupplySupplier, [ClientSupplyDate]=@ClientSupplyDate, [ClientSupplyDeliveryDocket]=@ClientSupplyDeliveryDocket, [ClientSupplyInvoiceNo]=@ClientSupplyInvoiceNo, [ClientSupplyPartNumber]=@ClientSupplyPartNumber, [ClientSupplyPartDescription]=@ClientSupplyPartDescription, [ClientSupplyHeatNumber]=@ClientSupplyHeatNumber, [ClientSupplyQuantity]=@ClientSupplyQuantity, [ClientSupplyQuantityUsed]=@ClientSupplyQuantityUsed, [ClientSupplyIsReturn]=@ClientSupplyIsReturn, [ClientSupplyReturnDate]=@ClientSupplyReturnDate, [JobID]=@JobID  WHERE [ClientSupplyID] = @ClientSupplyID", False)
        If scm_update36.IDbCommand.Parameters.Count = 0 Then
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplySupplier", DbType.AnsiString, 250))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyDate", DbType.Date))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyDeliveryDocket", DbType.AnsiString, 250))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyInvoiceNo", DbType.AnsiString, 250))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyPartNumber", DbType.AnsiString, 250))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyPartDescription", DbType.AnsiString, 250))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyHeatNumber", DbType.AnsiString, 250))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyQuantity", DbType.Decimal))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyQuantityUsed", DbType.Decimal))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyIsReturn", DbType.Boolean))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyReturnDate", DbType.Date))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            scm_update36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyID", DbType.Int64))
        End If
        scm_update36.ErrorMask = scm_update36.ErrorMask Or ErrorMask.ForeignKey

        scm_update36.SetParameter(0, Me.rowaClientSupply("ClientSupplySupplier"))
        scm_update36.SetParameterDateObject(1, Me.rowaClientSupply("ClientSupplyDate"))
        scm_update36.SetParameter(2, Me.rowaClientSupply("ClientSupplyDeliveryDocket"))
        scm_update36.SetParameter(3, Me.rowaClientSupply("ClientSupplyInvoiceNo"))
        scm_update36.SetParameter(4, Me.rowaClientSupply("ClientSupplyPartNumber"))
        scm_update36.SetParameter(5, Me.rowaClientSupply("ClientSupplyPartDescription"))
        scm_update36.SetParameter(6, Me.rowaClientSupply("ClientSupplyHeatNumber"))
        scm_update36.SetParameter(7, Me.rowaClientSupply("ClientSupplyQuantity"))
        scm_update36.SetParameter(8, Me.rowaClientSupply("ClientSupplyQuantityUsed"))
        scm_update36.SetParameter(9, Me.rowaClientSupply("ClientSupplyIsReturn"))
        scm_update36.SetParameterDateObject(10, Me.rowaClientSupply("ClientSupplyReturnDate"))
        scm_update36.SetParameter(11, Me.rowaClientSupply("JobID"))
        scm_update36.SetParameter(12, Me.rowaClientSupply("ClientSupplyID"))
        ' The affected row count is not checked here; a row missing from the database has already
        ' made the concurrency check throw.
        scm_update36.ExecuteStmt()

        If scm_update36.ForeignKeyError Then
            Me.CheckIntegrityErrorsAclientsupply()
        End If

        Me.OnaClientSupplyUpdated(New aClientSupplyEventArgs(Me.rowaClientSupply, StatementType.Update))
        Me.EndLevelAclientsupply()
    End Sub


    ''' <summary>
    ''' Gx_mode is forced to Delete before the check, so the check runs and the Updating event
    ''' reports a delete.
    ''' </summary>
    Private Sub Delete()
        Me.Gx_mode = StatementType.Delete
        Me.CheckOptimisticConcurrencyAclientsupply()

        Me.AfterConfirmAclientsupply()

        Dim scm_delete36 As ReadWriteCommand = Me.connDefault.GetCommand("DELETE FROM [aClientSupply]  WHERE [ClientSupplyID] = @ClientSupplyID", False)
        If scm_delete36.IDbCommand.Parameters.Count = 0 Then
            scm_delete36.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyID", DbType.Int64))
        End If
        scm_delete36.ErrorMask = scm_delete36.ErrorMask Or ErrorMask.ForeignKey


        scm_delete36.SetParameter(0, Me.rowaClientSupply("ClientSupplyID"))
        scm_delete36.ExecuteStmt()
        ' A foreign-key failure on delete is reported as InvalidDeleteException rather than going
        ' through CheckIntegrityErrorsAclientsupply.
        If scm_delete36.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()

        Me.OnaClientSupplyUpdated(New aClientSupplyEventArgs(Me.rowaClientSupply, StatementType.Delete))
        ' Deletes the copy made by ReadRowAclientsupply; the row inside the data set is already in
        ' the Deleted state.
        Me.rowaClientSupply.Delete()
        Me.sMode36 = Me.Gx_mode
        Me.Gx_mode = StatementType.Delete
        Me.EndLevelAclientsupply()
        Me.Gx_mode = Me.sMode36
    End Sub

    Private Sub EndLevelAclientsupply()

        Me.IsModified = 0

    End Sub


    ''' <summary>
    ''' Paging rule shared by all three Scan methods: maxRows below 0 loads every match; startRow 0
    ''' uses TOP maxRows; any other startRow numbers matches with ROW_NUMBER in ClientSupplyID order
    ''' and keeps startRow+1 to startRow+maxRows. For example startRow 0 with maxRows 25 gives TOP
    ''' 25, and startRow 50 with maxRows 25 gives rows 51 to 75.
    ''' </summary>
    Private Sub ScanByClientSupplyID(startRow As Int32, maxRows As Int32)
        Me.m_WhereString = " WHERE TM1.[ClientSupplyID] = @ClientSupplyID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString36 & "  FROM [aClientSupply] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ClientSupplyID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ClientSupplyID] ) AS DK_PAGENUM   FROM [aClientSupply] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString36 & " FROM [aClientSupply] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ClientSupplyID] "
        End If
        Me.cmaClientSupplySelect5 = Me.connDefault.GetCommand(scmdbuf, False)
        If (Me.cmaClientSupplySelect5.IDbCommand.Parameters.Count = 0) Then
            Me.cmaClientSupplySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyID", DbType.Int64))
        End If

        ' The key comes from the detached holder row that FillByClientSupplyID prepared.
        Me.cmaClientSupplySelect5.SetParameter(0, Me.rowaClientSupply("ClientSupplyID"))

        Me.aClientSupplySelect5 = Me.cmaClientSupplySelect5.FetchData()
        ' ScanLoad fills rowaClientSupply from the first reader row, and LoadData then walks the
        ' rest.
        Me.RcdFound36 = 0
        Me.ScanLoadAclientsupply()
        Me.LoadDataAclientsupply(maxRows)
    End Sub

    ''' <summary>
    ''' Same paging as ScanByClientSupplyID, but filtered on JobID and still ordered by
    ''' ClientSupplyID.
    ''' </summary>
    Private Sub ScanByJobID(startRow As Int32, maxRows As Int32)
        Me.m_WhereString = " WHERE TM1.[JobID] = @JobID"
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString36 & "  FROM [aClientSupply] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ClientSupplyID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ClientSupplyID] ) AS DK_PAGENUM   FROM [aClientSupply] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString36 & " FROM [aClientSupply] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ClientSupplyID] "
        End If
        Me.cmaClientSupplySelect5 = Me.connDefault.GetCommand(scmdbuf, False)
        If (Me.cmaClientSupplySelect5.IDbCommand.Parameters.Count = 0) Then
            Me.cmaClientSupplySelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        ' The JobID comes from the holder row that FillByJobID or FillPageByJobID prepared.
        Me.cmaClientSupplySelect5.SetParameter(0, Me.rowaClientSupply("JobID"))

        Me.aClientSupplySelect5 = Me.cmaClientSupplySelect5.FetchData()
        Me.RcdFound36 = 0
        Me.ScanLoadAclientsupply()
        Me.LoadDataAclientsupply(maxRows)
    End Sub

    ''' <summary>
    ''' Unfiltered variant: m_WhereString is empty, so no parameter is bound.
    ''' </summary>
    Private Sub ScanStartAclientsupply(startRow As Int32, maxRows As Int32)
        Me.m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & m_SelectString36 & "  FROM [aClientSupply] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ClientSupplyID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString36 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ClientSupplyID] ) AS DK_PAGENUM   FROM [aClientSupply] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " & m_SelectString36 & " FROM [aClientSupply] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[ClientSupplyID] "
        End If
        Me.cmaClientSupplySelect5 = Me.connDefault.GetCommand(scmdbuf, False)
        Me.aClientSupplySelect5 = Me.cmaClientSupplySelect5.FetchData()
        Me.RcdFound36 = 0
        Me.ScanLoadAclientsupply()
        Me.LoadDataAclientsupply(maxRows)
    End Sub

    ''' <summary>
    ''' Stores the Read result in HasMoreRows, which ScanLoadAclientsupply tests next.
    ''' </summary>
    Private Sub ScanNextAclientsupply()
        Me.cmaClientSupplySelect5.HasMoreRows = Me.aClientSupplySelect5.Read()
        Me.RcdFound36 = 0
        Me.ScanLoadAclientsupply()
    End Sub

    ''' <summary>
    ''' Copies the current reader row into rowaClientSupply by column position; with no row it
    ''' leaves rowaClientSupply untouched and RcdFound36 at the 0 its caller set.
    ''' </summary>
    Private Sub ScanLoadAclientsupply()
        Me.Gx_mode = StatementType.Select

        If Me.cmaClientSupplySelect5.HasMoreRows Then
            Me.RcdFound36 = 1
            Me.rowaClientSupply("ClientSupplyID") = dsDefault.Db.GetInt64(Me.aClientSupplySelect5, 0)
            Me.rowaClientSupply("ClientSupplySupplier") = dsDefault.Db.GetString(Me.aClientSupplySelect5, 1)
            Me.rowaClientSupply("ClientSupplyDate") = dsDefault.Db.GetDateTime(Me.aClientSupplySelect5, 2)
            Me.rowaClientSupply("ClientSupplyDeliveryDocket") = dsDefault.Db.GetString(Me.aClientSupplySelect5, 3)
            Me.rowaClientSupply("ClientSupplyInvoiceNo") = dsDefault.Db.GetString(Me.aClientSupplySelect5, 4)
            Me.rowaClientSupply("ClientSupplyPartNumber") = dsDefault.Db.GetString(Me.aClientSupplySelect5, 5)
            Me.rowaClientSupply("ClientSupplyPartDescription") = dsDefault.Db.GetString(Me.aClientSupplySelect5, 6)
            Me.rowaClientSupply("ClientSupplyHeatNumber") = dsDefault.Db.GetString(Me.aClientSupplySelect5, 7)
            Me.rowaClientSupply("ClientSupplyQuantity") = dsDefault.Db.GetDecimal(Me.aClientSupplySelect5, 8)
            Me.rowaClientSupply("ClientSupplyQuantityUsed") = dsDefault.Db.GetDecimal(Me.aClientSupplySelect5, 9)
            Me.rowaClientSupply("ClientSupplyIsReturn") = dsDefault.Db.GetBoolean(Me.aClientSupplySelect5, 10)
            Me.rowaClientSupply("ClientSupplyReturnDate") = dsDefault.Db.GetDateTime(Me.aClientSupplySelect5, 11)
            Me.rowaClientSupply("JobID") = dsDefault.Db.GetInt64(Me.aClientSupplySelect5, 12)
        End If
    End Sub

    ''' <summary>
    ''' Closes the reader opened by the Scan method; LoadDataAclientsupply calls this once, whether
    ''' or not any row was loaded.
    ''' </summary>
    Private Sub ScanEndAclientsupply()

        Me.aClientSupplySelect5.Close()

    End Sub

    ''' <summary>
    ''' Each write method calls this between the concurrency check and its SQL statement.
    ''' </summary>
    Private Sub AfterConfirmAclientsupply()
        Me.OnaClientSupplyUpdating(New aClientSupplyEventArgs(Me.rowaClientSupply, Me.Gx_mode))

    End Sub

#End Region

#Region " Aclientsupply Child Level "

    ''' <summary>
    ''' Makes a detached row, which joins the table only when AddRowAclientsupply adds it.
    ''' </summary>
    Private Sub CreateNewRowAclientsupply()
        Me.rowaClientSupply = Me.aClientSupplySet.aClientSupply.NewaClientSupplyRow()
    End Sub

    ''' <summary>
    ''' Whole-table or paged load without a filter. BeginLoadData suspends notifications, index
    ''' upkeep and constraint checks while rows are added; EndLoadData restores them, and
    ''' EnforceConstraints is set back to the value saved beforehand.
    ''' </summary>
    Private Sub LoadChildAclientsupply(startRow As Int32, maxRows As Int32)

        Me.CreateNewRowAclientsupply()

        Dim enforce As Boolean = Me.aClientSupplySet.EnforceConstraints
        Me.aClientSupplySet.aClientSupply.BeginLoadData()
        Me.ScanStartAclientsupply(startRow, maxRows)
        Me.aClientSupplySet.aClientSupply.EndLoadData()
        Me.aClientSupplySet.EnforceConstraints = enforce

    End Sub

    ''' <summary>
    ''' Adds rows until the reader runs out or maxRows rows were added. With maxRows -1 rowCount
    ''' never equals it, so every row is added; with maxRows 10 the loop stops after the tenth.
    ''' Afterwards RcdFound36 is 1 if any row was added, which FillByClientSupplyID relies on.
    ''' </summary>
    Private Sub LoadDataAclientsupply(maxRows As Int32)
        Dim rowCount As Integer = 0

        If Not (Me.RcdFound36 = 0) Then

            ' Copies the current reader row into rowaClientSupply again, as the Scan method
            ' already did, before the first add.
            Me.ScanLoadAclientsupply()

            While Me.RcdFound36 <> 0 AndAlso rowCount <> maxRows

                rowCount = rowCount + 1
                Me.LoadRowAclientsupply()
                ' A new row is needed before the next read, because the previous one now belongs
                ' to the table.
                Me.CreateNewRowAclientsupply()
                Me.ScanNextAclientsupply()
            End While

        End If

        If rowCount > 0 Then
            Me.RcdFound36 = 1
        End If
        Me.ScanEndAclientsupply()

        ' Unfortunately we can not directly get the BO row from the child table.
        ' But the last inserted child is the BO row because it "contains" the child records
        ' Retrieve the last inserted one.

        If aClientSupplySet.aClientSupply.Count > 0 Then
            rowaClientSupply = aClientSupplySet.aClientSupply(aClientSupplySet.aClientSupply.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Fills the aClientSupply table according to the key fields.
    ''' </summary>
    ''' <param name="startRow">Beginning row.</param>
    ''' <param name="maxRows">Maximum number of rows in page.</param>
    Private Sub LoadByClientSupplyID(startRow As Int32, maxRows As Int32)

        ' Same BeginLoadData and EndLoadData bracket as LoadChildAclientsupply, around a scan
        ' filtered on the key.
        Dim enforce As Boolean = Me.aClientSupplySet.EnforceConstraints
        Me.aClientSupplySet.aClientSupply.BeginLoadData()

        Me.ScanByClientSupplyID(startRow, maxRows)

        Me.aClientSupplySet.aClientSupply.EndLoadData()
        Me.aClientSupplySet.EnforceConstraints = enforce


        ' Unfortunately we can not directly get the BO row from the child table.
        ' But the last inserted rowis the BO row because it "contains" the child records.
        ' Retrieve the last inserted one.
        If aClientSupplySet.aClientSupply.Count > 0 Then
            Me.rowaClientSupply = Me.aClientSupplySet.aClientSupply(Me.aClientSupplySet.aClientSupply.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads the rows for the JobID held in rowaClientSupply, with the same bracket as the other
    ''' loaders.
    ''' </summary>
    Private Sub LoadByJobID(startRow As Int32, maxRows As Int32)

        Dim enforce As Boolean = Me.aClientSupplySet.EnforceConstraints
        Me.aClientSupplySet.aClientSupply.BeginLoadData()

        Me.ScanByJobID(startRow, maxRows)

        Me.aClientSupplySet.aClientSupply.EndLoadData()
        Me.aClientSupplySet.EnforceConstraints = enforce


        ' Unfortunately we can not directly get the BO row from the child table.
        ' But the last inserted rowis the BO row because it "contains" the child records.
        ' Retrieve the last inserted one.
        If aClientSupplySet.aClientSupply.Count > 0 Then
            Me.rowaClientSupply = Me.aClientSupplySet.aClientSupply(Me.aClientSupplySet.aClientSupply.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Adds rowaClientSupply to the table; after this, CreateNewRowAclientsupply must run before
    ''' the next row is filled.
    ''' </summary>
    Private Sub AddRowAclientsupply()
        Me.aClientSupplySet.aClientSupply.AddaClientSupplyRow(Me.rowaClientSupply)
    End Sub

#End Region


#Region " aClientSupplyEventArgs class "

    ''' <summary>
    ''' Event data for aClientSupplyUpdating and aClientSupplyUpdated, holding the row being written
    ''' and the kind of statement.
    ''' </summary>
    Public Class aClientSupplyEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As aClientSupplyDataSet.aClientSupplyRow

        Public Sub New(row As aClientSupplyDataSet.aClientSupplyRow, statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Settable, but the adapter keeps writing its own rowaClientSupply, so a row assigned here
        ''' is not used by the adapter.
        ''' </summary>
        Public Property Row() As aClientSupplyDataSet.aClientSupplyRow
            Get
                Return m_dataRow
            End Get
            Set(value As aClientSupplyDataSet.aClientSupplyRow)
                m_dataRow = value
            End Set
        End Property

    End Class

#End Region

#Region " Exceptions "

    ''' <summary>
    ''' The exception that is thrown when a row from the aClientSupply table is not found.
    ''' </summary>
    <Serializable()> _
    Public Class aClientSupplyNotFoundException
        Inherits DataNotFoundException

        ''' <summary>
        ''' Thrown by Fill(dataSet, clientSupplyID) when the key matches no row.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub

        ''' <summary>
        ''' Serialization constructor that lets the Serializable exception be rebuilt from
        ''' serialized data.
        ''' </summary>
        Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' The exception that is thrown when a referenced row in the aJobs table is not found.
    ''' </summary>
    <Serializable()> _
    Public Class aJobsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        ''' <summary>
        ''' Thrown by CheckIntegrityErrorsAclientsupply when the row's JobID matches no aJobs row.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' The exception that is thrown when a referenced row in a parent table is not found.
    ''' </summary>
    <Serializable()> _
    Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Used by CheckIntegrityErrorsAclientsupply with the refinterror message when the
        ''' referenced aJobs row does exist.
        ''' </summary>
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' The exception that is thrown when a lock error occurs while updating a row from the aClientSupply table.
    ''' </summary>
    <Serializable()> _
    Public Class aClientSupplyDataLockedException
        Inherits DataLockedException

        ''' <summary>
        ''' Thrown by the concurrency check when the UPDLOCK read reports the row as locked.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

    ''' <summary>
    ''' The exception that is thrown when a row from the table aClientSupply is changed by another user.
    ''' </summary>
    <Serializable()> _
    Public Class aClientSupplyDataChangedException
        Inherits DataChangedException

        ''' <summary>
        ''' Thrown by the concurrency check when the row is gone or any column differs from its
        ''' captured original.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Protected Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

    End Class

#End Region

End Class
