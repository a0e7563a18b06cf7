' Reads and writes rows of the aContactUserLnk table, where each row links a ContactID to a UserID
' under the key ContactUserID. It fills a typed aContactUserLnkDataSet and writes the set's
' changes back to SQL Server through a Deklarit DataStore. Every public fill, count and update
' call starts with InitializeMembers, which builds a new store and resolves the transaction, takes
' a connection from that store, and ends with Cleanup, which disposes the store. Reads go through
' a Scan method that builds the SELECT text; LoadDataAcontactuserlnk then copies each reader row
' into the shared buffer row rowaContactUserLnk and appends it to the table. Update handles the
' changed rows inside one transaction and picks insert, update or delete from each row's state.
' Each write raises the Updating event before its SQL and the Updated event after it.
Imports Deklarit
Imports Deklarit.Data
Imports System.Data.Common
Imports System.Globalization
Imports System.Resources
Imports System.Threading
Public Class aContactUserLnkDataAdapter
    Implements System.Data.IDataAdapter
    Implements IaContactUserLnkDataAdapter
#Region "Declaration Code"
    ''' <summary>
    ''' Target dataset for the current call; the fill methods replace it with the caller's dataset
    ''' after InitializeMembers has created a throwaway one.
    ''' </summary>
    Private aContactUserLnkSet As aContactUserLnkDataSet
    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection; it is either set by the caller through the
    ''' Transaction property or taken from the thread slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
    ''' on the next call instead of keeping a stale value.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Buffer row shared by the scan, load and write methods: Scan methods read key values from it,
    ''' ScanLoad writes column values into it, and Update points it at each changed row in turn.
    ''' </summary>
    Private rowaContactUserLnk As aContactUserLnkDataSet.aContactUserLnkRow
    ''' <summary>
    ''' Created lazily by GetFillParameters; when element 0 has a Value, the parameterless typed
    ''' Fill loads only that ContactUserID.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Set to 1 when a record has been read into the buffer row and to 0 otherwise;
    ''' FillByContactUserID reports a match from it.
    ''' </summary>
    Private RcdFound73 As Short
    Private IsModified As Short
    Private recordCount As Integer
    ''' <summary>
    ''' SELECT text built by the Scan methods, which depends on the paging arguments.
    ''' </summary>
    Private scmdbuf As String
    ''' <summary>
    ''' WHERE clause for the current scan; it is empty for a full-table scan, so the same
    ''' concatenation serves both the filtered and the unfiltered queries.
    ''' </summary>
    Private m_WhereString As String
    ''' <summary>
    ''' True while Update is handling a row whose RowState is Deleted; it sends that row to Delete
    ''' instead of UpdateAcontactuserlnk.
    ''' </summary>
    Private _Gxremove As Boolean
#End Region
Public Sub New()
MyBase.New
End Sub
#Region "Data Store Core Code"
    ''' <summary>
    ''' Column list aliased to TM1; its order fixes reader ordinals 0, 1 and 2 used by every
    ''' GetInt64 call that reads these rows.
    ''' </summary>
    Private ReadOnly m_SelectString73 As String = "TM1.[ContactUserID], TM1.[ContactID], TM1.[UserID]"

    ''' <summary>
    ''' Payload for the Updating and Updated events: the row being written and whether the write is
    ''' an insert, update or delete.
    ''' </summary>
    Public Class aContactUserLnkEventArgs
        Inherits System.EventArgs

        Private m_statementType As System.Data.StatementType
        Private m_dataRow As aContactUserLnkDataSet.aContactUserLnkRow

        Public Sub New(ByVal row As aContactUserLnkDataSet.aContactUserLnkRow, ByVal statementType As System.Data.StatementType)
            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As System.Data.StatementType
            Get
                Return m_statementType
            End Get
        End Property

        ''' <summary>
        ''' Settable, so a handler can replace the row reference the args carry.
        ''' </summary>
        Public Property Row() As aContactUserLnkDataSet.aContactUserLnkRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aContactUserLnkDataSet.aContactUserLnkRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Thrown by Fill(dataSet, contactUserID) when no row has the requested ContactUserID.
    ''' </summary>
    <Serializable()> Public Class aContactUserLnkNotFoundException
        Inherits Deklarit.DataNotFoundException
        Public Sub New()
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
    ''' Thrown after a foreign-key failure on write when the row's ContactID has no match in
    ''' xContacts.
    ''' </summary>
    <Serializable()> Public Class xContactsForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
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
    ''' Thrown after a foreign-key failure on write when the row's UserID has no match in xUsers.
    ''' </summary>
    <Serializable()> Public Class xUsersForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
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
    ''' Thrown after a foreign-key failure on write when both parent lookups succeed.
    ''' </summary>
    <Serializable()> Public Class ForeignKeyNotFoundException
        Inherits Deklarit.ForeignKeyNotFoundException
        Public Sub New()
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
    ''' Thrown when the UPDLOCK re-read in the concurrency check reports the row as locked.
    ''' </summary>
    <Serializable()> Public Class aContactUserLnkDataLockedException
        Inherits Deklarit.DataLockedException
        Public Sub New()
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
    ''' Thrown when the stored row is missing or its ContactID or UserID differs from the row's
    ''' original values.
    ''' </summary>
    <Serializable()> Public Class aContactUserLnkDataChangedException
        Inherits Deklarit.DataChangedException
        Public Sub New()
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
    ''' Replaced on each public call by InitializeMembers and disposed by Cleanup, so it never
    ''' outlives one operation.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore

    Private resourceManager, resourceManagerTables As System.Resources.ResourceManager
    Private connDefault            As Deklarit.Data.ReadWriteConnection
Private cmaContactUserLnkSelect1   As Deklarit.Data.ReadWriteCommand
    Private aContactUserLnkSelect1 As System.Data.IDataReader
Private cmaContactUserLnkSelect2   As Deklarit.Data.ReadWriteCommand
    Private aContactUserLnkSelect2 As System.Data.IDataReader
Private cmaContactUserLnkSelect3   As Deklarit.Data.ReadWriteCommand
    Private aContactUserLnkSelect3 As System.Data.IDataReader
Private cmaContactUserLnkSelect6   As Deklarit.Data.ReadWriteCommand
    Private aContactUserLnkSelect6 As System.Data.IDataReader
    Private Gx_mode As StatementType
    Private sMode73 As StatementType



    Private m__ContactIDOriginal As Object
    Private m__UserIDOriginal As Object

    ''' <summary>
    ''' Must run before any connection is requested, because it replaces dsDefault and resets the
    ''' per-call state in Initialize. The DataStore is built for SQL Server with the SqlClient
    ''' provider and the configured connection string, and it is given the name of the thread slot
    ''' that holds the transaction.
    ''' </summary>
    Private Sub InitializeMembers()
        aContactUserLnkSet = New aContactUserLnkDataSet
        ' Use a new dataset
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    ''' <summary>
    ''' Returns the tables the dataset already has, copied into an array; schemaType is ignored and
    ''' no schema is read from the database.
    ''' </summary>
    Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim returnTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(returnTables, 0)
        Return returnTables
    End Function

    ''' <summary>
    ''' Assigning a transaction clears m_TransactionFromSlot, so the value persists across calls
    ''' until it is replaced.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(value As IDbTransaction)
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property
#End Region
#Region "Proprty Value Management Code"
    Public Property MissingMappingAction As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; assignments through the setter are discarded.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(Value As System.Data.MissingMappingAction)
            ' This adapter uses strongly (static) typed structures, this property is not implemented
            ' to avoid runtime bugs
        End Set
    End Property

    Public Property MissingSchemaAction As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Fixed value; assignments through the setter are discarded.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(Value As System.Data.MissingSchemaAction)
            ' This adapter uses strongly (static) typed structures, this property is not implemented
            ' to avoid runtime bugs
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings added to it have no effect.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection
            ' This adapter uses strongly (static) typed structures, this property is not implemented
            ' to avoid runtime bugs
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Reads the ContactUserID column of the record and delegates to the key overload; a DBNull or
    ''' non-numeric value throws in the CType conversion.
    ''' </summary>
    Public Overloads Overridable Function Fill(dataSet As aContactUserLnkDataSet, dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("ContactUserID"), Int64))
    End Function

    Public Overloads Overridable Function Fill(dataSet As aContactUserLnkDataSet, dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord.Item("ContactUserID"), Int64))
    End Function


    ''' <summary>
    ''' Returns 0 on success rather than a row count; when nothing matches, it throws the not-found
    ''' exception, whose message comes from the "inex" resource formatted with the table name.
    ''' </summary>
    Public Overloads Overridable Function Fill(dataSet As aContactUserLnkDataSet, contactUserID As long) As Integer Implements IaContactUserLnkDataAdapter.Fill
        If (Not FillByContactUserID(dataSet, contactUserID)) Then
            Throw New aContactUserLnkNotFoundException(String.Format(CultureInfo.InvariantCulture, resourceManager.GetString("inex"), resourceManagerTables.GetString("aContactUserLnk")))
        End If
        Return 0
    End Function

    Public Overloads Overridable Function Fill(dataSet As aContactUserLnkDataSet) As Integer Implements IaContactUserLnkDataAdapter.Fill
        ' Once GetFillParameters has been called and parameter(0) given a Value, this overload
        ' loads only the record whose ContactUserID is in it, and throws NotFound if that record
        ' is absent. A Value that does not parse as Int64 throws.
        If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
            ' After this call returns, execution still falls through to Return 0 below; the Else
            ' branch does not run.
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                ' Creates a throwaway dataset; the next two lines replace it with the caller's
                ' dataset.
                InitializeMembers()

                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
                aContactUserLnkSet = dataSet
                ' Loads the full table: a startRow of 0 with a maxRows of -1 selects all rows
                ' without TOP or paging.
                LoadChildAcontactuserlnk(0, -1)
                ' Marks the loaded rows Unchanged so that a later Update does not treat them as
                ' inserts.
                dataSet.AcceptChanges()
            Finally
                Cleanup()
            End Try
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Returns True when at least one row was loaded. The new buffer row is never added to the
    ''' table; it only carries the key that ScanByContactUserID binds as its parameter.
    ''' </summary>
    Public Overloads Overridable Function FillByContactUserID(dataSet As aContactUserLnkDataSet,
                                                                 contactUserID As long) As Boolean Implements IaContactUserLnkDataAdapter.FillByContactUserID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aContactUserLnkSet = dataSet
        rowaContactUserLnk = aContactUserLnkSet.aContactUserLnk.NewaContactUserLnkRow()
        rowaContactUserLnk.ContactUserID = contactUserID
        Try
            LoadByContactUserID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        If RcdFound73 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads every link row for one UserID and always returns 0; an empty result leaves the table
    ''' unchanged and does not throw.
    ''' </summary>
    Public Overloads Overridable Function FillByUserID(dataSet As aContactUserLnkDataSet,
                                                         userID As long) As Integer Implements IaContactUserLnkDataAdapter.FillByUserID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aContactUserLnkSet = dataSet
        rowaContactUserLnk = aContactUserLnkSet.aContactUserLnk.NewaContactUserLnkRow()
        rowaContactUserLnk.UserID = userID
        Try
            LoadByUserID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow is a zero-based offset and maxRows a page size. For example, startRow 20 and
    ''' maxRows 10 select rows numbered 21 to 30 in ContactUserID order, and a maxRows below 0
    ''' removes the limit.
    ''' </summary>
    Public Overridable Function FillPageByUserID(dataSet As aContactUserLnkDataSet,
        userID As long,
        startRow As Integer,
        maxRows As Integer) As Integer Implements IaContactUserLnkDataAdapter.FillPageByUserID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aContactUserLnkSet = dataSet
        rowaContactUserLnk = aContactUserLnkSet.aContactUserLnk.NewaContactUserLnkRow()
        rowaContactUserLnk.UserID = userID
        Try
            LoadByUserID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Runs the count with a fresh store and disposes that store in Finally even when the query
    ''' throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByUserID(userID As long) As Integer Implements IaContactUserLnkDataAdapter.GetRecordCountByUserID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByUserID(userID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByUserID(userID As long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaContactUserLnkSelect1 = connDefault.GetCommand( _
                        "SELECT COUNT(*) FROM [aContactUserLnk] WITH (NOLOCK) WHERE [UserID] = @UserID ", _
                        False)
        If (cmaContactUserLnkSelect1.IDbCommand.Parameters.Count = 0) Then
            cmaContactUserLnkSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
                                                                "@UserID", DbType.Int64))
        End If
        cmaContactUserLnkSelect1.SetParameter(0, userID)
        aContactUserLnkSelect1 = cmaContactUserLnkSelect1.FetchData()
        ' Guards against a null first column and treats it as zero.
        If (aContactUserLnkSelect1.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aContactUserLnkSelect1.GetInt32(0)
        End If
        aContactUserLnkSelect1.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' Loads every link row for one ContactID and always returns 0, in the same way as
    ''' FillByUserID.
    ''' </summary>
    Public Overridable Function FillByContactID(dataSet As aContactUserLnkDataSet,
        contactID As long) As Integer Implements IaContactUserLnkDataAdapter.FillByContactID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aContactUserLnkSet = dataSet
        rowaContactUserLnk = aContactUserLnkSet.aContactUserLnk.NewaContactUserLnkRow()
        rowaContactUserLnk.ContactID = contactID
        Try
            LoadByContactID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of FillByContactID, with the same startRow and maxRows rules as FillPageByUserID.
    ''' </summary>
    Public Overridable Function FillPageByContactID(dataSet As aContactUserLnkDataSet,
        contactID As long,
        startRow As Integer,
        maxRows As Integer) As Integer Implements IaContactUserLnkDataAdapter.FillPageByContactID
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aContactUserLnkSet = dataSet
        rowaContactUserLnk = aContactUserLnkSet.aContactUserLnk.NewaContactUserLnkRow()
        rowaContactUserLnk.ContactID = contactID
        Try
            LoadByContactID(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Runs the count with a fresh store and disposes that store in Finally even when the query
    ''' throws.
    ''' </summary>
    Public Overridable Function GetRecordCountByContactID(contactID As long) As Integer Implements IaContactUserLnkDataAdapter.GetRecordCountByContactID
        Try
            InitializeMembers()
            Return GetInternalRecordCountByContactID(contactID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows for one ContactID with NOLOCK, using the same parameter setup and null
    ''' handling as the UserID count.
    ''' </summary>
    Private Function GetInternalRecordCountByContactID(contactID As long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaContactUserLnkSelect2 = connDefault.GetCommand( _
                        "SELECT COUNT(*) FROM [aContactUserLnk] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", _
                        False)
        If (cmaContactUserLnkSelect2.IDbCommand.Parameters.Count = 0) Then
            cmaContactUserLnkSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter( _
                                                                "@ContactID", DbType.Int64))
        End If
        cmaContactUserLnkSelect2.SetParameter(0, contactID)
        aContactUserLnkSelect2 = cmaContactUserLnkSelect2.FetchData()
        If (aContactUserLnkSelect2.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aContactUserLnkSelect2.GetInt32(0)
        End If
        aContactUserLnkSelect2.Close()
        Return recordCount
    End Function

    ''' <summary>
    ''' IDataAdapter entry point. A typed dataset is filled directly; any other DataSet receives a
    ''' fresh typed set that is filled and then merged into it, and that path returns 0.
    ''' </summary>
    Public Overloads Overridable Function Fill(dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IaContactUserLnkDataAdapter.Fill
        Me.aContactUserLnkSet = TryCast(dataSet, aContactUserLnkDataSet)
        If (Not Me.aContactUserLnkSet Is Nothing) Then
            Return Fill(Me.aContactUserLnkSet)
        Else
            Me.aContactUserLnkSet = New aContactUserLnkDataSet
            Fill(Me.aContactUserLnkSet)
            dataSet.Merge(Me.aContactUserLnkSet)
            Return 0
        End If
    End Function


    ''' <summary>
    ''' Paged full-table load; a startRow of 0 with a maxRows of n becomes SELECT TOP n, while a
    ''' later page uses ROW_NUMBER.
    ''' </summary>
    Public Overridable Function FillPage(dataSet As aContactUserLnkDataSet,
        startRow As Integer,
        maxRows As Integer) As Integer Implements IaContactUserLnkDataAdapter.FillPage
        InitializeMembers()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        aContactUserLnkSet = dataSet
        Try
            LoadChildAcontactuserlnk(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Runs the count with a fresh store and disposes that store in Finally even when the query
    ''' throws.
    ''' </summary>
    Public Overridable Function GetRecordCount() As Integer Implements IaContactUserLnkDataAdapter.GetRecordCount
        Try
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts every row with NOLOCK and no parameters; a null result is reported as 0.
    ''' </summary>
    Private Function GetInternalRecordCount() As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaContactUserLnkSelect3 = connDefault.GetCommand("SELECT COUNT(*) FROM [aContactUserLnk] WITH (NOLOCK) ", _
                                                           False)
        aContactUserLnkSelect3 = cmaContactUserLnkSelect3.FetchData()
        If (aContactUserLnkSelect3.IsDBNull(0)) Then
            recordCount = 0
        Else
            recordCount = aContactUserLnkSelect3.GetInt32(0)
        End If
        aContactUserLnkSelect3.Close()
        Return recordCount
    End Function
#End Region
#Region "Command Parameters Code"
    ''' <summary>
    ''' Builds a single Int64 parameter named ContactUserID once and returns the same array
    ''' afterwards, so a caller that sets its Value changes what the parameterless Fill loads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameter1 As DbParameter = factory.CreateParameter()
            parameter1.ParameterName = "ContactUserID"
            parameter1.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {parameter1}
        End If
        Return fillDataParameters
    End Function
#End Region


    ''' <summary>
    ''' Writes every changed row inside one transaction: any exception rolls the whole batch back
    ''' and is rethrown, and AcceptChanges runs only after Commit. DirectCast throws for a DataSet
    ''' that is not an aContactUserLnkDataSet, while Nothing leads to the ArgumentException below.
    ''' </summary>
    Public Overloads Overridable Function Update(dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update, IaContactUserLnkDataAdapter.Update
        InitializeMembers()
        aContactUserLnkSet = DirectCast(dataSet, aContactUserLnkDataSet)
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        If (Not aContactUserLnkSet Is Nothing) Then
            Try
                connDefault.BeginTransaction()
                For Each row As aContactUserLnkDataSet.aContactUserLnkRow In aContactUserLnkSet.aContactUserLnk
                    Me.rowaContactUserLnk = row
                    ' Unchanged rows are skipped, so they cause no SQL and raise no events.
                    If (Deklarit.Data.Helpers.IsRowChanged(Me.rowaContactUserLnk)) Then
                        ' Must run before the state tests below, because it sets Gx_mode, the
                        ' original values used by the concurrency check and _Gxremove, and for
                        ' deleted rows it swaps in a readable copy of the row.
                        ReadRowAcontactuserlnk()

                        If (Me.rowaContactUserLnk.RowState = DataRowState.Added) Then
                            InsertAcontactuserlnk()
                        Else
                            If (_Gxremove) Then
                                Delete()
                            Else
                                UpdateAcontactuserlnk()
                            End If
                        End If
                    End If
                Next
                connDefault.Commit()
                ' Clears row states only after a successful commit, so after a rollback the
                ' dataset still holds the pending changes.
                dataSet.AcceptChanges()
            Catch ex As Exception
                connDefault.Rollback()
                Throw ex
            Finally
                Cleanup()
            End Try
        Else
            ' Disposes the store created by InitializeMembers, because this branch is outside the
            ' Try whose Finally would do it.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function
    Private Sub LoadRowAcontactuserlnk()
        AddRowAcontactuserlnk()
    End Sub

    ''' <summary>
    ''' Captures what the writes need. For rows that are not Added, the original ContactID and
    ''' UserID versions are kept for the concurrency check; Added rows have no original version, so
    ''' their current values are used instead.
    ''' </summary>
    Private Sub ReadRowAcontactuserlnk()
        Gx_mode = Deklarit.Utils.Mode.FromRowState(Me.rowaContactUserLnk.RowState)
        If (Not Me.rowaContactUserLnk.RowState = DataRowState.Added) Then
            m__ContactIDOriginal = Me.rowaContactUserLnk("ContactID", DataRowVersion.Original)
            m__UserIDOriginal = Me.rowaContactUserLnk("UserID", DataRowVersion.Original)

        Else
            m__ContactIDOriginal = Me.rowaContactUserLnk("ContactID")
            m__UserIDOriginal = Me.rowaContactUserLnk("UserID")
        End If
        _Gxremove = (rowaContactUserLnk.RowState = DataRowState.Deleted)
        If (_Gxremove) Then
            ' The current values of a Deleted row cannot be read, so the buffer is replaced with a
            ' copy built from its original values, which gives Delete a readable ContactUserID.
            Me.rowaContactUserLnk = CType(Deklarit.Utils.DataSetUtil.CloneOriginalDataRow(rowaContactUserLnk), aContactUserLnkDataSet.aContactUserLnkRow)
        End If
    End Sub

    ''' <summary>
    ''' Runs only after a write reports a foreign-key error, and it always ends in an exception. It
    ''' looks up ContactID in xContacts, then UserID in xUsers, and throws the exception for the
    ''' first parent that is missing; when both exist, it throws the general
    ''' ForeignKeyNotFoundException.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAcontactuserlnk()
        Dim cmdxContacts As ReadWriteCommand = connDefault.GetCommand("SELECT [ContactID] FROM [xContacts] WITH (NOLOCK) WHERE [ContactID] = @ContactID ", False)
        If (cmdxContacts.IDbCommand.Parameters.Count = 0) Then
            cmdxContacts.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
        End If
        cmdxContacts.SetParameter(0, rowaContactUserLnk.Item("ContactID"))
        Dim dataReader As IDataReader = cmdxContacts.FetchData()
        If (Not cmdxContacts.HasMoreRows) Then
            dataReader.Close()
            Throw New xContactsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), resourceManagerTables.GetString("xContacts")))
        End If
        dataReader.Close()
        Dim cmdxUsers As ReadWriteCommand = connDefault.GetCommand("SELECT [UserID] FROM [xUsers] WITH (NOLOCK) WHERE [UserID] = @UserID ", False)
        If (cmdxUsers.IDbCommand.Parameters.Count = 0) Then
            cmdxUsers.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
        End If
        cmdxUsers.SetParameter(0, rowaContactUserLnk.Item("UserID"))
        Dim dataReaderx As IDataReader = cmdxUsers.FetchData()
        If (Not cmdxUsers.HasMoreRows) Then
            dataReaderx.Close()
            Throw New xUsersForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("inex"), resourceManagerTables.GetString("xUsers")))
        End If
        dataReaderx.Close()
        Throw New ForeignKeyNotFoundException(Me.resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one row by ContactUserID into the buffer row and sets RcdFound73 to 1 or 0.
    ''' </summary>
    Private Sub GetByPrimaryKey()
        Dim cmdaContactUserLnk As ReadWriteCommand = Me.connDefault.GetCommand("SELECT [ContactUserID], [ContactID], [UserID] FROM [aContactUserLnk] WITH (NOLOCK) WHERE [ContactUserID] = @ContactUserID ", False)
        If (cmdaContactUserLnk.IDbCommand.Parameters.Count = 0) Then
            cmdaContactUserLnk.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactUserID", System.Data.DbType.Int64))
        End If
        cmdaContactUserLnk.SetParameter(0, rowaContactUserLnk.Item("ContactUserID"))
        Dim dataReader As System.Data.IDataReader = cmdaContactUserLnk.FetchData()
        If (cmdaContactUserLnk.HasMoreRows) Then
            RcdFound73 = 1
            rowaContactUserLnk.Item("ContactUserID") = Me.dsDefault.Db.GetInt64(dataReader, 0)
            rowaContactUserLnk.Item("ContactID") = Me.dsDefault.Db.GetInt64(dataReader, 1)
            rowaContactUserLnk.Item("UserID") = Me.dsDefault.Db.GetInt64(dataReader, 2)

            ' Gx_mode is switched to Select and then restored from sMode73, so it leaves this
            ' method unchanged.
            sMode73 = Gx_mode : Gx_mode = System.Data.StatementType.Select
            Gx_mode = sMode73

        Else
            RcdFound73 = 0

        End If
        dataReader.Close()
    End Sub

    ''' <summary>
    ''' Skipped for inserts. For updates and deletes, it re-reads the stored row WITH (UPDLOCK),
    ''' which in SQL Server holds an update lock until the transaction ends, so no other writer can
    ''' change the row between this check and the write.
    ''' </summary>
    Private Sub CheckOptimisticConcurrencyAcontactuserlnk()
        If (Me.Gx_mode <> StatementType.Insert) Then
            Dim cmdaContactUserLnk As ReadWriteCommand = connDefault.GetCommand("SELECT [ContactUserID], [ContactID], [UserID] FROM [aContactUserLnk] WITH (UPDLOCK) WHERE [ContactUserID] = @ContactUserID ", False)

            If (cmdaContactUserLnk.IDbCommand.Parameters.Count = 0) Then
                cmdaContactUserLnk.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactUserID", System.Data.DbType.Int64))
            End If
            cmdaContactUserLnk.SetParameter(0, Me.rowaContactUserLnk.Item("ContactUserID"))

            Dim dataReader As System.Data.IDataReader = cmdaContactUserLnk.FetchData()
            If (cmdaContactUserLnk.Locked) Then
                dataReader.Close()
                Throw New aContactUserLnkDataLockedException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("lock"), resourceManagerTables.GetString("aContactUserLnk")))
            End If
            ' The write proceeds only when the row still exists and both stored values equal the
            ' originals. For example, an original ContactID of 5 against a stored 7, or a row
            ' deleted by someone else, ends in DataChanged.
            If ((cmdaContactUserLnk.HasMoreRows AndAlso m__ContactIDOriginal.Equals(Me.dsDefault.Db.GetInt64(dataReader, 1))) AndAlso m__UserIDOriginal.Equals(Me.dsDefault.Db.GetInt64(dataReader, 2))) Then
            Else
                dataReader.Close()
                Throw New aContactUserLnkDataChangedException(String.Format(CultureInfo.InvariantCulture, Me.resourceManager.GetString("waschg"), resourceManagerTables.GetString("aContactUserLnk")))
            End If
            dataReader.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sequence: concurrency check, Updating event, INSERT, then Updated event. The batch also runs
    ''' SELECT SCOPE_IDENTITY(), which returns the identity value generated for the new row, and
    ''' that value is written back into ContactUserID.
    ''' </summary>
    Private Sub InsertAcontactuserlnk()
        CheckOptimisticConcurrencyAcontactuserlnk()
        AfterConfirmAcontactuserlnk()
        Dim cmdaContactUserLnk As ReadWriteCommand = Me.connDefault.GetCommand("INSERT INTO [aContactUserLnk] ([ContactID], [UserID]) VALUES (@ContactID, @UserID); SELECT SCOPE_IDENTITY()", False)
        If (cmdaContactUserLnk.IDbCommand.Parameters.Count = 0) Then
            cmdaContactUserLnk.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
            cmdaContactUserLnk.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
        End If
        ' Adding these flags to the error mask comes before the tests of ForeignKeyError and
        ' DupKey below, which decide the outcome of the insert.
        cmdaContactUserLnk.ErrorMask = cmdaContactUserLnk.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmdaContactUserLnk.ErrorMask = cmdaContactUserLnk.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKeyError
        cmdaContactUserLnk.SetParameter(0, rowaContactUserLnk.Item("ContactID"))
        cmdaContactUserLnk.SetParameter(1, rowaContactUserLnk.Item("UserID"))
        Dim dataReader As System.Data.IDataReader = cmdaContactUserLnk.FetchData()
        If (Not cmdaContactUserLnk.ForeignKeyError AndAlso Not cmdaContactUserLnk.DupKey) Then
            ' SCOPE_IDENTITY() yields a decimal, so the value is read as Decimal and converted to
            ' Int64.
            rowaContactUserLnk.ContactUserID = Convert.ToInt64(dataReader.GetDecimal(0))
            dataReader.Close()
        End If
        If (cmdaContactUserLnk.DupKey) Then
            dataReader.Close()
            ' A duplicate key becomes a ConstraintException, which Update turns into a rollback of
            ' the whole batch.
            Throw New System.Data.ConstraintException()
        End If
        If (cmdaContactUserLnk.ForeignKeyError) Then
            CheckIntegrityErrorsAcontactuserlnk()
        End If
        OnaContactUserLnkUpdated(New aContactUserLnkEventArgs(Me.rowaContactUserLnk, System.Data.StatementType.Insert))
        EndLevelAcontactuserlnk()
    End Sub

    ''' <summary>
    ''' Sets both non-key columns by ContactUserID after the concurrency check and the Updating
    ''' event. Only foreign-key errors are masked here; if a ForeignKeyError is reported,
    ''' CheckIntegrityErrorsAcontactuserlnk throws and the Updated event is not raised.
    ''' </summary>
    Private Sub UpdateAcontactuserlnk()
        CheckOptimisticConcurrencyAcontactuserlnk()
        AfterConfirmAcontactuserlnk()
        Dim cmdaContactUserLnk As ReadWriteCommand = Me.connDefault.GetCommand("UPDATE [aContactUserLnk] SET [ContactID]=@ContactID, [UserID]=@UserID  WHERE [ContactUserID] = @ContactUserID", False)
        If (cmdaContactUserLnk.IDbCommand.Parameters.Count = 0) Then
            cmdaContactUserLnk.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
            cmdaContactUserLnk.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
            cmdaContactUserLnk.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactUserID", System.Data.DbType.Int64))
        End If
        cmdaContactUserLnk.ErrorMask = cmdaContactUserLnk.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmdaContactUserLnk.SetParameter(0, rowaContactUserLnk.Item("ContactID"))
        cmdaContactUserLnk.SetParameter(1, rowaContactUserLnk.Item("UserID"))
        cmdaContactUserLnk.SetParameter(2, rowaContactUserLnk.Item("ContactUserID"))
        cmdaContactUserLnk.ExecuteStmt()
        If (cmdaContactUserLnk.ForeignKeyError) Then
            CheckIntegrityErrorsAcontactuserlnk()
        End If
        OnaContactUserLnkUpdated(New aContactUserLnkEventArgs(Me.rowaContactUserLnk, System.Data.StatementType.Update))
        EndLevelAcontactuserlnk()
    End Sub

    ''' <summary>
    ''' Gx_mode is set to Delete first, so that the concurrency check runs and the Updating event
    ''' reports a delete. The buffer is the copy of the original values made in
    ''' ReadRowAcontactuserlnk.
    ''' </summary>
    Private Sub Delete()
        Me.Gx_mode = System.Data.StatementType.Delete

        CheckOptimisticConcurrencyAcontactuserlnk()
        AfterConfirmAcontactuserlnk()
        Dim cmdaContactUserLnk As ReadWriteCommand = Me.connDefault.GetCommand("DELETE FROM [aContactUserLnk]  WHERE [ContactUserID] = @ContactUserID", False)
        If (cmdaContactUserLnk.IDbCommand.Parameters.Count = 0) Then
            cmdaContactUserLnk.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactUserID", System.Data.DbType.Int64))
        End If
        cmdaContactUserLnk.ErrorMask = cmdaContactUserLnk.ErrorMask Or Deklarit.Data.ErrorMask.ForeignKeyError
        cmdaContactUserLnk.SetParameter(0, rowaContactUserLnk.Item("ContactUserID"))
        cmdaContactUserLnk.ExecuteStmt()
        ' A foreign-key error on DELETE is reported as InvalidDeleteException instead of going
        ' through the parent lookups used by insert and update.
        If (cmdaContactUserLnk.ForeignKeyError) Then Throw New Deklarit.InvalidDeleteException()
        OnaContactUserLnkUpdated(New aContactUserLnkEventArgs(Me.rowaContactUserLnk, System.Data.StatementType.Delete))
        Me.rowaContactUserLnk.Delete()
        ' Saves Gx_mode around EndLevelAcontactuserlnk and restores it afterwards.
        sMode73 = Gx_mode : Gx_mode = System.Data.StatementType.Delete
        EndLevelAcontactuserlnk()

        Gx_mode = sMode73
    End Sub

    ''' <summary>
    ''' Resets the IsModified flag at the end of each write.
    ''' </summary>
    Private Sub EndLevelAcontactuserlnk()
        IsModified = 0

    End Sub

    ''' <summary>
    ''' Builds one of three query forms from the paging arguments. A maxRows below 0 gives an
    ''' unlimited SELECT; a startRow of 0 gives SELECT TOP maxRows; any other startRow wraps the
    ''' query in ROW_NUMBER ordered by ContactUserID and keeps numbers startRow+1 to
    ''' startRow+maxRows, so startRow 5 with maxRows 5 keeps rows 6 to 10.
    ''' </summary>
    Private Sub ScanByContactUserID(startRow As Integer,
                      maxRows As Integer)
        m_WhereString = (" WHERE " & "TM1.[ContactUserID] = @ContactUserID")
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = (((((((("SELECT TOP " & maxRows.ToString()) & "  ") & Me.m_SelectString73) & "  FROM [aContactUserLnk] TM1 WITH (NOLOCK)") & Me.m_WhereString) & " ORDER BY TM1.[ContactUserID]")))
            Else
                scmdbuf = (((((" SELECT * FROM ( SELECT  " & Me.m_SelectString73) & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactUserID] ) AS DK_PAGENUM   FROM [aContactUserLnk] TM1 WITH (NOLOCK) ") & Me.m_WhereString) & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString)) & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = (("SELECT " & Me.m_SelectString73) & " FROM [aContactUserLnk] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactUserID] ")
        End If
        cmaContactUserLnkSelect6 = connDefault.GetCommand(scmdbuf, False)
        If (cmaContactUserLnkSelect6.IDbCommand.Parameters.Count = 0) Then
            cmaContactUserLnkSelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactUserID", System.Data.DbType.Int64))
        End If
        ' The key value comes from the buffer row that the caller filled before the scan.
        cmaContactUserLnkSelect6.SetParameter(0, rowaContactUserLnk.Item("ContactUserID"))
        aContactUserLnkSelect6 = cmaContactUserLnkSelect6.FetchData()
        ' RcdFound73 is reset to 0 first, so that ScanLoad alone decides whether the first reader
        ' row exists.
        RcdFound73 = 0
        ScanLoadAcontactuserlnk()
        LoadDataAcontactuserlnk(maxRows)
    End Sub

    ''' <summary>
    ''' Uses the same three paging forms as ScanByContactUserID, filtered on ContactID and bound
    ''' from the buffer row's ContactID.
    ''' </summary>
    Private Sub ScanByContactID(startRow As Integer,
                      maxRows As Integer)
        m_WhereString = (" WHERE " & "TM1.[ContactID] = @ContactID")
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = (((((((("SELECT TOP " & maxRows.ToString()) & "  ") & Me.m_SelectString73) & "  FROM [aContactUserLnk] TM1 WITH (NOLOCK)") & Me.m_WhereString) & " ORDER BY TM1.[ContactUserID]")))
            Else
                scmdbuf = (((((" SELECT * FROM ( SELECT  " & Me.m_SelectString73) & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactUserID] ) AS DK_PAGENUM   FROM [aContactUserLnk] TM1 WITH (NOLOCK) ") & Me.m_WhereString) & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString)) & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = (("SELECT " & Me.m_SelectString73) & " FROM [aContactUserLnk] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactUserID] ")
        End If
        cmaContactUserLnkSelect6 = connDefault.GetCommand(scmdbuf, False)
        If (cmaContactUserLnkSelect6.IDbCommand.Parameters.Count = 0) Then
            cmaContactUserLnkSelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@ContactID", System.Data.DbType.Int64))
        End If
        cmaContactUserLnkSelect6.SetParameter(0, rowaContactUserLnk.Item("ContactID"))
        aContactUserLnkSelect6 = cmaContactUserLnkSelect6.FetchData()
        RcdFound73 = 0
        ScanLoadAcontactuserlnk()
        LoadDataAcontactuserlnk(maxRows)
    End Sub

    ''' <summary>
    ''' Uses the same three paging forms as ScanByContactUserID, filtered on UserID and bound from
    ''' the buffer row's UserID.
    ''' </summary>
    Private Sub ScanByUserID(startRow As Integer,
                      maxRows As Integer)
        m_WhereString = (" WHERE " & "TM1.[UserID] = @UserID")
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = (((((((("SELECT TOP " & maxRows.ToString()) & "  ") & Me.m_SelectString73) & "  FROM [aContactUserLnk] TM1 WITH (NOLOCK)") & Me.m_WhereString) & " ORDER BY TM1.[ContactUserID]")))
            Else
                scmdbuf = (((((" SELECT * FROM ( SELECT  " & Me.m_SelectString73) & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactUserID] ) AS DK_PAGENUM   FROM [aContactUserLnk] TM1 WITH (NOLOCK) ") & Me.m_WhereString) & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString)) & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = (("SELECT " & Me.m_SelectString73) & " FROM [aContactUserLnk] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactUserID] ")
        End If
        cmaContactUserLnkSelect6 = connDefault.GetCommand(scmdbuf, False)
        If (cmaContactUserLnkSelect6.IDbCommand.Parameters.Count = 0) Then
            cmaContactUserLnkSelect6.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@UserID", System.Data.DbType.Int64))
        End If
        cmaContactUserLnkSelect6.SetParameter(0, rowaContactUserLnk.Item("UserID"))
        aContactUserLnkSelect6 = cmaContactUserLnkSelect6.FetchData()
        RcdFound73 = 0
        ScanLoadAcontactuserlnk()
        LoadDataAcontactuserlnk(maxRows)
    End Sub

    ''' <summary>
    ''' Full-table version of the scans: with an empty WHERE string and no parameter, the same three
    ''' paging forms cover every row.
    ''' </summary>
    Private Sub ScanStartAcontactuserlnk(startRow As Integer,
                      maxRows As Integer)
        m_WhereString = ""
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = (((((((("SELECT TOP " & maxRows.ToString()) & "  ") & Me.m_SelectString73) & "  FROM [aContactUserLnk] TM1 WITH (NOLOCK)") & Me.m_WhereString) & " ORDER BY TM1.[ContactUserID]")))
            Else
                scmdbuf = (((((" SELECT * FROM ( SELECT  " & Me.m_SelectString73) & ", ROW_NUMBER() OVER  (  ORDER BY TM1.[ContactUserID] ) AS DK_PAGENUM   FROM [aContactUserLnk] TM1 WITH (NOLOCK) ") & Me.m_WhereString) & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString)) & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = (("SELECT " & Me.m_SelectString73) & " FROM [aContactUserLnk] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[ContactUserID] ")
        End If
        cmaContactUserLnkSelect6 = connDefault.GetCommand(scmdbuf, False)
        aContactUserLnkSelect6 = cmaContactUserLnkSelect6.FetchData()
        RcdFound73 = 0
        ScanLoadAcontactuserlnk()
        LoadDataAcontactuserlnk(maxRows)
    End Sub

    ''' <summary>
    ''' Advances the reader and records in HasMoreRows whether another row exists, then loads that
    ''' row into the buffer, if there is one.
    ''' </summary>
    Private Sub ScanNextAcontactuserlnk()
        cmaContactUserLnkSelect6.HasMoreRows = aContactUserLnkSelect6.Read()
        RcdFound73 = 0
        ScanLoadAcontactuserlnk()
    End Sub

    ''' <summary>
    ''' Copies the reader's current row into the buffer row and sets RcdFound73 to 1; when the
    ''' reader is exhausted, it leaves RcdFound73 as the caller set it, which is 0.
    ''' </summary>
    Private Sub ScanLoadAcontactuserlnk()
        Gx_mode = System.Data.StatementType.Select
        If (cmaContactUserLnkSelect6.HasMoreRows) Then
            RcdFound73 = 1
            rowaContactUserLnk.Item("ContactUserID") = Me.dsDefault.Db.GetInt64(aContactUserLnkSelect6, 0)
            rowaContactUserLnk.Item("ContactID") = Me.dsDefault.Db.GetInt64(aContactUserLnkSelect6, 1)
            rowaContactUserLnk.Item("UserID") = Me.dsDefault.Db.GetInt64(aContactUserLnkSelect6, 2)
        End If
    End Sub

    Private Sub ScanEndAcontactuserlnk()
        aContactUserLnkSelect6.Close()
    End Sub

    ''' <summary>
    ''' Raises Updating with the current Gx_mode, after the concurrency check and before the SQL for
    ''' the row runs.
    ''' </summary>
    Private Sub AfterConfirmAcontactuserlnk()
        OnaContactUserLnkUpdating(New aContactUserLnkEventArgs(Me.rowaContactUserLnk, Me.Gx_mode))
    End Sub

    Private Sub CreateNewRowAcontactuserlnk()
        Me.rowaContactUserLnk = aContactUserLnkSet.aContactUserLnk.NewaContactUserLnkRow()
    End Sub

    ''' <summary>
    ''' Loads through BeginLoadData and EndLoadData, which suspend notifications, index maintenance
    ''' and constraints on the table during the load; the EnforceConstraints setting read before the
    ''' load is written back afterwards.
    ''' </summary>
    Private Sub LoadChildAcontactuserlnk(startRow As Integer,
                      maxRows As Integer)
        CreateNewRowAcontactuserlnk()
        Dim enforceConstraints As Boolean = aContactUserLnkSet.EnforceConstraints
        aContactUserLnkSet.aContactUserLnk.BeginLoadData()
        ScanStartAcontactuserlnk(startRow, maxRows)
        aContactUserLnkSet.aContactUserLnk.EndLoadData()
        aContactUserLnkSet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' Appends up to maxRows reader rows to the table. For example, with three matching rows and a
    ''' maxRows of 2, rows 1 and 2 are added, i reaches 2 and the loop stops with row 3 still
    ''' unread; a negative maxRows never equals i, so every row is loaded.
    ''' </summary>
    Private Sub LoadDataAcontactuserlnk(maxRows As Integer)
        Dim i As Integer = 0
        If (Not (RcdFound73 = 0)) Then
            ' Reloads the current reader row into the buffer, which the caller's ScanLoad has
            ' already filled.
            ScanLoadAcontactuserlnk()
            Do While Not ((RcdFound73 = 0 OrElse i = maxRows))
                i = (i + 1)
                LoadRowAcontactuserlnk()
                ' A new buffer row is needed after each add, because the added row now belongs to
                ' the table and the next ScanLoad would otherwise overwrite it.
                CreateNewRowAcontactuserlnk()
                ScanNextAcontactuserlnk()
            Loop
        End If
        ' Sets RcdFound73 to 1 when any row was added, even though the loop ended with RcdFound73
        ' at 0 or at the maxRows limit.
        If (i > 0) Then
            RcdFound73 = 1
        End If
        ScanEndAcontactuserlnk()
        ' Leaves the buffer pointing at the last row in the table, which may have been there
        ' before this load.
        If (Me.aContactUserLnkSet.aContactUserLnk.Count > 0) Then
            Me.rowaContactUserLnk = Me.aContactUserLnkSet.aContactUserLnk(Me.aContactUserLnkSet.aContactUserLnk.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads rows matching the buffer's ContactUserID under BeginLoadData, restores the
    ''' EnforceConstraints setting read before the load, and then points the buffer at the table's
    ''' last row.
    ''' </summary>
    Private Sub LoadByContactUserID(startRow As Integer,
          maxRows As Integer)
        Dim enforceConstraints As Boolean = aContactUserLnkSet.EnforceConstraints

        aContactUserLnkSet.aContactUserLnk.BeginLoadData()

        ScanByContactUserID(startRow, maxRows)
        aContactUserLnkSet.aContactUserLnk.EndLoadData()
        aContactUserLnkSet.EnforceConstraints = enforceConstraints
        If (Not Me.aContactUserLnkSet.aContactUserLnk.Count = 0) Then
            Me.rowaContactUserLnk = aContactUserLnkSet.aContactUserLnk(aContactUserLnkSet.aContactUserLnk.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads rows matching the buffer's UserID in the same way as LoadByContactUserID.
    ''' </summary>
    Private Sub LoadByUserID(startRow As Integer,
          maxRows As Integer)
        Dim enforceConstraints As Boolean = aContactUserLnkSet.EnforceConstraints

        aContactUserLnkSet.aContactUserLnk.BeginLoadData()

        ScanByUserID(startRow, maxRows)
        aContactUserLnkSet.aContactUserLnk.EndLoadData()
        aContactUserLnkSet.EnforceConstraints = enforceConstraints
        If (Not Me.aContactUserLnkSet.aContactUserLnk.Count = 0) Then
            Me.rowaContactUserLnk = aContactUserLnkSet.aContactUserLnk(aContactUserLnkSet.aContactUserLnk.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Loads rows matching the buffer's ContactID in the same way as LoadByContactUserID.
    ''' </summary>
    Private Sub LoadByContactID(startRow As Integer,
          maxRows As Integer)
        Dim enforceConstraints As Boolean = aContactUserLnkSet.EnforceConstraints

        aContactUserLnkSet.aContactUserLnk.BeginLoadData()

        ScanByContactID(startRow, maxRows)
        aContactUserLnkSet.aContactUserLnk.EndLoadData()
        aContactUserLnkSet.EnforceConstraints = enforceConstraints
        If (Not Me.aContactUserLnkSet.aContactUserLnk.Count = 0) Then
            Me.rowaContactUserLnk = aContactUserLnkSet.aContactUserLnk(aContactUserLnkSet.aContactUserLnk.Count - 1)
        End If
    End Sub

    Private Sub AddRowAcontactuserlnk()
        aContactUserLnkSet.aContactUserLnk.AddaContactUserLnkRow(Me.rowaContactUserLnk)
    End Sub
#Region "Events Code"

    ''' <summary>
    ''' Raised after each successful insert, update or delete, before Update commits, so handlers
    ''' see the write inside the open transaction.
    ''' </summary>
    Public Event aContactUserLnkUpdated As aContactUserLnkUpdateEventHandler
    Private Sub OnaContactUserLnkUpdated(ByVal e As aContactUserLnkEventArgs)
        If (Not aContactUserLnkUpdatedEvent Is Nothing) Then
            RaiseEvent aContactUserLnkUpdated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Raised before the SQL for each row; an exception thrown by a handler aborts and rolls back
    ''' the whole Update batch.
    ''' </summary>
    Public Event aContactUserLnkUpdating As aContactUserLnkUpdateEventHandler
    Private Sub OnaContactUserLnkUpdating(ByVal e As aContactUserLnkEventArgs)
        If (Not aContactUserLnkUpdatingEvent Is Nothing) Then
            RaiseEvent aContactUserLnkUpdating(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the DataStore created for the current call; a later call needs InitializeMembers
    ''' again before it can use dsDefault.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
#End Region
    ''' <summary>
    ''' Resets the per-call state and loads the two resource managers, which supply message formats
    ''' and table display names for the exceptions.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        RcdFound73 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__ContactIDOriginal = New Object()
        m__UserIDOriginal = New Object()
        IsModified = 0
        m_WhereString = ""
        ' When no transaction was set on this instance, it takes the one stored in the thread's
        ' named data slot, read again on each call.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' Must follow the assignment above, because the Transaction setter clears this flag,
            ' and the next call must know to read the slot again.
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' Handler signature shared by the Updating and Updated events.
    ''' </summary>
    Public Delegate Sub aContactUserLnkUpdateEventHandler(ByVal sender As Object,
                                     ByVal e As aContactUserLnkEventArgs)

End Class
