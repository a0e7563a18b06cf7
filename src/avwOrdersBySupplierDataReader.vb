' Opens a forward-only reader over aOrders rows, using the same completion and supplier filter as
' the adapter and sorted by the Order list. Open disposes any earlier reader, rebuilds state and a
' new data store through init_reader, builds the SQL and returns the live reader. The caller reads
' from that reader and then calls Close or Dispose, which closes the reader and the connection and
' disposes the data store. Order must be set before Open, because init_reader takes the ORDER BY
' text from it there.
Option Strict On
Option Explicit On 


Imports System.Collections
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwOrdersBySupplierDataReader
    Implements IDisposable

    'TABLES=Tables
    'MODULE=RalroLix

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Dim scmdbuf As String
    Dim sWhereString As String
    ''' <summary>
    ''' Guards Dispose against running twice; init_reader clears it so the next Open can be disposed
    ''' again.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Dim dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaOrdersSelect3 As Deklarit.Data.ReadWriteCommand
    Private aOrdersSelect3 As System.Data.IDataReader

    Public Sub New()
        MyBase.New()
        Init_order_Aorders()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Order strings are rebuilt from the current Order, and a new data store replaces the one the
    ''' last Dispose released.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' Each Open gets its own data store, because Dispose disposes the previous one.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open(ByVal lngSupplierID As Int64, ByVal blnComplete As Boolean) As System.Data.IDataReader
        ' Closes any reader still open from an earlier Open. On the first call the fields are
        ' Nothing and the checks in Dispose and Cleanup skip them.
        Dispose()
        init_reader()
        m_Closed = False
        connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber], TM1.[OrderDate], TM1.[OrderSupplierID], TM1.[OrderComplete] FROM [aOrders] TM1"
        scmdbuf = scmdbuf & " WHERE (TM1.[OrderComplete] = " & CType(IIf(blnComplete, "1", "0"), String) & ")"
        sWhereString = ""
        ' A supplier id of 0 adds no condition, so orders of every supplier are returned.
        If (lngSupplierID <> 0) Then sWhereString = sWhereString & " and (TM1.[OrderSupplierID] = " & StringUtil.Str(lngSupplierID, 12, 0) & ")"
        scmdbuf = scmdbuf & sWhereString
        ' ORDER BY is added only when Order holds items; otherwise row order is left to the
        ' database.
        If Not orderString.TrimEnd(CType(" ", Char)) = "".TrimEnd(CType(" ", Char)) Then
            scmdbuf = scmdbuf & orderString
        End If
        cmaOrdersSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaOrdersSelect3.ErrorMask = cmaOrdersSelect3.ErrorMask Or ErrorMask.Write
        ' Without a transaction the configured reader behavior is used; inside a transaction,
        ' Default is used.
        aOrdersSelect3 = cmaOrdersSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
        Return aOrdersSelect3
    End Function

    ''' <summary>
    ''' The nested Finally blocks make the connection close and the data store dispose even if
    ''' closing the reader or the connection throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed Then Exit Sub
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
    End Sub

    Public Sub Close()
        ' Same as Dispose.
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

    Private Shared attributeNames As String() = New String() {"TM1.[OrderID]", "TM1.[OrderDescription]", "TM1.[OrderNumber]", "TM1.[OrderDate]", "TM1.[OrderSupplierID]", "TM1.[OrderComplete]"}

    ''' <summary>
    ''' Works the same way as the adapter's GetOrderString: items that match AscendingOrder are
    ''' written as they are and the others get DESC.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim attrOrder As OrderAttribute
        Dim orderstring_ As String = ""
        Dim separator As String = ""
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        For Each attrOrder In ListOrder
            If attrOrder.OrderAttributeAscending = AscendingOrder Then
                orderstring_ = orderstring_ & separator & " " & attrOrder.OrderAttributeString
            Else
                orderstring_ = orderstring_ & separator & " " & attrOrder.OrderAttributeString & " DESC"
            End If
            separator = ", "
        Next
        Return orderstring_
    End Function
    Private Sub Init_order_Aorders()
        Order = New ArrayList
    End Sub

    Public Enum Attribute As Integer
        OrderID
        OrderDescription
        OrderNumber
        OrderDate
        OrderSupplierID
        OrderComplete
    End Enum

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

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function


    Protected Sub Cleanup()
        ' dsDefault is Nothing until the first Open, so Dispose before any Open does not fail
        ' here.
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub


    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        sWhereString = ""
        ' An explicit transaction is kept; otherwise the transaction is read again from the thread
        ' slot on each Open.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class 'avwOrdersBySupplierDataReader 
