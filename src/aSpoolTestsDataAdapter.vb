' Moves rows of the aSpoolTests table (SpoolTestID, TestID, SpoolID) between SQL Server and a
' typed aSpoolTestsDataSet, and also offers the plain IDataAdapter surface. Each fill, count and
' update path calls InitializeMembers to build a fresh DataStore and reset the shared fields. It
' then takes a read-write connection tied to the current transaction, works through the private
' Scan/Load or Insert/Update/Delete methods, and disposes the store in Cleanup. Reads build one
' SELECT over the same three columns, copy each reader row into rowaSpoolTests and add it to the
' table until the page size is reached. Update handles all changed rows in one transaction, checks
' each against the database under an UPDLOCK read, and raises Updating before and Updated after
' each statement.
Imports Deklarit.Data
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Globalization
Imports System.Resources
Imports System.Reflection
Imports DeKlarit.BusinessFramework


''' <summary>
''' Keeps its working state in instance fields that InitializeMembers resets on each call, so the
''' private methods talk to each other through rowaSpoolTests, connDefault, Gx_mode and the
''' RcdFound58 flag rather than through parameters.
''' </summary>
Public Class aSpoolTestsDataAdapter
    Implements System.Data.IDataAdapter, IaSpoolTestsDataAdapter


    Private aSpoolTestsSet As aSpoolTestsDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot rather than from the
    ''' Transaction setter; Initialize uses it to decide whether to read the slot again.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' The row being loaded or written; scans fill its columns before it is added, and write
    ''' methods read their parameter values from it.
    ''' </summary>
    Private rowaSpoolTests As aSpoolTestsDataSet.aSpoolTestsRow

    ''' <summary>
    ''' Created lazily by GetFillParameters and kept for the life of the instance, so a Value set by
    ''' the caller stays in place for later Fill(dataSet) calls.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Column list shared by every scan query; ScanLoadAspooltests reads the reader by ordinal 0, 1
    ''' and 2, so the order here must match it.
    ''' </summary>
    Private ReadOnly m_SelectString58 As String = "TM1.[SpoolTestID], TM1.[TestID], TM1.[SpoolID]"

    ''' <summary>
    ''' Found flag: 1 when the last fetch or load produced a row, 0 otherwise; FillBySpoolTestID
    ''' turns it into its Boolean result.
    ''' </summary>
    Private RcdFound58 As Short
    ''' <summary>
    ''' Only ever reset to 0, in Initialize and EndLevelAspooltests.
    ''' </summary>
    Private IsModified As Short
    Private recordCount As Integer
    ''' <summary>
    ''' Text of the SELECT built by the Scan methods just before it is passed to GetCommand.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Set by ReadRowAspooltests when the row being saved is deleted; Update uses it to route the
    ''' row to Delete.
    ''' </summary>
    Private _Gxremove As Boolean
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    ''' <summary>
    ''' The Select1, Select2 and Select3 command and reader pairs serve the three COUNT queries;
    ''' Select6 is shared by all four Scan methods and stays open while LoadDataAspooltests walks
    ''' it.
    ''' </summary>
    Private cmaSpoolTestsSelect1 As Deklarit.Data.ReadWriteCommand
    Private aSpoolTestsSelect1 As IDataReader
    Private cmaSpoolTestsSelect2 As Deklarit.Data.ReadWriteCommand
    Private aSpoolTestsSelect2 As IDataReader
    Private cmaSpoolTestsSelect3 As Deklarit.Data.ReadWriteCommand
    Private aSpoolTestsSelect3 As IDataReader
    Private cmaSpoolTestsSelect6 As Deklarit.Data.ReadWriteCommand
    Private aSpoolTestsSelect6 As IDataReader
    ''' <summary>
    ''' Statement type of the current operation; it is passed to the Updating event and decides
    ''' whether the concurrency check runs. sMode58 holds a saved copy while it is briefly
    ''' overwritten.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode58 As StatementType
    ''' <summary>
    ''' Original TestID and SpoolID of the row being saved, compared with the database values in
    ''' CheckOptimisticConcurrencyAspooltests.
    ''' </summary>
    Private m__TestIDOriginal As Object
    Private m__SpoolIDOriginal As Object

    ''' <summary>
    ''' Updating fires before each insert, update or delete statement and Updated fires after it
    ''' succeeds; both pass the current row and its statement type.
    ''' </summary>
    Public Event aSpoolTestsUpdated As aSpoolTestsUpdateEventHandler
    Public Event aSpoolTestsUpdating As aSpoolTestsUpdateEventHandler

    Public Delegate Sub aSpoolTestsUpdateEventHandler(ByVal sender As Object, ByVal e As aSpoolTestsEventArgs)

    ''' <summary>
    ''' Carries the row and statement type to the update event handlers; Row can be replaced by a
    ''' handler, while StatementType is fixed at construction.
    ''' </summary>
    Public Class aSpoolTestsEventArgs
        Inherits EventArgs

        Private m_statementType As StatementType
        Private m_dataRow As aSpoolTestsDataSet.aSpoolTestsRow

        Public Sub New(ByVal row As aSpoolTestsDataSet.aSpoolTestsRow, ByVal statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property
        Public Property Row() As aSpoolTestsDataSet.aSpoolTestsRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal value As aSpoolTestsDataSet.aSpoolTestsRow)
                m_dataRow = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, spoolTestID) when no row has the requested SpoolTestID; the message
    ''' is the "inex" resource formatted with the table's display name.
    ''' </summary>
    <Serializable()> _
    Public Class aSpoolTestsNotFoundException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown during insert or update when the SpoolID being written has no matching row in
    ''' aSpools.
    ''' </summary>
    <Serializable()> _
    Public Class aSpoolsForeignKeyNotFoundException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown during insert or update when the TestID being written has no matching row in aTests.
    ''' </summary>
    <Serializable()> _
    Public Class aTestsForeignKeyNotFoundException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown from CheckIntegrityErrorsAspooltests when the database reported a foreign key error
    ''' but both the aSpools and the aTests lookups found their rows.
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the concurrency check finds the target row locked by another session.
    ''' </summary>
    <Serializable()> _
    Public Class aSpoolTestsDataLockedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Thrown when the stored row is gone or its TestID or SpoolID no longer match the values the
    ''' caller originally read.
    ''' </summary>
    <Serializable()> _
    Public Class aSpoolTestsDataChangedException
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

        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Replaces aSpoolTestsSet with an empty set (callers then point it at their own set), resets
    ''' the fields, picks up the transaction, and opens a new SQL Server DataStore on the configured
    ''' connection string. It must run before connDefault is taken, since that connection comes from
    ''' this store.
    ''' </summary>
    Private Sub InitializeMembers()
        aSpoolTestsSet = New aSpoolTestsDataSet()
        Me.Initialize()
        Me.dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub
    ''' <summary>
    ''' Setting a transaction here pins it for later calls; setting Nothing makes the next
    ''' Initialize read the thread's data slot again.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
    ''' <summary>
    ''' Always reports Passthrough and ignores any value assigned, since this adapter maps columns
    ''' itself.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return Global.System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property
    ''' <summary>
    ''' Always reports Ignore; assignments have no effect.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return Global.System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property
    ''' <summary>
    ''' Returns a new, empty collection on each call, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection()
            Return mappings
        End Get
    End Property
    ''' <summary>
    ''' Builds nothing: it returns the tables the passed DataSet already holds, in their current
    ''' order, and ignores schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function
    ''' <summary>
    ''' Both record overloads read the SpoolTestID column and convert it to Long; a DBNull value
    ''' fails that conversion before any query runs.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aSpoolTestsDataSet, ByVal dataRecord As IDataRecord) As Integer
        Return Me.Fill(dataSet, CType(dataRecord("SpoolTestID"), Long))
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As aSpoolTestsDataSet, ByVal dataRecord As DataRow) As Integer
        Return Me.Fill(dataSet, CType(dataRecord("SpoolTestID"), Long))
    End Function
    ''' <summary>
    ''' Loads the single row with this key into dataSet; a missing row ends in
    ''' aSpoolTestsNotFoundException instead of a False result. The return value is 0 whether or not
    ''' a row was loaded.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As aSpoolTestsDataSet, ByVal spoolTestID As Long) As Integer Implements IaSpoolTestsDataAdapter.Fill
        If Not FillBySpoolTestID(dataSet, spoolTestID) Then
            Throw New aSpoolTestsNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aSpoolTests")))
        End If
        Return 0
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As aSpoolTestsDataSet) As Integer Implements IaSpoolTestsDataAdapter.Fill

        ' After GetFillParameters has been called and its Value set, this overload loads only
        ' the SpoolTestID held in that parameter. Its Value must convert to text that parses as
        ' a Long, for example 42.
        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            Me.Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString()))
        Else
            Try
                Me.InitializeMembers()
                Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                ' Loaded rows go straight into the caller's set; AcceptChanges then marks them
                ' Unchanged so a later Update will not write them back.
                aSpoolTestsSet = dataSet
                Me.LoadChildAspooltests(0, -1)
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If
        Return 0

    End Function
    ''' <summary>
    ''' Puts the key into a new, unattached row so that ScanBySpoolTestID can read it as its
    ''' parameter, then loads every match (maxRows -1 means no limit). Returns True when at least
    ''' one row was found.
    ''' </summary>
    Public Overridable Function FillBySpoolTestID(ByVal dataSet As aSpoolTestsDataSet, ByVal spoolTestID As Long) As Boolean Implements IaSpoolTestsDataAdapter.FillBySpoolTestID

        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aSpoolTestsSet = dataSet

        rowaSpoolTests = aSpoolTestsSet.aSpoolTests.NewaSpoolTestsRow()


        rowaSpoolTests.SpoolTestID = spoolTestID
        Try
            Me.LoadBySpoolTestID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try

        ' RcdFound58 is set by LoadDataAspooltests; when the scan returned nothing it stays 0, as
        ' set before the first fetch.
        If (Me.RcdFound58 = 0) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every row with the given TestID, ordered by SpoolTestID; rows already in the set stay
    ''' there alongside the new ones.
    ''' </summary>
    Public Overridable Overloads Function FillByTestID(ByVal dataSet As aSpoolTestsDataSet, ByVal testID As Long) As Integer Implements IaSpoolTestsDataAdapter.FillByTestID

        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aSpoolTestsSet = dataSet
        rowaSpoolTests = aSpoolTestsSet.aSpoolTests.NewaSpoolTestsRow()


        rowaSpoolTests.TestID = testID
        Try
            Me.LoadByTestID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Same as FillByTestID but limited to one page: for example startRow 20 and maxRows 10 loads
    ''' the 21st to 30th matching rows, and a negative maxRows loads all of them.
    ''' </summary>
    Public Overridable Overloads Function FillPageByTestID(ByVal dataSet As aSpoolTestsDataSet, ByVal testID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaSpoolTestsDataAdapter.FillPageByTestID

        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aSpoolTestsSet = dataSet

        rowaSpoolTests = aSpoolTestsSet.aSpoolTests.NewaSpoolTestsRow()


        rowaSpoolTests.TestID = testID
        Try
            Me.LoadByTestID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Opens its own store, counts the rows with this TestID, and disposes the store even when the
    ''' query fails.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountByTestID(ByVal testID As Long) As Integer Implements IaSpoolTestsDataAdapter.GetRecordCountByTestID
        Dim returnValue As Integer

        Try
            Me.InitializeMembers()
            returnValue = Me.GetInternalRecordCountByTestID(testID)

        Finally
            Me.Cleanup()
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' COUNT(*) under NOLOCK, so rows from uncommitted transactions can be included; a DBNull
    ''' result is treated as 0.
    ''' </summary>
    Private Overloads Function GetInternalRecordCountByTestID(ByVal testID As Long) As Integer
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmaSpoolTestsSelect1 = connDefault.GetCommand("SELECT COUNT(*) FROM [aSpoolTests] WITH (NOLOCK) WHERE [TestID] = @TestID ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it is not given a second one.
        If (Me.cmaSpoolTestsSelect1.IDbCommand.Parameters.Count = 0) Then
            Me.cmaSpoolTestsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
        End If
        Me.cmaSpoolTestsSelect1.SetParameter(0, testID)
        Me.aSpoolTestsSelect1 = Me.cmaSpoolTestsSelect1.FetchData()
        If (Me.aSpoolTestsSelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = Me.aSpoolTestsSelect1.GetInt32(0)
        End If

        Me.aSpoolTestsSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Loads every row with the given SpoolID in SpoolTestID order; it returns 0 whatever the
    ''' number of rows loaded.
    ''' </summary>
    Public Overridable Overloads Function FillBySpoolID(ByVal dataSet As aSpoolTestsDataSet, ByVal spoolID As Long) As Integer Implements IaSpoolTestsDataAdapter.FillBySpoolID

        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aSpoolTestsSet = dataSet
        rowaSpoolTests = aSpoolTestsSet.aSpoolTests.NewaSpoolTestsRow()


        rowaSpoolTests.SpoolID = spoolID
        Try
            Me.LoadBySpoolID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillBySpoolID, with the same startRow and maxRows rules as FillPageByTestID.
    ''' </summary>
    Public Overridable Overloads Function FillPageBySpoolID(ByVal dataSet As aSpoolTestsDataSet, ByVal spoolID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaSpoolTestsDataAdapter.FillPageBySpoolID

        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aSpoolTestsSet = dataSet

        rowaSpoolTests = aSpoolTestsSet.aSpoolTests.NewaSpoolTestsRow()


        rowaSpoolTests.SpoolID = spoolID
        Try
            Me.LoadBySpoolID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts the rows with this SpoolID on a store that exists only for this call.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCountBySpoolID(ByVal spoolID As Long) As Integer Implements IaSpoolTestsDataAdapter.GetRecordCountBySpoolID
        Dim returnValue As Integer

        Try
            Me.InitializeMembers()
            returnValue = Me.GetInternalRecordCountBySpoolID(spoolID)

        Finally
            Me.Cleanup()
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Same NOLOCK COUNT(*) pattern as the TestID count, filtered on SpoolID.
    ''' </summary>
    Private Overloads Function GetInternalRecordCountBySpoolID(ByVal spoolID As Long) As Integer
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmaSpoolTestsSelect2 = connDefault.GetCommand("SELECT COUNT(*) FROM [aSpoolTests] WITH (NOLOCK) WHERE [SpoolID] = @SpoolID ", False)
        If (Me.cmaSpoolTestsSelect2.IDbCommand.Parameters.Count = 0) Then
            Me.cmaSpoolTestsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
        Me.cmaSpoolTestsSelect2.SetParameter(0, spoolID)
        Me.aSpoolTestsSelect2 = Me.cmaSpoolTestsSelect2.FetchData()
        If (Me.aSpoolTestsSelect2.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = Me.aSpoolTestsSelect2.GetInt32(0)
        End If

        Me.aSpoolTestsSelect2.Close()
        Return recordCount
    End Function


    ''' <summary>
    ''' A typed set is filled in place. For any other DataSet the rows are loaded into a temporary
    ''' typed set and merged into the caller's set, which may add the aSpoolTests table to it.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaSpoolTestsDataAdapter.Fill
        aSpoolTestsSet = TryCast(dataSet, aSpoolTestsDataSet)
        If (Not aSpoolTestsSet Is Nothing) Then
            Return Me.Fill(aSpoolTestsSet)
        Else
            aSpoolTestsSet = New aSpoolTestsDataSet()
            Me.Fill(aSpoolTestsSet)
            dataSet.Merge(aSpoolTestsSet)
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Loads one page of the whole table in SpoolTestID order; startRow 0 with maxRows 5 gives a
    ''' TOP 5 query.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As aSpoolTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IaSpoolTestsDataAdapter.FillPage

        Me.InitializeMembers()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aSpoolTestsSet = dataSet
        Try
            Me.LoadChildAspooltests(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Total row count of the table, read without locks on a store opened and disposed for this
    ''' call.
    ''' </summary>
    Public Overridable Overloads Function GetRecordCount() As Integer Implements IaSpoolTestsDataAdapter.GetRecordCount
        Dim returnValue As Integer

        Try
            Me.InitializeMembers()
            returnValue = Me.GetInternalRecordCount()

        Finally
            Me.Cleanup()
        End Try
        Return returnValue
    End Function

    Private Overloads Function GetInternalRecordCount() As Integer
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.cmaSpoolTestsSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aSpoolTests] WITH (NOLOCK) ", False)
        Me.aSpoolTestsSelect3 = Me.cmaSpoolTestsSelect3.FetchData()
        If (Me.aSpoolTestsSelect3.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = Me.aSpoolTestsSelect3.GetInt32(0)
        End If

        Me.aSpoolTestsSelect3.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Offers a single Int64 parameter named SpoolTestID; once the caller sets its Value,
    ''' Fill(dataSet) loads only that key instead of the whole table.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p1 As DbParameter = factory.CreateParameter
            p1.ParameterName = "SpoolTestID"
            p1.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {p1}
        End If
        Return Me.fillDataParameters
    End Function

    ''' <summary>
    ''' Writes every added, modified or deleted row of the set in one transaction. Any exception
    ''' rolls back everything already written in this call and is rethrown, so the set keeps its
    ''' pending changes; only a full success commits and calls AcceptChanges.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaSpoolTestsDataAdapter.Update

        Me.InitializeMembers()
        ' A Nothing dataSet reaches the Else branch below; a DataSet of another type makes CType
        ' throw here instead.
        aSpoolTestsSet = CType(dataSet, aSpoolTestsDataSet)

        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        If (Not aSpoolTestsSet Is Nothing) Then
            Try
                Me.connDefault.BeginTransaction()
                For Each aSpoolTestsChangedRow As aSpoolTestsDataSet.aSpoolTestsRow In aSpoolTestsSet.aSpoolTests
                    rowaSpoolTests = aSpoolTestsChangedRow
                    ' Unchanged rows are skipped. ReadRowAspooltests must run first because it
                    ' sets Gx_mode, the original key values and _Gxremove, which the branch below
                    ' and the write methods depend on.
                    If (Deklarit.Data.Helpers.IsRowChanged(rowaSpoolTests)) Then
                        ReadRowAspooltests()
                        If (rowaSpoolTests.RowState = DataRowState.Added) Then
                            InsertAspooltests()
                        Else
                            If (Me._Gxremove) Then
                                Delete()
                            Else
                                UpdateAspooltests()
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

    Private Sub LoadRowAspooltests()
        AddRowAspooltests()
    End Sub
    ''' <summary>
    ''' Captures what the write methods need before the row is changed. Added rows have no Original
    ''' version, so their current values serve as originals. Deleted rows cannot be read in their
    ''' current version, so a copy built from the original values takes their place as
    ''' rowaSpoolTests.
    ''' </summary>
    Private Sub ReadRowAspooltests()
        Me.Gx_mode = Deklarit.Utils.Mode.FromRowState(rowaSpoolTests.RowState)
        If (rowaSpoolTests.RowState <> DataRowState.Added) Then
            Me.m__TestIDOriginal = rowaSpoolTests("TestID", DataRowVersion.Original)
            Me.m__SpoolIDOriginal = rowaSpoolTests("SpoolID", DataRowVersion.Original)
        Else
            Me.m__TestIDOriginal = rowaSpoolTests("TestID")
            Me.m__SpoolIDOriginal = rowaSpoolTests("SpoolID")
        End If
        Me._Gxremove = (rowaSpoolTests.RowState = DataRowState.Deleted)
        If (Me._Gxremove) Then
            rowaSpoolTests = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaSpoolTests), aSpoolTestsDataSet.aSpoolTestsRow)
        End If
    End Sub

    ''' <summary>
    ''' Called after a write reported a foreign key error, to say which parent is missing. It looks
    ''' up SpoolID in aSpools and then TestID in aTests, and throws the exception for the first one
    ''' not found; when both exist it throws the general ForeignKeyNotFoundException, so every path
    ''' ends in an exception.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAspooltests()
        Dim aSpoolsSpoolID As IDataReader
        Dim cmaSpoolsSpoolID As Deklarit.Data.ReadWriteCommand

        cmaSpoolsSpoolID = connDefault.GetCommand("SELECT [SpoolID] FROM [aSpools] WITH (NOLOCK) WHERE [SpoolID] = @SpoolID ", False)

        If (cmaSpoolsSpoolID.IDbCommand.Parameters.Count = 0) Then
            cmaSpoolsSpoolID.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
        cmaSpoolsSpoolID.SetParameter(0, rowaSpoolTests("SpoolID"))
        aSpoolsSpoolID = cmaSpoolsSpoolID.FetchData()
        If (Not cmaSpoolsSpoolID.HasMoreRows) Then
            aSpoolsSpoolID.Close()
            Throw New aSpoolsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aSpools")))
        Else
            aSpoolsSpoolID.Close()
        End If

        Dim aTestsTestID As IDataReader
        Dim cmaTestsTestID As Deklarit.Data.ReadWriteCommand

        cmaTestsTestID = connDefault.GetCommand("SELECT [TestID] FROM [aTests] WITH (NOLOCK) WHERE [TestID] = @TestID ", False)

        If (cmaTestsTestID.IDbCommand.Parameters.Count = 0) Then
            cmaTestsTestID.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
        End If
        cmaTestsTestID.SetParameter(0, rowaSpoolTests("TestID"))
        aTestsTestID = cmaTestsTestID.FetchData()
        If (Not cmaTestsTestID.HasMoreRows) Then
            aTestsTestID.Close()
            Throw New aTestsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aTests")))
        Else
            aTestsTestID.Close()
        End If

        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))

    End Sub

    ''' <summary>
    ''' Reads the stored row for rowaSpoolTests' SpoolTestID and copies its columns into that row,
    ''' setting RcdFound58 to 1 when found and 0 when not.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim aSpoolTestsByPrimaryKey As IDataReader
        Dim cmaSpoolTestsByPrimaryKey As Deklarit.Data.ReadWriteCommand

        cmaSpoolTestsByPrimaryKey = connDefault.GetCommand("SELECT [SpoolTestID], [TestID], [SpoolID] FROM [aSpoolTests] WITH (NOLOCK) WHERE [SpoolTestID] = @SpoolTestID ", False)

        If (cmaSpoolTestsByPrimaryKey.IDbCommand.Parameters.Count = 0) Then
            cmaSpoolTestsByPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolTestID", DbType.Int64))
        End If
        cmaSpoolTestsByPrimaryKey.SetParameter(0, rowaSpoolTests("SpoolTestID"))
        aSpoolTestsByPrimaryKey = cmaSpoolTestsByPrimaryKey.FetchData()
        If (cmaSpoolTestsByPrimaryKey.HasMoreRows) Then
            RcdFound58 = 1
            rowaSpoolTests("SpoolTestID") = dsDefault.Db.GetInt64(aSpoolTestsByPrimaryKey, 0)
            rowaSpoolTests("TestID") = dsDefault.Db.GetInt64(aSpoolTestsByPrimaryKey, 1)
            rowaSpoolTests("SpoolID") = dsDefault.Db.GetInt64(aSpoolTestsByPrimaryKey, 2)
            sMode58 = Me.Gx_mode
            Me.Gx_mode = StatementType.Select
            Me.Gx_mode = sMode58
        Else
            RcdFound58 = 0
        End If

        aSpoolTestsByPrimaryKey.Close()
    End Sub

    ''' <summary>
    ''' Runs for every mode except Insert. The UPDLOCK read holds an update lock on the row until
    ''' the surrounding transaction ends, so no other writer can change it between this check and
    ''' the write that follows.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAspooltests()
        If (Me.Gx_mode <> StatementType.Insert) Then
            Dim aSpoolTestsByPrimaryKey As IDataReader
            Dim cmaSpoolTestsByPrimaryKey As Deklarit.Data.ReadWriteCommand

            cmaSpoolTestsByPrimaryKey = connDefault.GetCommand("SELECT [SpoolTestID], [TestID], [SpoolID] FROM [aSpoolTests] WITH (UPDLOCK) WHERE [SpoolTestID] = @SpoolTestID ", False)

            If (cmaSpoolTestsByPrimaryKey.IDbCommand.Parameters.Count = 0) Then
                cmaSpoolTestsByPrimaryKey.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolTestID", DbType.Int64))
            End If
            cmaSpoolTestsByPrimaryKey.SetParameter(0, rowaSpoolTests("SpoolTestID"))
            aSpoolTestsByPrimaryKey = cmaSpoolTestsByPrimaryKey.FetchData()
            If (cmaSpoolTestsByPrimaryKey.Locked) Then
                aSpoolTestsByPrimaryKey.Close()
                Throw New aSpoolTestsDataLockedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("lock"), resourceManagerTables.GetString("aSpoolTests")))
            End If
            ' Raises DataChangedException when the row no longer exists or when its stored TestID
            ' or SpoolID differ from the values captured in ReadRowAspooltests. For example,
            ' original TestID 7 against a stored 8 fails here.
            If (Not (cmaSpoolTestsByPrimaryKey.HasMoreRows) OrElse (Me.m__TestIDOriginal.Equals(dsDefault.Db.GetInt64(aSpoolTestsByPrimaryKey, 1)) = False) OrElse (Me.m__SpoolIDOriginal.Equals(dsDefault.Db.GetInt64(aSpoolTestsByPrimaryKey, 2)) = False)) Then
                aSpoolTestsByPrimaryKey.Close()
                Throw New aSpoolTestsDataChangedException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("waschg"), resourceManagerTables.GetString("aSpoolTests")))
            End If
            aSpoolTestsByPrimaryKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fires Updating, inserts TestID and SpoolID, and reads the new identity back into the row so
    ''' the caller's set gets the key the database assigned. Updated fires only when neither a
    ''' foreign key nor a duplicate key error was reported.
    ''' </summary>
    Private Sub InsertAspooltests()
        Me.CheckOptimisticConcurrencyAspooltests()
        Me.AfterConfirmAspooltests()
        Dim cmaSpoolTestsInsert0 As Deklarit.Data.ReadWriteCommand
        Dim aSpoolTestsInsert0 As IDataReader
        ' SCOPE_IDENTITY returns the identity made by this INSERT in the current scope, as a
        ' decimal, which is why GetDecimal and ToInt64 are used below.
        cmaSpoolTestsInsert0 = connDefault.GetCommand("INSERT INTO [aSpoolTests] ([TestID], [SpoolID]) VALUES (@TestID, @SpoolID); SELECT SCOPE_IDENTITY()", False)

        If (cmaSpoolTestsInsert0.IDbCommand.Parameters.Count = 0) Then
            cmaSpoolTestsInsert0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
            cmaSpoolTestsInsert0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
        ' Both error kinds are enabled on the command so they can be checked afterwards through
        ' ForeignKeyError and DupKey.
        cmaSpoolTestsInsert0.ErrorMask = cmaSpoolTestsInsert0.ErrorMask Or ErrorMask.SQLErrFKNotFound
        cmaSpoolTestsInsert0.ErrorMask = cmaSpoolTestsInsert0.ErrorMask Or ErrorMask.SQLErrKeyDup
        cmaSpoolTestsInsert0.SetParameter(0, rowaSpoolTests("TestID"))
        cmaSpoolTestsInsert0.SetParameter(1, rowaSpoolTests("SpoolID"))
        aSpoolTestsInsert0 = cmaSpoolTestsInsert0.FetchData()
        ' When either error flag is set there is no identity to read, so the key is left as it
        ' was.
        If (cmaSpoolTestsInsert0.ForeignKeyError OrElse cmaSpoolTestsInsert0.DupKey) Then

        Else
            rowaSpoolTests.SpoolTestID = System.Convert.ToInt64(aSpoolTestsInsert0.GetDecimal(0))
        End If
        aSpoolTestsInsert0.Close()
        If (cmaSpoolTestsInsert0.ForeignKeyError) Then
            CheckIntegrityErrorsAspooltests()
        End If
        If (cmaSpoolTestsInsert0.DupKey) Then
            Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aSpoolTests")))
        End If
        OnaSpoolTestsUpdated(New aSpoolTestsEventArgs(rowaSpoolTests, StatementType.Insert))
        EndLevelAspooltests()
    End Sub


    ''' <summary>
    ''' Writes the current TestID and SpoolID over the row with the same SpoolTestID, after the
    ''' concurrency check and the Updating event. A foreign key error goes to
    ''' CheckIntegrityErrorsAspooltests, which throws before Updated can fire.
    ''' </summary>
    Private Sub UpdateAspooltests()
        Dim cmaSpoolTestsUpdate0 As Deklarit.Data.ReadWriteCommand

        Me.CheckOptimisticConcurrencyAspooltests()
        Me.AfterConfirmAspooltests()
        cmaSpoolTestsUpdate0 = connDefault.GetCommand("UPDATE [aSpoolTests] SET [TestID]=@TestID, [SpoolID]=@SpoolID  WHERE [SpoolTestID] = @SpoolTestID", False)

        If (cmaSpoolTestsUpdate0.IDbCommand.Parameters.Count = 0) Then
            cmaSpoolTestsUpdate0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
            cmaSpoolTestsUpdate0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
            cmaSpoolTestsUpdate0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolTestID", DbType.Int64))
        End If
        cmaSpoolTestsUpdate0.ErrorMask = cmaSpoolTestsUpdate0.ErrorMask Or ErrorMask.SQLErrFKNotFound
        cmaSpoolTestsUpdate0.SetParameter(0, rowaSpoolTests("TestID"))
        cmaSpoolTestsUpdate0.SetParameter(1, rowaSpoolTests("SpoolID"))
        cmaSpoolTestsUpdate0.SetParameter(2, rowaSpoolTests("SpoolTestID"))
        cmaSpoolTestsUpdate0.ExecuteStmt()
        If (cmaSpoolTestsUpdate0.ForeignKeyError) Then
            CheckIntegrityErrorsAspooltests()
        End If
        OnaSpoolTestsUpdated(New aSpoolTestsEventArgs(rowaSpoolTests, StatementType.Update))
        EndLevelAspooltests()
    End Sub


    ''' <summary>
    ''' Gx_mode is set to Delete first so the concurrency check runs and the Updating event reports
    ''' Delete. A foreign key error here means other rows still refer to this one, and the delete is
    ''' refused with InvalidDeleteException.
    ''' </summary>
    Private Sub Delete()
        Me.Gx_mode = StatementType.Delete
        Dim cmaSpoolTestsDelete0 As Deklarit.Data.ReadWriteCommand

        Me.CheckOptimisticConcurrencyAspooltests()
        Me.AfterConfirmAspooltests()
        cmaSpoolTestsDelete0 = connDefault.GetCommand("DELETE FROM [aSpoolTests]  WHERE [SpoolTestID] = @SpoolTestID", False)

        If (cmaSpoolTestsDelete0.IDbCommand.Parameters.Count = 0) Then
            cmaSpoolTestsDelete0.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolTestID", DbType.Int64))
        End If
        cmaSpoolTestsDelete0.ErrorMask = cmaSpoolTestsDelete0.ErrorMask Or ErrorMask.SQLErrFKNotFound

        cmaSpoolTestsDelete0.SetParameter(0, rowaSpoolTests("SpoolTestID"))
        cmaSpoolTestsDelete0.ExecuteStmt()
        If cmaSpoolTestsDelete0.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()
        OnaSpoolTestsUpdated(New aSpoolTestsEventArgs(rowaSpoolTests, StatementType.Delete))

        ' The Delete call acts on rowaSpoolTests, which for a deleted row is the copy made in
        ' ReadRowAspooltests.
        rowaSpoolTests.Delete()
        sMode58 = Me.Gx_mode
        Me.Gx_mode = StatementType.Delete
        EndLevelAspooltests()
        Me.Gx_mode = sMode58
    End Sub

    Private Sub EndLevelAspooltests()

        Me.IsModified = 0
    End Sub

    ''' <summary>
    ''' Builds one of three queries: maxRows below 0 gives an unlimited SELECT; startRow 0 gives
    ''' SELECT TOP maxRows; otherwise ROW_NUMBER numbers the matches and BETWEEN startRow+1 AND
    ''' startRow+maxRows picks the page. For example startRow 10 and maxRows 5 selects rows 11 to
    ''' 15. All three sort by SpoolTestID so pages are stable.
    ''' </summary>
    Private Sub ScanBySpoolTestID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[SpoolTestID] = @SpoolTestID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString58 + "  FROM [aSpoolTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SpoolTestID]"
            Else

                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString58 + ", ROW_NUMBER() OVER " & _
                    " (  ORDER BY TM1.[SpoolTestID] ) AS DK_PAGENUM  " & _
                    " FROM [aSpoolTests] TM1 WITH (NOLOCK) " + _
                    m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString58 + " FROM [aSpoolTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SpoolTestID] "
        End If

        Me.cmaSpoolTestsSelect6 = connDefault.GetCommand(Me.scmdbuf, False)
        If (Me.cmaSpoolTestsSelect6.IDbCommand.Parameters.Count = 0) Then
            Me.cmaSpoolTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolTestID", DbType.Int64))
        End If
        ' The key comes from rowaSpoolTests, which the caller filled before this scan. RcdFound58
        ' is reset so that only a row actually read sets it again.
        Me.cmaSpoolTestsSelect6.SetParameter(0, rowaSpoolTests("SpoolTestID"))
        Me.aSpoolTestsSelect6 = Me.cmaSpoolTestsSelect6.FetchData()
        Me.RcdFound58 = 0
        ScanLoadAspooltests()
        LoadDataAspooltests(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes as ScanBySpoolTestID, filtered on SpoolID and taking the key from
    ''' rowaSpoolTests.
    ''' </summary>
    Private Sub ScanBySpoolID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[SpoolID] = @SpoolID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString58 + "  FROM [aSpoolTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SpoolTestID]"
            Else

                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString58 + ", ROW_NUMBER() OVER " & _
                    " (  ORDER BY TM1.[SpoolTestID] ) AS DK_PAGENUM  " & _
                    " FROM [aSpoolTests] TM1 WITH (NOLOCK) " + _
                    m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString58 + " FROM [aSpoolTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SpoolTestID] "
        End If

        Me.cmaSpoolTestsSelect6 = connDefault.GetCommand(Me.scmdbuf, False)
        If (Me.cmaSpoolTestsSelect6.IDbCommand.Parameters.Count = 0) Then
            Me.cmaSpoolTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
        Me.cmaSpoolTestsSelect6.SetParameter(0, rowaSpoolTests("SpoolID"))
        Me.aSpoolTestsSelect6 = Me.cmaSpoolTestsSelect6.FetchData()
        Me.RcdFound58 = 0
        ScanLoadAspooltests()
        LoadDataAspooltests(maxRows)
    End Sub

    ''' <summary>
    ''' Same query shapes again, filtered on TestID.
    ''' </summary>
    Private Sub ScanByTestID(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE TM1.[TestID] = @TestID"
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString58 + "  FROM [aSpoolTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SpoolTestID]"
            Else

                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString58 + ", ROW_NUMBER() OVER " & _
                    " (  ORDER BY TM1.[SpoolTestID] ) AS DK_PAGENUM  " & _
                    " FROM [aSpoolTests] TM1 WITH (NOLOCK) " + _
                    m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString58 + " FROM [aSpoolTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SpoolTestID] "
        End If

        Me.cmaSpoolTestsSelect6 = connDefault.GetCommand(Me.scmdbuf, False)
        If (Me.cmaSpoolTestsSelect6.IDbCommand.Parameters.Count = 0) Then
            Me.cmaSpoolTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
        End If
        Me.cmaSpoolTestsSelect6.SetParameter(0, rowaSpoolTests("TestID"))
        Me.aSpoolTestsSelect6 = Me.cmaSpoolTestsSelect6.FetchData()
        Me.RcdFound58 = 0
        ScanLoadAspooltests()
        LoadDataAspooltests(maxRows)
    End Sub

    ''' <summary>
    ''' Unfiltered form of the scan: m_WhereString is empty, so the same three query shapes cover
    ''' the whole table and no parameter is bound.
    ''' </summary>
    Private Sub ScanStartAspooltests(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = ""
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  " + m_SelectString58 + "  FROM [aSpoolTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SpoolTestID]"
            Else

                Me.scmdbuf = " SELECT * FROM ( SELECT  " + m_SelectString58 + ", ROW_NUMBER() OVER " & _
                    " (  ORDER BY TM1.[SpoolTestID] ) AS DK_PAGENUM  " & _
                    " FROM [aSpoolTests] TM1 WITH (NOLOCK) " + _
                    m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            Me.scmdbuf = "SELECT " + m_SelectString58 + " FROM [aSpoolTests] TM1 WITH (NOLOCK)" + m_WhereString + " ORDER BY TM1.[SpoolTestID] "
        End If

        Me.cmaSpoolTestsSelect6 = connDefault.GetCommand(Me.scmdbuf, False)
        Me.aSpoolTestsSelect6 = Me.cmaSpoolTestsSelect6.FetchData()
        Me.RcdFound58 = 0
        ScanLoadAspooltests()
        LoadDataAspooltests(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the shared reader and records in HasMoreRows whether a row is now current, then
    ''' copies that row into rowaSpoolTests.
    ''' </summary>
    Private Sub ScanNextAspooltests()
        Me.cmaSpoolTestsSelect6.HasMoreRows = Me.aSpoolTestsSelect6.Read()
        Me.RcdFound58 = 0
        ScanLoadAspooltests()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into rowaSpoolTests and sets RcdFound58 to 1; when no row is
    ''' current the flag keeps whatever value the caller set, normally 0.
    ''' </summary>
    Private Sub ScanLoadAspooltests()
        Me.Gx_mode = StatementType.Select

        If (Me.cmaSpoolTestsSelect6.HasMoreRows) Then
            Me.RcdFound58 = 1

            rowaSpoolTests("SpoolTestID") = dsDefault.Db.GetInt64(Me.aSpoolTestsSelect6, 0)
            rowaSpoolTests("TestID") = dsDefault.Db.GetInt64(Me.aSpoolTestsSelect6, 1)
            rowaSpoolTests("SpoolID") = dsDefault.Db.GetInt64(Me.aSpoolTestsSelect6, 2)
        End If
    End Sub

    ''' <summary>
    ''' Closes the reader opened by the Scan methods; LoadDataAspooltests calls it whether or not
    ''' any rows were read.
    ''' </summary>
    Private Sub ScanEndAspooltests()

        Me.aSpoolTestsSelect6.Close()


    End Sub

    ''' <summary>
    ''' Raises Updating with the current mode; write methods call it after the concurrency check and
    ''' before sending their statement, so a handler that throws stops the write.
    ''' </summary>
    Private Sub AfterConfirmAspooltests()


        OnaSpoolTestsUpdating(New aSpoolTestsEventArgs(rowaSpoolTests, Me.Gx_mode))

    End Sub

    ''' <summary>
    ''' A new row is needed for each record because a DataRow can belong to a table only once; it
    ''' stays detached until AddRowAspooltests adds it.
    ''' </summary>
    Private Sub CreateNewRowAspooltests()
        rowaSpoolTests = aSpoolTestsSet.aSpoolTests.NewaSpoolTestsRow()
    End Sub

    ''' <summary>
    ''' Loads the whole table or a page of it with BeginLoadData/EndLoadData around the scan, then
    ''' puts back the EnforceConstraints value saved first.
    ''' </summary>
    Private Sub LoadChildAspooltests(ByVal startRow As Integer, ByVal maxRows As Integer)
        CreateNewRowAspooltests()
        Dim enforceConstraints As Boolean = aSpoolTestsSet.EnforceConstraints
        aSpoolTestsSet.aSpoolTests.BeginLoadData()
        ScanStartAspooltests(startRow, maxRows)
        aSpoolTestsSet.aSpoolTests.EndLoadData()
        aSpoolTestsSet.EnforceConstraints = enforceConstraints

    End Sub

    ''' <summary>
    ''' Adds rows until the reader runs out or loadedRows reaches maxRows. A maxRows of -1 is never
    ''' reached by the counter, so all rows load; a maxRows of 0 stops before the first add.
    ''' Afterwards rowaSpoolTests points at the last row in the table, which may have been there
    ''' before this load.
    ''' </summary>
    Private Sub LoadDataAspooltests(ByVal maxRows As Integer)
        Dim loadedRows As Integer = 0
        If (Me.RcdFound58 <> 0) Then
            ScanLoadAspooltests()

            While (Me.RcdFound58 <> 0 AndAlso loadedRows <> maxRows)
                loadedRows = loadedRows + 1
                LoadRowAspooltests()
                CreateNewRowAspooltests()

                ScanNextAspooltests()
            End While
        End If
        If (loadedRows > 0) Then
            Me.RcdFound58 = 1
        End If
        ScanEndAspooltests()
        If (aSpoolTestsSet.aSpoolTests.Count > 0) Then
            rowaSpoolTests = aSpoolTestsSet.aSpoolTests(aSpoolTestsSet.aSpoolTests.Count - 1)
        End If

    End Sub


    ''' <summary>
    ''' Wraps ScanBySpoolTestID in BeginLoadData/EndLoadData and restores EnforceConstraints
    ''' afterwards; the TestID and SpoolID loaders below follow the same pattern.
    ''' </summary>
    Private Sub LoadBySpoolTestID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceConstraints As Boolean = aSpoolTestsSet.EnforceConstraints
        aSpoolTestsSet.aSpoolTests.BeginLoadData()
        ScanBySpoolTestID(startRow, maxRows)
        aSpoolTestsSet.aSpoolTests.EndLoadData()
        aSpoolTestsSet.EnforceConstraints = enforceConstraints
        If (aSpoolTestsSet.aSpoolTests.Count > 0) Then
            rowaSpoolTests = aSpoolTestsSet.aSpoolTests(aSpoolTestsSet.aSpoolTests.Count - 1)
        End If
    End Sub

    Private Sub LoadByTestID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceConstraints As Boolean = aSpoolTestsSet.EnforceConstraints
        aSpoolTestsSet.aSpoolTests.BeginLoadData()
        ScanByTestID(startRow, maxRows)
        aSpoolTestsSet.aSpoolTests.EndLoadData()
        aSpoolTestsSet.EnforceConstraints = enforceConstraints
        If (aSpoolTestsSet.aSpoolTests.Count > 0) Then
            rowaSpoolTests = aSpoolTestsSet.aSpoolTests(aSpoolTestsSet.aSpoolTests.Count - 1)
        End If
    End Sub

    Private Sub LoadBySpoolID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceConstraints As Boolean = aSpoolTestsSet.EnforceConstraints
        aSpoolTestsSet.aSpoolTests.BeginLoadData()
        ScanBySpoolID(startRow, maxRows)
        aSpoolTestsSet.aSpoolTests.EndLoadData()
        aSpoolTestsSet.EnforceConstraints = enforceConstraints
        If (aSpoolTestsSet.aSpoolTests.Count > 0) Then
            rowaSpoolTests = aSpoolTestsSet.aSpoolTests(aSpoolTestsSet.aSpoolTests.Count - 1)
        End If
    End Sub

    Private Sub AddRowAspooltests()
        aSpoolTestsSet.aSpoolTests.AddaSpoolTestsRow(rowaSpoolTests)
    End Sub

    Private Sub OnaSpoolTestsUpdated(ByVal e As aSpoolTestsEventArgs)
        RaiseEvent aSpoolTestsUpdated(Me, e)
    End Sub

    Private Sub OnaSpoolTestsUpdating(ByVal e As aSpoolTestsEventArgs)
        RaiseEvent aSpoolTestsUpdating(Me, e)
    End Sub

    ''' <summary>
    ''' Disposes the store opened by InitializeMembers; callers reach it from Finally blocks so it
    ''' runs even when a query throws.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' Resets the per-call fields and resource managers. The originals start as plain new Objects,
    ''' which are equal to no stored value until ReadRowAspooltests replaces them.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", Assembly.GetExecutingAssembly())
        RcdFound58 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        Me.m__TestIDOriginal = New Object()
        Me.m__SpoolIDOriginal = New Object()
        IsModified = 0
        m_WhereString = ""

        ' When no transaction was set, the one stored in the thread's named data slot is used.
        ' It is read from the slot again on each later call on this instance.
        If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            Me.Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Assigning through the Transaction property clears this flag, so it has to be set
            ' again here to keep the transaction marked as coming from the slot.
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
