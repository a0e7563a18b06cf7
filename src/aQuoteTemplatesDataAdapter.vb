' Reads and writes rows of the aQuoteTemplates SQL Server table through a typed
' aQuoteTemplatesDataSet, implementing IDataAdapter and IaQuoteTemplatesDataAdapter. Each public
' entry point first calls InitializeMembers, which builds a fresh DataStore and resets per-call
' state. It then takes a connection for the current transaction and ends by calling Cleanup. Reads
' build a SELECT for the whole table, one page or one ID, and ScanLoad/ScanNext copy each reader
' row into rowaQuoteTemplates before it is appended to the table. Update walks the changed rows
' inside one database transaction and snapshots their original values. It checks those values
' against a locked copy in the database, then runs INSERT, UPDATE or DELETE, raising the Updating
' and Updated events around each write.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.Serialization
Imports Deklarit.Data
Imports Deklarit.Utils

'<summary>
' DataAdapter for Table aQuoteTemplates
'</summary>
Public Class aQuoteTemplatesDataAdapter
    Implements IDataAdapter, IaQuoteTemplatesDataAdapter


#Region "Class Member Declarations"
''' <summary>
''' The typed dataset the current call reads into or writes from; each operation replaces it with
''' the caller's dataset before touching any rows.
''' </summary>
Private aQuoteTemplatesSet As aQuoteTemplatesDataSet
''' <summary>
''' Transaction handed to GetReadWriteConnection; it is either set through the Transaction property
''' or picked up from the thread's named data slot by Initialize.
''' </summary>
Private daCurrentTransaction As IDbTransaction
''' <summary>
''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again on
''' the next call rather than keeping the earlier one; the Transaction setter clears it.
''' </summary>
Private m_TransactionFromSlot As Boolean

''' <summary>
''' The row currently being loaded or written, shared by the scan, concurrency, insert, update and
''' delete steps, which all read their values from it rather than taking a parameter.
''' </summary>
Private rowaQuoteTemplates As aQuoteTemplatesDataSet.aQuoteTemplatesRow

''' <summary>
''' Cached by GetFillParameters; once its first Value is set, the parameterless typed Fill loads
''' only that one ID.
''' </summary>
Private fillDataParameters() As DbParameter
''' <summary>
''' Column list shared by every scan query, in the exact order ScanLoadAquotetemplates reads by
''' ordinal 0 to 12; adding or reordering a column here means changing those ordinals too.
''' </summary>
Private ReadOnly m_SelectString49 As String = "TM1.[QuoteTemplateID], TM1.[QuoteTemplateDescription], TM1.[QuoteTemplateOperation], TM1.[QuoteTemplateRate], TM1.[QuoteTemplateUnit], TM1.[QuoteTemplateExt], TM1.[QuoteTemplateExtValue], TM1.[QuoteTemplateSubbie], TM1.[QuoteTemplateERW], TM1.[QuoteTemplateLabour], TM1.[QuoteTemplateGroup], TM1.[QuoteTemplateOrder], TM1.[QuoteTemplateSectionID]"

''' <summary>
''' 1 when the last scan or lookup produced a row, 0 otherwise; FillByQuoteTemplateID turns it into
''' its Boolean result.
''' </summary>
Private RcdFound49 As Short
Private IsModified As Short
Private recordCount As Integer
Private scmdbuf As String
Private m_WhereString As String

#End Region
#Region "State Variables"
''' <summary>
''' True while the row being processed was deleted in the dataset, which sends Update down the
''' Delete path.
''' </summary>
Private _Gxremove As Boolean
''' <summary>
''' These snapshot fields hold each column as it was last loaded, and
''' CheckOptimisticConcurrencyAquotetemplates compares them one by one with the locked row in the
''' database.
''' </summary>
Private m__QuoteTemplateDescriptionOriginal As Object
Private m__QuoteTemplateOperationOriginal As Object
Private m__QuoteTemplateRateOriginal As Object
Private m__QuoteTemplateUnitOriginal As Object
Private m__QuoteTemplateExtOriginal As Object
Private m__QuoteTemplateExtValueOriginal As Object
Private m__QuoteTemplateSubbieOriginal As Object
Private m__QuoteTemplateERWOriginal As Object
Private m__QuoteTemplateLabourOriginal As Object
Private m__QuoteTemplateGroupOriginal As Object
Private m__QuoteTemplateOrderOriginal As Object
Private m__QuoteTemplateSectionIDOriginal As Object
''' <summary>
''' Set True on the first mismatch during the concurrency check, so the later comparison blocks are
''' skipped and the check ends in DataChangedException.
''' </summary>
Private _Condition As Boolean
#End Region
'SHARED DATA STORE INSTANCE. DO NOT USE DIRECTLY.
Private dsDefault As DataStore
''' <summary>
''' Shared message resources whose "inex", "lock", "waschg" and "nulldset" entries become exception
''' text.
''' </summary>
Private messagesResourceManager As System.Resources.ResourceManager
''' <summary>
''' Reads the table's display name from the "Tables" resources of this assembly for use in those
''' messages.
''' </summary>
Private resourceManagerTables As System.Resources.ResourceManager
Private connDefault As ReadWriteConnection
''' <summary>
''' Command and reader for the scan queries are kept as fields because ScanStart or
''' ScanByQuoteTemplateID opens them and ScanNext, ScanLoad and ScanEnd keep working on the same
''' reader.
''' </summary>
Private cmaQuoteTemplatesSelect1 As ReadWriteCommand
Private aQuoteTemplatesSelect1 As IDataReader
Private cmaQuoteTemplatesSelect4 As ReadWriteCommand
Private aQuoteTemplatesSelect4 As IDataReader

'Deklarit
Private Gx_mode As StatementType
#Region "Initializer"
''' <summary>
''' Runs at the start of every public operation so each call works with a new DataStore and freshly
''' reset fields; Cleanup disposes that store when the call ends.
''' </summary>
Private Sub InitializeMembers()
    aQuoteTemplatesSet = New aQuoteTemplatesDataSet

    'Initalize some variables
    Initialize()

    ' The store uses the SQL Server 2005 handler with the SqlClient provider and the configured
    ' connection string, and is given the name of the thread slot that may hold an ambient
    ' transaction.
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

End Sub
#End Region
#Region "Transaction"
Public Property Transaction() As IDbTransaction
    Get
        Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
        ' A transaction set here is marked as not from the thread slot, so Initialize keeps it on
        ' later calls instead of replacing it.
        daCurrentTransaction = Value
        m_TransactionFromSlot = False
    End Set
End Property
#End Region
#Region "Table Mapping"
''' <summary>
''' Fixed at Passthrough and ignores assignments, since reads go straight into the typed table
''' without mappings.
''' </summary>
Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
    Get
        Return MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As MissingMappingAction)
        'Do nothing
    End Set
End Property

''' <summary>
''' Fixed at Ignore; assigned values are discarded.
''' </summary>
Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
    Get
        Return MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As MissingSchemaAction)
        'Do nothing
    End Set
End Property


Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
    Get
        ' A new, empty collection on each get, so mappings added to it are not kept.
        Return New DataTableMappingCollection()
    End Get
End Property


#End Region
#Region "Schema Operations [GET SCHEMA]"
''' <summary>
''' Touches no database: it copies the dataset's existing tables into an array and returns them,
''' ignoring schemaType; a dataset with no tables gives an empty array.
''' </summary>
Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
    Dim dataTables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(dataTables, 0)
    Return dataTables
End Function
#End Region

#Region "Fill Operations [GET]"
Overridable Function Fill(ByVal dataSet As aQuoteTemplatesDataSet, ByVal dataRecord As IDataRecord) As Integer
    ' CLng on a DBNull or non-numeric ID throws InvalidCastException before any query runs; the
    ' DataRow overload below behaves the same way.
    Return Fill(dataSet, CLng(dataRecord("QuoteTemplateID")))
End Function

Overridable Function Fill(ByVal dataSet As aQuoteTemplatesDataSet, ByVal dataRecord As DataRow) As Integer
    Return Fill(dataSet, CLng(dataRecord("QuoteTemplateID")))
End Function

'**************************************************************************************************
'GetByPrimaryKey Select method for Key 49
'**************************************************************************************************
Overridable Function Fill(ByVal dataSet As aQuoteTemplatesDataSet, ByVal quoteTemplateID As Long) As Integer Implements IaQuoteTemplatesDataAdapter.Fill
    ' Unlike FillByQuoteTemplateID, a missing row is an error here: the "inex" message is
    ' formatted with the table name into aQuoteTemplatesNotFoundException.
    If Not FillByQuoteTemplateID(dataSet, quoteTemplateID) Then
        Throw New aQuoteTemplatesNotFoundException(String.Format(System.Globalization.CultureInfo.InvariantCulture, messagesResourceManager.GetString("inex"), resourceManagerTables.GetString("aQuoteTemplates")))
    End If
    ' Nothing converts to 0 in an Integer function, so callers get 0 whether or not a row was
    ' loaded; the other Fill overloads and FillPage do the same.
    Return Nothing
End Function

'**************************************************************************************************
'Select All Method
'**************************************************************************************************
Overridable Function Fill(ByVal dataSet As aQuoteTemplatesDataSet) As Integer Implements IaQuoteTemplatesDataAdapter.Fill
    ' Once GetFillParameters has been called and the first parameter's Value set, Fill loads only
    ' the record whose id is in that Value. A non-numeric one throws FormatException.
    If Not (Me.fillDataParameters Is Nothing) AndAlso Not (Me.fillDataParameters(0).Value Is Nothing) Then
        Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString()))
    Else
        Try
            'Initalize
            Me.InitializeMembers()
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
            Me.aQuoteTemplatesSet = dataSet
            ' Start row 0 with maxRows -1 selects the whole table with no TOP or paging clause.
            LoadChildAquotetemplates(0, -1)
            ' AcceptChanges marks the loaded rows Unchanged so a later Update does not treat them
            ' as inserts.
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
    End If
    Return Nothing
End Function

''' <summary>
''' Used directly and by Fill(dataSet, id); it reports a missing row by returning False instead of
''' throwing.
''' </summary>
Overridable Function FillByQuoteTemplateID(ByVal dataSet As aQuoteTemplatesDataSet, ByVal quoteTemplateID As Long) As Boolean Implements IaQuoteTemplatesDataAdapter.FillByQuoteTemplateID
    Me.InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    aQuoteTemplatesSet = dataSet

    ' The new row is not added to the table here; it only carries the ID that
    ' ScanByQuoteTemplateID binds as the query parameter, and the scan fills and adds it if the
    ' database returns a row.
    rowaQuoteTemplates = aQuoteTemplatesSet.aQuoteTemplates.NewaQuoteTemplatesRow
    rowaQuoteTemplates.QuoteTemplateID = quoteTemplateID
    Try
        LoadByQuoteTemplateID(0, -1)
        dataSet.AcceptChanges()
    Finally
        Cleanup()
    End Try
    ' RcdFound49 is still valid after Cleanup, which only disposes the store.
    If RcdFound49 = 0 Then
        Return False
    End If
    Return True
End Function

Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaQuoteTemplatesDataAdapter.Fill
    ' A typed dataset is filled directly; any other DataSet gets a temporary typed one whose
    ' contents are merged into it afterwards.
    Me.aQuoteTemplatesSet = TryCast(dataSet, aQuoteTemplatesDataSet)
    If Not (Me.aQuoteTemplatesSet Is Nothing) Then
        Return Fill(aQuoteTemplatesSet)
    Else
        Me.aQuoteTemplatesSet = New aQuoteTemplatesDataSet
        Me.Fill(aQuoteTemplatesSet)
        dataSet.Merge(aQuoteTemplatesSet)

        Return Nothing
    End If
End Function

'**************************************************************************************************
'Select Paging Method
'**************************************************************************************************
Overridable Function FillPage(ByVal dataSet As aQuoteTemplatesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaQuoteTemplatesDataAdapter.FillPage
    ' With startRow 20 and maxRows 10 the query numbers rows with ROW_NUMBER and keeps 21 to 30;
    ' startRow 0 uses TOP 10 instead, and a negative maxRows loads the whole table.
    Me.InitializeMembers()
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    Me.aQuoteTemplatesSet = dataSet

    Try
        LoadChildAquotetemplates(startRow, maxRows)
        dataSet.AcceptChanges()
    Finally
        Me.Cleanup()
    End Try
    Return Nothing
End Function
Overridable Function GetRecordCount() As Integer Implements IaQuoteTemplatesDataAdapter.GetRecordCount
    Try
        Me.InitializeMembers()
        ' InitializeMembers has to run first so dsDefault exists when GetInternalRecordCount asks
        ' it for a connection.
        Return GetInternalRecordCount()
    Finally
        Me.Cleanup()
    End Try
End Function

Private Function GetInternalRecordCount() As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' The count runs under NOLOCK, so it can include rows other transactions have not yet
    ' committed.
    cmaQuoteTemplatesSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aQuoteTemplates] WITH (NOLOCK) ", False)
    aQuoteTemplatesSelect1 = cmaQuoteTemplatesSelect1.FetchData
    ' Column 0 is read without calling Read, so FetchData must leave the reader on its single
    ' result row; a DBNull count is taken as 0.
    If aQuoteTemplatesSelect1.IsDBNull(0) Then
        recordCount = 0
    Else
        recordCount = aQuoteTemplatesSelect1.GetInt32(0)
    End If
    aQuoteTemplatesSelect1.Close()
    Return recordCount
End Function

''' <summary>
''' Builds the parameter once and caches it, so later calls return the same array and a Value set on
''' it stays in effect for every parameterless Fill on this adapter.
''' </summary>
Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    If Not (Me.fillDataParameters Is Nothing) Then
        Return Me.fillDataParameters
    End If
    ' The parameter comes from the SqlClient provider factory and is typed Int64 to match
    ' QuoteTemplateID.
    Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
    Dim parameter As DbParameter = factory.CreateParameter
    parameter.ParameterName = "QuoteTemplateID"
    parameter.DbType = DbType.Int64
    Me.fillDataParameters = New DbParameter() {parameter}
    Return Me.fillDataParameters
End Function

#Region "Change Events"
Public Event aQuoteTemplatesUpdated As aQuoteTemplatesUpdateEventHandler

''' <summary>
''' Raised once each INSERT, UPDATE or DELETE has run, carrying the row and the statement type.
''' </summary>
Private Sub OnaQuoteTemplatesUpdated(ByVal e As aQuoteTemplatesEventArgs)
    If Not aQuoteTemplatesUpdatedEvent Is Nothing Then
        RaiseEvent aQuoteTemplatesUpdated(Me, e)
    End If
End Sub

Public Event aQuoteTemplatesUpdating As aQuoteTemplatesUpdateEventHandler

''' <summary>
''' Raised from AfterConfirmAquotetemplates before any write parameter is read from the row, so a
''' handler that changes the row's values changes what is written.
''' </summary>
Private Sub OnaQuoteTemplatesUpdating(ByVal e As aQuoteTemplatesEventArgs)
    If Not aQuoteTemplatesUpdatingEvent Is Nothing Then
        RaiseEvent aQuoteTemplatesUpdating(Me, e)
    End If
End Sub

#End Region

#End Region

#Region "Update Operations [POST,PUT,DELETE]"
'**************************************************************************************************
'Level Update Method
'**************************************************************************************************
Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaQuoteTemplatesDataAdapter.Update
    ' The whole dataset is written in one database transaction: any exception rolls back every row
    ' already sent, and AcceptChanges runs only after Commit succeeds.
    InitializeMembers()

    ' CType throws InvalidCastException for a DataSet of another type, while Nothing passes
    ' through and reaches the ArgumentException branch.
    aQuoteTemplatesSet = CType(dataSet, aQuoteTemplatesDataSet)

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    If Not (Me.aQuoteTemplatesSet Is Nothing) Then
        Try
            connDefault.BeginTransaction()
            For Each row As aQuoteTemplatesDataSet.aQuoteTemplatesRow In Me.aQuoteTemplatesSet.aQuoteTemplates
                Me.rowaQuoteTemplates = row
                ' Unchanged rows are skipped, so no query runs for them.
                If (Deklarit.Data.Helpers.IsRowChanged(Me.rowaQuoteTemplates)) Then
                    ' Must come before the branch: it sets Gx_mode and _Gxremove and takes the
                    ' snapshot the concurrency check compares against.
                    ReadRowAquotetemplates()
                    If Me.rowaQuoteTemplates.RowState = DataRowState.Added Then
                        InsertAquotetemplates()
                    ElseIf Me._Gxremove Then
                        Delete()
                    Else
                        UpdateAquotetemplates()
                    End If
                End If
            Next
            connDefault.Commit()
            ' After the commit, AcceptChanges leaves inserted rows Unchanged with their new IDs
            ' and removes the rows that were marked Deleted.
            dataSet.AcceptChanges()
        Catch ex As Exception
            ' Rolls back every statement sent in this call before the exception is passed on;
            ' Finally still disposes the store.
            connDefault.Rollback()
            Throw ex
        Finally
            Cleanup()
        End Try

    Else
        Cleanup()
        ' Cleanup is called here by hand because this branch lies outside the Try block.
        Throw New ArgumentException(messagesResourceManager.GetString("nulldset"))
    End If
    Return Nothing
End Function
''' <summary>
''' Appends the row just filled by ScanLoadAquotetemplates to the typed table.
''' </summary>
Private Sub LoadRowAquotetemplates()


    AddRowAquotetemplates()

End Sub
Private Sub ReadRowAquotetemplates()
    ' Gx_mode tells the concurrency check and the Updating event which statement is about to run.
    Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaQuoteTemplates.RowState)
    ' Modified and Deleted rows supply their Original version, the values as last loaded; Added
    ' rows have no Original version, so their current values are taken instead.
    If Me.rowaQuoteTemplates.RowState <> DataRowState.Added Then
        m__QuoteTemplateDescriptionOriginal = rowaQuoteTemplates.Item("QuoteTemplateDescription", DataRowVersion.Original)

        m__QuoteTemplateOperationOriginal = rowaQuoteTemplates.Item("QuoteTemplateOperation", DataRowVersion.Original)

        m__QuoteTemplateRateOriginal = rowaQuoteTemplates.Item("QuoteTemplateRate", DataRowVersion.Original)

        m__QuoteTemplateUnitOriginal = rowaQuoteTemplates.Item("QuoteTemplateUnit", DataRowVersion.Original)

        m__QuoteTemplateExtOriginal = rowaQuoteTemplates.Item("QuoteTemplateExt", DataRowVersion.Original)

        m__QuoteTemplateExtValueOriginal = rowaQuoteTemplates.Item("QuoteTemplateExtValue", DataRowVersion.Original)

        m__QuoteTemplateSubbieOriginal = rowaQuoteTemplates.Item("QuoteTemplateSubbie", DataRowVersion.Original)

        m__QuoteTemplateERWOriginal = rowaQuoteTemplates.Item("QuoteTemplateERW", DataRowVersion.Original)

        m__QuoteTemplateLabourOriginal = rowaQuoteTemplates.Item("QuoteTemplateLabour", DataRowVersion.Original)

        m__QuoteTemplateGroupOriginal = rowaQuoteTemplates.Item("QuoteTemplateGroup", DataRowVersion.Original)

        m__QuoteTemplateOrderOriginal = rowaQuoteTemplates.Item("QuoteTemplateOrder", DataRowVersion.Original)

        m__QuoteTemplateSectionIDOriginal = rowaQuoteTemplates.Item("QuoteTemplateSectionID", DataRowVersion.Original)

    Else
        m__QuoteTemplateDescriptionOriginal = rowaQuoteTemplates.Item("QuoteTemplateDescription")

        m__QuoteTemplateOperationOriginal = rowaQuoteTemplates.Item("QuoteTemplateOperation")

        m__QuoteTemplateRateOriginal = rowaQuoteTemplates.Item("QuoteTemplateRate")

        m__QuoteTemplateUnitOriginal = rowaQuoteTemplates.Item("QuoteTemplateUnit")

        m__QuoteTemplateExtOriginal = rowaQuoteTemplates.Item("QuoteTemplateExt")

        m__QuoteTemplateExtValueOriginal = rowaQuoteTemplates.Item("QuoteTemplateExtValue")

        m__QuoteTemplateSubbieOriginal = rowaQuoteTemplates.Item("QuoteTemplateSubbie")

        m__QuoteTemplateERWOriginal = rowaQuoteTemplates.Item("QuoteTemplateERW")

        m__QuoteTemplateLabourOriginal = rowaQuoteTemplates.Item("QuoteTemplateLabour")

        m__QuoteTemplateGroupOriginal = rowaQuoteTemplates.Item("QuoteTemplateGroup")

        m__QuoteTemplateOrderOriginal = rowaQuoteTemplates.Item("QuoteTemplateOrder")

        m__QuoteTemplateSectionIDOriginal = rowaQuoteTemplates.Item("QuoteTemplateSectionID")

    End If
    ' A Deleted row's current values cannot be read (DataRow throws
    ' DeletedRowInaccessibleException), so the later steps work on a clone holding its original
    ' values, including the ID the DELETE needs.
    _Gxremove = rowaQuoteTemplates.RowState = DataRowState.Deleted
    If Me._Gxremove Then
        Me.rowaQuoteTemplates = CType(DataSetUtil.CloneOriginalDataRow(Me.rowaQuoteTemplates), aQuoteTemplatesDataSet.aQuoteTemplatesRow)
    End If
End Sub

'**************************************************************************************************
'Select for the current level
'**************************************************************************************************
Private Sub GetByPrimaryKey()
    ' Looks up one row by the ID in rowaQuoteTemplates; if found it overwrites every column from
    ' the database and sets RcdFound49 to 1, otherwise RcdFound49 becomes 0.
    Dim aQuoteTemplatesSelect2 As IDataReader
    Dim cmaQuoteTemplatesSelect2 As ReadWriteCommand
    cmaQuoteTemplatesSelect2 = connDefault.GetCommand("SELECT [QuoteTemplateID], [QuoteTemplateDescription], [QuoteTemplateOperation], [QuoteTemplateRate], [QuoteTemplateUnit], [QuoteTemplateExt], [QuoteTemplateExtValue], [QuoteTemplateSubbie], [QuoteTemplateERW], [QuoteTemplateLabour], [QuoteTemplateGroup], [QuoteTemplateOrder], [QuoteTemplateSectionID] FROM [aQuoteTemplates] WITH (NOLOCK) WHERE [QuoteTemplateID] = @QuoteTemplateID ", False)
    ' The parameter is added only when the command has none, so a command that already carries it
    ' does not get a second copy.
    If cmaQuoteTemplatesSelect2.IDbCommand.Parameters.Count = 0 Then
        cmaQuoteTemplatesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateID", DbType.Int64))
    End If
    cmaQuoteTemplatesSelect2.SetParameter(0, rowaQuoteTemplates.Item("QuoteTemplateID"))
    aQuoteTemplatesSelect2 = cmaQuoteTemplatesSelect2.FetchData
    If cmaQuoteTemplatesSelect2.HasMoreRows Then
        RcdFound49 = 1
        rowaQuoteTemplates.Item("QuoteTemplateID") = dsDefault.Db.GetInt64(aQuoteTemplatesSelect2, 0)
        rowaQuoteTemplates.Item("QuoteTemplateDescription") = dsDefault.Db.GetString(aQuoteTemplatesSelect2, 1)
        rowaQuoteTemplates.Item("QuoteTemplateOperation") = dsDefault.Db.GetString(aQuoteTemplatesSelect2, 2)
        rowaQuoteTemplates.Item("QuoteTemplateRate") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect2, 3)
        rowaQuoteTemplates.Item("QuoteTemplateUnit") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect2, 4)
        rowaQuoteTemplates.Item("QuoteTemplateExt") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect2, 5)
        rowaQuoteTemplates.Item("QuoteTemplateExtValue") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect2, 6)
        rowaQuoteTemplates.Item("QuoteTemplateSubbie") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect2, 7)
        rowaQuoteTemplates.Item("QuoteTemplateERW") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect2, 8)
        rowaQuoteTemplates.Item("QuoteTemplateLabour") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect2, 9)
        rowaQuoteTemplates.Item("QuoteTemplateGroup") = dsDefault.Db.GetInt32(aQuoteTemplatesSelect2, 10)
        rowaQuoteTemplates.Item("QuoteTemplateOrder") = dsDefault.Db.GetInt32(aQuoteTemplatesSelect2, 11)
        rowaQuoteTemplates.Item("QuoteTemplateSectionID") = dsDefault.Db.GetInt64(aQuoteTemplatesSelect2, 12)
        sMode49 = Gx_mode
        Gx_mode = StatementType.Select
        Gx_mode = sMode49
    Else
        RcdFound49 = 0
    End If
    aQuoteTemplatesSelect2.Close()
End Sub

Private sMode49 As System.Data.StatementType

'**************************************************************************************************
'Check concurrency control into DB for the current level
'**************************************************************************************************
Private Sub CheckOptimisticConcurrencyAquotetemplates()
    ' Skipped for inserts. For updates and deletes it re-reads the row WITH (UPDLOCK), holding it
    ' until the transaction ends, and throws if the row is gone or any column differs from the
    ' snapshot. Example: the dataset loaded Rate 10 but another session has since saved 12, so the
    ' Rate comparison fails, _Condition turns True and the write is refused with
    ' DataChangedException.
    Dim aQuoteTemplatesSelect3 As IDataReader
    Dim cmaQuoteTemplatesSelect3 As ReadWriteCommand
    If Not (Gx_mode = StatementType.Insert) Then
        cmaQuoteTemplatesSelect3 = connDefault.GetCommand("SELECT [QuoteTemplateID], [QuoteTemplateDescription], [QuoteTemplateOperation], [QuoteTemplateRate], [QuoteTemplateUnit], [QuoteTemplateExt], [QuoteTemplateExtValue], [QuoteTemplateSubbie], [QuoteTemplateERW], [QuoteTemplateLabour], [QuoteTemplateGroup], [QuoteTemplateOrder], [QuoteTemplateSectionID] FROM [aQuoteTemplates] WITH (UPDLOCK) WHERE [QuoteTemplateID] = @QuoteTemplateID ", False)
        If cmaQuoteTemplatesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaQuoteTemplatesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateID", DbType.Int64))
        End If
        cmaQuoteTemplatesSelect3.SetParameter(0, rowaQuoteTemplates.Item("QuoteTemplateID"))
        aQuoteTemplatesSelect3 = cmaQuoteTemplatesSelect3.FetchData
        ' Locked means another transaction holds the row; the reader is closed before throwing so
        ' the connection is left usable.
        If cmaQuoteTemplatesSelect3.Locked Then
            aQuoteTemplatesSelect3.Close()
            Throw New aQuoteTemplatesDataLockedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, messagesResourceManager.GetString("lock"), resourceManagerTables.GetString("aQuoteTemplates")))
        End If
        Me._Condition = False
        ' When no row comes back, HasMoreRows is False and _Condition becomes True. Strings
        ' compare through StringUtil.ObjectStringEquals, while numeric columns use Equals on the
        ' boxed snapshot, which only matches a value of the same type as the reader returns
        ' (Decimal, Int32 or Int64).
        If (cmaQuoteTemplatesSelect3.HasMoreRows) AndAlso _
            (StringUtil.ObjectStringEquals(m__QuoteTemplateDescriptionOriginal, dsDefault.Db.GetString(aQuoteTemplatesSelect3, 1))) AndAlso _
            (StringUtil.ObjectStringEquals(m__QuoteTemplateOperationOriginal, dsDefault.Db.GetString(aQuoteTemplatesSelect3, 2))) AndAlso _
            (m__QuoteTemplateRateOriginal.Equals(dsDefault.Db.GetDecimal(aQuoteTemplatesSelect3, 3))) AndAlso _
            (m__QuoteTemplateUnitOriginal.Equals(dsDefault.Db.GetDecimal(aQuoteTemplatesSelect3, 4))) AndAlso _
            (Me.m__QuoteTemplateExtOriginal.Equals(dsDefault.Db.GetDecimal(aQuoteTemplatesSelect3, 5))) Then

        Else
            _Condition = True
        End If
        If (_Condition = False) AndAlso _
            (m__QuoteTemplateExtValueOriginal.Equals(dsDefault.Db.GetDecimal(aQuoteTemplatesSelect3, 6))) AndAlso _
            (m__QuoteTemplateSubbieOriginal.Equals(dsDefault.Db.GetDecimal(aQuoteTemplatesSelect3, 7))) AndAlso _
            (m__QuoteTemplateERWOriginal.Equals(dsDefault.Db.GetDecimal(aQuoteTemplatesSelect3, 8))) AndAlso _
            (m__QuoteTemplateLabourOriginal.Equals(dsDefault.Db.GetDecimal(aQuoteTemplatesSelect3, 9))) AndAlso _
            (m__QuoteTemplateGroupOriginal.Equals(dsDefault.Db.GetInt32(aQuoteTemplatesSelect3, 10))) Then

        Else
            _Condition = True
        End If
        If (_Condition = False) AndAlso _
            (m__QuoteTemplateOrderOriginal.Equals(dsDefault.Db.GetInt32(aQuoteTemplatesSelect3, 11))) AndAlso _
            (m__QuoteTemplateSectionIDOriginal.Equals(dsDefault.Db.GetInt64(aQuoteTemplatesSelect3, 12))) Then


        Else
            _Condition = True
        End If
        If _Condition Then
            aQuoteTemplatesSelect3.Close()
            Throw New aQuoteTemplatesDataChangedException(String.Format(System.Globalization.CultureInfo.InvariantCulture, messagesResourceManager.GetString("waschg"), resourceManagerTables.GetString("aQuoteTemplates")))
        End If
        aQuoteTemplatesSelect3.Close()
    End If
End Sub
'**************************************************************************************************
'Insert for the current level
'**************************************************************************************************
Private Sub InsertAquotetemplates()
    ' For an Added row the concurrency check has nothing to compare; AfterConfirm then raises
    ' Updating before the parameters are read from the row.
    CheckOptimisticConcurrencyAquotetemplates()
    AfterConfirmAquotetemplates()
    Dim aQuoteTemplatesSelect5 As IDataReader
    Dim cmaQuoteTemplatesInsert As ReadWriteCommand
    ' QuoteTemplateID is not inserted; the trailing SELECT SCOPE_IDENTITY() returns the identity
    ' value the server assigned in this scope.
    cmaQuoteTemplatesInsert = connDefault.GetCommand("INSERT INTO [aQuoteTemplates] ([QuoteTemplateDescription], [QuoteTemplateOperation], [QuoteTemplateRate], [QuoteTemplateUnit], [QuoteTemplateExt], [QuoteTemplateExtValue], [QuoteTemplateSubbie], [QuoteTemplateERW], [QuoteTemplateLabour], [QuoteTemplateGroup], [QuoteTemplateOrder], [QuoteTemplateSectionID]) VALUES (@QuoteTemplateDescription, @QuoteTemplateOperation, @QuoteTemplateRate, @QuoteTemplateUnit, @QuoteTemplateExt, @QuoteTemplateExtValue, @QuoteTemplateSubbie, @QuoteTemplateERW, @QuoteTemplateLabour, @QuoteTemplateGroup, @QuoteTemplateOrder, @QuoteTemplateSectionID); SELECT SCOPE_IDENTITY()", False)
    If cmaQuoteTemplatesInsert.IDbCommand.Parameters.Count = 0 Then
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateDescription", DbType.AnsiString, 250))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateOperation", DbType.AnsiString, 250))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateRate", DbType.Currency))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateUnit", DbType.Currency))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateExt", DbType.Currency))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateExtValue", DbType.Currency))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateSubbie", DbType.Currency))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateERW", DbType.Currency))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateLabour", DbType.Currency))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateGroup", DbType.Int32))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateOrder", DbType.Int32))
        cmaQuoteTemplatesInsert.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateSectionID", DbType.Int64))
    End If
    ' Adding DBMS_ERROR_DUPLICATE_KEY to the mask lets a duplicate key be reported through DupKey,
    ' checked after FetchData, where it becomes a ConstraintException.
    cmaQuoteTemplatesInsert.ErrorMask = cmaQuoteTemplatesInsert.ErrorMask Or ErrorMask.DBMS_ERROR_DUPLICATE_KEY
    ' Parameter indexes follow the order they were added above, from 0 for Description to 11 for
    ' SectionID.
    cmaQuoteTemplatesInsert.SetParameter(0, Me.rowaQuoteTemplates.Item("QuoteTemplateDescription"))
    cmaQuoteTemplatesInsert.SetParameter(1, Me.rowaQuoteTemplates.Item("QuoteTemplateOperation"))
    cmaQuoteTemplatesInsert.SetParameter(2, Me.rowaQuoteTemplates.Item("QuoteTemplateRate"))
    cmaQuoteTemplatesInsert.SetParameter(3, Me.rowaQuoteTemplates.Item("QuoteTemplateUnit"))
    cmaQuoteTemplatesInsert.SetParameter(4, Me.rowaQuoteTemplates.Item("QuoteTemplateExt"))
    cmaQuoteTemplatesInsert.SetParameter(5, Me.rowaQuoteTemplates.Item("QuoteTemplateExtValue"))
    cmaQuoteTemplatesInsert.SetParameter(6, Me.rowaQuoteTemplates.Item("QuoteTemplateSubbie"))
    cmaQuoteTemplatesInsert.SetParameter(7, Me.rowaQuoteTemplates.Item("QuoteTemplateERW"))
    cmaQuoteTemplatesInsert.SetParameter(8, Me.rowaQuoteTemplates.Item("QuoteTemplateLabour"))
    cmaQuoteTemplatesInsert.SetParameter(9, Me.rowaQuoteTemplates.Item("QuoteTemplateGroup"))
    cmaQuoteTemplatesInsert.SetParameter(10, Me.rowaQuoteTemplates.Item("QuoteTemplateOrder"))
    cmaQuoteTemplatesInsert.SetParameter(11, Me.rowaQuoteTemplates.Item("QuoteTemplateSectionID"))
    aQuoteTemplatesSelect5 = cmaQuoteTemplatesInsert.FetchData
    If cmaQuoteTemplatesInsert.DupKey Then
        aQuoteTemplatesSelect5.Close()
        Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aQuoteTemplates")))
    End If
    ' SCOPE_IDENTITY arrives as a decimal; a value of 42 becomes QuoteTemplateID 42 on the dataset
    ' row itself, so the caller holds the new key after Update.
    Me.rowaQuoteTemplates.QuoteTemplateID = CLng(aQuoteTemplatesSelect5.GetDecimal(0))
    aQuoteTemplatesSelect5.Close()

    OnaQuoteTemplatesUpdated(New aQuoteTemplatesEventArgs(Me.rowaQuoteTemplates, StatementType.Insert))
    EndLevelAquotetemplates()
End Sub

'**************************************************************************************************
'Update for the current level
'**************************************************************************************************
Private Sub UpdateAquotetemplates()
    ' For updates every column is compared, so the save fails if any column of the row changed in
    ' the database since it was loaded.
    CheckOptimisticConcurrencyAquotetemplates()
    AfterConfirmAquotetemplates()
    Dim cmaQuoteTemplatesUpdate As ReadWriteCommand
    cmaQuoteTemplatesUpdate = connDefault.GetCommand("UPDATE [aQuoteTemplates] SET [QuoteTemplateDescription]=@QuoteTemplateDescription, [QuoteTemplateOperation]=@QuoteTemplateOperation, [QuoteTemplateRate]=@QuoteTemplateRate, [QuoteTemplateUnit]=@QuoteTemplateUnit, [QuoteTemplateExt]=@QuoteTemplateExt, [QuoteTemplateExtValue]=@QuoteTemplateExtValue, [QuoteTemplateSubbie]=@QuoteTemplateSubbie, [QuoteTemplateERW]=@QuoteTemplateERW, [QuoteTemplateLabour]=@QuoteTemplateLabour, [QuoteTemplateGroup]=@QuoteTemplateGroup, [QuoteTemplateOrder]=@QuoteTemplateOrder, [QuoteTemplateSectionID]=@QuoteTemplateSectionID  WHERE [QuoteTemplateID] = @QuoteTemplateID", False)
    If cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Count = 0 Then
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateDescription", DbType.AnsiString, 250))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateOperation", DbType.AnsiString, 250))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateRate", DbType.Currency))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateUnit", DbType.Currency))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateExt", DbType.Currency))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateExtValue", DbType.Currency))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateSubbie", DbType.Currency))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateERW", DbType.Currency))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateLabour", DbType.Currency))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateGroup", DbType.Int32))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateOrder", DbType.Int32))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateSectionID", DbType.Int64))
        cmaQuoteTemplatesUpdate.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateID", DbType.Int64))
    End If
    cmaQuoteTemplatesUpdate.SetParameter(0, Me.rowaQuoteTemplates.Item("QuoteTemplateDescription"))
    cmaQuoteTemplatesUpdate.SetParameter(1, Me.rowaQuoteTemplates.Item("QuoteTemplateOperation"))
    cmaQuoteTemplatesUpdate.SetParameter(2, Me.rowaQuoteTemplates.Item("QuoteTemplateRate"))
    cmaQuoteTemplatesUpdate.SetParameter(3, Me.rowaQuoteTemplates.Item("QuoteTemplateUnit"))
    cmaQuoteTemplatesUpdate.SetParameter(4, Me.rowaQuoteTemplates.Item("QuoteTemplateExt"))
    cmaQuoteTemplatesUpdate.SetParameter(5, Me.rowaQuoteTemplates.Item("QuoteTemplateExtValue"))
    cmaQuoteTemplatesUpdate.SetParameter(6, Me.rowaQuoteTemplates.Item("QuoteTemplateSubbie"))
    cmaQuoteTemplatesUpdate.SetParameter(7, Me.rowaQuoteTemplates.Item("QuoteTemplateERW"))
    cmaQuoteTemplatesUpdate.SetParameter(8, Me.rowaQuoteTemplates.Item("QuoteTemplateLabour"))
    cmaQuoteTemplatesUpdate.SetParameter(9, Me.rowaQuoteTemplates.Item("QuoteTemplateGroup"))
    cmaQuoteTemplatesUpdate.SetParameter(10, Me.rowaQuoteTemplates.Item("QuoteTemplateOrder"))
    cmaQuoteTemplatesUpdate.SetParameter(11, Me.rowaQuoteTemplates.Item("QuoteTemplateSectionID"))

    ' The ID is index 12 because it was added last, after the twelve SET values, and binds the
    ' WHERE clause.
    cmaQuoteTemplatesUpdate.SetParameter(12, Me.rowaQuoteTemplates.Item("QuoteTemplateID"))
    cmaQuoteTemplatesUpdate.ExecuteStmt()

    OnaQuoteTemplatesUpdated(New aQuoteTemplatesEventArgs(Me.rowaQuoteTemplates, StatementType.Update))
    EndLevelAquotetemplates()
End Sub

'**************************************************************************************************
'Delete for the current level
'**************************************************************************************************
Private Sub Delete()
    ' Forced to Delete so the concurrency check runs and the Updating event reports Delete.
    Gx_mode = StatementType.Delete
    CheckOptimisticConcurrencyAquotetemplates()
    AfterConfirmAquotetemplates()
    Dim cmaQuoteTemplatesDelete As ReadWriteCommand
    cmaQuoteTemplatesDelete = connDefault.GetCommand("DELETE FROM [aQuoteTemplates]  WHERE [QuoteTemplateID] = @QuoteTemplateID", False)
    If cmaQuoteTemplatesDelete.IDbCommand.Parameters.Count = 0 Then
        cmaQuoteTemplatesDelete.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateID", DbType.Int64))
    End If
    cmaQuoteTemplatesDelete.ErrorMask = cmaQuoteTemplatesDelete.ErrorMask Or ErrorMask.DBMS_ERROR_NO_RECORD
    cmaQuoteTemplatesDelete.SetParameter(0, Me.rowaQuoteTemplates.Item("QuoteTemplateID"))
    cmaQuoteTemplatesDelete.ExecuteStmt()
    OnaQuoteTemplatesUpdated(New aQuoteTemplatesEventArgs(Me.rowaQuoteTemplates, StatementType.Delete))
    ' This deletes the clone made in ReadRowAquotetemplates; the row in the dataset stays Deleted
    ' until AcceptChanges in Update removes it.
    Me.rowaQuoteTemplates.Delete()
    Me.sMode49 = Gx_mode
    Gx_mode = StatementType.Delete
    EndLevelAquotetemplates()
    Gx_mode = sMode49
End Sub

''' <summary>
''' Clears IsModified once a row's write is complete.
''' </summary>
Private Sub EndLevelAquotetemplates()
    IsModified = 0
End Sub

'**************************************************************************************************
'Scan By 49ID for the current level
'**************************************************************************************************
Private Sub ScanByQuoteTemplateID(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' Builds the same three query shapes as ScanStartAquotetemplates with a WHERE on the ID; the
    ' paging numbers go into the SQL text as integers, while the ID is always bound as a
    ' parameter.
    Me.m_WhereString = " WHERE TM1.[QuoteTemplateID] = @QuoteTemplateID"
    If maxRows >= 0 Then
        If startRow = 0 Then
            scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString49 & "  FROM [aQuoteTemplates] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteTemplateID]"
        Else
            scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString49 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteTemplateID] ) AS DK_PAGENUM   FROM [aQuoteTemplates] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
        End If
    Else
        scmdbuf = "SELECT " & m_SelectString49 & " FROM [aQuoteTemplates] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteTemplateID] "
    End If
    cmaQuoteTemplatesSelect4 = connDefault.GetCommand(scmdbuf, False)
    If cmaQuoteTemplatesSelect4.IDbCommand.Parameters.Count = 0 Then
        cmaQuoteTemplatesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteTemplateID", DbType.Int64))
    End If
    ' The ID comes from the row FillByQuoteTemplateID prepared but has not added to the table yet.
    cmaQuoteTemplatesSelect4.SetParameter(0, rowaQuoteTemplates.Item("QuoteTemplateID"))
    aQuoteTemplatesSelect4 = cmaQuoteTemplatesSelect4.FetchData
    ' Reset so that ScanLoadAquotetemplates alone decides whether a first row exists.
    RcdFound49 = 0
    ScanLoadAquotetemplates()
    LoadDataAquotetemplates(maxRows)
End Sub
''' <summary>
''' With maxRows -1 this is a plain ordered SELECT of the whole table; maxRows 0 with startRow 0
''' gives TOP 0 and loads nothing.
''' </summary>
Private Sub ScanStartAquotetemplates(ByVal startRow As Integer, ByVal maxRows As Integer)
    Me.m_WhereString = ""
    If maxRows >= 0 Then
        If startRow = 0 Then
            scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString49 & "  FROM [aQuoteTemplates] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteTemplateID]"
        Else
            scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString49 & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[QuoteTemplateID] ) AS DK_PAGENUM   FROM [aQuoteTemplates] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
        End If
    Else
        scmdbuf = "SELECT " & m_SelectString49 & " FROM [aQuoteTemplates] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[QuoteTemplateID] "
    End If
    cmaQuoteTemplatesSelect4 = connDefault.GetCommand(scmdbuf, False)
    ' No parameters are needed, since the paging values are already in the SQL text.
    aQuoteTemplatesSelect4 = cmaQuoteTemplatesSelect4.FetchData
    RcdFound49 = 0
    ScanLoadAquotetemplates()
    LoadDataAquotetemplates(maxRows)
End Sub

Private Sub ScanNextAquotetemplates()
    ' HasMoreRows is refreshed from Read so ScanLoad knows whether the reader now sits on a row.
    cmaQuoteTemplatesSelect4.HasMoreRows = aQuoteTemplatesSelect4.Read()
    RcdFound49 = 0
    ScanLoadAquotetemplates()
End Sub

''' <summary>
''' Copies the reader's current row into rowaQuoteTemplates by ordinal, matching m_SelectString49;
''' past the end of the reader it leaves the row untouched and RcdFound49 at 0.
''' </summary>
Private Sub ScanLoadAquotetemplates()
    Gx_mode = StatementType.Select
    If cmaQuoteTemplatesSelect4.HasMoreRows Then
        RcdFound49 = 1
        rowaQuoteTemplates.Item("QuoteTemplateID") = dsDefault.Db.GetInt64(aQuoteTemplatesSelect4, 0)
        rowaQuoteTemplates.Item("QuoteTemplateDescription") = dsDefault.Db.GetString(aQuoteTemplatesSelect4, 1)
        rowaQuoteTemplates.Item("QuoteTemplateOperation") = dsDefault.Db.GetString(aQuoteTemplatesSelect4, 2)
        rowaQuoteTemplates.Item("QuoteTemplateRate") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect4, 3)
        rowaQuoteTemplates.Item("QuoteTemplateUnit") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect4, 4)
        rowaQuoteTemplates.Item("QuoteTemplateExt") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect4, 5)
        rowaQuoteTemplates.Item("QuoteTemplateExtValue") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect4, 6)
        rowaQuoteTemplates.Item("QuoteTemplateSubbie") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect4, 7)
        rowaQuoteTemplates.Item("QuoteTemplateERW") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect4, 8)
        rowaQuoteTemplates.Item("QuoteTemplateLabour") = dsDefault.Db.GetDecimal(aQuoteTemplatesSelect4, 9)
        rowaQuoteTemplates.Item("QuoteTemplateGroup") = dsDefault.Db.GetInt32(aQuoteTemplatesSelect4, 10)
        rowaQuoteTemplates.Item("QuoteTemplateOrder") = dsDefault.Db.GetInt32(aQuoteTemplatesSelect4, 11)
        rowaQuoteTemplates.Item("QuoteTemplateSectionID") = dsDefault.Db.GetInt64(aQuoteTemplatesSelect4, 12)
    End If
End Sub

Private Sub ScanEndAquotetemplates()
    ' Closes the scan reader; LoadDataAquotetemplates calls this whether or not any row was
    ' loaded.
    aQuoteTemplatesSelect4.Close()
End Sub
#End Region

#Region "Support Methods"
Private Sub AfterConfirmAquotetemplates()
    ' Passes Gx_mode so handlers see whether an Insert, Update or Delete is about to run.
    OnaQuoteTemplatesUpdating(New aQuoteTemplatesEventArgs(Me.rowaQuoteTemplates, Me.Gx_mode))

End Sub
Private Sub CreateNewRowAquotetemplates()
    rowaQuoteTemplates = aQuoteTemplatesSet.aQuoteTemplates.NewaQuoteTemplatesRow
End Sub

''' <summary>
''' A blank row is created first for ScanLoad to fill. BeginLoadData suspends notifications, index
''' upkeep and constraints while rows are added, and EnforceConstraints is saved beforehand and
''' restored afterwards.
''' </summary>
Private Sub LoadChildAquotetemplates(ByVal startRow As Integer, ByVal maxRows As Integer)
    CreateNewRowAquotetemplates()
    Dim originalEnforceConstraints As Boolean = aQuoteTemplatesSet.EnforceConstraints
    aQuoteTemplatesSet.aQuoteTemplates.BeginLoadData()
    Me.ScanStartAquotetemplates(startRow, maxRows)
    aQuoteTemplatesSet.aQuoteTemplates.EndLoadData()
    aQuoteTemplatesSet.EnforceConstraints = originalEnforceConstraints
End Sub

''' <summary>
''' recordNo counts rows added, and the loop stops when the reader runs out or recordNo reaches
''' maxRows; with maxRows -1 the count never equals it, so every row loads. Example: maxRows 2
''' against 5 rows adds rows 1 and 2, but ScanNext has already read row 3 into a fresh row that is
''' never added.
''' </summary>
Private Sub LoadDataAquotetemplates(ByVal maxRows As Integer)
    Dim recordNo As Integer = 0
    If RcdFound49 <> 0 Then
        ScanLoadAquotetemplates()
        Do While (RcdFound49 <> 0) AndAlso (recordNo <> maxRows)
            recordNo = recordNo + 1
            LoadRowAquotetemplates()
            CreateNewRowAquotetemplates()
            ScanNextAquotetemplates()
        Loop
    End If
    ' RcdFound49 is 0 once the reader is exhausted, so it is set back to 1 when at least one row
    ' was added.
    If recordNo > 0 Then
        RcdFound49 = 1
    End If
    ScanEndAquotetemplates()
    If aQuoteTemplatesSet.aQuoteTemplates.Count > 0 Then
        ' rowaQuoteTemplates ends on the table's last row, which may be a row that was already in
        ' the table before this load.
        rowaQuoteTemplates = aQuoteTemplatesSet.aQuoteTemplates(aQuoteTemplatesSet.aQuoteTemplates.Count - 1)
    End If
End Sub

''' <summary>
''' Unlike LoadChildAquotetemplates it creates no new row, relying on FillByQuoteTemplateID to have
''' prepared rowaQuoteTemplates with the ID.
''' </summary>
Private Sub LoadByQuoteTemplateID(ByVal startRow As Integer, ByVal maxRows As Integer)
    Dim originalEnforceConstraints As Boolean = aQuoteTemplatesSet.EnforceConstraints
    aQuoteTemplatesSet.aQuoteTemplates.BeginLoadData()
    Me.ScanByQuoteTemplateID(startRow, maxRows)
    aQuoteTemplatesSet.aQuoteTemplates.EndLoadData()
    aQuoteTemplatesSet.EnforceConstraints = originalEnforceConstraints
    If aQuoteTemplatesSet.aQuoteTemplates.Count > 0 Then
        rowaQuoteTemplates = aQuoteTemplatesSet.aQuoteTemplates(aQuoteTemplatesSet.aQuoteTemplates.Count - 1)
    End If
End Sub

Private Sub AddRowAquotetemplates()
    aQuoteTemplatesSet.aQuoteTemplates.AddaQuoteTemplatesRow(Me.rowaQuoteTemplates)
End Sub

Protected Sub Cleanup()
    ' Every public Fill, FillPage, GetRecordCount and Update path calls this when it finishes,
    ' including when an exception is thrown.
    dsDefault.Dispose()
End Sub

''' <summary>
''' Resets per-call state; the snapshot fields start as distinct new Object instances, so each holds
''' a placeholder of its own until ReadRowAquotetemplates fills it.
''' </summary>
Private Sub Initialize()
    messagesResourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
    RcdFound49 = 0
    scmdbuf = ""
    IsModified = 0
    m_WhereString = ""
    recordCount = 0 ' For reading records

    _Gxremove = False 'By default
    m__QuoteTemplateDescriptionOriginal = New Object
    m__QuoteTemplateOperationOriginal = New Object
    m__QuoteTemplateRateOriginal = New Object
    m__QuoteTemplateUnitOriginal = New Object
    m__QuoteTemplateExtOriginal = New Object
    m__QuoteTemplateExtValueOriginal = New Object
    m__QuoteTemplateSubbieOriginal = New Object
    m__QuoteTemplateERWOriginal = New Object
    m__QuoteTemplateLabourOriginal = New Object
    m__QuoteTemplateGroupOriginal = New Object
    m__QuoteTemplateOrderOriginal = New Object
    m__QuoteTemplateSectionIDOriginal = New Object
    _Condition = False

    ' Reads the thread's transaction slot again unless a transaction was set explicitly; the flag
    ' is set after the assignment because the Transaction setter clears it.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
        Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        m_TransactionFromSlot = True
    End If

End Sub
#End Region

#Region "Nested classes Declarations"
'To avoid name collisions within the nested classes
Public Class aQuoteTemplatesEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' Carries the affected row and its statement type to Updating and Updated handlers; Row is
    ''' settable, StatementType is fixed at construction.
    ''' </summary>
    Private m_statementType As StatementType
    Private m_dataRow As aQuoteTemplatesDataSet.aQuoteTemplatesRow
    Public Sub New(ByVal row As aQuoteTemplatesDataSet.aQuoteTemplatesRow, ByVal statementType As StatementType)
        m_dataRow = row
        m_statementType = statementType
    End Sub

    Public ReadOnly Property StatementType() As StatementType
        Get
            Return m_statementType
        End Get
    End Property

    Public Property Row() As aQuoteTemplatesDataSet.aQuoteTemplatesRow
        Get
            Return m_dataRow
        End Get
        Set(ByVal Value As aQuoteTemplatesDataSet.aQuoteTemplatesRow)
            m_dataRow = Value
        End Set
    End Property
End Class

''' <summary>
''' Signature shared by the Updating and Updated events.
''' </summary>
Public Delegate Sub aQuoteTemplatesUpdateEventHandler(ByVal sender As Object, ByVal e As aQuoteTemplatesEventArgs)

''' <summary>
''' Thrown by Fill(dataSet, id) when no row has the ID; the protected constructor lets the exception
''' be deserialized.
''' </summary>
<Serializable()> _
Public Class aQuoteTemplatesNotFoundException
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
''' Thrown by the concurrency check when another transaction holds the row.
''' </summary>
<Serializable()> _
Public Class aQuoteTemplatesDataLockedException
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
''' Thrown by the concurrency check when the row is missing or any column differs from the values
''' first loaded.
''' </summary>
<Serializable()> _
Public Class aQuoteTemplatesDataChangedException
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
#End Region

End Class
