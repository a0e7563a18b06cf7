' Reads rows of the aWelds table that match a spool ID, a weld-number prefix and, optionally, an
' active flag, and offers two ways to get them. avwWeldNumberDataAdapter copies the rows into an
' avwWeldNumberDataSet, either all of them or one page, and can also count matching rows.
' avwWeldNumberDataReader hands back a live IDataReader that stays open until the wrapper is
' disposed. Both build the SQL text by hand from the filter values and from an Order list of
' OrderAttribute entries. Both take their transaction from a named thread data slot unless one is
' assigned explicitly.
Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Reflection


''' <summary>
''' Read-only adapter: the filter is passed straight to Fill or FillPage, or stored as values on the
''' parameters from GetFillParameters and read back by the overloads that take only a dataset.
''' </summary>
Public Class avwWeldNumberDataAdapter
    Implements IDataAdapter, IavwWeldNumberDataAdapter

    ''' <summary>
    ''' Target dataset for the current fill; executePrivate and AddRowAwelds append rows to its
    ''' aWelds table.
    ''' </summary>
    Private avwWeldNumberSet As avwWeldNumberDataSet

    ''' <summary>
    ''' Transaction handed to GetReadWriteConnection; Nothing means the data store works without
    ''' one.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot, so Initialize fetches it again on the
    ''' next call instead of keeping it.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    '***Begin Declaring Public Variables***

    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As ArrayList

    Private fillDataParameters() As DbParameter
    '----
    Private rowaWelds As avwWeldNumberDataSet.aWeldsRow
    Private m_RecordCount As Integer
    Private m_WeldOrder As Integer
    ''' <summary>
    ''' The AV fields hold the filter of the current Fill call; executePrivate reads them instead of
    ''' taking arguments.
    ''' </summary>
    Private AV8lngSpoo As Long
    ''' <summary>
    ''' Per-row staging values; each has a matching IsNull flag that decides whether DBNull goes
    ''' into the dataset column.
    ''' </summary>
    Private m_WeldID As Int64
    Private m_SpoolID As Int64
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    Private AV10blnIsA As Boolean
    Private m__WeldIDIsNull As Boolean
    Private m__SpoolIDIsNull As Boolean
    Private m__WeldNumberIsNull As Boolean
    Private m__WeldOrderIsNull As Boolean
    Private m__WeldIsActiveIsNull As Boolean
    Private m_WeldIsActive As Boolean
    Private AV9strWeld As String
    Private m_WeldNumber As String

    ' *** Begin declarations of ExecuteFromTo Frame commands ***

    Private dsDefault As DataStore
    Private resourceManager As Global.System.Resources.ResourceManager
    Private resourceManagerTables As Global.System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Select1 runs the COUNT query for GetRecordCount and Select2 runs the row query in
    ''' executePrivate.
    ''' </summary>
    Private cmaWeldsSelect1 As ReadWriteCommand
    Private aWeldsSelect1 As IDataReader
    Private cmaWeldsSelect2 As ReadWriteCommand
    Private aWeldsSelect2 As IDataReader


    ''' <summary>
    ''' The data store is built once here, while the order strings are rebuilt on every Fill so
    ''' changes to Order take effect.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' The store uses the SQL Server 2005 handler and the connection string from Configuration;
        ' the slot name lets it share a transaction placed on the thread.
        dsDefault = New DataStore(New SqlServer2005Handler, _
            "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' The default sort is SpoolID, WeldOrder and WeldID ascending. Assign Order to sort by
        ' other columns.
        Init_order_Awelds()
        '***Begin Initializing public variables***
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Assigning a value pins that transaction and stops Initialize from replacing it with the one
    ''' in the thread slot.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
        Get
            Transaction = daCurrentTransaction
        End Get
    End Property

    ''' <summary>
    ''' The list must hold OrderAttribute items; GetOrderString casts each element to that type.
    ''' </summary>
    Public Property [Order]() As ArrayList
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
        Get
            [Order] = orderArray
        End Get
    End Property

    ''' <summary>
    ''' One sort key; the SQL column text is resolved once, at construction, from attributeNames.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal isAscending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = isAscending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Builds " ORDER BY " followed by the attributes joined with ", ". Passing False flips
    ''' every attribute's direction to give the reverse string. For the default SpoolID,
    ''' WeldOrder, WeldID ascending, the two results end in "TM1.[WeldID]" and "TM1.[WeldID] DESC".
    ''' An empty list yields an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim s As String = ""
        Dim sSep As String = ""
        Dim anOrderAttribute As OrderAttribute
        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If
        For Each anOrderAttribute In ListOrder
            If anOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                s = s & sSep & " " & anOrderAttribute.OrderAttributeString
            Else
                s = s & sSep & " " & anOrderAttribute.OrderAttributeString & " DESC"
            End If
            sSep = ", "
        Next anOrderAttribute
        GetOrderString = s
    End Function

    Public Enum Attribute
        WeldID = 0
        SpoolID = 1
        WeldNumber = 2
        WeldOrder = 3
        WeldIsActive = 4
    End Enum
    ''' <summary>
    ''' Indexed by the Attribute enum value, so the order of this array must match the enum
    ''' numbering.
    ''' </summary>
    Private Shared attributeNames() As String = { _
        "TM1.[WeldID]", _
        "TM1.[SpoolID]", _
        "TM1.[WeldNumber]", _
        "TM1.[WeldOrder]", _
        "TM1.[WeldIsActive]"}
    ''' <summary>
    ''' Fixed at Passthrough; the setter discards the value.
    ''' </summary>
    Public Property [MissingMappingAction]() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property [MissingSchemaAction]() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is returned on each read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property [TableMappings]() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables the dataset already holds without querying the database; schemaType is
    ''' not used.
    ''' </summary>
    Public Overridable Function [FillSchema]( _
    ByVal dataSet As System.Data.DataSet, _
    ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
        Dim tableList(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tableList, 0)
        Return tableList
    End Function

    ''' <summary>
    ''' The adapter only reads, so any call to Update throws.
    ''' </summary>
    Public Overridable Function [Update]( _
    ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Creates the three parameters on first use and then returns the same array, so values set on
    ''' them stay in place for the parameterless Fill and FillPage.
    ''' </summary>
    Public Overridable Function [GetFillParameters]() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim ado As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim pa0 As DbParameter = ado.CreateParameter
            pa0.ParameterName = "lngSpoolID"
            pa0.DbType = DbType.Int64
            Dim pa1 As DbParameter = ado.CreateParameter
            pa1.ParameterName = "strWeldNumber"
            pa1.DbType = DbType.AnsiString
            Dim pa2 As DbParameter = ado.CreateParameter
            pa2.ParameterName = "blnIsActive"
            pa2.DbType = DbType.Boolean
            fillDataParameters = New DbParameter() {pa0, pa1, pa2}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Keeps the parameter values in step with the filter of each explicit call, so a later
    ''' parameterless Fill repeats the same query.
    ''' </summary>
    Private Sub SetFillParameters( _
      ByVal lngSpoolID As Int64, _
      ByVal strWeldNumber As String, _
      ByVal blnIsActive As Boolean)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngSpoolID
        fillDataParameters(1).Value = strWeldNumber
        fillDataParameters(2).Value = blnIsActive
    End Sub

    ''' <summary>
    ''' Returns 0, because no result is assigned; the rows land in dataSet.aWelds.
    ''' </summary>
    Public Overridable Function [Fill]( _
    ByVal dataSet As avwWeldNumberDataSet, _
    ByVal lngSpoolID As Int64, _
    ByVal strWeldNumber As String, _
    ByVal blnIsActive As Boolean) As Integer Implements IavwWeldNumberDataAdapter.Fill

        ' Initialize must run before the connection is opened, because it may replace
        ' daCurrentTransaction with the one from the thread slot.
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWeldNumberSet = dataSet
        '***Begin Initializing public variables***

        SetFillParameters(lngSpoolID, strWeldNumber, blnIsActive)

        '***Begin set input parameters for subroutine***
        AV8lngSpoo = lngSpoolID
        ' executePrivate reads the filter from these fields, so they must be set before it runs.
        AV9strWeld = strWeldNumber
        AV10blnIsA = blnIsActive

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' maxRows of -1 never equals the row counter in executePrivate, so every matching row is
        ' read.
        Try
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
    End Function


    ''' <summary>
    ''' startRow is zero-based; startRow 20 with maxRows 10 returns the rows numbered 21 to 30 in
    ''' the chosen order.
    ''' </summary>
    Public Overridable Function [FillPage]( _
    ByVal dataSet As avwWeldNumberDataSet, _
    ByVal lngSpoolID As Int64, _
    ByVal strWeldNumber As String, _
    ByVal blnIsActive As Boolean, _
    ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IavwWeldNumberDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWeldNumberSet = dataSet
        '***Begin Initializing public variables***

        SetFillParameters(lngSpoolID, strWeldNumber, blnIsActive)

        '***Begin set input parameters for subroutine***
        AV8lngSpoo = lngSpoolID
        AV9strWeld = strWeldNumber
        AV10blnIsA = blnIsActive

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Does not call Initialize, so it uses whatever Transaction holds at that moment, with no
    ''' reload from the thread slot.
    ''' </summary>
    Public Overridable Function [GetRecordCount]( _
    ByVal lngSpoolID As Int64, _
    ByVal strWeldNumber As String, _
    ByVal blnIsActive As Boolean) As Integer Implements IavwWeldNumberDataAdapter.GetRecordCount
        Try
            SetFillParameters(lngSpoolID, strWeldNumber, blnIsActive)
            GetRecordCount = GetInternalRecordCount(lngSpoolID, _
                strWeldNumber, blnIsActive)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount( _
    ByVal lngSpoolID As Int64, _
    ByVal strWeldNumber As String, _
    ByVal blnIsActive As Boolean) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        '***Begin set input parameters for subroutine***
        scmdbuf = "SELECT COUNT(*) FROM [aWelds]"
        ' The spool ID goes into the SQL text as a number, not as a bound parameter.
        scmdbuf = scmdbuf & " WHERE ([SpoolID] = " & StringUtil.Str(CDec(lngSpoolID), 12, 0) & ")"
        ' Quotes are doubled, trailing blanks trimmed and the value padded with % to 250
        ' characters, so "W1" becomes a prefix match on weld numbers starting with W1; an empty
        ' value matches any non-null weld number.
        scmdbuf = scmdbuf & " and ([WeldNumber] like '" & StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(strWeldNumber, "'", "''")), 250, "%") & "' + '%')"
        sWhereString = ""
        ' The active filter is added only when blnIsActive is True; False returns active and
        ' inactive welds alike.
        If blnIsActive Then
            sWhereString = sWhereString & " and ([WeldIsActive] = " & CType(IIf(blnIsActive, "1", "0"), String) & ")"
        End If
        scmdbuf += sWhereString

        cmaWeldsSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaWeldsSelect1.ErrorMask = cmaWeldsSelect1.ErrorMask Or ErrorMask.Lock
        '***End set input parameters for subroutine***

        '***Begin call select subroutine***
        aWeldsSelect1 = cmaWeldsSelect1.FetchData()

        '***Begin initialize output variables***
        If (aWeldsSelect1.IsDBNull(0)) Then
            ' A NULL count is reported as 0.
            m_RecordCount = 0
        Else
            m_RecordCount = aWeldsSelect1.GetInt32(0)
        End If
        aWeldsSelect1.Close()
        '***End call select subroutine***
        [GetInternalRecordCount] = m_RecordCount
    End Function

    ''' <summary>
    ''' A dataset that is not an avwWeldNumberDataSet is filled through a temporary typed set and
    ''' merged in. Both paths call the parameterless typed Fill, which needs stored parameter
    ''' values.
    ''' </summary>
    Public Overridable Function [Fill]( _
    ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, Global.RalroLix.IavwWeldNumberDataAdapter.Fill
        avwWeldNumberSet = TryCast(dataSet, avwWeldNumberDataSet)
        If Not avwWeldNumberSet Is Nothing Then
            Return Fill(avwWeldNumberSet)
        Else
            avwWeldNumberSet = New avwWeldNumberDataSet
            [Fill](avwWeldNumberSet)
            dataSet.Merge(avwWeldNumberSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same routing as Fill(DataSet), paged by startRow and maxRows.
    ''' </summary>
    Public Overridable Function [FillPage]( _
    ByVal dataSet As System.Data.DataSet, _
    ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IavwWeldNumberDataAdapter.FillPage
        avwWeldNumberSet = TryCast(dataSet, avwWeldNumberDataSet)
        If Not avwWeldNumberSet Is Nothing Then
            Return [FillPage](avwWeldNumberSet, startRow, maxRows)
        Else
            avwWeldNumberSet = New avwWeldNumberDataSet
            [FillPage](avwWeldNumberSet, startRow, maxRows)
            dataSet.Merge(avwWeldNumberSet)
            Return 0
        End If
    End Function

    Public Overridable Function [Fill]( _
     ByVal dataSet As avwWeldNumberDataSet) As Integer Implements IavwWeldNumberDataAdapter.Fill
        ' Requires the parameters from GetFillParameters to carry values. They are read back
        ' through their string forms, so the spool ID must parse as Int64 and the flag as
        ' Boolean. Without parameters or their values this throws ArgumentException.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            [Fill](dataSet, _
              Int64.Parse(fillDataParameters(0).Value.ToString), _
              fillDataParameters(1).Value.ToString, _
              Boolean.Parse(fillDataParameters(2).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function [FillPage]( _
     ByVal dataSet As avwWeldNumberDataSet, _
     ByVal startRow As Integer, _
     ByVal maxRows As Integer) As Integer Implements IavwWeldNumberDataAdapter.FillPage
        ' Same rule as Fill: the stored parameter values supply the filter, and with no
        ' parameters or their values this throws ArgumentException.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            [FillPage](dataSet, _
              Int64.Parse(fillDataParameters(0).Value.ToString), _
              fillDataParameters(1).Value.ToString, _
              Boolean.Parse(fillDataParameters(2).Value.ToString), _
            startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds the WHERE clause from the AV fields and picks one of three query shapes from startRow
    ''' and maxRows. Then it copies each fetched row into the dataset until maxRows rows have been
    ''' added.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        '***Begin set input parameters for subroutine***
        m_WhereString = ""
        m_WhereString = m_WhereString & " WHERE (TM1.[SpoolID] = " & StringUtil.Str(CDec(AV8lngSpoo), 12, 0) & ")"
        ' Same prefix match as in GetInternalRecordCount, using the TM1 alias.
        m_WhereString = m_WhereString & " and (TM1.[WeldNumber] like '" & StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(AV9strWeld, "'", "''")), 250, "%") & "' + '%')"
        sWhereString = ""
        If AV10blnIsA Then
            sWhereString = sWhereString & " and (TM1.[WeldIsActive] = " & CType(IIf(AV10blnIsA, "1", "0"), String) & ")"
        End If
        m_WhereString = m_WhereString & sWhereString
        sDynOrderString = ""
        sDynRevOrderString = ""
        ' An empty Order list leaves no ORDER BY at all in the unpaged query.
        If orderString.TrimEnd(" ") <> "".TrimEnd(" ") Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If
        sWhereSep = ""
        If m_WhereString.TrimEnd(" ") <> "".TrimEnd(" ") Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If

        '***Begin call select subroutine***
        If maxRows >= 0 Then
            ' First page: TOP maxRows is enough; ORDER BY TM1.[WeldID] is the fallback when Order
            ' is empty so the TOP rows follow a fixed order.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[WeldID], TM1.[SpoolID], TM1.[WeldNumber], TM1.[WeldOrder], TM1.[WeldIsActive] " & _
                    " FROM [aWelds] TM1" + m_WhereString + _
                    CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WeldID] ", sDynOrderString), String)
            Else
                ' Later pages number the rows with ROW_NUMBER, which SQL Server requires to have
                ' an ORDER BY, hence the same WeldID fallback. Then the rows from startRow+1 to
                ' startRow+maxRows are kept.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[WeldID], TM1.[SpoolID], TM1.[WeldNumber], TM1.[WeldOrder], TM1.[WeldIsActive]," + _
                    " ROW_NUMBER() OVER " + _
                    " ( " + CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WeldID] ", sDynOrderString), String) + " )" + _
                    " AS DK_PAGENUM " + _
                    "  FROM [aWelds] TM1 " + m_WhereString + _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            ' A negative maxRows means no paging, and the query returns every matching row.
            scmdbuf = "SELECT TM1.[WeldID], TM1.[SpoolID], TM1.[WeldNumber], TM1.[WeldOrder], TM1.[WeldIsActive] FROM [aWelds] TM1" + m_WhereString + sDynOrderString
        End If
        cmaWeldsSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmaWeldsSelect2.ErrorMask = cmaWeldsSelect2.ErrorMask Or ErrorMask.Lock
        '***End set input parameters for subroutine***

        aWeldsSelect2 = cmaWeldsSelect2.FetchData()
        Dim iCount As Integer = 0
        ' The current row is read before Read is called, so the loop treats FetchData as leaving
        ' the reader on the first row with HasMoreRows set. With maxRows 0 the loop does not run.
        While cmaWeldsSelect2.HasMoreRows AndAlso iCount <> maxRows
            '***Begin initialize output variables***
            m_WeldID = dsDefault.Db.GetInt64(aWeldsSelect2, 0, m__WeldIDIsNull)
            m_SpoolID = dsDefault.Db.GetInt64(aWeldsSelect2, 1, m__SpoolIDIsNull)
            m_WeldNumber = dsDefault.Db.GetString(aWeldsSelect2, 2, m__WeldNumberIsNull)
            m_WeldOrder = dsDefault.Db.GetInt32(aWeldsSelect2, 3, m__WeldOrderIsNull)
            m_WeldIsActive = dsDefault.Db.GetBoolean(aWeldsSelect2, 4, m__WeldIsActiveIsNull)
            ' A new row is created per record; a NULL column becomes DBNull instead of the staged
            ' default value.
            rowaWelds = avwWeldNumberSet.aWelds.NewaWeldsRow
            '***Begin copy variables to dataset***
            rowaWelds.Item("WeldID") = IIf(m__WeldIDIsNull, DBNull.Value, m_WeldID)
            rowaWelds.Item("SpoolID") = IIf(m__SpoolIDIsNull, DBNull.Value, m_SpoolID)
            rowaWelds.Item("WeldNumber") = IIf(m__WeldNumberIsNull, DBNull.Value, m_WeldNumber)
            rowaWelds.Item("WeldOrder") = IIf(m__WeldOrderIsNull, DBNull.Value, m_WeldOrder)
            rowaWelds.Item("WeldIsActive") = IIf(m__WeldIsActiveIsNull, DBNull.Value, m_WeldIsActive)
            ' AddRowAwelds uses the rowaWelds field, so it must run after all five columns are
            ' set.
            AddRowAwelds()
            iCount += 1
            ' Advancing here, after the row is stored, keeps HasMoreRows false once the reader is
            ' exhausted.
            cmaWeldsSelect2.HasMoreRows = aWeldsSelect2.Read()
        End While
        aWeldsSelect2.Close()
        '***End call select subroutine***

        Cleanup()

    End Sub

    ''' <summary>
    ''' Disposes the shared data store; Fill and FillPage also call it in Finally, so it runs even
    ''' when executePrivate throws.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks each added row Unchanged, so the filled dataset reports no pending
    ''' inserts.
    ''' </summary>
    Private Sub AddRowAwelds()
        avwWeldNumberSet.aWelds.AddaWeldsRow(rowaWelds)
        rowaWelds.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Default sort: SpoolID, then WeldOrder, then WeldID, all ascending.
    ''' </summary>
    Private Sub Init_order_Awelds()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.SpoolID, True))
        Order.Add(New OrderAttribute(Attribute.WeldOrder, True))
        Order.Add(New OrderAttribute(Attribute.WeldID, True))
    End Sub

    ''' <summary>
    ''' Returns the TM1-qualified column text for an Attribute, the same text OrderAttribute stores.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets the per-call state so that values from an earlier Fill do not leak into the next
    ''' query.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance()
        resourceManagerTables = _
            New System.Resources.ResourceManager("Tables", _
            Assembly.GetExecutingAssembly)

        AV8lngSpoo = 0
        AV9strWeld = ""
        AV10blnIsA = False
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__WeldIDIsNull = False
        m_WeldID = 0
        m__SpoolIDIsNull = False
        m_SpoolID = 0
        m__WeldNumberIsNull = False
        m_WeldNumber = ""
        m__WeldOrderIsNull = False
        m_WeldOrder = 0
        m__WeldIsActiveIsNull = False
        m_WeldIsActive = False

        ' A transaction taken from the slot is read again on every call.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' The Transaction setter clears m_TransactionFromSlot, so the flag is set back to True
            ' on the next line to mark the value as coming from the slot.
            Transaction = _
            CType(System.Threading.Thread. _
            GetData(System.Threading.Thread. _
            GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),  _
            IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class 'avwWeldNumberDataAdapter

''' <summary>
''' Wraps a forward-only reader over the same filtered query. The caller must dispose or close this
''' object to release the reader, the connection and the data store.
''' </summary>
Public Class avwWeldNumberDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    '***Begin Declaring Public Variables***

    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As ArrayList
    Private scmdbuf As String
    Private sWhereString As String

    ' *** Begin declarations of ExecuteFromTo Frame commands ***
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaWeldsSelect3 As ReadWriteCommand
    Private aWeldsSelect3 As IDataReader
    Private m_Disposed As Boolean
    Private m_Closed As Boolean


    ''' <summary>
    ''' Builds the default order here; init_reader rebuilds the strings on each Open, so changes to
    ''' Order made between calls take effect.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Awelds()
        '***Begin Initializing public variables***
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Prepares a fresh data store for each Open and first disposes the state of an earlier Open.
    ''' </summary>
    Private Sub init_reader()
        ' Dispose sets m_Disposed, and Initialize clears it again, so a reopened reader can be
        ' disposed once more.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        '***Begin Initializing public variables***
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' Unlike the adapter, a new DataStore is created per Open, which is why Dispose can
        ' release it each time.
        dsDefault = New DataStore(New SqlServer2005Handler, _
          "System.Data.SqlClient", Configuration.ConnectionString, _
          DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    ''' <summary>
    ''' Same rule as the adapter: an assigned value is kept, a value taken from the slot is reloaded
    ''' on every Open.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
        Get
            Transaction = daCurrentTransaction
        End Get
    End Property

    ''' <summary>
    ''' Returns the live reader; rows come back in the Order set at the time of the call, and the
    ''' filter rules match the adapter's.
    ''' </summary>
    Public Function Open( _
    ByVal lngSpoolID As Int64, _
    ByVal strWeldNumber As String, _
    ByVal blnIsActive As Boolean) As System.Data.IDataReader
        ' init_reader must come before the connection is taken, because it replaces dsDefault and
        ' may load the slot transaction.
        init_reader()
        m_Closed = False
        ' The connection joins daCurrentTransaction when one is set.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        '***Begin set input parameters for subroutine***
        scmdbuf = "SELECT TM1.[WeldID], TM1.[SpoolID], TM1.[WeldNumber], TM1.[WeldOrder], TM1.[WeldIsActive] FROM [aWelds] TM1"
        scmdbuf = scmdbuf & " WHERE (TM1.[SpoolID] = " & StringUtil.Str(CDec(lngSpoolID), 12, 0) & ")"
        scmdbuf = scmdbuf & " and (TM1.[WeldNumber] like '" & StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(strWeldNumber, "'", "''")), 250, "%") & "' + '%')"
        sWhereString = ""
        If blnIsActive Then
            sWhereString = sWhereString & " and (TM1.[WeldIsActive] = " & CType(IIf(blnIsActive, "1", "0"), String) & ")"
        End If
        scmdbuf += sWhereString
        ' With an empty Order list no ORDER BY is appended, and the row order is left to the
        ' database.
        If orderString.TrimEnd(" ") <> "".TrimEnd(" ") Then
            scmdbuf += orderString
        End If
        ' ExecuteReader is used instead of FetchData, so the caller advances the reader itself.
        cmaWeldsSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaWeldsSelect3.ErrorMask = cmaWeldsSelect3.ErrorMask Or ErrorMask.Lock
        '***End set input parameters for subroutine***

        '***Begin call select subroutine***
        aWeldsSelect3 = cmaWeldsSelect3.ExecuteReader( _
            CType(IIf(daCurrentTransaction Is Nothing, _
                Configuration.ReaderCommandBehavior, _
                CommandBehavior.Default), CommandBehavior))

        ' The same reader is kept in aWeldsSelect3 so that Dispose can close it.
        Return aWeldsSelect3
    End Function

    ''' <summary>
    ''' The nested Finally blocks make sure the connection is closed and the data store released
    ''' even if closing the reader throws; m_Disposed makes a repeated call do nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not aWeldsSelect3 Is Nothing Then aWeldsSelect3.Close()
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    If Not dsDefault Is Nothing Then Cleanup()
                End Try
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Close is another name for Dispose.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub


    ''' <summary>
    ''' Read when Open runs, so a change here affects the next Open and not a reader already
    ''' returned.
    ''' </summary>
    Public Property [Order]() As ArrayList
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
        Get
            [Order] = orderArray
        End Get
    End Property

    ''' <summary>
    ''' Same sort key as the adapter's OrderAttribute, resolved against this class's attributeNames.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal isAscending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = isAscending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Same logic as the adapter's GetOrderString: an empty list gives an empty string, and False
    ''' flips every direction.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim s As String = ""
        Dim sSep As String = ""
        Dim anOrderAttribute As OrderAttribute
        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If
        For Each anOrderAttribute In ListOrder
            If anOrderAttribute.OrderAttributeAscending = AscendingOrder Then
                s = s & sSep & " " & anOrderAttribute.OrderAttributeString
            Else
                s = s & sSep & " " & anOrderAttribute.OrderAttributeString & " DESC"
            End If
            sSep = ", "
        Next anOrderAttribute
        GetOrderString = s
    End Function

    ''' <summary>
    ''' Default sort for the reader: SpoolID, WeldOrder, WeldID ascending.
    ''' </summary>
    Private Sub Init_order_Awelds()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.SpoolID, True))
        Order.Add(New OrderAttribute(Attribute.WeldOrder, True))
        Order.Add(New OrderAttribute(Attribute.WeldID, True))
    End Sub

    Public Enum Attribute
        WeldID = 0
        SpoolID = 1
        WeldNumber = 2
        WeldOrder = 3
        WeldIsActive = 4
    End Enum
    ''' <summary>
    ''' Must stay in the order of this class's Attribute enum, which indexes it.
    ''' </summary>
    Private Shared attributeNames() As String = { _
        "TM1.[WeldID]", _
        "TM1.[SpoolID]", _
        "TM1.[WeldNumber]", _
        "TM1.[WeldOrder]", _
        "TM1.[WeldIsActive]"}
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
    ''' <summary>
    ''' Disposes the data store created by init_reader.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the flags and query text before each Open.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        sWhereString = ""

        ' Loads the slot transaction unless one was assigned explicitly; the setter clears the
        ' flag, so it is set again on the next line.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = _
            CType(System.Threading.Thread. _
            GetData(System.Threading.Thread. _
            GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)),  _
            IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
