' Reads order-part rows, joined with their part's description and number, from SQL Server into the
' aOrderParts table of an avwOrderPartsDataSet. Rows can be filtered by order ID and part ID,
' sorted by a caller-supplied list, and optionally paged. Each public Fill or FillPage overload
' narrows down to the typed overload that takes explicit IDs. That overload calls Initialize,
' opens the connection, stores the IDs in AV8lngOrde and AV9lngPart, rebuilds the sort strings,
' and runs executePrivate. executePrivate builds and runs the SQL and copies each result row into
' the dataset. All query state lives in instance fields that Initialize resets at the start of
' each call, and writing back is refused, so the adapter only reads.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Reflection
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwOrderPartsDataAdapter
    Implements System.Data.IDataAdapter, IavwOrderPartsDataAdapter
    ''' <summary>
    ''' Target typed dataset for the current fill; executePrivate and AddRowAorderparts add rows to
    ''' its aOrderParts table.
    ''' </summary>
    Private avwOrderPartsSet As avwOrderPartsDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's data slot rather than from the
    ''' Transaction property, so Initialize knows it may replace it.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ' The file name is "avwOrderPartsDataAdapter.vb", which gives us, "avwOrderPartsDataAdapter" as class name.
    ' We remove the "Data" part from the end of the class name, and use "avwOrderParts" as base for the variables.

    Public Sub New()
        MyBase.New()
        ' One data store is built per adapter and reused by every fill and count, through the SQL
        ' Server 2005 handler and the SqlClient provider.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Aorderparts()
        ' Order is still empty here, so both strings start as "" until a fill rebuilds them.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Setting a transaction here clears the slot flag, so Initialize keeps this transaction
    ''' instead of reading the thread slot.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
    ' POB Order Properties & GetString
    Private orderArray As ArrayList
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String

    ''' <summary>
    ''' Turns the Order list into an ORDER BY clause; an empty list gives "" and a Nothing list
    ''' throws when Count is read. Example: [PartNumber ascending, OrderPartQuantity descending]
    ''' with AscendingOrder True gives " ORDER BY  T2.[PartNumber],  TM1.[OrderPartQuantity] DESC".
    ''' With False every direction flips, giving " ORDER BY  T2.[PartNumber] DESC,
    ''' TM1.[OrderPartQuantity]".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim resultString As String = ""
        Dim sSep As String = ""
        Dim theOrderAttribute As OrderAttribute

        If (ListOrder.Count > 0) Then
            sSep = " ORDER BY "
        End If

        For Each theOrderAttribute In ListOrder
            ' Perform ascending or descending sort.
            If (theOrderAttribute.OrderAttributeAscending = AscendingOrder) Then
                resultString = resultString & sSep & " " & theOrderAttribute.OrderAttributeString
            Else
                resultString = resultString & sSep & " " & theOrderAttribute.OrderAttributeString & " DESC"
            End If
            ' Only the first attribute gets the ORDER BY keyword; every later one is joined with a
            ' comma.
            sSep = ", "
        Next
        Return resultString
    End Function

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

#Region " IDataAdapter Members "
    ' Members for the IDataAdapter interface.

    Public Property MissingMappingAction() As System.Data.MissingMappingAction _
    Implements System.Data.IDataAdapter.MissingMappingAction

        Get
            ' The setter discards its value, so the mapping action always reads as Passthrough.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction _
    Implements System.Data.IDataAdapter.MissingSchemaAction

        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' The adapter does not use table mappings; each get returns a new empty collection, so
    ''' mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection _
    Implements System.Data.IDataAdapter.TableMappings

        Get
            Dim dataTableMappings As New DataTableMappingCollection()
            Return dataTableMappings
        End Get
    End Property

    ''' <summary>
    ''' No schema is read from the database and schemaType is ignored; the dataset's existing tables
    ''' are returned as an array. An empty dataset gives a zero-length array, since the upper bound
    ''' is Count - 1 = -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() _
    Implements System.Data.IDataAdapter.FillSchema

        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer _
    Implements IDataAdapter.Update

        ' Writing changes back is not supported; any Update call throws.
        Throw New InvalidOperationException()
    End Function

#End Region

    ' Members related to the parameters of the Fill method.
    Private fillDataParameters() As DbParameter
    Private rowaOrderParts As avwOrderPartsDataSet.aOrderPartsRow

    ''' <summary>
    ''' Lazily creates two Int64 parameters, lngOrderID then lngPartID, through the SqlClient
    ''' factory and caches them. The same array is returned on every call, so Values a caller sets
    ''' on it are what Fill(dataSet) and FillPage(dataSet, startRow, maxRows) later read.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() _
    Implements IDataAdapter.GetFillParameters

        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim lngOrderIDParam As DbParameter = factory.CreateParameter()
            lngOrderIDParam.ParameterName = "lngOrderID"
            lngOrderIDParam.DbType = System.Data.DbType.Int64
            Dim lngPartIDParam As DbParameter = factory.CreateParameter()
            lngPartIDParam.ParameterName = "lngPartID"
            lngPartIDParam.DbType = System.Data.DbType.Int64
            fillDataParameters = New DbParameter() {lngOrderIDParam, lngPartIDParam}

        End If
        Return fillDataParameters
    End Function
    ''' <summary>
    ''' The array is created on the first call. Every call writes its values, replacing the
    ''' earlier ones.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngOrderID As Int64, ByVal lngPartID As Int64)

        ' If someone set the parameters through the IDataAdapter interface,
        ' we don't need to initialize the parameter array here.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngOrderID
        fillDataParameters(1).Value = lngPartID
    End Sub

    ''' <summary>
    ''' Returns 0, not the number of rows loaded. An ID of 0 means no filter on that column.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As avwOrderPartsDataSet, ByVal lngOrderID As Int64, ByVal lngPartID As Int64) As Integer Implements IavwOrderPartsDataAdapter.Fill

        ' Initialize must run first: it resets the per-call fields, including AV8lngOrde and
        ' AV9lngPart, which are only set afterwards, and it picks up the thread's transaction
        ' before the connection is requested.
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Store the dataset in the member variable for further use.
        avwOrderPartsSet = dataSet
        ' Set the parameters for this execute.

        SetFillParameters(lngOrderID, lngPartID)

        ' Copy the parameters into variables for the 4GL generated code.

        AV8lngOrde = lngOrderID
        AV9lngPart = lngPartID

        ' Rebuilt on every fill so changes made to Order after construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' maxRows -1 selects the unpaged query and never stops the read loop, so every
            ' matching row is loaded.
            executePrivate(0, -1)

        Finally

            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow is a zero-based offset and maxRows a page size. For example, startRow 20 and
    ''' maxRows 10 load rows 21 to 30 of the sorted result, and maxRows 0 loads nothing. Returns 0
    ''' either way.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As avwOrderPartsDataSet, ByVal lngOrderID As Int64, ByVal lngPartID As Int64, ByVal startRow As Int32, ByVal maxRows As Int32) As Integer Implements IavwOrderPartsDataAdapter.FillPage

        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Store the dataset in the member variable for further use.
        avwOrderPartsSet = dataSet
        ' Set the parameters for this execute.

        SetFillParameters(lngOrderID, lngPartID)

        ' Copy the parameters into variables for the 4GL generated code.

        AV8lngOrde = lngOrderID
        AV9lngPart = lngPartID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)

        Finally

            Cleanup()
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' Counts the rows that Fill would load for the same IDs. Order plays no part in the count.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngOrderID As Int64, ByVal lngPartID As Int64) As Integer _
    Implements IavwOrderPartsDataAdapter.GetRecordCount

        Try
            Initialize()
            SetFillParameters(lngOrderID, lngPartID)

            ' Get the record count.
            Return GetInternalRecordCount(lngOrderID, lngPartID)
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount(ByVal lngOrderID As Int64, ByVal lngPartID As Int64) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Uses alias T1, unlike the TM1 alias in executePrivate, with the same join, so the count
        ' matches the filled rows.
        scmdbuf = "SELECT COUNT(*) FROM ([aOrderParts] T1 INNER JOIN [aParts] T2 ON T2.[PartID] = T1.[PartID])"

        sWhereString = ""

        ' The same zero-means-no-filter rule as executePrivate. Each ID is formatted by
        ' StringUtil.Str and placed directly in the SQL text. Example: order 5 and part 0 give a
        ' WHERE clause on T1.[OrderID] only.
        If (lngOrderID <> 0) Then
            If (("" <> sWhereString.TrimEnd(" "c))) Then
                sWhereString = sWhereString & " and " & "(T1.[OrderID] = " & StringUtil.Str(lngOrderID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " " & "(T1.[OrderID] = " & StringUtil.Str(lngOrderID, 12, 0) & ")"
            End If

        End If
        If (lngPartID <> 0) Then
            If (("" <> sWhereString.TrimEnd(" "c))) Then
                sWhereString = sWhereString & " and " & "(T1.[PartID] = " & StringUtil.Str(lngPartID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " " & "(T1.[PartID] = " & StringUtil.Str(lngPartID, 12, 0) & ")"
            End If

        End If

        If ("" <> sWhereString.TrimEnd(" "c)) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If

        cmaOrderPartsSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Do not need to rollback on error for select only views.
        cmaOrderPartsSelect1.ErrorMask = cmaOrderPartsSelect1.ErrorMask Or ErrorMask.SqlError
        aOrderPartsSelect1 = cmaOrderPartsSelect1.FetchData()
        ' A NULL count is read as 0.
        If (aOrderPartsSelect1.IsDBNull(0)) Then
            m_RecordCount = 0

        Else

            m_RecordCount = aOrderPartsSelect1.GetInt32(0)
        End If
        aOrderPartsSelect1.Close()

        Return m_RecordCount

    End Function
    ''' <summary>
    ''' Last value from GetInternalRecordCount.
    ''' </summary>
    Private m_RecordCount As Integer
    ' Members for the parameter AV8lngOrde
    Private AV8lngOrde As Int64
    ' Members for the parameter AV9lngPart
    Private AV9lngPart As Int64
    ''' <summary>
    ''' Row buffer: each column of the current result row is read into these fields before it is
    ''' copied into a new dataset row.
    ''' </summary>
    Private m_OrderPartID As Int64
    Private m_OrderID As Int64
    Private m_PartID As Int64
    Private m_OrderPartQuantity As Decimal
    Private m_OrderPartReceiveQuantity As Decimal
    Private m_OrderPartBackOrderQuantity As Decimal
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String


    'OrderPartID
    Private m__OrderPartIDIsNull As Boolean



    'PartDescription
    Private m__PartDescriptionIsNull As Boolean

    'PartNumber
    Private m__PartNumberIsNull As Boolean

    'OrderPartQuantity
    Private m__OrderPartQuantityIsNull As Boolean

    'OrderID
    Private m__OrderIDIsNull As Boolean

    'PartID
    Private m__PartIDIsNull As Boolean

    'OrderPartReceiveQuantity
    Private m__OrderPartReceiveQuantityIsNull As Boolean

    'OrderPartBackOrderQuantity
    Private m__OrderPartBackOrderQuantityIsNull As Boolean

    Private m_PartDescription As String
    Private m_PartNumber As String
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmaOrderPartsSelect1 As ReadWriteCommand
    Private aOrderPartsSelect1 As IDataReader

    Private cmaOrderPartsSelect2 As ReadWriteCommand
    Private aOrderPartsSelect2 As IDataReader

    ''' <summary>
    ''' A typed dataset is forwarded as it is. Any other DataSet gets a fresh typed dataset filled
    ''' and then merged into it. Both paths take their IDs from fillDataParameters, so
    ''' GetFillParameters must have been called and its Values set, or ArgumentException is thrown.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer _
    Implements IavwOrderPartsDataAdapter.Fill, IDataAdapter.Fill

        avwOrderPartsSet = TryCast(dataSet, avwOrderPartsDataSet)
        If Not avwOrderPartsSet Is Nothing Then
            Return Fill(avwOrderPartsSet)
        Else
            avwOrderPartsSet = New avwOrderPartsDataSet()
            Fill(avwOrderPartsSet)
            dataSet.Merge(avwOrderPartsSet)
            Return 0
        End If
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
    Implements IavwOrderPartsDataAdapter.FillPage
        avwOrderPartsSet = TryCast(dataSet, avwOrderPartsDataSet)
        If Not avwOrderPartsSet Is Nothing Then
            Return FillPage(avwOrderPartsSet, startRow, maxRows)
        Else
            avwOrderPartsSet = New avwOrderPartsDataSet()
            FillPage(avwOrderPartsSet, startRow, maxRows)
            dataSet.Merge(avwOrderPartsSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' This overload takes its filters from fillDataParameters, so GetFillParameters must have
    ''' been called first and the Values set. Otherwise it throws ArgumentException.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As avwOrderPartsDataSet) As Integer _
    Implements IavwOrderPartsDataAdapter.Fill

        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            ' Values are parsed from their text, so 42 and "42" both work; text that is not an
            ' Int64 makes Int64.Parse throw.
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), Int64.Parse(fillDataParameters(1).Value.ToString))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Same rule as the Fill overload above: the IDs come from fillDataParameters, and if they are
    ''' missing ArgumentException is thrown before any query runs.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As avwOrderPartsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
    Implements IavwOrderPartsDataAdapter.FillPage

        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), Int64.Parse(fillDataParameters(1).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Builds the SELECT from AV8lngOrde, AV9lngPart, orderString and the paging arguments, then
    ''' appends every fetched row to avwOrderPartsSet.aOrderParts. The Fill and FillPage overloads
    ''' set the connection and those fields first.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""
        sWhereString = ""

        ' Zero skips the condition, so order 0 or part 0 cannot be filtered on. With both set, the
        ' clause reads (TM1.[OrderID] = ...) and (TM1.[PartID] = ...).
        If (AV8lngOrde <> 0) Then
            If (("" <> sWhereString.TrimEnd(" "c))) Then
                sWhereString = sWhereString & " and " & "(TM1.[OrderID] = " & StringUtil.Str(AV8lngOrde, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " " & "(TM1.[OrderID] = " & StringUtil.Str(AV8lngOrde, 12, 0) & ")"
            End If

        End If
        If (AV9lngPart <> 0) Then
            If (("" <> sWhereString.TrimEnd(" "c))) Then
                sWhereString = sWhereString & " and " & "(TM1.[PartID] = " & StringUtil.Str(AV9lngPart, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " " & "(TM1.[PartID] = " & StringUtil.Str(AV9lngPart, 12, 0) & ")"
            End If

        End If

        If ("" <> sWhereString.TrimEnd(" "c)) Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If
        sDynOrderString = ""
        sDynRevOrderString = ""

        ' order DynamicString

        If (orderString.TrimEnd(" "c) <> "") Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If

        sWhereSep = ""

        ' Do we have any conditions at all?
        If (m_WhereString.TrimEnd(" "c) <> "") Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If
        ' Three query shapes. startRow 0 with maxRows >= 0 uses TOP. Any other startRow with
        ' maxRows >= 0 uses ROW_NUMBER paging. A negative maxRows gives a plain SELECT with no row
        ' limit.
        If (maxRows >= 0) Then

            If (startRow = 0) Then
                ' With no Order set, the page is sorted by TM1.[OrderPartID] so that TOP picks a
                ' stable set of rows.
                scmdbuf = "SELECT TOP " & maxRows.ToString & " " _
                & " TM1.[OrderPartID], T2.[PartDescription], T2.[PartNumber], TM1.[OrderPartQuantity], TM1.[OrderID], TM1.[PartID], TM1.[OrderPartReceiveQuantity], TM1.[OrderPartBackOrderQuantity] " _
                & " FROM ([aOrderParts] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])" _
                & m_WhereString & IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[OrderPartID] ", sDynOrderString)
            Else
                ' ROW_NUMBER is computed over the same sort, and the outer query keeps rows
                ' startRow+1 through startRow+maxRows. For example, startRow 40 and maxRows 20
                ' keep DK_PAGENUM 41 to 60.
                scmdbuf = " SELECT * FROM ( SELECT " _
                & " TM1.[OrderPartID], T2.[PartDescription], T2.[PartNumber], TM1.[OrderPartQuantity], TM1.[OrderID], TM1.[PartID], TM1.[OrderPartReceiveQuantity], TM1.[OrderPartBackOrderQuantity], ROW_NUMBER() OVER " _
                & " ( " & IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[OrderPartID] ", sDynOrderString) & " ) AS DK_PAGENUM " _
                & "  FROM ([aOrderParts] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID]) " _
                & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If

        Else
            ' Unlike the paged shapes, no default sort is added here, so with an empty Order the
            ' row order is left to the server.
            scmdbuf = "SELECT" _
            & " TM1.[OrderPartID], T2.[PartDescription], T2.[PartNumber], TM1.[OrderPartQuantity], TM1.[OrderID], TM1.[PartID], TM1.[OrderPartReceiveQuantity], TM1.[OrderPartBackOrderQuantity]" & " FROM ([aOrderParts] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])" _
            & m_WhereString _
            & sDynOrderString

        End If
        cmaOrderPartsSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' Do not need to rollback on error for select only views.
        cmaOrderPartsSelect2.ErrorMask = cmaOrderPartsSelect2.ErrorMask Or ErrorMask.SqlError
        aOrderPartsSelect2 = cmaOrderPartsSelect2.FetchData()

        Dim count As Int32 = 0
        ' The loop takes the current row before calling Read at the bottom. The count check caps
        ' the rows read at maxRows; with maxRows -1 the count never reaches it, so the reader
        ' decides when to stop.
        Do While cmaOrderPartsSelect2.HasMoreRows AndAlso count <> maxRows
            m_OrderPartID = dsDefault.Db.GetInt64(aOrderPartsSelect2, 0, m__OrderPartIDIsNull)


            m_PartDescription = dsDefault.Db.GetString(aOrderPartsSelect2, 1, m__PartDescriptionIsNull)

            m_PartNumber = dsDefault.Db.GetString(aOrderPartsSelect2, 2, m__PartNumberIsNull)

            m_OrderPartQuantity = dsDefault.Db.GetDecimal(aOrderPartsSelect2, 3, m__OrderPartQuantityIsNull)

            m_OrderID = dsDefault.Db.GetInt64(aOrderPartsSelect2, 4, m__OrderIDIsNull)

            m_PartID = dsDefault.Db.GetInt64(aOrderPartsSelect2, 5, m__PartIDIsNull)

            m_OrderPartReceiveQuantity = dsDefault.Db.GetDecimal(aOrderPartsSelect2, 6, m__OrderPartReceiveQuantityIsNull)

            m_OrderPartBackOrderQuantity = dsDefault.Db.GetDecimal(aOrderPartsSelect2, 7, m__OrderPartBackOrderQuantityIsNull)


            m_PartDescription = dsDefault.Db.GetString(aOrderPartsSelect2, 1, m__PartDescriptionIsNull)

            m_PartNumber = dsDefault.Db.GetString(aOrderPartsSelect2, 2, m__PartNumberIsNull)

            ' The new row is detached until AddRowAorderparts attaches it, so every column is set
            ' first.
            rowaOrderParts = avwOrderPartsSet.aOrderParts.NewaOrderPartsRow()

            ' IIf evaluates both branches; only the flag chooses which value is stored.
            rowaOrderParts("OrderPartID") = IIf(m__OrderPartIDIsNull, DBNull.Value, m_OrderPartID)

            rowaOrderParts("PartDescription") = IIf(m__PartDescriptionIsNull, DBNull.Value, m_PartDescription)

            rowaOrderParts("PartNumber") = IIf(m__PartNumberIsNull, DBNull.Value, m_PartNumber)

            rowaOrderParts("OrderPartQuantity") = IIf(m__OrderPartQuantityIsNull, DBNull.Value, m_OrderPartQuantity)

            rowaOrderParts("OrderID") = IIf(m__OrderIDIsNull, DBNull.Value, m_OrderID)

            rowaOrderParts("PartID") = IIf(m__PartIDIsNull, DBNull.Value, m_PartID)

            rowaOrderParts("OrderPartReceiveQuantity") = IIf(m__OrderPartReceiveQuantityIsNull, DBNull.Value, m_OrderPartReceiveQuantity)

            rowaOrderParts("OrderPartBackOrderQuantity") = IIf(m__OrderPartBackOrderQuantityIsNull, DBNull.Value, m_OrderPartBackOrderQuantity)

            AddRowAorderparts()
            count += 1
            cmaOrderPartsSelect2.HasMoreRows = aOrderPartsSelect2.Read
        Loop

        ' The reader is closed before Cleanup disposes the data store.
        aOrderPartsSelect2.Close()

        Cleanup()

    End Sub

    ''' <summary>
    ''' Disposes the shared data store; the Fill overloads call it in Finally so it also runs when
    ''' the query throws.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks each loaded row Unchanged, so rows read from the database do not show up
    ''' as pending inserts in the dataset.
    ''' </summary>
    Private Sub AddRowAorderparts()
        avwOrderPartsSet.aOrderParts.AddaOrderPartsRow(rowaOrderParts)
        rowaOrderParts.AcceptChanges()
    End Sub


    ''' <summary>
    ''' An empty list means no caller-defined sort; executePrivate then falls back to its default
    ''' for paged queries.
    ''' </summary>
    Private Sub Init_order_Aorderparts()

        Order = New ArrayList()
    End Sub
    ' POB Order Attribute
    Public Enum Attribute

        ''' <summary>
        ''' Each member's value indexes attributeNames, so the two lists must stay in the same
        ''' order.
        ''' </summary>
        OrderPartID
        PartDescription
        PartNumber
        OrderPartQuantity
        OrderID
        PartID
        OrderPartReceiveQuantity
        OrderPartBackOrderQuantity
    End Enum

    ''' <summary>
    ''' Column expressions use the TM1 and T2 aliases of executePrivate's query, so they can be
    ''' placed straight into its ORDER BY and ROW_NUMBER clauses.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[OrderPartID]", "T2.[PartDescription]", "T2.[PartNumber]", "TM1.[OrderPartQuantity]", "TM1.[OrderID]", "TM1.[PartID]", "TM1.[OrderPartReceiveQuantity]", "TM1.[OrderPartBackOrderQuantity]"}

    ''' <summary>
    ''' A value outside the enum's range throws IndexOutOfRangeException from the array lookup.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' One sort key for the Order list. The SQL column text is looked up once in the constructor,
    ''' so changing OrderAttributeName afterwards does not change OrderAttributeString.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = avwOrderPartsDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.New(orderAttributeName, True)
        End Sub
    End Class

    ''' <summary>
    ''' Resets every per-call field to its empty state, so nothing from an earlier fill or count
    ''' carries into the next query.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8lngOrde = 0
        AV9lngPart = 0
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        'OrderPartID
        m__OrderPartIDIsNull = False
        m_OrderPartID = 0
        'PartDescription
        m__PartDescriptionIsNull = False
        m_PartDescription = ""
        'PartNumber
        m__PartNumberIsNull = False
        m_PartNumber = ""
        'OrderPartQuantity
        m__OrderPartQuantityIsNull = False
        m_OrderPartQuantity = 0
        'OrderID
        m__OrderIDIsNull = False
        m_OrderID = 0
        'PartID
        m__PartIDIsNull = False
        m_PartID = 0
        'OrderPartReceiveQuantity
        m__OrderPartReceiveQuantityIsNull = False
        m_OrderPartReceiveQuantity = 0
        'OrderPartBackOrderQuantity
        m__OrderPartBackOrderQuantityIsNull = False
        m_OrderPartBackOrderQuantity = 0

        ' With no explicit transaction, the adapter picks up the transaction stored in this
        ' thread's named data slot. It is read again on every call, so an ended transaction is
        ' not reused.
        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Must come after the assignment above, because the Transaction setter clears this
            ' flag.
            m_TransactionFromSlot = True

        End If

    End Sub

End Class
