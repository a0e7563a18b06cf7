' Moves rows between the aInvoices SQL Server table and a typed aInvoicesDataSet through the
' standard IDataAdapter contract. Every public load or save calls InitializeMembers to build a
' fresh DataStore and pick up a transaction. It then points the shared aInvoicesSet field at the
' caller's dataset and runs scan or write helpers. Cleanup disposes the store when the operation
' ends. Loading creates a detached row, copies each reader row into it, adds it to the table and
' starts a new one. Update replays each changed row as an INSERT, UPDATE or DELETE inside one
' transaction, checking optimistic concurrency and raising Updating and Updated events. The
' current row, readers, mode and found-flag are all instance fields, so the helpers depend on
' being called in the order the public methods use.
Option Explicit On 
Option Strict On

Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Data
Imports System
Imports System.Text
Imports System.Reflection
Imports System.Resources

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Security
Imports Deklarit.Utils

Imports Microsoft.VisualBasic


''' <summary>
''' The IDataAdapter members for mapping and schema actions return fixed values, and their setters
''' have no effect.
''' </summary>
Public Class aInvoicesDataAdapter
    Implements Global.System.Data.IDataAdapter, RalroLix.IaInvoicesDataAdapter

#Region "Declarations"
    ''' <summary>
    ''' InitializeMembers creates a fresh dataset here, but each public operation then replaces it
    ''' with the caller's dataset before reading or writing.
    ''' </summary>
    Private aInvoicesSet As aInvoicesDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection on every operation, so reads and writes join this
    ''' transaction when one is set.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread's named data slot, which lets
    ''' Initialize refresh it on later calls while an explicitly assigned transaction is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Working row: during scans a detached row that reader values are written into, during Update
    ''' the row being saved, and for deletes a clone holding the original values.
    ''' </summary>
    Private rowaInvoices As aInvoicesDataSet.aInvoicesRow

    ''' <summary>
    ''' Created by GetFillParameters; once its first Value is set, Fill(dataSet) loads only that
    ''' InvoiceID.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Column list shared by every scan query; its order fixes reader ordinal 0 as InvoiceID and 1
    ''' as InvoiceDescription, which ScanLoadAinvoices relies on.
    ''' </summary>
    Private ReadOnly m_SelectString57 As String = "TM1.[InvoiceID], TM1.[InvoiceDescription]"
    ''' <summary>
    ''' Raised after each INSERT, UPDATE or DELETE succeeds, still inside the open transaction.
    ''' </summary>
    Public Event aInvoicesUpdated As aInvoicesUpdateEventHandler
    ''' <summary>
    ''' Raised before each write statement through AfterConfirmAinvoices, carrying the row and the
    ''' statement kind in Gx_mode.
    ''' </summary>
    Public Event aInvoicesUpdating As aInvoicesUpdateEventHandler
#End Region

#Region "NewAInvoicesDataAdapter"
    ''' <summary>
    ''' Set to 1 when the latest fetch yielded a row and 0 otherwise; FillByInvoiceID derives its
    ''' Boolean result from it.
    ''' </summary>
    Private RcdFound57 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String
    Private _Gxremove As Boolean
    ''' <summary>
    ''' Recreated by each InitializeMembers and disposed by Cleanup, so connections from it are only
    ''' used between those two calls.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Count query command and reader, used only by GetInternalRecordCount.
    ''' </summary>
    Private cmaInvoicesSelect1 As Deklarit.Data.ReadWriteCommand
    Private aInvoicesSelect1 As IDataReader
    ''' <summary>
    ''' Scan command and reader; they stay open across ScanStart or ScanByInvoiceID,
    ''' ScanNextAinvoices and ScanEndAinvoices, which closes the reader.
    ''' </summary>
    Private cmaInvoicesSelect4 As Deklarit.Data.ReadWriteCommand
    Private aInvoicesSelect4 As IDataReader
    ''' <summary>
    ''' Statement kind for the current row, passed to the Updating event; sMode57 saves and restores
    ''' it where a step overrides it.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode57 As StatementType
    ''' <summary>
    ''' Original InvoiceDescription of the row being saved, compared with the database value in
    ''' CheckOptimisticConcurrencyAinvoices.
    ''' </summary>
    Private m__InvoiceDescriptionOriginal As Object

    ''' <summary>
    ''' Runs at the start of each public operation, so every call resets counters, reloads the
    ''' transaction and gets a new DataStore over the configured connection string.
    ''' </summary>
    Private Sub InitializeMembers()
        aInvoicesSet = New aInvoicesDataSet
        Initialize()
        ' The last argument names the same thread data slot that Initialize reads for an ambient
        ' transaction.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    End Sub

    ''' <summary>
    ''' Assigning a value marks it as explicitly supplied, so Initialize no longer replaces it with
    ''' the slot's transaction.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Always reports Passthrough; assigned values are discarded.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements global.System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)


        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; assigned values are discarded.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' A new empty collection on every call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Does not query the database and ignores schemaType: it returns the dataset's existing tables
    ''' as an array, for example one table yields an array with just index 0.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dtables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dtables, 0)
        Return dtables
    End Function

    ''' <summary>
    ''' Both overloads read InvoiceID from the record and convert it with CLng, so a DBNull or
    ''' missing column fails before any query runs.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aInvoicesDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("InvoiceID")))
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As aInvoicesDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("InvoiceID")))
    End Function
    ''' <summary>
    ''' Loads one invoice by key and throws aInvoicesNotFoundException when no row matches; on
    ''' success it returns 0, not a row count.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aInvoicesDataSet, ByVal invoiceID As Long) As Integer Implements IaInvoicesDataAdapter.Fill
        If (FillByInvoiceID(dataSet, invoiceID) = False) Then
            ' The message is built from the "inex" format resource with the table name taken from
            ' the Tables resources.
            Throw New aInvoicesNotFoundException(String.Format(Global.System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aInvoices")))
        End If
        Return 0
    End Function
    ''' <summary>
    ''' A non-null first fill parameter turns this into a keyed load; the value goes through
    ''' Long.Parse, so non-numeric text throws FormatException. Otherwise every row is loaded.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aInvoicesDataSet) As Integer Implements IaInvoicesDataAdapter.Fill
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Try
                InitializeMembers()
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                Me.aInvoicesSet = dataSet
                ' startRow 0 and maxRows -1 select the unpaged query, and the load loop never
                ' reaches rowCount = -1, so all rows are read.
                LoadChildAinvoices(0, -1)
                ' Marks the loaded rows Unchanged, so a later Update does not write them back.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Seeds a detached row with the key, scans for it, and returns whether at least one row was
    ''' loaded; rows found are added to the caller's dataset.
    ''' </summary>
    Public Overridable Overloads Function FillByInvoiceID(ByVal dataSet As aInvoicesDataSet, ByVal invoiceID As Long) As Boolean Implements IaInvoicesDataAdapter.FillByInvoiceID
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aInvoicesSet = dataSet
        ' This row is not added to the table; ScanByInvoiceID reads its InvoiceID as the query
        ' parameter and then fills it with the fetched values.
        Me.rowaInvoices = Me.aInvoicesSet.aInvoices.NewaInvoicesRow
        Me.rowaInvoices.InvoiceID = invoiceID
        Try
            LoadByInvoiceID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        ' LoadDataAinvoices leaves RcdFound57 at 1 whenever it added at least one row, so 0 here
        ' means nothing matched.
        If (RcdFound57 = 0) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' A typed dataset is filled directly. Any other dataset gets the rows loaded into a temporary
    ''' typed dataset, which is then merged into it.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaInvoicesDataAdapter.Fill
        Me.aInvoicesSet = TryCast(dataSet, RalroLix.aInvoicesDataSet)
        If (Not (Me.aInvoicesSet) Is Nothing) Then
            Return Me.Fill(Me.aInvoicesSet)
        Else
            Me.aInvoicesSet = New aInvoicesDataSet
            Me.Fill(Me.aInvoicesSet)
            dataSet.Merge(Me.aInvoicesSet)
            Return 0
        End If
    End Function
    ''' <summary>
    ''' startRow is a zero-based offset and maxRows a limit. For example, startRow 20 and maxRows 10
    ''' query ROW_NUMBER 21 through 30. It always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As aInvoicesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaInvoicesDataAdapter.FillPage
        InitializeMembers()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aInvoicesSet = dataSet
        Try
            LoadChildAinvoices(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' Uses its own DataStore, disposed in the Finally block, independent of any load in progress.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaInvoicesDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) reads without shared locks, so the count can include rows from uncommitted
        ' transactions.
        cmaInvoicesSelect1 = Me.connDefault.GetCommand("SELECT COUNT(*) FROM [aInvoices] WITH (NOLOCK) ", False)
        aInvoicesSelect1 = Me.cmaInvoicesSelect1.FetchData
        ' A NULL count is reported as 0.
        If aInvoicesSelect1.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = aInvoicesSelect1.GetInt32(0)
        End If
        aInvoicesSelect1.Close()
        Return Me.recordCount
    End Function
    ''' <summary>
    ''' The first call builds a single Int64 parameter named InvoiceID, and later calls return that
    ''' same array. Setting its Value changes what Fill(dataSet) loads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim prvFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param As DbParameter = prvFactory.CreateParameter()
            param.ParameterName = "InvoiceID"
            param.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {param}
        End If
        Return fillDataParameters
    End Function
    ''' <summary>
    ''' DirectCast throws InvalidCastException for an untyped dataset, while Nothing passes through
    ''' to the ArgumentException branch.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaInvoicesDataAdapter.Update
        InitializeMembers()
        Me.aInvoicesSet = DirectCast(dataSet, RalroLix.aInvoicesDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        If Not (Me.aInvoicesSet Is Nothing) Then
            Try
                ' All row writes share one transaction: the first exception rolls every one back
                ' and is rethrown, so either all changes commit or none do.
                connDefault.BeginTransaction()
                For Each rowaInvoices As aInvoicesDataSet.aInvoicesRow In Me.aInvoicesSet.aInvoices
                    Me.rowaInvoices = rowaInvoices
                    ' Rows the helper reports as unchanged issue no statement and raise no events.
                    If Deklarit.Data.Helpers.IsRowChanged(rowaInvoices) Then
                        ' Must run before the write: it sets Gx_mode, captures the original
                        ' description for the concurrency check and, for deleted rows, swaps in a
                        ' clone, because a deleted DataRow's current values cannot be read.
                        ReadRowAinvoices()
                        If (rowaInvoices.RowState = System.Data.DataRowState.Added) Then
                            Me.InsertAinvoices()
                        Else
                            If Me._Gxremove Then
                                Me.Delete()
                            Else
                                Me.UpdateAinvoices()
                            End If
                        End If
                    End If
                Next
                connDefault.Commit()
                ' AcceptChanges runs only after a successful commit, so after a rollback the rows
                ' keep their pending states.
                dataSet.AcceptChanges()
            Catch e As Exception
                connDefault.Rollback()
                Throw e
            Finally
                Cleanup()
            End Try
        Else
            ' Disposes the DataStore created above before rejecting the null dataset.
            Cleanup()
            Throw New System.ArgumentException((Me.resourceManager.GetString("nulldset")))
        End If

        Return 0
    End Function

#End Region

#Region "0_vheader"
    Private Sub LoadRowAinvoices()
        Me.AddRowAinvoices()
    End Sub
    ''' <summary>
    ''' Modified and deleted rows use their Original version. Added rows have no Original version,
    ''' so their current value is taken instead.
    ''' </summary>
    Private Sub ReadRowAinvoices()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowaInvoices.RowState)
        If (Me.rowaInvoices.RowState <> DataRowState.Added) Then
            Me.m__InvoiceDescriptionOriginal = Me.rowaInvoices("InvoiceDescription", DataRowVersion.Original)
        Else
            Me.m__InvoiceDescriptionOriginal = Me.rowaInvoices("InvoiceDescription")
        End If
        Me._Gxremove = (Me.rowaInvoices.RowState = System.Data.DataRowState.Deleted)
        If (Me._Gxremove) Then
            ' From here on rowaInvoices refers to the clone, not to the caller's deleted row.
            Me.rowaInvoices = DirectCast(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(Me.rowaInvoices), aInvoicesDataSet.aInvoicesRow)
        End If
    End Sub
#End Region

#Region "0_primaryKey"
    ''' <summary>
    ''' Looks up the current row's InvoiceID and, when found, overwrites both columns with database
    ''' values and sets RcdFound57 to 1; otherwise sets it to 0 and leaves the row as it was.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim GetByPrimaryKey57 As IDataReader
        Dim cmaInvoicesGetByPrimaryKey57 As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [InvoiceID], [InvoiceDescription] FROM [aInvoices] WITH (NOLOCK) WHERE [InvoiceID] = @InvoiceID ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it is not given a second copy.
        If (cmaInvoicesGetByPrimaryKey57.IDbCommand.Parameters.Count = 0) Then
            cmaInvoicesGetByPrimaryKey57.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InvoiceID", DbType.Int64))
        End If

        cmaInvoicesGetByPrimaryKey57.SetParameter(0, Me.rowaInvoices("InvoiceID"))
        GetByPrimaryKey57 = cmaInvoicesGetByPrimaryKey57.FetchData
        If cmaInvoicesGetByPrimaryKey57.HasMoreRows Then
            Me.RcdFound57 = 1

            Me.rowaInvoices("InvoiceID") = dsDefault.Db.GetInt64(GetByPrimaryKey57, 0)
            Me.rowaInvoices("InvoiceDescription") = dsDefault.Db.GetString(GetByPrimaryKey57, 1)
            ' Gx_mode ends the lookup with the same value it had before.
            sMode57 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode57
        Else
            Me.RcdFound57 = 0

        End If
        GetByPrimaryKey57.Close()

    End Sub
    ''' <summary>
    ''' Skipped for inserts. Otherwise it re-reads the row WITH (UPDLOCK) inside the open
    ''' transaction, so the row stays locked until commit or rollback, then compares it with the
    ''' captured original.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAinvoices()
        If Not (Gx_mode = StatementType.Insert) Then
            Dim Update57 As IDataReader
            Dim cmaInvoicesUpdate57 As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [InvoiceID], [InvoiceDescription] FROM [aInvoices] WITH (UPDLOCK) WHERE [InvoiceID] = @InvoiceID ", False)
            If (cmaInvoicesUpdate57.IDbCommand.Parameters.Count = 0) Then
                cmaInvoicesUpdate57.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InvoiceID", DbType.Int64))
            End If

            cmaInvoicesUpdate57.SetParameter(0, Me.rowaInvoices("InvoiceID"))
            Update57 = cmaInvoicesUpdate57.FetchData()

            ' A locked row raises aInvoicesDataLockedException, which makes Update roll back all
            ' of its changes.
            If cmaInvoicesUpdate57.Locked Then
                Update57.Close()
                Throw New aInvoicesDataLockedException(String.Format(Global.System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aInvoices")))
            End If

            ' Only InvoiceDescription is compared. For example, loading "A" while another session
            ' saves "B" throws aInvoicesDataChangedException, as does a row that has since been
            ' deleted.
            If Not (cmaInvoicesUpdate57.HasMoreRows) OrElse Not (StringUtil.ObjectStringEquals(Me.m__InvoiceDescriptionOriginal, dsDefault.Db.GetString(Update57, 1))) Then
                Update57.Close()
                Throw New aInvoicesDataChangedException(String.Format(Global.System.Globalization.CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aInvoices")))
            End If
            Update57.Close()

        End If
    End Sub
    Private Sub InsertAinvoices()

        CheckOptimisticConcurrencyAinvoices()
        AfterConfirmAinvoices()
        Dim Insert57 As IDataReader

        ' InvoiceID is not inserted; the database generates it, and SCOPE_IDENTITY in the same
        ' batch returns the new value.
        Dim cmaInvoicesInsert57 As ReadWriteCommand = Me.connDefault.GetCommand("INSERT INTO [aInvoices] ([InvoiceDescription]) VALUES (@InvoiceDescription); SELECT SCOPE_IDENTITY()", False)
        If (cmaInvoicesInsert57.IDbCommand.Parameters.Count = 0) Then
            cmaInvoicesInsert57.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InvoiceDescription", DbType.AnsiString, 250))
        End If

        ' Adds the T99 flag to the command's error mask before executing.
        cmaInvoicesInsert57.ErrorMask = cmaInvoicesInsert57.ErrorMask Or Deklarit.Data.ErrorMask.T99

        cmaInvoicesInsert57.SetParameter(0, Me.rowaInvoices("InvoiceDescription"))
        Insert57 = cmaInvoicesInsert57.FetchData()

        ' SCOPE_IDENTITY comes back as a numeric type, read as Decimal and converted, so 42
        ' becomes 42L. Writing it into the row lets the caller see the new key after Update.
        Me.rowaInvoices.InvoiceID = System.Convert.ToInt64(Insert57.GetDecimal(0))
        Insert57.Close()
        OnaInvoicesUpdated(New aInvoicesEventArgs(Me.rowaInvoices, StatementType.Insert))
        Me.EndLevelAinvoices()
    End Sub
    ''' <summary>
    ''' Writes only InvoiceDescription, matched by InvoiceID, after the concurrency check has
    ''' confirmed the row is unchanged.
    ''' </summary>
    Private Sub UpdateAinvoices()
        CheckOptimisticConcurrencyAinvoices()
        AfterConfirmAinvoices()
        Dim cmaInvoicesUpdate57 As ReadWriteCommand = Me.connDefault.GetCommand("UPDATE [aInvoices] SET [InvoiceDescription]=@InvoiceDescription " & " WHERE [InvoiceID] = @InvoiceID", False)
        If (cmaInvoicesUpdate57.IDbCommand.Parameters.Count = 0) Then
            cmaInvoicesUpdate57.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InvoiceDescription", DbType.AnsiString, 250))
            cmaInvoicesUpdate57.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InvoiceID", DbType.Int64))
        End If

        cmaInvoicesUpdate57.SetParameter(0, Me.rowaInvoices("InvoiceDescription"))
        cmaInvoicesUpdate57.SetParameter(1, Me.rowaInvoices("InvoiceID"))
        cmaInvoicesUpdate57.ExecuteStmt()
        OnaInvoicesUpdated(New aInvoicesEventArgs(Me.rowaInvoices, StatementType.Update))
        Me.EndLevelAinvoices()
    End Sub
    ''' <summary>
    ''' Forces Gx_mode to Delete so the concurrency check runs and the Updating event reports a
    ''' delete.
    ''' </summary>
    Private Sub Delete()

        Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAinvoices()
        AfterConfirmAinvoices()
        Dim cmaInvoicesDelete57 As ReadWriteCommand = Me.connDefault.GetCommand("DELETE FROM [aInvoices] " & " WHERE [InvoiceID] = @InvoiceID", False)
        If (cmaInvoicesDelete57.IDbCommand.Parameters.Count = 0) Then
            cmaInvoicesDelete57.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InvoiceID", DbType.Int64))
        End If
        ' Adds the T2 flag to the command's error mask before executing.
        cmaInvoicesDelete57.ErrorMask = cmaInvoicesDelete57.ErrorMask Or Deklarit.Data.ErrorMask.T2

        cmaInvoicesDelete57.SetParameter(0, Me.rowaInvoices("InvoiceID"))
        cmaInvoicesDelete57.ExecuteStmt()

        OnaInvoicesUpdated(New aInvoicesEventArgs(Me.rowaInvoices, StatementType.Delete))
        ' Acts on the row held in rowaInvoices, which for deletes is the clone made in
        ' ReadRowAinvoices.
        Me.rowaInvoices.Delete()
        Me.sMode57 = Me.Gx_mode
        Me.Gx_mode = StatementType.Delete

        Me.EndLevelAinvoices()
        Me.Gx_mode = Me.sMode57
    End Sub
    Private Sub EndLevelAinvoices()
        IsModified = 0
    End Sub

#End Region

#Region "0_scan"
    ''' <summary>
    ''' Builds the same three query shapes as ScanStartAinvoices, restricted by the key taken from
    ''' rowaInvoices.
    ''' </summary>
    Private Sub ScanByInvoiceID(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE TM1.[InvoiceID] = @InvoiceID"

        ' A negative maxRows means no limit. With startRow 0 the limit becomes TOP maxRows, so
        ' maxRows 0 returns nothing.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString57 & "  FROM [aInvoices] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InvoiceID]"
            Else
                ' ROW_NUMBER starts at 1, hence the +1. For example, startRow 5 and maxRows 5
                ' select numbers 6 to 10.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString57 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InvoiceID] ) AS DK_PAGENUM  " & " FROM [aInvoices] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString57 & " FROM [aInvoices] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InvoiceID] "
        End If

        cmaInvoicesSelect4 = connDefault.GetCommand(scmdbuf, False)
        If (cmaInvoicesSelect4.IDbCommand.Parameters.Count = 0) Then
            cmaInvoicesSelect4.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@InvoiceID", DbType.Int64))
        End If
        cmaInvoicesSelect4.SetParameter(0, Me.rowaInvoices("InvoiceID"))
        aInvoicesSelect4 = cmaInvoicesSelect4.FetchData()

        ' Reset before ScanLoadAinvoices, which sets it back to 1 only if the reader is positioned
        ' on a row.
        RcdFound57 = 0
        Me.ScanLoadAinvoices()
        LoadDataAinvoices(maxRows)
    End Sub
    ''' <summary>
    ''' Unfiltered scan of the whole table. startRow and maxRows go into the SQL as formatted
    ''' integers, so this variant needs no parameters.
    ''' </summary>
    Private Sub ScanStartAinvoices(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString57 & "  FROM [aInvoices] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InvoiceID]"
            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString57 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[InvoiceID] ) AS DK_PAGENUM  " & " FROM [aInvoices] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT " & m_SelectString57 & " FROM [aInvoices] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[InvoiceID] "
        End If

        cmaInvoicesSelect4 = connDefault.GetCommand(scmdbuf, False)
        aInvoicesSelect4 = cmaInvoicesSelect4.FetchData()
        RcdFound57 = 0
        ScanLoadAinvoices()
        LoadDataAinvoices(maxRows)
    End Sub
    ''' <summary>
    ''' Advances the reader and stores the result in HasMoreRows, which is how ScanLoadAinvoices
    ''' detects the end.
    ''' </summary>
    Private Sub ScanNextAinvoices()
        cmaInvoicesSelect4.HasMoreRows = aInvoicesSelect4.Read()
        RcdFound57 = 0
        Me.ScanLoadAinvoices()
    End Sub
    ''' <summary>
    ''' Copies the reader's current row into rowaInvoices using ordinals 0 and 1. At the end of the
    ''' data the row is left untouched and RcdFound57 stays 0.
    ''' </summary>
    Private Sub ScanLoadAinvoices()
        Gx_mode = StatementType.Select
        If cmaInvoicesSelect4.HasMoreRows Then
            Me.RcdFound57 = 1

            Me.rowaInvoices("InvoiceID") = dsDefault.Db.GetInt64(aInvoicesSelect4, 0)
            Me.rowaInvoices("InvoiceDescription") = dsDefault.Db.GetString(aInvoicesSelect4, 1)
        End If
    End Sub
    Private Sub ScanEndAinvoices()
        aInvoicesSelect4.Close()
    End Sub
#End Region

#Region "0_confirm"
    ''' <summary>
    ''' A handler that throws here stops the statement before it runs, and Update then rolls back
    ''' the whole transaction.
    ''' </summary>
    Private Sub AfterConfirmAinvoices()

        OnaInvoicesUpdating(New aInvoicesEventArgs(Me.rowaInvoices, Gx_mode))

    End Sub
#End Region

#Region "0_update"
    Private Sub CreateNewRowAinvoices()
        Me.rowaInvoices = Me.aInvoicesSet.aInvoices.NewaInvoicesRow
    End Sub
    ''' <summary>
    ''' The current EnforceConstraints value is captured before BeginLoadData and assigned back
    ''' after EndLoadData.
    ''' </summary>
    Private Sub LoadChildAinvoices(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.CreateNewRowAinvoices()
        Dim constraintsEnabled As Boolean = Me.aInvoicesSet.EnforceConstraints
        aInvoicesSet.aInvoices.BeginLoadData()
        ScanStartAinvoices(startRow, maxRows)
        aInvoicesSet.aInvoices.EndLoadData()
        aInvoicesSet.EnforceConstraints = constraintsEnabled
    End Sub
    ''' <summary>
    ''' Adds one table row per reader row until the data runs out or rowCount reaches maxRows. For
    ''' example, maxRows 2 over three rows adds two, and maxRows -1 never matches, so all rows are
    ''' added.
    ''' </summary>
    Private Sub LoadDataAinvoices(ByVal maxRows As Integer)

        Dim rowCount As Integer = 0

        If Not (RcdFound57 = 0) Then
            ' Reloads the row already copied by the scan start, so the first reader row is not
            ' skipped.
            Me.ScanLoadAinvoices()
            Do While ((Not (RcdFound57 = 0) AndAlso (Not (rowCount = maxRows))))
                rowCount = (rowCount + 1)
                LoadRowAinvoices()
                ' A fresh detached row is needed before the next read, otherwise the reader values
                ' would overwrite a row already in the table.
                Me.CreateNewRowAinvoices()
                Me.ScanNextAinvoices()
            Loop
        End If
        If rowCount > 0 Then
            RcdFound57 = 1
        End If
        ScanEndAinvoices()
        ' Points rowaInvoices at the last added row; the spare detached row from the final
        ' iteration is dropped.
        If aInvoicesSet.aInvoices.Count > 0 Then
            rowaInvoices = aInvoicesSet.aInvoices(aInvoicesSet.aInvoices.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Keyed variant of LoadChildAinvoices that does not create a row first, because
    ''' FillByInvoiceID has already seeded rowaInvoices with the key.
    ''' </summary>
    Private Sub LoadByInvoiceID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim constraintsEnabled As Boolean = Me.aInvoicesSet.EnforceConstraints
        aInvoicesSet.aInvoices.BeginLoadData()
        ScanByInvoiceID(startRow, maxRows)
        aInvoicesSet.aInvoices.EndLoadData()
        aInvoicesSet.EnforceConstraints = constraintsEnabled
        If aInvoicesSet.aInvoices.Count > 0 Then
            rowaInvoices = aInvoicesSet.aInvoices(aInvoicesSet.aInvoices.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Adds the current working row to the table; LoadDataAinvoices replaces rowaInvoices with a
    ''' new row right after.
    ''' </summary>
    Private Sub AddRowAinvoices()
        aInvoicesSet.aInvoices.AddaInvoicesRow(Me.rowaInvoices)
    End Sub

    Private Sub OnaInvoicesUpdated(ByVal e As aInvoicesEventArgs)
        RaiseEvent aInvoicesUpdated(Me, e)
    End Sub

    Private Sub OnaInvoicesUpdating(ByVal e As aInvoicesEventArgs)
        RaiseEvent aInvoicesUpdating(Me, e)
    End Sub


    ''' <summary>
    ''' Disposes the DataStore, which ends the connection use for this operation; InitializeMembers
    ''' must run again before the next one.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' Resets the per-operation counters and flags and picks up the thread's ambient transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        Me.RcdFound57 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        ' Placeholder until ReadRowAinvoices stores the real original value.
        Me.m__InvoiceDescriptionOriginal = New Object
        Me.IsModified = 0
        m_WhereString = ""

        ' The slot is re-read when no transaction is set or the previous one came from the slot,
        ' so an explicitly assigned transaction survives repeated calls.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then 'Use transaction set by automatically enlisted Deklarit Component Services
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Set after the assignment because the Transaction setter resets this flag to False.
            m_TransactionFromSlot = True
        End If

    End Sub
#End Region

#Region "0_dataAdapter_class"
    ''' <summary>
    ''' Passed to both events with the affected row and statement kind; Row is writable, so handlers
    ''' can replace the row reference they are given.
    ''' </summary>
    Public Class aInvoicesEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As aInvoicesDataSet.aInvoicesRow

        Public Sub New(ByVal row As aInvoicesDataSet.aInvoicesRow, ByVal statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub

        '''<summary>
        '''Gets a value indicating what type of SQL statement the .NET Typed Dataset is going to
        '''perform.
        '''</summary>
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As aInvoicesDataSet.aInvoicesRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As aInvoicesDataSet.aInvoicesRow)
                m_dataRow = value
            End Set
        End Property
    End Class

#Region "Exception classes"
    ''' <summary>
    ''' Thrown by Fill(dataSet, invoiceID) when the key matches no row.
    ''' </summary>
    <Serializable()> _
    Public Class aInvoicesNotFoundException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown by the concurrency check when the UPDLOCK read reports the row as locked.
    ''' </summary>
    <Serializable()> _
    Public Class aInvoicesDataLockedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the row has vanished or its description differs from the value originally
    ''' loaded.
    ''' </summary>
    <Serializable()> _
    Public Class aInvoicesDataChangedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Signature shared by the aInvoicesUpdating and aInvoicesUpdated events.
    ''' </summary>
    Public Delegate Sub aInvoicesUpdateEventHandler(ByVal sender As Object, ByVal e As aInvoicesEventArgs)
#End Region

End Class
