Imports Deklarit.Data
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports System.Data.SqlClient
Imports System.Data.Common

Imports System.Reflection
Imports System.Resources
Imports System.Globalization

Imports Deklarit.Utils
Imports System.Runtime.Serialization

Public Class aWorkHoursDataAdapter
    Implements IDataAdapter, IaWorkHoursDataAdapter

#Region " Members "

    'This Strongly Typed Dataset is populated by this data adapter
    Private aWorkHoursSet As aWorkHoursDataSet
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean

    Private rowaWorkHours As aWorkHoursDataSet.aWorkHoursRow

    Private fillDataParameters As DbParameter()

    ' Projection members
    Private ReadOnly m_SelectString42 As String = "TM1.[WorkHourID], TM1.[WorkHourDate], TM1.[WorkHourTask], TM1.[WorkHourQuantity], TM1.[WorkHourName], TM1.[ChargeTypeID], TM1.[JobID]" 'FieldsPlaceHolder:FieldsPlaceHolder42

    Public Event aWorkHoursUpdated As aWorkHoursUpdateEventHandler
    Public Event aWorkHoursUpdating As aWorkHoursUpdateEventHandler

    Private RcdFound42 As Short
    Private IsModified As Short
    Private recordCount As Integer
    Private scmdbuf As String
    Private m_WhereString As String

    Private _Gxremove As Boolean
    Private _Condition As Boolean

    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager

    Private resourceManagerTables As System.Resources.ResourceManager


#End Region

#Region " Connections & Commands "

    Private connDefault As ReadWriteConnection
    Private cmaWorkHoursSelect1 As ReadWriteCommand
    Private aWorkHoursSelect1 As IDataReader
    Private cmaWorkHoursSelect2 As ReadWriteCommand
    Private aWorkHoursSelect2 As IDataReader
    Private cmaWorkHoursSelect3 As ReadWriteCommand
    Private aWorkHoursSelect3 As IDataReader
    Private cmaWorkHoursSelect6 As ReadWriteCommand
    Private aWorkHoursSelect6 As IDataReader
#End Region

#Region " Save Original Fields "

    Private Gx_mode As StatementType
    Private sMode42 As StatementType

    Private m__WorkHourDateOriginal As Object
    Private m__WorkHourTaskOriginal As Object
    Private m__WorkHourQuantityOriginal As Object
    Private m__WorkHourNameOriginal As Object
    Private m__ChargeTypeIDOriginal As Object
    Private m__JobIDOriginal As Object
#End Region

    Public Sub New()
        MyBase.New()
    End Sub

#Region " Private Methods "

    ''' <summary>
    ''' A new DataStore is built on every public call and disposed again by Cleanup. This means the
    ''' adapter holds no open connection between calls.
    ''' </summary>
    Private Sub InitializeMembers()
        ' This is the strongly typed DataSet that is populated by this data adapter
        aWorkHoursSet = New aWorkHoursDataSet

        'Initialize some variables
        Initialize()
        ' Create and open the connection object

        dsDefault = New Deklarit.Data.DataStore(New SqlServer2005Handler, _
                                                "System.Data.SqlClient", _
                                                Configuration.ConnectionString(), _
                                                DeklaritTransaction.TransactionSlotName)

    End Sub

#End Region

#Region " IaWorkHoursDataAdapter Implementation "


    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value. Reads always report Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            '
            ' Do Nothing on Set
            ' Always use MissingMappingAction.Passthrough
            '
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value. Reads always report Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            ' Do Nothing on Set
            ' Always use MissingSchemaAction.Ignore
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so mappings added to it are discarded.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' No database call is made. The result is an array holding the DataSet's existing tables.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables As DataTable()
        tables = New DataTable(dataSet.Tables.Count - 1) {}


        'Return result
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Fill by Primary Key
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aWorkHoursDataSet _
                            , ByVal dataRecord As IDataRecord) As Integer
        Return Fill(dataSet, CLng(dataRecord("WorkHourID")))
    End Function

    ''' <summary>
    ''' Fill by Primary Key
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As aWorkHoursDataSet _
                            , ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CLng(dataRecord("WorkHourID")))
    End Function

    ''' <summary>
    ''' Fill by Primary Key
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <param name="workHourID"></param>
    ''' <remarks>This method attempts to find a record in the database based on the selected primary key fields. If a record is not found the Data Adapter is left in an invalid state and  must be initialized before Fill can be called again.</remarks>
    Public Overridable Function Fill(ByVal dataSet As aWorkHoursDataSet _
                            , ByVal workHourID As Long) As Integer Implements IaWorkHoursDataAdapter.Fill
        ' FillByWorkHourID returns False when no row has the key. That case is turned into
        ' aWorkHoursNotFoundException, formatted from the "inex" resource and the table name.
        If Not FillByWorkHourID(dataSet, workHourID) Then
            Throw New aWorkHoursNotFoundException(String.Format(CultureInfo.InvariantCulture _
                                , resourceManager.GetString("inex") _
                                , resourceManagerTables.GetString("aWorkHours")))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Fill the table - returns all records. 
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <remarks>If you pass an empty or new DataSet to this method, it will be populated with the records retreived from the database based on the SELECT statement defined.  The method will return an initialized DataSet if an empty DataSet is passed in and records found. If you pass a DataSet containing data to FillSchema, any primary keys returned from the database will be compared to the primary key field values currently in the DataTable. If matching records currently exist in the DataTable being filled, no new records will be added.</remarks>
    Public Overridable Function Fill(ByVal dataSet As aWorkHoursDataSet) As Integer Implements IaWorkHoursDataAdapter.Fill

        ' Once GetFillParameters has been called and the first parameter's Value holds a
        ' WorkHourID, this overload fills a single row by key instead of loading all rows.
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Try
                'Initialize members
                InitializeMembers()

                'Create the connection object
                connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                'Load method
                aWorkHoursSet = dataSet

                'Load Child Tables
                LoadChildAworkhours(0, -1)

                ' Load each parent and child Data Adapter. Nested classes handle populating the DataSet relations.

                'Set dataset as unchanged
                dataSet.AcceptChanges()
            Finally
                'Cleanup
                Cleanup()
            End Try

        End If

        Return 0

    End Function

    ''' <summary>
    ''' Fill by Primary Key
    ''' </summary>
    ''' <remarks>This method attempts to find a record in the database based on the selected primary key fields. If a record is not found the Data Adapter is left in an invalid state and  must be initialized before Fill can be called again.</remarks>
    Public Overridable Function FillByWorkHourID(ByVal dataSet As aWorkHoursDataSet _
                                    , ByVal workHourID As Long) As Boolean Implements IaWorkHoursDataAdapter.FillByWorkHourID
        ' Initialize members
        InitializeMembers()

        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Load method
        aWorkHoursSet = dataSet
        ' Populate base required keys
        rowaWorkHours = aWorkHoursSet.aWorkHours.NewaWorkHoursRow
        ' This row is never added to the table. It only carries the key value that the scan binds
        ' as its parameter, and it then receives the first record read.
        rowaWorkHours.WorkHourID = workHourID
        Try

            ' Load each parent and child Data Adapter. Nested classes handle populating the DataSet relations.
            LoadByWorkHourID(0, -1)
            ' Set dataset as unchanged
            dataSet.AcceptChanges()
        Finally
            ' Cleanup
            Cleanup()
        End Try

        If RcdFound42 = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Fill by non-unique key
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <param name="jobID"></param>
    ''' <remarks>If you pass an empty or new DataSet to this method, it will be populated with the records retreived from the database based on the SELECT statement defined.  The method will return an initialized DataSet if an empty DataSet is passed in and records found.  If you pass a DataSet containing data to FillByJobID, any non-primary keys returned from the database will be compared to the non-primary key field values currently in the DataTable.  If matching records currently exist in the DataTable being filled, no new records will be added.</remarks>
    Public Overridable Function FillByJobID(ByVal dataSet As aWorkHoursDataSet _
                                    , ByVal jobID As Long) As Integer Implements IaWorkHoursDataAdapter.FillByJobID
        ' Initialize members
        InitializeMembers()

        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Load method
        aWorkHoursSet = dataSet
        ' Populate base required keys
        rowaWorkHours = aWorkHoursSet.aWorkHours.NewaWorkHoursRow


        ' The detached row carries the JobID used as the query parameter. Matching records are
        ' added as new rows, and the carrier itself is filled with the first match.
        rowaWorkHours.JobID = jobID
        Try

            ' Load each parent and child Data Adapter. Nested classes handle populating the DataSet relations.
            LoadByJobID(0, -1)
            ' Set dataset as unchanged
            dataSet.AcceptChanges()
        Finally
            ' Cleanup
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Fill by non-unique key
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <param name="jobID"></param>
    ''' <param name="startRow"></param>
    ''' <param name="maxRows"></param>
    ''' <remarks>If you pass an empty or new DataSet to this method, it will be populated with the records retreived from the database based on the SELECT statement defined.  The method will return an initialized DataSet if an empty DataSet is passed in and records found.  If you pass a DataSet containing data to FillByJobID, any non-primary keys returned from the database will be compared to the non-primary key field values currently in the DataTable.  If matching records currently exist in the DataTable being filled, no new records will be added.</remarks>
    Public Overridable Function FillPageByJobID(ByVal dataSet As aWorkHoursDataSet _
                                    , ByVal jobID As Long _
                                    , ByVal startRow As Integer _
                                    , ByVal maxRows As Integer) As Integer Implements IaWorkHoursDataAdapter.FillPageByJobID
        ' Initialize members
        InitializeMembers()

        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Load method
        aWorkHoursSet = dataSet
        ' Populate base required keys
        rowaWorkHours = aWorkHoursSet.aWorkHours.NewaWorkHoursRow


        rowaWorkHours.JobID = jobID
        Try

            ' Load each parent and child Data Adapter. Nested classes handle populating the DataSet relations.
            LoadByJobID(startRow, maxRows)
            ' Set dataset as unchanged
            dataSet.AcceptChanges()
        Finally
            ' Cleanup
            Cleanup()
        End Try

        Return 0

    End Function

    Public Overridable Function GetRecordCountByJobID(ByVal jobID As Long) As Integer Implements IaWorkHoursDataAdapter.GetRecordCountByJobID
        Try
            ' Initialize members
            InitializeMembers()
            Return GetInternalRecordCountByJobID(jobID)
        Finally
            ' Cleanup
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByJobID(ByVal jobID As Long) As Integer
        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Select Command construction: configures the command, sets parameters and executes it.
        cmaWorkHoursSelect1 = connDefault.GetCommand( _
                                    "SELECT COUNT(*) FROM [aWorkHours] WITH (NOLOCK) WHERE [JobID] = @JobID " _
                                        , False)

        ' Set Parameters
        If cmaWorkHoursSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaWorkHoursSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        End If

        cmaWorkHoursSelect1.SetParameter(0, jobID)

        'Execute Query
        aWorkHoursSelect1 = cmaWorkHoursSelect1.FetchData()

        ' Load values
        If aWorkHoursSelect1.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aWorkHoursSelect1.GetInt32(0)
        End If

        ' Close Reader
        aWorkHoursSelect1.Close()

        Return recordCount

    End Function

    ''' <summary>
    ''' Fill by non-unique key
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <param name="chargeTypeID"></param>
    ''' <remarks>If you pass an empty or new DataSet to this method, it will be populated with the records retreived from the database based on the SELECT statement defined.  The method will return an initialized DataSet if an empty DataSet is passed in and records found.  If you pass a DataSet containing data to FillByChargeTypeID, any non-primary keys returned from the database will be compared to the non-primary key field values currently in the DataTable.  If matching records currently exist in the DataTable being filled, no new records will be added.</remarks>
    Public Overridable Function FillByChargeTypeID(ByVal dataSet As aWorkHoursDataSet _
                                    , ByVal chargeTypeID As Long) As Integer Implements IaWorkHoursDataAdapter.FillByChargeTypeID
        ' Initialize members
        InitializeMembers()

        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Load method
        aWorkHoursSet = dataSet
        ' Populate base required keys
        rowaWorkHours = aWorkHoursSet.aWorkHours.NewaWorkHoursRow


        rowaWorkHours.ChargeTypeID = chargeTypeID
        Try

            ' Load each parent and child Data Adapter. Nested classes handle populating the DataSet relations.
            LoadByChargeTypeID(0, -1)
            ' Set dataset as unchanged
            dataSet.AcceptChanges()
        Finally
            ' Cleanup
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Fill by non-unique key
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <param name="chargeTypeID"></param>
    ''' <param name="startRow"></param>
    ''' <param name="maxRows"></param>
    ''' <remarks>If you pass an empty or new DataSet to this method, it will be populated with the records retreived from the database based on the SELECT statement defined.  The method will return an initialized DataSet if an empty DataSet is passed in and records found.  If you pass a DataSet containing data to FillByChargeTypeID, any non-primary keys returned from the database will be compared to the non-primary key field values currently in the DataTable.  If matching records currently exist in the DataTable being filled, no new records will be added.</remarks>
    Public Overridable Function FillPageByChargeTypeID(ByVal dataSet As aWorkHoursDataSet _
                                    , ByVal chargeTypeID As Long _
                                    , ByVal startRow As Integer _
                                    , ByVal maxRows As Integer) As Integer Implements IaWorkHoursDataAdapter.FillPageByChargeTypeID
        ' Initialize members
        InitializeMembers()

        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Load method
        aWorkHoursSet = dataSet
        ' Populate base required keys
        rowaWorkHours = aWorkHoursSet.aWorkHours.NewaWorkHoursRow


        rowaWorkHours.ChargeTypeID = chargeTypeID
        Try

            ' Load each parent and child Data Adapter. Nested classes handle populating the DataSet relations.
            LoadByChargeTypeID(startRow, maxRows)
            ' Set dataset as unchanged
            dataSet.AcceptChanges()
        Finally
            ' Cleanup
            Cleanup()
        End Try

        Return 0

    End Function

    Public Overridable Function GetRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer Implements IaWorkHoursDataAdapter.GetRecordCountByChargeTypeID
        Try
            ' Initialize members
            InitializeMembers()
            Return GetInternalRecordCountByChargeTypeID(chargeTypeID)
        Finally
            ' Cleanup
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCountByChargeTypeID(ByVal chargeTypeID As Long) As Integer
        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Select Command construction: configures the command, sets parameters and executes it.
        cmaWorkHoursSelect2 = connDefault.GetCommand( _
                                    "SELECT COUNT(*) FROM [aWorkHours] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID " _
                                        , False)

        ' Set Parameters
        If cmaWorkHoursSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaWorkHoursSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))

        End If

        cmaWorkHoursSelect2.SetParameter(0, chargeTypeID)

        'Execute Query
        aWorkHoursSelect2 = cmaWorkHoursSelect2.FetchData()

        ' Load values
        If aWorkHoursSelect2.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aWorkHoursSelect2.GetInt32(0)
        End If

        ' Close Reader
        aWorkHoursSelect2.Close()

        Return recordCount

    End Function

    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IaWorkHoursDataAdapter.Fill
        ' An aWorkHoursDataSet is filled directly. Any other DataSet is filled through a temporary
        ' typed set and merged in, so it gets the aWorkHours table and rows through Merge.
        aWorkHoursSet = TryCast(dataSet, aWorkHoursDataSet)

        If Not aWorkHoursSet Is Nothing Then
            Return Fill(aWorkHoursSet)
        Else
            aWorkHoursSet = New aWorkHoursDataSet
            Fill(aWorkHoursSet)
            dataSet.Merge(aWorkHoursSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Fill a Page of data 
    ''' </summary>
    ''' <param name="dataSet"></param>
    ''' <param name="startRow"></param>
    ''' <param name="maxRows"></param>
    ''' <remarks>If you pass an empty or new DataSet to this method, it will be populated with the records retreived from the database based on the SELECT statement defined.</remarks>
    Public Overridable Function FillPage(ByVal dataSet As aWorkHoursDataSet _
                                            , ByVal startRow As Integer _
                                            , ByVal maxRows As Integer) As Integer Implements IaWorkHoursDataAdapter.FillPage
        ' Initialize members
        InitializeMembers()

        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Load method
        aWorkHoursSet = dataSet
        Try


            ' Load each parent and child Data Adapter. Nested classes handle populating the DataSet relations.
            LoadChildAworkhours(startRow, maxRows)
            ' Set dataset as unchanged
            dataSet.AcceptChanges()
        Finally
            ' Cleanup
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Returns record count
    ''' </summary>
    ''' <remarks>This method returns the count of records that would be returned by the SELECT statement passed in with no alter on the where clause conditions.  For example, if you passed in a SELECT statement that returns 1000 records the GetRecordCount method would return 1000.</remarks>
    Public Overridable Function GetRecordCount() As Integer Implements IaWorkHoursDataAdapter.GetRecordCount
        Try
            ' Initialize members
            InitializeMembers()
            Return GetInternalRecordCount()
        Finally
            ' Cleanup
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount() As Integer
        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Select Command construction: configures the command, sets parameters and executes it.
        cmaWorkHoursSelect3 = connDefault.GetCommand( _
                                    "SELECT COUNT(*) FROM [aWorkHours] WITH (NOLOCK) " _
                                    , False)


        'Execute Query
        aWorkHoursSelect3 = cmaWorkHoursSelect3.FetchData()

        ' Load values
        If aWorkHoursSelect3.IsDBNull(0) Then
            recordCount = 0
        Else
            recordCount = aWorkHoursSelect3.GetInt32(0)
        End If

        ' Close Reader
        aWorkHoursSelect3.Close()

        Return recordCount

    End Function

    ''' <summary>
    ''' The parameter array is created once and kept. Fill(aWorkHoursDataSet) reads its first
    ''' element as the WorkHourID to load.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then
            Dim dbProvFact As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim fillDataParam0 As DbParameter = dbProvFact.CreateParameter()

            fillDataParam0.ParameterName = "WorkHourID"
            fillDataParam0.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {fillDataParam0}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Update a datatable.
    ''' </summary>
    ''' <remarks>This method inserts new records, updates changed records, and deletes removed records as a transaction. To facilitate this, passing the complete record in the Type object to be updated is required.</remarks>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update, IaWorkHoursDataAdapter.Update
        ' Initialize members
        InitializeMembers()

        aWorkHoursSet = dataSet
        ' Create the connection object
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Update Command construction: configures the command, sets parameters and executes it.
        If Not aWorkHoursSet Is Nothing Then
            Try
                ' Begin transaction
                connDefault.BeginTransaction()

                ' Rows are saved one at a time inside a single transaction. Inserts, deletes and
                ' updates are chosen by row state, and unchanged rows are skipped.
                For Each rowaWorkHours In aWorkHoursSet.aWorkHours

                    ' Check if the record is new or modified
                    If Helpers.IsRowChanged(rowaWorkHours) Then

                        ' Check if the record is new, modified or deleted
                        ReadRowAworkhours()
                        If rowaWorkHours.RowState = DataRowState.Added Then ' Insert

                            InsertAworkhours()

                        ElseIf _Gxremove Then 'Delete

                            Delete()

                        Else ' Update

                            UpdateAworkhours()

                        End If

                    End If
                Next

                ' AcceptChanges runs only after every changed row has been written. If an
                ' exception occurs earlier, the rows keep their Added, Modified or Deleted state,
                ' and the transaction is rolled back.
                connDefault.Commit()
                dataSet.AcceptChanges()

            Catch ex As Exception

                ' Rollback in the case of an error
                connDefault.Rollback()

                ' Rethrow exception
                Throw ex
            Finally
                ' Cleanup
                Cleanup()
            End Try

        Else
            ' A null DataSet is rejected here, after the connection has been obtained but before
            ' any transaction begins.
            Cleanup()
            Throw New ArgumentException(resourceManager.GetString("nulldset"))

        End If

        Return 0

    End Function

#End Region


#Region "Methods"

    Private Sub LoadRowAworkhours()
        AddRowAworkhours()
    End Sub

    ''' <summary>
    ''' Captures the statement mode and the original column values that
    ''' CheckOptimisticConcurrencyAworkhours compares against the database, and decides whether the
    ''' row is a delete.
    ''' </summary>
    Private Sub ReadRowAworkhours()

        Gx_mode = Mode.FromRowState(rowaWorkHours.RowState)

        If rowaWorkHours.RowState <> DataRowState.Deleted Then
            ' The time of day is stripped before saving, which matches the DbType.Date parameter.
            ' This runs before the originals are captured, so for Added rows the captured value is
            ' the date-only one.
            rowaWorkHours("WorkHourDate") = DateTimeUtil.ResetTimeObject(rowaWorkHours("WorkHourDate"))

        End If
        ' A row in the Added state has no Original version in ADO.NET and reading it would throw.
        ' New rows therefore use their current values as the "originals" for the concurrency
        ' check.
        If rowaWorkHours.RowState <> DataRowState.Added Then

            m__WorkHourDateOriginal = rowaWorkHours("WorkHourDate", DataRowVersion.Original)
            m__WorkHourTaskOriginal = rowaWorkHours("WorkHourTask", DataRowVersion.Original)
            m__WorkHourQuantityOriginal = rowaWorkHours("WorkHourQuantity", DataRowVersion.Original)
            m__WorkHourNameOriginal = rowaWorkHours("WorkHourName", DataRowVersion.Original)
            m__ChargeTypeIDOriginal = rowaWorkHours("ChargeTypeID", DataRowVersion.Original)
            m__JobIDOriginal = rowaWorkHours("JobID", DataRowVersion.Original)

        Else

            m__WorkHourDateOriginal = rowaWorkHours("WorkHourDate")
            m__WorkHourTaskOriginal = rowaWorkHours("WorkHourTask")
            m__WorkHourQuantityOriginal = rowaWorkHours("WorkHourQuantity")
            m__WorkHourNameOriginal = rowaWorkHours("WorkHourName")
            m__ChargeTypeIDOriginal = rowaWorkHours("ChargeTypeID")
            m__JobIDOriginal = rowaWorkHours("JobID")

        End If

        _Gxremove = (rowaWorkHours.RowState = DataRowState.Deleted)

        If _Gxremove Then
            ' A deleted row no longer exposes its current values, so a detached copy built from
            ' the original version stands in for it. The DELETE key, the concurrency check and the
            ' event handlers all read from this copy.
            rowaWorkHours = DataSetUtil.CloneOriginalDataRow(rowaWorkHours)
        End If

    End Sub

    ''' <summary>
    ''' This runs only after a statement reported a foreign-key failure, and it always ends in an
    ''' exception. The ChargeType parent is checked before the Job parent, so when both are missing
    ''' the aChargeType exception is the one raised. If both parents exist, a generic
    ''' ForeignKeyNotFoundException is thrown.
    ''' </summary>
    Private Sub CheckIntegrityErrorsAworkhours()

        Dim cmd As ReadWriteCommand
        Dim rdr As IDataReader

        ' Check the parent aChargeType
        cmd = connDefault.GetCommand( _
                "SELECT [ChargeTypeID] FROM [aChargeType] WITH (NOLOCK) WHERE [ChargeTypeID] = @ChargeTypeID " _
                , False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))

        End If

        cmd.SetParameter(0, rowaWorkHours("ChargeTypeID"))

        rdr = cmd.FetchData()
        If Not cmd.HasMoreRows Then
            rdr.Close()
            ' No parent record was found. Signal a foreign key not found exception to the caller.
            Throw New aChargeTypeForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture _
                                , resourceManager.GetString("inex") _
                                , resourceManagerTables.GetString("aChargeType")))
        End If
        ' Close reader
        rdr.Close()
        ' Check the parent aJobs
        cmd = connDefault.GetCommand( _
                "SELECT [JobID] FROM [aJobs] WITH (NOLOCK) WHERE [JobID] = @JobID " _
                , False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        End If

        cmd.SetParameter(0, rowaWorkHours("JobID"))

        rdr = cmd.FetchData()
        If Not cmd.HasMoreRows Then
            rdr.Close()
            ' No parent record was found. Signal a foreign key not found exception to the caller.
            Throw New aJobsForeignKeyNotFoundException(String.Format(CultureInfo.InvariantCulture _
                                , resourceManager.GetString("inex") _
                                , resourceManagerTables.GetString("aJobs")))
        End If
        ' Close reader
        rdr.Close()

        ' No referential errors have been found.
        ' Signal a foreign key not found exception to the caller with a generic message.
        Throw New ForeignKeyNotFoundException(resourceManager.GetString("refinterror"))
    End Sub

    ''' <summary>
    ''' Reads one row by WorkHourID into the working row and sets RcdFound42 to 1 if it exists or 0
    ''' otherwise. The reader is closed in both cases.
    ''' </summary>
    Private Sub GetByPrimaryKey()

        Dim cmd As ReadWriteCommand
        Dim rdr As IDataReader
        cmd = connDefault.GetCommand( _
            "SELECT [WorkHourID], [WorkHourDate], [WorkHourTask], [WorkHourQuantity], [WorkHourName], [ChargeTypeID], [JobID] FROM [aWorkHours] WITH (NOLOCK) WHERE [WorkHourID] = @WorkHourID " _
            , False)

        If cmd.IDbCommand.Parameters.Count = 0 Then

            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourID", DbType.Int64))

        End If


        cmd.SetParameter(0, rowaWorkHours("WorkHourID"))

        rdr = cmd.FetchData()
        If cmd.HasMoreRows Then
            RcdFound42 = 1


            rowaWorkHours("WorkHourID") = dsDefault.Db.GetInt64(rdr, 0)
            rowaWorkHours("WorkHourDate") = dsDefault.Db.GetDateTime(rdr, 1)
            rowaWorkHours("WorkHourTask") = dsDefault.Db.GetString(rdr, 2)
            rowaWorkHours("WorkHourQuantity") = dsDefault.Db.GetDecimal(rdr, 3)
            rowaWorkHours("WorkHourName") = dsDefault.Db.GetString(rdr, 4)
            rowaWorkHours("ChargeTypeID") = dsDefault.Db.GetInt64(rdr, 5)
            rowaWorkHours("JobID") = dsDefault.Db.GetInt64(rdr, 6)

            sMode42 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode42
        Else
            RcdFound42 = 0

        End If

        rdr.Close()
    End Sub


    Private Sub CheckOptimisticConcurrencyAworkhours()
        Dim cmd As ReadWriteCommand
        Dim rdr As IDataReader
        If Not Gx_mode = StatementType.Insert Then

            ' UPDLOCK holds an update lock on the row until the surrounding transaction ends, so
            ' no other writer can change it between this check and the UPDATE or DELETE that
            ' follows.
            cmd = connDefault.GetCommand( _
                "SELECT [WorkHourID], [WorkHourDate], [WorkHourTask], [WorkHourQuantity], [WorkHourName], [ChargeTypeID], [JobID] FROM [aWorkHours] WITH (UPDLOCK) WHERE [WorkHourID] = @WorkHourID " _
                , False)

            If cmd.IDbCommand.Parameters.Count = 0 Then

                cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourID", DbType.Int64))

            End If

            cmd.SetParameter(0, rowaWorkHours("WorkHourID"))

            rdr = cmd.FetchData()
            ' A row held by another session raises the locked exception, not the changed one, so
            ' callers can tell "try again later" apart from "reload first".
            If cmd.Locked Then
                rdr.Close()
                Throw New aWorkHoursDataLockedException(String.Format(CultureInfo.InvariantCulture _
                                                , resourceManager.GetString("lock") _
                                                , resourceManagerTables.GetString("aWorkHours")))
            End If


            _Condition = False
            ' Once no row came back, the check is already true and short-circuits, so the reader
            ' columns are never read. Splitting the test across _Condition and the next If keeps
            ' that short-circuit for the JobID column too.
            If Not cmd.HasMoreRows _
                OrElse (Not DateTimeUtil.ObjectDateEquals(m__WorkHourDateOriginal, dsDefault.Db.GetDateTime(rdr, 1))) _
                OrElse (Not StringUtil.ObjectStringEquals(m__WorkHourTaskOriginal, dsDefault.Db.GetString(rdr, 2))) _
                OrElse (Not m__WorkHourQuantityOriginal.Equals(dsDefault.Db.GetDecimal(rdr, 3))) _
                OrElse (Not StringUtil.ObjectStringEquals(m__WorkHourNameOriginal, dsDefault.Db.GetString(rdr, 4))) _
                OrElse (Not m__ChargeTypeIDOriginal.Equals(dsDefault.Db.GetInt64(rdr, 5))) Then
                _Condition = True

            End If

            ' A missing row or any column that differs from the values read at load time raises
            ' the changed exception. Each column is compared separately, so a change to any single
            ' field is enough.
            If (_Condition _
                    OrElse (Not m__JobIDOriginal.Equals(dsDefault.Db.GetInt64(rdr, 6)))) Then
                rdr.Close()
                Throw New aWorkHoursDataChangedException(String.Format(CultureInfo.InvariantCulture _
                                , resourceManager.GetString("waschg") _
                                , resourceManagerTables.GetString("aWorkHours")))

            End If
            rdr.Close()

        End If

    End Sub

    ''' <summary>
    ''' Order matters here. The Updating event fires first, then the INSERT runs, then foreign-key
    ''' failures are traced to a specific parent, and only then does Updated fire.
    ''' </summary>
    Private Sub InsertAworkhours()

        ' Gx_mode is Insert for added rows, so this call performs no database read. It is kept so
        ' inserts follow the same sequence as updates and deletes.
        CheckOptimisticConcurrencyAworkhours()

        AfterConfirmAworkhours()

        Dim cmd As ReadWriteCommand
        Dim rdr As IDataReader
        cmd = connDefault.GetCommand( _
                "INSERT INTO [aWorkHours] ([WorkHourDate], [WorkHourTask], [WorkHourQuantity], [WorkHourName], [ChargeTypeID], [JobID]) VALUES (@WorkHourDate, @WorkHourTask, @WorkHourQuantity, @WorkHourName, @ChargeTypeID, @JobID); SELECT SCOPE_IDENTITY()" _
                , False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourDate", DbType.Date))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourTask", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourQuantity", DbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourName", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        End If

        ' Ignore Foreign key errors - they will be checked later
        ' Ignore duplicate key errors - they will be checked later
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError Or ErrorMask.DupKeyError

        cmd.SetParameterDateObject(0, rowaWorkHours("WorkHourDate"))

        cmd.SetParameter(1, rowaWorkHours("WorkHourTask"))

        cmd.SetParameter(2, rowaWorkHours("WorkHourQuantity"))

        cmd.SetParameter(3, rowaWorkHours("WorkHourName"))

        cmd.SetParameter(4, rowaWorkHours("ChargeTypeID"))

        cmd.SetParameter(5, rowaWorkHours("JobID"))

        rdr = cmd.FetchData()

        ' Check for foreign key errors
        If Not (cmd.ForeignKeyError OrElse cmd.DupKey) Then
            ' SCOPE_IDENTITY() returns a numeric value, which arrives as Decimal and is narrowed
            ' to Long. The new key is written back into the DataSet row so the caller sees the
            ' identity the server assigned.
            rowaWorkHours.WorkHourID = CType(rdr.GetDecimal(0), Long)
            rdr.Close()

        End If

        'Check for foreign key errors
        If cmd.ForeignKeyError Then
            'Chases errors
            CheckIntegrityErrorsAworkhours()
        End If
        If cmd.DupKey Then Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", resourceManagerTables.GetString("aWorkHours")))

        ' The Updated event fires only after the statement and any integrity check have passed. It
        ' receives the row with its server-assigned key.
        OnaWorkHoursUpdated(New aWorkHoursEventArgs(rowaWorkHours, StatementType.Insert))

        EndLevelAworkhours()

    End Sub

    Private Sub UpdateAworkhours()

        CheckOptimisticConcurrencyAworkhours()

        AfterConfirmAworkhours()
        Dim cmd As ReadWriteCommand
        cmd = connDefault.GetCommand( _
            "UPDATE [aWorkHours] SET [WorkHourDate]=@WorkHourDate, [WorkHourTask]=@WorkHourTask, [WorkHourQuantity]=@WorkHourQuantity, [WorkHourName]=@WorkHourName, [ChargeTypeID]=@ChargeTypeID, [JobID]=@JobID " _
            & " WHERE [WorkHourID] = @WorkHourID" _
            , False)

        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourDate", DbType.Date))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourTask", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourQuantity", DbType.Decimal))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourName", DbType.AnsiString, 250))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourID", DbType.Int64))

        End If

        ' Ignore Foreign key errors - they will be checked later
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError

        cmd.SetParameterDateObject(0, rowaWorkHours("WorkHourDate"))

        cmd.SetParameter(1, rowaWorkHours("WorkHourTask"))

        cmd.SetParameter(2, rowaWorkHours("WorkHourQuantity"))

        cmd.SetParameter(3, rowaWorkHours("WorkHourName"))

        cmd.SetParameter(4, rowaWorkHours("ChargeTypeID"))

        cmd.SetParameter(5, rowaWorkHours("JobID"))

        cmd.SetParameter(6, rowaWorkHours("WorkHourID"))

        ' Execute Update
        cmd.ExecuteStmt()


        'Check for foreign key errors
        If cmd.ForeignKeyError Then
            'Chases errors
            CheckIntegrityErrorsAworkhours()
        End If

        OnaWorkHoursUpdated(New aWorkHoursEventArgs(rowaWorkHours, StatementType.Update))

        EndLevelAworkhours()

    End Sub

    Private Sub Delete()
        ' Gx_mode is forced to Delete so the concurrency check runs and the Updating event reports
        ' a delete.
        Gx_mode = StatementType.Delete

        CheckOptimisticConcurrencyAworkhours()

        AfterConfirmAworkhours()

        Dim cmd As ReadWriteCommand
        cmd = connDefault.GetCommand( _
            "DELETE FROM [aWorkHours] " _
            & " WHERE [WorkHourID] = @WorkHourID" _
            , False)

        ' Set Parameters
        If cmd.IDbCommand.Parameters.Count = 0 Then
            cmd.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourID", DbType.Int64))

        End If

        ' Ignore Foreign key errors - they will be checked later
        cmd.ErrorMask = cmd.ErrorMask Or ErrorMask.ForeignKeyError

        cmd.SetParameter(0, rowaWorkHours("WorkHourID"))

        ' Execute delete exec
        cmd.ExecuteStmt()
        If cmd.ForeignKeyError Then Throw New Deklarit.InvalidDeleteException()

        ' For deletes, the event receives the detached copy of the original values, not the row in
        ' the caller's DataSet.
        OnaWorkHoursUpdated(New aWorkHoursEventArgs(rowaWorkHours, StatementType.Delete))

        rowaWorkHours.Delete()


        sMode42 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAworkhours()
        Gx_mode = sMode42

    End Sub


    Private Sub EndLevelAworkhours()
        IsModified = 0
        Return
    End Sub

    ''' <summary>
    ''' Builds the key lookup as a scan, so a single-row fetch goes through the same load path as
    ''' the multi-row fills.
    ''' </summary>
    Private Sub ScanByWorkHourID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[WorkHourID] = @WorkHourID" 'FieldsPlaceHolder:FieldsPlaceHolder42,WhereStringPlaceHolder:WhereStringPlaceHolder42

        ' A negative maxRows means no limit, so the unpaged SELECT is used. Callers that want
        ' every row pass -1.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString42 & "  FROM [aWorkHours] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkHourID]"

            Else
                ' Paging for a nonzero start uses ROW_NUMBER over WorkHourID, which is 1-based.
                ' For example, startRow 20 and maxRows 10 gives DK_PAGENUM BETWEEN 21 AND 30. The
                ' first page instead uses TOP with the same ORDER BY, so both branches return rows
                ' in the same order.
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString42 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[WorkHourID] ) AS DK_PAGENUM  " & " FROM [aWorkHours] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

            End If
        Else
            scmdbuf = "SELECT " + m_SelectString42 & " FROM [aWorkHours] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkHourID] "

        End If

        cmaWorkHoursSelect6 = connDefault.GetCommand(scmdbuf, False)

        If cmaWorkHoursSelect6.IDbCommand.Parameters.Count = 0 Then
            cmaWorkHoursSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourID", DbType.Int64))
        End If
        cmaWorkHoursSelect6.SetParameter(0, rowaWorkHours("WorkHourID"))


        aWorkHoursSelect6 = cmaWorkHoursSelect6.FetchData()

        RcdFound42 = 0
        ' This loads the first record into the key-carrier row. LoadDataAworkhours then reads that
        ' same record again before adding it, so the first row is not skipped.
        ScanLoadAworkhours()

        LoadDataAworkhours(maxRows)

    End Sub

    Private Sub ScanByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[ChargeTypeID] = @ChargeTypeID" 'FieldsPlaceHolder:FieldsPlaceHolder42,WhereStringPlaceHolder:WhereStringPlaceHolder42

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString42 & "  FROM [aWorkHours] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkHourID]"

            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString42 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[WorkHourID] ) AS DK_PAGENUM  " & " FROM [aWorkHours] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

            End If
        Else
            scmdbuf = "SELECT " + m_SelectString42 & " FROM [aWorkHours] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkHourID] "

        End If

        cmaWorkHoursSelect6 = connDefault.GetCommand(scmdbuf, False)

        If cmaWorkHoursSelect6.IDbCommand.Parameters.Count = 0 Then
            cmaWorkHoursSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
        End If
        cmaWorkHoursSelect6.SetParameter(0, rowaWorkHours("ChargeTypeID"))


        aWorkHoursSelect6 = cmaWorkHoursSelect6.FetchData()

        RcdFound42 = 0
        ScanLoadAworkhours()

        LoadDataAworkhours(maxRows)

    End Sub

    Private Sub ScanByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = " WHERE TM1.[JobID] = @JobID" 'FieldsPlaceHolder:FieldsPlaceHolder42,WhereStringPlaceHolder:WhereStringPlaceHolder42

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString42 & "  FROM [aWorkHours] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkHourID]"

            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString42 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[WorkHourID] ) AS DK_PAGENUM  " & " FROM [aWorkHours] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

            End If
        Else
            scmdbuf = "SELECT " + m_SelectString42 & " FROM [aWorkHours] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkHourID] "

        End If

        cmaWorkHoursSelect6 = connDefault.GetCommand(scmdbuf, False)

        If cmaWorkHoursSelect6.IDbCommand.Parameters.Count = 0 Then
            cmaWorkHoursSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaWorkHoursSelect6.SetParameter(0, rowaWorkHours("JobID"))


        aWorkHoursSelect6 = cmaWorkHoursSelect6.FetchData()

        RcdFound42 = 0
        ScanLoadAworkhours()

        LoadDataAworkhours(maxRows)

    End Sub

    ''' <summary>
    ''' With an empty filter, this scans the whole table in WorkHourID order.
    ''' </summary>
    Private Sub ScanStartAworkhours(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = "" 'WhereStringPlaceHolder:WhereStringPlaceHolder42

        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " + m_SelectString42 & "  FROM [aWorkHours] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkHourID]"

            Else
                scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString42 & ", ROW_NUMBER() OVER " & " ( " & " ORDER BY TM1.[WorkHourID] ) AS DK_PAGENUM  " & " FROM [aWorkHours] TM1 WITH (NOLOCK) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

            End If
        Else
            scmdbuf = "SELECT " + m_SelectString42 & " FROM [aWorkHours] TM1 WITH (NOLOCK)" & m_WhereString & " ORDER BY TM1.[WorkHourID] "

        End If

        cmaWorkHoursSelect6 = connDefault.GetCommand(scmdbuf, False)


        aWorkHoursSelect6 = cmaWorkHoursSelect6.FetchData()

        RcdFound42 = 0
        ScanLoadAworkhours()

        LoadDataAworkhours(maxRows)

    End Sub


    Private Sub ScanNextAworkhours()
        ' HasMoreRows must track Read(), because ScanLoadAworkhours decides whether a record
        ' exists from this flag, not from the reader.
        cmaWorkHoursSelect6.HasMoreRows = aWorkHoursSelect6.Read()
        RcdFound42 = 0
        ScanLoadAworkhours()

    End Sub

    ''' <summary>
    ''' Copies the reader's current record into the working row by ordinal, in the same order as
    ''' m_SelectString42. When the reader has no row, the working row is left untouched and
    ''' RcdFound42 stays 0.
    ''' </summary>
    Private Sub ScanLoadAworkhours()
        Gx_mode = StatementType.Select
        If cmaWorkHoursSelect6.HasMoreRows Then
            RcdFound42 = 1
            rowaWorkHours("WorkHourID") = dsDefault.Db.GetInt64(aWorkHoursSelect6, 0)
            rowaWorkHours("WorkHourDate") = dsDefault.Db.GetDateTime(aWorkHoursSelect6, 1)
            rowaWorkHours("WorkHourTask") = dsDefault.Db.GetString(aWorkHoursSelect6, 2)
            rowaWorkHours("WorkHourQuantity") = dsDefault.Db.GetDecimal(aWorkHoursSelect6, 3)
            rowaWorkHours("WorkHourName") = dsDefault.Db.GetString(aWorkHoursSelect6, 4)
            rowaWorkHours("ChargeTypeID") = dsDefault.Db.GetInt64(aWorkHoursSelect6, 5)
            rowaWorkHours("JobID") = dsDefault.Db.GetInt64(aWorkHoursSelect6, 6)

        End If

    End Sub

    Private Sub ScanEndAworkhours()

        aWorkHoursSelect6.Close()

    End Sub

    Private Sub AfterConfirmAworkhours()
        ' The Updating event fires before the INSERT, UPDATE or DELETE runs, with the statement
        ' type taken from Gx_mode. A handler that throws stops the save, and the surrounding
        ' transaction is rolled back.
        OnaWorkHoursUpdating(New aWorkHoursEventArgs(rowaWorkHours, Gx_mode))

    End Sub

    Private Sub CreateNewRowAworkhours()
        rowaWorkHours = aWorkHoursSet.aWorkHours.NewaWorkHoursRow
    End Sub

    ''' <summary>
    ''' A fresh detached row receives the first record before the scan begins. Rows are only added
    ''' to the table inside LoadDataAworkhours.
    ''' </summary>
    Private Sub LoadChildAworkhours(ByVal startRow As Integer, ByVal maxRows As Integer)

        CreateNewRowAworkhours()
        Dim enforceConstraints As Boolean = aWorkHoursSet.EnforceConstraints
        ' BeginLoadData suspends constraints and index upkeep while rows are added. EndLoadData
        ' re-checks them and can throw if the loaded rows break a constraint, so this must stay
        ' paired around the scan. The caller's EnforceConstraints setting is restored afterwards.
        aWorkHoursSet.aWorkHours.BeginLoadData()
        ScanStartAworkhours(startRow, maxRows)
        aWorkHoursSet.aWorkHours.EndLoadData()
        aWorkHoursSet.EnforceConstraints = enforceConstraints
    End Sub

    Private Sub LoadDataAworkhours(ByVal maxRows As Integer)

        Dim recordCount As Integer = 0
        If Not RcdFound42 = 0 Then
            ScanLoadAworkhours()

            ' maxRows = -1 never equals the counter, so every remaining row is read. maxRows = 0
            ' stops before any row is added. Each pass adds the filled row, then creates a fresh
            ' detached row to receive the next record.
            While (Not RcdFound42 = 0) AndAlso Not recordCount = maxRows
                recordCount = recordCount + 1
                LoadRowAworkhours()
                CreateNewRowAworkhours()
                ScanNextAworkhours()

            End While

        End If
        ' The last ScanNext leaves RcdFound42 at 0 even after rows were loaded. It is set back to
        ' 1 here so FillByWorkHourID can report whether anything was found.
        If recordCount > 0 Then
            RcdFound42 = 1

        End If
        ScanEndAworkhours()

        If aWorkHoursSet.aWorkHours.Count > 0 Then
            ' The current row ends as the last row in the table. That row may have been in the
            ' DataSet before this fill.
            rowaWorkHours = aWorkHoursSet.aWorkHours(aWorkHoursSet.aWorkHours.Count - 1)


        End If


    End Sub

    Private Sub LoadByWorkHourID(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Same load pattern as LoadChildAworkhours: constraints are suspended during the scan and
        ' the caller's EnforceConstraints setting is restored after it.
        Dim enforceContraints As Boolean = aWorkHoursSet.EnforceConstraints
        'remove constraints.
        aWorkHoursSet.aWorkHours.BeginLoadData()
        ScanByWorkHourID(startRow, maxRows)
        aWorkHoursSet.aWorkHours.EndLoadData()
        aWorkHoursSet.EnforceConstraints = enforceContraints

        'Load the last record.
        If aWorkHoursSet.aWorkHours.Count > 0 Then
            rowaWorkHours = aWorkHoursSet.aWorkHours(aWorkHoursSet.aWorkHours.Count - 1)

        End If

    End Sub

    Private Sub LoadByJobID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceContraints As Boolean = aWorkHoursSet.EnforceConstraints
        'remove constraints.
        aWorkHoursSet.aWorkHours.BeginLoadData()
        ScanByJobID(startRow, maxRows)
        aWorkHoursSet.aWorkHours.EndLoadData()
        aWorkHoursSet.EnforceConstraints = enforceContraints

        'Load the last record.
        If aWorkHoursSet.aWorkHours.Count > 0 Then
            rowaWorkHours = aWorkHoursSet.aWorkHours(aWorkHoursSet.aWorkHours.Count - 1)

        End If

    End Sub

    Private Sub LoadByChargeTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim enforceContraints As Boolean = aWorkHoursSet.EnforceConstraints
        'remove constraints.
        aWorkHoursSet.aWorkHours.BeginLoadData()
        ScanByChargeTypeID(startRow, maxRows)
        aWorkHoursSet.aWorkHours.EndLoadData()
        aWorkHoursSet.EnforceConstraints = enforceContraints

        'Load the last record.
        If aWorkHoursSet.aWorkHours.Count > 0 Then
            rowaWorkHours = aWorkHoursSet.aWorkHours(aWorkHoursSet.aWorkHours.Count - 1)

        End If

    End Sub

    Private Sub AddRowAworkhours()


        aWorkHoursSet.aWorkHours.AddaWorkHoursRow(rowaWorkHours)

    End Sub


    Private Sub OnaWorkHoursUpdated(ByVal e As aWorkHoursEventArgs)
        If Not aWorkHoursUpdatedEvent Is Nothing Then
            RaiseEvent aWorkHoursUpdated(Me, e)

        End If

    End Sub

    Private Sub OnaWorkHoursUpdating(ByVal e As aWorkHoursEventArgs)
        If Not aWorkHoursUpdatingEvent Is Nothing Then
            RaiseEvent aWorkHoursUpdating(Me, e)

        End If

    End Sub


#End Region

#Region " Public Helper Classes "

    ''' <summary>
    ''' aWorkHoursEventArgs
    ''' </summary>
    Public Class aWorkHoursEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Carries the affected row and statement type to aWorkHoursUpdating and aWorkHoursUpdated
        ''' handlers.
        ''' </summary>
        Private m_statementType As StatementType
        Private m_dataRow As aWorkHoursDataSet.aWorkHoursRow
        Public Sub New(ByVal row As aWorkHoursDataSet.aWorkHoursRow _
            , ByVal statementType As StatementType)

            m_dataRow = row
            m_statementType = statementType
        End Sub

        Public ReadOnly Property StatementType() As StatementType
            Get
                Return m_statementType
            End Get
        End Property

        Public Property Row() As aWorkHoursDataSet.aWorkHoursRow
            Get
                Return m_dataRow
            End Get
            Set(ByVal Value As aWorkHoursDataSet.aWorkHoursRow)
                m_dataRow = Value
            End Set
        End Property
    End Class

    Public Delegate Sub aWorkHoursUpdateEventHandler(ByVal sender As Object, ByVal e As aWorkHoursEventArgs)

#End Region

#Region " Public Fascade Classes "
    ''' <summary>
    ''' Raised by Fill when no aWorkHours row has the requested WorkHourID.
    ''' </summary>
    <Serializable()> _
     Public Class aWorkHoursNotFoundException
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
    ''' Raised when a saved row's ChargeTypeID has no matching aChargeType record.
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
    ''' Raised when a saved row's JobID has no matching aJobs record.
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
    ''' Raised when a foreign-key failure is reported but both parent records exist.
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
    ''' Raised when the row is held by another session's lock at save time.
    ''' </summary>
    <Serializable()> _
    Public Class aWorkHoursDataLockedException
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
    ''' Raised when the row was deleted or any column changed since it was loaded.
    ''' </summary>
    <Serializable()> _
    Public Class aWorkHoursDataChangedException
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

#Region " Dispose & Cleanup "

    ''' <summary>
    ''' Cleanup
    ''' </summary>
    ''' <remarks>This method determines which connections and commands should be closed and disposed, closes and disposes of them.</remarks>
    Protected Sub Cleanup()
        ' Disposing the DataStore releases the connection and commands made by the current call.
        ' Every public load, count and save reaches this in a Finally block, and the
        ' null-DataSet path of Update calls it before throwing.
        dsDefault.Dispose()
    End Sub

#End Region

#Region " Initialization "


    ''' <summary>
    ''' Initialize Members
    ''' </summary>
    ''' <remarks>This method initializes some member variables to value types</remarks>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        RcdFound42 = 0
        scmdbuf = ""
        recordCount = 0
        _Gxremove = False
        m__WorkHourDateOriginal = New Object()
        m__WorkHourTaskOriginal = New Object()
        m__WorkHourQuantityOriginal = New Object()
        m__WorkHourNameOriginal = New Object()
        m__ChargeTypeIDOriginal = New Object()
        m__JobIDOriginal = New Object()
        _Condition = False
        IsModified = 0
        m_WhereString = ""

        ' When no transaction was assigned, one stored in the thread's named data slot is picked
        ' up, again on each call. Work on this thread then joins that outer transaction.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Check if an external Transaction exists.
            Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True

        End If

    End Sub

#End Region

End Class
