' Loads rows of the aWeldTypes table into a typed aWeldTypesDataSet and writes changed rows back,
' acting as an IDataAdapter. Each Fill, FillPage, GetRecordCount and Update call starts with
' InitializeMembers, which builds a fresh DataStore and resolves the transaction. It then takes a
' connection bound to that transaction and ends with Cleanup. Reads build a SELECT, optionally
' limited with TOP or a ROW_NUMBER page, and copy rows in through the scan methods, which share
' the fields rowaWeldTypes, RcdFound60 and the scan reader. Update walks the changed rows inside
' one transaction, checks updates and deletes against the originally loaded description under an
' update lock, and raises aWeldTypesUpdating before and aWeldTypesUpdated after each statement.
Option Explicit On
Option Strict Off

Imports System.Reflection
Imports System.Globalization
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils


''' <summary>
''' Per-call state lives in instance fields, so the rows, readers and modes of one call are
''' overwritten by the next call on the same instance.
''' </summary>
Public Class aWeldTypesDataAdapter
    Implements IDataAdapter, IaWeldTypesDataAdapter
    ''' <summary>
    ''' Typed set the current call reads into or writes from; every Fill, FillPage and Update
    ''' reassigns it to the caller's set after InitializeMembers has replaced it.
    ''' </summary>
    Private aWeldTypesSet As aWeldTypesDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection on each call; either set by the caller through Transaction
    ''' or taken from the thread slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, which makes Initialize read the
    ''' slot again on the next call instead of keeping the earlier value.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ' Strongly Typed DataRows
    Private rowaWeldTypes As aWeldTypesDataSet.aWeldTypesRow

    ' Command Parameters
    Private fillDataParameters As DbParameter()

    ' Data Adapter Select Strings
    Private ReadOnly m_SelectString60 As String = "TM1.[WeldTypeID], TM1.[WeldTypeDescription]"


    '* Event Declarations  */


    Public Event aWeldTypesUpdated As aWeldTypesUpdateEventHandler

    ''' <summary>
    ''' Raised before each INSERT, UPDATE or DELETE with the row and Gx_mode; aWeldTypesUpdated is
    ''' raised after the statement. Both run inside the Update transaction, so an exception thrown
    ''' by a handler rolls back the whole batch.
    ''' </summary>
    Public Event aWeldTypesUpdating As aWeldTypesUpdateEventHandler


    '* Declare variables  */

    Private RcdFound60 As Short
    Private IsModified As Short
    ''' <summary>
    ''' Result of the last COUNT(*) query, 0 when the database returns DBNull.
    ''' </summary>
    Private recordCount As Integer
    ''' <summary>
    ''' SQL text assembled by ScanByWeldTypeID and ScanStartAweldtypes before the command is
    ''' created.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' True while Update is handling a deleted row; it sends that row to Delete instead of
    ''' UpdateAweldtypes.
    ''' </summary>
    Private _Gxremove As Boolean

    ''' <summary>
    ''' Created anew by InitializeMembers on every operation and disposed by Cleanup at its end.
    ''' </summary>
    Private dsDefault As DataStore
    ''' <summary>
    ''' Supplies message templates such as "inex", "lock", "waschg", "del" and "nulldset";
    ''' resourceManagerTables supplies the table display name formatted into them.
    ''' </summary>
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' Connection for the current call; Update begins, commits and rolls back its transaction on
    ''' it.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    Private cmaWeldTypesSelect1 As ReadWriteCommand
    Private aWeldTypesSelect1 As IDataReader
    ''' <summary>
    ''' Scan command and reader are fields because ScanStart or ScanByWeldTypeID open them,
    ''' ScanNextAweldtypes advances them and ScanEndAweldtypes closes them.
    ''' </summary>
    Private cmaWeldTypesSelect4 As ReadWriteCommand
    Private aWeldTypesSelect4 As IDataReader

    ''' <summary>
    ''' Statement type of the row being processed; it goes into the Updating event args and makes
    ''' CheckOptimisticConcurrencyAweldtypes skip its query when it is Insert.
    ''' </summary>
    Private Gx_mode As StatementType
    Private sMode60 As StatementType
    ''' <summary>
    ''' Declared without a type, so under Option Strict Off it is Object; holds the description as
    ''' loaded, which the concurrency check compares with the stored value.
    ''' </summary>
    Private m__WeldTypeDescriptionOriginal

    ''' <summary>
    ''' No setup happens here; InitializeMembers runs at the start of each operation instead.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Replaces aWeldTypesSet with an empty set, which callers then overwrite with their own.
    ''' Initialize resets the per-call fields and resolves the transaction before any connection is
    ''' requested.
    ''' </summary>
    Private Sub InitializeMembers()
        Me.aWeldTypesSet = New aWeldTypesDataSet()
        Me.Initialize()

        ' Builds a SQL Server store over the SqlClient provider using the configured connection
        ' string and the transaction slot name.
        dsDefault = New DataStore(New SqlServer2005Handler, _
           "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    End Sub

    '* Transaction
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            ' An explicit assignment clears m_TransactionFromSlot, so later calls keep this
            ' transaction. Assigning Nothing lets Initialize fall back to the thread slot again.
            Me.daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property

    '
    ' * ADO.NET DataAdapter Methods
    '

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Both properties return fixed values, and their setters discard whatever is assigned.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on every read, so no mappings are kept between reads.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim tm As System.Data.Common.DataTableMappingCollection
            tm = New System.Data.Common.DataTableMappingCollection()
            Return tm
        End Get
    End Property

    ''' <summary>
    ''' Makes no database query and ignores schemaType; it returns the tables the set already holds.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables As DataTable()
        ' VB array bounds are upper indexes, so Count - 1 gives Count slots; a set with no tables
        ' gives bound -1, which is an empty array.
        tables = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function


    '* Public Fill Methods
    '* <param name="dataSet">Strongly typed DataSet</param>
    '* <param name="dataRecord">IDataRecord to read primary key from.</param>  
    Public Overridable Function Fill(ByVal dataSet As aWeldTypesDataSet, ByVal dataRecord As IDataRecord) As Integer
        ' Only the WeldTypeID column is read; CType throws if it is DBNull or not convertible to
        ' Long.
        Return Fill(dataSet, CType(dataRecord("WeldTypeID"), Long))
    End Function

    '* Public Fill Methods
    '* <param name="dataSet">Strongly typed DataSet</param>
    '* <param name="dataRow">DataRow to read primary key from.</param>  
    Public Overridable Function Fill(ByVal dataSet As aWeldTypesDataSet, ByVal dataRecord As DataRow) As Integer
        Return Fill(dataSet, CType(dataRecord("WeldTypeID"), Long))
    End Function


    '* Public Fill Methods
    '* <param name="dataSet">Strongly typed DataSet</param>
    '* <param name="weldTypeID">WeldTypeID to search for.</param>  
    Public Overridable Function Fill(ByVal dataSet As aWeldTypesDataSet, ByVal weldTypeID As Long) As Integer _
                        Implements IaWeldTypesDataAdapter.Fill

        ' FillByWeldTypeID returns False when no row matched; the message joins the "inex"
        ' template with the table display name.
        If Not Me.FillByWeldTypeID(dataSet, weldTypeID) Then
            Throw New aWeldTypesNotFoundException( _
               String.Format( _
                  CultureInfo.InvariantCulture, _
                  Me.resourceManager.GetString("inex"), _
                  Me.resourceManagerTables.GetString("aWeldTypes")))
        End If
        ' Returns 0 whatever was loaded; the other Fill overloads do the same.
        Return 0
    End Function


    'Public Fill All Method 
    Public Overridable Function Fill(ByVal dataSet As aWeldTypesDataSet) As Integer _
                        Implements IaWeldTypesDataAdapter.Fill
        ' Once GetFillParameters has been called and the first parameter has a Value, this
        ' overload fills a single row. The Value must then hold text that parses as a Long key,
        ' and a missing row throws aWeldTypesNotFoundException.
        If Not (Me.fillDataParameters Is Nothing) AndAlso Not (Me.fillDataParameters(0).Value Is Nothing) Then
            ' This branch goes through FillByWeldTypeID, which performs its own initialization,
            ' connection and Cleanup.
            Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString()))
        Else
            Try
                ' Arguments 0 and -1 make ScanStartAweldtypes read the whole table, with no TOP
                ' and no paging.
                Me.InitializeMembers()
                'Get the connection 
                Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

                Me.aWeldTypesSet = dataSet
                Me.LoadChildAweldtypes(0, -1)
                ' AcceptChanges turns the newly added rows Unchanged, so a later Update with this
                ' set does not insert them again.
                dataSet.AcceptChanges()
            Finally
                Me.Cleanup()
            End Try
        End If
        Return 0
    End Function

    '* Public Fill The Specified Key Method.
    '* <param name="dataSet">Strongly typed DataSet.</param>

    Public Overridable Function FillByWeldTypeID(ByVal dataSet As aWeldTypesDataSet, ByVal _
        weldTypeID As Long) As Boolean Implements IaWeldTypesDataAdapter.FillByWeldTypeID

        Me.InitializeMembers()
        'Get the connection 
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        'Set the typed dataset
        Me.aWeldTypesSet = dataSet

        ' Create a new row for use with FillDataRow.
        Me.rowaWeldTypes = Me.aWeldTypesSet.aWeldTypes.NewaWeldTypesRow()
        ' The new detached row carries only the key that ScanByWeldTypeID binds to @WeldTypeID.
        ' When a row is found, ScanLoadAweldtypes overwrites its columns and LoadDataAweldtypes
        ' adds it to the table.
        Me.rowaWeldTypes.WeldTypeID = weldTypeID

        Try
            ' maxRows -1 uses the unpaged SELECT with the WHERE on the key.
            Me.LoadByWeldTypeID(0, -1)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try


        ' RcdFound60 is 1 exactly when LoadDataAweldtypes added at least one row.
        If Me.RcdFound60 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    '
    ' * IDataAdapter Interface Methods
    '

    ' Public Fill method
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer _
                        Implements System.Data.IDataAdapter.Fill, _
                                   IaWeldTypesDataAdapter.Fill
        '* cast the dataSet to its real type
        Me.aWeldTypesSet = TryCast(dataSet, aWeldTypesDataSet)
        ' TryCast yields Nothing for any set that is not an aWeldTypesDataSet.
        If Not (Me.aWeldTypesSet Is Nothing) Then
            Return Fill(aWeldTypesSet)
        Else
            ' A plain DataSet is served by filling a temporary typed set and merging it, so the
            ' caller's set receives the aWeldTypes table schema and rows.
            Me.aWeldTypesSet = New aWeldTypesDataSet()
            '* initialize the strongly typed dataset
            Fill(aWeldTypesSet)
            '* copy the gathered records to the generic dataset
            dataSet.Merge(aWeldTypesSet)
            Return 0
        End If
    End Function

    '* Public FillPage method
    '* <param name="dataSet">Strongly typed DataSet</param>
    '* <param name="startRow">Zero based start row.</param>
    '* <param name="maxRows">Max rows to read from the start row.</param>
    Public Overridable Function FillPage(ByVal dataSet As aWeldTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
                        Implements IaWeldTypesDataAdapter.FillPage
        ' Paging example: startRow 0, maxRows 10 reads with TOP 10; startRow 20, maxRows 10 reads
        ' ROW_NUMBER rows 21 to 30; a negative maxRows reads every row.
        Me.InitializeMembers()
        'Get the connection 
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        'Set DataSet
        Me.aWeldTypesSet = dataSet
        Try
            Me.LoadChildAweldtypes(startRow, maxRows)
            dataSet.AcceptChanges()
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function

    '* Public read record count function
    Public Overridable Function GetRecordCount() As Integer Implements IaWeldTypesDataAdapter.GetRecordCount
        Try
            Me.InitializeMembers()
            ' Runs its own COUNT(*) query and loads no rows into any set.
            Return GetInternalRecordCount()
        Finally
            Me.Cleanup()
        End Try
    End Function

    '* Non-Public read record count function
    Private Function GetInternalRecordCount() As Integer

        'Get the connection 
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without shared locks, so the count can include rows of uncommitted
        ' transactions.
        Me.cmaWeldTypesSelect1 = Me.connDefault.GetCommand( _
             "SELECT COUNT(*) FROM [aWeldTypes] WITH (NOLOCK) ", _
             False)

        aWeldTypesSelect1 = Me.cmaWeldTypesSelect1.FetchData()
        If aWeldTypesSelect1.IsDBNull(0) Then
            Me.recordCount = 0
        Else
            Me.recordCount = aWeldTypesSelect1.GetInt32(0)
        End If
        aWeldTypesSelect1.Close()

        Return Me.recordCount
    End Function


    ' Get parameters method
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The array is built once and the same one is returned on every call. A caller that sets
        ' its Value switches Fill(dataSet) to single-key loading.
        If Me.fillDataParameters Is Nothing Then
            Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim workParam As DbParameter = dbProviderFactory.CreateParameter()
            workParam.ParameterName = "WeldTypeID"
            workParam.DbType = System.Data.DbType.Int64
            Me.fillDataParameters = New DbParameter() {workParam}
        End If
        Return Me.fillDataParameters
    End Function


    '* IDataAdapter.Update Method. The user should set the system in a transaction.
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer _
                         Implements System.Data.IDataAdapter.Update, _
                                    IaWeldTypesDataAdapter.Update

        ' The typed cast relies on Option Strict Off; a Nothing argument reaches the
        ' ArgumentException branch below.
        Me.InitializeMembers()
        '* cast the dataSet to its real type
        Me.aWeldTypesSet = dataSet
        'Get the connection 
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim rowaWeldTypes As aWeldTypesDataSet.aWeldTypesRow
        Dim e As Exception
        If Not (Me.aWeldTypesSet Is Nothing) Then
            Try

                ' Every changed row is written inside this one transaction, so either all of them
                ' are saved or none are.
                connDefault.BeginTransaction()

                For Each rowaWeldTypes In Me.aWeldTypesSet.aWeldTypes

                    Me.rowaWeldTypes = rowaWeldTypes

                    ' Unchanged rows are skipped entirely and raise no events.
                    If Helpers.IsRowChanged(Me.rowaWeldTypes) Then

                        ' Must run before the branch, because it sets Gx_mode, _Gxremove and the
                        ' original description, and it swaps a deleted row for a readable clone.
                        ReadRowAweldtypes()

                        ' Added rows are inserted, deleted rows are deleted, and any other changed
                        ' row is updated.
                        If Me.rowaWeldTypes.RowState = DataRowState.Added Then
                            InsertAweldtypes()
                        Else
                            If _Gxremove Then
                                Delete()
                            Else
                                UpdateAweldtypes()
                            End If
                        End If
                    End If
                Next

                ' Commit is reached only after every changed row has been written without an
                ' exception.
                Me.connDefault.Commit()

                ' After commit, AcceptChanges marks the rows Unchanged and drops the deleted ones
                ' from the set.
                dataSet.AcceptChanges()
            Catch e

                ' Rollback undoes the database writes, but WeldTypeID values already written into
                ' Added rows by InsertAweldtypes remain in memory.
                Me.connDefault.Rollback()

                Throw e
            Finally
                Me.Cleanup()
            End Try
        Else
            ' Cleanup runs here because this branch is outside the Try with its Finally.
            Me.Cleanup()
            Throw New ArgumentException(Me.resourceManager.GetString("nulldset"))
        End If
        Return 0
    End Function


    '* LOAD SECTION METHODS
    Private Sub LoadRowAweldtypes()
        ' Adds the current rowaWeldTypes to the table; LoadDataAweldtypes then creates a fresh row
        ' for the next record.
        AddRowAweldtypes()
    End Sub

    Private Sub ReadRowAweldtypes()
        Gx_mode = Mode.FromRowState(Me.rowaWeldTypes.RowState)

        If (Me.rowaWeldTypes.RowState <> DataRowState.Added) Then
            ' Rows that are not Added keep their loaded value in the Original version, which the
            ' concurrency check compares. An Added row has no Original version, so its current
            ' value is taken.
            m__WeldTypeDescriptionOriginal = Me.rowaWeldTypes("WeldTypeDescription", DataRowVersion.Original)
        Else
            m__WeldTypeDescriptionOriginal = Me.rowaWeldTypes("WeldTypeDescription")
        End If
        _Gxremove = Me.rowaWeldTypes.RowState = DataRowState.Deleted

        If _Gxremove Then
            ' The current version of a deleted DataRow cannot be read. Replacing it with a clone
            ' of the original values lets Delete and CheckDeleteErrorsAweldtypes read WeldTypeID.
            Me.rowaWeldTypes = DirectCast(DataSetUtil.CloneOriginalDataRow(Me.rowaWeldTypes), aWeldTypesDataSet.aWeldTypesRow)
        End If
    End Sub

    '* Non-Public GetByPrimaryKey method
    Private Sub GetByPrimaryKey()
        ' Looks up the key held in rowaWeldTypes, sets RcdFound60 to 1 or 0, and copies the found
        ' columns into that row.
        Dim cmaWeldTypesSelect2 As ReadWriteCommand
        Dim aWeldTypesSelect2 As IDataReader

        ' SELECT 
        cmaWeldTypesSelect2 = Me.connDefault.GetCommand( _
             "SELECT [WeldTypeID], [WeldTypeDescription] FROM [aWeldTypes] WITH (NOLOCK) " & _
             "WHERE [WeldTypeID] = @WeldTypeID ", _
             False)
        ' The parameter is added only when the command has none, so a command that already holds
        ' it does not get a second one.
        If cmaWeldTypesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaWeldTypesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID", System.Data.DbType.Int64))
        End If
        cmaWeldTypesSelect2.SetParameter(0, rowaWeldTypes("WeldTypeID"))

        aWeldTypesSelect2 = cmaWeldTypesSelect2.FetchData()

        If cmaWeldTypesSelect2.HasMoreRows Then
            Me.RcdFound60 = 1
            Me.rowaWeldTypes("WeldTypeID") = dsDefault.Db.GetInt64(aWeldTypesSelect2, 0)
            Me.rowaWeldTypes("WeldTypeDescription") = dsDefault.Db.GetString(aWeldTypesSelect2, 1)

            ' Gx_mode is saved, set to Select and restored, so it leaves this block unchanged.
            Me.sMode60 = Gx_mode
            Gx_mode = StatementType.Select
            Gx_mode = sMode60
        Else
            Me.RcdFound60 = 0
        End If

        aWeldTypesSelect2.Close()
    End Sub

    '* Non-Public Optimistic Concurrency Control method
    Private Sub CheckOptimisticConcurrencyAweldtypes()
        Dim aWeldTypesSelect3 As IDataReader
        Dim cmaWeldTypesSelect3 As ReadWriteCommand

        ' Inserts have no stored row to compare against, so the lookup is skipped when Gx_mode is
        ' Insert.
        If Gx_mode <> StatementType.Insert Then
            ' UPDLOCK inside Update's transaction keeps the row locked until commit or rollback,
            ' so no other writer can change it between this check and the write.
            cmaWeldTypesSelect3 = Me.connDefault.GetCommand( _
                "SELECT [WeldTypeID], [WeldTypeDescription] FROM [aWeldTypes] WITH (UPDLOCK) " & _
                "WHERE [WeldTypeID] = @WeldTypeID ", _
                False)

            If cmaWeldTypesSelect3.IDbCommand.Parameters.Count = 0 Then
                cmaWeldTypesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID", System.Data.DbType.Int64))
            End If
            cmaWeldTypesSelect3.SetParameter(0, rowaWeldTypes("WeldTypeID"))
            aWeldTypesSelect3 = cmaWeldTypesSelect3.FetchData()

            If (cmaWeldTypesSelect3.Locked) Then
                aWeldTypesSelect3.Close()
                Throw New aWeldTypesDataLockedException( _
                    String.Format( _
                        CultureInfo.InvariantCulture, _
                        Me.resourceManager.GetString("lock"), _
                        Me.resourceManagerTables.GetString("aWeldTypes")))

            End If

            ' Only the description is compared. For example, if "Butt" was loaded and another user
            ' has since saved "Fillet", or the row is gone, aWeldTypesDataChangedException is
            ' thrown.
            If cmaWeldTypesSelect3.HasMoreRows AndAlso StringUtil.ObjectStringEquals(Me.m__WeldTypeDescriptionOriginal, dsDefault.Db.GetString(aWeldTypesSelect3, 1)) Then
                ' Nothing to do
            Else
                aWeldTypesSelect3.Close()
                Throw New aWeldTypesDataChangedException( _
                    String.Format( _
                        CultureInfo.InvariantCulture, _
                        Me.resourceManager.GetString("waschg"), _
                        Me.resourceManagerTables.GetString("aWeldTypes")))

            End If
            aWeldTypesSelect3.Close()
        End If
    End Sub

    '* Non-Public Insert Method
    Private Sub InsertAweldtypes()
        Dim cmaWeldTypesInsert1 As ReadWriteCommand
        Dim aWeldTypesInsert1 As IDataReader

        ' The check returns at once when Gx_mode is Insert; AfterConfirmAweldtypes then raises the
        ' Updating event before the INSERT runs.
        CheckOptimisticConcurrencyAweldtypes()
        AfterConfirmAweldtypes()

        ' Only the description is sent, and the key comes from the table's identity column.
        ' SCOPE_IDENTITY returns the value made by this statement's scope, not one made by
        ' triggers.
        cmaWeldTypesInsert1 = Me.connDefault.GetCommand( _
             "INSERT INTO [aWeldTypes] ([WeldTypeDescription]) VALUES (@WeldTypeDescription); " & _
             "SELECT SCOPE_IDENTITY()", _
             False)

        If cmaWeldTypesInsert1.IDbCommand.Parameters.Count = 0 Then
            cmaWeldTypesInsert1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeDescription", System.Data.DbType.AnsiString, 250))
        End If
        ' With this mask set, a duplicate key is reported through DupKey and turned into the
        ' ConstraintException below.
        cmaWeldTypesInsert1.ErrorMask = cmaWeldTypesInsert1.ErrorMask Or ErrorMask.DuplicateKeyError
        cmaWeldTypesInsert1.SetParameter(0, rowaWeldTypes("WeldTypeDescription"))

        aWeldTypesInsert1 = cmaWeldTypesInsert1.FetchData()
        ' After this check, SCOPE_IDENTITY arrives as a decimal that is converted to Long and
        ' written into the row; for example 42D becomes 42.
        If cmaWeldTypesInsert1.DupKey Then Throw New System.Data.ConstraintException(String.Format(CultureInfo.InvariantCulture, "Duplicate key in {0}.", Me.resourceManagerTables.GetString("aWeldTypes")))

        ' Update autonumeric fields, if any, in memory dataSet & get new id.
        Me.rowaWeldTypes.WeldTypeID = Convert.ToInt64(aWeldTypesInsert1.GetDecimal(0))
        aWeldTypesInsert1.Close()

        ' Raised after the new key is in the row, so handlers see the generated WeldTypeID.
        OnaWeldTypesUpdated( _
           New aWeldTypesEventArgs(Me.rowaWeldTypes, System.Data.StatementType.Insert))

        EndLevelAweldtypes()
    End Sub

    '* Non-Public Update Method
    Private Sub UpdateAweldtypes()
        Dim cmaWeldTypesUpdate1 As ReadWriteCommand

        ' The concurrency check runs before the Updating event, so handlers are not called when
        ' the row was changed or locked elsewhere.
        CheckOptimisticConcurrencyAweldtypes()
        AfterConfirmAweldtypes()

        cmaWeldTypesUpdate1 = Me.connDefault.GetCommand( _
             "UPDATE [aWeldTypes] SET [WeldTypeDescription]=@WeldTypeDescription  " & _
             "WHERE [WeldTypeID] = @WeldTypeID", _
             False)

        If cmaWeldTypesUpdate1.IDbCommand.Parameters.Count = 0 Then
            cmaWeldTypesUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeDescription", System.Data.DbType.AnsiString, 250))
            cmaWeldTypesUpdate1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID", System.Data.DbType.Int64))
        End If
        ' Parameter indexes follow the Add order above: 0 is the description and 1 is the key.
        cmaWeldTypesUpdate1.SetParameter(0, rowaWeldTypes("WeldTypeDescription"))
        cmaWeldTypesUpdate1.SetParameter(1, rowaWeldTypes("WeldTypeID"))

        cmaWeldTypesUpdate1.ExecuteStmt()

        OnaWeldTypesUpdated( _
           New aWeldTypesEventArgs(Me.rowaWeldTypes, System.Data.StatementType.Update))

        EndLevelAweldtypes()
    End Sub

    '* Non-Public Delete Method
    Private Sub Delete()
        Dim cmaWeldTypesDelete1 As ReadWriteCommand

        ' Setting Delete here makes the concurrency check run and gives the Updating event the
        ' Delete type.
        Me.Gx_mode = StatementType.Delete
        CheckOptimisticConcurrencyAweldtypes()
        AfterConfirmAweldtypes()

        cmaWeldTypesDelete1 = Me.connDefault.GetCommand( _
             "DELETE FROM [aWeldTypes]  " & _
             "WHERE [WeldTypeID] = @WeldTypeID", _
             False)

        If cmaWeldTypesDelete1.IDbCommand.Parameters.Count = 0 Then
            cmaWeldTypesDelete1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID", System.Data.DbType.Int64))
        End If

        ' The mask lets a foreign-key violation surface as the ForeignKeyError flag instead of an
        ' exception from ExecuteStmt.
        cmaWeldTypesDelete1.ErrorMask = cmaWeldTypesDelete1.ErrorMask Or ErrorMask.ForeignKeyError
        cmaWeldTypesDelete1.SetParameter(0, rowaWeldTypes("WeldTypeID"))
        cmaWeldTypesDelete1.ExecuteStmt()

        If cmaWeldTypesDelete1.ForeignKeyError Then
            ' Throws only when an aWelds row still refers to this key; if none is found, the
            ' delete continues to the Updated event.
            CheckDeleteErrorsAweldtypes()
        End If

        OnaWeldTypesUpdated( _
           New aWeldTypesEventArgs(Me.rowaWeldTypes, System.Data.StatementType.Delete))

        ' rowaWeldTypes is the clone made by ReadRowAweldtypes, so this marks the clone as
        ' deleted.
        rowaWeldTypes.Delete()
        Me.sMode60 = Gx_mode
        Gx_mode = StatementType.Delete
        EndLevelAweldtypes()
        Gx_mode = Me.sMode60
    End Sub

    '* Non-Public CheckDeleteErrors Method
    Private Sub CheckDeleteErrorsAweldtypes()
        Dim aWeldsSelect5 As IDataReader
        Dim cmaWeldsSelect5 As ReadWriteCommand
        ' TOP 1 is enough because only the existence of a referencing row matters.
        cmaWeldsSelect5 = Me.connDefault.GetCommand( _
              "SELECT TOP 1 [WeldID] FROM [aWelds] WITH (NOLOCK) " & _
              "WHERE [WeldTypeID] = @WeldTypeID ", _
              False)

        If cmaWeldsSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaWeldsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID", System.Data.DbType.Int64))
        End If
        cmaWeldsSelect5.SetParameter(0, rowaWeldTypes("WeldTypeID"))

        aWeldsSelect5 = cmaWeldsSelect5.FetchData()

        If cmaWeldsSelect5.HasMoreRows Then
            aWeldsSelect5.Close()
            ' The table name "aWelds" is formatted into the "del" template.
            Throw New aWeldsInvalidDeleteException(String.Format(Me.resourceManager.GetString("del"), "aWelds"))
        End If
        aWeldsSelect5.Close()

    End Sub

    '* Non-Public EndLevel Method
    Private Sub EndLevelAweldtypes()
        ' Resets IsModified after each row is written.
        IsModified = 0
    End Sub

    '* Non-Public Scan Methods
    Private Sub ScanByWeldTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Same query shapes as ScanStartAweldtypes, with a WHERE on the key taken from
        ' rowaWeldTypes.
        Me.m_WhereString = " WHERE TM1.[WeldTypeID] = @WeldTypeID"

        '* Buffered Reader
        If Not maxRows < 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString60 & "  FROM [aWeldTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[WeldTypeID]"
            Else
                ' ROW_NUMBER numbering starts at 1, hence startRow + 1; for startRow 5 and maxRows
                ' 5 this yields BETWEEN 6 AND 10.
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString60 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[WeldTypeID] ) AS DK_PAGENUM  " & " FROM [aWeldTypes] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else

            '* Standard Reader
            Me.scmdbuf = "SELECT " & m_SelectString60 & " FROM [aWeldTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[WeldTypeID] "
        End If

        Me.cmaWeldTypesSelect4 = Me.connDefault.GetCommand( _
                                  Me.scmdbuf, _
                                  False)
        If Me.cmaWeldTypesSelect4.IDbCommand.Parameters.Count = 0 Then
            Me.cmaWeldTypesSelect4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTypeID", System.Data.DbType.Int64))
        End If
        Me.cmaWeldTypesSelect4.SetParameter(0, rowaWeldTypes("WeldTypeID"))

        Me.aWeldTypesSelect4 = Me.cmaWeldTypesSelect4.FetchData()

        ' RcdFound60 starts at 0; ScanLoadAweldtypes sets it to 1 only if the reader is on a row
        ' after FetchData.
        RcdFound60 = 0
        ScanLoadAweldtypes()
        LoadDataAweldtypes(maxRows)
    End Sub
    Private Sub ScanStartAweldtypes(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Unfiltered variant of ScanByWeldTypeID, with no WHERE clause and no parameters.
        Me.m_WhereString = ""
        '* Buffered Reader
        If Not maxRows < 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & m_SelectString60 & "  FROM [aWeldTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[WeldTypeID]"
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  " & m_SelectString60 & ", ROW_NUMBER() OVER " & " (  ORDER BY TM1.[WeldTypeID] ) AS DK_PAGENUM  " & " FROM [aWeldTypes] TM1 WITH (NOLOCK) " & Me.m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else

            '* Standard Reader
            Me.scmdbuf = "SELECT " & m_SelectString60 & " FROM [aWeldTypes] TM1 WITH (NOLOCK)" & Me.m_WhereString & " ORDER BY TM1.[WeldTypeID] "
        End If

        Me.cmaWeldTypesSelect4 = Me.connDefault.GetCommand( _
                                  Me.scmdbuf, _
                                  False)

        Me.aWeldTypesSelect4 = Me.cmaWeldTypesSelect4.FetchData()

        RcdFound60 = 0
        ScanLoadAweldtypes()
        LoadDataAweldtypes(maxRows)
    End Sub

    Private Sub ScanNextAweldtypes()
        ' Read advances the reader, and its result becomes HasMoreRows for ScanLoadAweldtypes.
        cmaWeldTypesSelect4.HasMoreRows = Me.aWeldTypesSelect4.Read()
        RcdFound60 = 0
        ScanLoadAweldtypes()
    End Sub

    Private Sub ScanLoadAweldtypes()
        Gx_mode = StatementType.Select

        ' Columns are read by ordinal, so positions 0 and 1 must match the order in
        ' m_SelectString60.
        If Me.cmaWeldTypesSelect4.HasMoreRows Then
            RcdFound60 = 1
            Me.rowaWeldTypes("WeldTypeID") = dsDefault.Db.GetInt64(aWeldTypesSelect4, 0)
            Me.rowaWeldTypes("WeldTypeDescription") = dsDefault.Db.GetString(aWeldTypesSelect4, 1)
        End If
    End Sub

    Private Sub ScanEndAweldtypes()
        Me.aWeldTypesSelect4.Close()
    End Sub

    ''' <summary>
    ''' Raises aWeldTypesUpdating with the current row and Gx_mode before each write statement.
    ''' </summary>
    Private Sub AfterConfirmAweldtypes()
        ' AfterConfirm
        OnaWeldTypesUpdating( _
                New aWeldTypesEventArgs(Me.rowaWeldTypes, Gx_mode))

    End Sub

    Private Sub CreateNewRowAweldtypes()
        ' The new row is detached until AddRowAweldtypes adds it to the table.
        Me.rowaWeldTypes = Me.aWeldTypesSet.aWeldTypes.NewaWeldTypesRow()
    End Sub

    Private Sub LoadChildAweldtypes(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.CreateNewRowAweldtypes()
        ' * Memorize Constraits State
        Dim enforceConstraints As Boolean = aWeldTypesSet.EnforceConstraints
        ' BeginLoadData suspends notifications, index upkeep and constraints during the load.
        ' EndLoadData restores them and can throw ConstraintException if the loaded rows break a
        ' constraint.
        aWeldTypesSet.aWeldTypes.BeginLoadData()
        '* Select Call
        Me.ScanStartAweldtypes(startRow, maxRows)
        '* Load the dataset
        aWeldTypesSet.aWeldTypes.EndLoadData()
        '* Restore Constraints
        aWeldTypesSet.EnforceConstraints = enforceConstraints
    End Sub

    ''' <summary>
    ''' Example: with maxRows 3 and five rows available, three rows are added and the loop stops
    ''' when rowsProcessed equals 3. With maxRows -1 that equality never holds, so the loop runs
    ''' until the reader is exhausted.
    ''' </summary>
    Private Sub LoadDataAweldtypes(ByVal maxRows As Integer)
        Dim rowsProcessed As Integer = 0
        If Not RcdFound60 = 0 Then
            ' Copies the first record into the current row again before the loop adds it.
            Me.ScanLoadAweldtypes()
            While (Not RcdFound60 = 0) AndAlso (Not rowsProcessed = maxRows)
                rowsProcessed = rowsProcessed + 1
                LoadRowAweldtypes()
                CreateNewRowAweldtypes()
                ScanNextAweldtypes()
            End While
        End If
        ' When the loop ends because the reader ran out, ScanNextAweldtypes has left RcdFound60 at
        ' 0, so it is set back to 1 when rows were loaded; FillByWeldTypeID relies on this.
        If rowsProcessed > 0 Then
            RcdFound60 = 1
        End If
        Me.ScanEndAweldtypes()
        ' Leaves rowaWeldTypes pointing at the last row in the table rather than the unused new
        ' row.
        If Me.aWeldTypesSet.aWeldTypes.Count > 0 Then
            Me.rowaWeldTypes = Me.aWeldTypesSet.aWeldTypes.Item(Me.aWeldTypesSet.aWeldTypes.Count - 1)
        End If
    End Sub


    Private Sub LoadByWeldTypeID(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' * Memorize Constraits State
        Dim enforceConstraints As Boolean = aWeldTypesSet.EnforceConstraints
        Me.aWeldTypesSet.aWeldTypes.BeginLoadData()
        ' * Select Call
        ScanByWeldTypeID(startRow, maxRows)
        '* Load the dataset
        Me.aWeldTypesSet.aWeldTypes.EndLoadData()
        '* Restore Constraints
        aWeldTypesSet.EnforceConstraints = enforceConstraints

        ' rowaWeldTypes ends on the last row in the table, which after a keyed load is normally
        ' the row just read.
        If Me.aWeldTypesSet.aWeldTypes.Count > 0 Then
            Me.rowaWeldTypes = Me.aWeldTypesSet.aWeldTypes.Item(Me.aWeldTypesSet.aWeldTypes.Count - 1)
        End If

    End Sub

    '*Generic AddRow
    Private Sub AddRowAweldtypes()
        Me.aWeldTypesSet.aWeldTypes.AddaWeldTypesRow(Me.rowaWeldTypes)
    End Sub


    '* Raise Event When Row Is Updated
    Private Sub OnaWeldTypesUpdated(ByVal e As aWeldTypesEventArgs)
        RaiseEvent aWeldTypesUpdated(Me, e)
    End Sub

    '* Raise Event Before Row Is Udated (Before Insert, Update or Delete)
    Private Sub OnaWeldTypesUpdating(ByVal e As aWeldTypesEventArgs)
        RaiseEvent aWeldTypesUpdating(Me, e)
    End Sub

    '*  Events.
    Public Class aWeldTypesEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Statement type passed to the event: Insert, Update, Delete, or whatever Gx_mode held for
        ''' the row.
        ''' </summary>
        Private m_statementType As StatementType
        Private m_dataRow As aWeldTypesDataSet.aWeldTypesRow

        Public Sub New(ByVal row As aWeldTypesDataSet.aWeldTypesRow, ByVal statementType As StatementType)
            Me.m_dataRow = row
            Me.m_statementType = statementType
        End Sub
        Public ReadOnly Property StatementType() As StatementType
            Get
                Return Me.m_statementType
            End Get
        End Property
        ''' <summary>
        ''' Settable, so a handler can replace the row reference carried by the event.
        ''' </summary>
        Public Property Row() As aWeldTypesDataSet.aWeldTypesRow
            Get
                Return Me.m_dataRow
            End Get
            Set(ByVal Value As aWeldTypesDataSet.aWeldTypesRow)
                Me.m_dataRow = Value
            End Set
        End Property
    End Class

    <Serializable()> _
    Public Class aWeldTypesNotFoundException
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

        ''' <summary>
        ''' The serialization constructor lets these [Serializable] exceptions be rebuilt when they
        ''' cross a serialization boundary.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    <Serializable()> _
    Public Class aWeldTypesDataLockedException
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

    <Serializable()> _
    Public Class aWeldTypesDataChangedException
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

    <Serializable()> _
    Public Class aWeldsInvalidDeleteException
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

    '* Delegates Event Method 
    Public Delegate Sub aWeldTypesUpdateEventHandler(ByVal sender As Object, ByVal e As aWeldTypesEventArgs)

#Region "Cleanup Section"

    ''' <summary>
    ''' Disposes the DataStore created for this call; a later operation builds a new one in
    ''' InitializeMembers.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

#End Region

#Region "Initialialization Section"

    Private Sub Initialize()

        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly)
        Me.RcdFound60 = 0
        Me.scmdbuf = ""
        Me.recordCount = 0
        Me._Gxremove = False
        ' Reset on each call; ReadRowAweldtypes overwrites it with the real description before any
        ' comparison.
        Me.m__WeldTypeDescriptionOriginal = New Object
        Me.IsModified = 0
        Me.m_WhereString = ""

        ' If Transaction is not set we try to get the transaction from ThreadData 
        If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            ' Taken from the thread slot when no transaction was set, again on each call.
            Me.Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Assigning through the Transaction property has just cleared the flag, so it is set
            ' to True afterwards, which makes the next call read the slot again.
            m_TransactionFromSlot = True
        End If

    End Sub

#End Region

End Class
