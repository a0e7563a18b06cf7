' Reads rows of the aClientSupply table into the aClientSupply table of an avwClientSupplyDataSet.
' Rows are filtered by part number text, part description text and, when it is non-zero, a job ID,
' and the result can be paged and sorted by a caller-built Order list. The public Fill and
' FillPage overloads call Initialize, store the filter values in the fill parameters and the AV
' fields, and rebuild the ORDER BY strings from Order. They then call executePrivate, which writes
' the SQL text, runs it on the data store's connection and copies each reader row into a new
' accepted data row. GetRecordCount runs a COUNT(*) query with the same filters, Cleanup disposes
' the data store after each query, and Update throws.
Imports System.Text
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Configuration
Imports Deklarit.Utils

Public Class avwClientSupplyDataAdapter
    Implements System.Data.IDataAdapter, IavwClientSupplyDataAdapter
#Region " Public overridable properties and methods "

#Region " Enumerations "

    ''' <summary>
    ''' Each member's integer value indexes attributeNames, so ClientSupplyID (0) maps to
    ''' "TM1.[ClientSupplyID]"; members and array entries must stay in the same order.
    ''' </summary>
    Public Enum Attribute
        ClientSupplyID
        ClientSupplyDate
        ClientSupplySupplier
        ClientSupplyDeliveryDocket
        ClientSupplyInvoiceNo
        ClientSupplyQuantity
        ClientSupplyPartNumber
        ClientSupplyPartDescription
        ClientSupplyHeatNumber
        ClientSupplyQuantityUsed
        ClientSupplyIsReturn
    End Enum

    ''' <summary>
    ''' One sort key for the Order list; GetOrderString reads its column text and direction.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column text is copied when the object is built, so assigning OrderAttributeName
            ' later does not change what GetOrderString emits.
            OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        ''' <summary>
        ''' Same as the two-argument constructor with ascending order.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Order starts empty, so both order strings start empty; Fill and FillPage rebuild them from
    ''' Order, so keys added after construction apply on the next fill.
    ''' </summary>
    Public Sub New()
        Init_order_Aclientsupply()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Setting a transaction clears m_TransactionFromSlot, so Initialize keeps this value instead
    ''' of reading the thread's data slot.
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

    ''' <summary>
    ''' Every element must be an OrderAttribute, because GetOrderString casts each element in its
    ''' For Each; a Nothing list makes GetOrderString fail on ListOrder.Count.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get

        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

    ''' <summary>
    ''' When AscendingOrder is False every key's direction is flipped. For [Date ascending, ID
    ''' descending], True gives " ORDER BY  TM1.[ClientSupplyDate],  TM1.[ClientSupplyID] DESC" and
    ''' False gives " ORDER BY  TM1.[ClientSupplyDate] DESC,  TM1.[ClientSupplyID]"; an empty list
    ''' gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim strSep As String = ""
        If ListOrder.Count > 0 Then strSep = " ORDER BY "

        For Each OrdAtt As OrderAttribute In ListOrder
            If OrdAtt.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & strSep & " " & OrdAtt.OrderAttributeString
            Else
                strOrder = strOrder & strSep & " " & OrdAtt.OrderAttributeString & " DESC"
            End If
            ' Only the first key is preceded by ORDER BY; each later key is preceded by a comma.
            strSep = ", "
        Next
        Return strOrder
    End Function

    ' Implementation of IDataAdapter

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The getter returns a fixed value and the setter discards what it is given.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Fixed like MissingMappingAction; assigned values are ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is built on every read, so mappings added to the returned collection
    ''' are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables the dataset already holds; schemaType is not used and no schema is read
    ''' from the database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal [dataSet] As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    Public Overridable Function Update(ByVal [dataSet] As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException() ' No update command for aClientSupply!
    End Function
    ''' <summary>
    ''' The three parameters are created once through the SqlClient provider factory and the same
    ''' array is returned afterwards. Because of this, values written by SetFillParameters stay
    ''' visible to callers and are reused by the Fill and FillPage overloads that take only a
    ''' dataset.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim intJobIDParam As DbParameter = factory.CreateParameter()
            intJobIDParam.ParameterName = "intJobID"
            intJobIDParam.DbType = DbType.Int64

            Dim strPartNumberParam As DbParameter = factory.CreateParameter()
            strPartNumberParam.ParameterName = "strPartNumber"
            strPartNumberParam.DbType = DbType.AnsiString

            Dim strPartDescriptionParam As DbParameter = factory.CreateParameter()
            strPartDescriptionParam.ParameterName = "strPartDescription"
            strPartDescriptionParam.DbType = DbType.AnsiString

            ' Index order is relied on elsewhere: 0 is the job ID, 1 the part number and 2 the
            ' part description.
            fillDataParameters = New DbParameter() {intJobIDParam, strPartNumberParam, strPartDescriptionParam}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Creates the parameter array on first use so the three indexed writes below always have a
    ''' target.
    ''' </summary>
    Private Sub SetFillParameters(ByVal intJobID As Long, ByVal strPartNumber As String, ByVal strPartDescription As String)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = intJobID
        fillDataParameters(1).Value = strPartNumber
        fillDataParameters(2).Value = strPartDescription
    End Sub

    ''' <summary>
    ''' Returns 0 whatever the number of rows read. Initialize must run first, because it resets the
    ''' AV fields and picks the transaction that the connection below is opened with.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwClientSupplyDataSet, ByVal intJobID As Long, ByVal strPartNumber As String, ByVal strPartDescription As String) As Integer Implements IavwClientSupplyDataAdapter.Fill
        Initialize()
        ' The connection is requested with the current transaction, so the read takes part in it.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwClientSupplySet = dataSet
        SetFillParameters(intJobID, strPartNumber, strPartDescription)
        ' executePrivate builds its WHERE clause from these fields; the fill parameters are stored
        ' for later reuse and are not bound to the SQL text.
        AV8intJobI = intJobID
        AV9strPart = strPartNumber
        AV10strPar = strPartDescription
        ' Recomputed on each call so changes to Order since the last fill take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' startRow 0 with maxRows -1 selects the unpaged query, and the copy loop's iCount <>
            ' maxRows test never ends it early.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the data store is disposed on every path.
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow is the number of matching rows to skip and maxRows the page size; startRow 20 with
    ''' maxRows 10 returns rows 21 through 30 of the ordered result.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwClientSupplyDataSet, ByVal intJobID As Long, ByVal strPartNumber As String, ByVal strPartDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwClientSupplyDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwClientSupplySet = dataSet
        SetFillParameters(intJobID, strPartNumber, strPartDescription)
        AV8intJobI = intJobID
        AV9strPart = strPartNumber
        AV10strPar = strPartDescription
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
    ''' Counts rows with the same filters as Fill; Order has no effect on the count.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal intJobID As Long, ByVal strPartNumber As String, ByVal strPartDescription As String) As Integer Implements IavwClientSupplyDataAdapter.GetRecordCount
        Try
            Initialize()
            ' Storing the values here lets a later Fill(dataSet) or FillPage(dataSet, ...) reuse
            ' these filters.
            SetFillParameters(intJobID, strPartNumber, strPartDescription)
            Return GetInternalRecordCount(intJobID, strPartNumber, strPartDescription)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Builds and runs its own COUNT(*) text, and leaves the count in m_RecordCount as well as
    ''' returning it.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal intJobID As Long, ByVal strPartNumber As String, ByVal strPartDescription As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        scmdbuf = "SELECT COUNT(*) FROM [aClientSupply]"
        ' Each filter value is written into the SQL literal after StringReplace doubles its
        ' apostrophes. It is right-trimmed, padded with % to 250 characters by StringUtil.PadRight
        ' and wrapped in '%' on both sides, so a row matches when its column contains the text.
        ' Rows whose column is NULL never match LIKE.
        scmdbuf = scmdbuf & " WHERE ([ClientSupplyPartNumber] like '%' + '" + StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(strPartNumber, "'", "''")), 250, "%") + "' + '%')"
        scmdbuf = scmdbuf & " and ([ClientSupplyPartDescription] like '%' + '" + StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(strPartDescription, "'", "''")), 250, "%") + "' + '%')"
        sWhereString = ""
        ' A job ID of 0 means no job filter; any other value adds an equality test on JobID.
        If intJobID <> 0 Then
            sWhereString = sWhereString & " and ([JobID] = " + StringUtil.Str(intJobID, 12, 0) + ")"
        End If
        scmdbuf &= sWhereString

        cmaClientSupplySelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaClientSupplySelect1.ErrorMask = cmaClientSupplySelect1.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKey
        aClientSupplySelect1 = cmaClientSupplySelect1.FetchData()
        ' A NULL count is reported as 0.
        If aClientSupplySelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            ' The count is read as a 32-bit integer.
            m_RecordCount = aClientSupplySelect1.GetInt32(0)
        End If
        aClientSupplySelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other DataSet gets a new typed set, which is filled
    ''' and then merged into it, and the call returns 0. Both paths reuse the stored fill
    ''' parameters, so an ArgumentException comes back when no filter values were set before.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwClientSupplyDataAdapter.Fill
        avwClientSupplySet = TryCast(dataSet, avwClientSupplyDataSet)
        If (Not avwClientSupplySet Is Nothing) Then
            Return Fill(avwClientSupplySet)
        Else
            avwClientSupplySet = New avwClientSupplyDataSet()
            Fill(avwClientSupplySet)
            dataSet.Merge(avwClientSupplySet)
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Paged counterpart of Fill(DataSet): typed sets are filled directly, and others are filled
    ''' through a temporary typed set that is merged in.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwClientSupplyDataAdapter.FillPage
        avwClientSupplySet = TryCast(dataSet, avwClientSupplyDataSet)
        If (Not avwClientSupplySet Is Nothing) Then
            Return FillPage(avwClientSupplySet, startRow, maxRows)
        Else
            avwClientSupplySet = New avwClientSupplyDataSet()
            FillPage(avwClientSupplySet, startRow, maxRows)
            dataSet.Merge(avwClientSupplySet)
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Reuses the values held in the fill parameters and throws ArgumentException if the
    ''' parameters were never created or a Value was never set. The first must parse as a Long.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwClientSupplyDataSet) As Integer Implements IavwClientSupplyDataAdapter.Fill
        ' Value.ToString is parsed as a Long, so a job ID value that does not parse makes
        ' Long.Parse throw.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Same guard and reuse as Fill(dataSet), with the paging bounds passed through.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwClientSupplyDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwClientSupplyDataAdapter.FillPage
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), fillDataParameters(1).Value.ToString, fillDataParameters(2).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
#End Region

#Region " Protected overridable properties and methods "
    ''' <summary>
    ''' Requires connDefault, avwClientSupplySet, the AV filter fields and orderString to have been
    ''' set by Fill or FillPage. A maxRows of 0 or more selects a paged query; a negative maxRows
    ''' reads every matching row.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        '
        ' Property: Where
        '
        m_WhereString = ""
        ' Same LIKE patterns as the count query, qualified with the TM1 table alias.
        m_WhereString = m_WhereString & " WHERE (TM1.[ClientSupplyPartNumber] like '%' + '" + StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(AV9strPart, "'", "''")), 250, "%") + "' + '%')"
        m_WhereString = m_WhereString & " and (TM1.[ClientSupplyPartDescription] like '%' + '" + StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(AV10strPar, "'", "''")), 250, "%") + "' + '%')"
        sWhereString = ""
        If AV8intJobI <> 0 Then
            sWhereString = sWhereString & " and (TM1.[JobID] = " + StringUtil.Str(AV8intJobI, 12, 0) + ")"
        End If
        m_WhereString &= sWhereString

        '
        ' Dynamic Order String
        '
        sDynOrderString = ""
        sDynRevOrderString = ""
        ' The caller's order is used only when orderString is not blank.
        If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If

        '
        ' Dynamic Where Separator
        '
        sWhereSep = ""
        If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If

        '
        ' Command String
        '
        If maxRows >= 0 Then
            ' The first page uses TOP; with no caller order it sorts by ClientSupplyID, so maxRows
            ' 25 gives "SELECT TOP 25 ... ORDER BY TM1.[ClientSupplyID]".
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[ClientSupplyID], TM1.[ClientSupplyDate], TM1.[ClientSupplySupplier], TM1.[ClientSupplyDeliveryDocket], TM1.[ClientSupplyInvoiceNo], TM1.[ClientSupplyQuantity], TM1.[ClientSupplyPartNumber], TM1.[ClientSupplyPartDescription], TM1.[ClientSupplyHeatNumber], TM1.[ClientSupplyQuantityUsed], TM1.[ClientSupplyIsReturn], TM1.[JobID] " & _
" FROM [aClientSupply] TM1" & m_WhereString & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[ClientSupplyID] ", sDynOrderString))
            Else
                ' Later pages number the rows with ROW_NUMBER over the same ordering and keep
                ' numbers startRow+1 to startRow+maxRows; startRow 50 with maxRows 25 keeps 51 to
                ' 75. The extra DK_PAGENUM column comes after JobID and is never read.
                scmdbuf = " SELECT * FROM ( " & _
               "SELECT  TM1.[ClientSupplyID], TM1.[ClientSupplyDate], TM1.[ClientSupplySupplier], TM1.[ClientSupplyDeliveryDocket], TM1.[ClientSupplyInvoiceNo], TM1.[ClientSupplyQuantity], TM1.[ClientSupplyPartNumber], TM1.[ClientSupplyPartDescription], TM1.[ClientSupplyHeatNumber], TM1.[ClientSupplyQuantityUsed], TM1.[ClientSupplyIsReturn], TM1.[JobID], " & _
                 "ROW_NUMBER() OVER  ( " & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[ClientSupplyID] ", sDynOrderString)) & " ) AS DK_PAGENUM   " & _
                 "FROM [aClientSupply] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' Without paging, the ORDER BY is added only when Order has keys; otherwise the
            ' server's row order is returned.
            scmdbuf = "SELECT TM1.[ClientSupplyID], TM1.[ClientSupplyDate], TM1.[ClientSupplySupplier], TM1.[ClientSupplyDeliveryDocket], TM1.[ClientSupplyInvoiceNo], TM1.[ClientSupplyQuantity], TM1.[ClientSupplyPartNumber], TM1.[ClientSupplyPartDescription], TM1.[ClientSupplyHeatNumber], TM1.[ClientSupplyQuantityUsed], TM1.[ClientSupplyIsReturn], TM1.[JobID] " & _
                    "FROM [aClientSupply] TM1" & m_WhereString & sDynOrderString
        End If

        ' Using cmaClientSupplySelect2
        cmaClientSupplySelect2 = connDefault.GetCommand(scmdbuf, False)
        cmaClientSupplySelect2.ErrorMask = cmaClientSupplySelect2.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateKey
        ' The loop copies the current row before it calls Read, so when HasMoreRows is True the
        ' reader must already be positioned on the first row.
        aClientSupplySelect2 = cmaClientSupplySelect2.FetchData()

        '
        ' Loop Header
        '
        Dim iCount As Integer = 0
        ' Stops when the rows run out or maxRows rows have been copied; maxRows 0 copies nothing,
        ' and -1 is only stopped by running out of rows.
        While cmaClientSupplySelect2.HasMoreRows AndAlso iCount <> maxRows
            '
            ' Assign source variables from source datareader to program variables
            '
            m_ClientSupplyID = dsDefault.Db.GetInt64(aClientSupplySelect2, 0, m__ClientSupplyIDIsNull)
            m_ClientSupplyDate = dsDefault.Db.GetDateTime(aClientSupplySelect2, 1, m__ClientSupplyDateIsNull)
            m_ClientSupplySupplier = dsDefault.Db.GetString(aClientSupplySelect2, 2, m__ClientSupplySupplierIsNull)
            m_ClientSupplyDeliveryDocket = dsDefault.Db.GetString(aClientSupplySelect2, 3, m__ClientSupplyDeliveryDocketIsNull)
            m_ClientSupplyInvoiceNo = dsDefault.Db.GetString(aClientSupplySelect2, 4, m__ClientSupplyInvoiceNoIsNull)
            m_ClientSupplyQuantity = dsDefault.Db.GetDecimal(aClientSupplySelect2, 5, m__ClientSupplyQuantityIsNull)
            m_ClientSupplyPartNumber = dsDefault.Db.GetString(aClientSupplySelect2, 6, m__ClientSupplyPartNumberIsNull)
            m_ClientSupplyPartDescription = dsDefault.Db.GetString(aClientSupplySelect2, 7, m__ClientSupplyPartDescriptionIsNull)
            m_ClientSupplyHeatNumber = dsDefault.Db.GetString(aClientSupplySelect2, 8, m__ClientSupplyHeatNumberIsNull)
            m_ClientSupplyQuantityUsed = dsDefault.Db.GetDecimal(aClientSupplySelect2, 9, m__ClientSupplyQuantityUsedIsNull)
            m_ClientSupplyIsReturn = dsDefault.Db.GetBoolean(aClientSupplySelect2, 10, m__ClientSupplyIsReturnIsNull)
            m_JobID = dsDefault.Db.GetInt64(aClientSupplySelect2, 11, m__JobIDIsNull)
            ' The row is created from the typed table but is not part of it until
            ' AddRowAclientsupply runs.
            rowaClientSupply = avwClientSupplySet.aClientSupply.NewaClientSupplyRow
            ' A set IsNull flag stores DBNull in the column; otherwise the value read from the
            ' reader is stored.
            rowaClientSupply.Item("ClientSupplyID") = IIf(m__ClientSupplyIDIsNull, Convert.DBNull, m_ClientSupplyID)
            rowaClientSupply.Item("ClientSupplyDate") = IIf(m__ClientSupplyDateIsNull, Convert.DBNull, m_ClientSupplyDate)
            rowaClientSupply.Item("ClientSupplySupplier") = IIf(m__ClientSupplySupplierIsNull, Convert.DBNull, m_ClientSupplySupplier)
            rowaClientSupply.Item("ClientSupplyDeliveryDocket") = IIf(m__ClientSupplyDeliveryDocketIsNull, Convert.DBNull, m_ClientSupplyDeliveryDocket)
            rowaClientSupply.Item("ClientSupplyInvoiceNo") = IIf(m__ClientSupplyInvoiceNoIsNull, Convert.DBNull, m_ClientSupplyInvoiceNo)
            rowaClientSupply.Item("ClientSupplyQuantity") = IIf(m__ClientSupplyQuantityIsNull, Convert.DBNull, m_ClientSupplyQuantity)
            rowaClientSupply.Item("ClientSupplyPartNumber") = IIf(m__ClientSupplyPartNumberIsNull, Convert.DBNull, m_ClientSupplyPartNumber)
            rowaClientSupply.Item("ClientSupplyPartDescription") = IIf(m__ClientSupplyPartDescriptionIsNull, Convert.DBNull, m_ClientSupplyPartDescription)
            rowaClientSupply.Item("ClientSupplyHeatNumber") = IIf(m__ClientSupplyHeatNumberIsNull, Convert.DBNull, m_ClientSupplyHeatNumber)
            rowaClientSupply.Item("ClientSupplyQuantityUsed") = IIf(m__ClientSupplyQuantityUsedIsNull, Convert.DBNull, m_ClientSupplyQuantityUsed)
            rowaClientSupply.Item("ClientSupplyIsReturn") = IIf(m__ClientSupplyIsReturnIsNull, Convert.DBNull, m_ClientSupplyIsReturn)

            AddRowAclientsupply()
            iCount += 1
            ' Advancing here makes the next loop test see whether another row exists.
            cmaClientSupplySelect2.HasMoreRows = aClientSupplySelect2.Read()
        End While
        aClientSupplySelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes dsDefault, the data store that every query of this adapter instance uses.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges marks the added row Unchanged, so filled rows are not seen as pending inserts.
    ''' </summary>
    Private Sub AddRowAclientsupply()
        avwClientSupplySet.aClientSupply.AddaClientSupplyRow(rowaClientSupply)
        rowaClientSupply.AcceptChanges()
    End Sub

    Private Sub Init_order_Aclientsupply()
        Order = New ArrayList
    End Sub

#End Region

#Region " Other code "


    ''' <summary>
    ''' Maps an attribute to its SQL column text; ClientSupplyDate gives "TM1.[ClientSupplyDate]".
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

#End Region

#Region " Private overridable properties and methods "



    ''' <summary>
    ''' Resets every working field before each query so that values from an earlier fill or count do
    ''' not carry over, then chooses the transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance()
        resourceManagerTables = New System.Resources.ResourceManager("Tables", _
            System.Reflection.Assembly.GetExecutingAssembly())
        '
        ' Local Variable Initialization
        '
        AV8intJobI = 0
        AV9strPart = ""
        AV10strPar = ""
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__ClientSupplyIDIsNull = False
        m_ClientSupplyID = 0
        m__ClientSupplyDateIsNull = False
        m_ClientSupplyDate = System.DateTime.MinValue
        m__ClientSupplySupplierIsNull = False
        m_ClientSupplySupplier = ""
        m__ClientSupplyDeliveryDocketIsNull = False
        m_ClientSupplyDeliveryDocket = ""
        m__ClientSupplyInvoiceNoIsNull = False
        m_ClientSupplyInvoiceNo = ""
        m__ClientSupplyQuantityIsNull = False
        m_ClientSupplyQuantity = 0
        m__ClientSupplyPartNumberIsNull = False
        m_ClientSupplyPartNumber = ""
        m__ClientSupplyPartDescriptionIsNull = False
        m_ClientSupplyPartDescription = ""
        m__ClientSupplyHeatNumberIsNull = False
        m_ClientSupplyHeatNumber = ""
        m__ClientSupplyQuantityUsedIsNull = False
        m_ClientSupplyQuantityUsed = 0
        m__ClientSupplyIsReturnIsNull = False
        m_ClientSupplyIsReturn = False
        m__JobIDIsNull = False
        m_JobID = 0
        ' An explicitly set Transaction wins. Otherwise the one stored in the thread's named
        ' data slot is used, and it is read from the slot again on later fills.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' This has to be set after the assignment, because the Transaction setter clears it;
            ' leaving it False would make a slot transaction look explicitly set.
            m_TransactionFromSlot = True
        End If

    End Sub
#End Region

#Region " Private properties "
    ''' <summary>
    ''' The dataset currently being filled; executePrivate adds rows to its aClientSupply table.
    ''' </summary>
    Private avwClientSupplySet As avwClientSupplyDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's data slot instead of the Transaction
    ''' setter.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY text built by GetOrderString, with the directions as given in Order;
    ''' reverseOrderString holds the same keys with each direction flipped.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters As DbParameter()
    ''' <summary>
    ''' Indexed by the Attribute enum's integer values; OrderAttribute and GetAttributeName read it.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[ClientSupplyID]", "TM1.[ClientSupplyDate]", "TM1.[ClientSupplySupplier]", "TM1.[ClientSupplyDeliveryDocket]", "TM1.[ClientSupplyInvoiceNo]", _
  "TM1.[ClientSupplyQuantity]", "TM1.[ClientSupplyPartNumber]", "TM1.[ClientSupplyPartDescription]", "TM1.[ClientSupplyHeatNumber]", "TM1.[ClientSupplyQuantityUsed]", _
  "TM1.[ClientSupplyIsReturn]"}
    '
    ' Variables
    '
    Private rowaClientSupply As avwClientSupplyDataSet.aClientSupplyRow
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Together with AV9strPart and AV10strPar, this holds the filter values that executePrivate
    ''' writes into its WHERE clause.
    ''' </summary>
    Private AV8intJobI As Long
    Private m_ClientSupplyID As Long
    Private m_JobID As Long
    Private m_ClientSupplyQuantity As Decimal
    Private m_ClientSupplyQuantityUsed As Decimal
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    Private m_ClientSupplyDate As DateTime
    Private m__ClientSupplyIDIsNull As Boolean
    Private m__ClientSupplyDateIsNull As Boolean
    Private m__ClientSupplySupplierIsNull As Boolean
    Private m__ClientSupplyDeliveryDocketIsNull As Boolean
    Private m__ClientSupplyInvoiceNoIsNull As Boolean
    Private m__ClientSupplyQuantityIsNull As Boolean
    Private m__ClientSupplyPartNumberIsNull As Boolean
    Private m__ClientSupplyPartDescriptionIsNull As Boolean
    Private m__ClientSupplyHeatNumberIsNull As Boolean
    Private m__ClientSupplyQuantityUsedIsNull As Boolean
    Private m__ClientSupplyIsReturnIsNull As Boolean
    Private m_ClientSupplyIsReturn As Boolean
    Private m__JobIDIsNull As Boolean
    Private AV9strPart As String
    Private AV10strPar As String
    Private m_ClientSupplySupplier As String
    Private m_ClientSupplyDeliveryDocket As String
    Private m_ClientSupplyInvoiceNo As String
    Private m_ClientSupplyPartNumber As String
    Private m_ClientSupplyPartDescription As String
    Private m_ClientSupplyHeatNumber As String

    ''' <summary>
    ''' Created once per adapter instance, using the SQL Server 2005 handler, the configured
    ''' connection string and the transaction slot name.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    ''' <summary>
    ''' Opened by each Fill, FillPage and count with the current transaction, then used to create
    ''' that query's command.
    ''' </summary>
    Private connDefault As Deklarit.Data.ReadWriteConnection

    '
    ' Command Declarations
    '
    Private cmaClientSupplySelect1 As Deklarit.Data.ReadWriteCommand
    Private aClientSupplySelect1 As IDataReader
    Private cmaClientSupplySelect2 As Deklarit.Data.ReadWriteCommand
    Private aClientSupplySelect2 As IDataReader
#End Region
End Class
