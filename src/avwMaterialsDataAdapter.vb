' Loads rows of the aMaterials table whose MaterialDescription contains a search text into the
' aMaterials table of a typed avwMaterialsDataSet, either all at once or one page at a time, and
' counts such rows. Every public fill path resets per-call state through Initialize, stores the
' search text as the single fill parameter, rebuilds the ORDER BY text from Order and hands off to
' executePrivate. executePrivate builds the SQL, reads each row and adds it as an unchanged row,
' and Cleanup disposes the data store afterwards. Filter, Order and the stored fill parameter
' persist across calls on one instance, and the overloads without a search text reuse that stored
' parameter. The adapter is read-only, so Update throws.
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Resources
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Implements IDataAdapter so generic ADO.NET callers can use it, but its schema and mapping
''' members return fixed values; only Fill and GetFillParameters do real work for such callers.
''' </summary>
Public Class avwMaterialsDataAdapter
    Implements System.Data.IDataAdapter, IavwMaterialsDataAdapter


#Region "Class Member Declarations"
    ''' <summary>
    ''' Typed dataset the current fill writes into; each Fill or FillPage sets it before
    ''' executePrivate adds rows to its aMaterials table.
    ''' </summary>
    Dim avwMaterialsSet As avwMaterialsDataSet
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection; either a caller sets it through Transaction or
    ''' Initialize takes it from the thread slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from a caller, so
    ''' Initialize knows it may read the slot again.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    ''' <summary>
    ''' Result of QueryHelper.AddFilterString, placed directly between WHERE and the description
    ''' test; while Filter was never set it is Nothing, which VB concatenation treats as an empty
    ''' string.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY clause built from Order, empty when Order has no entries; every fill rebuilds it so
    ''' Order changes made after construction apply.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' One-element array created lazily by GetFillParameters; element 0 holds the last search text,
    ''' which the parameterless Fill and FillPage overloads reuse.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    Dim rowaMaterials As avwMaterialsDataSet.aMaterialsRow
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Rows the requested page can still hold given the record count; it only decides whether
    ''' executePrivate returns before querying.
    ''' </summary>
    Private m_TopRowCount As Integer
    Private m_MaterialID As Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__MaterialIDIsNull As Boolean
    Private m__MaterialDescriptionIsNull As Boolean

    Private AV8strMate As String
    Private lV8strMate As String
    Private m_MaterialDescription As String

    ''' <summary>
    ''' Data store created once in the constructor; Cleanup disposes it after fills and counts.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Connection for the current call, fetched from dsDefault with the current transaction;
    ''' GetInternalRecordCount also replaces it.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    'Select Command Declarations
    Private cmaMaterialsSelect1 As ReadWriteCommand
    ''' <summary>
    ''' Reader for the COUNT(*) query; aMaterialsSelect2 reads the row query.
    ''' </summary>
    Private aMaterialsSelect1 As IDataReader
    Private cmaMaterialsSelect2 As ReadWriteCommand
    Private aMaterialsSelect2 As IDataReader

#End Region

    '-------------------------------------------------------------------------------------'
    ' Constructor for avwMaterialsDataAdapter										  '
    '-------------------------------------------------------------------------------------'
    Public Sub New()

        ' Uses the SqlClient provider with a SQL Server 2005 handler and the configured connection
        ' string; the slot name is the one Initialize reads transactions from.
        dsDefault = New DataStore(New SqlServer2005Handler(), _
                                  "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Order starts as an empty list, so both order strings stay empty until callers add
        ' OrderAttribute entries.
        Init_order_Amaterials()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    '-------------------------------------------------------------------------------------'
    'Transaction Property for avwMaterialsDataAdapter						'
    '-------------------------------------------------------------------------------------'
    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Setting a transaction clears the slot flag, so a non-Nothing value set here survives
            ' Initialize, while setting Nothing still lets Initialize read the slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    '-------------------------------------------------------------------------------------'
    'Order Property for avwMaterialsDataAdapter										'
    '-------------------------------------------------------------------------------------'
    Public Property Order() As ArrayList

        Get
            Order = orderArray

        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value

        End Set
    End Property

    '-------------------------------------------------------------------------------------'
    ' Returns a string representing the order-by-clause         '
    '-------------------------------------------------------------------------------------'
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Joins each entry's column text after ORDER BY, adding DESC when the entry's ascending
        ' flag differs from AscendingOrder, so False yields the reversed order. Example:
        ' MaterialDescription ascending then MaterialID descending gives ' ORDER BY
        ' TM1.[MaterialDescription],  TM1.[MaterialID] DESC' for True, and for False the DESC
        ' moves to MaterialDescription. An empty list gives an empty string; ListOrder must not be
        ' Nothing and every item must be an OrderAttribute.
        Dim OrderAttribute As OrderAttribute
        Dim strOrderString As String
        Dim strCurrentSeparator As String

        GetOrderString = ""
        strOrderString = ""
        strCurrentSeparator = ""

        If ListOrder.Count > 0 Then
            strCurrentSeparator = " ORDER BY "
        End If

        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                strOrderString = strOrderString & strCurrentSeparator & " " & OrderAttribute.OrderAttributeString
            Else
                strOrderString = strOrderString & strCurrentSeparator & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            ' Only the first entry follows ORDER BY; later ones are joined with commas.
            strCurrentSeparator = ", "
        Next

        GetOrderString = strOrderString

    End Function

    '-------------------------------------------------------------------------------------'
    'MissingMappingAction Property for avwMaterialsDataAdapter					       '
    '-------------------------------------------------------------------------------------'
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed value; the setter discards whatever is assigned.
            MissingMappingAction = System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal value As System.Data.MissingMappingAction)
            'Not neccessary to perform any action. This interface member is empty because
            '  The implementation of this interface is achieved by compossition and 
            '  not by inhetitance.
        End Set
    End Property

    '-------------------------------------------------------------------------------------'
    'MissingSchemaAction Property for avwMaterialsDataAdapter					  '
    '-------------------------------------------------------------------------------------'
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Always reports Ignore; assignments are discarded as for MissingMappingAction.
            MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            'Not Neccessary to perform any action. This interface member is empty because
            '  The implementation of this interface is achieved by compossition and 
            '  not by inhetitance.
        End Set
    End Property

    '-------------------------------------------------------------------------------------'
    ' TableMappings Property for avwMaterialsDataAdapter										  '
    '-------------------------------------------------------------------------------------'
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every read, so mappings added to it are lost
            ' and never affect a fill.
            Dim tableMappingCollection As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection
            TableMappings = tableMappingCollection
        End Get
    End Property

    '-------------------------------------------------------------------------------------'
    'FillSchema Function for avwMaterialsDataAdapter					  			  '
    '-------------------------------------------------------------------------------------'
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        'The FillSchema method configures the schema of 
        '  the specified System.Data.DataTable based on the specified System.Data.SchemaType.
        Dim schemaTables(dataSet.Tables.Count - 1) As DataTable
        ' Returns the dataset's existing tables in their current order without changing them;
        ' schemaType is not read, and a dataset with no tables gives an empty array.
        dataSet.Tables.CopyTo(schemaTables, 0)
        FillSchema = schemaTables

    End Function

    '-------------------------------------------------------------------------------------'
    'Update Function for avwMaterialsDataAdapter						        		  '
    '-------------------------------------------------------------------------------------'
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        'Updates a data source or Write a data to a data source after a read is performed.
        'The avwMaterialsDataAdapter is Read only. So this method is Unsupported.
        'Thus an exeption is thrown.
        Throw New InvalidOperationException
    End Function
   
    '-------------------------------------------------------------------------------------'
    'GetFillParameters Function for avwMaterialsDataAdapter					     '
    '-------------------------------------------------------------------------------------'
    'Read the parameters with which a record is selected from table.
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Creates the parameter once through the SqlClient provider factory and returns the same
        ' array on every call, so a Value a caller sets on it is what the parameterless Fill and
        ' FillPage then use.
        If (fillDataParameters Is Nothing) Then
            Dim objFactory As System.Data.Common.DbProviderFactory = _
            System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameterstrMaterial As System.Data.Common.DbParameter = objFactory.CreateParameter
            ' The SQL commands build their own @strMaterial parameter, so this array only carries
            ' the search text between calls.
            parameterstrMaterial.ParameterName = "strMaterial"
            parameterstrMaterial.DbType = System.Data.DbType.AnsiString
            fillDataParameters = New System.Data.Common.DbParameter() { _
            parameterstrMaterial}
        End If
        GetFillParameters = fillDataParameters
    End Function
    '-------------------------------------------------------------------------------------'
    'Private SetFillParameters Function for avwMaterialsDataAdapter				   '
    '-------------------------------------------------------------------------------------'
    'Create the fill parameters if needed and store the given value
    Private Sub SetFillParameters(ByVal strMaterial As String)
        ' Makes sure the array exists before element 0 is written; a Nothing strMaterial is stored
        ' as Nothing, which makes the parameterless overloads throw later.
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strMaterial
    End Sub
    '-------------------------------------------------------------------------------------'
    'Fill Function for avwMaterialsDataAdapter										  '
    '-------------------------------------------------------------------------------------'
    'Perform the sql select command (aMaterialsSelect2) That retrieves data from table to
    'the aMaterials datatable
    Public Overridable Function Fill(ByVal dataSet As avwMaterialsDataSet, ByVal strMaterial As String) As Integer Implements IavwMaterialsDataAdapter.Fill

        ' Initialize runs first because it clears AV8strMate and may replace Transaction, which
        ' the connection below must see.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Transaction)

        avwMaterialsSet = dataSet
        SetFillParameters(strMaterial)

        ' Perform any assignment and/ or variable changes
        AV8strMate = strMaterial

        ' Order may have changed since construction, so the ORDER BY text is rebuilt before every
        ' query.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            ' startRow 0 with maxRows -1 selects the unpaged query in executePrivate and lets the
            ' read loop run until the reader is exhausted.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        ' The return value is always 0, not the number of rows added; callers needing a count read
        ' dataSet.aMaterials or call GetRecordCount.
        Fill = 0
    End Function

    '-------------------------------------------------------------------------------------'
    'FillPage Function for avwMaterialsDataAdapter					                      '
    '-------------------------------------------------------------------------------------'
    Public Overridable Function FillPage(ByVal dataSet As avwMaterialsDataSet, ByVal strMaterial As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwMaterialsDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Transaction)
        avwMaterialsSet = dataSet
        SetFillParameters(strMaterial)
        ' Perform any assignment and/ or variable changes
        AV8strMate = strMaterial
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        Try
            ' startRow is the number of matching rows to skip and maxRows the page size; a
            ' negative maxRows falls back to the unpaged query.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        FillPage = 0
    End Function

    '-------------------------------------------------------------------------------------'
    'GetRecordCount Function for avwMaterialsDataAdapter					 			    '
    '-------------------------------------------------------------------------------------'
    ' read the total number of records in the avwMaterialsDataAdapter    
    Public Overridable Function GetRecordCount(ByVal strMaterial As String) As Integer Implements IavwMaterialsDataAdapter.GetRecordCount

        Try
            ' Initialize clears state and picks the transaction before GetInternalRecordCount
            ' opens its connection; the Finally disposes the data store even if the query fails.
            Initialize()
            ' The count reads strMaterial directly, but storing it here lets a later parameterless
            ' Fill reuse it.
            SetFillParameters(strMaterial)
            GetRecordCount = GetInternalRecordCount(strMaterial)
        Finally
            Cleanup()
        End Try

    End Function

    '-------------------------------------------------------------------------------------'
    'GetInternalRecordCount Function for avwMaterialsDataAdapter				      '
    '-------------------------------------------------------------------------------------'
    ' read the total number of records in the avwMaterialsDataAdapter
    Private Function GetInternalRecordCount(ByVal strMaterial As String) As Integer
        ' Fetches its own connection, so it works both from GetRecordCount and from inside
        ' executePrivate, where it replaces connDefault before the page query is built.
        connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)

        ' Same condition as the row query in executePrivate, so the count matches the rows a full
        ' fill returns.
        Dim strWhereClause As String = " WHERE " & filterString & _
                "  TM1.[MaterialDescription] like '%' + @strMaterial + '%'"

        ' build statement for aMaterialsSelect1
        scmdbuf = "SELECT COUNT(*) FROM [aMaterials] TM1" + strWhereClause + "  "
        ' build command for aMaterialsSelect1
        cmaMaterialsSelect1 = connDefault.GetCommand(scmdbuf, False)
        If cmaMaterialsSelect1.IDbCommand.Parameters.Count = 0 Then
         cmaMaterialsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strMaterial", DbType.AnsiString, 50))
        End If
        ' Right-trims the text and pads it with % to 50 characters, the parameter size: 'steel '
        ' becomes 'steel' followed by 45 % signs, and with the surrounding % in the SQL the test
        ' is a contains match. An empty text becomes 50 % signs and matches every non-null
        ' description.
        lV8strMate = StringUtil.PadRight(StringUtil.RTrim(strMaterial), 50, "%")
        cmaMaterialsSelect1.SetParameter(0, lV8strMate)
        cmaMaterialsSelect1.ErrorMask = cmaMaterialsSelect1.ErrorMask Or ErrorMask.NoDataFound

        ' execute reader aMaterialsSelect1
        aMaterialsSelect1 = cmaMaterialsSelect1.FetchData()
        ' The reader is read without calling Read first, relying on FetchData to leave it on the
        ' single COUNT row; a NULL there counts as 0.
        If aMaterialsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aMaterialsSelect1.GetInt32(0)
        End If

        aMaterialsSelect1.Close()

        GetInternalRecordCount = m_RecordCount

    End Function

    '-------------------------------------------------------------------------------------'
    ' Fill Function for avwMaterialsDataAdapter										  '
    '-------------------------------------------------------------------------------------'
    'Fill a typed or an untyped dataset
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwMaterialsDataAdapter.Fill
        ' A typed dataset is filled in place; any other DataSet gets a fresh avwMaterialsDataSet
        ' that is filled and then merged into it, so it gains the aMaterials table and its rows.
        avwMaterialsSet = TryCast(dataSet, avwMaterialsDataSet)
        If Not avwMaterialsSet Is Nothing Then
            ' Delegates to the overload that reuses the stored search text, so this throws
            ' ArgumentException unless a search text was stored earlier.
            Return Fill(avwMaterialsSet)
        Else
            avwMaterialsSet = New avwMaterialsDataSet
            Fill(avwMaterialsSet)
            dataSet.Merge(avwMaterialsSet)
            Fill = 0
        End If
    End Function
    '-------------------------------------------------------------------------------------'
    'FillPage Function for avwMaterialsDataAdapter					  					 '
    '-------------------------------------------------------------------------------------'
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwMaterialsDataAdapter.FillPage
        ' Same dispatch as Fill(DataSet), with the page bounds passed through.
        avwMaterialsSet = TryCast(dataSet, avwMaterialsDataSet)
        If Not avwMaterialsSet Is Nothing Then
            Return FillPage(avwMaterialsSet, startRow, maxRows)
        Else
            avwMaterialsSet = New avwMaterialsDataSet
            FillPage(avwMaterialsSet, startRow, maxRows)
            dataSet.Merge(avwMaterialsSet)
            FillPage = 0
        End If
    End Function
   
    '-------------------------------------------------------------------------------------'
    'Fill Function for avwMaterialsDataAdapter								  			  '
    '-------------------------------------------------------------------------------------'
    'Fill the dataset using the stored fill parameter
    Public Overridable Function Fill(ByVal dataSet As avwMaterialsDataSet) As Integer Implements IavwMaterialsDataAdapter.Fill
        ' The search text comes from the last Fill, FillPage or GetRecordCount, or from a value
        ' set on GetFillParameters; with none stored, ArgumentException is thrown before any query
        ' runs.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, fillDataParameters(0).Value.ToString())

        Else
            Throw New System.ArgumentException

        End If        
        Fill = 0
    End Function

    '-------------------------------------------------------------------------------------'
    'FillPage Function for avwMaterialsDataAdapter					  						  '
    '-------------------------------------------------------------------------------------'
    ' load only a page of the data adapter
    Public Overridable Function FillPage(ByVal dataSet As avwMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwMaterialsDataAdapter.FillPage
        ' Same precondition as the parameterless Fill; the stored value passes through ToString
        ' before it becomes the search text.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If

        FillPage = 0
    End Function
    
    '-------------------------------------------------------------------------------------'
    'ExecutePrivate Function for avwMaterialsDataAdapter							  '
    '-------------------------------------------------------------------------------------'
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim rowsAffectedCount As Integer
        Dim recordCount As Integer

        ' The QueryHelper text from Filter goes directly before the description test, and this
        ' clause is reused in every subquery built below.
        m_WhereString = " WHERE " & filterString & "  TM1.[MaterialDescription] like '%' + @strMaterial + '%'"

        ' build statement for aMaterialsSelect2
        If maxRows >= 0 Then
            ' TOP needs a fixed order to pick consecutive rows, so an empty Order falls back to
            ' MaterialID.
            Dim pageOrder As String = orderString
            If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[MaterialID]"
            ' The first page skips nothing, so a single TOP maxRows query is enough; maxRows 0
            ' gives TOP 0 and no rows.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & _
                                   maxRows.ToString() & _
                                   "  TM1.[MaterialID], " & _
                                   "TM1.[MaterialDescription] " & _
                            "FROM [aMaterials] TM1" & _
                   m_WhereString & _
                   "" & _
                                   pageOrder & _
                                   ""

            Else
                ' m_WhereString was just set to a non-empty WHERE clause, so this comparison
                ' always picks AND to join the NOT IN test.
                If String.Compare(m_WhereString.TrimEnd(" "), "".TrimEnd(" ")) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counts matching rows first so a page past the end returns before the page query
                ' runs; this also replaces connDefault with the connection the count fetched.
                recordCount = GetInternalRecordCount(AV8strMate)
                ' Rows left for this page: maxRows when the whole page exists, the remainder when
                ' it is partial, otherwise 0. Example: 25 matches, startRow 20 and maxRows 10 give
                ' 25 - 20 = 5, while startRow 30 gives 0. The value only gates the return below;
                ' the query still uses TOP maxRows.
                m_TopRowCount = IIf(recordCount >= startRow + maxRows, maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
                If m_TopRowCount = 0 Then
                    ' Nothing is added to the dataset; the caller's Finally still runs Cleanup.
                    Return
                End If
                ' Page query. The innermost TOP startRow picks the rows to skip, the middle TOP
                ' maxRows takes the next ones that are not among them, and the outer SELECT sorts
                ' the result. For example, startRow 20 and maxRows 10 give rows 21 to 30. This
                ' relies on MaterialID identifying a single row. With an empty Order, pageOrder
                ' falls back to MaterialID, so consecutive pages stay disjoint. @strMaterial and
                ' the filter text appear in both subqueries, and the one named parameter serves
                ' every occurrence.
                scmdbuf = "SELECT " & _
                                   "TM1.[MaterialID], " & _
                                   "TM1.[MaterialDescription] " & _
                                "FROM [aMaterials] TM1" & _
                                "" & _
                            " WHERE TM1.[MaterialID]" & " IN " & _
                                "( SELECT TOP " & _
                                  maxRows.ToString & _
                                  " " & _
                                  "TM1.[MaterialID]" & _
                                  " " & _
                            " FROM [aMaterials] TM1" & _
                   m_WhereString & _
                   "" & _
                                               sWhereSep & _
                                               "TM1.[MaterialID] NOT IN " & _
                                   "( SELECT TOP " & _
                                  startRow.ToString & _
                                  " " & _
                                  "TM1.[MaterialID]" & _
                                  " " & _
                            " FROM [aMaterials] TM1" & _
                   m_WhereString & _
                   "" & _
                                               pageOrder & _
                                   ")" & _
                                               pageOrder & _
                                   ")" & _
                                               pageOrder & _
                                   ""
            End If
        Else
            ' build statement for aMaterialsSelect2
            scmdbuf = "SELECT " & _
                                 "TM1.[MaterialID], " & _
                                 "TM1.[MaterialDescription] " & _
                              "FROM [aMaterials] TM1" & _
                   m_WhereString & _
                   "" & _
                               orderString & _
                               " "

        End If
        ' build command object for aMaterialsSelect2
        cmaMaterialsSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' A command that already carries parameters keeps its existing one and only receives the
        ' new value.
        If cmaMaterialsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaMaterialsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strMaterial", DbType.AnsiString, 50))
        End If

        ' Reads AV8strMate, which the public fill methods set after Initialize cleared it; the
        ' padding matches GetInternalRecordCount.
        lV8strMate = StringUtil.PadRight(StringUtil.RTrim(AV8strMate), 50, "%")
        cmaMaterialsSelect2.SetParameter(0, lV8strMate)
        cmaMaterialsSelect2.ErrorMask = cmaMaterialsSelect2.ErrorMask Or ErrorMask.NoDataFound

        ' execute reader aMaterialsSelect2
        aMaterialsSelect2 = cmaMaterialsSelect2.FetchData()
        ' process reader aMaterialsSelect2 until no more rows are returned
        rowsAffectedCount = 0

        ' Column values are read before the first Read call, so the loop relies on FetchData
        ' leaving the reader on the first row and setting HasMoreRows. With maxRows -1 the count
        ' never matches and every row is read; otherwise the loop stops after maxRows rows.
        Do While cmaMaterialsSelect2.HasMoreRows AndAlso rowsAffectedCount <> maxRows

            ' The IsNull flags are set by these getters and decide below whether a column gets
            ' DBNull.
            m_MaterialID = dsDefault.Db.GetInt64(aMaterialsSelect2, 0, m__MaterialIDIsNull)

            m_MaterialDescription = dsDefault.Db.GetString(aMaterialsSelect2, 1, m__MaterialDescriptionIsNull)

            ' create a new row in the aMaterials table
            rowaMaterials = avwMaterialsSet.aMaterials.NewaMaterialsRow

            ' A NULL column is stored as DBNull.Value rather than the getter's value.
            rowaMaterials.Item("MaterialID") = IIf((m__MaterialIDIsNull), DBNull.Value, m_MaterialID)

            rowaMaterials.Item("MaterialDescription") = IIf((m__MaterialDescriptionIsNull), DBNull.Value, m_MaterialDescription)

            Me.AddRowAmaterials()
            rowsAffectedCount = rowsAffectedCount + 1

            ' read the next reader record
            cmaMaterialsSelect2.HasMoreRows = aMaterialsSelect2.Read()
        Loop
        aMaterialsSelect2.Close()

        ' Disposes the data store here as well; the public callers also run Cleanup in their
        ' Finally blocks.
        Cleanup()
    End Sub
    '-------------------------------------------------------------------------------------'
    ' Cleanup for avwMaterialsDataAdapter											  '
    '-------------------------------------------------------------------------------------'
    Protected Sub Cleanup()
        ' Disposes dsDefault, the store the constructor created.
        dsDefault.Dispose()
    End Sub
    '-------------------------------------------------------------------------------------'
    ' AddRowaMaterials for avwMaterialsDataAdapter						 					 '
    '-------------------------------------------------------------------------------------'
    Private Sub AddRowAmaterials()
        ' AcceptChanges marks the new row Unchanged, so the table holds it as loaded data rather
        ' than a pending insert, and GetChanges does not return it.
        avwMaterialsSet.aMaterials.AddaMaterialsRow(rowaMaterials)
        rowaMaterials.AcceptChanges()
    End Sub

    '-------------------------------------------------------------------------------------'
    'Filter Property for avwMaterialsDataAdapter										 '
    '-------------------------------------------------------------------------------------'
    Public Property Filter() As String Implements IavwMaterialsDataAdapter.Filter
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            ' The raw text is kept for the getter; only the QueryHelper result enters the SQL, for
            ' every later fill and count on this instance.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    '-------------------------------------------------------------------------------------'
    'Initializes the Order array for avwMaterialsDataAdapter							 '
    '-------------------------------------------------------------------------------------'
    Private Sub Init_order_Amaterials()
        Me.Order = New System.Collections.ArrayList
    End Sub

    '-------------------------------------------------------------------------------------'
    'Used for indexing Attr array	for avwMaterialsDataAdapter                                    '
    '-------------------------------------------------------------------------------------'
    Public Enum Attribute
        ''' <summary>
        ''' Values index attributeNames, so the enum and that array must keep the same order.
        ''' </summary>
        MaterialID = 0
        MaterialDescription = 1
    End Enum

    ''' <summary>
    ''' One sort key for Order: the column, its direction, and the column text resolved from
    ''' attributeNames at construction.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The text is fixed here and is what GetOrderString emits; an enum value outside
            ' attributeNames throws IndexOutOfRangeException.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' Without a direction the key sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub


    End Class
    ''' <summary>
    ''' Column expressions qualified with the TM1 alias that every query in this class uses;
    ''' positions follow the Attribute enum.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {"TM1.[MaterialID]", "TM1.[MaterialDescription]"}
    '-------------------------------------------------------------------------------------'
    'method GetAttributeName									for avwMaterialsDataAdapter  						 '
    '-------------------------------------------------------------------------------------'

    ' Returns the name of the attribute, according to the Attribute Enum
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String

        ' Maps an Attribute to the same column text OrderAttribute uses.
        GetAttributeName = attributeNames(attribute)

    End Function
    '-------------------------------------------------------------------------------------'
    'Initialize function for avwMaterialsDataAdapter									     '
    '-------------------------------------------------------------------------------------'
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = _
        New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        ' Resets per-call state so nothing from a previous fill or count carries into this one;
        ' the public callers set AV8strMate again afterwards.
        AV8strMate = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strMate = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__MaterialIDIsNull = False
        m_MaterialID = 0
        m__MaterialDescriptionIsNull = False
        m_MaterialDescription = ""


        ' initialize transaction token
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' An explicitly set Transaction wins. The thread slot is read while Transaction is
            ' Nothing, and read again on later calls while the transaction came from it.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the property setter, which clears the flag, so the slot is read again on
            ' the next call.
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
