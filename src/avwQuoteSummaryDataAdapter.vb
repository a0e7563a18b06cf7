' Reads rows of the aQuoteSummary table into the aQuoteSummary table of a typed
' avwQuoteSummaryDataSet, optionally filtered by JobSectionID, sorted by a caller-supplied Order
' list and paged by start row and row count. The Fill, FillPage and GetRecordCount overloads that
' take a section ID run Initialize to reset per-call state and pick up a transaction, get a
' connection from dsDefault, and store the ID in both AV8lngSect and fillDataParameters.
' executePrivate then builds the SQL text, reads each row into the m_ fields and copies them into
' a new dataset row. The overloads without a section ID reuse the value last stored in
' fillDataParameters, and Cleanup disposes dsDefault in a Finally block; the adapter only reads,
' as Update throws.
Option Strict On
Imports Deklarit.Data

Public Class avwQuoteSummaryDataAdapter
    Implements System.Data.IDataAdapter, IavwQuoteSummaryDataAdapter


    ' Data member holding the dataset being filled
    Private avwQuoteSummarySet As avwQuoteSummaryDataSet

    ''' <summary>
    ''' Transaction used for the connection; either set by a caller through Transaction or taken
    ''' from the thread's named data slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize replaces it on every
    ''' call; assigning Transaction clears it, so a caller's own transaction is kept across calls.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' Order starts as an empty list, so both order strings start empty; Fill and FillPage rebuild
    ''' them, so changes to Order made after construction still take effect.
    ''' </summary>
    Public Sub New()
        Init_order_Aquotesummary()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    ' <summary>
    ' Data members to hold the search parameters
    ' </summary>

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' orderString holds the ORDER BY clause with each attribute's own direction;
    ''' reverseOrderString holds the same clause with every direction flipped.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As System.Collections.ArrayList
    ''' <summary>
    ''' List of OrderAttribute objects; an item of any other type fails the typed For Each in
    ''' GetOrderString with a cast error.
    ''' </summary>
    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins the attribute column texts into one ORDER BY clause; an attribute whose ascending flag
    ''' equals AscendingOrder is written bare, any other gets DESC. Example: Order holds Profit
    ''' descending then ID ascending; with True the result is " ORDER BY  TM1.[QuoteSummaryProfit]
    ''' DESC,  TM1.[QuoteSummaryID]", with False the DESC moves to the ID column instead. An empty
    ''' list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strSep As String = ""
        Dim orderAttribute As OrderAttribute
        If ListOrder.Count > 0 Then
            strSep = " ORDER BY "
        End If
        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & strSep & " " & orderAttribute.OrderAttributeString
            Else
                strOrder = strOrder & strSep & " " & orderAttribute.OrderAttributeString & " DESC"
            End If
            ' The ORDER BY keyword precedes only the first item; every later item is preceded by a
            ' comma.
            strSep = ", "
        Next
        Return strOrder
    End Function

    ''' <summary>
    ''' The setter ignores its value; the getter always reports Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value; the getter always reports Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is built on every read, so mappings added to it are lost and play no
    ''' part in filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As System.Data.Common.DataTableMappingCollection
            mappings = New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Builds no schema: returns the tables the dataset already holds, in their current order, and
    ''' ignores schemaType.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables As System.Data.DataTable()
        ' The upper bound is Count - 1, so an empty dataset gives a zero-length array.
        tables = New System.Data.DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' The adapter only reads; any call to Update throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException
    End Function

    Private fillDataParameters() As System.Data.Common.DbParameter

    ' <summary>
    ' Gets the parameters which need to be present in the parameter property of the DbDataAdapter, when calling the Fill method
    ' </summary>

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Built once and cached; every call returns the same array, so a Value written into it by
        ' a caller is what the Fill and FillPage overloads without a section ID later read.
        If fillDataParameters Is Nothing Then
            ' The parameter comes from the SqlClient provider factory, the same provider name
            ' given to dsDefault.
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As System.Data.Common.DbParameter
            parameter = factory.CreateParameter()
            parameter.ParameterName = "lngSectionJobID"
            parameter.DbType = System.Data.DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {parameter}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the section ID in the cached parameter, creating it first if needed, so later ID-less
    ''' Fill calls repeat this filter.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngSectionJobID As Long)
        If (fillDataParameters Is Nothing) Then
            Me.GetFillParameters()
        End If
        fillDataParameters(0).Value = lngSectionJobID
    End Sub

    ''' <summary>
    ''' Fills the table for one section. Initialize must run first: it zeroes AV8lngSect and may
    ''' swap in the thread-slot transaction that GetReadWriteConnection then uses, so the ID is
    ''' stored only afterwards. Always returns 0, not the number of rows added.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwQuoteSummaryDataSet, ByVal lngSectionJobID As Long) As Integer Implements IavwQuoteSummaryDataAdapter.Fill
        Initialize()
        connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.avwQuoteSummarySet = dataSet
        Me.SetFillParameters(lngSectionJobID)
        Me.AV8lngSect = lngSectionJobID

        ' Rebuilt here so the current Order list is used, not the one present at construction.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        Try
            ' startRow 0 with maxRows -1 selects the unpaged query and never stops the read loop
            ' early.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Same steps as Fill, but passes startRow (rows to skip, zero-based) and maxRows (rows to
    ''' load) to executePrivate; startRow 20 with maxRows 10 loads rows 21 to 30 in sort order.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwQuoteSummaryDataSet, ByVal lngSectionJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteSummaryDataAdapter.FillPage
        Initialize()
        connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.avwQuoteSummarySet = dataSet
        Me.SetFillParameters(lngSectionJobID)
        Me.AV8lngSect = lngSectionJobID

        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' The count ignores Order and paging.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngSectionJobID As Long) As Integer Implements IavwQuoteSummaryDataAdapter.GetRecordCount
        ' Initialize runs first so the transaction is chosen before the connection is taken; the
        ' section ID is also left in fillDataParameters for later ID-less calls.
        Try
            Initialize()
            Me.SetFillParameters(lngSectionJobID)
            Return GetInternalRecordCount(lngSectionJobID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts rows of aQuoteSummary for the given JobSectionID, or the whole table when the ID is
    ''' 0. The ID is formatted into the SQL text by StringUtil.Str, as in executePrivate.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal lngSectionJobID As Long) As Integer
        connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT COUNT(*) FROM [aQuoteSummary]"
        sWhereString = ""
        If (lngSectionJobID <> 0) Then
            ' sWhereString was just cleared, so this test is false here and the condition starts
            ' without a leading and.
            If ("".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c})) Then
                sWhereString &= " and ([JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CType(lngSectionJobID, Decimal), 12, 0) & ")"
            Else
                sWhereString &= " ([JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CType(lngSectionJobID, Decimal), 12, 0) & ")"
            End If
        End If
        ' WHERE is added only when a condition was built, so ID 0 gives a plain COUNT(*).
        If ("".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c})) Then
            scmdbuf &= " WHERE " & sWhereString
        End If
        cmaQuoteSummarySelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaQuoteSummarySelect1.ErrorMask = cmaQuoteSummarySelect1.ErrorMask Or ErrorMask.NoRows
        aQuoteSummarySelect1 = cmaQuoteSummarySelect1.FetchData()
        ' A null result reads as 0; otherwise the count is taken as an Int32.
        If (aQuoteSummarySelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aQuoteSummarySelect1.GetInt32(0)
        End If

        aQuoteSummarySelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' If the dataset is not the typed set, a new typed set is filled, merged into the caller's
    ''' dataset, and 0 is returned. The section ID comes from fillDataParameters, so one must
    ''' already be stored or an ArgumentException follows.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwQuoteSummaryDataAdapter.Fill
        Me.avwQuoteSummarySet = TryCast(dataSet, avwQuoteSummaryDataSet)
        If (Not (Me.avwQuoteSummarySet) Is Nothing) Then
            Return Fill(Me.avwQuoteSummarySet)
        Else
            Me.avwQuoteSummarySet = New avwQuoteSummaryDataSet
            Fill(Me.avwQuoteSummarySet)
            dataSet.Merge(Me.avwQuoteSummarySet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Paged version of the untyped Fill, with the same merge into the caller's dataset when it is
    ''' not the typed set.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteSummaryDataAdapter.FillPage
        Me.avwQuoteSummarySet = TryCast(dataSet, avwQuoteSummaryDataSet)
        If (Not (Me.avwQuoteSummarySet) Is Nothing) Then
            Return FillPage(Me.avwQuoteSummarySet, startRow, maxRows)
        Else
            Me.avwQuoteSummarySet = New avwQuoteSummaryDataSet
            FillPage(Me.avwQuoteSummarySet, startRow, maxRows)
            dataSet.Merge(Me.avwQuoteSummarySet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Reuses the section ID left in fillDataParameters(0) by an earlier call or by a caller
    ''' writing through GetFillParameters; its Value is turned to text and parsed back, so it must
    ''' be an integer within Long range. With no parameter array or a Nothing value it throws
    ''' ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwQuoteSummaryDataSet) As Integer Implements IavwQuoteSummaryDataAdapter.Fill
        If (Not (Me.fillDataParameters) Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing) Then
            Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString()))
        Else
            Throw New System.ArgumentException
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Paged counterpart with the same rule for the stored section ID.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwQuoteSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteSummaryDataAdapter.FillPage
        If (Not (Me.fillDataParameters) Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing) Then
            FillPage(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New System.ArgumentException
        End If

        Return 0
    End Function


    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager

    ' * Module member variable declarations
    Dim AV8lngSect As Long
    ''' <summary>
    ''' SQL text of the most recent command built by this adapter.
    ''' </summary>
    Dim scmdbuf As String
    Dim sWhereString As String
    Dim m_RecordCount As Integer
    Dim m_WhereString As String
    Dim sDynOrderString As String                       'Optional Order By clause
    Dim sDynRevOrderString As String
    Dim sWhereSep As String

    ''' <summary>
    ''' Column values of the row being read; each has an IsNull flag below, and when the flag is set
    ''' DBNull is written to the dataset row instead of the value.
    ''' </summary>
    Dim m_QuoteSummaryID As Long
    Dim m_QuoteSummaryAdministration As Decimal
    Dim m_QuoteSummaryQualification As Decimal
    Dim m_QuoteSummaryFacility As Decimal
    Dim m_QuoteSummaryEquipment As Decimal
    Dim m_QuoteSummarySiteFabrication As Decimal
    Dim m_QuoteSummaryShopFabrication As Decimal
    Dim m_QuoteSummaryDemobilisation As Decimal
    Dim m_QuoteSummaryMaterial As Decimal
    Dim m_QuoteSummaryAdmin As Decimal
    Dim m_QuoteSummaryProfit As Decimal
    Dim m_QuoteSummaryContingency As Decimal
    Dim m_QuoteSummaryInsurance As Decimal
    Dim m_JobSectionID As Long

    Dim m__QuoteSummaryIDIsNull As Boolean
    Dim m__QuoteSummaryAdministrationIsNull As Boolean
    Dim m__QuoteSummaryQualificationIsNull As Boolean
    Dim m__QuoteSummaryFacilityIsNull As Boolean
    Dim m__QuoteSummaryEquipmentIsNull As Boolean
    Dim m__QuoteSummarySiteFabricationIsNull As Boolean
    Dim m__QuoteSummaryShopFabricationIsNull As Boolean
    Dim m__QuoteSummaryDemobilisationIsNull As Boolean
    Dim m__QuoteSummaryMaterialIsNull As Boolean
    Dim m__QuoteSummaryAdminIsNull As Boolean
    Dim m__QuoteSummaryProfitIsNull As Boolean
    Dim m__QuoteSummaryContingencyIsNull As Boolean
    Dim m__QuoteSummaryInsuranceIsNull As Boolean
    Dim m__JobSectionIDIsNull As Boolean

    ' Create a new DataStore
    Dim dsDefault As New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    ' Primary database connection
    Dim connDefault As ReadWriteConnection

    Dim cmaQuoteSummarySelect1 As ReadWriteCommand
    Dim aQuoteSummarySelect1 As System.Data.IDataReader

    Dim cmaQuoteSummarySelect2 As ReadWriteCommand
    Dim aQuoteSummarySelect2 As System.Data.IDataReader

    Dim rowaQuoteSummary As avwQuoteSummaryDataSet.aQuoteSummaryRow

    ''' <summary>
    ''' Column texts indexed by the Attribute enum's value; both hold 13 entries in the same order,
    ''' and OrderAttribute and GetAttributeName depend on that match.
    ''' </summary>
    Shared attributeNames() As String = { _
        "TM1.[QuoteSummaryID]", _
        "TM1.[QuoteSummaryAdministration]", _
        "TM1.[QuoteSummaryQualification]", _
        "TM1.[QuoteSummaryFacility]", _
        "TM1.[QuoteSummaryEquipment]", _
        "TM1.[QuoteSummarySiteFabrication]", _
        "TM1.[QuoteSummaryShopFabrication]", _
        "TM1.[QuoteSummaryDemobilisation]", _
        "TM1.[QuoteSummaryMaterial]", _
        "TM1.[QuoteSummaryAdmin]", _
        "TM1.[QuoteSummaryProfit]", _
        "TM1.[QuoteSummaryContingency]", _
        "TM1.[QuoteSummaryInsurance]" _
        }


    ''' <summary>
    ''' Builds the select for the current AV8lngSect and order strings, runs it and appends each row
    ''' read to the aQuoteSummary table. maxRows below 0 means no limit; otherwise at most maxRows
    ''' rows are loaded after skipping startRow rows.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim i As Integer
        m_WhereString = ""


        sWhereString = ""
        ' Section 0 leaves m_WhereString empty, selecting every section.
        If (AV8lngSect <> 0) Then
            If ("".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c})) Then
                sWhereString = sWhereString & " and (TM1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CType(AV8lngSect, Decimal), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CType(AV8lngSect, Decimal), 12, 0) & ")"
            End If
        End If
        If ("".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c})) Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If
        sDynOrderString = ""
        sDynRevOrderString = ""
        ' sDynOrderString stays empty when Order has no items; the TOP and ROW_NUMBER queries then
        ' fall back to ordering by QuoteSummaryID, so they always have an order, while the unpaged
        ' query gets no ORDER BY.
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
        ' Three shapes: maxRows below 0 gives the plain query; startRow 0 uses TOP maxRows;
        ' otherwise ROW_NUMBER numbers the sorted rows and keeps numbers startRow + 1 to startRow
        ' + maxRows, so startRow 20 and maxRows 10 keep 21 to 30.
        If maxRows >= 0 Then
            If startRow = 0 Then
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[QuoteSummaryID], TM1.[QuoteSummaryAdministration], TM1.[QuoteSummaryQualification], TM1.[QuoteSummaryFacility], TM1.[QuoteSummaryEquipment], TM1.[QuoteSummarySiteFabrication], TM1.[QuoteSummaryShopFabrication], TM1.[QuoteSummaryDemobilisation], TM1.[QuoteSummaryMaterial], TM1.[QuoteSummaryAdmin], TM1.[QuoteSummaryProfit], TM1.[QuoteSummaryContingency], TM1.[QuoteSummaryInsurance], TM1.[JobSectionID]  FROM [aQuoteSummary] TM1" & m_WhereString & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[QuoteSummaryID] ", sDynOrderString))
            Else
                Me.scmdbuf = " SELECT * FROM ( SELECT  TM1.[QuoteSummaryID], TM1.[QuoteSummaryAdministration], TM1.[QuoteSummaryQualification], TM1.[QuoteSummaryFacility], TM1.[QuoteSummaryEquipment], TM1.[QuoteSummarySiteFabrication], TM1.[QuoteSummaryShopFabrication], TM1.[QuoteSummaryDemobilisation], TM1.[QuoteSummaryMaterial], TM1.[QuoteSummaryAdmin], TM1.[QuoteSummaryProfit], TM1.[QuoteSummaryContingency], TM1.[QuoteSummaryInsurance], TM1.[JobSectionID], ROW_NUMBER() OVER  ( " & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[QuoteSummaryID] ", sDynOrderString)) & " ) AS DK_PAGENUM   FROM [aQuoteSummary] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

            End If

        Else
            Me.scmdbuf = "SELECT TM1.[QuoteSummaryID], TM1.[QuoteSummaryAdministration], TM1.[QuoteSummaryQualification], TM1.[QuoteSummaryFacility], TM1.[QuoteSummaryEquipment], TM1.[QuoteSummarySiteFabrication], TM1.[QuoteSummaryShopFabrication], TM1.[QuoteSummaryDemobilisation], TM1.[QuoteSummaryMaterial], TM1.[QuoteSummaryAdmin], TM1.[QuoteSummaryProfit], TM1.[QuoteSummaryContingency], TM1.[QuoteSummaryInsurance], TM1.[JobSectionID] FROM [aQuoteSummary] TM1" & m_WhereString & sDynOrderString
        End If

        Me.cmaQuoteSummarySelect2 = connDefault.GetCommand(scmdbuf, False)
        Me.cmaQuoteSummarySelect2.ErrorMask = Me.cmaQuoteSummarySelect2.ErrorMask Or ErrorMask.NoRows
        aQuoteSummarySelect2 = cmaQuoteSummarySelect2.FetchData()

        i = 0
        ' The current row is copied before Read advances the reader, so the first row handled is
        ' the one FetchData leaves current. i counts rows added: with maxRows -1 it never matches,
        ' so reading continues until HasMoreRows is false, and with maxRows 0 nothing is read.
        Do While (Me.cmaQuoteSummarySelect2.HasMoreRows And (i <> maxRows))
            ' Column indices follow the SELECT list order, so any change to that list must be
            ' mirrored here; the IsNull field passed with each column is what the IIf below reads.
            Me.m_QuoteSummaryID = dsDefault.Db.GetInt64(Me.aQuoteSummarySelect2, 0, m__QuoteSummaryIDIsNull)
            Me.m_QuoteSummaryAdministration = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 1, m__QuoteSummaryAdministrationIsNull)
            Me.m_QuoteSummaryQualification = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 2, m__QuoteSummaryQualificationIsNull)
            Me.m_QuoteSummaryFacility = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 3, m__QuoteSummaryFacilityIsNull)
            Me.m_QuoteSummaryEquipment = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 4, m__QuoteSummaryEquipmentIsNull)
            Me.m_QuoteSummarySiteFabrication = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 5, m__QuoteSummarySiteFabricationIsNull)
            Me.m_QuoteSummaryShopFabrication = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 6, m__QuoteSummaryShopFabricationIsNull)
            Me.m_QuoteSummaryDemobilisation = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 7, m__QuoteSummaryDemobilisationIsNull)
            Me.m_QuoteSummaryMaterial = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 8, m__QuoteSummaryMaterialIsNull)
            Me.m_QuoteSummaryAdmin = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 9, m__QuoteSummaryAdminIsNull)
            Me.m_QuoteSummaryProfit = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 10, m__QuoteSummaryProfitIsNull)
            Me.m_QuoteSummaryContingency = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 11, m__QuoteSummaryContingencyIsNull)
            Me.m_QuoteSummaryInsurance = dsDefault.Db.GetDecimal(Me.aQuoteSummarySelect2, 12, m__QuoteSummaryInsuranceIsNull)
            Me.m_JobSectionID = dsDefault.Db.GetInt64(Me.aQuoteSummarySelect2, 13, m__JobSectionIDIsNull)

            Me.rowaQuoteSummary = avwQuoteSummarySet.aQuoteSummary.NewaQuoteSummaryRow()
            Me.rowaQuoteSummary.Item("QuoteSummaryID") = IIf(m__QuoteSummaryIDIsNull, System.Convert.DBNull, m_QuoteSummaryID)
            Me.rowaQuoteSummary.Item("QuoteSummaryAdministration") = IIf(m__QuoteSummaryAdministrationIsNull, System.Convert.DBNull, m_QuoteSummaryAdministration)
            Me.rowaQuoteSummary.Item("QuoteSummaryQualification") = IIf(m__QuoteSummaryQualificationIsNull, System.Convert.DBNull, m_QuoteSummaryQualification)
            Me.rowaQuoteSummary.Item("QuoteSummaryFacility") = IIf(m__QuoteSummaryFacilityIsNull, System.Convert.DBNull, m_QuoteSummaryFacility)
            Me.rowaQuoteSummary.Item("QuoteSummaryEquipment") = IIf(m__QuoteSummaryEquipmentIsNull, System.Convert.DBNull, m_QuoteSummaryEquipment)
            Me.rowaQuoteSummary.Item("QuoteSummarySiteFabrication") = IIf(m__QuoteSummarySiteFabricationIsNull, System.Convert.DBNull, m_QuoteSummarySiteFabrication)
            Me.rowaQuoteSummary.Item("QuoteSummaryShopFabrication") = IIf(m__QuoteSummaryShopFabricationIsNull, System.Convert.DBNull, m_QuoteSummaryShopFabrication)
            Me.rowaQuoteSummary.Item("QuoteSummaryDemobilisation") = IIf(m__QuoteSummaryDemobilisationIsNull, System.Convert.DBNull, m_QuoteSummaryDemobilisation)
            Me.rowaQuoteSummary.Item("QuoteSummaryMaterial") = IIf(m__QuoteSummaryMaterialIsNull, System.Convert.DBNull, m_QuoteSummaryMaterial)
            Me.rowaQuoteSummary.Item("QuoteSummaryAdmin") = IIf(m__QuoteSummaryAdminIsNull, System.Convert.DBNull, m_QuoteSummaryAdmin)
            Me.rowaQuoteSummary.Item("QuoteSummaryProfit") = IIf(m__QuoteSummaryProfitIsNull, System.Convert.DBNull, m_QuoteSummaryProfit)
            Me.rowaQuoteSummary.Item("QuoteSummaryContingency") = IIf(m__QuoteSummaryContingencyIsNull, System.Convert.DBNull, m_QuoteSummaryContingency)
            Me.rowaQuoteSummary.Item("QuoteSummaryInsurance") = IIf(m__QuoteSummaryInsuranceIsNull, System.Convert.DBNull, m_QuoteSummaryInsurance)
            Me.AddRowAquotesummary()
            i = i + 1
            Me.cmaQuoteSummarySelect2.HasMoreRows = aQuoteSummarySelect2.Read()
        Loop
        aQuoteSummarySelect2.Close()
        Cleanup()
    End Sub

    ' * Cleanup
    Protected Sub Cleanup()
        ' Runs in the Finally block of the Fill, FillPage and GetRecordCount overloads that take
        ' an ID, so it happens even when the query throws.
        Me.dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges after the add marks the row Unchanged, so the filled table holds no pending
    ''' inserts.
    ''' </summary>
    Private Sub AddRowAquotesummary()
        Me.avwQuoteSummarySet.aQuoteSummary.AddaQuoteSummaryRow(Me.rowaQuoteSummary)
        Me.rowaQuoteSummary.AcceptChanges()
    End Sub

    Private Sub Init_order_Aquotesummary()
        Order = New System.Collections.ArrayList

    End Sub

    ''' <summary>
    ''' One sort key for Order: the chosen Attribute, its direction, and the column text looked up
    ''' from attributeNames when constructed.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As avwQuoteSummaryDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As avwQuoteSummaryDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As avwQuoteSummaryDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class


    Public Enum Attribute
        QuoteSummaryID
        QuoteSummaryAdministration
        QuoteSummaryQualification
        QuoteSummaryFacility
        QuoteSummaryEquipment
        QuoteSummarySiteFabrication
        QuoteSummaryShopFabrication
        QuoteSummaryDemobilisation
        QuoteSummaryMaterial
        QuoteSummaryAdmin
        QuoteSummaryProfit
        QuoteSummaryContingency
        QuoteSummaryInsurance
    End Enum


    ''' <summary>
    ''' Returns the qualified column text; Attribute.QuoteSummaryProfit, value 10, gives
    ''' "TM1.[QuoteSummaryProfit]".
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ' * Initialization subroutine. Called at the beginning of the Fill methods


    Private Sub Initialize()
        ' Resets every per-call field so values from an earlier fill do not carry into this one;
        ' callers set AV8lngSect only after this, since it is zeroed here.
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        ' * Reset the member variables
        Me.AV8lngSect = 0
        Me.scmdbuf = ""
        Me.sWhereString = ""
        Me.m_RecordCount = 0
        Me.m_WhereString = ""
        Me.sDynOrderString = ""
        Me.sDynRevOrderString = ""
        Me.sWhereSep = ""
        m__QuoteSummaryIDIsNull = False
        m_QuoteSummaryID = 0
        m__QuoteSummaryAdministrationIsNull = False
        m_QuoteSummaryAdministration = 0
        m__QuoteSummaryQualificationIsNull = False
        m_QuoteSummaryQualification = 0
        m__QuoteSummaryFacilityIsNull = False
        m_QuoteSummaryFacility = 0
        m__QuoteSummaryEquipmentIsNull = False
        m_QuoteSummaryEquipment = 0
        m__QuoteSummarySiteFabricationIsNull = False
        m_QuoteSummarySiteFabrication = 0
        m__QuoteSummaryShopFabricationIsNull = False
        m_QuoteSummaryShopFabrication = 0
        m__QuoteSummaryDemobilisationIsNull = False
        m_QuoteSummaryDemobilisation = 0
        m__QuoteSummaryMaterialIsNull = False
        m_QuoteSummaryMaterial = 0
        m__QuoteSummaryAdminIsNull = False
        m_QuoteSummaryAdmin = 0
        m__QuoteSummaryProfitIsNull = False
        m_QuoteSummaryProfit = 0
        m__QuoteSummaryContingencyIsNull = False
        m_QuoteSummaryContingency = 0
        m__QuoteSummaryInsuranceIsNull = False
        m_QuoteSummaryInsurance = 0
        m__JobSectionIDIsNull = False
        m_JobSectionID = 0
        ' * Perform initialization


        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
