' Fills a typed parts DataSet, or returns a live data reader, with rows from the aParts table
' whose PartNumber matches a LIKE pattern built from a caller-supplied number. Each public entry
' point clears its working fields and picks up the thread's named transaction in Initialize, asks
' the DataStore for a connection, builds SQL text from the filter and the ordering string, binds
' the padded pattern to @strNumber and reads the results. The adapter keeps the last number in a
' cached DbParameter so the parameterless IDataAdapter Fill overloads can reuse it, and it
' supports paging through nested TOP queries. The reader class opens a new DataStore on every Open
' and leaves the returned reader to the caller, who must Close or Dispose it to release the
' reader, connection and store.
Option Explicit On 
Option Strict On

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections
Imports System.Resources
Imports System.Globalization
Imports System.Threading

Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Read-only adapter over aParts; its fills copy query results into avwPartCheckNumberDataSet and
''' Update always throws InvalidOperationException.
''' </summary>
Public Class avwPartCheckNumberDataAdapter
    Inherits Object
    Implements System.Data.IDataAdapter, IavwPartCheckNumberDataAdapter

#Region " ENUM OrderAttribute & Attribute "
    ''' <summary>
    ''' Enumerates all the available attributes.
    ''' </summary>
    Public Enum Attribute
        ''' <summary>
        ''' Each enum value is used as an index into attributeNames, so a new member needs its
        ''' column expression at the same position there.
        ''' </summary>
        [PartID]
    End Enum

    ''' <summary>
    ''' Orders ascending/descending a specific attribute
    ''' </summary>
    Public Class OrderAttribute
        ''' <summary>
        ''' The enum value, the sort direction and the SQL column expression looked up from
        ''' attributeNames when the object is built.
        ''' </summary>
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        ''' <summary>
        ''' Resolves the column text once here, so GetOrderString only joins the strings it finds in
        ''' the list.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class
#End Region

#Region " AttributeNames "
    ''' <summary>
    ''' Column expressions indexed by Attribute; the TM1 alias matches the alias used in every
    ''' generated query.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[PartID]"}
#End Region

    'DataSet containing this DataAdapter's results.
    Private avwPartCheckNumberSet As avwPartCheckNumberDataSet

    'Current Transaction
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
    ''' setter, so Initialize may replace it on each call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ' Adapter filtering properties
    Private filterCondition As String
    ''' <summary>
    ''' Output of QueryHelper.AddFilterString, placed verbatim between " WHERE " and the PartNumber
    ''' LIKE test; while no filter is set it is Nothing, which VB concatenation treats as an empty
    ''' string.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Cached one-element parameter array; its Value carries the last number into the parameterless
    ''' Fill and FillPage overloads.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    Private rowaParts As avwPartCheckNumberDataSet.aPartsRow

    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Private m_PartID As Int64
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__PartIDIsNull As Boolean
    Private m__PartNumberIsNull As Boolean
    ''' <summary>
    ''' Raw number for the running fill; executePrivate reads it when it has to count rows for a
    ''' page.
    ''' </summary>
    Private AV8strNumb As String
    Private lV8strNumb As String
    Private m_PartNumber As String

    ' Runtime variables
    Private dsDefault As Deklarit.Data.DataStore
    Private resManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmaPartsSelect1 As Deklarit.Data.ReadWriteCommand
    Dim aPartsSelect1 As IDataReader
    Dim cmaPartsSelect2 As Deklarit.Data.ReadWriteCommand
    Dim aPartsSelect2 As IDataReader

#Region " Constructors & Destructors "
    ''' <summary>
    ''' Constructor for class avwPartCheckNumberDataAdapter
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New()
        MyBase.New()
        ' The store is built once per adapter from the SQL Server handler, the configured
        ' connection string and the transaction slot name.
        dsDefault = New DataStore(New SqlServer2005Handler(), _
            "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Starts with an empty ordering list, so both order strings are empty and queries carry no
        ' ORDER BY.
        Init_order_Aparts()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub
#End Region


    ' transaction section
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicitly set transaction clears the slot flag, so Initialize keeps it instead
            ' of reading the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the ORDER BY clause from OrderAttribute items; with AscendingOrder False the
    ''' directions are inverted. For one ascending PartID item it returns " ORDER BY  TM1.[PartID]"
    ''' when True and the same text with " DESC" when False. An empty list gives "", and a Nothing
    ''' list throws on Count.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strSep As String = ""
        Dim curOrderElement As OrderAttribute
        If ListOrder.Count > 0 Then strSep = " ORDER BY "
        For Each curOrderElement In ListOrder
            If curOrderElement.OrderAttributeAscending = AscendingOrder Then
                strOrder &= strSep & " " & curOrderElement.OrderAttributeString
            Else
                strOrder &= strSep & " " & curOrderElement.OrderAttributeString & " DESC"
            End If
            ' Every item after the first is joined with a comma, so the ORDER BY keyword appears
            ' only once.
            strSep = ", "
        Next
        Return strOrder
    End Function


    ' Interface IDataAdapter implementation
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Fixed values; the setters discard what they are given.
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            ' do nothing
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            ' do nothing
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new, empty collection is returned on each read, so mappings added to it are not
            ' kept.
            Dim tableMappingCollection As New DataTableMappingCollection
            Return tableMappingCollection
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables already in the DataSet without changing any schema; a DataSet with no
        ' tables yields an empty array.
        Dim allTables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(allTables, 0)
        Return allTables
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' readonly is readonly
        Throw New InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The parameter is created through the SqlClient provider factory only once; later calls
        ' return the same array, so a Value set by a caller is seen by the parameterless fills.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param0 As DbParameter
            param0 = factory.CreateParameter()
            param0.ParameterName = "strNumber"
            param0.DbType = DbType.AnsiString
            fillDataParameters = New DbParameter() {param0}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strNumber As String)
        ' The parameters are created on the first call; every call stores its value.
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strNumber
    End Sub

    ' Pure ADO.NET fill.
    Public Overridable Overloads Function Fill(ByVal dataSet As avwPartCheckNumberDataSet, ByVal strNumber As String) As Integer Implements IavwPartCheckNumberDataAdapter.Fill
        ' Initialize must run before AV8strNumb is set, because it resets that field to an empty
        ' string.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwPartCheckNumberSet = dataSet

        SetFillParameters(strNumber)
        AV8strNumb = strNumber
        ' Rebuilt on every fill, so a change made to Order since construction takes effect here.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        Try
            ' A maxRows of -1 selects the unpaged query, and the read loop never reaches a count
            ' of -1, so every matching row is read.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        ' The row count is not reported; this overload always returns 0.
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As avwPartCheckNumberDataSet, ByVal strNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwPartCheckNumberDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwPartCheckNumberSet = dataSet

        SetFillParameters(strNumber)
        AV8strNumb = strNumber
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        Try
            ' Paging follows the executePrivate rules: startRow 0 uses a single TOP query, any
            ' other start first counts the matching rows.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCount(ByVal strNumber As String) As Integer Implements IavwPartCheckNumberDataAdapter.GetRecordCount
        Try
            ' Stores the number in the cached parameter as a side effect, so a later parameterless
            ' Fill uses the same value.
            Initialize()
            SetFillParameters(strNumber)
            Return GetInternalRecordCount(strNumber)
        Finally
            Cleanup()
        End Try
    End Function


    Private Function GetInternalRecordCount(ByVal strNumber As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Counts with the same filter and LIKE test as the data query, so the count and the page
        ' bounds agree.
        Dim strWhere As String = " WHERE " & filterString & "  [PartNumber] like @strNumber"
        scmdbuf = "SELECT COUNT(*) FROM [aParts] TM1" & strWhere & "  "
        cmaPartsSelect1 = connDefault.GetCommand(scmdbuf, False)

        If (cmaPartsSelect1.IDbCommand.Parameters.Count = 0) Then
            ' The parameter is added only when the command has none, since the command object may
            ' come back with one already attached.
            cmaPartsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
        End If
        ' Trailing blanks are removed before the value is padded with % up to the 250 characters
        ' declared for the parameter, so matching behaves as a prefix search.
        lV8strNumb = StringUtil.PadRight(StringUtil.RTrim(strNumber), 250, "%")
        cmaPartsSelect1.SetParameter(0, lV8strNumb)
        cmaPartsSelect1.ErrorMask = cmaPartsSelect1.ErrorMask Or ErrorMask.NotFound
        aPartsSelect1 = cmaPartsSelect1.FetchData()

        ' A NULL count is read as zero rows.
        If aPartsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aPartsSelect1.GetInt32(0)
        End If

        aPartsSelect1.Close()
        Return m_RecordCount
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwPartCheckNumberDataAdapter.Fill
        ' A typed DataSet is filled directly; any other DataSet gets a fresh typed set that is
        ' filled and then merged into it.
        avwPartCheckNumberSet = TryCast(dataSet, avwPartCheckNumberDataSet)
        If (avwPartCheckNumberSet IsNot Nothing) Then
            Return Fill(avwPartCheckNumberSet)
        Else
            avwPartCheckNumberSet = New avwPartCheckNumberDataSet
            Fill(avwPartCheckNumberSet)
            dataSet.Merge(avwPartCheckNumberSet)
            Return 0
        End If
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwPartCheckNumberDataAdapter.FillPage
        avwPartCheckNumberSet = TryCast(dataSet, avwPartCheckNumberDataSet)
        If (avwPartCheckNumberSet IsNot Nothing) Then
            Return FillPage(avwPartCheckNumberSet, startRow, maxRows)
        Else
            avwPartCheckNumberSet = New avwPartCheckNumberDataSet
            FillPage(avwPartCheckNumberSet, startRow, maxRows)
            dataSet.Merge(avwPartCheckNumberSet)
            Return 0
        End If
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As avwPartCheckNumberDataSet) As Integer Implements IavwPartCheckNumberDataAdapter.Fill
        ' Needs a number stored by an earlier call of the parameterised Fill, FillPage or
        ' GetRecordCount, or set through GetFillParameters; otherwise it throws ArgumentException.
        If (fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing) Then
            Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As avwPartCheckNumberDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwPartCheckNumberDataAdapter.FillPage
        If (fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing) Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim recordCount As Integer
        ' Built before the branch because all three query shapes and the nested subqueries reuse
        ' it.
        m_WhereString = " WHERE " & filterString & "  TM1.[PartNumber] like @strNumber"
        ' A negative maxRows means no paging, a zero or positive one selects a page.
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' The first page needs no skipping, so TOP maxRows over the ordered result is
                ' enough.
                scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                "  TM1.[PartID], TM1.[PartNumber] FROM [aParts]" & _
                " TM1" & m_WhereString & "" & orderString & ""
            Else
                ' m_WhereString was just set to start with " WHERE", so it never equals the empty
                ' string and sWhereSep becomes " AND ".
                If String.Compare(m_WhereString.TrimEnd(CType(" ", Char)), ("".TrimEnd(CType(" ", Char))), False, CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' Counts the matching rows first so the page size can be clipped and an empty page
                ' skipped without running the page query.
                recordCount = GetInternalRecordCount(AV8strNumb)

                ' Rows left on the page: with 25 matches, startRow 20 and maxRows 10, 25 is below
                ' 30 but at least 20, so 5 rows; with startRow 30 the result is 0.
                m_TopRowCount = CInt(IIf((recordCount >= (startRow + maxRows)), maxRows, _
                    IIf((recordCount >= startRow), recordCount - startRow, 0)))
                ' A page past the end returns at once, adding no rows.
                If (m_TopRowCount = 0) Then Return
                ' The innermost subquery takes the first startRow IDs in order, the middle one
                ' takes the next maxRows IDs not among them, and the outer query returns those
                ' rows sorted by the same order string.
                scmdbuf = "SELECT TM1.[PartID], TM1.[PartNumber] FROM [aParts]" & _
                    " TM1 WHERE TM1.[PartID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[PartID] " & _
                    " FROM [aParts] TM1" & m_WhereString & "" & sWhereSep & _
                    "TM1.[PartID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[PartID] " & _
                    " FROM [aParts] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
            End If
        Else
            ' Unpaged query returning every matching row in the current order.
            scmdbuf = "SELECT TM1.[PartID], TM1.[PartNumber] FROM [aParts]" & _
            " TM1" & m_WhereString & "" & orderString & " "
        End If

        cmaPartsSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' Same once-only parameter binding as in the count query.
        If (cmaPartsSelect2.IDbCommand.Parameters.Count = 0) Then
            cmaPartsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
        End If
        ' Uses AV8strNumb, the value saved by the calling fill, not a method argument.
        lV8strNumb = StringUtil.PadRight(StringUtil.RTrim(AV8strNumb), 250, "%")
        cmaPartsSelect2.SetParameter(0, lV8strNumb)
        cmaPartsSelect2.ErrorMask = cmaPartsSelect2.ErrorMask Or ErrorMask.NotFound
        aPartsSelect2 = cmaPartsSelect2.FetchData()

        Dim count As Integer = 0
        ' Stops when the reader is exhausted or, when paging, after maxRows rows; HasMoreRows is
        ' refreshed from Read after each row.
        While cmaPartsSelect2.HasMoreRows AndAlso (count <> maxRows)
            m_PartID = dsDefault.Db.GetInt64(aPartsSelect2, 0, m__PartIDIsNull)
            m_PartNumber = dsDefault.Db.GetString(aPartsSelect2, 1, m__PartNumberIsNull)

            rowaParts = avwPartCheckNumberSet.aParts.NewaPartsRow
            ' A NULL PartID is stored as DBNull rather than the zero left in m_PartID.
            rowaParts.Item("PartID") = IIf(m__PartIDIsNull, _
            System.Convert.DBNull, m_PartID)

            AddRowAparts()
            count += 1
            cmaPartsSelect2.HasMoreRows = aPartsSelect2.Read()
        End While

        aPartsSelect2.Close()
        ' Disposes the store right after reading; the calling fill disposes it once more in its
        ' Finally block.
        Cleanup()
        Return
    End Sub

    Protected Sub Cleanup()
        ' Disposes the DataStore created in the constructor; this adapter makes no new store
        ' afterwards.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAparts()
        ' AcceptChanges marks the new row unchanged, so the filled DataSet reports no pending
        ' inserts.
        avwPartCheckNumberSet.aParts.AddaPartsRow(rowaParts)
        rowaParts.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Adds a filter to this catalog.
    ''' </summary>
    Public Property Filter() As String Implements IavwPartCheckNumberDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The helper's output is stored for query building, while the getter returns the raw
            ' condition as it was set.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


#Region " ORDER  Aparts "
    ''' <summary>
    ''' Initializes the ordering for aParts.
    ''' </summary>
    ''' <remarks>
    ''' Available properties are [PartID].
    ''' </remarks>

    Private Sub Init_order_Aparts()
        'Inits the Order attribute
        Order = New ArrayList
    End Sub

#End Region

#Region " GetAttributeNames "
    ''' <summary>
    ''' Returns the Name of a given Attribute
    ''' </summary>
    ''' <param name="attribute">An Attribute enum value</param>
    ''' <returns>The Name of a given Attribute</returns>

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Converts the enum to its integer and uses it as the index into attributeNames.
        Return attributeNames(CType(attribute, Integer))
    End Function

#End Region

    Private Sub Initialize()
        resManager = Deklarit.Utils.ResourceManager.Instance()
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        ' Working fields are reset on every entry point so values from an earlier call do not leak
        ' into the next query.
        AV8strNumb = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strNumb = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__PartIDIsNull = False
        m_PartID = 0
        m__PartNumberIsNull = False
        m_PartNumber = ""

        ' check if 'current' transaction is set
        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            ' The thread's named transaction slot is read only while no transaction is set
            ' explicitly, and again on every call.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
'=====================================================================
#Region " avwPartCheckNumberDataReader"
'' <summary>
'' Class reader for Class avwPartCheckNumberDataReader. This class is an implementation of the 'reader-only' option.
'' It does not instantizate a DataSet or DataTable.
'' </summary>
Public Class avwPartCheckNumberDataReader
    Implements IDisposable

#Region " ENUM OrderAttribute & Attribute "
    ''' <summary>
    ''' Enumerates all the available attributes.
    ''' </summary>
    Public Enum Attribute
        [PartID]
    End Enum

    ''' <summary>
    ''' Orders ascending/descending a specific attribute
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class
#End Region

#Region " AttributeNames "
    ''' <summary>
    ''' Same alias-qualified column list as the adapter; indexes follow this class's own Attribute
    ''' enum.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[PartID]"}
#End Region

    'Current Transaction
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' Same rule as in the adapter: true only when the transaction came from the thread slot.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ' Adapter filtering properties
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Private scmdbuf As String
    Private m_WhereString As String

    ''' <summary>
    ''' Guards Dispose so that only its first call after each Open closes the reader and connection.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private lV8strNumb As String

    ' Run-time objects
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmaPartsSelect3 As Deklarit.Data.ReadWriteCommand
    Dim aPartsSelect3 As IDataReader

    ' Constructor
    Public Sub New()
        ' Starts with an empty ordering list, so Open sorts only if Order is filled before it
        ' runs.
        Init_order_Aparts()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    Private Sub init_reader()
        ' A store left from an earlier Open is disposed first, closing its reader and connection
        ' before new ones are made.
        If dsDefault IsNot Nothing Then Dispose()
        ' Initialize
        Initialize()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        ' init - do it first to initialize resources
        dsDefault = New DataStore(New SqlServer2005Handler(), _
         "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Cleared after the previous Dispose set it, so the coming Dispose can run again.
        m_Disposed = False
        m_Closed = True
    End Sub

    ' implementation for Service read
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
    ''' Returns a live reader; the caller reads rows from it and must Close or Dispose this object
    ''' to release the reader, connection and store.
    ''' </summary>
    Public Function Open(ByVal strNumber As String) As IDataReader
        init_reader()
        m_Closed = False
        ' Transaction was just filled by Initialize from the slot unless set explicitly, so the
        ' connection joins that transaction when there is one.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same WHERE layout as the adapter: the filter text sits right before the PartNumber LIKE
        ' test.
        m_WhereString = " WHERE " & filterString & "  TM1.[PartNumber] like @strNumber"
        scmdbuf = "SELECT TM1.[PartID], TM1.[PartNumber] FROM [aParts]" & _
            " TM1" & m_WhereString & " " & orderString & "  "
        cmaPartsSelect3 = connDefault.GetCommand(scmdbuf, False)

        If cmaPartsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaPartsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
        End If
        ' Same prefix pattern as the adapter: trimmed, then padded with % to the 250 characters of
        ' the parameter.
        lV8strNumb = StringUtil.PadRight(StringUtil.RTrim(strNumber), 250, "%")
        cmaPartsSelect3.SetParameter(0, lV8strNumb)
        cmaPartsSelect3.ErrorMask = cmaPartsSelect3.ErrorMask Or ErrorMask.NotFound
        ' The command behavior comes from Configuration only when no transaction is active; inside
        ' a transaction the default behavior is used.
        aPartsSelect3 = cmaPartsSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return aPartsSelect3
    End Function

    ' render this object unusable
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each close step is nested in Try/Finally so the connection is closed and the store
        ' disposed even if closing the reader throws.
        If m_Disposed = False Then

            m_Disposed = True

            Try
                ' close reader
                If aPartsSelect3 IsNot Nothing Then aPartsSelect3.Close()
            Finally
                Try
                    ' close connection
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ' close reader
    Public Sub Close()
        ' Close and Dispose do the same work; a later Open makes the object usable again.
        Dispose()
    End Sub

    ' sorting
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same ORDER BY construction as the adapter, over this class's OrderAttribute type; an empty
    ''' list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strSep As String = ""
        Dim curOrderElement As OrderAttribute
        If ListOrder.Count > 0 Then strSep = " ORDER BY "
        For Each curOrderElement In ListOrder
            If curOrderElement.OrderAttributeAscending = AscendingOrder Then
                strOrder &= strSep & " " & curOrderElement.OrderAttributeString
            Else
                strOrder &= strSep & " " & curOrderElement.OrderAttributeString & " DESC"
            End If
            strSep = ", "
        Next
        Return strOrder
    End Function

    '''<summary>
    '''Adds a Filter to this catalog
    '''</summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The stored helper output is read at the next Open, so a filter set after Open
            ' affects only later calls.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#Region " ORDER  Aparts "
    ''' <summary>
    ''' Initializes the ordering for aParts.
    ''' </summary>
    ''' <remarks>
    ''' Available properties are [PartID].
    ''' </remarks>
    Private Sub Init_order_Aparts()
        'Inits the Order attribute
        Order = New ArrayList
    End Sub

#End Region

#Region " GetAttributeNames "
    ''' <summary>
    ''' Returns the Name of a given Attribute
    ''' </summary>
    ''' <param name="attribute">An Attribute enum value</param>
    ''' <returns>The Name of a given Attribute</returns>

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Enum value used directly as the array index.
        Return attributeNames(CType(attribute, Integer))
    End Function

#End Region

    Protected Sub Cleanup()
        ' Dispose can run before any Open, when no store exists yet, hence the Nothing check.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        ' Resets per-call state; the transaction check below runs before init_reader creates the
        ' new store.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        lV8strNumb = ""

        ' check if 'current' transaction is set
        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            ' The thread's named transaction slot is read only while no transaction is set
            ' explicitly, and again on every call.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
#End Region
