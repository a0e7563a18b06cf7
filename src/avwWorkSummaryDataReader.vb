' Builds and runs a SQL Server query that reads work summary rows joined to their charge type,
' optionally limited to one job, and returns the open data reader. Sort keys are OrderAttribute
' objects whose enum member is mapped to a column expression through a shared name array, and
' GetOrderString turns the Order list into an ORDER BY clause. Each Open call resets the reader's
' state, picks up a transaction (set explicitly or taken from the thread's named data slot),
' builds the command text and executes it. Dispose closes the reader, then the connection, then
' the data store.
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Globalization
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwWorkSummaryDataReader
    Implements IDisposable

    Public Enum Attribute
        WorkSummaryID
        ChargeTypeDescription
        ChargeTypeRate
        WorkSummaryCharge
        WorkSummaryQuantity
        WorkSummaryQuotedUnit
        WorkSummaryVariance
        WorkSummaryTotal
        WorkSummaryVarianceTotal
    End Enum
    
    ''' <summary>
    ''' Indexed by the numeric value of Attribute, so its entries must stay in the enum's declared
    ''' order; for example WorkSummaryTotal (7) maps to "TM1.[WorkSummaryTotal]". TM1 and T2 are the
    ''' table aliases used in Open's FROM clause.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[WorkSummaryID]", "T2.[ChargeTypeDescription]", "T2.[ChargeTypeRate]", "TM1.[WorkSummaryCharge]", "TM1.[WorkSummaryQuantity]", "TM1.[WorkSummaryQuotedUnit]", "TM1.[WorkSummaryVariance]", "TM1.[WorkSummaryTotal]", "TM1.[WorkSummaryVarianceTotal]"}
    
    ''' <summary>
    ''' One sort key. The column text is looked up once in the constructor, so changing
    ''' OrderAttributeName afterwards does not change OrderAttributeString.
    ''' </summary>
    Public class OrderAttribute
        Public OrderAttributeName as Attribute
        Public OrderAttributeAscending as Boolean
        Public OrderAttributeString as String

        Public Sub New(orderAttributeName as Attribute, orderAttributeAscending as Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            OrderAttributeString = avwWorkSummaryDataReader.attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Sorts ascending by default.
        ''' </summary>
        Public Sub New(orderAttributeName as Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            OrderAttributeString = avwWorkSummaryDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    Private daCurrentTransaction	As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot. Initialize then reads the slot again on
    ''' the next Open, while a transaction assigned through the property is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' Order starts empty, so both order strings start empty. A list assigned to Order later is
    ''' applied because init_reader rebuilds these strings on every Open.
    ''' </summary>
    Public Sub New()
        Init_order_Aworksummary
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private filterCondition As String ' Filter condition may be forced by the business object.
    Private filterString As String   ' Filter specified by the user.
    Private filterStringCond As String   ' User filter + filter condition.
    Private orderString As String    ' Ascending order used in most queries.
    Private reverseOrderString As String  ' Descending order used in queries where it's necessary to reorder the results.
    Private orderArray As ArrayList ' Array containing the list of OrderAttributes.
    ' Input and output variables used by the reader.
    Private scmdbuf As String
    Private sWhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    '$BeginReadWriteDataReaderDefinition
    '$Command cmaWorkSummarySelect3   false
    '$In INTEGER lngJobID   NULL   
    '$Filter "(TM1.[JobID] = ?)"  %lngJobID  

    Private dsDefault	As DataStore
    Private connDefault	As ReadWriteConnection
    Private cmaWorkSummarySelect3	As ReadWriteCommand
    Private aWorkSummarySelect3	As IDataReader

        ''' <summary>
        ''' If an earlier Open left a data store behind, Dispose first closes its reader and
        ''' connection, and Initialize then clears the disposed flag.
        ''' </summary>
        Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed	= false
        m_Closed	= true
    End Sub

    Public Property Transaction	As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set (Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open(	lngJobID	As Long) As IDataReader
    init_reader
        m_Closed	= false
        ' The connection is bound to the current transaction, which may be Nothing.
        connDefault	= dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf	 = "SELECT " & _
            "TM1.[WorkSummaryID], " & _
            "T2.[ChargeTypeDescription], " & _
            "T2.[ChargeTypeRate], " & _
            "TM1.[WorkSummaryCharge], " & _
            "TM1.[WorkSummaryQuantity], " & _
            "TM1.[WorkSummaryQuotedUnit], " & _
            "TM1.[WorkSummaryVariance], " & _
            "TM1.[WorkSummaryTotal], " & _
            "TM1.[WorkSummaryVarianceTotal], " & _
            "TM1.[ChargeTypeID], " & _
            "TM1.[JobID] " & _
            "FROM ([aWorkSummary] TM1 INNER JOIN [aChargeType] T2 ON " & _
            "T2.[ChargeTypeID] = TM1.[ChargeTypeID])"

        sWhereString = ""

        ' A job ID of 0 adds no filter, so every joined row is returned. The ID is written into
        ' the SQL text rather than passed as a parameter.
        If lngJobID <> 0 Then
            ' The comparison tests whether the WHERE text is still empty, ignoring trailing
            ' spaces. Because the text was just reset, the first branch runs here. The "and" form
            ' is only reached if other conditions are added before this one.
            If String.Compare(("").TrimEnd(" "c), (sWhereString).TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0 Then
                sWhereString += " (TM1.[JobID] = " & 	StringUtil.Str(lngJobID, 12, 0)	& ")"
            Else
                sWhereString += " and " & "(TM1.[JobID] = " & 	StringUtil.Str(lngJobID, 12, 0)	& ")"
            End If
        End If

        ' WHERE is added only when some condition was built.
        If String.Compare(("").TrimEnd(" "c), (sWhereString).TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then scmdbuf += " WHERE " & sWhereString

        ' When orderString is not empty, it already starts with " ORDER BY ".
        If String.Compare(orderString.TrimEnd(" "c), ("").TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then scmdbuf += orderString

        cmaWorkSummarySelect3	= connDefault.GetCommand(scmdbuf, False)
        cmaWorkSummarySelect3.ErrorMask	= cmaWorkSummarySelect3.ErrorMask Or ErrorMask.NotFound
        ' Without a transaction the configured reader behavior is used. Inside a transaction
        ' CommandBehavior.Default is used.
        aWorkSummarySelect3	= cmaWorkSummarySelect3.ExecuteReader(IIf(DaCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Open = aWorkSummarySelect3
    End Function


    '$EndReadWriteDataReaderDefinition

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated Dispose or Close calls do nothing until the next Open resets it.
        ' The nested Finally blocks let later closes run even if an earlier one throws.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not aWorkSummarySelect3 Is Nothing Then aWorkSummarySelect3.Close()
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    '--As there is no business object for this DataReder,
    '- I will put the Order property here.
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Keys whose flag equals AscendingOrder get no suffix, and the others get DESC. For example,
    ''' [Total ascending, Rate descending] with True gives " ORDER BY  TM1.[WorkSummaryTotal],
    ''' T2.[ChargeTypeRate] DESC". With False, DESC moves to the first key instead. An empty list
    ''' returns "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList,
             ByVal AscendingOrder As Boolean) As String
        Dim sResult As String = ""
        Dim objOrder As OrderAttribute
        Dim sSeparator As String = ""

        If ListOrder.Count > 0 Then sSeparator = " ORDER BY "
        For Each objOrder In ListOrder
            If objOrder.OrderAttributeAscending = AscendingOrder Then
                sResult = sResult & sSeparator & " " & objOrder.OrderAttributeString
            Else
                sResult = sResult & sSeparator & " " & objOrder.OrderAttributeString & " DESC"
            End If
            sSeparator = ", "
        Next
        Return sResult
    End Function

    Private Sub Init_order_Aworksummary()
        Me.Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Protected Sub Cleanup()
        '$BeginReadWriteCleanupDefinition
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
        '$EndReadWriteCleanupDefinition
    End Sub

    Private Sub Initialize()
        ' Resets the flags and the command buffers before each query is built.
        m_Disposed = False
        m_Closed = False
        scmdbuf	 = ""
        sWhereString = ""
        ' If no transaction was set, the one stored in the thread's named data slot is joined, if
        ' any; it is read again on each Open.
        If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
