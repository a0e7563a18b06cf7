' Reads the rows of the aProcesses table whose ProcessDescription contains a given text into the
' typed avwProcessesDataSet, either all at once or one page at a time, and counts such rows. Each
' fill first calls Initialize to reset per-call state and settle the transaction. It then opens a
' connection through the DataStore, rebuilds the ORDER BY text from Order and hands off to
' executePrivate, which builds the SQL, runs it and adds each row. Cleanup disposes the data store
' afterwards. The description given to a fill or count is kept in fillDataParameters, so the
' overloads without one can reuse it. Update always throws, so nothing is written back.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections
Imports System.Resources
Imports System.Reflection
Imports System.Threading

Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwProcessesDataAdapter
    Implements IDataAdapter
    Implements IavwProcessesDataAdapter

    ' typed dataset
    Private avwProcessesSet As avwProcessesDataSet

    ' internal transaction
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread's named data slot rather than through
    ''' the Transaction setter. Initialize uses it to refresh a slot transaction on every call while
    ''' keeping one that was set explicitly.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ' filter related data
    Private filterCondition As String
    ''' <summary>
    ''' Filter as turned into SQL by QueryHelper.AddFilterString. Every query places it right after
    ''' WHERE, ahead of the description test.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

    ' sort related data
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items. It is empty by default, which leaves the queries without ORDER
    ''' BY.
    ''' </summary>
    Private orderArray As ArrayList

    ' data adapter parameters
    Private fillDataParameters As DbParameter()

    ' typed datarow
    Private rowaProcesses As avwProcessesDataSet.aProcessesRow

    ''' <summary>
    ''' Builds the SQL Server data store from the configured connection string and starts with an
    ''' empty Order. Both order strings therefore stay empty until Order is filled and a fill
    ''' recomputes them.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Aprocesses()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Setting a transaction here marks it as explicit, so Initialize will not replace it with the
    ''' one in the thread's data slot. Setting Nothing lets the slot supply one again.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.m_TransactionFromSlot = False
        End Set
    End Property ' Transaction

    Public Property [Order]() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins the Order entries into one ORDER BY clause, adding DESC to any entry whose direction
    ''' differs from AscendingOrder. For example, ProcessDescription ascending followed by ProcessID
    ''' descending, with True, gives " ORDER BY  TM1.[ProcessDescription],  TM1.[ProcessID] DESC".
    ''' An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
        Dim orderText As String = ""
        Dim sSep As String = ""
        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If
        Dim OrderAttr As OrderAttribute
        For Each OrderAttr In ListOrder
            If OrderAttr.OrderAttributeAscending = AscendingOrder Then
                orderText = orderText & sSep & " " & OrderAttr.OrderAttributeString
            Else
                orderText = orderText & sSep & " " & OrderAttr.OrderAttributeString & " DESC"
            End If
            sSep = ", "
        Next
        Return orderText
    End Function

    ''' <summary>
    ''' Fixed at Passthrough; the setter ignores its value, as does the MissingSchemaAction setter
    ''' below.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on every call, so any mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tm As New DataTableMappingCollection()

            Return tm
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in dataSet, in their current order, without reading schema from
    ''' the database. A dataset with no tables gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim schemaTables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(schemaTables, 0)

        Return schemaTables
    End Function

    Public Overridable Function Update(dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Creates the single AnsiString parameter named strDescription once, through the SqlClient
    ''' provider factory, and returns the same array on later calls. Its Value holds the description
    ''' remembered from the last fill or count.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim paramstrDescription As DbParameter = factory.CreateParameter()
            paramstrDescription.ParameterName = "strDescription"
            paramstrDescription.DbType = DbType.AnsiString
            fillDataParameters = New DbParameter() {paramstrDescription}
        End If

        Return fillDataParameters
    End Function
    ''' <summary>
    ''' Stores the description in the cached parameter so that the Fill and FillPage overloads
    ''' without a description can reuse it later.
    ''' </summary>
    Private Sub SetFillParameters(strDescription As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strDescription
    End Sub

    ''' <summary>
    ''' Loads every matching row: executePrivate gets maxRows -1, which drops both the TOP clause
    ''' and the row limit. Order is read again here so changes made after construction take effect.
    ''' The method returns 0 whatever the number of rows.
    ''' </summary>
    Public Overridable Function Fill(dataSet As avwProcessesDataSet, strDescription As String) As Integer Implements IavwProcessesDataAdapter.Fill
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        avwProcessesSet = dataSet
        SetFillParameters(strDescription)
        AV8strDesc = strDescription
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' Open the connection and initiate the query
            Me.executePrivate(0, -1)
        Finally
            ' Runs even if the query throws, so the data store is disposed on every path.
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Works like Fill, but asks executePrivate for at most maxRows rows that follow the first
    ''' startRow rows of the ordered result. A negative maxRows loads all rows.
    ''' </summary>
    Public Overridable Function FillPage(dataSet As avwProcessesDataSet, strDescription As String, startRow As Integer, maxRows As Integer) As Integer Implements IavwProcessesDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        avwProcessesSet = dataSet
        SetFillParameters(strDescription)
        AV8strDesc = strDescription
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' Open the connection and initiate the query
            Me.executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Initialize runs first so that the transaction and the per-call fields are set. The count
    ''' applies the same filter and description test as the fills.
    ''' </summary>
    Public Overridable Function GetRecordCount(strDescription As String) As Integer Implements IavwProcessesDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(strDescription)
            Return GetInternalRecordCount(strDescription)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts the matching rows with SELECT COUNT(*) over the same WHERE text as the fills and
    ''' stores the result in m_RecordCount. A NULL count gives 0. executePrivate also calls this
    ''' method to size a page.
    ''' </summary>
    Private Function GetInternalRecordCount(strDescription As String) As Integer

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' Filter and the description test are applied here, as in the fill.
        Dim strWhereString As String = " WHERE " & filterString & " " & " [ProcessDescription] like '%' + @strDescription + '%'"
        scmdbuf = "SELECT COUNT(*) FROM [aProcesses] TM1" & strWhereString & "  "
        cmaProcessesSelect1 = connDefault.GetCommand(scmdbuf, False)
        If cmaProcessesSelect1.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none yet, so a command that already
            ' carries it does not get a second one.
            cmaProcessesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If
        ' Right-trims the description and pads it with % up to 250 characters, the parameter size.
        ' So 'abc' is sent as 'abc' followed by 247 % signs. With the '%' around it in the SQL,
        ' this tests whether the text appears anywhere in ProcessDescription.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaProcessesSelect1.SetParameter(0, lV8strDesc)
        cmaProcessesSelect1.ErrorMask = cmaProcessesSelect1.ErrorMask Or ErrorMask.FetchData
        aProcessesSelect1 = cmaProcessesSelect1.FetchData()
        If aProcessesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aProcessesSelect1.GetInt32(0)
        End If
        aProcessesSelect1.Close()

        Return m_RecordCount
    End Function

    ' data store
    Private dsDefault As DataStore

    ' resource manager for table name
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    Private cmaProcessesSelect1 As ReadWriteCommand
    Private aProcessesSelect1 As IDataReader

    Private cmaProcessesSelect2 As ReadWriteCommand
    Private aProcessesSelect2 As IDataReader

    ''' <summary>
    ''' Fills a typed dataset directly. Any other DataSet gets a new typed dataset, which is filled
    ''' and then merged into it. Both paths need a description stored by an earlier call, or the
    ''' typed Fill throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwProcessesDataAdapter.Fill
        avwProcessesSet = TryCast(dataSet, avwProcessesDataSet)
        If avwProcessesSet IsNot Nothing Then
            Return Fill(avwProcessesSet) ' --typed call
        Else
            avwProcessesSet = New avwProcessesDataSet()
            Fill(avwProcessesSet) '--typed call
            dataSet.Merge(avwProcessesSet)
            Return Nothing
        End If
    End Function

    Public Overridable Function FillPage(dataSet As DataSet, startRow As Integer, maxRows As Integer) As Integer Implements IavwProcessesDataAdapter.FillPage
        avwProcessesSet = TryCast(dataSet, avwProcessesDataSet)
        If avwProcessesSet IsNot Nothing Then
            Return FillPage(avwProcessesSet, startRow, maxRows) ' --typed call
        Else
            avwProcessesSet = New avwProcessesDataSet()
            FillPage(avwProcessesSet, startRow, maxRows) '--typed call
            dataSet.Merge(avwProcessesSet)
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Reuses the description last stored in fillDataParameters. If no earlier Fill, FillPage or
    ''' GetRecordCount on this instance supplied one, it throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(dataSet As avwProcessesDataSet) As Integer Implements IavwProcessesDataAdapter.Fill
        ' check we have a value for argument 'strDescription' 

        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException()
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Follows the same rule as the parameterless typed Fill: a stored description is required.
    ''' </summary>
    Public Overridable Function FillPage(dataSet As avwProcessesDataSet, startRow As Integer, maxRows As Integer) As Integer Implements IavwProcessesDataAdapter.FillPage
        ' check we have a value for argument 'strDescription' 
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If

        Return Nothing
    End Function

    ' filter related data
    Private m_WhereString As String

    ''' <summary>
    ''' Chooses one of three SELECTs from maxRows and startRow, runs it on connDefault and adds up
    ''' to maxRows rows to avwProcessesSet. A fill must already have set connDefault, AV8strDesc and
    ''' orderString.
    ''' </summary>
    Public Sub executePrivate(startRow As Integer, maxRows As Integer)
        m_WhereString = " WHERE " & filterString & " " _
           & " TM1.[ProcessDescription] like '%' + @strDescription + '%'"
        ' A negative maxRows means no limit: the plain SELECT below is used, and the loop's
        ' ncycles <> maxRows test never stops it.
        If maxRows >= 0 Then
            ' For the first page, TOP maxRows over the ordered result is enough.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[ProcessID], TM1.[ProcessDescription] FROM [aProcesses] TM1" & m_WhereString & "" & orderString & ""
            Else
                ' Picks the word that joins the NOT IN test to the existing WHERE text.
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counts the matches to see how many rows fall in this page. With 25 matches,
                ' startRow 20 and maxRows 10: 25 < 30 but 25 >= 20, so 5. With startRow 30 the
                ' value is 0, and the method returns before querying; the caller's Finally still
                ' disposes the store.
                Dim m_RecordCount As Integer = GetInternalRecordCount(AV8strDesc)
                m_TopRowCount = CInt(IIf(m_RecordCount >= (startRow + maxRows), maxRows, IIf(m_RecordCount >= startRow, m_RecordCount - startRow, 0)))
                If m_TopRowCount = 0 Then
                    Return
                End If
                ' Uses NOT IN to skip the IDs of the first startRow ordered, filtered rows, then
                ' takes the next maxRows IDs with TOP. It selects those rows and orders them
                ' again. For example, startRow 20 and maxRows 10 return the 21st to 30th rows.
                scmdbuf = "SELECT TM1.[ProcessID], TM1.[ProcessDescription] FROM [aProcesses] TM1 WHERE TM1.[ProcessID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[ProcessID] " & " FROM [aProcesses] TM1" & m_WhereString & "" & sWhereSep & "TM1.[ProcessID] NOT IN ( SELECT TOP " & startRow.ToString _
        & " TM1.[ProcessID] " & " FROM [aProcesses] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
            End If
        Else
            ' Selects all matching rows, ordered by Order.
            scmdbuf = "SELECT TM1.[ProcessID], TM1.[ProcessDescription] FROM [aProcesses] TM1" & m_WhereString & "" & orderString & " "
        End If
        cmaProcessesSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmaProcessesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaProcessesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If
        ' Pads the stored description the same way as GetInternalRecordCount, so the count and the
        ' page select agree on which rows match.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(AV8strDesc), 250, "%")
        cmaProcessesSelect2.SetParameter(0, lV8strDesc)
        cmaProcessesSelect2.ErrorMask = cmaProcessesSelect2.ErrorMask Or ErrorMask.FetchData
        aProcessesSelect2 = cmaProcessesSelect2.FetchData()
        Dim ncycles As Integer = 0
        ' Stops when the command reports no more rows or when maxRows rows have been added. The
        ' Read at the end of each pass advances HasMoreRows.
        While cmaProcessesSelect2.HasMoreRows AndAlso ncycles <> maxRows
            ' The IsNull flags set by these reads decide below whether each column is stored as
            ' DBNull.
            m_ProcessID = dsDefault.Db.GetInt64(aProcessesSelect2, 0, m__ProcessIDIsNull)
            m_ProcessDescription = dsDefault.Db.GetString(aProcessesSelect2, 1, m__ProcessDescriptionIsNull)
            rowaProcesses = avwProcessesSet.aProcesses.NewaProcessesRow()
            rowaProcesses("ProcessID") = IIf(m__ProcessIDIsNull, Convert.DBNull, m_ProcessID)
            rowaProcesses("ProcessDescription") = IIf(m__ProcessDescriptionIsNull, Convert.DBNull, m_ProcessDescription)
            AddRowAprocesses()
            ncycles += 1
            cmaProcessesSelect2.HasMoreRows = aProcessesSelect2.Read()
        End While
        aProcessesSelect2.Close()

        ' Disposes the data store here as well as in the caller's Finally.
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes dsDefault, which is created only in the constructor. The fills call this after
    ''' every query.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ' Copy values into typed DataSet row 
    Private Sub AddRowAprocesses()
        ' AcceptChanges marks the new row Unchanged, so the loaded rows do not show as pending
        ' additions.
        avwProcessesSet.aProcesses.AddaProcessesRow(rowaProcesses)
        rowaProcesses.AcceptChanges()
    End Sub

    ' sql commands
    Private scmdbuf As String

    '' Declarations
    Private AV8strDesc As String

    ' temp variables
    Private lV8strDesc As String

    ''' <summary>
    ''' Holds the result of the last GetInternalRecordCount; Initialize resets it.
    ''' </summary>
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Holds how many rows the current page can contain, computed in executePrivate. A value of 0
    ''' ends the page fill early.
    ''' </summary>
    Private m_TopRowCount As Integer

    Private sWhereSep As String

    ' variables for columns indicator

    Private m__ProcessIDIsNull As Boolean
    ''' <summary>
    ''' Holds the column values of the row being read; each sits beside its IsNull flag.
    ''' </summary>
    Private m_ProcessID As Long
    Private m__ProcessDescriptionIsNull As Boolean
    Private m_ProcessDescription As String

    ' filter, order by and temp table
    Public Property Filter() As String Implements IavwProcessesDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(Value As String)
            ' Keeps the raw condition for the getter and stores its SQL form for the queries. The
            ' change takes effect at the next fill or count.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Aprocesses()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' The values index attributeNames, so the enum and the array must stay in the same order.
    ''' </summary>
    Enum Attribute
        ProcessID
        ProcessDescription
    End Enum

    ''' <summary>
    ''' Describes one ORDER BY entry: the column, whether it sorts ascending, and the column's SQL
    ''' text looked up in attributeNames.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
        ''' <summary>
        ''' Defaults to ascending.
        ''' </summary>
        Public Sub New(orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Holds the SQL text for each Attribute, indexed by the enum value: ProcessID is 0 and
    ''' ProcessDescription is 1.
    ''' </summary>
    Private Shared attributeNames As String() = { _
       "TM1.[ProcessID]", _
       "TM1.[ProcessDescription]" _
    }
    Public Shared Function GetAttributeName(attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets the per-call fields before each fill or count and settles the transaction. If none
    ''' was set through Transaction, or the current one came from the slot, it reads the transaction
    ''' stored in the thread's named data slot, which may be Nothing.
    ''' </summary>
    Private Sub Initialize()
        ' resource manager for table name
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        '' Declarations
        AV8strDesc = ""

        ' sql commands
        scmdbuf = ""

        ' filter related data
        m_WhereString = ""

        ' temp variables
        lV8strDesc = ""

        m_RecordCount = 0

        sWhereSep = ""
        m_TopRowCount = 0
        m__ProcessIDIsNull = False

        m_ProcessID = 0

        m__ProcessDescriptionIsNull = False

        m_ProcessDescription = ""
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
