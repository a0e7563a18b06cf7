' Reads rows of the aWeldTests table for one weld, optionally narrowed to one test, in two ways:
' avwWeldTestsDataAdapter copies them into the typed avwWeldTestsDataSet, whole or as a page, and
' avwWeldTestsDataReader returns a live IDataReader. Both build their SELECT text by writing the
' ids, and an ORDER BY clause made from a list of OrderAttribute entries, straight into the SQL
' string. Each public call first runs Initialize, which resets per-call state and takes the
' transaction stored in the thread's named data slot unless one was set through Transaction. It
' then gets a connection from a Deklarit DataStore. The adapter disposes that store in Cleanup
' after every call, while the reader keeps it until Dispose or Close.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Resources
Imports System.Threading

Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.Common.Security

Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Xml
Imports Deklarit.Business


''' <summary>
''' Represents a set of data commands and a database connection
''' that are used to fill a Dataset
''' </summary>
Public Class avwWeldTestsDataAdapter
    Implements IDataAdapter
    Implements IavwWeldTestsDataAdapter

    ''' <summary>
    ''' Typed set the current fill writes into; each Fill or FillPage sets it before executePrivate
    ''' runs, and executePrivate adds rows to its aWeldTests table.
    ''' </summary>
    Dim avwWeldTestsSet As avwWeldTestsDataSet
    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when Transaction came from the thread slot in Initialize rather than from a caller, so
    ''' the next Initialize refreshes it from the slot.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Dim filterCondition as String
    Dim filterString as String
    Dim filterStringCond as String
    Dim orderString as String
    Dim reverseOrderString As String
    Dim orderArray as ArrayList
    ''' <summary>
    ''' Cached parameter pair built by GetFillParameters: index 0 holds the weld id and index 1 the
    ''' test id; the overloads without ids read their values back from here.
    ''' </summary>
    Dim fillDataParameters() as DbParameter

    Dim rowaWeldTests As avwWeldTestsDataSet.aWeldTestsRow
    Dim m_RecordCount As Integer
    ''' <summary>
    ''' Weld and test ids for the running fill; executePrivate reads them to build its WHERE clause,
    ''' and Initialize zeroes them.
    ''' </summary>
    Dim AV8lngWeld As Int64
    Dim AV9lngTest As Int64
    ''' <summary>
    ''' Column values and null flags of the row being read in executePrivate, reused for every row.
    ''' </summary>
    Dim m_WeldTestID As Int64
    Dim m_WeldID As Int64
    Dim m_WeldTestTestID As Int64

    Dim scmdbuf As String
    Dim sWhereString As String
    Dim m_WhereString As String
    Dim sDynOrderString As String
    Dim sDynRevOrderString As String
    Dim sWhereSep As String
    Dim m__WeldTestIDIsNull As Boolean
    Dim m__WeldIDIsNull As Boolean
    Dim m__WeldTestTestIDIsNull As Boolean

    ''' <summary>
    ''' One DataStore per adapter, created with the instance and disposed by Cleanup after each
    ''' call; it hands out connections bound to the given transaction.
    ''' </summary>
    Dim dsDefault As DataStore = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    Dim resManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager

    Dim connDefault As ReadWriteConnection

    Dim cmaWeldTestsSelect1 As ReadWriteCommand
    Dim aWeldTestsSelect1 As IDataReader

    Dim cmaWeldTestsSelect2 As ReadWriteCommand
    Dim aWeldTestsSelect2 As IDataReader


    ''' <summary>
    ''' Sets the default order (WeldID ascending) and prebuilds both order strings; Fill and
    ''' FillPage rebuild them, so later changes to Order still apply.
    ''' </summary>
    Public Sub New()
        Init_order_Aweldtests() 


        orderString = GetOrderString(Order, True)

        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal tmp As IDbTransaction)
            daCurrentTransaction = tmp
            ' A caller-supplied transaction clears the slot flag, so Initialize keeps it instead
            ' of replacing it from the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' List turned into ORDER BY text; each element must be an OrderAttribute of this class or the
    ''' typed loop in GetOrderString fails on the cast.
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
    ''' Joins the order list into an ORDER BY clause. An entry whose direction matches
    ''' AscendingOrder is written plain and the others get DESC, so passing False flips every entry.
    ''' Example: with the default list, True gives " ORDER BY  TM1.[WeldID]" and False gives " ORDER
    ''' BY  TM1.[WeldID] DESC"; an empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim sOrder As String
        Dim OrderSeparator As String

        Dim attr As avwWeldTestsDataAdapter.OrderAttribute

        sOrder = ""
        OrderSeparator = ""

        If ListOrder.Count > 0 Then
            OrderSeparator = " ORDER BY "
        End If

        For Each attr In ListOrder
            If (attr.OrderAttributeAscending = AscendingOrder) Then
                sOrder = sOrder & OrderSeparator & " " & attr.OrderAttributeString
            Else
                sOrder = sOrder & OrderSeparator & " " & attr.OrderAttributeString & " DESC"
            End If

            ' After the first entry the separator becomes a comma, so two entries give " ORDER BY
            ' a,  b".
            OrderSeparator = ", "
        Next

        Return sOrder
    End Function

    ''' <summary>
    ''' The getter is fixed at Passthrough and the setter ignores its value; MissingSchemaAction
    ''' follows the same pattern with Ignore.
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

    ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each read, so mappings added by a caller are
            ' not kept.
            Dim dataTableMapping As DataTableMappingCollection = New DataTableMappingCollection()
            Return dataTableMapping
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the set, in their order, without reading any schema from the
    ''' database; schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' The adapter only reads; any call to Update throws.
        Throw New InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Parameters are created once and cached; later calls return the same array, so values set
        ' on it persist between calls.
        If Me.fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
    
            Dim lngWeldIDParam As DbParameter = factory.CreateParameter()
            lngWeldIDParam.ParameterName = "lngWeldID"
            lngWeldIDParam.DbType = DbType.Int64

            Dim lngTestIDParam As DbParameter = factory.CreateParameter()
            lngTestIDParam.ParameterName = "lngTestID"
            lngTestIDParam.DbType = DbType.Int64

            Me.fillDataParameters = New DbParameter() {lngWeldIDParam, lngTestIDParam}
        End If
        Return Me.fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal lngWeldID As Int64, _
                                    ByVal lngTestID As Int64)

        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If

        ' The indexes match the order in which GetFillParameters builds the array.
        fillDataParameters(0).Value = lngWeldID
        fillDataParameters(1).Value = lngTestID
    End Sub

    Public Overridable Function Fill(ByVal dataSet As avwWeldTestsDataSet, _
                                        ByVal lngWeldID As Int64, _
                                        ByVal lngTestID As Int64) As Integer Implements IavwWeldTestsDataAdapter.Fill
        ' Initialize must run before the ids are stored in AV8lngWeld and AV9lngTest, because it
        ' resets both to 0.
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWeldTestsSet = dataSet

        ' Storing the ids in the parameters lets a later Fill or FillPage without ids repeat this
        ' query.
        SetFillParameters(lngWeldID, lngTestID)

        AV8lngWeld = lngWeldID
        AV9lngTest = lngTestID

        orderString = GetOrderString(Order, True)

        reverseOrderString = GetOrderString(Order, False)

        Try
            ' Start row 0 with maxRows -1 selects the unpaged query in executePrivate and lets its
            ' loop read every row, since the counter never equals -1.
            Me.executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        ' Returns 0 whatever number of rows was added.
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwWeldTestsDataSet, _
                                            ByVal lngWeldID As Int64, _
                                            ByVal lngTestID As Int64, _
                                            ByVal startRow As Integer, _
                                            ByVal maxRows As Integer) As Integer Implements IavwWeldTestsDataAdapter.FillPage
        Initialize()

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWeldTestsSet = dataSet

        SetFillParameters(lngWeldID, lngTestID)

        AV8lngWeld = lngWeldID
        AV9lngTest = lngTestID

        orderString = GetOrderString(Order, True)

        reverseOrderString = GetOrderString(Order, False)

        Try
            ' maxRows limits the rows added; startRow 0 uses TOP, and any other start uses
            ' ROW_NUMBER paging.
            Me.executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    Public Overridable Function GetRecordCount(ByVal lngWeldID As Int64, ByVal lngTestID As Int64) As Integer Implements IavwWeldTestsDataAdapter.GetRecordCount
        Dim intRecordCount As Integer

        Try
            Initialize()
            SetFillParameters(lngWeldID, lngTestID)

            ' Counts with the same filter as the fill, but without ORDER BY or paging.
            intRecordCount = GetInternalRecordCount(lngWeldID, lngTestID)
        Finally
            Cleanup()
        End Try

        Return intRecordCount
    End Function

    Private Function GetInternalRecordCount(ByVal lngWeldID As Int64, ByVal lngTestID As Int64) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        scmdbuf = "SELECT COUNT(*) FROM [aWeldTests]"

        scmdbuf += " WHERE " & "([WeldID] = " & StringUtil.Str(lngWeldID, 12, 0) & ")"

        sWhereString = ""

        ' A test id of 0 adds no test condition, so the count covers every test of the weld.
        if (lngTestID <> 0) Then sWhereString = sWhereString & " and ([WeldTestTestID] = " & StringUtil.Str(lngTestID, 12, 0) & ")"

        scmdbuf += sWhereString


        cmaWeldTestsSelect1 =  connDefault.GetCommand(scmdbuf, False)
        cmaWeldTestsSelect1.ErrorMask = cmaWeldTestsSelect1.ErrorMask or ErrorMask.CRMMessage
        aWeldTestsSelect1 = cmaWeldTestsSelect1.FetchData()

        ' The first column is read right after FetchData, which expects FetchData to leave the
        ' reader on the result row.
        If aWeldTestsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aWeldTestsSelect1.GetInt32(0)
        End If
                      
        aWeldTestsSelect1.Close()

        Return m_RecordCount
    End Function

    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwWeldTestsDataAdapter.Fill
        ' A typed set is filled directly; any other DataSet gets a new typed set filled through
        ' the id-less overload and then merged into it, so the caller's set receives the rows
        ' through Merge.
        avwWeldTestsSet = TryCast(dataSet, avwWeldTestsDataSet)

        If avwWeldTestsSet IsNot Nothing Then
            Return Fill(avwWeldTestsSet)
        Else
            avwWeldTestsSet = New RalroLix.avwWeldTestsDataSet()
            Fill(avwWeldTestsSet)

            dataSet.Merge(avwWeldTestsSet)

            Return 0
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, _
                                            ByVal startRow As Integer, _
                                            ByVal maxRows As Integer) As Integer Implements IavwWeldTestsDataAdapter.FillPage
        avwWeldTestsSet = TryCast(dataSet, avwWeldTestsDataSet)

        If avwWeldTestsSet IsNot Nothing Then
            Return FillPage(avwWeldTestsSet, startRow, maxRows)
        Else
            avwWeldTestsSet = New RalroLix.avwWeldTestsDataSet()
            FillPage(avwWeldTestsSet, startRow, maxRows)

            dataSet.Merge(avwWeldTestsSet)

            Return 0
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As avwWeldTestsDataSet) As Integer Implements IavwWeldTestsDataAdapter.Fill
        ' The overloads without ids reuse the values stored in fillDataParameters.
        ' GetFillParameters must have been called and both Values set first; otherwise an
        ' ArgumentException is thrown.
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing Then
            ' Int64.Parse on the stored Value text means a value that is not an integer string
            ' raises a FormatException here.
            Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), Int64.Parse(fillDataParameters(1).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwWeldTestsDataSet, _
                                        ByVal startRow As Integer, _
                                        ByVal maxRows As Integer) As Integer Implements IavwWeldTestsDataAdapter.FillPage
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing Then
            FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString()), Int64.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds one of three SELECT forms from AV8lngWeld, AV9lngTest and the order strings, runs it
    ''' and adds each row to the typed set. maxRows below 0 reads everything; maxRows 0 or more with
    ''' startRow 0 uses TOP; otherwise ROW_NUMBER numbers the rows and keeps a window.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""
        ' Example: weld 7 with test 0 gives only the WeldID condition; test 3 appends the
        ' WeldTestTestID condition joined with and.
        m_WhereString += " WHERE " & "(TM1.[WeldID] = " & StringUtil.Str(AV8lngWeld, 12, 0) & ")"
        sWhereString = ""

        if (AV9lngTest <> 0) Then sWhereString = sWhereString & " and (TM1.[WeldTestTestID] = " & StringUtil.Str(AV9lngTest, 12, 0) & ")"

        m_WhereString += sWhereString

        sDynOrderString = ""
        sDynRevOrderString = ""
        ' A blank order string leaves both dynamic order strings empty, so the paged forms fall
        ' back to ordering by TM1.[WeldTestID] and the unpaged form has no ORDER BY.
        if (String.Compare(orderString.TrimEnd(" "c), "", False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
            sDynOrderString = sDynOrderString + orderString
            sDynRevOrderString = sDynRevOrderString + reverseOrderString
        End If


        sWhereSep = ""

        if (String.Compare(m_WhereString.TrimEnd(" "c), "", False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If

        If (maxRows >= 0) Then
            ' Example: startRow 0 and maxRows 10 give SELECT TOP 10 with the order clause.
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + " " _
                    + " TM1.[WeldTestID], TM1.[WeldID], TM1.[WeldTestTestID] " _
                    + " FROM [aWeldTests] TM1" _
                    + m_WhereString _
                    + IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WeldTestID] ", sDynOrderString)
            Else
                ' Example: startRow 20 and maxRows 10 number the filtered rows by the order clause
                ' and keep DK_PAGENUM 21 through 30, returned in that order.
                scmdbuf = " SELECT * FROM ( SELECT " _
                    + " TM1.[WeldTestID], TM1.[WeldID], TM1.[WeldTestTestID], ROW_NUMBER() OVER " _
                    + " ( " + IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WeldTestID] ", sDynOrderString) + " ) AS DK_PAGENUM " _
                    + "  FROM [aWeldTests] TM1 " _
                    + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() _
                    + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If

        Else
            ' The unpaged form appends the order only if one was built; it has no WeldTestID
            ' fallback.
            scmdbuf = "SELECT TM1.[WeldTestID], TM1.[WeldID], TM1.[WeldTestTestID]" _
                + " FROM [aWeldTests] TM1" _
                + m_WhereString _
                + sDynOrderString

        End If

        cmaWeldTestsSelect2 =  connDefault.GetCommand(scmdbuf, False)
        cmaWeldTestsSelect2.ErrorMask = cmaWeldTestsSelect2.ErrorMask or ErrorMask.CRMMessage
        aWeldTestsSelect2 = cmaWeldTestsSelect2.FetchData()

        Dim counter As Integer = 0

        ' Column values are read before the reader advances, so this expects FetchData to leave
        ' the reader on the first row with HasMoreRows set. The counter stops the loop at maxRows;
        ' with -1 it never matches and the loop runs to the end.
        While cmaWeldTestsSelect2.HasMoreRows AndAlso counter <> maxRows

            'Fetch the data from the WeldTests
            m_WeldTestID = dsDefault.Db.GetInt64(aWeldTestsSelect2, 0, m__WeldTestIDIsNull)
            ' Each GetInt64 call sets the matching IsNull flag, which the row assignments below
            ' read right away.
            m_WeldID = dsDefault.Db.GetInt64(aWeldTestsSelect2, 1, m__WeldIDIsNull)
            m_WeldTestTestID = dsDefault.Db.GetInt64(aWeldTestsSelect2, 2, m__WeldTestTestIDIsNull)

            ' Insert the row
            rowaWeldTests = avwWeldTestsSet.aWeldTests.NewaWeldTestsRow()

            ' Null columns are stored as DBNull rather than the value left in the field.
            rowaWeldTests("WeldTestID") = IIf(m__WeldTestIDIsNull, Convert.DBNull, m_WeldTestID)
            rowaWeldTests("WeldID") = IIf(m__WeldIDIsNull, Convert.DBNull, m_WeldID)
            rowaWeldTests("WeldTestTestID") = IIf(m__WeldTestTestIDIsNull, Convert.DBNull, m_WeldTestTestID)
            AddRowAweldtests()


            counter += 1
            cmaWeldTestsSelect2.HasMoreRows = aWeldTestsSelect2.Read()
        End While

        aWeldTestsSelect2.Close()
        ' Cleanup runs here on the normal path and again in the caller's Finally block, which also
        ' covers a failure during the read.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAweldtests()
        avwWeldTestsSet.aWeldTests.AddaWeldTestsRow(rowaWeldTests)
        ' AcceptChanges marks the row Unchanged, so the filled set shows no pending inserts.
        rowaWeldTests.AcceptChanges()
    End Sub

    Private Sub Init_order_Aweldtests()
        Order = New ArrayList()
        Order.Add(New avwWeldTestsDataAdapter.OrderAttribute(avwWeldTestsDataAdapter.Attribute.WeldID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attr As avwWeldTestsDataAdapter.Attribute) As String
        ' The enum value indexes attributeNames, so the array must stay in the same order as
        ' Attribute.
        Return attributeNames(attr)
    End Function


    Enum Attribute
        WeldTestID
        WeldID
        WeldTestTestID
    End Enum

    ''' <summary>
    ''' One ORDER BY entry: the column, its direction and the SQL column text looked up in
    ''' attributeNames when it is built; the one-argument constructor means ascending.
    ''' </summary>
    Public class OrderAttribute
            Public OrderAttributeName As avwWeldTestsDataAdapter.Attribute
            Public OrderAttributeAscending As Boolean
            Public OrderAttributeString As String

            Public Sub New(ByVal attributeName As avwWeldTestsDataAdapter.Attribute, ByVal ascending As Boolean)
                Me.OrderAttributeName = attributeName
                Me.OrderAttributeAscending = ascending

                Me.OrderAttributeString = avwWeldTestsDataAdapter.attributeNames(Me.OrderAttributeName)
            End Sub

            Public Sub New(ByVal attributeName As avwWeldTestsDataAdapter.Attribute)
                Me.OrderAttributeName = attributeName
                Me.OrderAttributeAscending = True

                Me.OrderAttributeString = avwWeldTestsDataAdapter.attributeNames(Me.OrderAttributeName)
            End Sub
        End Class

    ''' <summary>
    ''' Column texts carry the TM1 alias used by the SELECT queries in executePrivate.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[WeldTestID]", "TM1.[WeldID]", "TM1.[WeldTestTestID]"}

    Private Sub Initialize()
        resManager = Deklarit.Utils.ResourceManager.Instance
        ' A new resource manager is created on each call.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", [Assembly].GetExecutingAssembly())

        AV8lngWeld = 0
        AV9lngTest = 0

        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""

        m__WeldTestIDIsNull = False
        m_WeldTestID = 0

        m__WeldIDIsNull = False
        m_WeldID = 0

        m__WeldTestTestIDIsNull = False
        m_WeldTestTestID = 0

        ' The transaction is taken from the thread slot, again on each call, unless one was set
        ' through Transaction.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            'If there is an active transaction add it to the Transaction.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Set after the assignment because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If


    End Sub

End Class

''' <summary>
''' Represents a set of data commands and a database connection
''' that are used to fill a Dataset
''' </summary>
Public Class avwWeldTestsDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition as String
    Private filterString as String
    Private filterStringCond as String
    Private orderString as String
    Private reverseOrderString as String
    Private orderArray as ArrayList

    Private scmdbuf As String
    Private sWhereString As String

    ''' <summary>
    ''' Makes Dispose act once per Open; init_reader and Initialize reset it.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    ''' <summary>
    ''' Unlike the adapter's store, this one is created by each Open and kept until Dispose, since
    ''' the returned reader still needs its connection.
    ''' </summary>
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection

    Private cmaWeldTestsSelect3 As ReadWriteCommand
    Private aWeldTestsSelect3 As IDataReader

    ''' <summary>
    ''' Builds the default order strings; Open rebuilds them, so changes to Order made before Open
    ''' take effect.
    ''' </summary>
    Public Sub New()   
        Init_order_Aweldtests() 

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    Private Sub init_reader()
        ' Reopening first disposes the previous reader, connection and store, unless they were
        ' already disposed.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal tmp As IDbTransaction)
            daCurrentTransaction = tmp
            ' Setting a transaction before Open makes Initialize keep it instead of reading the
            ' thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Opens and returns a live reader over the rows of one weld, optionally one test (0 means all
    ''' tests), in the order from Order; the caller reads it and then calls Close or Dispose on this
    ''' object to release the connection and store. No paging and no default WeldTestID order apply
    ''' here.
    ''' </summary>
    Public Function Open(ByVal lngWeldID As Int64, ByVal lngTestID As Int64) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        scmdbuf = "SELECT TM1.[WeldTestID], TM1.[WeldID], TM1.[WeldTestTestID]" _
                + " FROM [aWeldTests] TM1"
        scmdbuf += " WHERE " & "(TM1.[WeldID] = " & StringUtil.Str(lngWeldID, 12, 0) & ")"

        sWhereString = ""

        if (lngTestID <> 0) Then sWhereString = sWhereString & " and (TM1.[WeldTestTestID] = " & StringUtil.Str(lngTestID, 12, 0) & ")" 

        scmdbuf = scmdbuf + sWhereString

        if (String.Compare(orderString.TrimEnd(" "c), "", False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then scmdbuf = scmdbuf + orderString

        cmaWeldTestsSelect3 =  connDefault.GetCommand(scmdbuf, False)
        cmaWeldTestsSelect3.ErrorMask = cmaWeldTestsSelect3.ErrorMask or ErrorMask.CRMMessage
        ' With no transaction the reader uses Configuration.ReaderCommandBehavior; inside a
        ' transaction it uses CommandBehavior.Default, so no configured flags apply to the
        ' transaction's connection.
        aWeldTestsSelect3 = cmaWeldTestsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aWeldTestsSelect3

    End Function

    ''' <summary>
    ''' m_Disposed is set first so a second call does nothing; the nested Finally blocks make the
    ''' connection close and Cleanup run even if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            m_Disposed = True

            Try
                If aWeldTestsSelect3 IsNot Nothing Then aWeldTestsSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        ' Close is the same as Dispose.
        Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


    ''' <summary>
    ''' Same join as the adapter's GetOrderString, but over this class's OrderAttribute.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim sOrder As String
        Dim OrderSeparator As String

        Dim attr As avwWeldTestsDataReader.OrderAttribute

        sOrder = ""
        OrderSeparator = ""

        If ListOrder.Count > 0 Then
            OrderSeparator = " ORDER BY "
        End If

        For Each attr In ListOrder
            If (attr.OrderAttributeAscending = AscendingOrder) Then
                sOrder = sOrder & OrderSeparator & " " & attr.OrderAttributeString
            Else
                sOrder = sOrder & OrderSeparator & " " & attr.OrderAttributeString & " DESC"
            End If

            OrderSeparator = ", "
        Next

        Return sOrder
    End Function

    Private Sub Init_order_Aweldtests()
        Order = New ArrayList()
        ' Default order: WeldID ascending.
        Order.Add(New avwWeldTestsDataReader.OrderAttribute(avwWeldTestsDataReader.Attribute.WeldID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attr As avwWeldTestsDataReader.Attribute) As String
        Return attributeNames(attr)
    End Function


    Enum Attribute
        WeldTestID
        WeldID
        WeldTestTestID
    End Enum

    Public class OrderAttribute
        Public OrderAttributeName As avwWeldTestsDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        
        Public Sub New(ByVal attributeName As avwWeldTestsDataReader.Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending

            Me.OrderAttributeString = avwWeldTestsDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As avwWeldTestsDataReader.Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True

            Me.OrderAttributeString = avwWeldTestsDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    ''' <summary>
    ''' Indexed by the Attribute value, so its order must match the enum.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[WeldTestID]", "TM1.[WeldID]", "TM1.[WeldTestTestID]"}


    Protected Sub Cleanup()
        ' The check covers Dispose before any Open, when no store exists yet.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets per-call state and picks the transaction the same way as the adapter's Initialize.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        sWhereString = ""

        ' The transaction is taken from the thread slot, again on each call, unless one was set
        ' through Transaction.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            'If there is an active transaction add it to the Transaction.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Must follow the assignment because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
