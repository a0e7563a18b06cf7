' Reads the aWeldEmployeeLink rows of one WeldID into the aWeldEmployeeLink table of an
' avwWeldEmployeeLinkDataSet, through a read-only IDataAdapter. Each Fill, FillPage or
' GetRecordCount call starts with Initialize, which resets per-call fields and picks the
' transaction. It then takes a connection from the DataStore and builds SQL from the Filter text,
' the WeldID condition and the ORDER BY made from Order. It runs that SQL and disposes the store
' in Cleanup. executePrivate copies the reader's rows into typed rows, and its paging arguments
' choose between a plain query, a TOP query and a ROW_NUMBER window. The WeldID last passed is
' kept in the fill parameter, so the overloads without a WeldID can reuse it.
Option Explicit On 

Imports System.Data
Imports Deklarit.Data
Imports DeKlaritLibrary 




Public Class avwWeldEmployeeLinkDataAdapter
    Implements System.Data.IDataAdapter, IavwWeldEmployeeLinkDataAdapter

#Region " Variable Declaration "
    ''' <summary>
    ''' Target of the current fill; executePrivate adds rows to its aWeldEmployeeLink table, and the
    ''' untyped Fill and FillPage overloads replace it with a new set before merging.
    ''' </summary>
    Dim avwWeldEmployeeLinkSet As avwWeldEmployeeLinkDataSet
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True while Transaction came from the thread slot through Initialize; the setter clears it,
    ''' so a transaction the caller assigns is kept instead of being re-read on each call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition keeps the caller's Filter text; filterString is that text after
    ''' QueryHelper.AddFilterString, and every query puts it directly before the WeldID condition.
    ''' </summary>
    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String
    ''' <summary>
    ''' ORDER BY text built from Order with each attribute in its own direction; reverseOrderString
    ''' has every direction flipped.
    ''' </summary>
    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As ArrayList

#End Region

#Region " Constructor "

    Public Sub New()
        ' Created once per adapter instance with SQL Server 2005 handling, the SqlClient provider
        ' and the configured connection string; the slot name is the same one Initialize reads the
        ' thread's transaction from.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", _
                                 Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Order has to exist before the ORDER BY strings are built, because GetOrderString reads
        ' its Count.
        Init_order_Aweldemployeelink()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#End Region

#Region " Transaction "

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' An assigned value counts as caller-owned, so Initialize keeps it; assigning Nothing
            ' makes the next call read the thread slot again.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

#End Region

#Region " Order "

    ''' <summary>
    ''' Read by GetOrderString when each Fill or FillPage starts, so a change applies from the next
    ''' fill; Nothing makes that fill throw when Count is read.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' With the default order and AscendingOrder True this yields " ORDER BY  TM1.[WeldID],
    ''' TM1.[WeldEmployeeLinkID]"; with False each column gets " DESC". An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrderBy = ""
        Dim strOrderByPrefix = ""
        Dim attr As OrderAttribute

        If ListOrder.Count > 0 Then strOrderByPrefix = " ORDER BY "

        For Each attr In ListOrder
            ' DESC is written when the attribute's own direction differs from the requested one,
            ' so a descending attribute appears without DESC in the reversed string.
            If (attr.OrderAttributeAscending = AscendingOrder) Then
                strOrderBy = strOrderBy & strOrderByPrefix & " " & attr.OrderAttributeString
            Else
                strOrderBy = strOrderBy & strOrderByPrefix & " " & attr.OrderAttributeString & " DESC"
            End If
            strOrderByPrefix = ", "
        Next

        Return strOrderBy
    End Function

#End Region

    ''' <summary>
    ''' The getter always reports Passthrough and the setter discards the value; MissingSchemaAction
    ''' below works the same way with Ignore.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is built on each read, so mappings added through this
            ' property are not kept.
            Dim mappings As New System.Data.Common.DataTableMappingCollection
            Return mappings
        End Get
    End Property

#Region " System.Data.IDataAdapter members "

    ''' <summary>
    ''' Hands back the dataset's existing tables unchanged; schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables((dataSet.Tables.Count - 1)) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, so every call to Update throws.
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Cached one-element parameter array; its Value holds the WeldID of the last fill or count and
    ''' is what the parameterless Fill and FillPage overloads read.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Built lazily through the SqlClient factory as an Int64 named lngWeldID, then reused on
        ' later calls.
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As System.Data.Common.DbParameter = factory.CreateParameter()
            parameter.ParameterName = "lngWeldID"
            parameter.DbType = System.Data.DbType.Int64
            Me.fillDataParameters = New System.Data.Common.DbParameter() {parameter}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the WeldID in the cached parameter, creating it first if needed, so a later
    ''' Fill(dataSet) without a WeldID reuses this value.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngWeldID As Long)

        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If

        Me.fillDataParameters(0).Value = lngWeldID


    End Sub

    Public Overridable Function Fill(ByVal dataSet As avwWeldEmployeeLinkDataSet, _
       ByVal lngWeldID As Long) As Integer Implements IavwWeldEmployeeLinkDataAdapter.Fill

        ' Initialize must run first: it clears AV8lngWeld and chooses the transaction that
        ' GetReadWriteConnection is given on the next line.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWeldEmployeeLinkSet = dataSet
        SetFillParameters(lngWeldID)
        ' Set after Initialize, which resets it to 0; executePrivate binds this value to
        ' @lngWeldID.
        AV8lngWeld = lngWeldID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try

            ' maxRows -1 selects every matching row: the row counter never equals -1, so only the
            ' end of the reader stops the loop.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        ' Returns 0 whatever number of rows was added.
        Return 0

    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwWeldEmployeeLinkDataSet, _
       ByVal lngWeldID As Long, _
       ByVal startRow As Integer, _
       ByVal maxRows As Integer) As Integer Implements IavwWeldEmployeeLinkDataAdapter.FillPage


        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWeldEmployeeLinkSet = dataSet
        SetFillParameters(lngWeldID)
        AV8lngWeld = lngWeldID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try

            ' startRow counts from 0: startRow 20 with maxRows 10 gives rows 21 to 30 of the
            ' ordered result.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' The count query uses the WeldID condition and Filter, as the fills do. Order plays no part
    ''' in it.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngWeldID As Long) As Integer Implements IavwWeldEmployeeLinkDataAdapter.GetRecordCount

        Try
            Initialize()
            ' Storing the WeldID here means a following parameterless Fill loads the same WeldID
            ' that was counted.
            SetFillParameters(lngWeldID)
            Return GetInternalRecordCount(lngWeldID)
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount(ByVal lngWeldID As Long) As Integer


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' When Filter was never set, filterString is Nothing and VB concatenation treats it as
        ' empty, leaving only the WeldID condition.
        Dim m_WhereString As String = " WHERE " & filterString & "  TM1.[WeldID] = @lngWeldID"

        ' gets command text
        scmdbuf = "SELECT COUNT(*) FROM [aWeldEmployeeLink] TM1" & m_WhereString & "  "

        ' creates a command
        cmaWeldEmployeeLinkSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' adds the parameter
        If cmaWeldEmployeeLinkSelect1.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none, so it is not added twice;
            ' SetParameter then binds index 0.
            cmaWeldEmployeeLinkSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngWeldID", DbType.Int64))
        End If

        cmaWeldEmployeeLinkSelect1.SetParameter(0, lngWeldID)

        cmaWeldEmployeeLinkSelect1.ErrorMask = cmaWeldEmployeeLinkSelect1.ErrorMask Or ErrorMask.ErrorNoRecord

        ' execute command
        aWeldEmployeeLinkSelect1 = cmaWeldEmployeeLinkSelect1.FetchData

        ' A NULL in the first column is read as a count of 0.
        If aWeldEmployeeLinkSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aWeldEmployeeLinkSelect1.GetInt32(0)
        End If
        aWeldEmployeeLinkSelect1.Close()

        Return m_RecordCount

    End Function

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer
        ' A typed dataset is filled directly; for a plain one a new typed set is filled and merged
        ' into it, and 0 is returned.
        avwWeldEmployeeLinkSet = TryCast(dataSet, avwWeldEmployeeLinkDataSet)
        If Not avwWeldEmployeeLinkSet Is Nothing Then
            ' avwWeldEmployeeLinkSet is declared with the typed class, so this call binds to the
            ' typed Fill overload that reads the stored WeldID, not back to this method.
            Return Fill(avwWeldEmployeeLinkSet)
        Else
            ' no data is available
            avwWeldEmployeeLinkSet = New avwWeldEmployeeLinkDataSet()
            Fill(avwWeldEmployeeLinkSet)
            dataSet.Merge(avwWeldEmployeeLinkSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Both interface Fill members route to the public Fill(DataSet) above.
    ''' </summary>
    Private Overloads Function IavwWeldEmployeeLinkDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IavwWeldEmployeeLinkDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    Private Overloads Function System_Data_IDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldEmployeeLinkDataAdapter.FillPage
        avwWeldEmployeeLinkSet = TryCast(dataSet, avwWeldEmployeeLinkDataSet)
        If Not avwWeldEmployeeLinkSet Is Nothing Then
            ' The typed variable selects the FillPage overload that reads the stored WeldID, as in
            ' Fill above.
            Return FillPage(avwWeldEmployeeLinkSet, startRow, maxRows)
        Else
            ' no data is available
            avwWeldEmployeeLinkSet = New avwWeldEmployeeLinkDataSet()
            FillPage(avwWeldEmployeeLinkSet, startRow, maxRows)
            dataSet.Merge(avwWeldEmployeeLinkSet)
            Return 0
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As avwWeldEmployeeLinkDataSet) As Integer Implements IavwWeldEmployeeLinkDataAdapter.Fill
        ' A WeldID must come from an earlier Fill, FillPage or GetRecordCount, or from the Value
        ' of the array GetFillParameters returns; otherwise ArgumentException is thrown.
        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            ' The Value is parsed from its text, so any value whose ToString is a valid Long
            ' works; other text makes Long.Parse throw.
            Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException()
        End If
        Return 0

    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwWeldEmployeeLinkDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldEmployeeLinkDataAdapter.FillPage
        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

#End Region

#Region " Initialization "

#End Region

#Region " fill methods "

    Dim AV8lngWeld As Long
    Dim scmdbuf As String
    Dim m_WhereString As String

    Dim m_RecordCount As Integer

    Dim sWhereSep As String


    Dim connDefault As ReadWriteConnection


    ''' <summary>
    ''' Each IsNull flag is passed to GetInt64 with its value, then decides whether the row column
    ''' gets DBNull or the number.
    ''' </summary>
    Private m__WeldEmployeeLinkIDIsNull As Boolean
    Private m_WeldEmployeeLinkID As Long
    Private m__WeldEmployeeLinkEmployeeIDIsNull As Boolean
    Private m_WeldEmployeeLinkEmployeeID As Long
    Private m__WeldEmployeeLinkProcessIDIsNull As Boolean
    Private m_WeldEmployeeLinkProcessID As Long
    Private m__WeldEmployeeLinkPassIDIsNull As Boolean
    Private m_WeldEmployeeLinkPassID As Long
    Private m__WeldIDIsNull As Boolean
    Private m_WeldID As Long

    Dim dsDefault As DataStore

    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager

    Private cmaWeldEmployeeLinkSelect1 As ReadWriteCommand
    Private aWeldEmployeeLinkSelect1 As IDataReader

    Private cmaWeldEmployeeLinkSelect2 As ReadWriteCommand
    Private aWeldEmployeeLinkSelect2 As IDataReader

    Dim rowaWeldEmployeeLink As avwWeldEmployeeLinkDataSet.aWeldEmployeeLinkRow

    ''' <summary>
    ''' Copies up to maxRows rows into the target set. A negative maxRows ignores startRow and
    ''' returns every matching row.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim nCount As Integer

        m_WhereString = " WHERE " & filterString & "  TM1.[WeldID] = @lngWeldID"

        ' gets command text
        If maxRows >= 0 Then
            ' The first page needs no numbering, so TOP maxRows with the normal ORDER BY is
            ' enough.
            If startRow = 0 Then

                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[WeldEmployeeLinkID], TM1.[WeldEmployeeLinkEmployeeID], TM1.[WeldEmployeeLinkProcessID], TM1.[WeldEmployeeLinkPassID], TM1.[WeldID] " & _
                " FROM [aWeldEmployeeLink] TM1" & m_WhereString & "" & orderString & ""

            Else

                sWhereSep = If(m_WhereString.TrimEnd(" ") = "".TrimEnd(" "), " WHERE ", " AND ")

                ' Later pages number the filtered rows with ROW_NUMBER over the same ORDER BY,
                ' keep numbers startRow+1 to startRow+maxRows, and sort by that number.
                scmdbuf = " SELECT * FROM ( SELECT " & _
                    " TM1.[WeldEmployeeLinkID], TM1.[WeldEmployeeLinkEmployeeID], TM1.[WeldEmployeeLinkProcessID], TM1.[WeldEmployeeLinkPassID], TM1.[WeldID], " & _
                    "ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM  " & _
                    " FROM [aWeldEmployeeLink] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

            End If
        Else
            ' Returns list of rows
            scmdbuf = "SELECT TM1.[WeldEmployeeLinkID], TM1.[WeldEmployeeLinkEmployeeID], TM1.[WeldEmployeeLinkProcessID], TM1.[WeldEmployeeLinkPassID], TM1.[WeldID]" & _
            " FROM [aWeldEmployeeLink] TM1" & m_WhereString & "" & orderString & " "
        End If

        ' creates a command
        cmaWeldEmployeeLinkSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' adds the parameter
        If cmaWeldEmployeeLinkSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaWeldEmployeeLinkSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngWeldID", DbType.Int64))
        End If

        ' Binds the WeldID stored by Fill or FillPage; GetRecordCount binds its argument directly
        ' instead.
        cmaWeldEmployeeLinkSelect2.SetParameter(0, AV8lngWeld)

        cmaWeldEmployeeLinkSelect2.ErrorMask = cmaWeldEmployeeLinkSelect2.ErrorMask Or ErrorMask.ErrorNoRecord

        ' execute command
        aWeldEmployeeLinkSelect2 = cmaWeldEmployeeLinkSelect2.FetchData

        nCount = 0
        ' maxRows also caps the loop; with 0 nothing is copied.
        While (cmaWeldEmployeeLinkSelect2.HasMoreRows AndAlso nCount <> maxRows)
            ' Columns are read by position 0 to 4, which has to match the order of the SELECT
            ' lists above.
            m_WeldEmployeeLinkID = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect2, 0, m__WeldEmployeeLinkIDIsNull)
            m_WeldEmployeeLinkEmployeeID = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect2, 1, m__WeldEmployeeLinkEmployeeIDIsNull)
            m_WeldEmployeeLinkProcessID = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect2, 2, m__WeldEmployeeLinkProcessIDIsNull)
            m_WeldEmployeeLinkPassID = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect2, 3, m__WeldEmployeeLinkPassIDIsNull)
            m_WeldID = dsDefault.Db.GetInt64(aWeldEmployeeLinkSelect2, 4, m__WeldIDIsNull)

            ' The new row is detached until AddRowAweldemployeelink adds it to the table.
            rowaWeldEmployeeLink = avwWeldEmployeeLinkSet.aWeldEmployeeLink.NewaWeldEmployeeLinkRow()

            rowaWeldEmployeeLink.Item("WeldEmployeeLinkID") = IIf(m__WeldEmployeeLinkIDIsNull, Convert.DBNull, m_WeldEmployeeLinkID)
            rowaWeldEmployeeLink.Item("WeldEmployeeLinkEmployeeID") = IIf(m__WeldEmployeeLinkEmployeeIDIsNull, Convert.DBNull, m_WeldEmployeeLinkEmployeeID)
            rowaWeldEmployeeLink.Item("WeldEmployeeLinkProcessID") = IIf(m__WeldEmployeeLinkProcessIDIsNull, Convert.DBNull, m_WeldEmployeeLinkProcessID)
            rowaWeldEmployeeLink.Item("WeldEmployeeLinkPassID") = IIf(m__WeldEmployeeLinkPassIDIsNull, Convert.DBNull, m_WeldEmployeeLinkPassID)
            rowaWeldEmployeeLink.Item("WeldID") = IIf(m__WeldIDIsNull, Convert.DBNull, m_WeldID)
            AddRowAweldemployeelink()
            nCount = nCount + 1
            ' Each pass copies the current row and only then advances; the result of Read becomes
            ' the next loop test.
            cmaWeldEmployeeLinkSelect2.HasMoreRows = aWeldEmployeeLinkSelect2.Read()
        End While
        aWeldEmployeeLinkSelect2.Close()
        Cleanup()

    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks each added row Unchanged, so the filled table reports no pending
    ''' changes.
    ''' </summary>
    Private Sub AddRowAweldemployeelink()
        avwWeldEmployeeLinkSet.aWeldEmployeeLink.AddaWeldEmployeeLinkRow(rowaWeldEmployeeLink)
        rowaWeldEmployeeLink.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Setting Filter rewrites filterString at once. The new filter applies to the queries of
    ''' later fills and counts.
    ''' </summary>
    Public Property Filter() As String Implements IavwWeldEmployeeLinkDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#Region " Attributes "

    ''' <summary>
    ''' The numeric values index attributeNames, so both lists must keep the same order; WeldID is 4
    ''' and maps to "TM1.[WeldID]".
    ''' </summary>
    Public Enum Attribute
        WeldEmployeeLinkID
        WeldEmployeeLinkEmployeeID
        WeldEmployeeLinkProcessID
        WeldEmployeeLinkPassID
        WeldID
    End Enum

    Private Shared attributeNames() As String = _
       New String() {"TM1.[WeldEmployeeLinkID]", _
       "TM1.[WeldEmployeeLinkEmployeeID]", _
       "TM1.[WeldEmployeeLinkProcessID]", _
       "TM1.[WeldEmployeeLinkPassID]", _
       "TM1.[WeldID]"}


#End Region

#Region " Orders definitions "

    ''' <summary>
    ''' By default, rows are ordered by WeldID and then WeldEmployeeLinkID ascending.
    ''' </summary>
    Private Sub Init_order_Aweldemployeelink()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.WeldID, True))
        Order.Add(New OrderAttribute(Attribute.WeldEmployeeLinkID, True))
    End Sub

#End Region

    ''' <summary>
    ''' Looks the column up by the enum's numeric value; a value outside 0 to 4 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String

        Return attributeNames(CType(attribute, Integer))

    End Function

#End Region

#Region " Initialize data "

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        ' Assigning Nothing sets these Long fields to 0, and the flags are cleared, so no value
        ' from an earlier call remains.
        AV8lngWeld = Nothing
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""

        m__WeldEmployeeLinkIDIsNull = False
        m_WeldEmployeeLinkID = Nothing
        m__WeldEmployeeLinkEmployeeIDIsNull = False
        m_WeldEmployeeLinkEmployeeID = Nothing
        m__WeldEmployeeLinkProcessIDIsNull = False
        m_WeldEmployeeLinkProcessID = Nothing
        m__WeldEmployeeLinkPassIDIsNull = False
        m_WeldEmployeeLinkPassID = Nothing
        m__WeldIDIsNull = False
        m_WeldID = Nothing

        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' The slot is thread-local, so a transaction stored by another thread is not seen
            ' here. It is read again on every call.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)) ' Rev 3.0.2
            ' Set after the assignment above, because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region

#Region " OrderAttribute "

    ''' <summary>
    ''' The column text is looked up once in the constructor, so changing OrderAttributeName later
    ''' leaves OrderAttributeString unchanged.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String


        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

#End Region


End Class
