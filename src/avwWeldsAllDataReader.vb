' Reads every column of the aWelds rows for one spool and hands the caller an open IDataReader
' over them. The constructor builds the default sort; the Order and Filter properties can change
' it before the next Open. Each Open calls init_reader, which releases any earlier reader,
' connection and data store and then picks a transaction, either the caller's or the thread's
' named slot. Open then builds the SELECT text, binds the spool id and executes it. The caller
' reads the returned reader and then calls Close or Dispose, which closes the reader and the
' connection and disposes the data store.
Imports Deklarit.Data 
Public Class avwWeldsAllDataReader
    Implements System.IDisposable

	''' <summary>
	''' The order strings are built here so they exist before any Open, but init_reader rebuilds
	''' them from Order on every Open.
	''' </summary>
	Public Sub New()
		' Retieve Order Clauses
		Init_order_Awelds()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	
    ' Enumeration with the fields of table Awelds
    Enum Attribute
       WeldID = 0
	   WeldNumber = 1
	   SpoolID = 2
	   WeldDate = 3
	   WeldNote = 4
	   WeldStatus = 5
	   WeldHasHistory = 6
	   WeldIsActive = 7
	   WeldCompleteDate = 8
	   WeldIsInspected = 9
	   WeldInspectedDate = 10
	   WeldIsNDTRequired = 11
	   WeldNDTID = 12
	   WeldNDTReportLocation = 13
	   WeldNDTReportName = 14
	   WeldNDTResultPass = 15
	   WeldNDTResultDNC = 16
	   WeldDrawing = 17
	   WeldProcessID = 18
	   WeldProcedureID = 19
	   WeldPart1HeatNumber = 20
	   WeldPart1HeatCert = 21
	   WeldPart1BatchNumber = 22
	   WeldPart2HeatNumber = 23
	   WeldPart2HeatCert = 24
	   WeldPart2BatchNumber = 25
	   WeldPart1ID = 26
	   WeldPart1Index = 27
	   WeldPart2ID = 28
	   WeldPart2Index = 29
	   WeldOrder = 30
	   WeldPart1Description = 31
	   WeldPart2Description = 32
	   WeldTypeID = 33
    End Enum

    ' Class representing an Order Attribute
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        ''' <summary>
        ''' The column text is looked up once, when the attribute is created, by using the enum
        ''' value as an index into attributeNames.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    Private daCurrentTransaction As IDbTransaction ' Indicates the current transaction set by the user
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String ' Indicates the filter condition set by the user
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList ' Indicates the order condition set by the user

    Private scmdbuf As String
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaWeldsSelect3 As ReadWriteCommand
    Private aWeldsSelect3 As IDataReader
    ''' <summary>
    ''' Indexed by Attribute values, so entry n must name the column whose enum value is n. The
    ''' array holds 34 entries, 0 through 33, one for each enum member.
    ''' </summary>
    Private Shared attributeNames As String() = New String(33) {"TM1.[WeldID]", "TM1.[WeldNumber]", "TM1.[SpoolID]", "TM1.[WeldDate]", "TM1.[WeldNote]", "TM1.[WeldStatus]", "TM1.[WeldHasHistory]", "TM1.[WeldIsActive]", "TM1.[WeldCompleteDate]", "TM1.[WeldIsInspected]", "TM1.[WeldInspectedDate]", "TM1.[WeldIsNDTRequired]", "TM1.[WeldNDTID]", "TM1.[WeldNDTReportLocation]", "TM1.[WeldNDTReportName]", "TM1.[WeldNDTResultPass]", "TM1.[WeldNDTResultDNC]", "TM1.[WeldDrawing]", "TM1.[WeldProcessID]", "TM1.[WeldProcedureID]", "TM1.[WeldPart1HeatNumber]", "TM1.[WeldPart1HeatCert]", "TM1.[WeldPart1BatchNumber]", "TM1.[WeldPart2HeatNumber]", "TM1.[WeldPart2HeatCert]", "TM1.[WeldPart2BatchNumber]", "TM1.[WeldPart1ID]", "TM1.[WeldPart1Index]", "TM1.[WeldPart2ID]", "TM1.[WeldPart2Index]", "TM1.[WeldOrder]", "TM1.[WeldPart1Description]", "TM1.[WeldPart2Description]", "TM1.[WeldTypeID]"}
    Private Sub init_reader()
        ' Calling Open a second time first releases the reader, connection and data store left by
        ' the previous Open.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The data store is recreated on every Open, and the previous one has already been
        ' disposed by Dispose through Cleanup.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Set(ByVal value As IDbTransaction)
            ' An explicit transaction clears the slot flag, so Initialize keeps it across later
            ' Opens. Setting Nothing makes the next Open read the thread slot again.
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
        Get
            Return daCurrentTransaction
        End Get
    End Property

    Public Function Open(ByVal lngSpoolID As Long) As IDataReader

        Call init_reader()
		
		m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' No separator is added between filterString and the spool condition. With no Filter set,
        ' filterString is Nothing, which VB concatenates as empty, giving " WHERE   TM1.[SpoolID]
        ' = @lngSpoolID".
        m_WhereString = " WHERE " + filterString + "  TM1.[SpoolID] = @lngSpoolID"
        scmdbuf = "SELECT TM1.[WeldID], TM1.[WeldNumber], TM1.[SpoolID], TM1.[WeldDate], TM1.[WeldNote], TM1.[WeldStatus], TM1.[WeldHasHistory], TM1.[WeldIsActive], TM1.[WeldCompleteDate], TM1.[WeldIsInspected], TM1.[WeldInspectedDate], TM1.[WeldIsNDTRequired], TM1.[WeldNDTID], TM1.[WeldNDTReportLocation], TM1.[WeldNDTReportName], TM1.[WeldNDTResultPass], TM1.[WeldNDTResultDNC], TM1.[WeldDrawing], TM1.[WeldProcessID], TM1.[WeldProcedureID], TM1.[WeldPart1HeatNumber], TM1.[WeldPart1HeatCert], TM1.[WeldPart1BatchNumber], TM1.[WeldPart2HeatNumber], TM1.[WeldPart2HeatCert], TM1.[WeldPart2BatchNumber], TM1.[WeldPart1ID], TM1.[WeldPart1Index], TM1.[WeldPart2ID], TM1.[WeldPart2Index], TM1.[WeldOrder], TM1.[WeldPart1Description], TM1.[WeldPart2Description], TM1.[WeldTypeID] FROM [aWelds] TM1" _
     & m_WhereString & " " & orderString & "  "
        
        cmaWeldsSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second copy. It is then set by position 0.
        If cmaWeldsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaWeldsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSpoolID", DbType.Int64))
        End If
        cmaWeldsSelect3.SetParameter(0, lngSpoolID)
        ' Or keeps any bits already in the mask and adds NoDataAffected.
        cmaWeldsSelect3.ErrorMask = cmaWeldsSelect3.ErrorMask Or ErrorMask.NoDataAffected
        ' Inside a transaction the reader uses CommandBehavior.Default. Otherwise it uses the
        ' configured reader behaviour.
        aWeldsSelect3 = cmaWeldsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        ' The reader remains owned by this object, and Dispose or Close will close it along with
        ' the connection.
        Return aWeldsSelect3
    End Function

	#Region "IDisposable Members"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated Dispose or Close calls do nothing until init_reader clears it on
        ' the next Open.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not aWeldsSelect3 Is Nothing Then aWeldsSelect3.Close()
            Finally
                ' The nested Finally blocks make sure the connection is closed and the data store
                ' disposed even if closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    If Not dsDefault Is Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Call Dispose()
    End Sub
	
#End Region

	#Region "Order clause management"

    ' Order property
    Public Property Order() As ArrayList
        Get
            Order = orderArray
        End Get
        Set(ByVal value As ArrayList)
            orderArray = value
        End Set
    End Property

    ' GetOrderString method
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttrib As OrderAttribute
        Dim orderString As String = ""
        Dim orderPrefix As String = ""

        ' An empty list leaves the prefix empty and the loop never runs, so the result is "" and
        ' the query has no ORDER BY.
        If ListOrder.Count > 0 Then
            orderPrefix = " ORDER BY "
        End If
		
        For Each orderAttrib In ListOrder
            If orderAttrib.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString + orderPrefix + " " + orderAttrib.OrderAttributeString
            Else
                orderString = orderString + orderPrefix + " " + orderAttrib.OrderAttributeString + " DESC"
            End If
            ' After the first attribute, every later attribute is joined with a comma instead of
            ' ORDER BY.
            orderPrefix = ", "
        Next
		
        Return orderString
    End Function

	#End Region

    #Region "Filter condition management"

    ' Filter property
    Public Property Filter() As String
        Get
            Filter = filterCondition
        End Get

        Set(ByVal value As String)
            filterCondition = value
            ' The converted filter text is stored here, and Open inserts it directly after WHERE.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    #End Region

    #Region "Order Clause Initialization"

	Private Sub Init_order_Awelds()
		    ' This replaces any list that was set earlier, but it runs only from the constructor.
		    Order = New ArrayList()
			' Open returns rows for a single SpoolID, so WeldOrder and then WeldID rank them.
			Order.Add(New OrderAttribute(Attribute.SpoolID, True))
			Order.Add(New OrderAttribute(Attribute.WeldOrder, True))
			Order.Add(New OrderAttribute(Attribute.WeldID, True))
	End Sub

    #End Region

    #Region "Attribute Names Strings"

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		GetAttributeName = attributeNames(attribute)
	End Function

    #End Region

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
	
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' The thread's named data slot is read only when the caller set no transaction, and
            ' then again on every Open.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
