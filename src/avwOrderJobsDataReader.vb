' Opens a forward-only data reader over the same aOrderJobs, aJobs and xCompanies join, filtered
' by an order ID and, when it is nonzero, a job ID, and sorted by Order. Open calls init_reader,
' which releases any earlier data store, resets state, picks the transaction and creates a new
' DataStore before the query runs. The caller reads the returned reader and then calls Close or
' Dispose, which closes the reader, the connection and the data store in turn.
Imports System
Imports System.Collections
Imports System.Configuration
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Threading

Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwOrderJobsDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private sWhereString As String
    ''' <summary>
    ''' Stops Dispose from running its closing steps twice; init_reader clears it for the next Open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaOrderJobsSelect3 As ReadWriteCommand
    Private aOrderJobsSelect3 As IDataReader
    ''' <summary>
    ''' No data store is made here; each Open creates its own through init_reader.
    ''' </summary>
    Public Sub New()
        Init_order_Aorderjobs()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        ' Releases a data store left by an earlier Open before a new one is created.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub


    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Job ID 0 means no job filter. Order is read when Open runs, so changes made to it beforehand
    ''' take effect.
    ''' </summary>
    Public Function Open(ByVal lngOrderID As Long, ByVal lngJobID As Long) As System.Data.IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        scmdbuf = "SELECT TM1.[OrderJobsID], T2.[JobNumber], T2.[JobDescription], T2.[JobDate], T3.[CompanyName], TM1.[JobID], TM1.[OrderID], T2.[CompanyID] FROM (([aOrderJobs] TM1 INNER JOIN [aJobs] T2 ON T2.[JobID] = TM1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])"


        scmdbuf = scmdbuf & " WHERE (TM1.[OrderID] = " & StringUtil.Str(lngOrderID, 12, 0) & ")"
        sWhereString = ""
        If Not lngJobID = 0 Then
            sWhereString = sWhereString & " and (TM1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
        End If
        scmdbuf = scmdbuf & sWhereString

        ' With an empty Order no ORDER BY is added, so the row order is left to the database.
        If Not orderString.TrimEnd(" ").CompareTo("".TrimEnd(" ")) = 0 Then
            scmdbuf = scmdbuf & orderString
        End If

        cmaOrderJobsSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaOrderJobsSelect3.ErrorMask = cmaOrderJobsSelect3.ErrorMask Or ErrorMask.DataIsNull


        ' The configured reader behavior is used only outside a transaction; inside one,
        ' CommandBehavior.Default is passed.
        aOrderJobsSelect3 = cmaOrderJobsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))


        Return aOrderJobsSelect3
    End Function

    ''' <summary>
    ''' The nested Try/Finally blocks still close the connection and dispose the store when closing
    ''' the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            m_Disposed = True
            Try
                If aOrderJobsSelect3 IsNot Nothing Then aOrderJobsSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()

                Finally
                    If dsDefault IsNot Nothing Then Cleanup()

                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as Dispose; after this the reader returned by Open is closed.
    ''' </summary>
    Public Sub Close()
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
    ''' Same rule as the adapter's: keys matching AscendingOrder are written plain, the others get
    ''' DESC, and an empty list gives "".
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

    ''' <summary>
    ''' The default sort is OrderID ascending, then OrderJobsID ascending.
    ''' </summary>
    Private Sub Init_order_Aorderjobs()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.OrderID, True))
        Order.Add(New OrderAttribute(Attribute.OrderJobsID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the query text and flags for a new Open and chooses the transaction it runs under.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        sWhereString = ""

        ' The thread slot is read again on each Open while the transaction came from it.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = Thread.GetData((Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)))
            ' Set after the Transaction assignment, because that setter clears the flag.
            m_TransactionFromSlot = True
        End If
    End Sub

#Region "enumerations"

    ''' <summary>
    ''' The integer value of each member indexes attributeNames, so the two must list columns in the
    ''' same order.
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

    Private Shared attributeNames() As String = {"TM1.[OrderJobsID]", "T2.[JobNumber]", "T2.[JobDescription]", "T2.[JobDate]", "T3.[CompanyName]", "TM1.[JobID]", "TM1.[OrderID]"}

#End Region

#Region "Parallel Arrays support  for Order By's"

    ''' <summary>
    ''' One sort key whose SQL expression the constructor looks up once in attributeNames; a key
    ''' built without a direction sorts ascending.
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

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Integer))
        End Sub

    End Class

#End Region

End Class
