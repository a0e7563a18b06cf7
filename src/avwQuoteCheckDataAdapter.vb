' Reads quote IDs from the aQuotes table into the aQuotes table of an avwQuoteCheckDataSet,
' optionally limited to one JobSectionID and optionally paged, and counts the matching rows. Every
' public fill path ends in the typed Fill or FillPage. That method runs Initialize, opens a
' connection from dsDefault under the current transaction, and stores the section value in both
' AV8lngSect and the fill parameter. It then rebuilds the order clauses from Order and lets
' executePrivate build and run the SELECT. Cleanup disposes dsDefault when each call ends, and the
' IDataAdapter write path throws.
Option Strict Off
Option Explicit On 

Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources

Public Class avwQuoteCheckDataAdapter
    Implements IDataAdapter, IavwQuoteCheckDataAdapter

    'Code Generated for String Group [attributeNames] 
    '------------------------------------------------
    '  'TM1.[QuoteID]' 
    '------------------------------------------------
    'End of Code Generated for String Group [attributeNames] 
    '

    Public Enum Attribute
        QuoteID
    End Enum

    ''' <summary>
    ''' SQL column text for each Attribute value, indexed by the enum's integer value, so
    ''' Attribute.QuoteID (0) maps to the first entry; OrderAttribute and GetAttributeName both
    ''' index into it.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[QuoteID]"}


    ''' <summary>
    ''' The dataset the current fill writes into; each typed Fill or FillPage sets it before
    ''' executePrivate adds rows to it.
    ''' </summary>
    Private avwQuoteCheckSet As RalroLix.avwQuoteCheckDataSet


    Public Sub New()
        MyBase.New()
        ' The store is created once here with the SQL Server handler and the configured connection
        ' string; its transaction slot name is the same one Initialize reads from the thread.
        dsDefault = New DataStore(New SqlServer2005Handler(), _
                                       "System.Data.SqlClient", _
                                       Configuration.ConnectionString, _
                                       DeklaritTransaction.TransactionSlotName)
        Init_order_Aquotes()
        ' Order starts empty, so both strings start empty; every fill recomputes them from
        ' whatever Order holds at call time.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub


    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread's named data slot rather than
    ''' assigned by a caller; Initialize re-reads the slot only while this is True or no transaction
    ''' is set.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            ' A caller-assigned transaction stays in place, because clearing the flag stops
            ' Initialize from replacing it with the slot's value.
            Me.m_TransactionFromSlot = False
        End Set
    End Property

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList


    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Builds an ORDER BY clause from OrderAttribute entries; AscendingOrder True keeps each
    ''' entry's direction and False flips it. Example: one QuoteID entry with ascending False gives
    ''' " ORDER BY  TM1.[QuoteID] DESC" when called with True and " ORDER BY  TM1.[QuoteID]" with
    ''' False. An empty list returns an empty string, and an entry that is not an OrderAttribute
    ''' makes the cast throw.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim res As String = ""
        Dim separator As String = ""
        Dim Attr As OrderAttribute
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        Dim enumerator As IEnumerator = ListOrder.GetEnumerator()
        Do While enumerator.MoveNext()
            Attr = CType(enumerator.Current, OrderAttribute)
            If Attr.OrderAttributeAscending = AscendingOrder Then
                res = res + separator + " " + Attr.OrderAttributeString
            Else
                res = res + separator + " " + Attr.OrderAttributeString + " DESC"
            End If
            ' After the first entry the leading ORDER BY gives way to a comma, so two entries a
            ' and b give " ORDER BY  a,  b".
            separator = ", "
        Loop
        Return res
    End Function


    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The SQL column text is resolved here at construction and kept in the field.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub


        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class 'OrderAttribute

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' The mapping and schema actions are fixed; values assigned through the setters are
            ' not stored.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)

        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)

        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every read, so mappings added to it are not
            ' kept.
            Dim mappings As System.Data.Common.DataTableMappingCollection = _
            New System.Data.Common.DataTableMappingCollection
            Return mappings
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables the dataset already holds, copied into an array; the database is not
        ' queried and schemaType is not used.
        Dim datatables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(datatables, 0)
        Return datatables
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' The adapter only reads, so any attempt to write changes back throws.
        Throw New System.InvalidOperationException()
    End Function

    ''' <summary>
    ''' Single-element parameter array, created on first use; its Value holds the section filter
    ''' between SetFillParameters and the Fill and FillPage overloads that take no section.
    ''' </summary>
    Dim fillDataParameters() As System.Data.Common.DbParameter


    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' The same array is returned on every call, so a caller can set the lngSectionID value on
        ' it and then call Fill(dataSet) or FillPage(dataSet, ...) without passing the section.
        If fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory
            factory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim p0 As System.Data.Common.DbParameter = factory.CreateParameter
            p0.ParameterName = "lngSectionID"
            p0.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {p0}
        End If


        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal lngSectionID As Int64)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' The array is created first when needed, so index 0 always exists here.
        fillDataParameters(0).Value = lngSectionID
    End Sub

    ''' <summary>
    ''' Fills the whole result set: startRow 0 and maxRows -1 tell executePrivate to use the unpaged
    ''' query with no row limit. Always returns 0, not the number of rows.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwQuoteCheckDataSet, ByVal lngSectionID As Int64) As Integer Implements IavwQuoteCheckDataAdapter.Fill
        Initialize()
        ' The connection is taken after Initialize, which may have just loaded
        ' daCurrentTransaction from the thread slot.
        connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.avwQuoteCheckSet = dataSet
        SetFillParameters(lngSectionID)
        ' ASSIGN INPUT PARAMETERS.
        AV8lngSect = lngSectionID
        ' Order is read again here, so changes made after construction take effect.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            Me.executePrivate(0, -1)
        Finally
            ' Runs even when the query throws; executePrivate also calls Cleanup on its normal
            ' path.
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwQuoteCheckDataSet, ByVal lngSectionID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteCheckDataAdapter.FillPage

        Initialize()
        connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        Me.avwQuoteCheckSet = dataSet
        SetFillParameters(lngSectionID)
        ' ASSIGN INPUT PARAMETERS.
        AV8lngSect = lngSectionID
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            ' startRow is zero-based. maxRows 0 returns no rows, and a negative maxRows ignores
            ' startRow and returns every row.
            Me.executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Counts rows with the same JobSectionID filter the fills use. It also stores lngSectionID as
    ''' the fill parameter, so a later Fill without a section uses it.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngSectionID As Int64) As Integer Implements IavwQuoteCheckDataAdapter.GetRecordCount

        Try
            Initialize()
            SetFillParameters(lngSectionID)
            Return GetInternalRecordCount(lngSectionID)
        Finally
            Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount(ByVal lngSectionID As Int64) As Integer

        connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' The count query uses the table without the TM1 alias, so the filter column is written
        ' unqualified.
        scmdbuf = "SELECT COUNT(*) FROM [aQuotes]"
        sWhereString = ""

        ' ASSIGN INPUT PARAMETERS.
        If (Not lngSectionID = 0) Then

            ' sWhereString was just cleared, so this test fails and the else branch writes the
            ' condition without a leading and. A section of 0 adds no condition, and the count
            ' then covers the whole table.
            If (Not ("".TrimEnd(" ".ToCharArray()) = sWhereString.TrimEnd(" ".ToCharArray()))) Then
                sWhereString = sWhereString + " and ([JobSectionID] = " + StringUtil.Str(lngSectionID, 12, 0) + ")"
            Else
                sWhereString = sWhereString + " ([JobSectionID] = " + StringUtil.Str(lngSectionID, 12, 0) + ")"
            End If
        End If

        If (Not ("".TrimEnd(" ".ToCharArray()) = sWhereString.TrimEnd(" ".ToCharArray()))) Then
            scmdbuf = scmdbuf + " WHERE " + sWhereString
        End If

        ' FETCH DATA FROM CURSOR.

        Me.cmaQuotesSelect1 = connDefault.GetCommand(scmdbuf, False)
        Me.cmaQuotesSelect1.ErrorMask = Me.cmaQuotesSelect1.ErrorMask Or ErrorMask.NoDataFound
        aQuotesSelect1 = Me.cmaQuotesSelect1.FetchData()
        ' A NULL count is read as 0.
        If aQuotesSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aQuotesSelect1.GetInt32(0)
        End If
        aQuotesSelect1.Close()

        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Accepts any DataSet. A typed avwQuoteCheckDataSet is filled directly; any other set gets a
    ''' new typed set filled and merged into it. Both paths need a section value already stored in
    ''' the fill parameter, and the untyped path returns 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer

        avwQuoteCheckSet = TryCast(dataSet, avwQuoteCheckDataSet)
        If Not (avwQuoteCheckSet Is Nothing) Then
            Return Fill(avwQuoteCheckSet)
        Else
            avwQuoteCheckSet = new avwQuoteCheckDataSet()
            Fill(avwQuoteCheckSet)
            dataSet.Merge(avwQuoteCheckSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Explicit IDataAdapter.Fill routes to the public untyped overload.
    ''' </summary>
    Private Function System_Data_IDataAdapter_Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill

        Return Me.Fill(dataSet)

    End Function

    Private Function IavwQuoteCheckDataAdapter_Fill(ByVal dataSet As DataSet) As Integer Implements IavwQuoteCheckDataAdapter.Fill

        Return Me.Fill(dataSet)

    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteCheckDataAdapter.FillPage

        avwQuoteCheckSet = TryCast(dataSet, avwQuoteCheckDataSet)
        If Not (avwQuoteCheckSet Is Nothing) Then
            Return FillPage(avwQuoteCheckSet, startRow, maxRows)
        Else
            avwQuoteCheckSet = new avwQuoteCheckDataSet()
            FillPage(avwQuoteCheckSet, startRow, maxRows)
            dataSet.Merge(avwQuoteCheckSet)
            Return 0
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As avwQuoteCheckDataSet) As Integer Implements IavwQuoteCheckDataAdapter.Fill
        ' Throws ArgumentException unless a section value was stored earlier, by a typed fill, by
        ' GetRecordCount, or by a caller setting the parameter from GetFillParameters. The value
        ' passes through ToString and Long.Parse, so a non-numeric value throws FormatException.
        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
    Public Overridable Function FillPage(ByVal dataSet As avwQuoteCheckDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteCheckDataAdapter.FillPage
        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds and runs the SELECT from AV8lngSect, orderString and reverseOrderString, which the
    ''' caller must set first, and appends one row per record to avwQuoteCheckSet.aQuotes.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)


        ' ASSIGN WHERE CONDITION IF NEEDED.
        m_WhereString = ""
        sWhereString = ""
        ' ASSIGN INPUT PARAMETERS.
        If (Not AV8lngSect = 0) Then
            If (Not "".TrimEnd(" ".ToCharArray()) = sWhereString.TrimEnd(" ".ToCharArray())) Then
                sWhereString = sWhereString + " and (TM1.[JobSectionID] = " + StringUtil.Str(AV8lngSect, 12, 0) + ")"
            Else
                sWhereString = sWhereString + " (TM1.[JobSectionID] = " + StringUtil.Str(AV8lngSect, 12, 0) + ")"
            End If
        End If


        If (Not "".TrimEnd(" ".ToCharArray()) = sWhereString.TrimEnd(" ".ToCharArray())) Then
            m_WhereString = m_WhereString + " WHERE " + sWhereString
        End If

        ' BUID THE FILTER COMMAND LINE.
        sDynOrderString = ""
        sDynRevOrderString = ""
        If (Not orderString.TrimEnd(" ".ToCharArray()) = "".TrimEnd(" ".ToCharArray())) Then
            sDynOrderString = sDynOrderString + orderString
            sDynRevOrderString = sDynRevOrderString + reverseOrderString
        End If
        sWhereSep = ""

        If (Not m_WhereString.TrimEnd(" ".ToCharArray()) = "".TrimEnd(" ".ToCharArray())) Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If

        ' There are three query shapes. With maxRows >= 0 and startRow 0 the query uses TOP. With
        ' maxRows >= 0 and a later start it numbers rows with ROW_NUMBER and keeps a window. A
        ' negative maxRows selects everything. The two limited forms order by QuoteID when Order
        ' is empty.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString + _
                    "  TM1.[QuoteID], TM1.[JobSectionID]  FROM [aQuotes] TM1" + m_WhereString + _
                    CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[QuoteID] ", sDynOrderString), String)
            Else
                ' Example: startRow 20 and maxRows 10 keep DK_PAGENUM 21 through 30, that is, the
                ' 21st to 30th rows in the chosen order.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[QuoteID], TM1.[JobSectionID], ROW_NUMBER() OVER " + _
                          " ( " + CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[QuoteID] ", sDynOrderString), String) + _
                          " ) AS DK_PAGENUM   FROM [aQuotes] TM1 " + _
                          m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + _
                          " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT TM1.[QuoteID], TM1.[JobSectionID] FROM [aQuotes] TM1" + m_WhereString + _
                sDynOrderString
        End If

        Me.cmaQuotesSelect2 = connDefault.GetCommand(scmdbuf, False)
        Me.cmaQuotesSelect2.ErrorMask = Me.cmaQuotesSelect2.ErrorMask Or ErrorMask.NoDataFound
        aQuotesSelect2 = Me.cmaQuotesSelect2.FetchData()
        Dim rowCounter As Integer = 0
        ' rowCounter <> maxRows stops the loop after maxRows rows. With maxRows -1 the counter
        ' never matches, so the loop runs until the reader has no more rows; maxRows 0 adds no
        ' rows.
        Do While Me.cmaQuotesSelect2.HasMoreRows AndAlso rowCounter <> maxRows
            m_QuoteID = dsDefault.Db.GetInt64(aQuotesSelect2, 0, m__QuoteIDIsNull)
            m_JobSectionID = dsDefault.Db.GetInt64(aQuotesSelect2, 1, m__JobSectionIDIsNull)
            rowaQuotes = Me.avwQuoteCheckSet.aQuotes.NewaQuotesRow()
            ' ASSIGN OUTPUT PARAMETERS.
            rowaQuotes.Item("QuoteID") = IIf(m__QuoteIDIsNull, Convert.DBNull, m_QuoteID)
            Me.AddRowaQuotes()
            rowCounter = rowCounter + 1
            Me.cmaQuotesSelect2.HasMoreRows = aQuotesSelect2.Read()
        Loop
        aQuotesSelect2.Close()
        ' Disposes dsDefault here, and the calling Fill or FillPage disposes it again in its
        ' Finally.
        Cleanup()

    End Sub


    Protected Sub Cleanup()
        Me.dsDefault.Dispose()
    End Sub

    ' AddRowaQuotes ()
    ' * INSERT A NEW rowaQuotes ROW IN avwQuoteCheckSet DATASET TABLE.
    '
    Private Sub AddRowaQuotes()
        Me.avwQuoteCheckSet.aQuotes.AddaQuotesRow(Me.rowaQuotes)
        ' AcceptChanges marks the row Unchanged, so filled rows do not appear as pending inserts
        ' in the dataset.
        Me.rowaQuotes.AcceptChanges()
    End Sub

    Private Sub Init_order_Aquotes()
        Order = New ArrayList()
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As avwQuoteCheckDataAdapter.Attribute) As String
        Return attributeNames(attribute)
    End Function


    ''' <summary>
    ''' Resets the per-call work fields so values from a previous fill do not carry into the next
    ''' query, then resolves the transaction.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8lngSect = 0
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__QuoteIDIsNull = False
        m_QuoteID = 0
        m__JobSectionIDIsNull = False
        m_JobSectionID = 0

        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            ' Reads the transaction stored in the thread's named slot, which may be Nothing. The
            ' property setter clears m_TransactionFromSlot, so the flag is set to True afterwards
            ' to mark the value as coming from the slot and let the next call refresh it.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub


    ' DESCRIPTION : 
    '   Fields of work data
    ' 

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ''' <summary>
    ''' Section filter read by executePrivate, copied from the fill argument; 0 means unfiltered.
    ''' </summary>
    Private AV8lngSect As Long
    Private cmaQuotesSelect1 As ReadWriteCommand
    Private aQuotesSelect1 As IDataReader
    Private cmaQuotesSelect2 As ReadWriteCommand
    Private aQuotesSelect2 As IDataReader
    Private rowaQuotes As RalroLix.avwQuoteCheckDataSet.aQuotesRow
    Private m_RecordCount As Integer
    Private m_QuoteID As Int64
    Private m_JobSectionID As Int64
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    Private m__QuoteIDIsNull As Boolean
    Private m__JobSectionIDIsNull As Boolean

End Class 'avwQuoteCheckDataAdapter
