' Reads rows of the aOrders table from SQL Server, filtered by a substring of OrderNumber, a
' substring of OrderDescription and an exact OrderComplete value, either into a typed
' avwOrdersDataSet or as an open IDataReader. The adapter's Fill and FillPage overloads store the
' arguments, rebuild the ORDER BY text from the Order list and run executePrivate, which builds
' the SELECT, binds the three parameters and copies each row into the data set. GetRecordCount
' runs a COUNT(*) with the same WHERE clause. The reader class builds the same unpaged query and
' returns the live reader, which holds its connection until Close or Dispose. Both classes insert
' the Filter text right after WHERE, sort by OrderDate ascending unless Order is replaced, and
' take a transaction from a named thread data slot when none is assigned.
Option Strict Off

Imports System
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Exceptions
Imports Deklarit.Utils

''' <summary>
''' Read-only adapter over aOrders: it fills data sets but Update always throws.
''' </summary>
Public Class avwOrdersDataAdapter
    Implements IDataAdapter, IavwOrdersDataAdapter

    ''' <summary>
    ''' Target of the current fill; every fill entry point sets it before executePrivate runs, and
    ''' AddRowAorders adds rows to its aOrders table.
    ''' </summary>
    Private avwOrdersSet As avwOrdersDataSet

    Public Sub New()
        ' The DataStore is created once per adapter instance, but Cleanup disposes it at the end
        ' of each fill or count.
        Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' The default sort is a single OrderDate ascending entry; the strings built from it are
        ' rebuilt on every Fill, so a replaced Order takes effect on the next call.
        Me.Init_order_Aorders()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
    ''' setter, so Initialize may refresh it.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicitly assigned transaction clears the flag, so Initialize will not overwrite
            ' it with the slot's value.
            m_TransactionFromSlot = False
        End Set
    End Property

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    ''' <summary>
    ''' List of OrderAttribute items; the order of the list is the order of the ORDER BY keys.
    ''' </summary>
    Private orderArray As ArrayList

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    Private orderString As String
    Private reverseOrderString As String

    ''' <summary>
    ''' Builds the ORDER BY clause from the list; items whose direction equals AscendingOrder are
    ''' emitted plainly and the rest get DESC, so passing False gives the fully reversed sort.
    ''' Example: a single ascending OrderDate item gives " ORDER BY  TM1.[OrderDate]" for True and "
    ''' ORDER BY  TM1.[OrderDate] DESC" for False. An empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim OrderString As String = ""
        Dim Separator As String = ""

        If ListOrder.Count > 0 Then Separator = " ORDER BY "

        For Each Item As OrderAttribute In ListOrder
            If Item.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & Separator & " " & Item.OrderAttributeString
            Else
                OrderString = OrderString & Separator & " " & Item.OrderAttributeString & " DESC"
            End If
            ' After the first item the separator becomes a comma, so " ORDER BY " appears only
            ' once.
            Separator = ", "
        Next

        Return OrderString

    End Function

    ''' <summary>
    ''' Fixed at Passthrough; the setter discards the value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' Fixed at Ignore; the setter discards the value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' A new, empty mapping collection is returned on each call, so mappings added to it are not
    ''' kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim TableMap As New DataTableMappingCollection

            Return TableMap
        End Get
    End Property

    ''' <summary>
    ''' Does not contact the database or use schemaType; it returns the tables already present in
    ''' the data set, in collection order.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update

        Throw New InvalidOperationException

    End Function

    ''' <summary>
    ''' Holds the last fill arguments so the overloads without filter arguments can reuse them;
    ''' these objects are never attached to a command.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Creates the three parameters on first call and returns the same cached array afterwards, so
    ''' a caller can set their Value properties and then call Fill(dataSet) or FillPage(dataSet,
    ''' ...).
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then

            Dim pstrNumber As DbParameter
            Dim pstrDescription As DbParameter
            Dim pblnComplete As DbParameter

            Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            pstrNumber = dbFactory.CreateParameter
            pstrNumber.ParameterName = "strNumber"
            pstrNumber.DbType = DbType.AnsiString
            pstrDescription = dbFactory.CreateParameter
            pstrDescription.ParameterName = "strDescription"
            pstrDescription.DbType = DbType.AnsiString
            pblnComplete = dbFactory.CreateParameter
            pblnComplete.ParameterName = "blnComplete"
            pblnComplete.DbType = DbType.Boolean

            fillDataParameters = New DbParameter() {pstrNumber, pstrDescription, pblnComplete}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Result of the last COUNT(*), reset to 0 by Initialize.
    ''' </summary>
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Called by every fill and count with explicit arguments, so the parameterless overloads later
    ''' repeat the most recent search.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strNumber As String, ByVal strDescription As String, ByVal blnComplete As Boolean)

        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If

        ' Slot positions 0, 1 and 2 must match the order the array is built in GetFillParameters.
        fillDataParameters(0).Value = strNumber
        fillDataParameters(1).Value = strDescription
        fillDataParameters(2).Value = blnComplete

    End Sub

    ''' <summary>
    ''' Per-row buffers filled from the reader in executePrivate; each has an IsNull flag that
    ''' decides whether DBNull is written instead.
    ''' </summary>
    Private m_OrderID As Int64

    Private m_OrderSupplierID As Int64

    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    Private m_OrderDate As DateTime

    Private AV10blnCom As Boolean
    Private m__OrderIDIsNull As Boolean
    Private m__OrderNumberIsNull As Boolean
    Private m__OrderDescriptionIsNull As Boolean
    Private m__OrderSupplierIDIsNull As Boolean
    Private m__OrderDateIsNull As Boolean
    Private m__OrderCompleteIsNull As Boolean
    Private m_OrderComplete As Boolean
    ''' <summary>
    ''' Copies of the Fill arguments, read by executePrivate, which receives only paging arguments.
    ''' </summary>
    Private AV8strNumb As String
    Private AV9strDesc As String
    ''' <summary>
    ''' LIKE patterns derived from the search strings before binding.
    ''' </summary>
    Private lV8strNumb As String
    Private lV9strDesc As String
    Private m_OrderNumber As String
    Private m_OrderDescription As String

    Private dsDefault As DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Command and reader pair used for COUNT(*); the Select2 pair serves the row query.
    ''' </summary>
    Private cmaOrdersSelect1 As ReadWriteCommand
    Private aOrdersSelect1 As IDataReader

    Private cmaOrdersSelect2 As ReadWriteCommand
    Private aOrdersSelect2 As IDataReader

    ''' <summary>
    ''' Full fill: startRow 0 and maxRows -1 make executePrivate run the unpaged query and read
    ''' every row.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwOrdersDataSet,   ByVal strNumber As String, ByVal strDescription As String, ByVal blnComplete As Boolean) As Integer Implements IavwOrdersDataAdapter.Fill

        ' ************************
        ' *** Initialize method
        ' ************************
        Initialize()

        ' Initialize must run first, because it may replace daCurrentTransaction with the thread's
        ' transaction before the connection is requested.
        Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Me.avwOrdersSet = dataSet

        Me.SetFillParameters(strNumber, strDescription, blnComplete)

        AV8strNumb = strNumber
        AV9strDesc = strDescription
        AV10blnCom = blnComplete
        ' Recomputed here so that changes made to Order since construction are used.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

        ' Cleanup in Finally disposes the DataStore even when the query throws.
        Try
            Me.executePrivate(0, -1)
        Finally

            Me.Cleanup()

        End Try

        Return Nothing

    End Function


    ''' <summary>
    ''' Paged fill over the same filter; startRow is zero-based and maxRows caps the row count, with
    ''' a negative maxRows meaning no paging at all.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwOrdersDataSet,  ByVal strNumber As String, ByVal strDescription As String, ByVal blnComplete As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrdersDataAdapter.FillPage

        ' ************************
        ' *** Initialize method
        ' ************************
        Initialize()

        Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Me.avwOrdersSet = dataSet

        Me.SetFillParameters(strNumber, strDescription, blnComplete)

        AV8strNumb = strNumber
        AV9strDesc = strDescription
        AV10blnCom = blnComplete
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

        Try
            Me.executePrivate(startRow, maxRows)
        Finally

            Me.Cleanup()

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Counts the rows that a fill with the same arguments and Filter would return, ignoring
    ''' paging.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strNumber As String, ByVal strDescription As String, ByVal blnComplete As Boolean) As Integer Implements IavwOrdersDataAdapter.GetRecordCount

        Dim recordCount As Integer

        Try
            Initialize()
            Me.SetFillParameters(strNumber, strDescription, blnComplete)

            recordCount = GetInternalRecordCount(strNumber, strDescription, blnComplete)
        Finally
            Me.Cleanup()
        End Try

        Return recordCount

    End Function
    ''' <summary>
    ''' Builds and runs the COUNT(*) query; the command parameters are bound from the arguments, not
    ''' from the AV fields used by the fill.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strNumber As String, ByVal strDescription As String, ByVal blnComplete As Boolean) As Integer

        Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' The three parameters and Filter are applied here, as in the fill; Order plays no part.
        Dim strWhere As String = " WHERE " + Me.filterString + "  ([OrderNumber] like '%' + @strNumber + '%') AND ([OrderDescription] like '%' + @strDescription + '%') AND ([OrderComplete] = @blnComplete)"
        scmdbuf = "SELECT COUNT(*) FROM [aOrders] TM1" + strWhere + "  "

        Me.cmaOrdersSelect1 = Me.connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them is not given duplicates.
        If Me.cmaOrdersSelect1.IDbCommand.Parameters.Count = 0 Then
            Me.cmaOrdersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
            Me.cmaOrdersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
            Me.cmaOrdersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnComplete", DbType.Boolean))
        End If
        ' Trailing spaces are trimmed and the value is padded with '%' to the 250-character
        ' parameter size; "AB" becomes "AB" plus 248 '%', which still matches any value containing
        ' AB, and an empty string matches any non-null value.
        lV8strNumb = StringUtil.PadRight(StringUtil.RTrim(strNumber), 250, "%")
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        Me.cmaOrdersSelect1.SetParameter(0, lV8strNumb)
        Me.cmaOrdersSelect1.SetParameter(1, lV9strDesc)
        Me.cmaOrdersSelect1.SetParameter(2, blnComplete)

        Me.cmaOrdersSelect1.ErrorMask = Me.cmaOrdersSelect1.ErrorMask Or ErrorMask.NoRecord
        Me.aOrdersSelect1 = Me.cmaOrdersSelect1.FetchData
        ' A NULL count is read as 0.
        If Me.aOrdersSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = Me.aOrdersSelect1.GetInt32(0)
        End If
        Me.aOrdersSelect1.Close()

        Return m_RecordCount

    End Function

    ''' <summary>
    ''' IDataAdapter entry point: a typed set is filled directly; any other DataSet is filled
    ''' through a new typed set that is then merged into it. Either way the stored fill parameters
    ''' are used.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwOrdersDataAdapter.Fill

        Me.avwOrdersSet = TryCast(dataSet, avwOrdersDataSet)
        If (Not (Me.avwOrdersSet) Is Nothing) Then

            Return Me.Fill(Me.avwOrdersSet)

        Else

            Me.avwOrdersSet = New avwOrdersDataSet
            Me.Fill(Me.avwOrdersSet)
            dataSet.Merge(Me.avwOrdersSet)
            Return Nothing

        End If

    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrdersDataAdapter.FillPage

        Me.avwOrdersSet = TryCast(dataSet, avwOrdersDataSet)
        If (Not (Me.avwOrdersSet) Is Nothing) Then

            Return Me.FillPage(Me.avwOrdersSet, startRow, maxRows)

        Else

            Me.avwOrdersSet = New avwOrdersDataSet
            Me.FillPage(Me.avwOrdersSet, startRow, maxRows)
            dataSet.Merge(Me.avwOrdersSet)
            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' Repeats the last search held in fillDataParameters; ArgumentException is thrown when no
    ''' parameters exist or any Value is still Nothing.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwOrdersDataSet) As Integer Implements IavwOrdersDataAdapter.Fill

        If (Not (Me.fillDataParameters) Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing) Then

            ' The Boolean is round-tripped through its text, so Value must hold something whose
            ' ToString parses as True or False.
            Me.Fill(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, Boolean.Parse(fillDataParameters(2).Value.ToString))

        Else

            Throw New ArgumentException()

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Paged form of the parameterless fill, with the same precondition on stored parameters.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwOrdersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrdersDataAdapter.FillPage

        If (Not (Me.fillDataParameters) Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing) Then

            Me.FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, Boolean.Parse(fillDataParameters(2).Value.ToString), startRow, maxRows)

        Else

            Throw New ArgumentException()

        End If

        Return Nothing

    End Function


    ''' <summary>
    ''' Builds the row query for the stored arguments, runs it and adds each row to avwOrdersSet.
    ''' maxRows below 0 gives the unrestricted query and ignores startRow; startRow 0 uses TOP
    ''' maxRows; otherwise ROW_NUMBER paging is used.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Filter text sits directly after WHERE and before the three search conditions, so it must
        ' join with them; an unset Filter concatenates as nothing.
        Me.m_WhereString = " WHERE " + Me.filterString + "  (TM1.[OrderNumber] like '%' + @strNumber + '%') AND (TM1.[OrderDescription] like '%' + @strDescription + '%') AND (TM1.[OrderComplete] = @blnComplete)"
        If maxRows >= 0 Then


            If startRow = 0 Then

                ' Example: startRow 0, maxRows 10 selects TOP 10 in the configured sort.
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[OrderID], TM1.[OrderNumber], TM1.[OrderDescription], TM1.[OrderSupplierID], TM1.[OrderDate], TM1.[OrderComplete]  FROM [aOrders] TM1" + Me.m_WhereString + "" + Me.orderString + ""

            Else

                If String.Compare(Me.m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' ROW_NUMBER numbers rows from 1 in the configured sort, so zero-based startRow
                ' maps to startRow+1. Example: startRow 20, maxRows 10 keeps DK_PAGENUM 21 through
                ' 30. The extra DK_PAGENUM column comes last, so column indexes 0 to 5 still match
                ' the reads below.
                Me.scmdbuf = " SELECT * FROM ( SELECT  TM1.[OrderID], TM1.[OrderNumber], TM1.[OrderDescription], TM1.[OrderSupplierID], TM1.[OrderDate], TM1.[OrderComplete], ROW_NUMBER() OVER  ( " + Me.orderString + " ) AS DK_PAGENUM   FROM [aOrders] TM1 " + Me.m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If

        Else

            Me.scmdbuf = "SELECT TM1.[OrderID], TM1.[OrderNumber], TM1.[OrderDescription], TM1.[OrderSupplierID], TM1.[OrderDate], TM1.[OrderComplete] FROM [aOrders] TM1" + Me.m_WhereString + "" + Me.orderString + " "

        End If

        Me.cmaOrdersSelect2 = Me.connDefault.GetCommand(scmdbuf, False)
        If Me.cmaOrdersSelect2.IDbCommand.Parameters.Count = 0 Then
            Me.cmaOrdersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
            Me.cmaOrdersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
            Me.cmaOrdersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnComplete", DbType.Boolean))
        End If

        ' Same '%' padding as in the count, applied to the stored arguments.
        lV8strNumb = StringUtil.PadRight(StringUtil.RTrim(AV8strNumb), 250, "%")
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(AV9strDesc), 250, "%")

        Me.cmaOrdersSelect2.SetParameter(0, lV8strNumb)
        Me.cmaOrdersSelect2.SetParameter(1, lV9strDesc)
        Me.cmaOrdersSelect2.SetParameter(2, AV10blnCom)

        Me.cmaOrdersSelect2.ErrorMask = Me.cmaOrdersSelect2.ErrorMask Or ErrorMask.NoRecord
        Me.aOrdersSelect2 = Me.cmaOrdersSelect2.FetchData

        ' Rows added so far; compared with maxRows to stop the loop.
        Dim recordNumber As Integer = 0

        ' With maxRows -1 the counter never equals it, so all rows are read; with maxRows 0 the
        ' loop ends at once.
        Do While Me.cmaOrdersSelect2.HasMoreRows AndAlso Not recordNumber = maxRows

            ' Ordinals 0 to 5 follow the column order of every SELECT built above.
            Me.m_OrderID = dsDefault.Db.GetInt64(Me.aOrdersSelect2, 0, Me.m__OrderIDIsNull)

            Me.m_OrderNumber = dsDefault.Db.GetString(Me.aOrdersSelect2, 1, Me.m__OrderNumberIsNull)

            Me.m_OrderDescription = dsDefault.Db.GetString(Me.aOrdersSelect2, 2, Me.m__OrderDescriptionIsNull)

            Me.m_OrderSupplierID = dsDefault.Db.GetInt64(Me.aOrdersSelect2, 3, Me.m__OrderSupplierIDIsNull)

            Me.m_OrderDate = dsDefault.Db.GetDateTime(Me.aOrdersSelect2, 4, Me.m__OrderDateIsNull)

            Me.m_OrderComplete = dsDefault.Db.GetBoolean(Me.aOrdersSelect2, 5, Me.m__OrderCompleteIsNull)

            Me.rowaOrders = Me.avwOrdersSet.aOrders.NewaOrdersRow()

            ' Null flags set by the reads turn into DBNull so nullable columns keep their nulls in
            ' the data set.
            Me.rowaOrders("OrderID") = IIf(Me.m__OrderIDIsNull, Convert.DBNull, CType(Me.m_OrderID, Object))

            Me.rowaOrders("OrderNumber") = IIf(Me.m__OrderNumberIsNull, Convert.DBNull, CType(Me.m_OrderNumber, Object))

            Me.rowaOrders("OrderDescription") = IIf(Me.m__OrderDescriptionIsNull, Convert.DBNull, CType(Me.m_OrderDescription, Object))

            Me.rowaOrders("OrderSupplierID") = IIf(Me.m__OrderSupplierIDIsNull, Convert.DBNull, CType(Me.m_OrderSupplierID, Object))

            Me.rowaOrders("OrderDate") = IIf(Me.m__OrderDateIsNull, Convert.DBNull, CType(Me.m_OrderDate, Object))

            Me.rowaOrders("OrderComplete") = IIf(Me.m__OrderCompleteIsNull, Convert.DBNull, CType(Me.m_OrderComplete, Object))

            ' Each new row is added and then accepted, so it sits in the table as unchanged rather
            ' than as a pending insert.
            Me.AddRowAorders()

            ' ** increment current record number
            recordNumber += 1

            ' Advances the reader; False from Read ends the loop.
            Me.cmaOrdersSelect2.HasMoreRows = Me.aOrdersSelect2.Read()

        Loop

        Me.aOrdersSelect2.Close()


        ' ********************************
        ' *** Finalize method statements
        ' ********************************
        Me.Cleanup()

    End Sub

    ''' <summary>
    ''' Disposes the DataStore; the fill and count entry points call it in a Finally block.
    ''' </summary>
    Protected Sub Cleanup()

        Me.dsDefault.Dispose()

    End Sub
    Private rowaOrders As avwOrdersDataSet.aOrdersRow

    Private Sub AddRowAorders()

        Me.avwOrdersSet.aOrders.AddaOrdersRow(Me.rowaOrders)
        Me.rowaOrders.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Setting Filter also stores the processed text that every query places after WHERE.
    ''' </summary>
    Public Property Filter() As String Implements IavwOrdersDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)

            Me.filterCondition = Value
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)

        End Set
    End Property

    Private Sub Init_order_Aorders()
        Me.Order = New ArrayList
        ' The default sort key is OrderDate ascending.
        Me.Order.Add(New OrderAttribute(Attribute.OrderDate, True))
    End Sub
    ''' <summary>
    ''' One ORDER BY key: the column, its direction and the SQL column text looked up when it is
    ''' constructed.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The enum value is used as an index into attributeNames, so the enum and the array
            ' must stay in the same order.
            Me.OrderAttributeString = avwOrdersDataAdapter.attributeNames(OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Single-argument form defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = avwOrdersDataAdapter.attributeNames(OrderAttributeName)
        End Sub

    End Class

    Public Enum Attribute
        OrderID
        OrderNumber
        OrderDescription
        OrderSupplierID
        OrderDate
        OrderComplete
    End Enum

    ''' <summary>
    ''' SQL column texts indexed by Attribute; the TM1 alias matches the FROM clause of every query
    ''' here.
    ''' </summary>
    Shared attributeNames() As String = {"TM1.[OrderID]", "TM1.[OrderNumber]", "TM1.[OrderDescription]", "TM1.[OrderSupplierID]", "TM1.[OrderDate]", "TM1.[OrderComplete]"}

    Public Overloads Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets all per-call state before a fill or count so nothing from a previous call leaks into
    ''' the new query.
    ''' </summary>
    Private Sub Initialize()

        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        Me.AV8strNumb = ""
        Me.AV9strDesc = ""
        Me.AV10blnCom = False
        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.lV8strNumb = ""
        Me.lV9strDesc = ""
        Me.m_RecordCount = 0
        Me.sWhereSep = ""
        Me.m__OrderIDIsNull = False
        Me.m_OrderID = 0
        Me.m__OrderNumberIsNull = False
        Me.m_OrderNumber = ""
        Me.m__OrderDescriptionIsNull = False
        Me.m_OrderDescription = ""
        Me.m__OrderSupplierIDIsNull = False
        Me.m_OrderSupplierID = 0
        Me.m__OrderDateIsNull = False
        Me.m_OrderDate = Nothing
        Me.m__OrderCompleteIsNull = False
        Me.m_OrderComplete = False

        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' When no transaction was assigned, the one stored in the thread's named data slot is
            ' used, so a transaction already open on this thread is joined. The slot is read again
            ' on every call.
            Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Set after the assignment because the Transaction setter clears the flag; keeping it
            ' True lets the next call refresh the transaction from the slot again.
            m_TransactionFromSlot = True
        End If

    End Sub

End Class

''' <summary>
''' Streams the same filtered, sorted aOrders rows as an open IDataReader; the caller must call
''' Close or Dispose to release the reader, the connection and the DataStore.
''' </summary>
Public Class avwOrdersDataReader
    Implements IDisposable

    ''' <summary>
    ''' Same explicit-versus-slot transaction rule as the adapter.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderArray As ArrayList

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    Private orderString As String
    Private reverseOrderString As String

    ''' <summary>
    ''' Builds the default OrderDate sort; the DataStore is not created until Open.
    ''' </summary>
    Public Sub New()
        Me.Init_order_Aorders()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    Private scmdbuf As String
    Private m_WhereString As String
    Private lV8strNumb As String
    Private lV9strDesc As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection

    Private cmaOrdersSelect3 As ReadWriteCommand
    Private aOrdersSelect3 As IDataReader

    ''' <summary>
    ''' Prepares a fresh run: releases resources from any previous Open, resets state, rebuilds the
    ''' ORDER BY text from the current Order and creates a new DataStore.
    ''' </summary>
    Private Sub init_reader()

        ' A reader opened earlier is closed before a new one is made, so repeated Open calls do
        ' not keep old connections open.
        If Not Me.dsDefault Is Nothing Then Me.Dispose()
        Initialize()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Clears the disposed flag so the next Dispose releases this run's resources.
        Me.m_Disposed = False
        Me.m_Closed = True

    End Sub

    ''' <summary>
    ''' Runs the unpaged query and returns the live reader; it stays valid until Close or Dispose on
    ''' this object.
    ''' </summary>
    Public Function Open(ByVal strNumber As String, ByVal strDescription As String, ByVal blnComplete As Boolean) As System.Data.IDataReader

        Me.init_reader()
        Me.m_Closed = False

        Me.connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        Me.m_WhereString = " WHERE " + Me.filterString + "  (TM1.[OrderNumber] like '%' + @strNumber + '%') AND (TM1.[OrderDescription] like '%' + @strDescription + '%') AND (TM1.[OrderComplete] = @blnComplete)"

        Me.scmdbuf = "SELECT TM1.[OrderID], TM1.[OrderNumber], TM1.[OrderDescription], TM1.[OrderSupplierID], TM1.[OrderDate], TM1.[OrderComplete] FROM [aOrders] TM1" + Me.m_WhereString + " " + Me.orderString + "  "

        Me.cmaOrdersSelect3 = Me.connDefault.GetCommand(scmdbuf, False)
        If Me.cmaOrdersSelect3.IDbCommand.Parameters.Count = 0 Then
            Me.cmaOrdersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
            Me.cmaOrdersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
            Me.cmaOrdersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnComplete", DbType.Boolean))
        End If

        ' Same '%' padding as the adapter, so the matching rules are identical.
        lV8strNumb = StringUtil.PadRight(StringUtil.RTrim(strNumber), 250, "%")
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")

        Me.cmaOrdersSelect3.SetParameter(0, lV8strNumb)
        Me.cmaOrdersSelect3.SetParameter(1, lV9strDesc)
        Me.cmaOrdersSelect3.SetParameter(2, blnComplete)

        Me.cmaOrdersSelect3.ErrorMask = Me.cmaOrdersSelect3.ErrorMask Or ErrorMask.NoRecord
        ' Without a transaction the command behaviour comes from
        ' Configuration.ReaderCommandBehavior; inside a transaction the default behaviour is used.
        Me.aOrdersSelect3 = Me.cmaOrdersSelect3.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        ' *** Return reader
        Return Me.aOrdersSelect3

    End Function

    ''' <summary>
    ''' Runs once per Open; the nested Finally blocks close the connection and dispose the DataStore
    ''' even if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not Me.m_Disposed Then

            Me.m_Disposed = True

            Try

                If Not Me.aOrdersSelect3 Is Nothing Then Me.aOrdersSelect3.Close()

            Finally

                Try
                    If Not Me.connDefault Is Nothing Then Me.connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Same as Dispose; after Close the object can be reused by calling Open again.
    ''' </summary>
    Public Sub Close()

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Same ORDER BY builder as the adapter's; True gives the configured sort, False the reversed
    ''' one.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim OrderString As String = ""
        Dim Separator As String = ""

        If ListOrder.Count > 0 Then Separator = " ORDER BY "

        For Each Item As OrderAttribute In ListOrder
            If Item.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & Separator & " " & Item.OrderAttributeString
            Else
                OrderString = OrderString & Separator & " " & Item.OrderAttributeString & " DESC"
            End If
            Separator = ", "
        Next

        Return OrderString

    End Function

    ''' <summary>
    ''' Stores the raw condition and the processed text that Open places after WHERE.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)

            Me.filterCondition = Value
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)

        End Set
    End Property

    Private Sub Init_order_Aorders()
        Me.Order = New ArrayList
        Me.Order.Add(New OrderAttribute(Attribute.OrderDate, True))
    End Sub
    ''' <summary>
    ''' Sort key for the reader, resolving its column text from the reader's own attributeNames.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = avwOrdersDataReader.attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = avwOrdersDataReader.attributeNames(OrderAttributeName)
        End Sub

    End Class

    Public Enum Attribute
        OrderID
        OrderNumber
        OrderDescription
        OrderSupplierID
        OrderDate
        OrderComplete
    End Enum

    ''' <summary>
    ''' Indexed by the reader's Attribute enum; keep both in the same order.
    ''' </summary>
    Shared attributeNames() As String = {"TM1.[OrderID]", "TM1.[OrderNumber]", "TM1.[OrderDescription]", "TM1.[OrderSupplierID]", "TM1.[OrderDate]", "TM1.[OrderComplete]"}

    Public Overloads Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Guarded because Dispose can run before any DataStore has been created.
    ''' </summary>
    Protected Sub Cleanup()

        If Not Me.dsDefault Is Nothing Then Me.dsDefault.Dispose()

    End Sub

    ''' <summary>
    ''' Resets state for a new Open and picks up the thread's transaction unless one was assigned
    ''' explicitly.
    ''' </summary>
    Private Sub Initialize()

        Me.m_Disposed = False
        Me.m_Closed = False
        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.lV8strNumb = ""
        Me.lV9strDesc = ""

        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If


    End Sub

End Class
