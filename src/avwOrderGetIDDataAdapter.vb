' Reads the aOrders rows whose OrderNumber and OrderDescription match LIKE patterns and loads only
' their OrderID into avwOrderGetIDDataSet, either all at once or one page at a time. Each Fill or
' FillPage overload that takes search strings runs Initialize and takes a connection from the data
' store. It then stores the search strings both in the cached fill parameters and in
' AV8strNumb/AV9strDesc, rebuilds the order strings from Order, and hands control to
' executePrivate. GetRecordCount uses the same WHERE text and parameter padding, and
' executePrivate calls it to size later pages. Filter and Order are instance state that every
' query reads, so set them before filling.
Option Strict On

Imports Deklarit.Utils
Imports Deklarit.Data
Imports System.Data.Common

Public Class avwOrderGetIDDataAdapter
Implements System.Data.IDataAdapter, IavwOrderGetIDDataAdapter


    ''' <summary>
    ''' Order starts empty, so both order strings start as "" and queries carry no ORDER BY until
    ''' sort keys are added to Order; paged queries then fall back to OrderID.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' The data store is built only here, with the SQL Server 2005 handler, the SqlClient
        ' provider, the configured connection string and the transaction slot name; Fill, FillPage
        ' and GetRecordCount all take their connections from it.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Order must exist before GetOrderString runs, because GetOrderString reads
        ' ListOrder.Count.
        Init_order_Aorders()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    Private avwOrderGetIDSet As avwOrderGetIDDataSet
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's transaction slot in Initialize rather
    ''' than from the Transaction setter.
    ''' </summary>
    Dim m_TransactionFromSlot As Boolean
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marking the value as set by the caller makes Initialize keep it instead of reloading
            ' it from the slot.
            m_TransactionFromSlot = False
        End Set
    End Property


'************************************************************************************************************
'*                                                                                                          *
'*   Specifies definitions required for ordering the records from the database.                            *
'*                                                                                                          *
'************************************************************************************************************
    Private filterCondition As String
    ''' <summary>
    ''' Text from QueryHelper.AddFilterString for the current Filter, placed right after WHERE in
    ''' every query; while Filter was never set it is Nothing, which concatenates as empty.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' Backs Order; GetOrderString treats each element as an OrderAttribute, so only OrderAttribute
    ''' instances belong in it.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' Its values index attributeNames, so each member must keep the position of its column text
    ''' there.
    ''' </summary>
    Public Enum Attribute
        OrderID
    End Enum
    

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column text is resolved once, when the attribute is built; OrderID, value 0,
            ' maps to TM1.[OrderID].
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
        ''' <summary>
        ''' Defaults the sort direction to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

    ''' <summary>
    ''' Column expressions qualified with the TM1 alias that every query here gives to aOrders.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[OrderID]"}

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    '*******************************************************************************************************
    '*                                                                                                     *
    '*   Builds an SQL ORDER BY clause from a collection of order attributes according to given parameters.   *
    '*                                                                                                     *
    '*******************************************************************************************************
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim orderStmt As String
        Dim sSep As String
        Dim attrOrd As OrderAttribute

        orderStmt = ""
        sSep = ""

        ' An empty list leaves the separator empty and skips the loop, so the result is an empty
        ' string and the query gets no ORDER BY.
        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If

        For Each attrOrd In ListOrder
            ' Direction is relative to AscendingOrder: an attribute built with ascending False
            ' gives " ORDER BY  TM1.[OrderID] DESC" when AscendingOrder is True and " ORDER BY
            ' TM1.[OrderID]" when it is False, so the False call yields the reversed order.
            If attrOrd.OrderAttributeAscending = AscendingOrder Then
                orderStmt = orderStmt + sSep + " " + attrOrd.OrderAttributeString
            Else
                orderStmt = orderStmt + sSep + " " + attrOrd.OrderAttributeString + " DESC"
            End If
            ' After the first key the separator becomes a comma, so two keys A and B give " ORDER
            ' BY  A,  B".
            sSep = ", "
        Next

        Return orderStmt

    End Function

    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The setter discards its value, so this always reports Passthrough.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' The setter discards its value, so this always reports Ignore.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is built on each get, so mappings added through it are not
            ' kept.
            Dim maps As New DataTableMappingCollection
            Return maps
        End Get

    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the dataset's current tables as an array; nothing is read from the database, and
        ' schemaType does not change the result.
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Int32 Implements System.Data.IDataAdapter.Update
        ' Always throws, so this adapter cannot write changes back.
        Throw New InvalidOperationException
    End Function


    Private fillDataParameters As DbParameter()

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The two parameters are created once and cached; SetFillParameters writes into them, and
        ' the parameterless Fill and FillPage read them back.
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p_strNumber As DbParameter = dbFactory.CreateParameter
            p_strNumber.ParameterName = "strNumber"
            p_strNumber.DbType = DbType.AnsiString
            Dim p_strDescription As DbParameter = dbFactory.CreateParameter
            p_strDescription.ParameterName = "strDescription"
            p_strDescription.DbType = DbType.AnsiString
            fillDataParameters = New DbParameter() {p_strNumber, p_strDescription}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strNumber As String, ByVal strDescription As String)
        ' Creates the cached parameters on first use, so the indexed writes below never meet
        ' Nothing.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strNumber
        fillDataParameters(1).Value = strDescription
    End Sub

    Public Overridable Overloads Function Fill(ByVal dataSet As avwOrderGetIDDataSet, ByVal strNumber As String, ByVal strDescription As String) As Int32 Implements IavwOrderGetIDDataAdapter.Fill

        ' Initialize clears AV8strNumb and AV9strDesc, so it has to run before they are assigned
        ' below.
        Initialize()

        ' executePrivate builds its command on connDefault, so the connection is taken first; when
        ' no transaction was set, Initialize has already supplied the one from the thread slot.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwOrderGetIDSet = dataSet
        SetFillParameters(strNumber, strDescription)
        AV8strNumb = strNumber
        AV9strDesc = strDescription

        ' Rebuilt on each fill, so changes made to Order after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' startRow 0 with maxRows -1 selects the unpaged query, and the row loop's count never
            ' equals -1, so every matching row is loaded.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the data store is released on every path.
            Cleanup()

        End Try

        Return Nothing

    End Function


    Public Overridable Overloads Function FillPage(ByVal dataSet As avwOrderGetIDDataSet, ByVal strNumber As String, ByVal strDescription As String, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IavwOrderGetIDDataAdapter.FillPage

        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwOrderGetIDSet = dataSet
        SetFillParameters(strNumber, strDescription)
        AV8strNumb = strNumber
        AV9strDesc = strDescription

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' A maxRows of 0 or more selects paging in executePrivate; a negative value behaves
            ' like Fill.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()

        End Try

        Return Nothing

    End Function

    Public Overridable Function GetRecordCount(ByVal strNumber As String, ByVal strDescription As String) As Int32 Implements IavwOrderGetIDDataAdapter.GetRecordCount

        Try
            ' Initialize runs inside Try, so Cleanup still releases the store if it throws.
            Initialize()
            SetFillParameters(strNumber, strDescription)
            ' Uses the same filter and LIKE patterns as Fill, so the result is the number of rows
            ' an unpaged Fill would load.
            Return GetInternalRecordCount(strNumber, strDescription)
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount(ByVal strNumber As String, ByVal strDescription As String) As Int32

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The match uses LIKE, so % and _ inside the supplied values act as wildcards, and rows
        ' with a NULL number or description never match. Filter applies as in Fill.
        Dim sWhereStr As String = " WHERE " & filterString + "  (TM1.[OrderNumber] like @strNumber) AND (TM1.[OrderDescription] like @strDescription)"

        scmdbuf = "" +
                "SELECT " +
                    "COUNT(*) " +
                            "FROM [aOrders] TM1" + sWhereStr + "  "

        ' COUNT(*) returns a single row, so the single fetch below reads column 0 directly.
        cmaOrdersSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only when the command has none, so a command that already holds
        ' them does not get a second pair.
        If cmaOrdersSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaOrdersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
            cmaOrdersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If

        ' Trailing spaces are trimmed and the text is padded with % up to the 250-character
        ' parameter size, which makes it a prefix pattern: "ab" becomes "ab" followed by 248 %
        ' signs and matches any value that starts with ab.
        lV8strNumb = StringUtil.PadRight(StringUtil.RTrim(strNumber), 250, "%")
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaOrdersSelect1.SetParameter(0, lV8strNumb)
        cmaOrdersSelect1.SetParameter(1, lV9strDesc)

        cmaOrdersSelect1.ErrorMask = cmaOrdersSelect1.ErrorMask Or ErrorMask.NoRowFound

        aOrdersSelect1 = cmaOrdersSelect1.FetchData()

        ' A NULL count is read as 0.
        If aOrdersSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aOrdersSelect1.GetInt32(0)
        End If

        ' The count reader is closed before returning, so executePrivate can run its page query on
        ' the same connection afterwards.
        aOrdersSelect1.Close()

        Return m_RecordCount

    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Int32 Implements System.Data.IDataAdapter.Fill, IavwOrderGetIDDataAdapter.Fill

        ' A typed set is filled directly; any other DataSet gets a new typed set that is filled
        ' and then merged into it, which copies the aOrders rows across.
        avwOrderGetIDSet = TryCast(dataSet, RalroLix.avwOrderGetIDDataSet)
        If Not avwOrderGetIDSet Is Nothing Then
            Return Fill(avwOrderGetIDSet)
        Else
            avwOrderGetIDSet = New RalroLix.avwOrderGetIDDataSet
            ' This goes through the parameterless typed Fill, so it raises the same
            ' ArgumentException when no search values were stored by an earlier call.
            Fill(avwOrderGetIDSet)
            dataSet.Merge(avwOrderGetIDSet)
            Return Nothing
        End If

    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IavwOrderGetIDDataAdapter.FillPage

        avwOrderGetIDSet = TryCast(dataSet, RalroLix.avwOrderGetIDDataSet)
        If Not avwOrderGetIDSet Is Nothing Then
            Return FillPage(avwOrderGetIDSet, startRow, maxRows)
        Else
            avwOrderGetIDSet = New RalroLix.avwOrderGetIDDataSet
            ' Pages through the parameterless typed FillPage, which reuses the stored search
            ' values, and the rows are then merged into the caller's DataSet.
            FillPage(avwOrderGetIDSet, startRow, maxRows)
            dataSet.Merge(avwOrderGetIDSet)
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Requires fill parameters created by an earlier call. If none exist or they hold no values it
    ''' throws ArgumentException.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As avwOrderGetIDDataSet) As Int32 Implements IavwOrderGetIDDataAdapter.Fill

        ' Only SetFillParameters sets these values, so they come from the last Fill, FillPage or
        ' GetRecordCount call that took search strings.
        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing AndAlso Not Me.fillDataParameters(1).Value Is Nothing Then
            Fill(dataSet, fillDataParameters(0).Value.ToString(), fillDataParameters(1).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return Nothing

    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As avwOrderGetIDDataSet, ByVal startRow As Int32, ByVal maxRows As Int32) As Int32 Implements IavwOrderGetIDDataAdapter.FillPage

        ' Reuses the last search strings the same way, then pages with the given startRow and
        ' maxRows.
        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing AndAlso Not Me.fillDataParameters(1).Value Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return Nothing
    End Function


    '*****************************************************************************
    '*                                                                           *
    '*   Description of the Data Access Class avwOrderGetID                    *
    '*                                                                           *
    '*****************************************************************************

    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Holds the last result of GetInternalRecordCount.
    ''' </summary>
    Private m_RecordCount As Integer
    Private sWhereSep As String
    ''' <summary>
    ''' Rows the requested page can still hold after startRow, derived from the total count; when it
    ''' is 0, executePrivate returns before running the page query.
    ''' </summary>
    Private m_TopRowCount As Integer
    ''' <summary>
    ''' These null flags are filled by the Db getters in the row loop, next to the values they
    ''' describe.
    ''' </summary>
    Private m__OrderIDIsNull As Boolean
    Private m_OrderID As Int64
    Private m__OrderDescriptionIsNull As Boolean
    Private m_OrderDescription As String
    Private m__OrderNumberIsNull As Boolean
    Private m_OrderNumber As String
    Private dsDefault As DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Command and reader for the COUNT query.
    ''' </summary>
    Private cmaOrdersSelect1 As ReadWriteCommand
    Private aOrdersSelect1 As IDataReader

    ''' <summary>
    ''' Command and reader for the row query.
    ''' </summary>
    Private cmaOrdersSelect2 As ReadWriteCommand
    Private aOrdersSelect2 As IDataReader

    ''' <summary>
    ''' The raw search strings of the current fill; executePrivate pads them for its own query and
    ''' also passes them to the count query.
    ''' </summary>
    Private AV8strNumb As String
    Private AV9strDesc As String
    Private rowaOrders As avwOrderGetIDDataSet.aOrdersRow
    ''' <summary>
    ''' Padded LIKE patterns actually bound to the two parameters.
    ''' </summary>
    Private lV8strNumb As String
    Private lV9strDesc As String
    '**************************************************************************************************

    Public Sub executePrivate(ByVal startRow As Int32, ByVal maxRows As Int32)

        ' Rebuilt on each call from the current filterString.
        m_WhereString = " WHERE " & filterString + "  (TM1.[OrderNumber] like @strNumber) AND (TM1.[OrderDescription] like @strDescription)"

        ' A negative maxRows means no paging; 0 or more selects the TOP-based queries.
        If maxRows >= 0 Then
            Dim pageOrder As String = orderString
            ' Paged SQL needs a stable order, so when Order has no keys the pages follow OrderID.
            If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[OrderID]"
            If startRow = 0 Then
                ' First page: for example, maxRows 10 gives SELECT TOP 10 with the page order, and
                ' maxRows 0 gives TOP 0, which returns no rows.
                scmdbuf = "" +
                    "SELECT TOP " & maxRows.ToString() & " " +
                            " TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber] " +
                            "FROM [aOrders] TM1" + m_WhereString + "" + pageOrder + ""
            Else
                ' m_WhereString always starts with WHERE at this point, so the separator comes out
                ' as AND and joins the NOT IN test to the existing conditions.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' Passes the raw search strings saved by the caller; the count runs on connDefault
                ' with its own command and closes its reader before the page query is built.
                Dim totalRecords As Int32 = GetInternalRecordCount(AV8strNumb, AV9strDesc)
                ' Rows left after startRow, capped at maxRows: with 25 matches, startRow 20 and
                ' maxRows 10 this gives 5; with startRow 30 it gives 0, and no query is run.
                m_TopRowCount = CInt(IIf(totalRecords >= startRow + maxRows, maxRows, _
                IIf(totalRecords >= startRow, totalRecords - startRow, 0)))
                If m_TopRowCount = 0 Then
                    Exit Sub
                End If

                ' The innermost query takes the first startRow IDs in sort order. The middle query
                ' takes the next maxRows IDs not among them, and the outer query re-reads those
                ' rows and sorts them. If Order has no entries, pageOrder falls back to OrderID, so
                ' pages do not overlap or miss rows.
                scmdbuf = "" +
                            "SELECT TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber] " +
                            "FROM [aOrders] TM1 WHERE TM1.[OrderID] " +
                            "IN ( SELECT TOP " & maxRows.ToString() & " TM1.[OrderID] " + " " +
                            "FROM [aOrders] TM1" + m_WhereString + "" + sWhereSep + "TM1.[OrderID] " +
                            "NOT IN ( SELECT TOP " & startRow.ToString() & " " +
                            "TM1.[OrderID] " + " " +
                            "FROM [aOrders] TM1" + m_WhereString + "" + pageOrder +
                            ")" + pageOrder + ")" + pageOrder + ""
            End If
        Else
            scmdbuf = "" +
                "SELECT " +
                        "TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber] " +
                        "FROM [aOrders] TM1" + m_WhereString + "" + orderString + " "
        End If

        cmaOrdersSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmaOrdersSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaOrdersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
            cmaOrdersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If

        ' Same padding as in the count query, so both queries match the same rows.
        lV8strNumb = StringUtil.PadRight(StringUtil.RTrim(AV8strNumb), 250, "%")
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(AV9strDesc), 250, "%")
        cmaOrdersSelect2.SetParameter(0, lV8strNumb)
        cmaOrdersSelect2.SetParameter(1, lV9strDesc)

        cmaOrdersSelect2.ErrorMask = cmaOrdersSelect2.ErrorMask Or ErrorMask.NoRowFound

        aOrdersSelect2 = cmaOrdersSelect2.FetchData()

        Dim recordCount As Int32

        ' Stops after maxRows rows; with maxRows -1 recordCount never equals it, so the loop runs
        ' until the reader has no more rows.
        Do While cmaOrdersSelect2.HasMoreRows AndAlso recordCount <> maxRows

            ' Each column is read together with its null flag, and the flag decides whether DBNull
            ' is stored.
            m_OrderID = dsDefault.Db.GetInt64(aOrdersSelect2, 0, m__OrderIDIsNull)
            m_OrderDescription = dsDefault.Db.GetString(aOrdersSelect2, 1, m__OrderDescriptionIsNull)
            m_OrderNumber = dsDefault.Db.GetString(aOrdersSelect2, 2, m__OrderNumberIsNull)

            rowaOrders = avwOrderGetIDSet.aOrders.NewaOrdersRow
            
            ' Only OrderID is written into the new row.
            rowaOrders.Item("OrderID") = IIf(m__OrderIDIsNull, Convert.DBNull, m_OrderID)
            AddRowAorders()
            recordCount += 1
            ' Advances the reader and records whether another row exists, which the loop condition
            ' tests next.
            cmaOrdersSelect2.HasMoreRows = aOrdersSelect2.Read()

        Loop

        ' The reader is closed before Cleanup disposes the store.
        aOrdersSelect2.Close()

        Cleanup()

    End Sub


    Protected Overloads Sub Cleanup()

        ' Disposes the data store created in the constructor.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAorders()

        ' AcceptChanges marks the added row Unchanged, so the dataset does not report loaded rows
        ' as pending inserts.
        avwOrderGetIDSet.aOrders.AddaOrdersRow(rowaOrders)
        rowaOrders.AcceptChanges()

    End Sub

    '***************************************************************************************************
    '*                                                                                                 *
    '*   Contains the code for DataAdapter Filtering                                        *
    '*                                                                                                 *
    '***************************************************************************************************

    Public Property Filter() As String Implements IavwOrderGetIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The derived text is computed once here and then placed into every WHERE clause built
            ' afterwards.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    '***************************************************************************************************

    Private Sub Init_order_Aorders()

        ' Order starts empty, so queries carry no ORDER BY until keys are added.
        Order = New ArrayList
            ' Array to store order related information.

    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Maps an Attribute value to its column text, for example OrderID to TM1.[OrderID].
        Return attributeNames(CInt(attribute))
    End Function


    Private Sub Initialize()

        ' Both resource managers are loaded again on every Initialize call.
        resourceManager = Deklarit.Utils.ResourceManager.Instance

        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        ' Clears per-call state, so values from an earlier fill do not carry over into this one.
        AV8strNumb = ""
        AV9strDesc = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strNumb = ""
        lV9strDesc = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__OrderIDIsNull = False
        m_OrderID = 0
        m__OrderDescriptionIsNull = False
        m_OrderDescription = ""
        m__OrderNumberIsNull = False
        m_OrderNumber = ""

        ' When no transaction was set, the one stored in the thread's named data slot is used, and
        ' read from the slot again on each call. A transaction set explicitly is kept across calls.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
