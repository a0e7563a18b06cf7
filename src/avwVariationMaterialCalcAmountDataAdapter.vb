' Reads rows of the aVariationMaterials table (ID, cost ex and quantity) into the typed
' avwVariationMaterialCalcAmountDataSet, either every matching row or one page of them. The public
' Fill and FillPage overloads all lead to the Int64 overloads. Those call Initialize, take a
' connection from the DataStore built in the constructor, store the ID filter in AV8intID and
' rebuild the order strings from Order. executePrivate then builds the SQL, runs it and adds each
' row, and Cleanup disposes the store. GetRecordCount runs a separate COUNT query with the same ID
' filter. Sorting is chosen by filling Order with OrderAttribute items before a call.
Imports Deklarit.Utils
Imports Deklarit.Data

Imports System.Data.Common

''' <summary>
''' Serves as a read-only IDataAdapter: Update throws, the mapping and schema actions are fixed, and
''' only reads reach the database.
''' </summary>
Public Class avwVariationMaterialCalcAmountDataAdapter
    Implements IDataAdapter
    Implements IavwVariationMaterialCalcAmountDataAdapter

    '---------------------------------------
    ' Implementation of ADO.NET Data Adapter
    '---------------------------------------

    Private avwVariationMaterialCalcAmountSet As avwVariationMaterialCalcAmountDataSet

    ''' <summary>
    ''' Transaction used to obtain the connection; either set by the caller or taken from the
    ''' thread's transaction slot by Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot, so Initialize re-reads the slot on
    ''' the next call; the Transaction setter clears it.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String

    Private filterString, filterStringCond, orderString, reverseOrderString As String

    Private orderArray As ArrayList

    ''' <summary>
    ''' Created lazily with a single intID parameter; the same array is handed out by
    ''' GetFillParameters, so a Value set there is what the parameterless Fill and FillPage
    ''' overloads read back.
    ''' </summary>
    Private fillDataParameters As System.Data.Common.DbParameter()

    Private rowaVariationMaterials As avwVariationMaterialCalcAmountDataSet.aVariationMaterialsRow

    Private Shadows m_RecordCount As Integer

    ''' <summary>
    ''' ID filter for executePrivate; zero means no WHERE clause, so every row is read.
    ''' </summary>
    Private Shadows AV8intID As Int64
    Private Shadows m_VariationMaterialID As Int64
    Private Shadows m_VariationMaterialCostEx As Decimal
    Private Shadows m_VariationMaterialQuantity As Decimal

    Private scmdbuf As String


    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Null flags filled by reference by the dsDefault.Db getters for the current row, then turned
    ''' into DBNull when the row is built.
    ''' </summary>
    Private Shadows m__VariationMaterialIDIsNull As Boolean
    Private Shadows m__VariationMaterialCostExIsNull As Boolean
    Private Shadows m__VariationMaterialQuantityIsNull As Boolean

    Private dsDefault As DataStore
    Private Shadows resourceManager As System.Resources.ResourceManager
    Private Shadows resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection
    Private cmaVariationMaterialsSelect1 As ReadWriteCommand 'check only for records
    Private aVariationMaterialsSelect1 As IDataReader
    Private cmaVariationMaterialsSelect2 As ReadWriteCommand
    Private aVariationMaterialsSelect2 As IDataReader


    Public Sub New()
        MyBase.New()

        ' Open slot for parameters of the default database object and 
        ' the default store
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Order must exist before GetOrderString runs; with the empty list both order strings come
        ' out as "".
        Init_order_Avariationmaterials()

        ' Initialize order string
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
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

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds an ORDER BY clause from OrderAttribute items; an item keeps its direction when its
    ''' flag equals AscendingOrder and gets DESC otherwise. Example: ID ascending then Quantity
    ''' descending gives " ORDER BY  TM1.[VariationMaterialID],  TM1.[VariationMaterialQuantity]
    ''' DESC" for True, and with False the DESC moves to the ID column. An empty list returns "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim order As String
        Dim itemOrder As OrderAttribute
        Dim separator As String
        order = ""
        separator = ""
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        For Each itemOrder In ListOrder
            If itemOrder.OrderAttributeAscending = AscendingOrder Then
                order = order & separator & " " & itemOrder.OrderAttributeString
            Else
                order = order & separator & " " & itemOrder.OrderAttributeString & " DESC"
            End If
            separator = ", "
        Next
        Return order
    End Function

    ''' <summary>
    ''' The setter ignores its value, so the getter always returns Passthrough.
    ''' </summary>
    Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Each get returns a new empty collection, so mappings added to it are not kept.
    ''' </summary>
    ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim dataTableMappings As DataTableMappingCollection
            dataTableMappings = New DataTableMappingCollection
            Return dataTableMappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the data set's existing tables without querying the database, and ignores
    ''' schemaType; a set with no tables gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim schemaTables(dataSet.Tables.Count - 1) As DataTable
        ' Copy the original schema tables to the target schema tables
        dataSet.Tables.CopyTo(schemaTables, 0)
        Return schemaTables
    End Function


    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer _
        Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Creates the parameter through the SqlClient provider factory on first use and returns the
    ''' same array on every later call.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory
            factory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameter As DbParameter

            parameter = factory.CreateParameter
            parameter.ParameterName = "intID"
            parameter.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {parameter}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters( _
        ByVal intID As Int64)

        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If

        ' Overwrites any Value the caller put into the parameter, so the parameterless overloads
        ' then see this ID.
        fillDataParameters(0).Value = intID

    End Sub

    ''' <summary>
    ''' Fills every row for intID (all rows when it is 0); passing -1 as maxRows means no limit,
    ''' because the row counter in executePrivate starts at 0 and never reaches -1. Returns 0
    ''' whatever the number of rows.
    ''' </summary>
    Public Overridable Overloads Function Fill( _
            dataSet As avwVariationMaterialCalcAmountDataSet, _
            intID As Int64) As Integer Implements IavwVariationMaterialCalcAmountDataAdapter.Fill

        Initialize()
        ' Initialize has resolved the transaction just before, so the connection joins either the
        ' caller's transaction or the thread slot's one.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwVariationMaterialCalcAmountSet = dataSet

        SetFillParameters(intID)

        ' Set after Initialize, which resets AV8intID to 0.
        AV8intID = intID


        ' Initialize order string
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(0, -1)
        Finally
            ' Disposes the store even when the query throws.
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow is zero-based and maxRows is a count, so startRow 20 with maxRows 10 reads rows 21
    ''' to 30 of the ordered result.
    ''' </summary>
    Public Overridable Overloads Function FillPage( _
            dataSet As avwVariationMaterialCalcAmountDataSet, _
            intID As Int64, _
            startRow As Integer, _
            maxRows As Integer) As Integer Implements IavwVariationMaterialCalcAmountDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwVariationMaterialCalcAmountSet = dataSet

        SetFillParameters(intID)

        AV8intID = intID

        ' Initialize order string
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function GetRecordCount( _
            intID As Int64) As Integer Implements IavwVariationMaterialCalcAmountDataAdapter.GetRecordCount

        Try
            Initialize()
            Dim localCount As Integer
            SetFillParameters(intID)

            ' GetInternalRecordCount takes the ID directly instead of through AV8intID.
            localCount = GetInternalRecordCount(intID)
            Return localCount

        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Counts rows with the given ID, or all rows when intID is 0. The ID is formatted by
    ''' StringUtil.Str and concatenated into the SQL text; the fill parameter is not bound to the
    ''' command.
    ''' </summary>
    Private Function GetInternalRecordCount( _
            ByVal intID As Int64) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT COUNT(*) FROM [aVariationMaterials]"
        sWhereString = ""

        If intID <> 0 Then
            ' sWhereString was just set to "", so with this single filter the second branch is the
            ' one taken.
            If "".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c}) Then
                sWhereString = sWhereString & " and ([VariationMaterialID] = " & Deklarit.Utils.StringUtil.Str(intID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " ([VariationMaterialID] = " & Deklarit.Utils.StringUtil.Str(intID, 12, 0) & ")"
            End If
        End If


        If "".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c}) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If

        cmaVariationMaterialsSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaVariationMaterialsSelect1.ErrorMask = cmaVariationMaterialsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoException
        aVariationMaterialsSelect1 = cmaVariationMaterialsSelect1.FetchData()

        ' A NULL count is reported as 0.
        If aVariationMaterialsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aVariationMaterialsSelect1.GetInt32(0)
        End If

        aVariationMaterialsSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed set is filled in place through the parameter-based overload; any other DataSet gets
    ''' a new typed set that is filled and then merged into it, in which case 0 is returned.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwVariationMaterialCalcAmountDataAdapter.Fill
        avwVariationMaterialCalcAmountSet = TryCast(dataSet, avwVariationMaterialCalcAmountDataSet)
        If Not avwVariationMaterialCalcAmountSet Is Nothing Then
            Return Fill(avwVariationMaterialCalcAmountSet)
        Else
            avwVariationMaterialCalcAmountSet = New avwVariationMaterialCalcAmountDataSet()
            Fill(avwVariationMaterialCalcAmountSet)
            dataSet.Merge(avwVariationMaterialCalcAmountSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same dispatch as Fill(DataSet), but reads only the requested page.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationMaterialCalcAmountDataAdapter.FillPage
        avwVariationMaterialCalcAmountSet = TryCast(dataSet, avwVariationMaterialCalcAmountDataSet)
        If Not avwVariationMaterialCalcAmountSet Is Nothing Then
            Return FillPage(avwVariationMaterialCalcAmountSet, startRow, maxRows)
        Else
            avwVariationMaterialCalcAmountSet = New avwVariationMaterialCalcAmountDataSet()
            FillPage(avwVariationMaterialCalcAmountSet, startRow, maxRows)
            dataSet.Merge(avwVariationMaterialCalcAmountSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Uses the parameter from GetFillParameters. It throws ArgumentException if that was never
    ''' called or Value was never set, and Value must hold a number whose text Int64.Parse accepts.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As avwVariationMaterialCalcAmountDataSet) As Integer Implements IavwVariationMaterialCalcAmountDataAdapter.Fill
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then

            Fill( _
                dataSet, _
                Int64.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As avwVariationMaterialCalcAmountDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationMaterialCalcAmountDataAdapter.FillPage
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then

            FillPage( _
                dataSet, _
                Int64.Parse(fillDataParameters(0).Value.ToString), _
                startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three queries. A negative maxRows selects every matching row with only the
    ''' caller's ordering. maxRows of zero or more with startRow 0 uses SELECT TOP. A later page
    ''' numbers rows with ROW_NUMBER and keeps a range. Both paged forms sort by VariationMaterialID
    ''' when Order is empty. Matching rows are then appended to avwVariationMaterialCalcAmountSet.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        sWhereString = ""
        If Not (AV8intID = CType(0, Int64)) Then
            If "".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c}) Then
                sWhereString = sWhereString & " and (TM1.[VariationMaterialID] = " & Deklarit.Utils.StringUtil.Str(AV8intID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[VariationMaterialID] = " & Deklarit.Utils.StringUtil.Str(AV8intID, 12, 0) & ")"
            End If
        End If
        If "".TrimEnd(New Char() {" "c}) <> sWhereString.TrimEnd(New Char() {" "c}) Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If
        sDynOrderString = ""
        sDynRevOrderString = ""
        If orderString.TrimEnd(New Char() {" "c}) <> "".TrimEnd(New Char() {" "c}) Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If

        sWhereSep = ""
        If m_WhereString.TrimEnd(New Char() {" "c}) <> "".TrimEnd(New Char() {" "c}) Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If

        ' maxRows 0 with startRow 0 gives TOP 0, and the loop below stops at once because idx
        ' already equals maxRows.
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' Optimize SQL string when starting from the 1st page (startRow = 0)
                scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                          "  TM1.[VariationMaterialID], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialQuantity]" & _
                          "  FROM [aVariationMaterials] TM1" & _
                          m_WhereString & _
                          CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[VariationMaterialID] ", sDynOrderString))

            Else
                ' DK_PAGENUM starts at 1, hence startRow + 1. Example: startRow 20, maxRows 10
                ' keeps DK_PAGENUM 21 through 30.
                scmdbuf = " SELECT * FROM ( SELECT " & _
                          " TM1.[VariationMaterialID], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialQuantity], ROW_NUMBER() OVER  ( " & _
                          CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[VariationMaterialID] ", sDynOrderString)) & _
                          " ) AS DK_PAGENUM   FROM [aVariationMaterials] TM1 " & _
                          m_WhereString & _
                          " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & _
                          " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

            End If
        Else
            ' This branch adds no default sort, so with an empty Order the row order is whatever
            ' the server returns.
            scmdbuf = "SELECT TM1.[VariationMaterialID], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialQuantity]" & _
                      " FROM [aVariationMaterials] TM1" & _
                      m_WhereString & _
                       sDynOrderString
        End If

        ' Columns are read before Read is called, so the loop expects FetchData to leave the
        ' reader on the first row and HasMoreRows to tell whether one exists.
        cmaVariationMaterialsSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmaVariationMaterialsSelect2.ErrorMask = cmaVariationMaterialsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoException
        aVariationMaterialsSelect2 = cmaVariationMaterialsSelect2.FetchData()
        Dim idx As Integer = 0
        ' Besides the TOP and BETWEEN limits, idx also caps the count at maxRows; with maxRows -1
        ' it never stops the loop early.
        Do While cmaVariationMaterialsSelect2.HasMoreRows AndAlso (idx <> maxRows)
            m_VariationMaterialID = dsDefault.Db.GetInt64(aVariationMaterialsSelect2, 0, m__VariationMaterialIDIsNull)
            m_VariationMaterialCostEx = dsDefault.Db.GetDecimal(aVariationMaterialsSelect2, 1, m__VariationMaterialCostExIsNull)
            m_VariationMaterialQuantity = dsDefault.Db.GetDecimal(aVariationMaterialsSelect2, 2, m__VariationMaterialQuantityIsNull)

            rowaVariationMaterials = avwVariationMaterialCalcAmountSet.aVariationMaterials.NewaVariationMaterialsRow()

            ' IIf evaluates both branches and returns Object, so a NULL column becomes DBNull in
            ' the row instead of the reset value 0.
            rowaVariationMaterials("VariationMaterialID") = IIf(m__VariationMaterialIDIsNull, Convert.DBNull, m_VariationMaterialID)

            rowaVariationMaterials("VariationMaterialCostEx") = IIf(m__VariationMaterialCostExIsNull, Convert.DBNull, m_VariationMaterialCostEx)

            rowaVariationMaterials("VariationMaterialQuantity") = IIf(m__VariationMaterialQuantityIsNull, Convert.DBNull, m_VariationMaterialQuantity)

            AddRowAvariationmaterials()
            idx += 1
            cmaVariationMaterialsSelect2.HasMoreRows = aVariationMaterialsSelect2.Read()
        Loop

        aVariationMaterialsSelect2.Close()
        ' Disposes the store here, and the calling Fill or FillPage disposes it again in its
        ' Finally block.
        Cleanup()
    End Sub


    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAvariationmaterials()

        ' Adds the row, then AcceptChanges marks it Unchanged, so a later GetChanges or update
        ' pass on the set does not see it as a new row.
        avwVariationMaterialCalcAmountSet.aVariationMaterials.AddaVariationMaterialsRow(rowaVariationMaterials)
        rowaVariationMaterials.AcceptChanges()
    End Sub


    Private Sub Init_order_Avariationmaterials()
        Order = New ArrayList
    End Sub

    ''' <summary>
    ''' Sort key for Order; the SQL column text is looked up in attributeNames when the item is
    ''' constructed, and the one-argument constructor sorts ascending.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Int32))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Int32))
        End Sub
    End Class

    ' Attribute indexes as public enumeration
    Public Enum Attribute As Int32
        ''' <summary>
        ''' Each value indexes attributeNames, so the enum and the array must stay in the same
        ''' order.
        ''' </summary>
        VariationMaterialID = 0
        VariationMaterialCostEx = 1
        VariationMaterialQuantity = 2
    End Enum

    ' Attribute names 
    Private Shared attributeNames As String() = {"TM1.[VariationMaterialID]", "TM1.[VariationMaterialCostEx]", "TM1.[VariationMaterialQuantity]"}

    ''' <summary>
    ''' Returns the qualified TM1 column text for an attribute, the same string OrderAttribute
    ''' stores.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Int32))
    End Function

    ''' <summary>
    ''' Resets per-call state. A transaction set through the Transaction property is kept; otherwise
    ''' the one stored in the thread's named DeklaritTransaction slot is used, read again on every
    ''' call, which may be Nothing.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance()
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        ' Fill and FillPage set AV8intID again after this reset.
        AV8intID = 0

        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0

        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""

        m__VariationMaterialIDIsNull = False
        m_VariationMaterialID = 0

        m__VariationMaterialCostExIsNull = False
        m_VariationMaterialCostEx = 0

        m__VariationMaterialQuantityIsNull = False
        m_VariationMaterialQuantity = 0

        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
