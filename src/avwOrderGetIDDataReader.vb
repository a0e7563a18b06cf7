' Opens a forward-only reader over the aOrders rows whose OrderNumber and OrderDescription match
' LIKE patterns built from the caller's search strings, returning OrderID, OrderDescription and
' OrderNumber in the order set by Order. Open first calls init_reader, which disposes any earlier
' reader, connection and store, resets per-call fields, rebuilds the order strings and creates a
' new data store; Open then builds and executes the command. The returned reader stays tied to
' this object: Close or Dispose closes it, then the connection, then the store. Filter and Order
' apply only if they are set before Open.
Option Strict On

Imports Deklarit.Utils
Imports Deklarit.Data

Public Class avwOrderGetIDDataReader
Implements System.IDisposable

    ''' <summary>
    ''' No data store exists until Open; the constructor only prepares the empty Order list and the
    ''' order strings.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Init_order_Aorders()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    Private Sub init_reader()

        ' dsDefault is set only after a first Open, so this disposes the previous reader,
        ' connection and store before they are replaced.
        If Not dsDefault Is Nothing Then Dispose()
        ' Initialize also resolves the transaction, which Open then passes to
        ' GetReadWriteConnection.
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' A new store is created for every Open, because Dispose disposed the previous one.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True

    End Sub

    ''' <summary>
    ''' Set by the caller or, when left empty, filled in by Initialize from the thread's transaction
    ''' slot.
    ''' </summary>
    Dim daCurrentTransaction As IDbTransaction
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
        End Set
    End Property


    '*******************************************************************************************************
    '*   Opens connection and Execute SQL Command, Returns Data Reader Object                              *
    '*******************************************************************************************************

    Public Function Open( _
                                    ByVal strNumber As String _
                    ,               ByVal strDescription As String _
                                    ) As System.Data.IDataReader

        ' init_reader disposes the store, connection and reader of an earlier Open before it
        ' replaces them.
        init_reader()

        m_Closed = False

        ' The connection gets daCurrentTransaction, which Initialize took from the slot when the
        ' caller set none.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The filter text goes between WHERE and the LIKE tests; while Filter was never set,
        ' filterString is Nothing and adds nothing.
        m_WhereString = " WHERE " & filterString + "  (TM1.[OrderNumber] like @strNumber) AND (TM1.[OrderDescription] like @strDescription)"

        ' No paging here; the whole match set is streamed in orderString order, or unordered when
        ' Order is empty.
        scmdbuf = "" +
                "SELECT " +
                    "TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber] " +
                            "FROM [aOrders] TM1" + m_WhereString + " " + orderString + "  "

        cmaOrdersSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Parameters are added only to a command that has none, so a command that already holds
        ' them does not get a second pair.
        If cmaOrdersSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaOrdersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
            cmaOrdersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If

        ' Trailing spaces are trimmed and the text is padded with % to the 250-character parameter
        ' size, so "ab" matches every value beginning with ab.
        lV8strNumb = StringUtil.PadRight(StringUtil.RTrim(strNumber), 250, "%")
        lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaOrdersSelect3.SetParameter(0, lV8strNumb)
        cmaOrdersSelect3.SetParameter(1, lV9strDesc)

        cmaOrdersSelect3.ErrorMask = cmaOrdersSelect3.ErrorMask Or ErrorMask.NoRowFound

        ' Outside a transaction the configured ReaderCommandBehavior is used; inside one,
        ' CommandBehavior.Default is used.
        aOrdersSelect3 = cmaOrdersSelect3.ExecuteReader(CType(CInt(IIf(daCurrentTransaction Is Nothing, RalroLix.Configuration.ReaderCommandBehavior, CommandBehavior.Default)), CommandBehavior))

        ' The reader stays open after return; the caller reads it and then calls Close or Dispose
        ' on this object, which closes it.
        Return aOrdersSelect3

    End Function


    '*******************************************************************************************************
    '*   Close connection                                *
    '*******************************************************************************************************


    Public Sub Dispose() Implements System.IDisposable.Dispose

        ' Calls after the first do nothing. The nested Finally blocks close the connection and
        ' dispose the store even if closing the reader throws. Fields still Nothing, before Open or
        ' after a failed one, are skipped.
        If m_Disposed = False Then
            ' The flag is set before anything is closed, so even if a close fails, a second call
            ' does not try again.
            m_Disposed = True
            Try
                If Not aOrdersSelect3 Is Nothing Then aOrdersSelect3.Close()
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same as Dispose, so after Close the reader, connection and store are all released.
    ''' </summary>
    Public Sub Close()

        Dispose()

    End Sub

    '***************************************************************************************************
    '*                                                                                                 *
    '*   Specifies definitions required for ordering the records from the database.                    *
    '*                                                                                                 *
    '***************************************************************************************************

    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Its values index attributeNames, so each member must keep the position of its column text
    ''' there.
    ''' </summary>
    Public Enum Attribute
        OrderID
    End Enum

    ''' <summary>
    ''' TM1 is the alias that the query in Open gives to aOrders.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[OrderID]"}

    ''' <summary>
    ''' Pairs a sort column with its direction; instances go into Order before Open.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    '*******************************************************************************************************
    '*                                                                                                     *
    '*   Builds an SQL ORDER BY clause from a collection of order attributes according to given parameters.   *
    '*                                                                                                     *
    '*******************************************************************************************************
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim orderStmt As String
        Dim sSep As String
        Dim attrOrd As OrderAttribute

        orderStmt = ""
        sSep = ""

        ' An empty list returns an empty string, so the query gets no ORDER BY.
        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If

        For Each attrOrd In ListOrder
            ' An attribute whose direction matches AscendingOrder is emitted plain, and any other
            ' gets DESC: descending OrderID with AscendingOrder True gives " ORDER BY
            ' TM1.[OrderID] DESC".
            If attrOrd.OrderAttributeAscending = AscendingOrder Then
                orderStmt = orderStmt + sSep + " " + attrOrd.OrderAttributeString
            Else
                orderStmt = orderStmt + sSep + " " + attrOrd.OrderAttributeString + " DESC"
            End If
            sSep = ", "
        Next

        Return orderStmt

    End Function

    '***************************************************************************************************
    '*                                                                                                 *
    '*   Contains the code for DataAdapter Filtering                   *
    '*                                                                                                 *
    '***************************************************************************************************

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' filterString is derived here and read by the next Open.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Aorders()

        ' Order starts empty, so queries carry no ORDER BY until keys are added.
        Order = New ArrayList
            ' Array to store order related information.

    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        ' Maps an Attribute value to its column text, for example OrderID to TM1.[OrderID].
        Return attributeNames(CInt(attribute))
    End Function

    '*******************************************************************************************************
    '*  Declaration of variables and objects required inside data access layer.                            *
    '*******************************************************************************************************

    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Set by Dispose, so repeated Dispose or Close calls do nothing; Initialize clears it for the
    ''' next Open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' The transaction last taken from the thread slot; Initialize compares Transaction with it by
    ''' reference to tell a slot value from one the caller set.
    ''' </summary>
    Private m_SlotTransaction As IDbTransaction

    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection

    Private cmaOrdersSelect3 As ReadWriteCommand
    Private aOrdersSelect3 As IDataReader

    ''' <summary>
    ''' Padded LIKE patterns bound to the two parameters.
    ''' </summary>
    Private lV8strNumb As String
    Private lV9strDesc As String
    '**************************************************************************************************

    '*******************************************************************************************************
    '*  Dispose pointers, objects and variables in general.                        *
    '*******************************************************************************************************

    Protected Overloads Sub Cleanup()

        ' Checked for Nothing because Dispose can run before any Open has created a store.
        If Not dsDefault Is Nothing Then dsDefault.Dispose()

    End Sub

    '*******************************************************************************************************
    '*  Initialize variables and objects                   *
    '*******************************************************************************************************


    Private Sub Initialize()

        ' Marks the object live for the Open about to run, so a later Dispose releases this Open's
        ' objects.
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        m_WhereString = ""
        lV8strNumb = ""
        lV9strDesc = ""

        ' Falls back to the transaction in the thread's named data slot when none was set by the
        ' caller; a transaction taken from the slot earlier is read from the slot again.
        If Me.Transaction Is Nothing OrElse Me.Transaction Is m_SlotTransaction Then
            m_SlotTransaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.Transaction = m_SlotTransaction
        End If

    End Sub

End Class
