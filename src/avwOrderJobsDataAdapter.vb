' Loads rows of aOrderJobs, joined to aJobs and xCompanies, into the aOrderJobs table of an
' avwOrderJobsDataSet, filtered by an order ID and, when it is nonzero, by a job ID. The Fill and
' FillPage overloads that take IDs follow one order of steps: they reset per-call state with
' Initialize, take a connection from dsDefault under the current transaction, store the IDs in
' fillDataParameters and in AV8lngOrde and AV9lngJobI, and rebuild the sort strings from Order.
' They then call executePrivate, which builds the SELECT, reads each row into the m_ fields and
' adds it to the table. The overloads without IDs repeat the last stored pair, and GetRecordCount
' runs a COUNT(*) over the same join and filter. Each of these calls ends by disposing the data
' store in a Finally block.
Imports System
Imports System.Collections
Imports System.Configuration
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Threading

Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwOrderJobsDataAdapter
    Implements IDataAdapter

    Implements IavwOrderJobsDataAdapter
    ''' <summary>
    ''' Holds the dataset being filled by the current call; executePrivate and AddRowAorderjobs add
    ''' their rows to its aOrderJobs table.
    ''' </summary>
    Private avwOrderJobsSet As avwOrderJobsDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True while Transaction came from the thread's named data slot, so the next Initialize reads
    ''' the slot again; the Transaction setter clears it, so a transaction set by the caller is
    ''' kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Holds two parameters, the order ID at index 0 and the job ID at index 1; their values are
    ''' the IDs of the last call, and the Fill and FillPage overloads without IDs read them back.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowaOrderJobs As avwOrderJobsDataSet.aOrderJobsRow

    Private m_RecordCount As Integer
    ''' <summary>
    ''' Order and job IDs that executePrivate reads for its WHERE clause. Initialize sets both to
    ''' zero, so the caller must assign them after Initialize and before executePrivate.
    ''' </summary>
    Private AV8lngOrde As Long
    Private AV9lngJobI As Long
    Private m_OrderJobsID As Long
    Private m_JobID As Long
    Private m_OrderID As Long
    Private m_CompanyID As Long
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    Private m_JobDate As DateTime
    ''' <summary>
    ''' Each IsNull flag is set by the matching dsDefault.Db getter for its column and decides
    ''' whether that cell of the new row gets DBNull.
    ''' </summary>
    Private m__OrderJobsIDIsNull As Boolean
    Private m__JobNumberIsNull As Boolean
    Private m__JobDescriptionIsNull As Boolean
    Private m__JobDateIsNull As Boolean
    Private m__CompanyNameIsNull As Boolean
    Private m__JobIDIsNull As Boolean
    Private m__OrderIDIsNull As Boolean
    Private m__CompanyIDIsNull As Boolean
    Private m_JobNumber As String
    Private m_JobDescription As String
    Private m_CompanyName As String
    Private dsDefault As DataStore

    Private resourceManager As Resources.ResourceManager
    Private resourceManagerTables As Resources.ResourceManager


    Private connDefault As ReadWriteConnection

    Private cmaOrderJobsSelect1 As ReadWriteCommand
    Private aOrderJobsSelect1 As IDataReader

    Private cmaOrderJobsSelect2 As ReadWriteCommand
    Private aOrderJobsSelect2 As IDataReader
    Public Sub New()

        ' One data store per adapter, built from the SQL Server handler, the SqlClient provider,
        ' the configured connection string and the transaction slot name.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Must run before GetOrderString, because Order is Nothing until this call and
        ' GetOrderString reads its Count.
        Init_order_Aorderjobs()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' A transaction set here is explicit, so Initialize stops replacing it with the thread
            ' slot's value.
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
    ''' Builds an ORDER BY clause from the list. An attribute whose ascending flag equals
    ''' AscendingOrder is written plain, and any other attribute gets DESC, so passing False
    ''' reverses every direction. With the default Order, True gives " ORDER BY  TM1.[OrderID],
    ''' TM1.[OrderJobsID]" and False gives the same text with " DESC" after each column. An empty
    ''' list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strOrder As String = ""
        Dim StrSep As String = ""
        If ListOrder.Count > 0 Then
            StrSep = " ORDER BY "
        End If
        For Each OrderAttribute As OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                strOrder += StrSep & " " & OrderAttribute.OrderAttributeString
            Else
                strOrder += StrSep & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            StrSep = ", "
        Next
        Return strOrder
    End Function
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' Always reports Passthrough; the setter discards what it is given.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' Always reports Ignore; the setter discards what it is given.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new, empty collection is returned on each read, so mappings a caller adds to it
            ' are not kept.
            Dim mappings As New DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables the dataset already holds, in their current order; schemaType is not used
    ''' and no schema is read from the database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables As DataTable()
        ReDim dataTables(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' The adapter only reads, so any attempt to write changes back throws.
        Throw New InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters

        ' The two parameters are made on first use through the SqlClient provider factory, with no
        ' values; SetFillParameters supplies the values. The queries in this class write the IDs
        ' into the SQL text instead of binding these parameters.
        If fillDataParameters Is Nothing Then
            Dim sqlClientFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim lngOrderID As DbParameter = sqlClientFactory.CreateParameter()
            lngOrderID.ParameterName = "lngOrderID"
            lngOrderID.DbType = DbType.Int64

            Dim lngJobID As DbParameter = sqlClientFactory.CreateParameter()
            lngJobID.ParameterName = "lngJobID"
            lngJobID.DbType = DbType.Int64

            fillDataParameters = New DbParameter() _
                        {lngOrderID _
                        , lngJobID _
                        }
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The parameter array is created on first use. Every call stores its IDs, and the
    ''' parameterless Fill and FillPage read the last pair back.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngOrderID As Long, ByVal lngJobID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngOrderID
        fillDataParameters(1).Value = lngJobID
    End Sub

    ''' <summary>
    ''' The return value is 0 however many rows are added. Passing startRow 0 and maxRows -1 selects
    ''' the unpaged query, and the read loop never reaches j = maxRows, so every matching row is
    ''' loaded.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwOrderJobsDataSet, ByVal lngOrderID As Long, ByVal lngJobID As Long) As Integer Implements IavwOrderJobsDataAdapter.Fill
        ' Initialize comes first: it zeroes the ID fields and chooses the transaction that the
        ' connection on the next line is opened under.
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        avwOrderJobsSet = dataSet
        SetFillParameters(lngOrderID, lngJobID)

        AV8lngOrde = lngOrderID
        AV9lngJobI = lngJobID

        ' Rebuilt on each call so changes made to Order after construction affect this fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            Me.executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' startRow is the number of matching rows to skip and maxRows the most rows to add; the three
    ''' query shapes chosen from these values are in executePrivate. Returns 0 whatever the row
    ''' count.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwOrderJobsDataSet, ByVal lngOrderID As Long, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrderJobsDataAdapter.FillPage
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwOrderJobsSet = dataSet
        SetFillParameters(lngOrderID, lngJobID)

        AV8lngOrde = lngOrderID
        AV9lngJobI = lngJobID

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
    ''' Counts the rows a Fill with the same IDs would load; the sort order plays no part. The IDs
    ''' are also stored for later overloads without IDs.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngOrderID As Long, ByVal lngJobID As Long) As Integer Implements IavwOrderJobsDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(lngOrderID, lngJobID)
            Return GetInternalRecordCount(lngOrderID, lngJobID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal lngOrderID As Long, ByVal lngJobID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The joins match the ones in executePrivate, so rows lacking a matching job or company
        ' are left out of the count just as they are left out of a fill.
        scmdbuf = "SELECT COUNT(*) FROM (([aOrderJobs] T1 INNER JOIN [aJobs] T2 ON T2.[JobID] = T1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])"


        scmdbuf = scmdbuf & " WHERE (T1.[OrderID] = " & StringUtil.Str(lngOrderID, 12, 0) & ")"
        sWhereString = ""
        ' A job ID of 0 means no job filter, so every job of the order is counted.
        If Not lngJobID = 0 Then
            sWhereString = sWhereString & " and (T1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
        End If
        scmdbuf = scmdbuf & sWhereString


        cmaOrderJobsSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaOrderJobsSelect1.ErrorMask = cmaOrderJobsSelect1.ErrorMask Or ErrorMask.DataIsNull


        aOrderJobsSelect1 = cmaOrderJobsSelect1.FetchData()

        ' A null count is taken as 0.
        If aOrderJobsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aOrderJobsSelect1.GetInt32(0)
        End If


        ' Only the reader is closed here; the data store is disposed by GetRecordCount's Finally
        ' block.
        aOrderJobsSelect1.Close()

        Return m_RecordCount
    End Function


    ''' <summary>
    ''' A typed dataset is passed on to the typed Fill, which reuses the last stored IDs. Any other
    ''' dataset receives the rows through a new typed dataset merged into it. In both cases
    ''' ArgumentException is thrown when no IDs were stored before.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwOrderJobsDataAdapter.Fill
        avwOrderJobsSet = TryCast(dataSet, avwOrderJobsDataSet)
        If Not avwOrderJobsSet Is Nothing Then
            Return Fill(avwOrderJobsSet)
        Else
            avwOrderJobsSet = New avwOrderJobsDataSet()
            Me.Fill(avwOrderJobsSet)
            dataSet.Merge(avwOrderJobsSet)
            Return 0
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrderJobsDataAdapter.FillPage
        ' Same dispatch as the untyped Fill, keeping the page bounds: a typed dataset is filled
        ' directly, and any other is filled through a typed copy that is then merged in.
        avwOrderJobsSet = TryCast(dataSet, avwOrderJobsDataSet)
        If Not avwOrderJobsSet Is Nothing Then
            Return FillPage(avwOrderJobsSet, startRow, maxRows)
        Else
            avwOrderJobsSet = New avwOrderJobsDataSet()
            Me.FillPage(avwOrderJobsSet, startRow, maxRows)
            dataSet.Merge(avwOrderJobsSet)
            Return 0
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As avwOrderJobsDataSet) As Integer Implements IavwOrderJobsDataAdapter.Fill
        ' A previous call must have stored order and job IDs in fillDataParameters; otherwise,
        ' also when the parameters hold no values, this throws ArgumentException.
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing Then
            ' The stored values are Long, so ToString followed by Long.Parse gives back the same
            ' numbers.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), Long.Parse(fillDataParameters(1).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Repeats the last stored order and job IDs for a page, and throws ArgumentException when no
    ''' earlier call stored both.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwOrderJobsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrderJobsDataAdapter.FillPage
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), Long.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Expects the caller to have set connDefault, avwOrderJobsSet, the AV ID fields and the order
    ''' strings; the typed Fill and FillPage do this before calling.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        ' The order filter is always present; the job filter below is added only for a nonzero job
        ' ID.
        m_WhereString = m_WhereString & " WHERE (TM1.[OrderID] = " & StringUtil.Str(AV8lngOrde, 12, 0) & ")"
        sWhereString = ""
        If Not AV9lngJobI = 0 Then
            sWhereString = sWhereString & " and (TM1.[JobID] = " & StringUtil.Str(AV9lngJobI, 12, 0) & ")"
        End If


        m_WhereString = m_WhereString & sWhereString

        sDynOrderString = ""
        sDynRevOrderString = ""

        ' With an empty Order the sort strings are "", so the two paged forms fall back to ORDER
        ' BY TM1.[OrderJobsID] and the unpaged form has no ORDER BY.
        If Not orderString.TrimEnd(" ").CompareTo("".TrimEnd(" ")) = 0 Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If


        sWhereSep = ""
        If Not m_WhereString.TrimEnd(" ").CompareTo("".TrimEnd(" ")) = 0 Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If
        ' A negative maxRows selects all matching rows. startRow 0 uses TOP maxRows, so maxRows 0
        ' selects none. Any other startRow numbers the rows with ROW_NUMBER and keeps one window.
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[OrderJobsID], T2.[JobNumber], T2.[JobDescription], T2.[JobDate], T3.[CompanyName], TM1.[JobID], TM1.[OrderID], T2.[CompanyID]  FROM (([aOrderJobs] TM1 INNER JOIN [aJobs] T2 ON T2.[JobID] = TM1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" & m_WhereString & IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[OrderJobsID] ", sDynOrderString)
            Else
                ' The sort string already starts with " ORDER BY", so it fits inside OVER ( ).
                ' With startRow 20 and maxRows 10, the filter is DK_PAGENUM BETWEEN 21 AND 30,
                ' which keeps the 21st to 30th rows in sort order.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[OrderJobsID], T2.[JobNumber], T2.[JobDescription], T2.[JobDate], T3.[CompanyName], TM1.[JobID], TM1.[OrderID], T2.[CompanyID], ROW_NUMBER() OVER " & " ( " & IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[OrderJobsID] ", sDynOrderString) & " ) AS DK_PAGENUM  " & " FROM (([aOrderJobs] TM1 INNER JOIN [aJobs] T2 ON T2.[JobID] = TM1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT TM1.[OrderJobsID], T2.[JobNumber], T2.[JobDescription], T2.[JobDate], T3.[CompanyName], TM1.[JobID], TM1.[OrderID], T2.[CompanyID] FROM (([aOrderJobs] TM1 INNER JOIN [aJobs] T2 ON T2.[JobID] = TM1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" + m_WhereString + sDynOrderString


        End If

        cmaOrderJobsSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmaOrderJobsSelect2.ErrorMask = cmaOrderJobsSelect2.ErrorMask Or ErrorMask.DataIsNull


        ' The loop reads columns before it calls Read, so it relies on FetchData leaving the
        ' reader on the first row with HasMoreRows set.
        aOrderJobsSelect2 = cmaOrderJobsSelect2.FetchData()
        Dim j As Integer = 0
        ' Stops at the end of the rows or once maxRows rows are added; with maxRows -1, j never
        ' equals it, so only the end of the data stops the loop.
        Do While cmaOrderJobsSelect2.HasMoreRows AndAlso Not (j = maxRows)
            ' Column indexes 0 to 7 follow the order of the SELECT list: OrderJobsID, JobNumber,
            ' JobDescription, JobDate, CompanyName, JobID, OrderID, CompanyID.
            m_OrderJobsID = dsDefault.Db.GetInt64(aOrderJobsSelect2, 0, Me.m__OrderJobsIDIsNull)
            m_JobNumber = dsDefault.Db.GetString(aOrderJobsSelect2, 1, Me.m__JobNumberIsNull)
            m_JobDescription = dsDefault.Db.GetString(aOrderJobsSelect2, 2, Me.m__JobDescriptionIsNull)
            m_JobDate = dsDefault.Db.GetDateTime(aOrderJobsSelect2, 3, Me.m__JobDateIsNull)
            m_CompanyName = dsDefault.Db.GetString(aOrderJobsSelect2, 4, Me.m__CompanyNameIsNull)
            m_JobID = dsDefault.Db.GetInt64(aOrderJobsSelect2, 5, Me.m__JobIDIsNull)
            m_OrderID = dsDefault.Db.GetInt64(aOrderJobsSelect2, 6, Me.m__OrderIDIsNull)
            m_CompanyID = dsDefault.Db.GetInt64(aOrderJobsSelect2, 7, Me.m__CompanyIDIsNull)
            m_JobNumber = dsDefault.Db.GetString(aOrderJobsSelect2, 1, Me.m__JobNumberIsNull)
            m_JobDescription = dsDefault.Db.GetString(aOrderJobsSelect2, 2, Me.m__JobDescriptionIsNull)
            m_JobDate = dsDefault.Db.GetDateTime(aOrderJobsSelect2, 3, Me.m__JobDateIsNull)
            m_CompanyID = dsDefault.Db.GetInt64(aOrderJobsSelect2, 7, Me.m__CompanyIDIsNull)
            m_CompanyName = dsDefault.Db.GetString(aOrderJobsSelect2, 4, Me.m__CompanyNameIsNull)
            rowaOrderJobs = avwOrderJobsSet.aOrderJobs.NewaOrderJobsRow()
            ' IIf evaluates both branches and returns Object, so a null column stores DBNull
            ' instead of the default value left in the field.
            rowaOrderJobs.Item("OrderJobsID") = IIf(Me.m__OrderJobsIDIsNull, Convert.DBNull, m_OrderJobsID)
            rowaOrderJobs.Item("JobNumber") = IIf(Me.m__JobNumberIsNull, Convert.DBNull, m_JobNumber)
            rowaOrderJobs.Item("JobDescription") = IIf(Me.m__JobDescriptionIsNull, Convert.DBNull, m_JobDescription)
            rowaOrderJobs.Item("JobDate") = IIf(Me.m__JobDateIsNull, Convert.DBNull, m_JobDate)
            rowaOrderJobs.Item("CompanyName") = IIf(Me.m__CompanyNameIsNull, Convert.DBNull, m_CompanyName)
            rowaOrderJobs.Item("JobID") = IIf(Me.m__JobIDIsNull, Convert.DBNull, m_JobID)
            rowaOrderJobs.Item("OrderID") = IIf(Me.m__OrderIDIsNull, Convert.DBNull, m_OrderID)
            ' Each row is added and accepted before the next row is read.
            Me.AddRowAorderjobs()
            j = j + 1
            cmaOrderJobsSelect2.HasMoreRows = aOrderJobsSelect2.Read()
        Loop

        aOrderJobsSelect2.Close()
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges leaves each loaded row in the Unchanged state instead of Added, so the filled
    ''' table has no pending changes.
    ''' </summary>
    Private Sub AddRowAorderjobs()
        avwOrderJobsSet.aOrderJobs.AddaOrderJobsRow(rowaOrderJobs)
        rowaOrderJobs.AcceptChanges()
    End Sub


    ''' <summary>
    ''' The default sort is OrderID ascending, then OrderJobsID ascending.
    ''' </summary>
    Private Sub Init_order_Aorderjobs()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.OrderID, True))
        Order.Add(New OrderAttribute(Attribute.OrderJobsID, True))
    End Sub

    ''' <summary>
    ''' Maps an attribute to its SQL column expression by using the enum's integer value as an index
    ''' into attributeNames.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    ''' <summary>
    ''' Resets every per-call field so no values carry over from an earlier call, then picks the
    ''' transaction for this call.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", _
                      System.Reflection.Assembly.GetExecutingAssembly())

        Me.AV8lngOrde = 0
        Me.AV9lngJobI = 0
        Me.scmdbuf = ""
        Me.sWhereString = ""
        Me.m_RecordCount = 0
        Me.m_WhereString = ""
        Me.sDynOrderString = ""
        Me.sDynRevOrderString = ""
        Me.sWhereSep = ""
        Me.m__OrderJobsIDIsNull = False
        Me.m_OrderJobsID = 0
        Me.m__JobNumberIsNull = False
        Me.m_JobNumber = ""
        Me.m__JobDescriptionIsNull = False
        Me.m_JobDescription = ""
        Me.m__JobDateIsNull = False
        Me.m_JobDate = DateTime.MinValue
        Me.m__CompanyNameIsNull = False
        Me.m_CompanyName = ""
        Me.m__JobIDIsNull = False
        Me.m_JobID = 0
        Me.m__OrderIDIsNull = False
        Me.m_OrderID = 0
        Me.m__CompanyIDIsNull = False
        Me.m_CompanyID = 0

        ' A transaction set through the property takes priority. Otherwise the one stored in
        ' the thread's named data slot is used, read again on each call, which may be Nothing.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = Thread.GetData((Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)))
            ' Set after the Transaction assignment, because that setter clears the flag.
            m_TransactionFromSlot = True
        End If
    End Sub

#Region "enumerations"


    ''' <summary>
    ''' The integer value of each member indexes attributeNames, so members and array entries must
    ''' stay in the same order.
    ''' </summary>
    Public Enum Attribute
        OrderJobsID
        JobNumber
        JobDescription
        JobDate
        CompanyName
        JobID
        OrderID
    End Enum

#End Region

#Region "attribute_names"

    ''' <summary>
    ''' The aliases TM1, T2 and T3 match the FROM clause of executePrivate, so these strings can go
    ''' straight into its ORDER BY.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[OrderJobsID]", "T2.[JobNumber]", "T2.[JobDescription]", "T2.[JobDate]", "T3.[CompanyName]", "TM1.[JobID]", "TM1.[OrderID]"}

#End Region

#Region "Parallel Arrays support  for Order By's"

    ''' <summary>
    ''' One sort key: the attribute, its direction and its SQL expression, which the constructor
    ''' looks up once in attributeNames.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Integer))
        End Sub

        ''' <summary>
        ''' With no direction given, the key sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Integer))
        End Sub

    End Class

#End Region


End Class
