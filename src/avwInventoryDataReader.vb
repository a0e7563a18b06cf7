' Builds and runs an inventory query that joins aInventory to aParts and returns an open
' IDataReader over the result. Each Open first disposes whatever the previous call left open, then
' re-initialises state, picks up a transaction (set explicitly or taken from the thread's data
' slot), builds the SQL with its filters and ORDER BY clause, and executes it. The reader, its
' connection and the DataStore stay owned by this object until Dispose or Close releases them in
' that order. Sort columns come from Attribute values mapped through attributeNames by position.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Data
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwInventoryDataReader
    Implements IDisposable

#Region "Custom code"

    '* Insert custom code here. This code is never generated over unless the whole file is deleted

#End Region 'Custom code


#Region "DataReader member variables"

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String

    Private orderArray As ArrayList

#End Region


#Region "Data member variables"

    Private scmdbuf As String
    Private sWhereString As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    'define the default store
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

'Command
    Private cmaInventorySelect3 As ReadWriteCommand
    Private aInventorySelect3 As IDataReader

#End Region


#Region "Constructors"

    ''' <summary>
    ''' Sets the default sort of PartID ascending. Open recomputes orderString from Order, so a new
    ''' Order list assigned after construction applies to the next Open.
    ''' </summary>
    Public Sub New()
        Init_order_Ainventory()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    ''' <summary>
    ''' Runs once per Open. It creates a fresh SQL Server DataStore from
    ''' Configuration.ConnectionString and resets m_Disposed, so the Dispose after this Open really
    ''' releases its resources.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), _
           "System.Data.SqlClient", Configuration.ConnectionString, _
           DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

#End Region


#Region "Transaction Property"

    ''' <summary>
    ''' An explicitly assigned transaction clears m_TransactionFromSlot, so Initialize keeps it on
    ''' later Opens instead of rereading the thread slot.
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

#End Region


#Region "Select Method"

    Public Function Open(ByVal lngPartID As Long, _
                        ByVal lngCategoryID As Long, _
                        ByVal strPartNumber As String) As IDataReader

        ' Releases the reader and connection from any earlier Open. On a new object nothing is
        ' open yet, and Cleanup skips the still-missing DataStore.
        Dispose()
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        scmdbuf = "SELECT TM1.[InventoryID], T2.[PartNumber], T2.[PartCategoryID], TM1.[InventoryQuantityOnHand], TM1.[InventoryMinimumLevel], TM1.[InventoryMaximumLevel], TM1.[PartID], TM1.[InventoryHeatNo], TM1.[InventoryBatchNo] FROM ([aInventory] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])"

        ' Apostrophes are doubled and trailing spaces trimmed, then the text is padded on the
        ' right with % to 250 characters and wrapped in % on both sides. For example, "AB" becomes
        ' AB followed by 248 % signs.
        scmdbuf += " WHERE (T2.[PartNumber] like '%' + '" & _
                                    StringUtil.PadRight(StringUtil.RTrim( _
                                                StringUtil.StringReplace(strPartNumber, "'", "''")), _
                                                250, "%") & "' + '%')"
        sWhereString = ""
        ' A value of zero means no filter. Each active filter is appended with " and" because the
        ' part number condition always supplies the WHERE clause.
        If (lngPartID <> 0) Then
            sWhereString = sWhereString & " and (TM1.[PartID] = " & StringUtil.Str(lngPartID, 12, 0) & ")"
        End If
        If (lngCategoryID <> 0) Then
            sWhereString = sWhereString & " and (T2.[PartCategoryID] = " & StringUtil.Str(lngCategoryID, 12, 0) & ")"
        End If
        scmdbuf += sWhereString


        ' Appended only when Order produced a clause; an empty Order list yields "" and the query
        ' is left unsorted.
        If orderString.TrimEnd(" "c) <> "".TrimEnd(" "c) Then
            scmdbuf += orderString
        End If

        cmaInventorySelect3 = connDefault.GetCommand(scmdbuf, False)

        cmaInventorySelect3.ErrorMask = cmaInventorySelect3.ErrorMask Or 1

        ' Without a transaction, the configured reader behaviour is used; inside a transaction the
        ' default behaviour is used.
        aInventorySelect3 = cmaInventorySelect3.ExecuteReader( _
            IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        ' The reader stays owned by this object. Closing it through Close or Dispose also closes
        ' the connection and disposes the DataStore.
        Return (aInventorySelect3)


    End Function

#End Region


#Region "Dispose Method"

    Public Sub Dispose() _
        Implements IDisposable.Dispose

        ' Repeated Dispose or Close calls do nothing until the next Open resets m_Disposed.
        If Not m_Disposed Then
            m_Disposed = True
            ' The nested Finally blocks still close the connection and dispose the DataStore when
            ' closing the reader throws.
            Try
                'Close the reader
                If aInventorySelect3 IsNot Nothing Then
                    aInventorySelect3.Close()
                End If
            Finally
                Try
                    'Close the connection
                    If connDefault IsNot Nothing Then
                        connDefault.Close()
                    End If
                Finally
                    Cleanup()
                End Try
            End Try
        End If

    End Sub

#End Region


#Region "Close Method (calls Dispose())"

    Public Sub Close()
        Dispose()
    End Sub

#End Region


#Region "Order Property"

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

#End Region


#Region "GetOrderString Property"

    ''' <summary>
    ''' For the list [PartID ascending, PartNumber descending] with AscendingOrder True, this
    ''' returns " ORDER BY  TM1.[PartID],  T2.[PartNumber] DESC". With False, each direction is
    ''' flipped: " ORDER BY  TM1.[PartID] DESC,  T2.[PartNumber]". An empty list returns "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
            ByVal AscendingOrder As Boolean) As String

        Dim ord As OrderAttribute
        Dim sepCharStr As String
        Dim orderStrTemp As String

        orderStrTemp = ""
        sepCharStr = ""
        If ListOrder.Count > 0 Then
            sepCharStr = " ORDER BY "
        End If

        For Each ord In ListOrder
            ' Entries whose flag matches the requested direction get no suffix; the rest get DESC.
            If ord.OrderAttributeAscending = AscendingOrder Then
                orderStrTemp = orderStrTemp & sepCharStr & " " & _
                               ord.OrderAttributeString
            Else
                orderStrTemp = orderStrTemp & sepCharStr & " " & _
                               ord.OrderAttributeString & " DESC"
            End If
            sepCharStr = ", "
        Next

        Return orderStrTemp

    End Function

#End Region


#Region "Init_order_'table'"

    Private Sub Init_order_Ainventory()

        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.PartID, True))

    End Sub

#End Region


#Region "OrderAttribute Class Definition"

    ''' <summary>
    ''' Both constructors look up the column text once. GetOrderString reads only
    ''' OrderAttributeString, so changing OrderAttributeName later has no effect on sorting.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, _
                       ByVal orderAttributeAscending As Boolean)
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

#End Region


#Region "GetAttributeNames"

    ''' <summary>
    ''' The array is indexed by the Attribute enum's numeric value, so both must list columns in the
    ''' same order. For example, Attribute.PartID is 6 and maps to "TM1.[PartID]".
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[InventoryID]", "T2.[PartNumber]", "T2.[PartCategoryID]", "TM1.[InventoryQuantityOnHand]", "TM1.[InventoryMinimumLevel]", "TM1.[InventoryMaximumLevel]", "TM1.[PartID]", "TM1.[InventoryHeatNo]", "TM1.[InventoryBatchNo]"}

#End Region


#Region "Public Enum Attribute"

    Public Enum Attribute
        InventoryID
        PartNumber
        PartCategoryID
        InventoryQuantityOnHand
        InventoryMinimumLevel
        InventoryMaximumLevel
        PartID
        InventoryHeatNo
        InventoryBatchNo
    End Enum

#End Region


#Region "Public Shared Method GetAttributeName()"

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

#End Region


#Region "Cleanup Method"

    ''' <summary>
    ''' Disposing the DataStore is the last release step. It runs from Dispose after the reader and
    ''' connection are closed.
    ''' </summary>
    Protected Sub Cleanup()
        'delete the DataStore and the transient connection if it exists
        If dsDefault IsNot Nothing Then
            dsDefault.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Clears the SQL buffers left by the previous Open before a new query is built.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        sWhereString = ""
        ' With no transaction set, the one stored in the thread's named data slot is used, so Open
        ' joins a transaction begun earlier on the same thread. The slot is read again on every
        ' Open while the transaction in use came from it.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the assignment above because the Transaction setter clears this flag. If
            ' the slot holds nothing, Transaction stays Nothing and the connection is obtained
            ' without one.
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region


End Class
