Option Strict On 
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Deklarit.Data

''' <summary>The avwOrderSuppliersDataReader is a data reader class for the
'''  aOrderSuppliers table</summary>
Public Class avwOrderSuppliersDataReader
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
    Private m_WhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Dim cmaOrderSuppliersSelect3 As ReadWriteCommand
    Dim aOrderSuppliersSelect3 As IDataReader


    ''' <summary>Constructor of the data reader class</summary>

    Public Sub New()
        MyBase.New()

        Init_order_Aordersuppliers()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Each Open builds a new data store, and Dispose releases it along with the reader and
    ''' connection.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' The store is created after Initialize, so it gets the same slot name from which
        ' Initialize may have just taken the transaction.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", RalroLix.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    ''' <summary>Current transaction</summary>

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>Open must be called to open the reader</summary>
    ''' <returns>Returns the IDataReader object for directly reading 
    ''' the result set using provided API
    ''' </returns>
    Public Function Open(ByVal lngOrderID As Long _
, ByVal lngSupplierID As Long) As IDataReader
        If dsDefault IsNot Nothing Then Dispose()
        init_reader()
        m_Closed = False
        ' Get the default connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Filter text is joined to the key conditions with no separator added here, the same way
        ' the adapter does it.
        m_WhereString = " WHERE " + Me.filterString + "  (TM1.[OrderID] = @lngOrderID) AND (TM1.[OrderSuppliersSupplierID] = @lngSupplierID)"
        scmdbuf = "SELECT TM1.[OrderSuppliersID], TM1.[OrderSuppliersSupplierID], TM1.[OrderID] FROM [aOrderSuppliers] TM1" _
+ m_WhereString + " " + orderString + "  "
        cmaOrderSuppliersSelect3 = connDefault.GetCommand(scmdbuf, False)


        If cmaOrderSuppliersSelect3.IDbCommand.Parameters.Count = 0 Then
            'place parameter @lngOrderID definitive value
            cmaOrderSuppliersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngOrderID", DbType.Int64))

            'place parameter @lngSupplierID definitive value
            cmaOrderSuppliersSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSupplierID", DbType.Int64))

        End If

        ' Both keys are bound by position, in the order the parameters were added.
        cmaOrderSuppliersSelect3.SetParameter(0, lngOrderID) 'Bind @lngOrderID variable value into SQL statement
        cmaOrderSuppliersSelect3.SetParameter(1, lngSupplierID) 'Bind @lngSupplierID variable value into SQL statement
        cmaOrderSuppliersSelect3.ErrorMask = cmaOrderSuppliersSelect3.ErrorMask Or ErrorMask.BreakOnEmptyDataSet
        ' Without a transaction, the configured reader behavior is used. Inside a transaction,
        ' CommandBehavior.Default is used instead.
        aOrderSuppliersSelect3 = cmaOrderSuppliersSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, _
            Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The caller reads from this reader but must call Dispose or Close on this object. That
        ' closes the reader and the connection and releases the store.
        Return aOrderSuppliersSelect3
    End Function

    ''' <summary>Calls Dispose(), which closes the reader</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes Dispose run its body once. The nested Finally blocks close the connection
        ' and release the store even if closing the reader throws.
        If Not m_Disposed Then
            m_Disposed = True

            Try
                If aOrderSuppliersSelect3 IsNot Nothing Then aOrderSuppliersSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If

    End Sub

    ''' <summary>Close the reader</summary>
    Public Sub Close()
        ' Close and Dispose are the same operation.
        Dispose()
    End Sub

    ''' <summary>Order of the returned rows</summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Constructs the ORDER BY clause of the SQL statement used 
    ''' to retrieve the rows for the avwOrderSuppliersDataReader object
    ''' </summary>
    ''' <param name="ListOrder">an array defining the attributes 
    ''' and order direction to be used to order the rows</param>
    ''' <param name="AscendingOrder"> direction of the ordering 
    ''' for the specific query call (simple order or reverse)</param>
    ''' <returns>A string containing the ORDER BY clause. Can return an empty
    ''' string if no ordering is defined</returns>
    ''' <remarks>
    ''' It uses the attributeNames array to decode the string name 
    ''' of the object attribute.
    ''' </remarks>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim strOrder As String = ""
        Dim strSep As String = ""
        If (ListOrder.Count > 0) Then
            strSep = " ORDER BY "
        End If

        ' Every item must be an OrderAttribute. Attributes whose direction differs from
        ' AscendingOrder get DESC, and only the first attribute follows ORDER BY.
        For Each ordAttribute As OrderAttribute In ListOrder
            If (ordAttribute.OrderAttributeAscending = AscendingOrder) Then
                strOrder += strSep + " " + ordAttribute.OrderAttributeString
            Else
                strOrder += strSep + " " + ordAttribute.OrderAttributeString + " DESC"
            End If
            strSep = ", "
        Next

        Return strOrder
    End Function


    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The filter is kept until set again and is used by every later Open.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


    ''' <summary>
    ''' The default order is OrderID ascending. init_reader rebuilds the order strings, so Order can
    ''' be changed before each Open.
    ''' </summary>
    Private Sub Init_order_Aordersuppliers()
        Me.Order = New ArrayList
        Me.Order.Add(New avwOrderSuppliersDataReader.OrderAttribute(Attribute.OrderID, True))
    End Sub

    ''' <summary>
    ''' Entries are indexed by CInt of Attribute and must match the enum values 0 to 2.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[OrderSuppliersID]", "TM1.[OrderSuppliersSupplierID]", "TM1.[OrderID]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function


    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        Me.m_Disposed = False
        Me.m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            ' A transaction found in the thread slot is read again on every Open of this reader.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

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


    Public Enum Attribute
        '''<remarks>
        '''Specific identifier of each supplier for this order
        '''</remarks>
        OrderSuppliersID = 0
        '''<remarks>
        '''supplier id selected for this order
        '''</remarks>
        OrderSuppliersSupplierID = 1
        '''<remarks>
        '''Order identifier for each supplier
        '''</remarks>
        OrderID = 2
    End Enum

End Class
