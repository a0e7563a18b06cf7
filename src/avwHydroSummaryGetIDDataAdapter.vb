' Reads rows of the aHydroSummary table for one job ID and charge type ID. The adapter builds a
' SELECT from the optional filter text, the two Int64 parameters and an ORDER BY built from the
' Order list, then copies each row's HydroSummaryID and HydroSummaryCharge into the typed
' dataset's aHydroSummary table, using TOP or ROW_NUMBER for pages. The overloads without job and
' type reuse the values SetFillParameters stored during an earlier Fill, FillPage or
' GetRecordCount. The reader class runs the same unpaged query and hands the open IDataReader to
' the caller, releasing it in Dispose. Both classes call Initialize before querying, which takes
' the thread slot transaction when none was assigned.
Option Strict Off
Option Explicit On

Imports Deklarit.Data
Imports System.Data
Imports System.Data.SqlClient
Imports System.Resources

''' <summary>
''' Holds one DataStore for its whole lifetime; each fill or count gets a connection from it for the
''' current transaction and calls Cleanup on it afterwards.
''' </summary>
Public Class avwHydroSummaryGetIDDataAdapter
	Implements System.Data.IDataAdapter,IavwHydroSummaryGetIDDataAdapter

    Private avwHydroSummaryGetIDSet As avwHydroSummaryGetIDDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot rather than the Transaction
    ''' setter, so Initialize refreshes a slot transaction on every call but keeps an explicitly set
    ''' one.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String
    ''' <summary>
    ''' Text from QueryHelper.AddFilterString, pasted between WHERE and the job and type conditions;
    ''' while Filter was never set it is Nothing, which VB concatenates as an empty string.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Created lazily by GetFillParameters, with the job at index 0 and the type at index 1; the
    ''' parameterless Fill and FillPage overloads read these values back.
    ''' </summary>
    Private fillDataParameters As Common.DbParameter()

    'Rowtype variables
    Private rowaHydroSummary As avwHydroSummaryGetIDDataSet.aHydroSummaryRow

    ' Declarations for command Select_1

    Private m_RecordCount As Integer

    'Unmatched variables
    Private AV8lngJobI As Long
    ''' <summary>
    ''' AV8lngJobI and AV9lngType carry the job and type into executePrivate, which binds them;
    ''' Initialize zeroes them, so Fill and FillPage assign them only after calling Initialize.
    ''' </summary>
    Private AV9lngType As Long

    'Aggregated variables

    Private m_HydroSummaryID As Long
    ''' <summary>
    ''' m_HydroSummaryID through m_HydroSummaryCharge hold the current row's column values while
    ''' executePrivate copies them into a new dataset row.
    ''' </summary>
    Private m_ChargeTypeID As Long
    Private m_JobID As Long
    Private m_HydroSummaryCharge As Decimal


    Private scmdbuf As String

    Private m_WhereString As String
    Private sWhereSep As String

    ''' <summary>
    ''' Set by the Db.Get* readers when the matching column is DBNull, so the row gets
    ''' Convert.DBNull instead of the zero the value field holds.
    ''' </summary>
    Private m__HydroSummaryIDIsNull As Boolean
    Private m__HydroSummaryChargeIsNull As Boolean
    Private m__ChargeTypeIDIsNull As Boolean
    Private m__JobIDIsNull As Boolean

    'DataReaders, DataStores, Connections, Commands to the database
    Private dsDefault As DataStore
    Private resourceManager As ResourceManager
    Private resourceManagerTables As ResourceManager
    Private connDefault As ReadWriteConnection

    Private cmaHydroSummarySelect1 As ReadWriteCommand
    Private aHydroSummarySelect1 As IDataReader

    Private cmaHydroSummarySelect2 As ReadWriteCommand
    Private aHydroSummarySelect2 As IDataReader

    Public Sub New()
        MyBase.New()

        ' Builds the DataStore with the SQL Server 2005 handler, the configured connection string
        ' and the thread slot name used for transactions.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Ahydrosummary()
        ' The default order is ChargeTypeID ascending, giving " ORDER BY  TM1.[ChargeTypeID]";
        ' Fill and FillPage rebuild these strings, so later changes to Order take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag marks this transaction as explicitly chosen, so Initialize stops
            ' replacing it with the one in the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' The list must hold OrderAttribute items; it is returned by reference, so adding to it
    ''' changes the ORDER BY of the next query.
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
    ''' Joins the attributes in list order; an item whose direction equals AscendingOrder gets no
    ''' suffix and the rest get DESC. Example: [ChargeTypeID asc, HydroSummaryID desc] with True
    ''' gives " ORDER BY  TM1.[ChargeTypeID],  TM1.[HydroSummaryID] DESC", and with False the DESC
    ''' moves to ChargeTypeID. An empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderAttribute As OrderAttribute
        GetOrderString = ""
        Dim sComma = ""
        If ListOrder.Count > 0 Then sComma = " ORDER BY "
        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                GetOrderString = GetOrderString & sComma & " " & (OrderAttribute.OrderAttributeString)
            Else
                GetOrderString = GetOrderString & sComma & " " & (OrderAttribute.OrderAttributeString) & " DESC"
            End If
            sComma = ", "
        Next
    End Function

    ''' <summary>
    ''' The setter ignores its value, so this always reports Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property
    ''' <summary>
    ''' The setter ignores its value, so this always reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property
    ''' <summary>
    ''' Returns a new empty collection on each call, so mappings added to it are not kept and Fill
    ''' never reads them.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim collection As Common.DataTableMappingCollection
            collection = New Common.DataTableMappingCollection
            Return collection
        End Get
    End Property
    ''' <summary>
    ''' Returns the dataset's existing tables as an array without adding any schema; schemaType is
    ''' not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables As DataTable()

        ReDim tables(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(tables, 0)

        Return tables

    End Function
    ''' <summary>
    ''' The adapter only reads: every Update call throws InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Parameter names carry no @ prefix, unlike the command parameters; the array is created once
    ''' and afterwards only its values change.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim factory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim fillParam1 As Common.DbParameter = factory.CreateParameter()
            fillParam1.ParameterName = "lngJobID"
            fillParam1.DbType = DbType.Int64

            Dim fillParam2 As Common.DbParameter = factory.CreateParameter()
            fillParam2.ParameterName = "lngTypeID"
            fillParam2.DbType = DbType.Int64

            fillDataParameters = New Common.DbParameter() {fillParam1, fillParam2}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal lngJobID As Long, ByVal lngTypeID As Long)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        ' Index 0 is the job and index 1 the type, the order in which the parameterless overloads
        ' read them back.
        fillDataParameters(0).Value = lngJobID
        fillDataParameters(1).Value = lngTypeID
    End Sub


    Public Overridable Function Fill(ByVal dataSet As avwHydroSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long) As Integer Implements IavwHydroSummaryGetIDDataAdapter.Fill

        ' Initialize runs first because it zeroes AV8lngJobI and AV9lngType and picks the
        ' transaction that GetReadWriteConnection then uses.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwHydroSummaryGetIDSet = dataSet
        SetFillParameters(lngJobID, lngTypeID)

        AV8lngJobI = lngJobID
        AV9lngType = lngTypeID


        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' Start 0 with maxRows -1 means no paging: executePrivate builds a plain SELECT and
            ' reads every matching row.
            executePrivate(0, -1)
        Finally
            ' Cleanup disposes the DataStore even when the query throws.
            Cleanup()
        End Try

        ' The return value is always 0, not the number of rows added.
        Fill = 0

    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwHydroSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwHydroSummaryGetIDDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwHydroSummaryGetIDSet = dataSet
        SetFillParameters(lngJobID, lngTypeID)

        AV8lngJobI = lngJobID
        AV9lngType = lngTypeID


        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' startRow is zero-based and maxRows is a row count; executePrivate picks TOP or a
            ' ROW_NUMBER window from them.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        FillPage = 0

    End Function

    ''' <summary>
    ''' Counts by job and type and applies Filter, as Fill does. The call also stores the values
    ''' for the parameterless fills.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngJobID As Long, ByVal lngTypeID As Long) As Integer Implements IavwHydroSummaryGetIDDataAdapter.GetRecordCount

        Try
            Initialize()
            SetFillParameters(lngJobID, lngTypeID)
            GetRecordCount = GetInternalRecordCount(lngJobID, lngTypeID)
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount(ByVal lngJobID As Long, ByVal lngTypeID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same WHERE as executePrivate, with the filter text first, so the count covers the rows a
        ' Fill with the same job, type and filter would return.
        Dim sWhere As String = " " &
        "WHERE " & filterString & " " & " (TM1.[ChargeTypeID] = @lngTypeID) AND " &
        "(TM1.[JobID] = @lngJobID)"

        scmdbuf = "SELECT COUNT(*) FROM [aHydroSummary] TM1" & sWhere & "  "


        cmaHydroSummarySelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only when the command has none, so a command that already has them
        ' only gets new values; positions 0 and 1 must stay type then job to match SetParameter.
        If cmaHydroSummarySelect1.IDbCommand.Parameters.Count = 0 Then
            cmaHydroSummarySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTypeID", DbType.Int64))
            cmaHydroSummarySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
        End If

        cmaHydroSummarySelect1.SetParameter(0, lngTypeID)
        cmaHydroSummarySelect1.SetParameter(1, lngJobID)
        cmaHydroSummarySelect1.ErrorMask = cmaHydroSummarySelect1.ErrorMask Or ErrorMask.SqlNoRows

        aHydroSummarySelect1 = cmaHydroSummarySelect1.FetchData

        ' COUNT(*) yields one row; a DBNull there is treated as zero.
        If aHydroSummarySelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aHydroSummarySelect1.GetInt32(0)
        End If

        aHydroSummarySelect1.Close()

        GetInternalRecordCount = m_RecordCount

    End Function

    ''' <summary>
    ''' Fills a typed dataset directly; any other DataSet gets a new typed one merged into it.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwHydroSummaryGetIDDataAdapter.Fill
        ' Both paths rely on job and type stored by an earlier Fill, FillPage or GetRecordCount;
        ' without them the typed parameterless Fill throws ArgumentException.
        avwHydroSummaryGetIDSet = TryCast(dataSet, avwHydroSummaryGetIDDataSet)

        If Not avwHydroSummaryGetIDSet Is Nothing Then
            Return Fill(avwHydroSummaryGetIDSet)
        End If

        avwHydroSummaryGetIDSet = New avwHydroSummaryGetIDDataSet
        Me.Fill(avwHydroSummaryGetIDSet)
        ' Merge copies the typed rows into the caller's DataSet, adding the aHydroSummary table
        ' there when it is missing.
        dataSet.Merge(avwHydroSummaryGetIDSet)

        Return 0

    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwHydroSummaryGetIDDataAdapter.FillPage
        avwHydroSummaryGetIDSet = TryCast(dataSet, avwHydroSummaryGetIDDataSet)

        If Not avwHydroSummaryGetIDSet Is Nothing Then
            Return FillPage(avwHydroSummaryGetIDSet, startRow, maxRows)
        End If

        avwHydroSummaryGetIDSet = New avwHydroSummaryGetIDDataSet
        Me.FillPage(avwHydroSummaryGetIDSet, startRow, maxRows)
        dataSet.Merge(avwHydroSummaryGetIDSet)

        Return 0

    End Function

    ''' <summary>
    ''' Repeats the query with the job and type last stored in the fill parameters. Throws
    ''' ArgumentException if those parameters were never created or hold no values.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwHydroSummaryGetIDDataSet) As Integer Implements IavwHydroSummaryGetIDDataAdapter.Fill

        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            ' The stored values are boxed Int64, so ToString and Long.Parse return the same
            ' numbers, which the three-argument Fill then stores again.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString))
        Else
            Throw New ArgumentException
        End If

        Return 0

    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwHydroSummaryGetIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwHydroSummaryGetIDDataAdapter.FillPage

        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If

        Return 0

    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' The filter text sits straight after WHERE, so it must end in a form that joins with the
        ' job and type conditions that follow.
        m_WhereString = " WHERE " & filterString & " " &
                        " (TM1.[ChargeTypeID] = @lngTypeID) AND (TM1.[JobID] = @lngJobID)"

        ' maxRows below zero means all rows; zero or more limits the result.
        If maxRows >= 0 Then
            ' With no offset TOP is enough: maxRows 10 gives "SELECT TOP 10 ...", and maxRows 0
            ' gives TOP 0 and no rows.
            If startRow = 0 Then

                scmdbuf = "" &
                      "SELECT TOP " & maxRows.ToString & " " &
                      " TM1.[HydroSummaryID], TM1.[HydroSummaryCharge], TM1.[ChargeTypeID], TM1.[JobID] " &
                      " FROM [aHydroSummary] TM1" & m_WhereString & "" & orderString & ""

            Else


                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' For an offset, ROW_NUMBER over the current order numbers the matching rows from
                ' 1 and the outer query keeps the window: startRow 20 and maxRows 10 give BETWEEN
                ' 21 AND 30, sorted by that number. OVER reuses orderString, which already holds
                ' its ORDER BY keyword.
                scmdbuf = "" &
                      " SELECT * FROM ( SELECT " &
                      " TM1.[HydroSummaryID], TM1.[HydroSummaryCharge], TM1.[ChargeTypeID], TM1.[JobID]," &
                      " ROW_NUMBER() OVER " &
                      " ( " & orderString & " ) AS DK_PAGENUM" &
                      "   FROM [aHydroSummary] TM1" & " " & m_WhereString &
                      " ) AS DK_PAGE" &
                      " WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"


            End If
        Else
            ' Unpaged form used by Fill, with the same columns, filter and order as the paged
            ' forms.
            scmdbuf = "" &
                "SELECT TM1.[HydroSummaryID], TM1.[HydroSummaryCharge], TM1.[ChargeTypeID], TM1.[JobID]" &
                " FROM [aHydroSummary] TM1" & m_WhereString & "" & orderString & " "

        End If

        cmaHydroSummarySelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmaHydroSummarySelect2.IDbCommand.Parameters.Count = 0 Then
            cmaHydroSummarySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTypeID", DbType.Int64))
            cmaHydroSummarySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
        End If

        ' Binds the fields set by the caller: position 0 is the type and position 1 the job,
        ' matching the order the parameters were added.
        cmaHydroSummarySelect2.SetParameter(0, AV9lngType)
        cmaHydroSummarySelect2.SetParameter(1, AV8lngJobI)
        cmaHydroSummarySelect2.ErrorMask = cmaHydroSummarySelect2.ErrorMask Or ErrorMask.SqlNoRows

        aHydroSummarySelect2 = cmaHydroSummarySelect2.FetchData

        Dim Counter As Integer = 0
        ' The counter stops reading after maxRows rows; with maxRows -1 it never matches, so every
        ' row is read. Each pass ends with Read, whose result feeds the loop test.
        While cmaHydroSummarySelect2.HasMoreRows AndAlso Counter <> maxRows

            m_HydroSummaryID = dsDefault.Db.GetInt64(aHydroSummarySelect2, 0, m__HydroSummaryIDIsNull)
            m_HydroSummaryCharge = dsDefault.Db.GetDecimal(aHydroSummarySelect2, 1, m__HydroSummaryChargeIsNull)
            m_ChargeTypeID = dsDefault.Db.GetInt64(aHydroSummarySelect2, 2, m__ChargeTypeIDIsNull)
            m_JobID = dsDefault.Db.GetInt64(aHydroSummarySelect2, 3, m__JobIDIsNull)

            ' Only HydroSummaryID and HydroSummaryCharge go into the new row; a null column
            ' becomes DBNull rather than its zero value.
            rowaHydroSummary = avwHydroSummaryGetIDSet.aHydroSummary.NewaHydroSummaryRow
            rowaHydroSummary.Item("HydroSummaryID") = IIf(m__HydroSummaryIDIsNull, Convert.DBNull, m_HydroSummaryID)
            rowaHydroSummary.Item("HydroSummaryCharge") = IIf(m__HydroSummaryChargeIsNull, Convert.DBNull, m_HydroSummaryCharge)
            AddRowAhydrosummary()
            Counter = Counter + 1
            cmaHydroSummarySelect2.HasMoreRows = aHydroSummarySelect2.Read

        End While

        aHydroSummarySelect2.Close()
        Cleanup()

    End Sub

    ' Cleanup adapter
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAhydrosummary()
        avwHydroSummaryGetIDSet.aHydroSummary.AddaHydroSummaryRow(rowaHydroSummary)
        ' AcceptChanges leaves the added row Unchanged, so the dataset does not hold fetched rows
        ' as pending inserts.
        rowaHydroSummary.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Values index attributeNames, so the enum order and that array's order must stay in step.
    ''' </summary>
    Public Enum Attribute
        ChargeTypeID
        HydroSummaryID
        HydroSummaryCharge
    End Enum

    'Select filter condition string
    Public Property Filter() As String Implements IavwHydroSummaryGetIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The raw condition is kept for the getter, while the converted text goes into the
            ' WHERE of every later query.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Ahydrosummary()
        ' Resets Order to ChargeTypeID ascending, dropping any attributes set before.
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.ChargeTypeID, True))
    End Sub

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            ' Looks up the column text by the enum value, so HydroSummaryID (1) gives
            ' TM1.[HydroSummaryID].
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
    ''' <summary>
    ''' Each position must match its Attribute value: 0 ChargeTypeID, 1 HydroSummaryID, 2
    ''' HydroSummaryCharge.
    ''' </summary>
    Private Shared attributeNames() As String = _
        {"TM1.[ChargeTypeID]", _
         "TM1.[HydroSummaryID]", _
         "TM1.[HydroSummaryCharge]"}

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        'Initialize all variables to their default values
        AV8lngJobI = 0
        ' Clears the query text, count and row values left by a previous call, so nothing carries
        ' over between fills.
        AV9lngType = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__HydroSummaryIDIsNull = False
        m_HydroSummaryID = 0
        m__HydroSummaryChargeIsNull = False
        m_HydroSummaryCharge = 0
        m__ChargeTypeIDIsNull = False
        m_ChargeTypeID = 0
        m__JobIDIsNull = False
        m_JobID = 0

        ' When no transaction is assigned, takes the one stored in the thread's named data slot.
        ' A transaction taken from the slot is read from it again on every later call.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
End Class

''' <summary>
''' Unlike the adapter, hands the open IDataReader to the caller, so the connection and DataStore
''' stay open until Close or Dispose is called on this object.
''' </summary>
Public Class avwHydroSummaryGetIDDataReader
    Implements System.IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    'Variables for Open method
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    'DataReaders, DataStores, Connections, Commands to the database
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmaHydroSummarySelect3 As ReadWriteCommand
    Private aHydroSummarySelect3 As IDataReader

    Public Sub New()
        MyBase.New()

        ' No DataStore is created here; init_reader builds a fresh one for each Open.
        Init_order_Ahydrosummary()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    Private Sub init_reader()
        ' Reopening first disposes the previous reader, connection and DataStore, unless Dispose
        ' already ran for them.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open(ByVal lngJobID As Long, ByVal lngTypeID As Long) As IDataReader

        ' Each Open starts through init_reader, so opening again closes the reader an earlier Open
        ' returned.
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        m_WhereString = " WHERE " & filterString & " " &
                        " (TM1.[ChargeTypeID] = @lngTypeID) AND (TM1.[JobID] = @lngJobID)"
        scmdbuf = "" &
            "SELECT TM1.[HydroSummaryID], TM1.[HydroSummaryCharge], TM1.[ChargeTypeID], TM1.[JobID]" &
            " FROM [aHydroSummary] TM1" & m_WhereString & " " & orderString & "  "

        cmaHydroSummarySelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmaHydroSummarySelect3.IDbCommand.Parameters.Count = 0 Then
            cmaHydroSummarySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTypeID", DbType.Int64))
            cmaHydroSummarySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
        End If
        cmaHydroSummarySelect3.SetParameter(0, lngTypeID)
        cmaHydroSummarySelect3.SetParameter(1, lngJobID)
        cmaHydroSummarySelect3.ErrorMask = cmaHydroSummarySelect3.ErrorMask Or ErrorMask.SqlNoRows

        ' CommandBehavior.Default is used whenever a transaction is present, and
        ' Configuration.ReaderCommandBehavior only without one.
        aHydroSummarySelect3 = cmaHydroSummarySelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, Data.CommandBehavior.Default))

        ' The caller reads from this reader but must still Close or Dispose this object to release
        ' the connection and DataStore.
        Open = aHydroSummarySelect3

    End Function
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' The flag makes repeated calls do nothing; the nested Finally blocks make sure the
        ' connection is closed and Cleanup runs even when closing the reader or connection throws.
        If Not m_Disposed Then

            m_Disposed = True

            Try
                If Not aHydroSummarySelect3 Is Nothing Then aHydroSummarySelect3.Close()
            Finally

                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally

                    Cleanup()

                End Try

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Same as Dispose; Open can still be called afterwards, since init_reader builds a new
    ''' DataStore.
    ''' </summary>
    Public Sub Close()
        Me.Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderAttribute As OrderAttribute
        GetOrderString = ""
        Dim sComma = ""
        If ListOrder.Count > 0 Then sComma = " ORDER BY "
        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                GetOrderString = GetOrderString & sComma & " " & (OrderAttribute.OrderAttributeString)
            Else
                GetOrderString = GetOrderString & sComma & " " & (OrderAttribute.OrderAttributeString) & " DESC"
            End If
            sComma = ", "
        Next
    End Function

    'Select filter condition string
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Ahydrosummary()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.ChargeTypeID, True))
    End Sub
    Public Enum Attribute
        ChargeTypeID
        HydroSummaryID
        HydroSummaryCharge
    End Enum
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
    Private Shared attributeNames() As String = _
        {"TM1.[ChargeTypeID]", _
         "TM1.[HydroSummaryID]", _
         "TM1.[HydroSummaryCharge]"}
    ' Cleanup reader
    Protected Sub Cleanup()
        ' dsDefault stays Nothing until the first Open, so a Dispose before any Open skips it.
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub


    Private Sub Initialize()
        'Initialize all variables to their default values
        m_Disposed = False
        ' Resetting these lets the Dispose that follows this Open run its full close sequence.
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' When no transaction is assigned, takes the one stored in the thread's named data slot.
        ' A transaction taken from the slot is read from it again on every later call.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
