' Runs a SELECT over aOrderParts joined to aParts and hands the caller a live IDataReader. Open
' closes any earlier reader, resets state through init_reader and Initialize, builds WHERE from
' nonzero IDs and ORDER BY from the Order list, then executes on a freshly created DataStore.
' Dispose, also reached through Close, releases the reader, then the connection, then the
' DataStore. The Order list is read again on each Open, so changes made to it before Open take
' effect.
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwOrderPartsDataReader

    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the transaction was read from the thread's named data slot, so each Open reads the
    ''' slot again; setting Transaction directly clears it so the given transaction is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private scmdbuf As String
    Private sWhereString As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection
    Private cmaOrderPartsSelect3 As ReadWriteCommand
    Private aOrderPartsSelect3 As System.Data.IDataReader


    ''' <summary>
    ''' Indexed by Attribute values, so entry order must match the enum order, OrderPartID = 0
    ''' through OrderPartBackOrderQuantity = 7.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[OrderPartID]", "T2.[PartDescription]", "T2.[PartNumber]", "TM1.[OrderPartQuantity]", "TM1.[OrderID]", "TM1.[PartID]", "TM1.[OrderPartReceiveQuantity]", "TM1.[OrderPartBackOrderQuantity]"}

    Public Sub New()
        Init_order_Aorderparts()
        ' Order was just set to an empty list, so both strings start as "".
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' A new DataStore is built for every Open and released by Cleanup during Dispose.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open(ByVal lngOrderID As Long, ByVal lngPartID As Long) As System.Data.IDataReader
        ' dsDefault is Nothing only before the first Open; init_reader later resets m_Disposed so
        ' the next Dispose runs again.
        If dsDefault IsNot Nothing Then Dispose()
        aOrderPartsSelect3 = Nothing
        connDefault = Nothing
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT TM1.[OrderPartID], T2.[PartDescription], T2.[PartNumber], TM1.[OrderPartQuantity], TM1.[OrderID], TM1.[PartID], TM1.[OrderPartReceiveQuantity], TM1.[OrderPartBackOrderQuantity] " & _
           "FROM ([aOrderParts] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])"

        sWhereString = ""
        ' A zero ID means no filter on that column, so Open(0, 0) returns every joined row.
        If (lngOrderID <> 0) Then
            ' A non-empty WHERE text means an earlier condition exists, so this one needs the "
            ' and " prefix.
            If ("".TrimEnd(" ".ToCharArray()) <> sWhereString.TrimEnd(" ".ToCharArray())) Then
                sWhereString += " and (TM1.[OrderID] = " & StringUtil.Str(lngOrderID, 12, 0) & ")"
            Else
                sWhereString += " (TM1.[OrderID] = " & StringUtil.Str(lngOrderID, 12, 0) & ")"
            End If
        End If
        If (lngPartID <> 0) Then
            If ("".TrimEnd(" ".ToCharArray()) <> sWhereString.TrimEnd(" ".ToCharArray())) Then
                sWhereString += " and (TM1.[PartID] = " & StringUtil.Str(lngPartID, 12, 0) & ")"
            Else
                sWhereString += " (TM1.[PartID] = " & StringUtil.Str(lngPartID, 12, 0) & ")"
            End If
        End If
        If ("".TrimEnd(" ".ToCharArray()) <> sWhereString.TrimEnd(" ".ToCharArray())) Then
            scmdbuf += " WHERE " & sWhereString
        End If
        ' A non-empty orderString already starts with " ORDER BY ", so it is appended directly.
        If (orderString.TrimEnd(" ".ToCharArray()) <> "".TrimEnd(" ".ToCharArray())) Then
            scmdbuf += orderString
        End If
        cmaOrderPartsSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaOrderPartsSelect3.ErrorMask = cmaOrderPartsSelect3.ErrorMask Or ErrorMask.GetDataError
        ' Outside a transaction the configured reader behavior is used; inside one,
        ' CommandBehavior.Default is used.
        aOrderPartsSelect3 = cmaOrderPartsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
        ' The reader stays tied to connDefault, so the caller must Close or Dispose this object
        ' once reading is done.
        Open = aOrderPartsSelect3
    End Function

    ''' <summary>
    ''' m_Disposed makes repeat calls no-ops, and the nested Finally blocks still close the
    ''' connection and DataStore if an earlier close throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True

            Try
                If aOrderPartsSelect3 IsNot Nothing Then aOrderPartsSelect3.Close()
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
        Dispose()
    End Sub

    ''' <summary>
    ''' One sort key: a column and its direction, with the SQL column text resolved from
    ''' attributeNames when it is built.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub


    End Class

    Public Property Order() As ArrayList
        Get
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Attributes whose direction matches AscendingOrder are written plain, and the rest get DESC;
    ''' for [PartNumber asc, OrderID desc], True gives " ORDER BY  T2.[PartNumber],  TM1.[OrderID]
    ''' DESC" and False swaps both directions. An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttribute As OrderAttribute
        Dim strOrderString As String = ""
        Dim sSep As String = ""

        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If
        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                strOrderString = strOrderString & sSep & " " & orderAttribute.OrderAttributeString
            Else
                strOrderString = strOrderString & sSep & " " & orderAttribute.OrderAttributeString & " DESC"
            End If
            ' After the first key the separator becomes a comma, so " ORDER BY " appears only
            ' once.
            sSep = ", "
        Next
        Return (strOrderString)
    End Function

    Private Sub Init_order_Aorderparts()
        Me.Order = New ArrayList()
    End Sub

    Public Enum Attribute
        OrderPartID
        PartDescription
        PartNumber
        OrderPartQuantity
        OrderID
        PartID
        OrderPartReceiveQuantity
        OrderPartBackOrderQuantity
    End Enum

    Public Shared Function GetAttributeName(attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        sWhereString = ""
        ' An explicitly set transaction is kept; otherwise the slot is read again, and the
        ' setter's reset of the flag is undone by the next line.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
