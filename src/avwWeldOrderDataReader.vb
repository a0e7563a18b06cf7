' Reads weld rows from the aWelds table for one spool, filtered by a weld-number prefix and, when
' non-zero, one weld ID. The reader class returns an open data reader, and the adapter class
' copies rows into the aWelds table of a typed avwWeldOrderDataSet, either all of them or one
' page, and can also count matching rows. Both classes build the SQL text from the same filters
' and sort by WeldOrder descending by default. Both take their transaction from the thread's named
' data slot unless one was set explicitly. Each call opens its own connection and disposes the
' DataStore when the work ends.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources

''' <summary>
''' Each Open first disposes whatever the previous Open left behind, so one instance holds at most
''' one live reader, connection and DataStore. The caller must Close or Dispose after reading to
''' release them.
''' </summary>
Public Class avwWeldOrderDataReader
	Implements IDisposable


	''' <summary>
	''' One sort key: the column, its direction, and the SQL column text that GetOrderString writes
	''' into the ORDER BY clause.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			MyClass.OrderAttributeName = orderAttributeName
			MyClass.OrderAttributeAscending = orderAttributeAscending
			' The enum's ordinal indexes attributeNames, so Attribute.WeldOrder (1) gives
			' "TM1.[WeldOrder]".
			MyClass.OrderAttributeString = attributeNames(orderAttributeName)
		End Sub
		Public Sub New(ByVal orderAttributeName As Attribute)
			MyClass.OrderAttributeName = orderAttributeName
			' Without an explicit direction the key sorts ascending.
			MyClass.OrderAttributeAscending = True
			MyClass.OrderAttributeString = attributeNames(orderAttributeName)
		End Sub
	End Class

    ''' <summary>
    ''' Passed to GetReadWriteConnection, and it also decides which CommandBehavior Open executes
    ''' with.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction was copied from the thread slot; Initialize then reads the
    ''' slot again on the next Open.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of OrderAttribute items; Open turns it into SQL again each time, so edits made before
    ''' Open take effect.
    ''' </summary>
    Private orderArray As ArrayList


    Private scmdbuf As String
    Private sWhereString As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ' Instance of DataStore that this datareader gets its connection from
    Private dsDefault As DataStore
    
    'Command and Reader declaration
    Private connDefault As ReadWriteConnection
    Private cmaWeldsSelect3 As ReadWriteCommand
    ''' <summary>
    ''' Handed to the caller by Open; Dispose closes it.
    ''' </summary>
    Private aWeldsSelect3 As IDataReader

   ''' <summary>
   ''' Positions must match the Attribute enum order, because OrderAttribute and GetAttributeName
   ''' index this array by the enum value.
   ''' </summary>
   Private Shared attributeNames() As String = {"TM1.[WeldID]", "TM1.[WeldOrder]", "TM1.[WeldNumber]"}


    ''' <summary>
    ''' The default order is a single WeldOrder key with ascending False. With GetOrderString,
    ''' orderString becomes " ORDER BY  TM1.[WeldOrder] DESC" and reverseOrderString becomes " ORDER
    ''' BY  TM1.[WeldOrder]".
    ''' </summary>
    Public Sub New()
        'Get metadata to build default sort order
        Me.Init_order_Awelds()
        orderString = avwWeldOrderDataReader.GetOrderString(Order, True)
        reverseOrderString = avwWeldOrderDataReader.GetOrderString(Order, False)

    End Sub
    Private Sub init_reader()

        ' A DataStore left from an earlier Open means its reader and connection may still be open,
        ' so they are released before new ones are made.
        If Not dsDefault Is Nothing Then Dispose()
        Call Initialize()
        ' Rebuilt here so that an Order list replaced after construction is used by this Open.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' A new DataStore is needed on every Open because Dispose, through Cleanup, disposed the
        ' previous one.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = false
        m_Closed = true

    End Sub


    'Get/Set the Transaction context for this DataReader
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag stops Initialize from overwriting an explicit transaction with the
            ' thread-slot value.
            m_TransactionFromSlot = False
        End Set
    End Property


    Public Function Open(ByVal lngSpoolID As Long, _
    ByVal lngWeldID As Long, _
    ByVal strWeldNumber As String) As IDataReader
             ' Must run before GetReadWriteConnection, because Initialize may replace
             ' daCurrentTransaction with the thread-slot transaction.
             Call init_reader()
             
             m_Closed = False
        'Get a read write connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        '' Build select command string for Awelds
        scmdbuf = "SELECT TM1.[WeldID], TM1.[WeldOrder], TM1.[WeldNumber], TM1.[SpoolID] " & _
        "FROM [aWelds] TM1"
       
        ' Single quotes are doubled so the value stays inside the SQL literal. Trailing spaces are
        ' trimmed, the value is padded with % and one more % is appended, so it matches as a
        ' prefix. "W1" matches "W1", "W10" and "W1-A", and an empty value matches any non-null
        ' WeldNumber.
        scmdbuf = scmdbuf & " WHERE (TM1.[WeldNumber] like '" & StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(strWeldNumber, "'", "''")), 250, "%") & "' + '%')"

        ' The spool filter is always applied, so spool ID 0 selects only rows whose SpoolID is 0.
        scmdbuf = scmdbuf & " and (TM1.[SpoolID] = " & StringUtil.Str(lngSpoolID, 12, 0) & ")"

        sWhereString = ""
       ' A weld ID of 0 means no WeldID filter.
       If lngWeldID <> 0 then
             sWhereString = sWhereString & " and (TM1.[WeldID] = " & StringUtil.Str(lngWeldID, 12, 0) & ")"
       End if

        scmdbuf = scmdbuf & sWhereString
        ' An empty Order list gives an empty string, and then the query has no ORDER BY.
        If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            scmdbuf = scmdbuf & orderString
        End If
        cmaWeldsSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaWeldsSelect3.ErrorMask = cmaWeldsSelect3.ErrorMask Or ErrorMask.ReadError

        ' The configured behavior is used only without a transaction; with one,
        ' CommandBehavior.Default is used.
        aWeldsSelect3 = cmaWeldsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The caller reads this reader, then must call Close or Dispose on this object rather than
        ' only on the reader, or the connection and DataStore stay open.
        Return aWeldsSelect3

    End Function
   
    
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' The flag makes a second Dispose or Close do nothing until init_reader resets it.
        If Not m_Disposed Then
            m_Disposed = True
            ' The nested Finally blocks ensure that the connection is closed and the DataStore
            ' disposed even if closing the reader throws.
            Try
                If Not aWeldsSelect3 Is Nothing Then aWeldsSelect3.Close()
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    If Not dsDefault Is Nothing Then Cleanup()
                End Try
            End Try
        End If
	End Sub
    Public Sub Close()
        ' Same as Dispose; a later Open still works because init_reader builds new objects.
        Me.Dispose()
    End Sub
    
    Public Property Order() As ArrayList
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
        Get
            Return orderArray
        End Get
    End Property

    ''' <summary>
    ''' Joins the keys into " ORDER BY  a, b" form. A key is written plain when its direction equals
    ''' AscendingOrder and with " DESC" otherwise, so passing False gives the exact reverse of
    ''' passing True. A null list throws at Count.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttributeString As String = ""
        Dim separator As String = ""
        ' An empty list returns "" and adds no ORDER BY.
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        ' Each item must be this class's OrderAttribute, or the loop conversion throws.
        For Each o As OrderAttribute In ListOrder
            If o.OrderAttributeAscending = AscendingOrder Then
                orderAttributeString = orderAttributeString & separator & " " & o.OrderAttributeString
            Else
                orderAttributeString = orderAttributeString & separator & " " & o.OrderAttributeString & " DESC"
            End If
            ' Only the first key gets " ORDER BY "; later ones get ", ".
            separator = ", "
        Next
        Return orderAttributeString
    End Function
    ''' <summary>
    ''' Default sort is WeldOrder descending.
    ''' </summary>
    Private Sub Init_order_Awelds()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.WeldOrder, False))
    End Sub

    ''' <summary>
    ''' Returns the SQL column text for a value; a value outside the enum range throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

	''' <summary>
	''' Ordinals 0 to 2 are indexes into attributeNames; a new member needs a matching entry at the
	''' same position.
	''' </summary>
	Public Enum Attribute
		WeldID
		WeldOrder
		WeldNumber
    End Enum


    ''' <summary>
    ''' Called only from Dispose, after the reader and connection are closed.
    ''' </summary>
    Protected Sub Cleanup()
        'Dispose the DataStore
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the per-Open state and chooses the transaction.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = false
        m_Closed = false
        scmdbuf = ""

        sWhereString = ""

        ' The transaction stored in the thread's named data slot is used only when none was set
        ' explicitly, and it is read again on every Open. An explicit Transaction always wins.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Must follow the assignment above, because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If
    End Sub
End Class

'----------------------------------------------------------------------------------------------------------------------------	
Public Class avwWeldOrderDataAdapter
	Implements System.Data.IDataAdapter, IavwWeldOrderDataAdapter

    'Specifies the DataSet on which to set and get data
    Private avwWeldOrderSet As avwWeldOrderDataSet
    ''' <summary>
    ''' Explicit or thread-slot transaction, passed to GetReadWriteConnection on every call.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' List of this class's OrderAttribute items; Fill and FillPage rebuild orderString from it
    ''' each time.
    ''' </summary>
    Private orderArray As ArrayList
    ''' <summary>
    ''' Holds the values of the last Fill, FillPage or GetRecordCount call in fixed positions (0
    ''' spool, 1 weld, 2 weld number). The parameterless Fill overloads replay these values.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' The row being built inside the executePrivate loop; AddRowAwelds adds it to the table.
    ''' </summary>
    Private rowaWelds As avwWeldOrderDataSet.aWeldsRow

    Private m_RecordCount As Integer
    Private m_WeldOrder As Integer
    ''' <summary>
    ''' Criteria of the current fill, set by Fill and FillPage and read by executePrivate to build
    ''' the WHERE clause.
    ''' </summary>
    Private AV8lngSpoo As Long
    Private AV9lngWeld As Long
    Private m_WeldID As Long
    Private m_SpoolID As Long
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    ''' <summary>
    ''' Set ByRef by the dsDefault.Db getters to record whether the column just read was NULL.
    ''' </summary>
    Private m__WeldIDIsNull As Boolean
    Private m__WeldOrderIsNull As Boolean
    Private m__WeldNumberIsNull As Boolean
    Private m__SpoolIDIsNull As Boolean
    
	' Private members that can hold OUT parameter values from a Fill method
	Private AV10strWel As String
    Private m_WeldNumber As String
    ' Instance of DataStore that this dataadapter gets its connection from
    Private dsDefault As DataStore

    
    'ResourceManager declaration
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    
    'Command and DataReader declarations
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Runs the COUNT query in GetInternalRecordCount.
    ''' </summary>
    Private cmaWeldsSelect1 As ReadWriteCommand
    Private aWeldsSelect1 As IDataReader
    ''' <summary>
    ''' Runs the row query in executePrivate.
    ''' </summary>
    Private cmaWeldsSelect2 As ReadWriteCommand
    Private aWeldsSelect2 As IDataReader

    ''' <summary>
    ''' Positions must match this class's Attribute enum.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[WeldID]", "TM1.[WeldOrder]", "TM1.[WeldNumber]"}


    ''' <summary>
    ''' The DataStore is created once here rather than per call. The default sort is WeldOrder
    ''' descending, as in the reader class.
    ''' </summary>
    Public Sub New()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        'Get metadata to build default sort order
        Me.Init_order_Awelds()
        orderString = avwWeldOrderDataAdapter.GetOrderString(Order, True)
        reverseOrderString = avwWeldOrderDataAdapter.GetOrderString(Order, False)
    End Sub

    'Get/Set the Transaction context for this DataAdapter
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit transaction, including Nothing, clears the slot flag. A Nothing value is
            ' still replaced from the slot by Initialize, because that check also tests for
            ' Nothing.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As ArrayList
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
        Get
            Return orderArray
        End Get
    End Property

    ''' <summary>
    ''' Same algorithm as the reader's GetOrderString, but the items must be
    ''' avwWeldOrderDataAdapter.OrderAttribute; the reader's nested type is a different class and
    ''' fails the cast.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttributeString As String = ""
        Dim separator As String = ""
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        For Each o As OrderAttribute In ListOrder
            If o.OrderAttributeAscending = AscendingOrder Then
                orderAttributeString = orderAttributeString & separator & " " & o.OrderAttributeString
            Else
                orderAttributeString = orderAttributeString & separator & " " & o.OrderAttributeString & " DESC"
            End If
            separator = ", "
        Next
        Return orderAttributeString
    End Function

    ''' <summary>
    ''' Always Passthrough; assignments are ignored.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always Ignore; assignments are ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new empty collection on each get, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As Data.ITableMappingCollection Implements Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Adds no schema and ignores schemaType; it only returns the tables already in dataSet as an
    ''' array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As System.Data.DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter is read-only; any Update call throws.
        Throw New InvalidOperationException
    End Function

    'Set up parameters for Fill method overloads
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Created once per adapter and cached, so values survive between calls.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")


            Dim parameterlngSpoolID As DbParameter = factory.CreateParameter()
            parameterlngSpoolID.ParameterName = "lngSpoolID"
            parameterlngSpoolID.DbType = Data.DbType.Int64

            Dim parameterlngWeldID As DbParameter = factory.CreateParameter()
            parameterlngWeldID.ParameterName = "lngWeldID"
            parameterlngWeldID.DbType = Data.DbType.Int64

            Dim parameterstrWeldNumber As DbParameter = factory.CreateParameter()
            parameterstrWeldNumber.ParameterName = "strWeldNumber"
            parameterstrWeldNumber.DbType = Data.DbType.AnsiString


            ' The array order is the index contract used by SetFillParameters and the replaying
            ' Fill and FillPage overloads.
            fillDataParameters = New DbParameter() {parameterlngSpoolID, parameterlngWeldID, parameterstrWeldNumber}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Only records the values; none of the queries in this class read them back as SQL parameters.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngSpoolID As Long, _
    ByVal lngWeldID As Long, _
    ByVal strWeldNumber As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngSpoolID
        fillDataParameters(1).Value = lngWeldID
        fillDataParameters(2).Value = strWeldNumber
    End Sub

    Public Overloads Overridable Function Fill(ByVal dataSet As avwWeldOrderDataSet, _
    ByVal lngSpoolID As Long, _
    ByVal lngWeldID As Long, _
    ByVal strWeldNumber As String) As Integer Implements IavwWeldOrderDataAdapter.Fill
    ' Initialize clears the criteria fields and picks the transaction, so it must run before the
    ' connection is requested and before the fields are set below.
    Call Initialize()
        'Get a read write connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        avwWeldOrderSet = dataSet
        SetFillParameters(lngSpoolID, _
                          lngWeldID, _
                          strWeldNumber)

        AV8lngSpoo = lngSpoolID
        AV9lngWeld = lngWeldID
        AV10strWel = strWeldNumber


        ' Recomputed so that an Order list assigned after construction is used.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' A maxRows of -1 selects the unbounded query and never stops the read loop by count.
            executePrivate(0, -1)    

         Finally
            'Clean up objects
            Cleanup()
        End Try
        
        ' Always returns 0, not the number of rows added.
        Return 0
        
    End Function

    
    ''' <summary>
    ''' startRow is a zero-based offset and maxRows is the page size; both go to executePrivate.
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As avwWeldOrderDataSet, _
    ByVal lngSpoolID As Long, _
    ByVal lngWeldID As Long, _
    ByVal strWeldNumber As String, _
    ByVal startRow As Integer, _
    ByVal maxRows As Integer) As Integer Implements IavwWeldOrderDataAdapter.FillPage
			Call Initialize()
        'Get a read write connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        
        avwWeldOrderSet = dataSet
        SetFillParameters(lngSpoolID, _
                          lngWeldID, _
                          strWeldNumber)

		    AV8lngSpoo = lngSpoolID
        AV9lngWeld = lngWeldID
        AV10strWel = strWeldNumber
	
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try

            ' For example, startRow 20 and maxRows 10 fetch rows 21 to 30 of the sorted result.
            executePrivate(startRow, maxRows)

        Finally
            'Clean up objects
            Cleanup()
        End Try
        
        Return 0
        
    End Function

    ''' <summary>
    ''' Also stores the criteria in fillDataParameters, so a later parameterless Fill replays them.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngSpoolID As Long, _
    ByVal lngWeldID As Long, _
    ByVal strWeldNumber As String) As Integer Implements IavwWeldOrderDataAdapter.GetRecordCount
        Dim intGetRecordCount As Integer

        Try
            Call Initialize()
            ' Initialize does not clear fillDataParameters, so these values overwrite those of any
            ' earlier Fill.
            SetFillParameters(lngSpoolID, _
                              lngWeldID, _
                              strWeldNumber)

            intGetRecordCount = GetInternalRecordCount(lngSpoolID, _
                                                       lngWeldID, _
                                                       strWeldNumber)
        Finally
            'Clean up objects
            Cleanup()
        End Try

        Return intGetRecordCount
    End Function

    ''' <summary>
    ''' Uses the same filters as executePrivate, without the TM1 alias and without ordering.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal lngSpoolID As Long, _
    ByVal lngWeldID As Long, _
    ByVal strWeldNumber As String) As Integer

        'Get a read write connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Build Select command string
        scmdbuf = "SELECT COUNT(*) " & _
        "FROM [aWelds]"

        ' Same prefix match as the row query: quotes doubled, trimmed, padded with %, then one
        ' more %.
        scmdbuf = scmdbuf & " WHERE ([WeldNumber] like '" & StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(strWeldNumber, "'", "''")), 250, "%") & "' + '%')"

        scmdbuf = scmdbuf & " and ([SpoolID] = " & StringUtil.Str(lngSpoolID, 12, 0) & ")"

        sWhereString = ""
        If lngWeldID <> 0 Then
            sWhereString = sWhereString & " and ([WeldID] = " & StringUtil.Str(lngWeldID, 12, 0) & ")"
        End If

        scmdbuf = scmdbuf & sWhereString
        cmaWeldsSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaWeldsSelect1.ErrorMask = cmaWeldsSelect1.ErrorMask Or ErrorMask.ReadError

        ' The value is read right after FetchData; executePrivate likewise reads its first row
        ' before calling Read.
        aWeldsSelect1 = cmaWeldsSelect1.FetchData()
        ' A NULL count is treated as 0.
        If aWeldsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aWeldsSelect1.GetInt32(0)
        End If
        aWeldsSelect1.Close()

        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A typed set replays the last stored criteria through Fill(avwWeldOrderDataSet). Any other
    ''' DataSet gets a new typed set filled and merged into it. Both paths throw ArgumentException
    ''' if no criteria were stored yet.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwWeldOrderDataAdapter.Fill
        avwWeldOrderSet = TryCast(dataSet, avwWeldOrderDataSet)

        If Not avwWeldOrderSet Is Nothing Then
            Return Fill(avwWeldOrderSet)
        Else
            avwWeldOrderSet = New avwWeldOrderDataSet
            Fill(avwWeldOrderSet)
            dataSet.Merge(avwWeldOrderSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same dispatch as Fill(DataSet), but for one page of rows.
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldOrderDataAdapter.FillPage
        avwWeldOrderSet = TryCast(dataSet, avwWeldOrderDataSet)

        If Not avwWeldOrderSet Is Nothing Then
            Return FillPage(avwWeldOrderSet, startRow, maxRows)
        Else
            avwWeldOrderSet = New avwWeldOrderDataSet
            FillPage(avwWeldOrderSet, startRow, maxRows)
            dataSet.Merge(avwWeldOrderSet)
            Return 0
        End If
    End Function

    ' Fills using the parameters of the previous call
    Public Overloads Overridable Function Fill(ByVal dataSet As avwWeldOrderDataSet) As Integer Implements IavwWeldOrderDataAdapter.Fill
        ' All three stored values must be present; the numbers are parsed back from their text
        ' form.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), Long.Parse(fillDataParameters(1).Value.ToString()), fillDataParameters(2).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ' Fills a page using the parameters of the previous call
    Public Overloads Overridable Function FillPage(ByVal dataSet As avwWeldOrderDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldOrderDataAdapter.FillPage
        ' Same replay as the parameterless Fill, but with startRow and maxRows passed through.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), Long.Parse(fillDataParameters(1).Value.ToString()), fillDataParameters(2).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Requires that Fill or FillPage has already set the connection, the target data set and the
    ''' criteria fields. It builds the query for the requested range, copies rows into the aWelds
    ''' table, then closes the reader and disposes the DataStore.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        m_WhereString = ""

        ' Quotes doubled, trailing spaces trimmed, padded with %, and one more % added in SQL, so
        ' the weld number matches as a prefix.
        m_WhereString = m_WhereString & " WHERE (TM1.[WeldNumber] like '" & StringUtil.PadRight(StringUtil.RTrim(StringUtil.StringReplace(AV10strWel, "'", "''")), 250, "%") & "' + '%')"

        m_WhereString = m_WhereString & " and (TM1.[SpoolID] = " & StringUtil.Str(AV8lngSpoo, 12, 0) & ")"

        sWhereString = ""
        ' A weld ID of 0 leaves WeldID unfiltered.
        If AV9lngWeld <> 0 Then
            sWhereString = sWhereString & " and (TM1.[WeldID] = " & StringUtil.Str(AV9lngWeld, 12, 0) & ")"
        End If

        m_WhereString = m_WhereString & sWhereString
        sDynOrderString = ""
        sDynRevOrderString = ""

        ' An empty Order list leaves both dynamic order strings empty.
        If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
               
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
               
        End If
        sWhereSep = ""
        If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If
        'Build Select command string depending on range
        If maxRows >= 0 Then
            ' The first page uses TOP. For example, maxRows 10 gives "SELECT TOP 10 ...". With
            ' maxRows 0 no rows are returned, and the read loop also ends at once because 0 equals
            ' maxRows.
            If startRow = 0 Then

                ' With no sort keys, the query falls back to WeldID so that the TOP rows are
                ' chosen deterministically.
                scmdbuf = String.Concat("SELECT TOP ", maxRows.ToString(), " " & " TM1.[WeldID], TM1.[WeldOrder], TM1.[WeldNumber], TM1.[SpoolID] ", " FROM [aWelds] TM1", m_WhereString, CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WeldID] ", sDynOrderString), String))
            Else
                ' Later pages number the sorted rows with ROW_NUMBER, which needs an ORDER BY,
                ' hence the WeldID fallback. For startRow 20 and maxRows 10 the outer filter is
                ' DK_PAGENUM BETWEEN 21 AND 30, and the outer ORDER BY keeps that order.
                scmdbuf = String.Concat(" SELECT * FROM ( ", "SELECT " & " TM1.[WeldID], TM1.[WeldOrder], TM1.[WeldNumber], TM1.[SpoolID], ", "ROW_NUMBER() OVER ", " ( ", CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WeldID] ", sDynOrderString), String), " ) AS DK_PAGENUM  ", " FROM [aWelds] TM1 " & m_WhereString, " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN ", (startRow + 1).ToString(), " AND ", (startRow + maxRows).ToString()) & " ORDER BY DK_PAGENUM"
            End If
		Else
            ' A negative maxRows returns every matching row, sorted only when sort keys exist.
            scmdbuf = "SELECT TM1.[WeldID], TM1.[WeldOrder], TM1.[WeldNumber], TM1.[SpoolID] " & _
                "FROM [aWelds] TM1" & m_WhereString & sDynOrderString
		End If
        
        cmaWeldsSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmaWeldsSelect2.ErrorMask = cmaWeldsSelect2.ErrorMask Or ErrorMask.ReadError
        ' The loop below reads the current row before calling Read, so FetchData leaves the first
        ' row current and sets HasMoreRows.
        aWeldsSelect2 = cmaWeldsSelect2.FetchData()
        ' Loop to read rows up to the requested maximum
        Dim iResultSetRowCount As Integer = 0
        ' The loop stops when rows run out or when the count reaches maxRows. With -1 the count
        ' never matches, so only running out of rows ends it.
        While (cmaWeldsSelect2.HasMoreRows) And (iResultSetRowCount <> maxRows)

                ' Populate aWelds
                m_WeldID = dsDefault.Db.GetInt64(aWeldsSelect2, 0, m__WeldIDIsNull)

                ' Column ordinals follow the SELECT list: 0 WeldID, 1 WeldOrder, 2 WeldNumber, 3
                ' SpoolID.
                m_WeldOrder = dsDefault.Db.GetInt32(aWeldsSelect2, 1, m__WeldOrderIsNull)

                m_WeldNumber = dsDefault.Db.GetString(aWeldsSelect2, 2, m__WeldNumberIsNull)

                m_SpoolID = dsDefault.Db.GetInt64(aWeldsSelect2, 3, m__SpoolIDIsNull)

                ' Creates a detached row with the table's schema; it joins the table in
                ' AddRowAwelds.
                rowaWelds = avwWeldOrderSet.aWelds.NewaWeldsRow()

				' One instance of the DataAccess class may hold a page or the entire result set.
                ' Use the DataTable.NewRow row mechanism to get a new row and set individual properties.

                ' Passing properties of typed row through IIf to convert DbNull values
                rowaWelds.Item("WeldID") = IIf(m__WeldIDIsNull, Convert.DBNull, m_WeldID)

                ' A NULL column is stored as DBNull instead of the 0 or "" left in the field.
                rowaWelds.Item("WeldOrder") = IIf(m__WeldOrderIsNull, Convert.DBNull, m_WeldOrder)

                rowaWelds.Item("WeldNumber") = IIf(m__WeldNumberIsNull, Convert.DBNull, m_WeldNumber)


                ' Adds the row before Read moves the reader on.
                Me.AddRowAwelds()

                iResultSetRowCount = iResultSetRowCount + 1
                ' Read's result becomes HasMoreRows, which the loop tests next.
                cmaWeldsSelect2.HasMoreRows = aWeldsSelect2.Read()

            End While
        aWeldsSelect2.Close()
        ' The callers' Finally blocks call Cleanup again after this one.
        Call Cleanup()

    End Sub

    ''' <summary>
    ''' Disposes the DataStore at the end of each fill or count.
    ''' </summary>
    Protected Sub Cleanup()
        'Dispose the DataStore
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAwelds()
        avwWeldOrderSet.aWelds.AddaWeldsRow(rowaWelds)
        ' Accepting the change marks the row Unchanged, so filled rows carry no pending insert.
        rowaWelds.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Default sort is WeldOrder descending; GetOrderString turns it into " ORDER BY
    ''' TM1.[WeldOrder] DESC".
    ''' </summary>
    Private Sub Init_order_Awelds()
    Order = New ArrayList
    Order.Add(New OrderAttribute(Attribute.WeldOrder, False))

    End Sub
   
    ''' <summary>
    ''' Returns the SQL column text for a value; an out-of-range value throws.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' A separate type from the reader's OrderAttribute; Order lists for this adapter must hold
    ''' instances of this one.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            MyClass.OrderAttributeName = orderAttributeName
            MyClass.OrderAttributeAscending = orderAttributeAscending
            MyClass.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            MyClass.OrderAttributeName = orderAttributeName
            MyClass.OrderAttributeAscending = True
            MyClass.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Ordinals 0 to 2 index attributeNames; keep both in the same order.
    ''' </summary>
    Public Enum Attribute
        WeldID
        WeldOrder
        WeldNumber
       
    End Enum

    ''' <summary>
    ''' Resets every per-call field so that values from an earlier fill do not leak into this one.
    ''' It then chooses the transaction.
    ''' </summary>
    Private Sub Initialize()
        'Get ResourceManager
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        ' Loads the "Tables" resources from this assembly on every call.
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

       
		AV8lngSpoo = 0
        AV9lngWeld = 0
		AV10strWel = "" 
		
        scmdbuf = ""

        sWhereString = ""
	
        m_RecordCount = 0

        m_WhereString = ""

        sDynOrderString = ""
        sDynRevOrderString = ""

        sWhereSep = ""

       
        m__WeldIDIsNull = false
		 m_WeldID = 0
       
        m__WeldOrderIsNull = false
		 m_WeldOrder = 0
       
        m__WeldNumberIsNull = false
		 m_WeldNumber = ""
       
        m__SpoolIDIsNull = false
		 m_SpoolID = 0
       


        ' The transaction stored in the thread's named data slot is used only when none was set
        ' explicitly, and it is read again on every call.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Must come after the assignment above, because the Transaction setter clears this
            ' flag.
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
