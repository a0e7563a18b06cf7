' Reads job-part rows, joined with their part details, from SQL Server into the typed
' avwJobPartsDataSet, filtering by a job id and a part id whenever either is nonzero. The typed
' Fill and FillPage overloads store the ids and build ORDER BY text from the Order list, then hand
' over to executePrivate. executePrivate composes one of three SELECT shapes (all rows, TOP n, or
' a ROW_NUMBER window), copies each row into the m_ fields and adds it to the aJobParts table. The
' untyped IDataAdapter overloads route to the typed ones, reusing the ids kept in
' fillDataParameters. Each typed fill and GetRecordCount runs Initialize first to reset state and
' pick the transaction, and Cleanup last to dispose the data store.
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Collections
Imports Deklarit.Data
Imports Deklarit.Utils
''' <summary>
''' Only reading does real work: Update throws, FillSchema returns the existing tables, and the
''' mapping and schema actions are fixed values whose setters ignore assignment.
''' </summary>
Public Class avwJobPartsDataAdapter
    Implements System.Data.IDataAdapter, IavwJobPartsDataAdapter
    ''' <summary>
    ''' Target set of the current fill, assigned by every Fill/FillPage overload before
    ''' executePrivate adds rows to its aJobParts table.
    ''' </summary>
    Private avwJobPartsSet As avwJobPartsDataSet
    ''' <summary>
    ''' Passed to GetReadWriteConnection on each fill; holds either a caller's transaction or the
    ''' one Initialize read from the thread slot.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than from a caller, so
    ''' Initialize may replace it on the next fill but leaves a caller's value alone.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' A caller-set transaction clears the slot flag, so later fills keep this value
            ' instead of reading the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property
    ' Contains the filter condition
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ' Contains the order array filled when Order property is set
    Private orderArray As ArrayList
    ''' <summary>
    ''' The fills read this list at call time, so changes made after construction apply to the next
    ''' fill; an empty list yields empty order strings and the default ordering.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
    ' Method for generating ORDER BY part
    ' when ascendingOrder = true:
    '   attr1 ASC, attr2 ASC, ..., attrn ASC
    ' when ascendingOrder = false:
    '   attr1 DESC, attr2 DESC, ..., attrn DESC
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Example: [PartName ascending, JobPartLength descending] with AscendingOrder True gives "
        ' ORDER BY  T2.[PartName],  TM1.[JobPartLength] DESC"; with False each direction flips,
        ' giving " ORDER BY  T2.[PartName] DESC,  TM1.[JobPartLength]". An empty list returns "".
        Dim OrderStr As String = ""
        Dim Separator As String = ""
        If ListOrder.Count > 0 Then Separator = " ORDER BY "
        ' Each element is cast to OrderAttribute, so any other element type in the list raises
        ' InvalidCastException here.
        For Each Order As avwJobPartsDataAdapter.OrderAttribute In ListOrder
            ' The DESC suffix is added when the attribute's flag differs from AscendingOrder,
            ' which is how the same list produces both the forward and the reversed string.
            If Order.OrderAttributeAscending = AscendingOrder Then
                OrderStr = OrderStr + Separator + " " + Order.OrderAttributeString
            Else
                OrderStr = OrderStr + Separator + " " + Order.OrderAttributeString + " DESC"
            End If
            ' Only the first attribute is preceded by " ORDER BY "; every later one is preceded by
            ' a comma.
            Separator = ", "
        Next
        Return OrderStr
    End Function
    ' Class OrderAttribute contains attribute name and ascending flag.
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        ''' <summary>
        ''' Resolved once in the constructor from attributeNames, so it holds the aliased column
        ''' text, e.g. PartName gives "T2.[PartName]".
        ''' </summary>
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As avwJobPartsDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = avwJobPartsDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
        ''' <summary>
        ''' The one-argument constructor defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As avwJobPartsDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = avwJobPartsDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Built by GetOrderString in the constructor and rebuilt on each typed fill; orderString is
    ''' what enters the query, reverseOrderString is its flipped twin.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' Lazily created two-element array, index 0 for lngJobID and index 1 for lngPartID; its values
    ''' persist between calls so the dataset-only Fill/FillPage can reuse the ids of the last typed
    ''' fill or GetRecordCount.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            MissingMappingAction = System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property
    ''' <summary>
    ''' A new empty collection is returned on each read, so mappings a caller adds to it are not
    ''' kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection()
            TableMappings = mappings
        End Get
    End Property
    ''' <summary>
    ''' Returns the dataset's own tables unchanged; for a dataset with no tables the array bound is
    ''' -1, which gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Implementation not supported
        Dim arrTableList(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(arrTableList, 0)
        Return arrTableList
    End Function
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' Implementation not supported
        Throw New InvalidOperationException()
    End Function
    ''' <summary>
    ''' The returned array is the stored field itself, so a caller that sets Value on these
    ''' parameters supplies the ids the dataset-only Fill and FillPage will read.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters


        ' Parameters are created once through the SqlClient provider factory and start with no
        ' Value.
        If Me.fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param As System.Data.Common.DbParameter

            param = factory.CreateParameter()
            param.ParameterName = "lngJobID"
            param.DbType = DbType.Int64
            Dim param1 As System.Data.Common.DbParameter

            param1 = factory.CreateParameter()
            param1.ParameterName = "lngPartID"
            param1.DbType = DbType.Int64
            Me.fillDataParameters = New DbParameter() {param, param1}
        End If
        Return Me.fillDataParameters

    End Function
    ''' <summary>
    ''' Makes sure the parameter array exists, then records the ids so a later dataset-only fill
    ''' repeats them.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngJobID As Long, ByVal lngPartID As Long)
        If Me.fillDataParameters Is Nothing Then
            GetFillParameters()
        End If

        Me.fillDataParameters(0).Value = lngJobID
        Me.fillDataParameters(1).Value = lngPartID
    End Sub
    Public Overridable Overloads Function Fill(ByVal dataSet As avwJobPartsDataSet, ByVal lngJobID As Long, ByVal lngPartID As Long) As Integer Implements IavwJobPartsDataAdapter.Fill
        ' Initializes parameters and other items
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwJobPartsSet = dataSet

        SetFillParameters(lngJobID, lngPartID)
        AV8lngJobI = lngJobID
        AV9lngPart = lngPartID
        ' Order is read here, so the ordering in force is the one set before this call.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Calls the private execution procedure
        Try
            ' startRow 0 with maxRows -1 selects the unpaged query, and the fetch loop's ifetch <>
            ' -1 test never ends it early.
            executePrivate(0, -1)
        Finally
            ' Disposes the data store even if the query fails; on success executePrivate has
            ' already called Cleanup once.
            Cleanup()
        End Try

        ' Returns 0 whatever number of rows was added.
        Return 0

    End Function

    ' This function fills the dataset using the StartRow and MaxRows for Paging
    Public Overridable Overloads Function FillPage(ByVal dataSet As avwJobPartsDataSet, ByVal lngJobID As Long, ByVal lngPartID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobPartsDataAdapter.FillPage
        ' Initializes parameters and other items
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwJobPartsSet = dataSet

        SetFillParameters(lngJobID, lngPartID)
        AV8lngJobI = lngJobID
        AV9lngPart = lngPartID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Calls the private execution procedure
        Try
            ' Example: startRow 0, maxRows 10 gives a TOP 10 query; startRow 20, maxRows 10 gives
            ' row numbers 21 to 30.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0

    End Function
    'Function that returns the record count
    Public Overridable Function GetRecordCount(ByVal lngJobID As Long, ByVal lngPartID As Long) As Integer Implements IavwJobPartsDataAdapter.GetRecordCount

        Try
            Initialize()
            ' Storing the ids here as well means a following dataset-only Fill uses the same
            ' filter as the count.
            Me.SetFillParameters(lngJobID, lngPartID)
            Return GetInternalRecordCount(lngJobID, lngPartID)
        Finally
            Cleanup()
        End Try
    End Function

    ' Gets the record count returned by the Select.
    Private Function GetInternalRecordCount(ByVal lngJobID As Long, ByVal lngPartID As Long) As Integer
        ' Uses the same zero-means-no-filter rules as executePrivate but with the alias T1, and
        ' ignores Order.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        scmdbuf = "SELECT COUNT(*) FROM ([aJobParts] T1 INNER JOIN [aParts] T2 ON T2.[PartID] = T1.[PartID])"
        sWhereString = ""
        ' Example: lngJobID 5 and lngPartID 0 give one condition on T1.[JobID] with the id text
        ' from StringUtil.Str, and no PartID condition.
        If (lngJobID <> 0) Then
            ' Comparing the trimmed text with the empty string tests whether a condition is
            ' already present, which decides whether " and " is prepended.
            If (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
                sWhereString = sWhereString & " and (T1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (T1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            End If
        End If
        If (lngPartID <> 0) Then
            If (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
                sWhereString = sWhereString & " and (T1.[PartID] = " & StringUtil.Str(lngPartID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (T1.[PartID] = " & StringUtil.Str(lngPartID, 12, 0) & ")"
            End If
        End If
        If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        cmaJobPartsSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaJobPartsSelect1.ErrorMask = cmaJobPartsSelect1.ErrorMask Or ErrorMask.ErrorNoRowsAffected
        aJobPartsSelect1 = cmaJobPartsSelect1.FetchData()

        ' A NULL count is reported as 0.
        If aJobPartsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aJobPartsSelect1.GetInt32(0)
        End If

        ' The reader is closed before the count is returned; the caller's Finally then disposes
        ' the data store.
        aJobPartsSelect1.Close()
        Return m_RecordCount
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwJobPartsDataAdapter.Fill

        ' A typed set is filled directly; any other DataSet gets a fresh typed set that is filled
        ' and then merged in, so its result arrives through Merge and the method returns 0.
        avwJobPartsSet = TryCast(dataSet, avwJobPartsDataSet)
        If (Not avwJobPartsSet Is Nothing) Then
            Return Fill(avwJobPartsSet)
        Else
            avwJobPartsSet = New avwJobPartsDataSet()

            Fill(avwJobPartsSet)
            dataSet.Merge(avwJobPartsSet)

            Return 0
        End If
    End Function

   ' This function fills the dataset using the StartRow and MaxRows for Paging
    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobPartsDataAdapter.FillPage
        avwJobPartsSet = TryCast(dataSet, avwJobPartsDataSet)
        If (Not avwJobPartsSet Is Nothing) Then
            Return FillPage(avwJobPartsSet, startRow, maxRows)
        Else
            avwJobPartsSet = New avwJobPartsDataSet()

            FillPage(avwJobPartsSet, startRow, maxRows)
            dataSet.Merge(avwJobPartsSet)

            Return 0
        End If
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As avwJobPartsDataSet) As Integer Implements IavwJobPartsDataAdapter.Fill

        If (Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing AndAlso Not Me.fillDataParameters(1).Value Is Nothing) Then
            ' The ids come from whatever values the fill parameters hold, parsed back to Long
            ' through their text.
            Fill(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString), Long.Parse(Me.fillDataParameters(1).Value.ToString))
        Else

            ' No ids are available unless the fill parameters were created and given values first.
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ' This function fills the dataset using the StartRow and MaxRows for Paging
    Public Overridable Overloads Function FillPage(ByVal dataSet As avwJobPartsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobPartsDataAdapter.FillPage
        If (Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing AndAlso Not Me.fillDataParameters(1).Value Is Nothing) Then
            FillPage(dataSet, Long.Parse(Me.fillDataParameters(0).Value.ToString), Long.Parse(Me.fillDataParameters(1).Value.ToString), startRow, maxRows)
        Else

            ' The ArgumentException covers the same case as in Fill: no parameter array, or either
            ' value missing.
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ' This is a procedure that executes the staments and 
    ' calls the output function
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' The WHERE text is rebuilt on every call, so filters from an earlier fill never carry
        ' over.
        m_WhereString = ""
        sWhereString = ""

        If (AV8lngJobI <> 0) Then
            If (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
                sWhereString = sWhereString & " and (TM1.[JobID] = " & StringUtil.Str(AV8lngJobI, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(AV8lngJobI, 12, 0) & ")"
            End If
        End If
        If (AV9lngPart <> 0) Then
            If (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
                sWhereString = sWhereString & " and (TM1.[PartID] = " & StringUtil.Str(AV9lngPart, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[PartID] = " & StringUtil.Str(AV9lngPart, 12, 0) & ")"
            End If
        End If
        If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            ' m_WhereString gets the WHERE keyword only when at least one id is nonzero; with both
            ' ids zero every job part is read.
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If

        sDynOrderString = ""
        sDynRevOrderString = ""
        ' The ordering from Order is used only when it produced text; otherwise the paged shapes
        ' fall back to ordering by TM1.[JobPartID].
        If (String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If

        sWhereSep = ""
        If (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If

        ' A negative maxRows means unpaged; otherwise startRow 0 uses TOP and any other startRow
        ' uses a ROW_NUMBER window.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                ' With maxRows 0 the query is TOP 0, and the fetch loop below stops at once
                ' because ifetch already equals maxRows.
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[JobPartID], T2.[PartNumber], T2.[PartName], T2.[PartDescription], TM1.[JobPartLength], TM1.[JobPartWeld1], TM1.[JobPartWeld2], TM1.[JobPartWeld3], TM1.[JobPartWeld4], TM1.[JobPartWeld5], TM1.[JobPartHeatCertificate], TM1.[JobPartBatchNumber], TM1.[PartID], TM1.[JobID] " & " FROM ([aJobParts] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])" & m_WhereString & IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[JobPartID] ", sDynOrderString)
            Else
                ' ROW_NUMBER numbers from 1 in the chosen order, so rows startRow+1 through
                ' startRow+maxRows form the page; e.g. startRow 20, maxRows 10 keeps 21 to 30,
                ' ordered by DK_PAGENUM.
                scmdbuf = " SELECT * FROM ( " & "SELECT  TM1.[JobPartID], T2.[PartNumber], T2.[PartName], T2.[PartDescription], TM1.[JobPartLength], TM1.[JobPartWeld1], TM1.[JobPartWeld2], TM1.[JobPartWeld3], TM1.[JobPartWeld4], TM1.[JobPartWeld5], TM1.[JobPartHeatCertificate], TM1.[JobPartBatchNumber], TM1.[PartID], TM1.[JobID], ROW_NUMBER() OVER " & " ( " & IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[JobPartID] ", sDynOrderString) & " ) AS DK_PAGENUM " & "  " & "FROM ([aJobParts] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"

            End If
        Else
            ' The unpaged query has no default ORDER BY, so without an Order list the row order is
            ' left to the server.
            scmdbuf = "SELECT TM1.[JobPartID], T2.[PartNumber], T2.[PartName], T2.[PartDescription], TM1.[JobPartLength], TM1.[JobPartWeld1], TM1.[JobPartWeld2], TM1.[JobPartWeld3], TM1.[JobPartWeld4], TM1.[JobPartWeld5], TM1.[JobPartHeatCertificate], TM1.[JobPartBatchNumber], TM1.[PartID], TM1.[JobID]" & " FROM ([aJobParts] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])" & m_WhereString & sDynOrderString
        End If

        cmaJobPartsSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmaJobPartsSelect2.ErrorMask = cmaJobPartsSelect2.ErrorMask Or ErrorMask.ErrorNoRowsAffected
        ' The loop body reads the current row before calling Read, so its first pass works on the
        ' row that is current after FetchData.
        aJobPartsSelect2 = cmaJobPartsSelect2.FetchData()

        Dim ifetch As Integer = 0
        ' The loop ends when the command reports no more rows or when maxRows rows have been
        ' added; with maxRows -1 only the first condition can end it.
        While cmaJobPartsSelect2.HasMoreRows AndAlso ifetch <> maxRows
            ' Each value comes with an IsNull flag that decides below whether the row gets the
            ' value or DBNull.
            m_JobPartID = dsDefault.Db.GetInt64(aJobPartsSelect2, 0, m__JobPartIDIsNull)
            m_PartNumber = dsDefault.Db.GetString(aJobPartsSelect2, 1, m__PartNumberIsNull)
            m_PartName = dsDefault.Db.GetString(aJobPartsSelect2, 2, m__PartNameIsNull)
            m_PartDescription = dsDefault.Db.GetString(aJobPartsSelect2, 3, m__PartDescriptionIsNull)
            m_JobPartLength = dsDefault.Db.GetDecimal(aJobPartsSelect2, 4, m__JobPartLengthIsNull)
            m_JobPartWeld1 = dsDefault.Db.GetInt64(aJobPartsSelect2, 5, m__JobPartWeld1IsNull)
            m_JobPartWeld2 = dsDefault.Db.GetInt64(aJobPartsSelect2, 6, m__JobPartWeld2IsNull)
            m_JobPartWeld3 = dsDefault.Db.GetInt64(aJobPartsSelect2, 7, m__JobPartWeld3IsNull)
            m_JobPartWeld4 = dsDefault.Db.GetInt64(aJobPartsSelect2, 8, m__JobPartWeld4IsNull)
            m_JobPartWeld5 = dsDefault.Db.GetInt64(aJobPartsSelect2, 9, m__JobPartWeld5IsNull)
            m_JobPartHeatCertificate = dsDefault.Db.GetString(aJobPartsSelect2, 10, m__JobPartHeatCertificateIsNull)
            m_JobPartBatchNumber = dsDefault.Db.GetString(aJobPartsSelect2, 11, m__JobPartBatchNumberIsNull)
            m_PartID = dsDefault.Db.GetInt64(aJobPartsSelect2, 12, m__PartIDIsNull)
            m_JobID = dsDefault.Db.GetInt64(aJobPartsSelect2, 13, m__JobIDIsNull)

            m_PartNumber = dsDefault.Db.GetString(aJobPartsSelect2, 1, m__PartNumberIsNull)
            m_PartName = dsDefault.Db.GetString(aJobPartsSelect2, 2, m__PartNameIsNull)
            m_PartDescription = dsDefault.Db.GetString(aJobPartsSelect2, 3, m__PartDescriptionIsNull)
            ' Only the twelve columns of the Attribute enum are copied into the row.
            rowaJobParts = avwJobPartsSet.aJobParts.NewaJobPartsRow()
            rowaJobParts("JobPartID") = IIf(m__JobPartIDIsNull, Convert.DBNull, m_JobPartID)
            rowaJobParts("PartNumber") = IIf(m__PartNumberIsNull, Convert.DBNull, m_PartNumber)
            rowaJobParts("PartName") = IIf(m__PartNameIsNull, Convert.DBNull, m_PartName)
            rowaJobParts("PartDescription") = IIf(m__PartDescriptionIsNull, Convert.DBNull, m_PartDescription)
            rowaJobParts("JobPartLength") = IIf(m__JobPartLengthIsNull, Convert.DBNull, m_JobPartLength)
            rowaJobParts("JobPartWeld1") = IIf(m__JobPartWeld1IsNull, Convert.DBNull, m_JobPartWeld1)
            rowaJobParts("JobPartWeld2") = IIf(m__JobPartWeld2IsNull, Convert.DBNull, m_JobPartWeld2)
            rowaJobParts("JobPartWeld3") = IIf(m__JobPartWeld3IsNull, Convert.DBNull, m_JobPartWeld3)
            rowaJobParts("JobPartWeld4") = IIf(m__JobPartWeld4IsNull, Convert.DBNull, m_JobPartWeld4)
            rowaJobParts("JobPartWeld5") = IIf(m__JobPartWeld5IsNull, Convert.DBNull, m_JobPartWeld5)
            rowaJobParts("JobPartHeatCertificate") = IIf(m__JobPartHeatCertificateIsNull, Convert.DBNull, m_JobPartHeatCertificate)
            rowaJobParts("JobPartBatchNumber") = IIf(m__JobPartBatchNumberIsNull, Convert.DBNull, m_JobPartBatchNumber)
            ' The row goes into the target set's aJobParts table.
            Me.AddRowAjobparts()

            ifetch = ifetch + 1
            ' The command's HasMoreRows is refreshed from Read, feeding the loop condition.
            cmaJobPartsSelect2.HasMoreRows = aJobPartsSelect2.Read()
        End While

        ' The reader is closed before the data store is disposed.
        aJobPartsSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()

        ' The single dsDefault instance of this adapter is disposed after each operation.
        dsDefault.Dispose()

    End Sub

    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so a filled table shows no pending inserts.
    ''' </summary>
    Private Sub AddRowAjobparts()
        avwJobPartsSet.aJobParts.AddaJobPartsRow(rowaJobParts)
        rowaJobParts.AcceptChanges()
    End Sub

    Private Sub Init_order_Ajobparts()
        ' An empty list, so a new adapter orders by default until entries are added.
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Member order must match attributeNames, because each member's numeric value indexes that
    ''' array.
    ''' </summary>
    Public Enum Attribute
        JobPartID
        PartNumber
        PartName
        PartDescription
        JobPartLength
        JobPartWeld1
        JobPartWeld2
        JobPartWeld3
        JobPartWeld4
        JobPartWeld5
        JobPartHeatCertificate
        JobPartBatchNumber
    End Enum
    ''' <summary>
    ''' TM1 is the alias of aJobParts and T2 of aParts in the row queries, so these strings fit into
    ''' their ORDER BY clauses.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[JobPartID]", "T2.[PartNumber]", "T2.[PartName]", "T2.[PartDescription]", "TM1.[JobPartLength]", "TM1.[JobPartWeld1]", "TM1.[JobPartWeld2]", "TM1.[JobPartWeld3]", "TM1.[JobPartWeld4]", "TM1.[JobPartWeld5]", "TM1.[JobPartHeatCertificate]", "TM1.[JobPartBatchNumber]"}

    ' Returns the attribute name for the specified attribute
    Public Shared Function GetAttributeName(ByVal attribute As avwJobPartsDataAdapter.Attribute) As String
        ' The enum value is used directly as the array index.
        Return (attributeNames(attribute))
    End Function
    Public Sub New()
        Init_order_Ajobparts()
        ' With the empty list both strings start as "".
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)


    End Sub

    ''' <summary>
    ''' Resets all per-call working state; runs at the start of each typed fill and of
    ''' GetRecordCount.
    ''' </summary>
    Private Sub Initialize()
        ' Initialize resource manager and other objects

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8lngJobI = 0
        AV9lngPart = 0

        scmdbuf = ""

        sWhereString = ""

        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__JobPartIDIsNull = False
        m_JobPartID = 0
        m__PartNumberIsNull = False
        m_PartNumber = ""
        m__PartNameIsNull = False
        m_PartName = ""
        m__PartDescriptionIsNull = False
        m_PartDescription = ""
        m__JobPartLengthIsNull = False
        m_JobPartLength = 0
        m__JobPartWeld1IsNull = False
        m_JobPartWeld1 = 0
        m__JobPartWeld2IsNull = False
        m_JobPartWeld2 = 0
        m__JobPartWeld3IsNull = False
        m_JobPartWeld3 = 0
        m__JobPartWeld4IsNull = False
        m_JobPartWeld4 = 0
        m__JobPartWeld5IsNull = False
        m_JobPartWeld5 = 0
        m__JobPartHeatCertificateIsNull = False
        m_JobPartHeatCertificate = ""
        m__JobPartBatchNumberIsNull = False
        m_JobPartBatchNumber = ""
        m__PartIDIsNull = False
        m_PartID = 0
        m__JobIDIsNull = False
        m_JobID = 0

        ' When no transaction was set explicitly, the one stored for this thread under
        ' DeklaritTransaction.TransactionSlotName is used, read afresh on each fill, so fills on
        ' that thread join it.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the assignment because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If

    End Sub

    ' Module generator variables

    ' subroutine parameters
    Private AV8lngJobI As Long
    ''' <summary>
    ''' AV8lngJobI and AV9lngPart hold the ids of the current fill; zero means no filter on that
    ''' column.
    ''' </summary>
    Private AV9lngPart As Long
    Private scmdbuf As String
    ''' <summary>
    ''' Condition text without the WHERE keyword, rebuilt by each query builder.
    ''' </summary>
    Private sWhereString As String
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Either "" or " WHERE " plus the conditions, appended directly after the FROM clause.
    ''' </summary>
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String

    'Primary key column attributes variables
    Private m__JobPartIDIsNull As Boolean
    ''' <summary>
    ''' Values of the row being copied, paired with IsNull flags; overwritten for each row and reset
    ''' by Initialize.
    ''' </summary>
    Private m_JobPartID As Long
    Private m__PartNumberIsNull As Boolean
    Private m_PartNumber As String
    Private m__PartNameIsNull As Boolean
    Private m_PartName As String
    Private m__PartDescriptionIsNull As Boolean
    Private m_PartDescription As String
    Private m__JobPartLengthIsNull As Boolean
    Private m_JobPartLength As Decimal
    Private m__JobPartWeld1IsNull As Boolean
    Private m_JobPartWeld1 As Long
    Private m__JobPartWeld2IsNull As Boolean
    Private m_JobPartWeld2 As Long
    Private m__JobPartWeld3IsNull As Boolean
    Private m_JobPartWeld3 As Long
    Private m__JobPartWeld4IsNull As Boolean
    Private m_JobPartWeld4 As Long
    Private m__JobPartWeld5IsNull As Boolean
    Private m_JobPartWeld5 As Long
    Private m__JobPartHeatCertificateIsNull As Boolean
    Private m_JobPartHeatCertificate As String
    Private m__JobPartBatchNumberIsNull As Boolean
    Private m_JobPartBatchNumber As String
    Private m__PartIDIsNull As Boolean
    Private m_PartID As Long
    Private m__JobIDIsNull As Boolean
    Private m_JobID As Long

    ''' <summary>
    ''' Created once per adapter instance from Configuration.ConnectionString with a SQL Server 2005
    ''' handler, and shared by every call on this instance.
    ''' </summary>
    Dim dsDefault As DataStore = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager

    Private resourceManagerTables As System.Resources.ResourceManager

    ' Connection variables
    Private connDefault As ReadWriteConnection

    ''' <summary>
    ''' Select1 runs the COUNT query of GetInternalRecordCount; Select2 runs the row query of
    ''' executePrivate.
    ''' </summary>
    Private cmaJobPartsSelect1 As ReadWriteCommand
    Private aJobPartsSelect1 As IDataReader
    Private cmaJobPartsSelect2 As ReadWriteCommand
    Private aJobPartsSelect2 As IDataReader

    ' Dataset rows
    Private rowaJobParts As avwJobPartsDataSet.aJobPartsRow
End Class
