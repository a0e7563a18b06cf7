' Reads work-summary rows joined to their charge type, optionally filtered by a job ID, into the
' aWorkSummary table of a typed avwWorkSummaryDataSet. It can load them all at once, load one
' page, or return a row count. Each public entry point first calls Initialize to reset per-query
' state and pick up a transaction, then stores the job ID in AV8lngJobI and in the fill parameter
' and rebuilds the order strings from Order. It then runs executePrivate or GetInternalRecordCount
' and disposes the data store in Cleanup. The job ID, order clauses, command buffer and readers
' live in instance fields shared by these calls, so one instance serves one query at a time;
' writing back through Update is not supported.
Option Explicit On
' ==========================================================================
' Generic data adapter for avwWorkSummary
' 
' Generic data components. Provides data access and update functionality
' that should be mapped to a business component through delegation. 
' The data set classes should be used directly by business components,
' but the data adapter should not be accessed directly. 
' The data components inherit the transaction from the business components
' that use them.
' This component provides data access and update functionality for table(s)
' and/or views. The available methods may include:
'  - Filling a data set with data.
'  - Filling a table page with data.
'  - Finding the number of rows matching the search criteria.
' ==========================================================================

Imports System.Data.Common
Imports System.Text

Imports Deklarit.Utils
Imports Deklarit.UILogicFoundation
Imports Deklarit.Data

''' <summary>
''' Implements the IDataAdapter contract for reading only; the schema and mapping members return
''' fixed values and Update throws.
''' </summary>
Public Class avwWorkSummaryDataAdapter
    Implements IDataAdapter, IavwWorkSummaryDataAdapter

    ''' <summary>
    ''' The ordinal of each member indexes attributeNames, so the members and that array must stay
    ''' in the same order.
    ''' </summary>
    Public Enum Attribute
        WorkSummaryID
        ChargeTypeDescription
        ChargeTypeRate
        WorkSummaryCharge
        WorkSummaryQuantity
        WorkSummaryQuotedUnit
        WorkSummaryVariance
        WorkSummaryTotal
        WorkSummaryVarianceTotal

    End Enum

        ''' <summary>
        ''' Pairs an attribute with a sort direction and caches its qualified column text, which
        ''' GetOrderString pastes into ORDER BY clauses.
        ''' </summary>
        Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        ' Sample constructor of the OrderAttribute class
        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            ' Looks up the SQL column by enum ordinal; for example Attribute.WorkSummaryTotal
            ' (ordinal 7) gives "TM1.[WorkSummaryTotal]".
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        ' Sample constructor of the OrderAttribute class with 
        ' an implicitly ascending attribute
        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

    Private avwWorkSummarySet As avwWorkSummaryDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's data slot rather than being assigned
    ''' through Transaction, so Initialize knows to refresh it on each call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ' Filter clauses
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    ' Order clauses
    Private orderString As String
    Private reverseOrderString As String

    ' Collection of OrderAttributes
    Private orderArray As ArrayList

    ' Command params
    Private fillDataParameters() As DbParameter

    ' Fetched rows
    Private rowaWorkSummary As avwWorkSummaryDataSet.aWorkSummaryRow

    ' Record count
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Job ID filter for executePrivate; zero means no filter. Initialize resets it to zero, so
    ''' Fill and FillPage must assign it after calling Initialize.
    ''' </summary>
    Private AV8lngJobI As Long

    ' Persistent entity fields
    Private m_WorkSummaryID As Long
    Private m_ChargeTypeID As Long
    Private m_JobID As Long
    Private m_ChargeTypeRate As Decimal
    Private m_WorkSummaryCharge As Decimal
    Private m_WorkSummaryQuantity As Decimal
    Private m_WorkSummaryQuotedUnit As Decimal
    Private m_WorkSummaryVariance As Decimal
    Private m_WorkSummaryTotal As Decimal
    Private m_WorkSummaryVarianceTotal As Decimal
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Each IsNull flag is set by the matching dsDefault.Db read in executePrivate and decides
    ''' whether the row gets DBNull or the value.
    ''' </summary>
    Private m__WorkSummaryIDIsNull As Boolean
    Private m__ChargeTypeDescriptionIsNull As Boolean
    Private m__ChargeTypeRateIsNull As Boolean
    Private m__WorkSummaryChargeIsNull As Boolean
    Private m__WorkSummaryQuantityIsNull As Boolean
    Private m__WorkSummaryQuotedUnitIsNull As Boolean
    Private m__WorkSummaryVarianceIsNull As Boolean
    Private m__WorkSummaryTotalIsNull As Boolean
    Private m__WorkSummaryVarianceTotalIsNull As Boolean
    Private m__ChargeTypeIDIsNull As Boolean
    Private m__JobIDIsNull As Boolean
    Private m_ChargeTypeDescription As String
    Private dsDefault As DataStore
    Private resourceManager As Resources.ResourceManager
    Private resourceManagerTables As Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmaWorkSummarySelect1 As ReadWriteCommand
    Private aWorkSummarySelect1 As IDataReader
    Private cmaWorkSummarySelect2 As ReadWriteCommand
    Private aWorkSummarySelect2 As IDataReader

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            ' An explicit assignment marks the transaction as the caller's, so Initialize keeps it
            ' instead of replacing it from the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Holds OrderAttribute objects. Fill and FillPage read it on each call to build the ORDER BY,
    ''' so changes apply to the next fill.
    ''' </summary>
    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get

        Set(ByVal value As System.Collections.ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' Qualified column text per Attribute ordinal; TM1 is the work-summary alias and T2 the
    ''' charge-type alias used in executePrivate's queries.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {
    "TM1.[WorkSummaryID]",
    "T2.[ChargeTypeDescription]",
    "T2.[ChargeTypeRate]",
    "TM1.[WorkSummaryCharge]",
    "TM1.[WorkSummaryQuantity]",
    "TM1.[WorkSummaryQuotedUnit]",
    "TM1.[WorkSummaryVariance]",
    "TM1.[WorkSummaryTotal]",
    "TM1.[WorkSummaryVarianceTotal]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' A value outside the enum's range falls outside the array and throws
        ' IndexOutOfRangeException.
        Return attributeNames(CInt(attribute))
    End Function

   ' Default constructor
    Public Sub New()
        MyBase.New()
        ' The store is bound to SQL Server through SqlClient and to the named thread slot that
        ' holds a shared transaction.
        dsDefault = New DataStore(New SqlServer2005Handler(), _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)

        ' Starts with an empty Order, so both order strings stay empty until the caller adds
        ' attributes.
        Init_order_Aworksummary()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ' Helper method for creating an order string
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim retString As String = ""
        Dim separator As String = ""
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If

        For Each orderAttr As OrderAttribute In ListOrder
            ' Example: [WorkSummaryID ascending, WorkSummaryTotal descending] with AscendingOrder
            ' True gives " ORDER BY  TM1.[WorkSummaryID],  TM1.[WorkSummaryTotal] DESC"; with
            ' False it gives " ORDER BY  TM1.[WorkSummaryID] DESC,  TM1.[WorkSummaryTotal]".
            If orderAttr.OrderAttributeAscending = AscendingOrder Then
                retString += separator + " " + orderAttr.OrderAttributeString
            Else
                retString += separator + " " + orderAttr.OrderAttributeString + " DESC"
            End If
            ' Only the first item gets the ORDER BY keyword; later items are joined by commas.
            separator = ", "
        Next

        Return retString
    End Function

    ' IDataAdapter members
    Public Property MissingMappingAction() As MissingMappingAction _
        Implements IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores its value, so this always reports Passthrough.
            Return System.Data.MissingMappingAction.Passthrough
        End Get

        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction _
        Implements IDataAdapter.MissingSchemaAction
        Get
            ' Likewise fixed at Ignore whatever a caller assigns.
            Return System.Data.MissingSchemaAction.Ignore
        End Get

        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection _
        Implements IDataAdapter.TableMappings
        Get
            ' Each call returns a new, empty collection, so mappings added by a caller are not
            ' kept.
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, _
        ByVal schemaType As SchemaType) As DataTable() _
        Implements IDataAdapter.FillSchema

        Dim tables As DataTable()
        ' Returns the tables the data set already holds without reading any schema from the
        ' database; schemaType is not used.
        ReDim tables(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer _
        Implements IDataAdapter.Update
        ' The adapter is read-only; any attempt to write changes back fails here.
        Throw New InvalidOperationException
    End Function

    ' Specific methods for this data component
    Public Overridable Function GetFillParameters() As IDataParameter() _
        Implements IDataAdapter.GetFillParameters

        ' Created once and then reused, so a caller can fetch the array and set its Value before
        ' calling the Fill overloads that take no job ID.
        If fillDataParameters Is Nothing Then
            ' Create the standard .NET Factory                         
            Dim dbFactory As DbProviderFactory = _
                DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim prmlngJobID As DbParameter = dbFactory.CreateParameter()
            prmlngJobID.ParameterName = "lngJobID"
            prmlngJobID.DbType = DbType.Int64

            ' Single element: index 0 is the job ID that SetFillParameters writes and the Fill
            ' overloads without a job ID read.
            fillDataParameters = New DbParameter() {prmlngJobID}
        End If

        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal lngJobID As Long)

        If fillDataParameters Is Nothing Then

            Me.GetFillParameters()

        End If

        ' Records the job ID so a later Fill or FillPage without one reuses it.
        fillDataParameters(0).Value = lngJobID
    End Sub

    Public Overridable Function Fill(ByVal dataSet As avwWorkSummaryDataSet, _
        ByVal lngJobID As Long) As Integer _
        Implements IavwWorkSummaryDataAdapter.Fill

        ' Must come first: it clears AV8lngJobI and the other query fields and resolves the
        ' transaction that the connection on the next line joins.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWorkSummarySet = dataSet
        SetFillParameters(lngJobID)
        ' executePrivate builds its WHERE clause from this field, not from the parameter array.
        AV8lngJobI = lngJobID

        ' Rebuilt here so Order changes made since construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' startRow 0 with maxRows -1 selects the unpaged query and lets the read loop run to
            ' the end.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws; on success executePrivate has already called
            ' Cleanup once.
            Cleanup()
        End Try

        ' Returns 0, not the number of rows loaded.
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwWorkSummaryDataSet, _
        ByVal lngJobID As Long, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer _
        Implements IavwWorkSummaryDataAdapter.FillPage

        ' Same sequence as the full Fill; only the paging arguments passed on differ.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWorkSummarySet = dataSet
        SetFillParameters(lngJobID)
        AV8lngJobI = lngJobID

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' executePrivate turns startRow and maxRows into either a TOP query or ROW_NUMBER
            ' paging.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCount(ByVal lngJobID As Long) As Integer _
        Implements IavwWorkSummaryDataAdapter.GetRecordCount

        Try
            ' Unlike Fill, the connection is opened inside GetInternalRecordCount, after
            ' Initialize has resolved the transaction.
            Initialize()
            SetFillParameters(lngJobID)
            ' Counts every matching row, ignoring Order and paging.
            Return GetInternalRecordCount(lngJobID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal lngJobID As Long) As Integer

        connDefault = _
       dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Same join as executePrivate but with alias T1, so the TM1 text in attributeNames cannot
        ' be used here.
        scmdbuf = "SELECT COUNT(*) FROM ([aWorkSummary] T1" & _
                    " INNER JOIN [aChargeType] T2 ON " & _
                    "T2.[ChargeTypeID] = T1.[ChargeTypeID])"
        sWhereString = ""

        ' A job ID of zero counts every row in the join; any other ID adds a "(T1.[JobID] = n)"
        ' condition with n formatted by StringUtil.Str.
        If lngJobID <> 0 Then

            ' The where string is always empty at this point, so the form without a leading "and"
            ' is taken; the other branch applies only if earlier conditions were added.
            If "".TrimEnd(New Char() {" "c}) = sWhereString.TrimEnd(New Char() {" "c}) Then
                sWhereString = sWhereString & " (T1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and (T1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            End If
        End If

        If "".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c}) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If

        cmaWorkSummarySelect1 = _
           connDefault.GetCommand(scmdbuf, False)
        cmaWorkSummarySelect1.ErrorMask = _
           cmaWorkSummarySelect1.ErrorMask Or _
           CType(1, ErrorMask)

        aWorkSummarySelect1 = cmaWorkSummarySelect1.FetchData()

        ' A NULL count is treated as zero.
        If aWorkSummarySelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aWorkSummarySelect1.GetInt32(0)
        End If

        ' Closes the reader before Cleanup disposes the store.
        aWorkSummarySelect1.Close()
        Return m_RecordCount
    End Function

    ' Fill methods accepting an untyped data set
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer _
        Implements IavwWorkSummaryDataAdapter.Fill, IDataAdapter.Fill

        ' A typed data set goes straight to the typed overload, which takes the job ID from the
        ' fill parameter.
        avwWorkSummarySet = TryCast(dataSet, avwWorkSummaryDataSet)

        If avwWorkSummarySet IsNot Nothing Then
            Return Fill(avwWorkSummarySet)
        End If

        ' Any other DataSet is filled through a temporary typed set whose tables are then merged
        ' in, so the target gains the aWorkSummary table if it lacked one.
        avwWorkSummarySet = New avwWorkSummaryDataSet()
        Fill(avwWorkSummarySet)
        dataSet.Merge(avwWorkSummarySet)

        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer _
        Implements IavwWorkSummaryDataAdapter.FillPage

        ' Same dispatch as the untyped Fill, passing the paging arguments through.
        avwWorkSummarySet = TryCast(dataSet, avwWorkSummaryDataSet)

        If avwWorkSummarySet IsNot Nothing Then
            Return FillPage(avwWorkSummarySet, startRow, maxRows)
        End If

        avwWorkSummarySet = New avwWorkSummaryDataSet()
        FillPage(avwWorkSummarySet, startRow, maxRows)
        dataSet.Merge(avwWorkSummarySet)

        Return 0
    End Function

    Public Overridable Function Fill(ByVal dataSet As avwWorkSummaryDataSet) As Integer _
        Implements IavwWorkSummaryDataAdapter.Fill

        ' These overloads take the job ID from the fill parameter. If no parameter has been
        ' created or given a value yet, they throw ArgumentException.
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing Then
            ' The value goes through its string form, so any Value whose text parses as a Long is
            ' accepted; other text makes Long.Parse throw FormatException.
            Fill(dataSet, _
              Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New System.ArgumentException
        End If

        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwWorkSummaryDataSet, _
            ByVal startRow As Integer, _
            ByVal maxRows As Integer) As Integer _
    Implements IavwWorkSummaryDataAdapter.FillPage

        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing Then
            ' Same rule for the paged form.
            FillPage(dataSet, _
              Long.Parse(fillDataParameters(0).Value.ToString()), _
              startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If

        Return 0
    End Function

    ' Builds and runs the query and fills the data set
    Public Sub executePrivate(ByVal startRow As Integer, _
        ByVal maxRows As Integer)

        Dim i As Integer
        ' Both clause buffers are reset so an earlier call's filter never carries into this query.
        m_WhereString = ""
        sWhereString = ""
        ' Zero means all jobs; otherwise the condition uses alias TM1 to match the SELECT below.
        If AV8lngJobI <> 0 Then

            If "".TrimEnd(New Char() {" "c}) = sWhereString.TrimEnd(New Char() {" "c}) Then
                sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(AV8lngJobI, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[JobID] = " & StringUtil.Str(AV8lngJobI, 12, 0) & ")"
            End If
        End If

        If "".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c}) Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If

        sDynOrderString = ""
        sDynRevOrderString = ""
        ' Only the ascending string feeds the queries below; an empty Order leaves it empty.
        If (orderString.TrimEnd(New Char() {" "c}) <> "".TrimEnd(New Char() {" "c})) Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If
        sWhereSep = ""
        If (m_WhereString.TrimEnd(New Char() {" "c}) <> "".TrimEnd(New Char() {" "c})) Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If
        ' maxRows below zero means no paging. The plain SELECT runs with only the ORDER BY from
        ' Order, so an empty Order returns rows in whatever order the server gives.
        If maxRows >= 0 Then
            ' First page: TOP maxRows in the caller's order, or by WorkSummaryID when Order is
            ' empty. Example: startRow 0 and maxRows 10 return the first 10 rows.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[WorkSummaryID], " & _
                  "T2.[ChargeTypeDescription], " & _
                  "T2.[ChargeTypeRate], " & _
                  "TM1.[WorkSummaryCharge], " & _
                  "TM1.[WorkSummaryQuantity], " & _
                  "TM1.[WorkSummaryQuotedUnit], " & _
                  "TM1.[WorkSummaryVariance], " & _
                  "TM1.[WorkSummaryTotal], " & _
                  "TM1.[WorkSummaryVarianceTotal], " & _
                  "TM1.[ChargeTypeID], " & _
                  "TM1.[JobID]  FROM ([aWorkSummary] TM1" & _
                  " INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID" & _
                  "] = TM1.[ChargeTypeID])" & m_WhereString & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WorkSummaryID] ", sDynOrderString))
            Else
                ' Later pages number the rows with ROW_NUMBER in the same order and keep positions
                ' startRow+1 to startRow+maxRows. Example: startRow 20 and maxRows 10 keep
                ' DK_PAGENUM 21 to 30, sorted by that number.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[WorkSummaryID], " & _
                  "T2.[ChargeTypeDescription], " & _
                  "T2.[ChargeTypeRate], " & _
                  "TM1.[WorkSummaryCharge], " & _
                  "TM1.[WorkSummaryQuantity], " & _
                  "TM1.[WorkSummaryQuotedUnit], " & _
                  "TM1.[WorkSummaryVariance], " & _
                  "TM1.[WorkSummaryTotal], " & _
                  "TM1.[WorkSummaryVarianceTotal], " & _
                  "TM1.[ChargeTypeID], " & _
                  "TM1.[JobID], " & _
                  "ROW_NUMBER() OVER  ( " & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WorkSummaryID] ", sDynOrderString)) & " ) AS DK_PAGENUM  " & _
                  " FROM ([aWorkSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1" & _
                  ".[ChargeTypeID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT TM1.[WorkSummaryID], " & _
              "T2.[ChargeTypeDescription], " & _
              "T2.[ChargeTypeRate], " & _
              "TM1.[WorkSummaryCharge], " & _
              "TM1.[WorkSummaryQuantity], " & _
              "TM1.[WorkSummaryQuotedUnit], " & _
              "TM1.[WorkSummaryVariance], " & _
              "TM1.[WorkSummaryTotal], " & _
              "TM1.[WorkSummaryVarianceTotal], " & _
              "TM1.[ChargeTypeID], " & _
              "TM1.[JobID] FROM ([aWorkSummary] TM1" & _
              " INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID" & _
              "] = TM1.[ChargeTypeID])" & m_WhereString & sDynOrderString
        End If
        cmaWorkSummarySelect2 = _
           connDefault.GetCommand(scmdbuf, False)
        cmaWorkSummarySelect2.ErrorMask = _
           cmaWorkSummarySelect2.ErrorMask Or _
           CType(1, ErrorMask)

        aWorkSummarySelect2 = cmaWorkSummarySelect2.FetchData()

        i = 0
        ' For a page, i caps the rows at maxRows. With maxRows -1, i starts at 0 and only grows,
        ' so it never equals -1 and the loop runs until the reader is exhausted.
        Do While cmaWorkSummarySelect2.HasMoreRows AndAlso i <> maxRows
            ' Ordinals 0 to 10 follow the column order of every SELECT above, so changing a column
            ' list means renumbering these reads.
            m_WorkSummaryID = dsDefault.Db.GetInt64(aWorkSummarySelect2, 0, m__WorkSummaryIDIsNull)
            m_ChargeTypeDescription = dsDefault.Db.GetString(aWorkSummarySelect2, 1, m__ChargeTypeDescriptionIsNull)
            m_ChargeTypeRate = dsDefault.Db.GetDecimal(aWorkSummarySelect2, 2, m__ChargeTypeRateIsNull)
            m_WorkSummaryCharge = dsDefault.Db.GetDecimal(aWorkSummarySelect2, 3, m__WorkSummaryChargeIsNull)
            m_WorkSummaryQuantity = dsDefault.Db.GetDecimal(aWorkSummarySelect2, 4, m__WorkSummaryQuantityIsNull)
            m_WorkSummaryQuotedUnit = dsDefault.Db.GetDecimal(aWorkSummarySelect2, 5, m__WorkSummaryQuotedUnitIsNull)
            m_WorkSummaryVariance = dsDefault.Db.GetDecimal(aWorkSummarySelect2, 6, m__WorkSummaryVarianceIsNull)
            m_WorkSummaryTotal = dsDefault.Db.GetDecimal(aWorkSummarySelect2, 7, m__WorkSummaryTotalIsNull)
            m_WorkSummaryVarianceTotal = dsDefault.Db.GetDecimal(aWorkSummarySelect2, 8, m__WorkSummaryVarianceTotalIsNull)
            m_ChargeTypeID = dsDefault.Db.GetInt64(aWorkSummarySelect2, 9, m__ChargeTypeIDIsNull)
            m_JobID = dsDefault.Db.GetInt64(aWorkSummarySelect2, 10, m__JobIDIsNull)
            m_ChargeTypeDescription = dsDefault.Db.GetString(aWorkSummarySelect2, 1, m__ChargeTypeDescriptionIsNull)
            m_ChargeTypeRate = dsDefault.Db.GetDecimal(aWorkSummarySelect2, 2, m__ChargeTypeRateIsNull)
            ' Only the nine attribute columns are written to the row; ChargeTypeID and JobID are
            ' read but not copied.
            rowaWorkSummary = avwWorkSummarySet.aWorkSummary.NewaWorkSummaryRow()
            ' A NULL column becomes DBNull in the row instead of the zero or empty default held in
            ' the field.
            rowaWorkSummary.Item("WorkSummaryID") = IIf(m__WorkSummaryIDIsNull, Convert.DBNull, m_WorkSummaryID)
            rowaWorkSummary.Item("ChargeTypeDescription") = IIf(m__ChargeTypeDescriptionIsNull, Convert.DBNull, m_ChargeTypeDescription)
            rowaWorkSummary.Item("ChargeTypeRate") = IIf(m__ChargeTypeRateIsNull, Convert.DBNull, m_ChargeTypeRate)
            rowaWorkSummary.Item("WorkSummaryCharge") = IIf(m__WorkSummaryChargeIsNull, Convert.DBNull, m_WorkSummaryCharge)
            rowaWorkSummary.Item("WorkSummaryQuantity") = IIf(m__WorkSummaryQuantityIsNull, Convert.DBNull, m_WorkSummaryQuantity)
            rowaWorkSummary.Item("WorkSummaryQuotedUnit") = IIf(m__WorkSummaryQuotedUnitIsNull, Convert.DBNull, m_WorkSummaryQuotedUnit)
            rowaWorkSummary.Item("WorkSummaryVariance") = IIf(m__WorkSummaryVarianceIsNull, Convert.DBNull, m_WorkSummaryVariance)
            rowaWorkSummary.Item("WorkSummaryTotal") = IIf(m__WorkSummaryTotalIsNull, Convert.DBNull, m_WorkSummaryTotal)
            rowaWorkSummary.Item("WorkSummaryVarianceTotal") = IIf(m__WorkSummaryVarianceTotalIsNull, Convert.DBNull, m_WorkSummaryVarianceTotal)
            AddRowAworksummary()
            i = i + 1
            ' Advances the reader; the loop condition then sees whether another row exists.
            cmaWorkSummarySelect2.HasMoreRows = _
                aWorkSummarySelect2.Read()
        Loop

        aWorkSummarySelect2.Close()

        ' Disposes the store once the reader is closed; the callers' Finally blocks call Cleanup
        ' again afterwards.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Reached on every query path: here on success, and through the callers' Finally blocks on
        ' failure too.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAworksummary()
        avwWorkSummarySet.aWorkSummary.AddaWorkSummaryRow(rowaWorkSummary)
        ' Marks the new row Unchanged, so the data set shows no pending inserts after a fill.
        rowaWorkSummary.AcceptChanges()
    End Sub

    Private Sub Init_order_Aworksummary()
        ' Goes through the Order property setter, which just stores the list.
        Order = New ArrayList()
    End Sub

    Private Sub Initialize()
        resourceManager = _
           Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = _
           New Resources.ResourceManager("Tables", _
           System.Reflection.Assembly.GetExecutingAssembly())
        ' Clears all per-query state so values from an earlier call on this instance are not
        ' reused.
        AV8lngJobI = CLng(0)
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__WorkSummaryIDIsNull = False
        m_WorkSummaryID = CLng(0)
        m__ChargeTypeDescriptionIsNull = False
        m_ChargeTypeDescription = ""
        m__ChargeTypeRateIsNull = False
        m_ChargeTypeRate = CDec(0)
        m__WorkSummaryChargeIsNull = False
        m_WorkSummaryCharge = CDec(0)
        m__WorkSummaryQuantityIsNull = False
        m_WorkSummaryQuantity = CDec(0)
        m__WorkSummaryQuotedUnitIsNull = False
        m_WorkSummaryQuotedUnit = CDec(0)
        m__WorkSummaryVarianceIsNull = False
        m_WorkSummaryVariance = CDec(0)
        m__WorkSummaryTotalIsNull = False
        m_WorkSummaryTotal = CDec(0)
        m__WorkSummaryVarianceTotalIsNull = False
        m_WorkSummaryVarianceTotal = CDec(0)
        m__ChargeTypeIDIsNull = False
        m_ChargeTypeID = CLng(0)
        m__JobIDIsNull = False
        m_JobID = CLng(0)

        ' An explicitly set Transaction wins. Otherwise the one stored in the thread's named data
        ' slot is used, read again on each call, which joins the caller's transaction when one
        ' exists.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Assigning through the property sets m_TransactionFromSlot to False, which the next
            ' line undoes so the slot is read again next time; an empty slot leaves Transaction as
            ' Nothing.
            Transaction = CType(System.Threading.Thread.GetData( _
                System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
