' Fills a typed inventory dataset from a join of the aInventory and aParts tables, filtered by a
' part-number substring and by optional part and category ids, with optional paging and a
' configurable sort order. The public Fill and FillPage overloads store the filter values both in
' the fill parameters and in private fields, rebuild the ascending and reverse ORDER BY text from
' Order, then call executePrivate. executePrivate builds the SQL, reads each row into per-column
' value and null-flag fields and adds it to the dataset's aInventory table. GetRecordCount builds
' the same filter for a COUNT query. Initialize resets this shared per-call state and picks up a
' transaction held in a thread data slot, and Cleanup disposes the data store after each call.
Option Strict On
Option Explicit On 
Imports Deklarit.Validator
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Collections
Imports System.Threading
Imports System.Globalization
Public Class avwInventoryDataAdapter
    Implements System.Data.IDataAdapter
    Implements IavwInventoryDataAdapter
    ''' <summary>
    ''' Target dataset for the current fill, set by the Fill and FillPage overloads and written to
    ''' by executePrivate and AddRowAinventory.
    ''' </summary>
    Private avwInventorySet As avwInventoryDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread slot in Initialize rather than
    ''' through the Transaction setter, so Initialize looks it up again on the next call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Created on first use by GetFillParameters and kept across calls, so the overloads that take
    ''' only a dataset can replay the last part id, category id and part number.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()
    Private rowaInventory As avwInventoryDataSet.aInventoryRow
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Filter values copied in by Fill and FillPage and read by executePrivate; an id of zero means
    ''' that id adds no condition.
    ''' </summary>
    Private AV8lngPart As Long
    Private AV9lngCate As Long
    Private m_InventoryID As Long
    Private m_PartCategoryID As Long
    Private m_PartID As Long
    Private m_InventoryQuantityOnHand As Decimal
    Private m_InventoryMinimumLevel As Decimal
    Private m_InventoryMaximumLevel As Decimal
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Null flags for the current row; when one is True, executePrivate writes DBNull to the
    ''' matching dataset column instead of the value field.
    ''' </summary>
    Private m__InventoryIDIsNull As Boolean
    Private m__PartNumberIsNull As Boolean
    Private m__PartCategoryIDIsNull As Boolean
    Private m__InventoryQuantityOnHandIsNull As Boolean
    Private m__InventoryMinimumLevelIsNull As Boolean
    Private m__InventoryMaximumLevelIsNull As Boolean
    Private m__PartIDIsNull As Boolean
    Private m__InventoryHeatNoIsNull As Boolean
    Private m__InventoryBatchNoIsNull As Boolean
    Private AV10strPar As String
    Private m_PartNumber As String
    Private m_InventoryHeatNo As String
    Private m_InventoryBatchNo As String
    ''' <summary>
    ''' Data store over the SqlClient provider with the configured connection string and the
    ''' transaction slot name; Cleanup disposes it at the end of each fill or count.
    ''' </summary>
    Private dsDefault As DataStore = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmaInventorySelect1 As ReadWriteCommand
    Private aInventorySelect1 As IDataReader
    Private cmaInventorySelect2 As ReadWriteCommand
    Private aInventorySelect2 As IDataReader
    'Modified for Order Stability
    Private Shared attributeNames() As String = {"TM1.[InventoryID]", "T2.[PartNumber]", "T2.[PartCategoryID]", "TM1.[InventoryQuantityOnHand]", "TM1.[InventoryMinimumLevel]", "TM1.[InventoryMaximumLevel]", "TM1.[PartID]", "TM1.[InventoryHeatNo]", "TM1.[InventoryBatchNo]"}
    ''' <summary>
    ''' Sets the default order (PartID ascending) and precomputes both order strings; Fill and
    ''' FillPage rebuild them, so changes made to Order after construction still take effect.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Ainventory()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' A non-null transaction set here is kept by Initialize; setting Nothing lets
            ' Initialize fall back to the thread slot again.
            m_TransactionFromSlot = False
        End Set
    End Property
    ''' <summary>
    ''' Items must be OrderAttribute instances, because GetOrderString casts each item to that type
    ''' when a fill builds its ORDER BY text.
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
    ''' Each item is written ascending when its flag equals AscendingOrder and with DESC otherwise.
    ''' Example: PartID ascending, then InventoryID descending, gives " ORDER BY  TM1.[PartID],
    ''' TM1.[InventoryID] DESC" for True, while False puts DESC on PartID only. An empty list gives
    ''' an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        'Modified for Order Stability
        Dim orderAttr As OrderAttribute
        Dim strOrder As String
        Dim separator As String
        strOrder = ""
        separator = ""
        If (ListOrder.Count > 0) Then
            separator = " ORDER BY "
        Else
            separator = ""
        End If
        For Each orderAttr In ListOrder
            If (orderAttr.OrderAttributeAscending = AscendingOrder) Then
                strOrder = strOrder & separator & " " & orderAttr.OrderAttributeString
            Else
                strOrder = strOrder & separator & " " & orderAttr.OrderAttributeString & " DESC"
            End If
            ' Only the first item is preceded by ORDER BY; every later item is preceded by a
            ' comma.
            separator = ", "
        Next

        Return strOrder
    End Function
    ''' <summary>
    ''' Always reports Passthrough; the setter discards the value it is given.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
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
    ''' Returns a new empty collection on every read, so any mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection
            Return mappings
        End Get
    End Property
    ''' <summary>
    ''' Adds no schema: it returns the tables already in the dataset and ignores schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Always throws InvalidOperationException, because this adapter only reads data.
        Throw New InvalidOperationException
    End Function
    ''' <summary>
    ''' The array order is part id, category id, part number; SetFillParameters and the replay
    ''' overloads access the entries by those indexes.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim provFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim lngPartIDParam As System.Data.Common.DbParameter = provFactory.CreateParameter
            lngPartIDParam.ParameterName = "lngPartID"
            lngPartIDParam.DbType = System.Data.DbType.Int64
            Dim lngCategoryIDParam As System.Data.Common.DbParameter = provFactory.CreateParameter
            lngCategoryIDParam.ParameterName = "lngCategoryID"
            lngCategoryIDParam.DbType = System.Data.DbType.Int64
            Dim strPartNumberParam As System.Data.Common.DbParameter = provFactory.CreateParameter
            strPartNumberParam.ParameterName = "strPartNumber"
            strPartNumberParam.DbType = System.Data.DbType.AnsiString
            Me.fillDataParameters = New System.Data.Common.DbParameter() {lngPartIDParam, lngCategoryIDParam, strPartNumberParam}
        End If
        Return fillDataParameters
    End Function
    Private Sub SetFillParameters(ByVal lngPartID As Long, ByVal lngCategoryID As Long, ByVal strPartNumber As String)
        If Me.fillDataParameters Is Nothing Then
            Me.GetFillParameters()
        End If
        fillDataParameters(0).Value = lngPartID
        fillDataParameters(1).Value = lngCategoryID
        fillDataParameters(2).Value = strPartNumber
    End Sub
    ''' <summary>
    ''' Always returns 0 instead of a row count. The Finally block makes Cleanup run even when the
    ''' query or row loading throws.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwInventoryDataSet, ByVal lngPartID As Long, ByVal lngCategoryID As Long, ByVal strPartNumber As String) As Integer Implements IavwInventoryDataAdapter.Fill
        ' Initialize must run first because it resets the filter fields that the following lines
        ' then assign.
        Me.Initialize()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.avwInventorySet = dataSet
        Me.SetFillParameters(lngPartID, lngCategoryID, strPartNumber)
        Me.AV8lngPart = lngPartID
        Me.AV9lngCate = lngCategoryID
        Me.AV10strPar = strPartNumber
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            ' With maxRows -1 the unpaged query is used, and the read loop's count never equals
            ' -1, so every matching row is loaded.
            Me.executePrivate(0, -1)
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' startRow is the zero-based number of rows to skip and maxRows is the page size; like Fill,
    ''' this always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwInventoryDataSet, ByVal lngPartID As Long, ByVal lngCategoryID As Long, ByVal strPartNumber As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwInventoryDataAdapter.FillPage
        Me.Initialize()
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.avwInventorySet = dataSet
        Me.SetFillParameters(lngPartID, lngCategoryID, strPartNumber)
        Me.AV8lngPart = lngPartID
        Me.AV9lngCate = lngCategoryID
        Me.AV10strPar = strPartNumber
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            Me.executePrivate(startRow, maxRows)
        Finally
            Me.Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Builds its own SQL without the order list and returns the number of rows that Fill would
    ''' load for the same filter values.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngPartID As Long, ByVal lngCategoryID As Long, ByVal strPartNumber As String) As Integer Implements IavwInventoryDataAdapter.GetRecordCount
        Try
            Me.Initialize()
            Me.SetFillParameters(lngPartID, lngCategoryID, strPartNumber)
            Return Me.GetInternalRecordCount(lngPartID, lngCategoryID, strPartNumber)
        Finally
            Me.Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCount(ByVal lngPartID As Long, ByVal lngCategoryID As Long, ByVal strPartNumber As String) As Integer
        Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The filter here mirrors the one in executePrivate, but uses T1 instead of TM1 for
        ' aInventory; keep the two in step so counts match fills.
        scmdbuf = "SELECT COUNT(*) FROM ([aInventory] T1 INNER JOIN [aParts] T2 ON T2.[PartID] = T1.[PartID])"
        ' Single quotes are doubled and trailing spaces trimmed, then PadRight fills the text out
        ' with % signs. Because extra % signs match anything in LIKE, this is a contains match:
        ' "AB" matches any part number holding AB, and an empty string matches every part number.
        scmdbuf = scmdbuf & " WHERE (T2.[PartNumber] like '%' + '" & StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(strPartNumber, "'", "''")), 250, "%") & "' + '%')"
        sWhereString = ""
        ' The id is formatted into the SQL text with StringUtil.Str; each non-zero id adds one
        ' more AND condition.
        If (lngPartID <> 0) Then
            sWhereString = sWhereString & " and (T1.[PartID] = " & StringUtil.Str(CDec(lngPartID), 12, 0) & ")"
        End If
        If (lngCategoryID <> 0) Then
            sWhereString = sWhereString & " and (T2.[PartCategoryID] = " & StringUtil.Str(CDec(lngCategoryID), 12, 0) & ")"
        End If
        scmdbuf = scmdbuf & sWhereString
        Me.cmaInventorySelect1 = Me.connDefault.GetCommand(scmdbuf, False)
        Me.cmaInventorySelect1.ErrorMask = Me.cmaInventorySelect1.ErrorMask Or ErrorMask.RecordNotFound
        Me.aInventorySelect1 = Me.cmaInventorySelect1.FetchData
        ' COUNT(*) yields one row; a null value in it is read as 0.
        If (Me.aInventorySelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = Me.aInventorySelect1.GetInt32(0)
        End If
        aInventorySelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A plain DataSet is filled through a temporary typed dataset that is then merged in. Both
    ''' paths replay the stored fill parameters, so an earlier call with filter values is needed or
    ''' ArgumentException is thrown.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwInventoryDataAdapter.Fill
        avwInventorySet = TryCast(dataSet, avwInventoryDataSet)
        If (Not avwInventorySet Is Nothing) Then
            Return Fill(avwInventorySet)
        Else
            avwInventorySet = New avwInventoryDataSet
            Fill(avwInventorySet)
            dataSet.Merge(avwInventorySet)
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Same dispatch as Fill(DataSet), but with paging; startRow and maxRows are passed through
    ''' unchanged.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwInventoryDataAdapter.FillPage
        avwInventorySet = TryCast(dataSet, avwInventoryDataSet)
        If (Not avwInventorySet Is Nothing) Then
            Return FillPage(avwInventorySet, startRow, maxRows)
        Else
            avwInventorySet = New avwInventoryDataSet
            FillPage(avwInventorySet, startRow, maxRows)
            dataSet.Merge(avwInventorySet)
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Fills again with the values held in the fill parameters. It throws ArgumentException
    ''' when no parameters or no values exist yet. The ids go through ToString and Long.Parse, so they must
    ''' hold whole numbers.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwInventoryDataSet) As Integer Implements IavwInventoryDataAdapter.Fill
        If (fillDataParameters Is Nothing OrElse fillDataParameters(0).Value Is Nothing OrElse fillDataParameters(1).Value Is Nothing OrElse fillDataParameters(2).Value Is Nothing) Then
            Throw New System.ArgumentException
        Else
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString), fillDataParameters(2).Value.ToString)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Applies the same checks and replay as the matching Fill overload, adding startRow and
    ''' maxRows.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwInventoryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwInventoryDataAdapter.FillPage
        If (fillDataParameters Is Nothing OrElse fillDataParameters(0).Value Is Nothing OrElse fillDataParameters(1).Value Is Nothing OrElse fillDataParameters(2).Value Is Nothing) Then
            Throw New System.ArgumentException
        Else
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString), fillDataParameters(2).Value.ToString, startRow, maxRows)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Expects the caller to have set connDefault, avwInventorySet, the filter fields and the order
    ''' strings. A negative maxRows selects the unpaged query, startRow 0 uses TOP, and any other
    ''' startRow uses a ROW_NUMBER window.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        ' No where subselect and no subselect

        m_WhereString = m_WhereString & " WHERE (T2.[PartNumber] like '%' + '" & StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(AV10strPar, "'", "''")), 250, "%") & "' + '%')"
        ' Generate where for each criteria defined (on output parameters)
        sWhereString = ""

        ' Uses the TM1 alias, which matches the FROM clause of all three queries below.
        If (AV8lngPart <> 0) Then
            sWhereString = sWhereString & " and (TM1.[PartID] = " & StringUtil.Str(CDec(AV8lngPart), 12, 0) & ")"
        End If
        If (AV9lngCate <> 0) Then
            sWhereString = sWhereString & " and (T2.[PartCategoryID] = " & StringUtil.Str(CDec(AV9lngCate), 12, 0) & ")"
        End If
        m_WhereString = m_WhereString & sWhereString
        'Modified for Order Stability
        ' Generate order. Start from the attribute order and then add primary key reference.
        sDynOrderString = ""
        sDynRevOrderString = ""
        ' A non-empty order list replaces the default. When it is empty, the paged queries order
        ' by InventoryID, because TOP and ROW_NUMBER need a defined order; the unpaged query then
        ' has no ORDER BY.
        If (String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0) Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If
        sWhereSep = ""
        If (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0) Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If
        ' Example: startRow 0 with maxRows 10 gives TOP 10, while startRow 20 with maxRows 10
        ' keeps DK_PAGENUM 21 through 30.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                "  TM1.[InventoryID], T2.[PartNumber], T2.[PartCategoryID], TM1.[InventoryQuantityOnHand], TM1.[InventoryMinimumLevel], TM1.[InventoryMaximumLevel], TM1.[PartID], TM1.[InventoryHeatNo], TM1.[InventoryBatchNo] " & _
                " FROM ([aInventory] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])" & _
                m_WhereString & _
                CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[InventoryID] ", sDynOrderString))
            Else
                ' ROW_NUMBER numbers the filtered rows from 1 in the chosen order, so the outer
                ' BETWEEN keeps rows startRow+1 through startRow+maxRows in page order.
                scmdbuf = " SELECT * FROM ( SELECT " & _
                " TM1.[InventoryID], T2.[PartNumber], T2.[PartCategoryID], TM1.[InventoryQuantityOnHand], TM1.[InventoryMinimumLevel], TM1.[InventoryMaximumLevel], TM1.[PartID], TM1.[InventoryHeatNo], TM1.[InventoryBatchNo], ROW_NUMBER() OVER " & _
                 " " & _
                " ( " & _
                   CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[InventoryID] ", sDynOrderString)) & _
                 " ) " & _
                  "AS DK_PAGENUM " & _
                 "  FROM ([aInventory] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID]) " & _
                               m_WhereString & " " & _
                               ") AS DK_PAGE " & _
                               "WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' Used only for a negative maxRows; this query adds the order string only when the
            ' order list is non-empty.
            scmdbuf = "SELECT TM1.[InventoryID], T2.[PartNumber], T2.[PartCategoryID], TM1.[InventoryQuantityOnHand], TM1.[InventoryMinimumLevel], TM1.[InventoryMaximumLevel], TM1.[PartID], TM1.[InventoryHeatNo], TM1.[InventoryBatchNo]" & _
            " FROM ([aInventory] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])" & m_WhereString & sDynOrderString
        End If
        Me.cmaInventorySelect2 = Me.connDefault.GetCommand(scmdbuf, False)
        Me.cmaInventorySelect2.ErrorMask = Me.cmaInventorySelect2.ErrorMask Or ErrorMask.RecordNotFound
        aInventorySelect2 = Me.cmaInventorySelect2.FetchData
        ' copy all output parameters for avwInventory
        Dim count As Integer = 0
        ' count stops the loop after maxRows rows; maxRows 0 stops it at once, and -1 never
        ' matches, so then every row is read.
        Do While (cmaInventorySelect2.HasMoreRows AndAlso (count <> maxRows))
            ' Columns are read by position in the SELECT order above; the null flag passed with
            ' each getter is what the assignments below test.
            m_InventoryID = dsDefault.Db.GetInt64(aInventorySelect2, 0, m__InventoryIDIsNull)
            m_PartNumber = dsDefault.Db.GetString(aInventorySelect2, 1, m__PartNumberIsNull)
            m_PartCategoryID = dsDefault.Db.GetInt64(aInventorySelect2, 2, m__PartCategoryIDIsNull)
            m_InventoryQuantityOnHand = dsDefault.Db.GetDecimal(aInventorySelect2, 3, m__InventoryQuantityOnHandIsNull)
            m_InventoryMinimumLevel = dsDefault.Db.GetDecimal(aInventorySelect2, 4, m__InventoryMinimumLevelIsNull)
            m_InventoryMaximumLevel = dsDefault.Db.GetDecimal(aInventorySelect2, 5, m__InventoryMaximumLevelIsNull)
            m_PartID = dsDefault.Db.GetInt64(aInventorySelect2, 6, m__PartIDIsNull)
            m_InventoryHeatNo = dsDefault.Db.GetString(aInventorySelect2, 7, m__InventoryHeatNoIsNull)
            m_InventoryBatchNo = dsDefault.Db.GetString(aInventorySelect2, 8, m__InventoryBatchNoIsNull)
            m_PartNumber = dsDefault.Db.GetString(aInventorySelect2, 1, m__PartNumberIsNull)
            m_PartCategoryID = dsDefault.Db.GetInt64(aInventorySelect2, 2, m__PartCategoryIDIsNull)
            ' The new row is filled by column name, with DBNull wherever the row's null flag is
            ' set, before AddRowAinventory adds it.
            rowaInventory = avwInventorySet.aInventory.NewaInventoryRow
            rowaInventory("InventoryID") = IIf(m__InventoryIDIsNull, DBNull.Value, m_InventoryID)
            rowaInventory("PartNumber") = IIf(m__PartNumberIsNull, DBNull.Value, m_PartNumber)
            rowaInventory("PartCategoryID") = IIf(m__PartCategoryIDIsNull, DBNull.Value, m_PartCategoryID)
            rowaInventory("InventoryQuantityOnHand") = IIf(m__InventoryQuantityOnHandIsNull, DBNull.Value, m_InventoryQuantityOnHand)
            rowaInventory("InventoryMinimumLevel") = IIf(m__InventoryMinimumLevelIsNull, DBNull.Value, m_InventoryMinimumLevel)
            rowaInventory("InventoryMaximumLevel") = IIf(m__InventoryMaximumLevelIsNull, DBNull.Value, m_InventoryMaximumLevel)
            rowaInventory("PartID") = IIf(m__PartIDIsNull, DBNull.Value, m_PartID)
            rowaInventory("InventoryHeatNo") = IIf(m__InventoryHeatNoIsNull, DBNull.Value, m_InventoryHeatNo)
            rowaInventory("InventoryBatchNo") = IIf(m__InventoryBatchNoIsNull, DBNull.Value, m_InventoryBatchNo)
            ' Add Row
            AddRowAinventory()
            count += 1
            ' Advances the reader; when Read returns False the loop ends.
            cmaInventorySelect2.HasMoreRows = aInventorySelect2.Read
        Loop
        aInventorySelect2.Close()
        Cleanup()
    End Sub
    ''' <summary>
    ''' Disposes the data store; Fill, FillPage and GetRecordCount call this in their Finally
    ''' blocks.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so the dataset does not hold the loaded rows as
    ''' pending additions.
    ''' </summary>
    Private Sub AddRowAinventory()
        avwInventorySet.aInventory.AddaInventoryRow(rowaInventory)
        rowaInventory.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Replaces Order with a new list whose only entry is PartID ascending.
    ''' </summary>
    Private Sub Init_order_Ainventory()
        Me.Order = New ArrayList
        'Ainventory attributes
        Me.Order.Add(New OrderAttribute(Attribute.PartID, True))
    End Sub
    ''' <summary>
    ''' Indexes attributeNames by the enum's numeric value, so the enum and the array must list the
    ''' columns in the same order.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
    ''' <summary>
    ''' Runs at the start of every fill and count, so values left over from an earlier call never
    ''' reach the next query.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8lngPart = 0
        AV9lngCate = 0
        AV10strPar = ""
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__InventoryIDIsNull = False
        m_InventoryID = 0
        m__PartNumberIsNull = False
        m_PartNumber = ""
        m__PartCategoryIDIsNull = False
        m_PartCategoryID = 0
        m__InventoryQuantityOnHandIsNull = False
        m_InventoryQuantityOnHand = Decimal.Zero
        m__InventoryMinimumLevelIsNull = False
        m_InventoryMinimumLevel = Decimal.Zero
        m__InventoryMaximumLevelIsNull = False
        m_InventoryMaximumLevel = Decimal.Zero
        m__PartIDIsNull = False
        m_PartID = 0
        m__InventoryHeatNoIsNull = False
        m_InventoryHeatNo = ""
        m__InventoryBatchNoIsNull = False
        m_InventoryBatchNo = ""
        ' tenta recuperare una eventuale transazione
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' The slot value may be Nothing. The flag is set after the property assignment because
            ' the Transaction setter always clears it.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    ' inner class used to reference order attributes and specifies if (for each)
    ' the order is ascending or descending.

    Public Class OrderAttribute
        ''' <summary>
        ''' OrderAttributeString holds the SQL column text that GetOrderString writes into the ORDER
        ''' BY clause.
        ''' </summary>
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        ''' <summary>
        ''' Resolves the column text from attributeNames once, when the attribute is created.
        ''' </summary>
        Public Sub New(ByVal attributeName As Attribute, ByVal attributeAscending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = attributeAscending
            OrderAttributeString = avwInventoryDataAdapter.attributeNames(OrderAttributeName)
        End Sub
        ''' <summary>
        ''' Same as the other constructor, with ascending order.
        ''' </summary>
        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = avwInventoryDataAdapter.attributeNames(OrderAttributeName)
        End Sub
    End Class
    ''' <summary>
    ''' Values follow the column order of attributeNames and of the SELECT lists in executePrivate,
    ''' and they are used as indexes into attributeNames.
    ''' </summary>
    Public Enum Attribute
        InventoryID
        PartNumber
        PartCategoryID
        InventoryQuantityOnHand
        InventoryMinimumLevel
        InventoryMaximumLevel
        PartID
        InventoryHeatNo
        InventoryBatchNo
    End Enum
End Class
