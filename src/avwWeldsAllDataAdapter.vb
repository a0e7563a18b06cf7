' Reads the weld rows for one spool from the [aWelds] table into the aWelds table of an
' avwWeldsAllDataSet, and acts as a read-only IDataAdapter. Each Fill or FillPage call first runs
' Initialize to reset per-call state and pick up a transaction. It then opens a connection through
' the DataStore, stores the spool id both in the cached fill parameter array and in AV8lngSpoo,
' and rebuilds the ORDER BY text from Order. Next it calls executePrivate, which builds the SQL
' and copies each reader row into typed fields and then into a new DataRow. Filter and Order are
' instance state that shape every later query, Cleanup disposes the DataStore after each call, and
' the parameterless Fill overloads reuse the spool id stored by an earlier call.
Option Strict On
Option Explicit On 

Imports System.Data.Common
Imports Deklarit.Data

''' <summary>
''' Supports only part of IDataAdapter: schema, mappings and Update are fixed or refused, and all
''' reading goes through the typed Fill and FillPage overloads.
''' </summary>
Public Class avwWeldsAllDataAdapter
    Implements IDataAdapter, IavwWeldsAllDataAdapter

    ''' <summary>
    ''' Target typed dataset for the running fill; each Fill or FillPage overload replaces it, and
    ''' executePrivate adds rows to its aWelds table.
    ''' </summary>
    Private avwWeldsAllSet As avwWeldsAllDataSet
    ''' <summary>
    ''' Transaction passed to GetReadWriteConnection, either set by a caller through Transaction or
    ''' copied from the thread's named data slot by Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot rather than from the
    ''' Transaction setter; the setter clears it so that an explicitly assigned transaction survives
    ''' later Initialize calls.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition keeps the caller's Filter text as given, while filterString holds the form
    ''' produced by QueryHelper.AddFilterString, which is placed directly in front of the spool
    ''' condition in every WHERE clause.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY text built from orderArray by GetOrderString; it is rebuilt at the start of each
    ''' Fill and FillPage, so changes to Order between calls take effect on the next one.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items; the constructor seeds it with SpoolID, WeldOrder and WeldID,
    ''' all ascending.
    ''' </summary>
    Private orderArray As ArrayList


    Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag marks the value as set by the caller, so Initialize will not
            ' overwrite it from the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Must not be Nothing when a fill starts, because GetOrderString reads ListOrder.Count and
    ''' would throw NullReferenceException. The getter returns the same list object, so adding items
    ''' to it changes later queries.
    ''' </summary>
    Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Joins the column strings of the OrderAttribute items into an ORDER BY clause; any item whose
    ''' ascending flag differs from AscendingOrder gets DESC, so passing False flips every
    ''' direction. With the default order and True the result is " ORDER BY  TM1.[SpoolID],
    ''' TM1.[WeldOrder],  TM1.[WeldID]"; with False each of the three columns gains " DESC".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderItem As OrderAttribute
        Dim orderString, keyDelimitation As String
        orderString = ""
        keyDelimitation = ""
        ' The prefix is set only when the list has at least one item, so an empty list returns an
        ' empty string rather than a bare ORDER BY.
        If (ListOrder.Count > 0) Then
            keyDelimitation = " ORDER BY "
        End If
        For Each orderItem In ListOrder
            If (orderItem.OrderAttributeAscending = AscendingOrder) Then
                orderString = orderString & keyDelimitation & " " & orderItem.OrderAttributeString
            Else
                orderString = orderString & keyDelimitation & " " & orderItem.OrderAttributeString & " DESC"
            End If
            ' After the first item the separator becomes a comma, so only the first column carries
            ' the ORDER BY keyword.
            keyDelimitation = ", "
        Next
        Return orderString
    End Function

    ''' <summary>
    ''' Always reports Passthrough; the setter discards the value, so callers cannot change the
    ''' mapping behaviour.
    ''' </summary>
    Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; assigning a value has no effect.
    ''' </summary>
    Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on every read, so mappings a caller adds are not kept and
    ''' have no effect; executePrivate writes every column into aWelds by its name.
    ''' </summary>
    ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim tableMappingCollection As New System.Data.Common.DataTableMappingCollection
            Return tableMappingCollection
        End Get
    End Property


    ''' <summary>
    ''' Adds no schema: it ignores schemaType and returns the dataset's current tables as an array.
    ''' For a dataset with no tables the upper bound Count - 1 is -1, and VB creates a zero-length
    ''' array.
    ''' </summary>
    Overridable Function FillSchema(ByVal dataSet As DataSet, _
                                    ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ''' <summary>
    ''' The adapter only reads, so any attempt to write changes back raises
    ''' InvalidOperationException.
    ''' </summary>
    Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Database access object created in the constructor; it supplies connections and parameters,
    ''' and Cleanup disposes it after each fill or count.
    ''' </summary>
    Private dsDefault As DataStore
    ''' <summary>
    ''' One-element array, created on first use, that holds the last spool id; the parameterless
    ''' Fill and FillPage overloads read their spool id back from it.
    ''' </summary>
    Dim fillDataParameters() As DbParameter
    ''' <summary>
    ''' Row under construction in executePrivate, handed over to AddRowAwelds.
    ''' </summary>
    Private rowaWelds As avwWeldsAllDataSet.aWeldsRow

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbFactory As DbProviderFactory
            Dim param As DbParameter

            dbFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            param = dbFactory.CreateParameter()
            param.ParameterName = "lngSpoolID"
            param.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {param}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Makes sure the cached array exists before storing the value, so the first call on a new
    ''' instance works without an earlier GetFillParameters.
    ''' </summary>
    Private Sub SetFillParameters( _
        ByVal lngSpoolID As Int64)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngSpoolID
    End Sub

    ''' <summary>
    ''' Fills all rows for the spool with one query, where maxRows -1 means no limit. It always
    ''' returns 0 rather than the number of rows read, so use GetRecordCount when a count is needed.
    ''' </summary>
    Public Overridable Function Fill( _
        ByVal dataSet As avwWeldsAllDataSet, _
        ByVal lngSpoolID As Int64) As Integer Implements IavwWeldsAllDataAdapter.Fill
        ' Initialize must run first: it resets AV8lngSpoo and the row buffers and resolves the
        ' transaction that the connection request on the next line uses.
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWeldsAllSet = dataSet

        ' Stored here so that a later parameterless Fill or FillPage repeats this spool id.
        SetFillParameters(lngSpoolID)

        ' executePrivate binds this field, not the parameter array, to @lngSpoolID.
        AV8lngSpoo = lngSpoolID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Cleanup also runs at the end of executePrivate; the Finally covers the case where
        ' building or reading the query throws.
        Try
            Me.executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' startRow is zero-based and maxRows caps the number of rows added. With startRow 0 the query
    ''' uses TOP; otherwise it numbers the rows with ROW_NUMBER, so startRow 20 with maxRows 10
    ''' reads row numbers 21 to 30 in the current Order. Returns 0 in every case.
    ''' </summary>
    Public Overridable Function FillPage( _
        ByVal dataSet As avwWeldsAllDataSet, _
        ByVal lngSpoolID As Int64, _
        ByVal startRow As Integer, _
        ByVal maxRows As Integer) As Integer Implements IavwWeldsAllDataAdapter.FillPage
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWeldsAllSet = dataSet

        SetFillParameters(lngSpoolID)

        AV8lngSpoo = lngSpoolID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            Me.executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Counts by spool id and Filter, as Fill does.
    ''' </summary>
    Public Overridable Function GetRecordCount( _
        ByVal lngSpoolID As Int64) As Integer Implements IavwWeldsAllDataAdapter.GetRecordCount
        Dim count As Integer
        Try
            ' SetFillParameters runs after Initialize, as in the filling overloads, so this spool
            ' id becomes the one a later parameterless Fill uses.
            Initialize()
            SetFillParameters(lngSpoolID)
            count = GetInternalRecordCount( _
                lngSpoolID)
        Finally
            Cleanup()
        End Try
        Return count
    End Function

    ''' <summary>
    ''' Counts with the same WHERE text that executePrivate builds, filter first and then the spool
    ''' condition, so the count matches an unpaged Fill for the same Filter.
    ''' </summary>
    Private Function GetInternalRecordCount( _
        ByVal lngSpoolID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' filterString is Nothing when Filter was never set; VB string concatenation treats it as
        ' empty, which leaves only the spool condition.
        Dim sWhere As String = " WHERE " + filterString + "  TM1.[SpoolID] = @lngSpoolID"
        scmdbuf = "SELECT COUNT(*) FROM [aWelds] TM1" + sWhere + "  "
        cmaWeldsSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' Adds the @lngSpoolID parameter only when the command has none, so index 0 in
        ' SetParameter always refers to it.
        If cmaWeldsSelect1.IDbCommand.Parameters.Count = 0 Then 'first time
            cmaWeldsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSpoolID", DbType.Int64))
        End If

        cmaWeldsSelect1.SetParameter(0, lngSpoolID)
        cmaWeldsSelect1.ErrorMask = cmaWeldsSelect1.ErrorMask Or ErrorMask.RecordNotFound
        aWeldsSelect1 = cmaWeldsSelect1.FetchData()

        ' A null scalar counts as 0; otherwise COUNT(*) is read as a 32-bit integer.
        If aWeldsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aWeldsSelect1.GetInt32(0)
        End If
        ' The reader is closed here, while the DataStore itself is disposed in the Finally of
        ' GetRecordCount.
        aWeldsSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Accepts any DataSet. A typed avwWeldsAllDataSet is filled directly; any other dataset
    ''' receives the rows by Merge from a temporary typed set. Both paths need the spool id stored
    ''' by an earlier call, see the typed overload, and both return 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, RalroLix.IavwWeldsAllDataAdapter.Fill
        avwWeldsAllSet = TryCast(dataSet, avwWeldsAllDataSet)
        If (avwWeldsAllSet IsNot Nothing) Then
            Return Fill(avwWeldsAllSet)
        Else
            avwWeldsAllSet = New avwWeldsAllDataSet
            Fill(avwWeldsAllSet)
            ' Merge brings the rows into the caller's dataset and adds the aWelds table there if
            ' it is missing.
            dataSet.Merge(avwWeldsAllSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same dispatch as the DataSet Fill overload, passing startRow and maxRows through unchanged.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldsAllDataAdapter.FillPage
        avwWeldsAllSet = TryCast(dataSet, avwWeldsAllDataSet)
        If (avwWeldsAllSet IsNot Nothing) Then
            Return FillPage(avwWeldsAllSet, startRow, maxRows)
        Else
            avwWeldsAllSet = New avwWeldsAllDataSet
            FillPage(avwWeldsAllSet, startRow, maxRows)
            dataSet.Merge(avwWeldsAllSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The spool id comes from the value last stored by SetFillParameters. Fill, FillPage or
    ''' GetRecordCount with an explicit lngSpoolID must therefore have run on this instance.
    ''' With no parameter array or value yet this throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwWeldsAllDataSet) As Integer Implements IavwWeldsAllDataAdapter.Fill
        If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of the parameterless typed Fill: the spool id is read back from the cached
    ''' parameter array, and a missing array or value raises ArgumentException.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwWeldsAllDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldsAllDataAdapter.FillPage
        If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Public, but it depends on state prepared by Fill or FillPage: connDefault, AV8lngSpoo,
    ''' avwWeldsAllSet and orderString must already be set. A maxRows below 0 selects every row, 0
    ''' or more with startRow 0 uses TOP, and any other case uses the ROW_NUMBER page query.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' The filter text sits directly before the spool condition, the same layout
        ' GetInternalRecordCount uses.
        m_WhereString = " WHERE " + filterString + "  TM1.[SpoolID] = @lngSpoolID"

        If maxRows >= 0 Then
            If startRow = 0 Then
                ' First page: TOP maxRows with the normal ORDER BY. With maxRows 0 this selects
                ' nothing, and the read loop below also stops at once because row already equals
                ' maxRows.
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[WeldID], TM1.[WeldNumber], TM1.[SpoolID], TM1.[WeldDate], TM1.[WeldNote], TM1.[WeldStatus], TM1.[WeldHasHistory], TM1.[WeldIsActive], TM1.[WeldCompleteDate], TM1.[WeldIsInspected], TM1.[WeldInspectedDate], TM1.[WeldIsNDTRequired], TM1.[WeldNDTID], TM1.[WeldNDTReportLocation], TM1.[WeldNDTReportName], TM1.[WeldNDTResultPass], TM1.[WeldNDTResultDNC], TM1.[WeldDrawing], TM1.[WeldProcessID], TM1.[WeldProcedureID], TM1.[WeldPart1HeatNumber], TM1.[WeldPart1HeatCert], TM1.[WeldPart1BatchNumber], TM1.[WeldPart2HeatNumber], TM1.[WeldPart2HeatCert], TM1.[WeldPart2BatchNumber], TM1.[WeldPart1ID], TM1.[WeldPart1Index], TM1.[WeldPart2ID], TM1.[WeldPart2Index], TM1.[WeldOrder], TM1.[WeldPart1Description], TM1.[WeldPart2Description], TM1.[WeldTypeID]  FROM [aWelds] TM1" + _
                    m_WhereString + "" + _
                    orderString + ""

            Else
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    Me.sWhereSep = " WHERE "
                Else
                    Me.sWhereSep = " AND "
                End If

                ' Later pages: the inner query numbers the filtered rows in Order sequence as
                ' DK_PAGENUM, and the outer query keeps the numbers startRow+1 through
                ' startRow+maxRows. ROW_NUMBER OVER requires an ORDER BY in SQL Server, so this
                ' path needs a non-empty Order. SELECT * also returns DK_PAGENUM as a 35th column,
                ' which the loop never reads because it reads columns 0 to 33 by position.
                Me.scmdbuf = " SELECT * FROM ( " + _
                     "SELECT " + " TM1.[WeldID], TM1.[WeldNumber], TM1.[SpoolID], TM1.[WeldDate], TM1.[WeldNote], TM1.[WeldStatus], TM1.[WeldHasHistory], TM1.[WeldIsActive], TM1.[WeldCompleteDate], TM1.[WeldIsInspected], TM1.[WeldInspectedDate], TM1.[WeldIsNDTRequired], TM1.[WeldNDTID], TM1.[WeldNDTReportLocation], TM1.[WeldNDTReportName], TM1.[WeldNDTResultPass], TM1.[WeldNDTResultDNC], TM1.[WeldDrawing], TM1.[WeldProcessID], TM1.[WeldProcedureID], TM1.[WeldPart1HeatNumber], TM1.[WeldPart1HeatCert], TM1.[WeldPart1BatchNumber], TM1.[WeldPart2HeatNumber], TM1.[WeldPart2HeatCert], TM1.[WeldPart2BatchNumber], TM1.[WeldPart1ID], TM1.[WeldPart1Index], TM1.[WeldPart2ID], TM1.[WeldPart2Index], TM1.[WeldOrder], TM1.[WeldPart1Description], TM1.[WeldPart2Description], TM1.[WeldTypeID]" + _
                ", ROW_NUMBER() OVER  ( " + _
                    orderString + " ) AS DK_PAGENUM " + _
                "  FROM [aWelds] TM1 " + _
                m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            ' No limit: every matching row, in Order sequence.
            Me.scmdbuf = "SELECT TM1.[WeldID], TM1.[WeldNumber], TM1.[SpoolID], TM1.[WeldDate], TM1.[WeldNote], TM1.[WeldStatus], TM1.[WeldHasHistory], TM1.[WeldIsActive], TM1.[WeldCompleteDate], TM1.[WeldIsInspected], TM1.[WeldInspectedDate], TM1.[WeldIsNDTRequired], TM1.[WeldNDTID], TM1.[WeldNDTReportLocation], TM1.[WeldNDTReportName], TM1.[WeldNDTResultPass], TM1.[WeldNDTResultDNC], TM1.[WeldDrawing], TM1.[WeldProcessID], TM1.[WeldProcedureID], TM1.[WeldPart1HeatNumber], TM1.[WeldPart1HeatCert], TM1.[WeldPart1BatchNumber], TM1.[WeldPart2HeatNumber], TM1.[WeldPart2HeatCert], TM1.[WeldPart2BatchNumber], TM1.[WeldPart1ID], TM1.[WeldPart1Index], TM1.[WeldPart2ID], TM1.[WeldPart2Index], TM1.[WeldOrder], TM1.[WeldPart1Description], TM1.[WeldPart2Description], TM1.[WeldTypeID] FROM [aWelds] TM1" + _
                    m_WhereString + "" + _
                    orderString + " "
        End If

        ' The column positions read in the loop depend on the column order of these SELECT lists,
        ' which matches attributeNames and the Attribute enum; keep all of them in step when
        ' adding or moving a column.
        Me.cmaWeldsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmaWeldsSelect2.IDbCommand.Parameters.Count = 0 Then 'first time
            cmaWeldsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSpoolID", DbType.Int64))
        End If

        ' Binds AV8lngSpoo, which Fill or FillPage set from their lngSpoolID after Initialize
        ' reset it to 0.
        cmaWeldsSelect2.SetParameter(0, AV8lngSpoo)

        cmaWeldsSelect2.ErrorMask = cmaWeldsSelect2.ErrorMask Or ErrorMask.RecordNotFound


        Dim row As Integer

        aWeldsSelect2 = cmaWeldsSelect2.FetchData()

        row = 0

        ' The loop reads the current row before calling Read, so it relies on the fetched reader
        ' already standing on a row whenever HasMoreRows is true. The row <> maxRows test caps a
        ' page at maxRows rows; with maxRows -1 the counter never matches, and the loop runs until
        ' the reader is exhausted.
        While cmaWeldsSelect2.HasMoreRows _
              AndAlso _
                   (row <> maxRows)
            ' Each Get call returns a typed value, and its third argument is the field's null
            ' flag, which the assignments below read to choose DBNull.
            m_WeldID = dsDefault.Db.GetInt64(aWeldsSelect2, 0, m__WeldIDIsNull)
            m_WeldNumber = dsDefault.Db.GetString(aWeldsSelect2, 1, m__WeldNumberIsNull)
            m_SpoolID = dsDefault.Db.GetInt64(aWeldsSelect2, 2, m__SpoolIDIsNull)
            m_WeldDate = dsDefault.Db.GetDateTime(aWeldsSelect2, 3, m__WeldDateIsNull)
            m_WeldNote = dsDefault.Db.GetString(aWeldsSelect2, 4, m__WeldNoteIsNull)
            m_WeldStatus = dsDefault.Db.GetInt64(aWeldsSelect2, 5, m__WeldStatusIsNull)
            m_WeldHasHistory = dsDefault.Db.GetBoolean(aWeldsSelect2, 6, m__WeldHasHistoryIsNull)
            m_WeldIsActive = dsDefault.Db.GetBoolean(aWeldsSelect2, 7, m__WeldIsActiveIsNull)
            m_WeldCompleteDate = dsDefault.Db.GetDateTime(aWeldsSelect2, 8, m__WeldCompleteDateIsNull)
            m_WeldIsInspected = dsDefault.Db.GetBoolean(aWeldsSelect2, 9, m__WeldIsInspectedIsNull)
            m_WeldInspectedDate = dsDefault.Db.GetDateTime(aWeldsSelect2, 10, m__WeldInspectedDateIsNull)
            m_WeldIsNDTRequired = dsDefault.Db.GetBoolean(aWeldsSelect2, 11, m__WeldIsNDTRequiredIsNull)
            m_WeldNDTID = dsDefault.Db.GetInt64(aWeldsSelect2, 12, m__WeldNDTIDIsNull)
            m_WeldNDTReportLocation = dsDefault.Db.GetString(aWeldsSelect2, 13, m__WeldNDTReportLocationIsNull)
            m_WeldNDTReportName = dsDefault.Db.GetString(aWeldsSelect2, 14, m__WeldNDTReportNameIsNull)
            m_WeldNDTResultPass = dsDefault.Db.GetBoolean(aWeldsSelect2, 15, m__WeldNDTResultPassIsNull)
            m_WeldNDTResultDNC = dsDefault.Db.GetBoolean(aWeldsSelect2, 16, m__WeldNDTResultDNCIsNull)
            m_WeldDrawing = dsDefault.Db.GetString(aWeldsSelect2, 17, m__WeldDrawingIsNull)
            m_WeldProcessID = dsDefault.Db.GetInt64(aWeldsSelect2, 18, m__WeldProcessIDIsNull)
            m_WeldProcedureID = dsDefault.Db.GetInt64(aWeldsSelect2, 19, m__WeldProcedureIDIsNull)
            m_WeldPart1HeatNumber = dsDefault.Db.GetString(aWeldsSelect2, 20, m__WeldPart1HeatNumberIsNull)
            m_WeldPart1HeatCert = dsDefault.Db.GetString(aWeldsSelect2, 21, m__WeldPart1HeatCertIsNull)
            m_WeldPart1BatchNumber = dsDefault.Db.GetString(aWeldsSelect2, 22, m__WeldPart1BatchNumberIsNull)
            m_WeldPart2HeatNumber = dsDefault.Db.GetString(aWeldsSelect2, 23, m__WeldPart2HeatNumberIsNull)
            m_WeldPart2HeatCert = dsDefault.Db.GetString(aWeldsSelect2, 24, m__WeldPart2HeatCertIsNull)
            m_WeldPart2BatchNumber = dsDefault.Db.GetString(aWeldsSelect2, 25, m__WeldPart2BatchNumberIsNull)
            m_WeldPart1ID = dsDefault.Db.GetInt64(aWeldsSelect2, 26, m__WeldPart1IDIsNull)
            m_WeldPart1Index = dsDefault.Db.GetInt32(aWeldsSelect2, 27, m__WeldPart1IndexIsNull)
            m_WeldPart2ID = dsDefault.Db.GetInt64(aWeldsSelect2, 28, m__WeldPart2IDIsNull)
            m_WeldPart2Index = dsDefault.Db.GetInt32(aWeldsSelect2, 29, m__WeldPart2IndexIsNull)
            m_WeldOrder = dsDefault.Db.GetInt32(aWeldsSelect2, 30, m__WeldOrderIsNull)
            m_WeldPart1Description = dsDefault.Db.GetString(aWeldsSelect2, 31, m__WeldPart1DescriptionIsNull)
            m_WeldPart2Description = dsDefault.Db.GetString(aWeldsSelect2, 32, m__WeldPart2DescriptionIsNull)
            m_WeldTypeID = dsDefault.Db.GetInt64(aWeldsSelect2, 33, m__WeldTypeIDIsNull)

            ' NewaWeldsRow creates a detached row with the table's schema; the row joins the table
            ' only in AddRowAwelds.
            rowaWelds = avwWeldsAllSet.aWelds.NewaWeldsRow

            ' IIf evaluates both branches and returns Object, so each column receives either
            ' DBNull or the boxed value, and a null database value never reaches the row as a
            ' default such as 0 or an empty string.
            rowaWelds("WeldID") = IIf(m__WeldIDIsNull, System.Convert.DBNull, m_WeldID)
            rowaWelds("WeldNumber") = IIf(m__WeldNumberIsNull, System.Convert.DBNull, m_WeldNumber)
            rowaWelds("SpoolID") = IIf(m__SpoolIDIsNull, System.Convert.DBNull, m_SpoolID)
            rowaWelds("WeldDate") = IIf(m__WeldDateIsNull, System.Convert.DBNull, m_WeldDate)
            rowaWelds("WeldNote") = IIf(m__WeldNoteIsNull, System.Convert.DBNull, m_WeldNote)
            rowaWelds("WeldStatus") = IIf(m__WeldStatusIsNull, System.Convert.DBNull, m_WeldStatus)
            rowaWelds("WeldHasHistory") = IIf(m__WeldHasHistoryIsNull, System.Convert.DBNull, m_WeldHasHistory)
            rowaWelds("WeldIsActive") = IIf(m__WeldIsActiveIsNull, System.Convert.DBNull, m_WeldIsActive)
            rowaWelds("WeldCompleteDate") = IIf(m__WeldCompleteDateIsNull, System.Convert.DBNull, m_WeldCompleteDate)
            rowaWelds("WeldIsInspected") = IIf(m__WeldIsInspectedIsNull, System.Convert.DBNull, m_WeldIsInspected)
            rowaWelds("WeldInspectedDate") = IIf(m__WeldInspectedDateIsNull, System.Convert.DBNull, m_WeldInspectedDate)
            rowaWelds("WeldIsNDTRequired") = IIf(m__WeldIsNDTRequiredIsNull, System.Convert.DBNull, m_WeldIsNDTRequired)
            rowaWelds("WeldNDTID") = IIf(m__WeldNDTIDIsNull, System.Convert.DBNull, m_WeldNDTID)
            rowaWelds("WeldNDTReportLocation") = IIf(m__WeldNDTReportLocationIsNull, System.Convert.DBNull, m_WeldNDTReportLocation)
            rowaWelds("WeldNDTReportName") = IIf(m__WeldNDTReportNameIsNull, System.Convert.DBNull, m_WeldNDTReportName)
            rowaWelds("WeldNDTResultPass") = IIf(m__WeldNDTResultPassIsNull, System.Convert.DBNull, m_WeldNDTResultPass)
            rowaWelds("WeldNDTResultDNC") = IIf(m__WeldNDTResultDNCIsNull, System.Convert.DBNull, m_WeldNDTResultDNC)
            rowaWelds("WeldDrawing") = IIf(m__WeldDrawingIsNull, System.Convert.DBNull, m_WeldDrawing)
            rowaWelds("WeldProcessID") = IIf(m__WeldProcessIDIsNull, System.Convert.DBNull, m_WeldProcessID)
            rowaWelds("WeldProcedureID") = IIf(m__WeldProcedureIDIsNull, System.Convert.DBNull, m_WeldProcedureID)
            rowaWelds("WeldPart1HeatNumber") = IIf(m__WeldPart1HeatNumberIsNull, System.Convert.DBNull, m_WeldPart1HeatNumber)
            rowaWelds("WeldPart1HeatCert") = IIf(m__WeldPart1HeatCertIsNull, System.Convert.DBNull, m_WeldPart1HeatCert)
            rowaWelds("WeldPart1BatchNumber") = IIf(m__WeldPart1BatchNumberIsNull, System.Convert.DBNull, m_WeldPart1BatchNumber)
            rowaWelds("WeldPart2HeatNumber") = IIf(m__WeldPart2HeatNumberIsNull, System.Convert.DBNull, m_WeldPart2HeatNumber)
            rowaWelds("WeldPart2HeatCert") = IIf(m__WeldPart2HeatCertIsNull, System.Convert.DBNull, m_WeldPart2HeatCert)
            rowaWelds("WeldPart2BatchNumber") = IIf(m__WeldPart2BatchNumberIsNull, System.Convert.DBNull, m_WeldPart2BatchNumber)
            rowaWelds("WeldPart1ID") = IIf(m__WeldPart1IDIsNull, System.Convert.DBNull, m_WeldPart1ID)
            rowaWelds("WeldPart1Index") = IIf(m__WeldPart1IndexIsNull, System.Convert.DBNull, m_WeldPart1Index)
            rowaWelds("WeldPart2ID") = IIf(m__WeldPart2IDIsNull, System.Convert.DBNull, m_WeldPart2ID)
            rowaWelds("WeldPart2Index") = IIf(m__WeldPart2IndexIsNull, System.Convert.DBNull, m_WeldPart2Index)
            rowaWelds("WeldOrder") = IIf(m__WeldOrderIsNull, System.Convert.DBNull, m_WeldOrder)
            rowaWelds("WeldPart1Description") = IIf(m__WeldPart1DescriptionIsNull, System.Convert.DBNull, m_WeldPart1Description)
            rowaWelds("WeldPart2Description") = IIf(m__WeldPart2DescriptionIsNull, System.Convert.DBNull, m_WeldPart2Description)
            rowaWelds("WeldTypeID") = IIf(m__WeldTypeIDIsNull, System.Convert.DBNull, m_WeldTypeID)
            AddRowAwelds()
            row = row + 1
            ' The reader advances last, so the next iteration sees the new row; when Read returns
            ' False the loop ends.
            cmaWeldsSelect2.HasMoreRows = aWeldsSelect2.Read()
        End While

        ' Closes the reader before Cleanup disposes the DataStore.
        aWeldsSelect2.Close()
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the DataStore created in the constructor; it runs after each fill, page and count.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Calling AcceptChanges right after the add marks each loaded row Unchanged, so the dataset
    ''' reports no pending inserts for rows that came from the database.
    ''' </summary>
    Private Sub AddRowAwelds()
        avwWeldsAllSet.aWelds.AddaWeldsRow(rowaWelds)
        rowaWelds.AcceptChanges()
    End Sub


    ''' <summary>
    ''' Setting the filter stores the raw text and its QueryHelper form; the next Fill, FillPage or
    ''' GetRecordCount places the transformed string in its WHERE clause.
    ''' </summary>
    Property Filter() As String Implements IavwWeldsAllDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


    ''' <summary>
    ''' Default order: by spool, then WeldOrder, then WeldID as a tiebreaker, all ascending.
    ''' </summary>
    Private Sub Init_order_Awelds()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.SpoolID, True))
        Order.Add(New OrderAttribute(Attribute.WeldOrder, True))
        Order.Add(New OrderAttribute(Attribute.WeldID, True))
    End Sub

    ''' <summary>
    ''' Maps an Attribute to its qualified column text by using the enum value as an array index,
    ''' for example Attribute.SpoolID, value 2, gives TM1.[SpoolID].
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Values count up from 0 and serve as indexes into attributeNames, so the enum and the array
    ''' must stay in the same order.
    ''' </summary>
    Enum Attribute
        WeldID
        WeldNumber
        SpoolID
        WeldDate
        WeldNote
        WeldStatus
        WeldHasHistory
        WeldIsActive
        WeldCompleteDate
        WeldIsInspected
        WeldInspectedDate
        WeldIsNDTRequired
        WeldNDTID
        WeldNDTReportLocation
        WeldNDTReportName
        WeldNDTResultPass
        WeldNDTResultDNC
        WeldDrawing
        WeldProcessID
        WeldProcedureID
        WeldPart1HeatNumber
        WeldPart1HeatCert
        WeldPart1BatchNumber
        WeldPart2HeatNumber
        WeldPart2HeatCert
        WeldPart2BatchNumber
        WeldPart1ID
        WeldPart1Index
        WeldPart2ID
        WeldPart2Index
        WeldOrder
        WeldPart1Description
        WeldPart2Description
        WeldTypeID
    End Enum

    ''' <summary>
    ''' One ORDER BY term: the column, its direction, and the column text resolved once from
    ''' attributeNames when the term is created.
    ''' </summary>
    Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Shorthand for an ascending term.
        ''' </summary>
        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Column text for each Attribute, in enum order; OrderAttribute and GetAttributeName use it
    ''' when building ORDER BY clauses.
    ''' </summary>
    Private Shared attributeNames() As String = _
        {"TM1.[WeldID]", _
         "TM1.[WeldNumber]", _
         "TM1.[SpoolID]", _
         "TM1.[WeldDate]", _
         "TM1.[WeldNote]", _
         "TM1.[WeldStatus]", _
         "TM1.[WeldHasHistory]", _
         "TM1.[WeldIsActive]", _
         "TM1.[WeldCompleteDate]", _
         "TM1.[WeldIsInspected]", _
         "TM1.[WeldInspectedDate]", _
         "TM1.[WeldIsNDTRequired]", _
         "TM1.[WeldNDTID]", _
         "TM1.[WeldNDTReportLocation]", _
         "TM1.[WeldNDTReportName]", _
         "TM1.[WeldNDTResultPass]", _
         "TM1.[WeldNDTResultDNC]", _
         "TM1.[WeldDrawing]", _
         "TM1.[WeldProcessID]", _
         "TM1.[WeldProcedureID]", _
         "TM1.[WeldPart1HeatNumber]", _
         "TM1.[WeldPart1HeatCert]", _
         "TM1.[WeldPart1BatchNumber]", _
         "TM1.[WeldPart2HeatNumber]", _
         "TM1.[WeldPart2HeatCert]", _
         "TM1.[WeldPart2BatchNumber]", _
         "TM1.[WeldPart1ID]", _
         "TM1.[WeldPart1Index]", _
         "TM1.[WeldPart2ID]", _
         "TM1.[WeldPart2Index]", _
         "TM1.[WeldOrder]", _
         "TM1.[WeldPart1Description]", _
         "TM1.[WeldPart2Description]", _
         "TM1.[WeldTypeID]"}

    ''' <summary>
    ''' Result of the last count query; Initialize resets it to 0.
    ''' </summary>
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Per-row buffers: executePrivate overwrites these and their IsNull flags for every reader row
    ''' before copying them into the DataRow, and Initialize resets them before each call.
    ''' </summary>
    Private m_WeldPart1Index, m_WeldPart2Index, m_WeldOrder As Integer
    Private connDefault As ReadWriteConnection

    Private cmaWeldsSelect1 As ReadWriteCommand
    Private aWeldsSelect1 As IDataReader

    Private cmaWeldsSelect2 As ReadWriteCommand
    Private aWeldsSelect2 As IDataReader

    Private AV8lngSpoo As Int64
    Private m_WeldID, m_SpoolID, m_WeldStatus, m_WeldNDTID, m_WeldProcessID As Int64, m_WeldProcedureID As Int64
    Private m_WeldPart1ID As Int64, m_WeldPart2ID As Int64, m_WeldTypeID As Int64

    ''' <summary>
    ''' Text of the command being built, used by both the count query and the fill queries.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m_WeldDate, m_WeldCompleteDate, m_WeldInspectedDate As DateTime
    Private m__WeldIDIsNull As Boolean
    Private m__WeldNumberIsNull As Boolean
    Private m__SpoolIDIsNull As Boolean
    Private m__WeldDateIsNull As Boolean
    Private m__WeldNoteIsNull As Boolean
    Private m__WeldStatusIsNull As Boolean
    Private m__WeldHasHistoryIsNull As Boolean
    Private m_WeldHasHistory As Boolean
    Private m__WeldIsActiveIsNull As Boolean
    Private m_WeldIsActive As Boolean
    Private m__WeldCompleteDateIsNull As Boolean
    Private m__WeldIsInspectedIsNull As Boolean
    Private m_WeldIsInspected As Boolean
    Private m__WeldInspectedDateIsNull As Boolean
    Private m__WeldIsNDTRequiredIsNull As Boolean
    Private m_WeldIsNDTRequired As Boolean
    Private m__WeldNDTIDIsNull As Boolean
    Private m__WeldNDTReportLocationIsNull As Boolean
    Private m__WeldNDTReportNameIsNull As Boolean
    Private m__WeldNDTResultPassIsNull As Boolean
    Private m_WeldNDTResultPass As Boolean
    Private m__WeldNDTResultDNCIsNull As Boolean
    Private m_WeldNDTResultDNC As Boolean
    Private m__WeldDrawingIsNull As Boolean
    Private m__WeldProcessIDIsNull As Boolean
    Private m__WeldProcedureIDIsNull As Boolean
    Private m__WeldPart1HeatNumberIsNull As Boolean
    Private m__WeldPart1HeatCertIsNull As Boolean
    Private m__WeldPart1BatchNumberIsNull As Boolean
    Private m__WeldPart2HeatNumberIsNull As Boolean
    Private m__WeldPart2HeatCertIsNull As Boolean
    Private m__WeldPart2BatchNumberIsNull As Boolean
    Private m__WeldPart1IDIsNull As Boolean
    Private m__WeldPart1IndexIsNull As Boolean
    Private m__WeldPart2IDIsNull As Boolean
    Private m__WeldPart2IndexIsNull As Boolean
    Private m__WeldOrderIsNull As Boolean
    Private m__WeldPart1DescriptionIsNull As Boolean
    Private m__WeldPart2DescriptionIsNull As Boolean
    Private m__WeldTypeIDIsNull As Boolean
    Private m_WeldNumber, m_WeldNote As String
    Private m_WeldNDTReportLocation, m_WeldNDTReportName, m_WeldDrawing As String
    Private m_WeldPart1HeatNumber As String
    Private m_WeldPart1HeatCert, m_WeldPart1BatchNumber, m_WeldPart2HeatNumber, m_WeldPart2HeatCert, m_WeldPart2BatchNumber As String
    Private m_WeldPart1Description, m_WeldPart2Description As String

    ''' <summary>
    ''' Builds the DataStore for SQL Server through the SqlClient provider, with the configured
    ''' connection string and the transaction slot name, then sets the default order. Every Fill and
    ''' FillPage recomputes the order strings set here.
    ''' </summary>
    Sub New()
        Me.dsDefault = New DataStore( _
            New Deklarit.Data.SqlServer2005Handler, _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)
        Init_order_Awelds()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub


    ''' <summary>
    ''' Resets per-call state before each fill or count, so values from an earlier row or call do
    ''' not carry into the next one. Because AV8lngSpoo is cleared to 0 here, callers must set the
    ''' spool id after this runs.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())


        AV8lngSpoo = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""

        m__WeldIDIsNull = False
        m_WeldID = 0
        m__WeldNumberIsNull = False
        m_WeldNumber = ""
        m__SpoolIDIsNull = False
        m_SpoolID = 0
        m__WeldDateIsNull = False
        m_WeldDate = DateTime.MinValue
        m__WeldNoteIsNull = False
        m_WeldNote = ""
        m__WeldStatusIsNull = False
        m_WeldStatus = 0
        m__WeldHasHistoryIsNull = False
        m_WeldHasHistory = False
        m__WeldIsActiveIsNull = False
        m_WeldIsActive = False
        m__WeldCompleteDateIsNull = False
        m_WeldCompleteDate = DateTime.MinValue
        m__WeldIsInspectedIsNull = False
        m_WeldIsInspected = False
        m__WeldInspectedDateIsNull = False
        m_WeldInspectedDate = DateTime.MinValue
        m__WeldIsNDTRequiredIsNull = False
        m_WeldIsNDTRequired = False
        m__WeldNDTIDIsNull = False
        m_WeldNDTID = 0
        m__WeldNDTReportLocationIsNull = False
        m_WeldNDTReportLocation = ""
        m__WeldNDTReportNameIsNull = False
        m_WeldNDTReportName = ""
        m__WeldNDTResultPassIsNull = False
        m_WeldNDTResultPass = False
        m__WeldNDTResultDNCIsNull = False
        m_WeldNDTResultDNC = False
        m__WeldDrawingIsNull = False
        m_WeldDrawing = ""
        m__WeldProcessIDIsNull = False
        m_WeldProcessID = 0
        m__WeldProcedureIDIsNull = False
        m_WeldProcedureID = 0
        m__WeldPart1HeatNumberIsNull = False
        m_WeldPart1HeatNumber = ""
        m__WeldPart1HeatCertIsNull = False
        m_WeldPart1HeatCert = ""
        m__WeldPart1BatchNumberIsNull = False
        m_WeldPart1BatchNumber = ""
        m__WeldPart2HeatNumberIsNull = False
        m_WeldPart2HeatNumber = ""
        m__WeldPart2HeatCertIsNull = False
        m_WeldPart2HeatCert = ""
        m__WeldPart2BatchNumberIsNull = False
        m_WeldPart2BatchNumber = ""
        m__WeldPart1IDIsNull = False
        m_WeldPart1ID = 0
        m__WeldPart1IndexIsNull = False
        m_WeldPart1Index = 0
        m__WeldPart2IDIsNull = False
        m_WeldPart2ID = 0
        m__WeldPart2IndexIsNull = False
        m_WeldPart2Index = 0
        m__WeldOrderIsNull = False
        m_WeldOrder = 0
        m__WeldPart1DescriptionIsNull = False
        m_WeldPart1Description = ""
        m__WeldPart2DescriptionIsNull = False
        m_WeldPart2Description = ""
        m__WeldTypeIDIsNull = False
        m_WeldTypeID = 0

        ' Only fills an unset Transaction. One taken from the thread's named data slot is read
        ' again on every call on this instance.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread. _
                GetData(System.Threading.Thread. _
                    GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' The flag is set after the assignment because the Transaction setter has just cleared
            ' it.
            m_TransactionFromSlot = True
        End If

    End Sub
End Class
