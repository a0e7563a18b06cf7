' Loads variation rows, joined with their charge type description, into the typed
' avwVariationDataSet for one job or for all jobs, and also counts them. Each Fill or FillPage
' call runs Initialize, takes a connection from the shared DataStore, and stores the job ID in
' both the fill parameter and AV8lngJobI. It then rebuilds the ORDER BY text from Order, and
' executePrivate builds the SQL, copies each row into the data set and disposes the DataStore. The
' job ID kept in the fill parameter lets the overloads without a job ID reuse the last one.
' Writing back is not supported, because Update throws.
Imports System.Data.SqlClient
Imports System.Text
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Security.Principal
Imports System.Threading

Public Class avwVariationDataAdapter
    Implements IDataAdapter
    Implements IavwVariationDataAdapter

    ''' <summary>
    ''' The data set being filled by the current call; executePrivate adds rows to its aVariations
    ''' table.
    ''' </summary>
    Private avwVariationSet As avwVariationDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot rather than from the
    ''' Transaction setter, so Initialize may replace it on the next call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As ArrayList
    ''' <summary>
    ''' Holds the single lngJobID parameter, which GetFillParameters creates on first use; its Value
    ''' is the job ID reused by the Fill and FillPage overloads that take no job ID.
    ''' </summary>
    Private fillDataParameters() As Common.DbParameter
    Private rowaVariations As avwVariationDataSet.aVariationsRow
    Dim m_RecordCount As Integer
    Dim m_VariationNumber As Integer
    ''' <summary>
    ''' Job ID filter read by executePrivate; 0 adds no JobID condition.
    ''' </summary>
    Dim AV8lngJobI As Long
    Dim m_VariationID As Long
    Dim m_ChargeTypeID As Long
    Dim m_JobID As Long
    Dim m_VariationQuantity As Decimal
    Dim scmdbuf As String
    Dim sWhereString As String
    Dim m_WhereString As String
    Dim sDynOrderString As String
    Dim sDynRevOrderString As String
    Dim sWhereSep As String
    Dim m_VariationDate As Date
    ''' <summary>
    ''' Null flags set by each column read in executePrivate; a set flag makes the row store DBNull
    ''' instead of the scratch value.
    ''' </summary>
    Dim m__VariationIDIsNull As Boolean
    Dim m__VariationNumberIsNull As Boolean
    Dim m__VariationDateIsNull As Boolean
    Dim m__VariationDescriptionIsNull As Boolean
    Dim m__VariationQuantityIsNull As Boolean
    Dim m__VariationNameIsNull As Boolean
    Dim m__ChargeTypeDescriptionIsNull As Boolean
    Dim m__ChargeTypeIDIsNull As Boolean
    Dim m__JobIDIsNull As Boolean
    Dim m_VariationDescription As String
    Dim m_VariationName As String
    Dim m_ChargeTypeDescription As String

    ''' <summary>
    ''' Created once in the constructor with the configured connection string and the transaction
    ''' slot name; Cleanup disposes it after each fill or count.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the count query; the pair numbered 2 serves the row query.
    ''' </summary>
    Private cmaVariationsSelect1 As ReadWriteCommand
    Private aVariationsSelect1 As IDataReader
    Private cmaVariationsSelect2 As ReadWriteCommand
    Private aVariationsSelect2 As IDataReader

    Public Sub New()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' The order text is computed here and again at every fill, so replacing Order after
        ' construction still affects the next query.
        Init_order_Avariations()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Setting a transaction here clears m_TransactionFromSlot, so Initialize stops overwriting it
    ''' with the thread-slot value; assigning Nothing makes Initialize read the slot again.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            Me.daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Turns an OrderAttribute list into an ORDER BY clause, or into an empty string for an empty
    ''' list. An attribute whose OrderAttributeAscending equals AscendingOrder is written plain and
    ''' any other gets DESC. With the default order (both descending), True yields VariationNumber
    ''' DESC, VariationDate DESC and False yields both columns ascending.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Result As String = ""
        Dim OrderAttribute As avwVariationDataAdapter.OrderAttribute
        Dim Separator As String = ""
        If ListOrder.Count > 0 Then
            Separator = " ORDER BY "
        End If
        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                Result = Result & Separator & " " & OrderAttribute.OrderAttributeString
            Else
                Result = Result & Separator & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            ' The first key follows ORDER BY and each later key is joined with a comma.
            Separator = ", "
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Default sort puts the highest VariationNumber first and breaks ties by the latest
    ''' VariationDate.
    ''' </summary>
    Private Sub Init_order_Avariations()
        Order = New ArrayList
        Order.Add(New avwVariationDataAdapter.OrderAttribute(avwVariationDataAdapter.Attribute.VariationNumber, False))
        Order.Add(New avwVariationDataAdapter.OrderAttribute(avwVariationDataAdapter.Attribute.VariationDate, False))
    End Sub

    ''' <summary>
    ''' Column text indexed by the Attribute enum value, so its order must match the enum's 0 to 6
    ''' numbering; the TM1 and T2 aliases match the FROM clause of executePrivate's queries.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[VariationID]" _
                                         , "TM1.[VariationNumber]" _
                                         , "TM1.[VariationDate]" _
                                         , "TM1.[VariationDescription]" _
                                         , "TM1.[VariationQuantity]" _
                                         , "TM1.[VariationName]" _
                                         , "T2.[ChargeTypeDescription]"}

    ''' <summary>
    ''' Looks up the column text by the enum's numeric value; a value outside 0 to 6 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As avwVariationDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' One sort key, holding the Attribute, its direction and its column text, which is resolved
    ''' from attributeNames at construction.
    ''' </summary>
    Public Class OrderAttribute
        ' Creates a new order attribute.

        Public Sub New(ByVal orderAttributeName As avwVariationDataAdapter.Attribute, _
                       ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        ' Creates an ascending order attribute.


        Public Sub New(ByVal orderAttributeName As avwVariationDataAdapter.Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public OrderAttributeName As avwVariationDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class

    ''' <summary>
    ''' Sortable columns; each value is the index of its column text in attributeNames.
    ''' </summary>
    Public Enum Attribute
        VariationID = 0
        VariationNumber = 1
        VariationDate = 2
        VariationDescription = 3
        VariationQuantity = 4
        VariationName = 5
        ChargeTypeDescription = 6

    End Enum

    ''' <summary>
    ''' Always reports Passthrough; the setter discards the value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; the setter discards the value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each read, so mappings added to it are not kept and fills
    ''' never use table mappings.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tableMaps As New Common.DataTableMappingCollection
            Return tableMaps
        End Get
    End Property

    ''' <summary>
    ''' Returns the data set's existing tables without reading any schema from the database; a data
    ''' set with no tables gives a zero-length array, because the upper bound is Count - 1 = -1.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As Data.DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' The adapter is read-only, so Update always throws InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Creates the single Int64 lngJobID parameter through the SqlClient provider factory on the
    ''' first call and returns the same array afterwards. Callers can set its Value to give the Fill
    ''' and FillPage overloads without a job ID the job to load.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim parameter As Common.DbParameter

            parameter = factory.CreateParameter

            parameter.ParameterName = "lngJobID"

            parameter.DbType = Data.DbType.Int64

            fillDataParameters = New Common.DbParameter() {parameter}

        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the job ID in the fill parameter so that later Fill or FillPage calls without a job
    ''' ID reuse it; GetRecordCount also goes through here and so changes that stored ID.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngJobID As Long)

        'Deklarit: Set the parameters' value with the parameters of the Fill method.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngJobID
    End Sub

    ''' <summary>
    ''' Fills the whole result for one job, or for all jobs when lngJobID is 0, by calling
    ''' executePrivate with maxRows -1; that value removes both the TOP limit and the loop's row
    ''' cap. Always returns 0, not the row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwVariationDataSet, _
    ByVal lngJobID As Long) As Integer Implements IavwVariationDataAdapter.Fill
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Set the avwVariationSet
        avwVariationSet = dataSet

        ' Set the parameters' value with the parameters of the procedure

        SetFillParameters(lngJobID)
        AV8lngJobI = lngJobID
        ' Rebuilt here so that changes made to Order since construction take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            executePrivate(0, -1)

        Finally
            ' Disposes the DataStore even when the query throws.
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Works like Fill but reads one page, rows startRow + 1 to startRow + maxRows of the ordered
    ''' result; always returns 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwVariationDataSet, ByVal lngJobID As Long, _
    ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Set the avwVariationSet
        avwVariationSet = dataSet

        ' Set the parameters' value with the parameters of the procedure
        SetFillParameters(lngJobID)
        AV8lngJobI = lngJobID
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
    ''' A job ID of 0 counts every job.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngJobID As Long) As Integer Implements IavwVariationDataAdapter.GetRecordCount
        ' The Finally block disposes the DataStore whether the count succeeds or throws.
        Try
            Initialize()
            SetFillParameters(lngJobID)
            Return GetInternalRecordCount(lngJobID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts over the same aVariations to aChargeType inner join used for filling, so variations
    ''' without a matching charge type are left out here as well; a DBNull result is reported as 0.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal lngJobID As Long) As Integer
        '	Get Record Count
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        scmdbuf = "SELECT COUNT(*) FROM ([aVariations] T1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = T1.[ChargeTypeID])"
        sWhereString = ""
        ' The job ID is written into the SQL text through StringUtil.Str rather than bound as a
        ' parameter; sWhereString is still empty here, so the branch without "and" is the one
        ' taken.
        If Not lngJobID = CLng(0) Then
            If Not (String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
                sWhereString = sWhereString & " and " & _
                "(T1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (T1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            End If
        End If
        ' WHERE is appended only when a condition was built, which happens only for a nonzero job
        ' ID.
        If Not (String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        Me.cmaVariationsSelect1 = connDefault.GetCommand(scmdbuf, False)
        Me.cmaVariationsSelect1.ErrorMask = Me.cmaVariationsSelect1.ErrorMask Or CType(1, Deklarit.Data.ErrorMask)


        aVariationsSelect1 = Me.cmaVariationsSelect1.FetchData
        If (aVariationsSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aVariationsSelect1.GetInt32(0)
        End If
        aVariationsSelect1.Close()
        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A typed data set is filled directly; any other DataSet gets a new typed set that is filled
    ''' and then merged into it. Either way, the job ID comes from the stored fill parameter.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer
        avwVariationSet = TryCast(dataSet, avwVariationDataSet)
        If Not avwVariationSet Is Nothing Then
            Return Fill(avwVariationSet)
        Else
            avwVariationSet = New avwVariationDataSet
            Fill(avwVariationSet)
            dataSet.Merge(avwVariationSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Both IDataAdapter.Fill and the interface's own untyped Fill route to the untyped Fill above.
    ''' </summary>
    Private Function IDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    Private Function IavwVariationDataAdapter_Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IavwVariationDataAdapter.Fill
        Return Fill(dataSet)
    End Function

    ''' <summary>
    ''' Paging counterpart of the untyped Fill; a DataSet that is not typed receives the page by
    ''' Merge from a temporary typed set.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, _
    ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IavwVariationDataAdapter.FillPage

        avwVariationSet = TryCast(dataSet, avwVariationDataSet)
        If Not avwVariationSet Is Nothing Then
            Return FillPage(avwVariationSet, _
                 startRow, _
                 maxRows)
        Else
            avwVariationSet = New avwVariationDataSet
            FillPage(avwVariationSet, _
                 startRow, _
                 maxRows)
            dataSet.Merge(avwVariationSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Uses the job ID left in the fill parameter by an earlier call, or set by the caller through
    ''' GetFillParameters, and throws ArgumentException when there is no parameter or no Value. The
    ''' Value is parsed from its string form, so it must read as a Long.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwVariationDataSet) As Integer Implements IavwVariationDataAdapter.Fill

        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Paging counterpart of the overload above, with the same requirement on the stored job ID.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwVariationDataSet, _
    ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IavwVariationDataAdapter.FillPage

        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), _
                 startRow, _
                 maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds and runs the row query for AV8lngJobI, then copies each row into avwVariationSet. A
    ''' maxRows below 0 reads every row; a maxRows of 0 or more with startRow 0 uses SELECT TOP;
    ''' otherwise ROW_NUMBER numbering selects the page.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        sWhereString = ""
        If Not AV8lngJobI = CLng(0) Then
            If Not (String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
                sWhereString = sWhereString & " and " & _
                "(TM1.[JobID] = " & StringUtil.Str(AV8lngJobI, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(AV8lngJobI, 12, 0) & ")"
            End If
        End If
        ' m_WhereString becomes a WHERE clause on TM1.[JobID] for a nonzero job and stays empty
        ' for job 0.
        If Not (String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If
        sDynOrderString = ""
        sDynRevOrderString = ""
        ' When Order is empty, sDynOrderString stays empty; the paged queries then fall back to
        ' ordering by VariationID, while the unpaged query has no ORDER BY at all.
        If Not (String.Compare(orderString.TrimEnd(" "), "".TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If
        sWhereSep = ""
        If Not (String.Compare(m_WhereString.TrimEnd(" "), "".TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
            sWhereSep = " AND "
        Else

            sWhereSep = " WHERE "
        End If
        ' Paging needs a fixed row order, which is why both paged forms fall back to VariationID.
        If maxRows >= 0 Then
            ' Return only a defined number of rows
            If startRow = 0 Then
                ' Top rows action
                scmdbuf = "SELECT TOP " & maxRows.ToString() & _
                          "  TM1.[VariationID], TM1.[VariationNumber], TM1.[VariationDate], TM1.[VariationDescription], TM1.[VariationQuantity], TM1.[VariationName], T2.[ChargeTypeDescription], TM1.[ChargeTypeID], TM1.[JobID]  FROM ([aVariations] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" & m_WhereString & _
                          CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[VariationID] ", sDynOrderString))
            Else

                ' Rows are numbered by the dynamic order inside a derived table and then filtered
                ' on DK_PAGENUM. For example, startRow 20 with maxRows 10 selects rows 21 to 30,
                ' returned in page order.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[VariationID], TM1.[VariationNumber], TM1.[VariationDate], TM1.[VariationDescription], TM1.[VariationQuantity], TM1.[VariationName], T2.[ChargeTypeDescription], TM1.[ChargeTypeID], TM1.[JobID], ROW_NUMBER() OVER  ( " & _
                          CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[VariationID] ", sDynOrderString)) & _
                        " ) AS DK_PAGENUM   FROM ([aVariations] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID]) " & _
                         m_WhereString & _
                          " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & _
                         " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' Reached when maxRows is below 0, as Fill passes -1; it returns all matching rows,
            ' ordered by Order or unordered when Order is empty.
            scmdbuf = "SELECT TM1.[VariationID], TM1.[VariationNumber], TM1.[VariationDate], TM1.[VariationDescription], TM1.[VariationQuantity], TM1.[VariationName], T2.[ChargeTypeDescription], TM1.[ChargeTypeID], TM1.[JobID] FROM ([aVariations] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" & m_WhereString & sDynOrderString
        End If
        Me.cmaVariationsSelect2 = connDefault.GetCommand(scmdbuf, False)
        Me.cmaVariationsSelect2.ErrorMask = Me.cmaVariationsSelect2.ErrorMask Or CType(1, Deklarit.Data.ErrorMask)

        aVariationsSelect2 = Me.cmaVariationsSelect2.FetchData()
        Dim j As Integer = 0
        ' j counts added rows and stops the loop at maxRows; with maxRows -1 it never matches, so
        ' the loop runs until the reader is exhausted. Columns are read before Read() is called,
        ' so the reader is already on the current row when the body starts, and Read() at the end
        ' advances it and updates HasMoreRows.
        While (Me.cmaVariationsSelect2.HasMoreRows) AndAlso (j <> maxRows)
            'Load Primary Key data;
            m_VariationID = dsDefault.Db.GetInt64(aVariationsSelect2, 0, Me.m__VariationIDIsNull)
            ' Each read also sets its IsNull flag, which the row assignments below check to choose
            ' DBNull.
            m_VariationNumber = dsDefault.Db.GetInt32(aVariationsSelect2, 1, Me.m__VariationNumberIsNull)
            m_VariationDate = dsDefault.Db.GetDateTime(aVariationsSelect2, 2, Me.m__VariationDateIsNull)
            m_VariationDescription = dsDefault.Db.GetString(aVariationsSelect2, 3, Me.m__VariationDescriptionIsNull)
            m_VariationQuantity = dsDefault.Db.GetDecimal(aVariationsSelect2, 4, Me.m__VariationQuantityIsNull)
            m_VariationName = dsDefault.Db.GetString(aVariationsSelect2, 5, Me.m__VariationNameIsNull)
            m_ChargeTypeDescription = dsDefault.Db.GetString(aVariationsSelect2, 6, Me.m__ChargeTypeDescriptionIsNull)


            'Load Foreign Key data;
            m_ChargeTypeID = dsDefault.Db.GetInt64(aVariationsSelect2, 7, Me.m__ChargeTypeIDIsNull)
            m_JobID = dsDefault.Db.GetInt64(aVariationsSelect2, 8, Me.m__JobIDIsNull)
            m_ChargeTypeDescription = dsDefault.Db.GetString(aVariationsSelect2, 6, Me.m__ChargeTypeDescriptionIsNull)

            'Set data in dataset;
            Me.rowaVariations = avwVariationSet.aVariations.NewaVariationsRow()

            ' A set null flag stores DBNull; otherwise the value just read is stored.
            Me.rowaVariations("VariationID") = IIf(Me.m__VariationIDIsNull, Convert.DBNull, m_VariationID)
            Me.rowaVariations("VariationNumber") = IIf(Me.m__VariationNumberIsNull, Convert.DBNull, m_VariationNumber)
            Me.rowaVariations("VariationDate") = IIf(Me.m__VariationDateIsNull, Convert.DBNull, m_VariationDate)
            Me.rowaVariations("VariationDescription") = IIf(Me.m__VariationDescriptionIsNull, Convert.DBNull, m_VariationDescription)
            Me.rowaVariations("VariationQuantity") = IIf(Me.m__VariationQuantityIsNull, Convert.DBNull, m_VariationQuantity)
            Me.rowaVariations("VariationName") = IIf(Me.m__VariationNameIsNull, Convert.DBNull, m_VariationName)
            Me.rowaVariations("ChargeTypeDescription") = IIf(Me.m__ChargeTypeDescriptionIsNull, Convert.DBNull, m_ChargeTypeDescription)
            ' The row is added and accepted at once, so the filled table reports no pending
            ' changes.
            Me.AddRowAvariations()
            j = j + 1
            Me.cmaVariationsSelect2.HasMoreRows = Me.aVariationsSelect2.Read()
        End While
        Me.aVariationsSelect2.Close()
        ' The reader is closed before the DataStore is disposed.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks the row Unchanged, so after a fill the data set holds no pending
    ''' inserts.
    ''' </summary>
    Private Sub AddRowAvariations()
        avwVariationSet.aVariations.AddaVariationsRow(rowaVariations)
        rowaVariations.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Resets every per-call scratch field, filter and the job ID so nothing carries over from a
    ''' previous call, then resolves the transaction.
    ''' </summary>
    Private Sub Initialize()
        Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8lngJobI = CLng(0)
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__VariationIDIsNull = False
        m_VariationID = CLng(0)
        m__VariationNumberIsNull = False
        m_VariationNumber = 0
        m__VariationDateIsNull = False

        m_VariationDate = CDate(Nothing)
        m__VariationDescriptionIsNull = False
        m_VariationDescription = ""
        m__VariationQuantityIsNull = False
        m_VariationQuantity = 0
        m__VariationNameIsNull = False
        m_VariationName = ""
        m__ChargeTypeDescriptionIsNull = False
        m_ChargeTypeDescription = ""
        m__ChargeTypeIDIsNull = False
        m_ChargeTypeID = CLng(0)
        m__JobIDIsNull = False
        m_JobID = CLng(0)
        ' The thread-slot transaction is used only when none was set explicitly. It is read again
        ' on every call.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Must follow the assignment above, because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
