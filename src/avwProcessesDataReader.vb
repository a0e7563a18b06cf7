' Opens a forward-only reader over the aProcesses rows whose ProcessDescription contains a given
' text, using the same Filter, Order and description padding as the data adapter. Each Open goes
' through init_reader, which closes any earlier reader by calling Dispose and resets the fields.
' init_reader also takes the transaction from the thread's data slot when none was set explicitly,
' and creates a new DataStore. The caller reads the returned IDataReader and then calls Close or
' Dispose, which closes the reader and the connection and disposes the data store.
Imports System
Imports System.Data
Imports System.Collections
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Threading

Public Class avwProcessesDataReader
    Implements IDisposable

    ' internal transaction
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's data slot; Initialize then refreshes it on
    ''' every Open.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ' filter related data
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    ' sort related data
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Only sets up an empty Order. The data store is created in Open, so a Dispose before any Open
    ''' has nothing to close.
    ''' </summary>
    Public Sub New()
        Init_order_Aprocesses()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Called by each Open. It disposes whatever a previous Open left, then Initialize clears
    ''' m_Disposed so that the Dispose after this Open runs again.
    ''' </summary>
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub


    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.m_TransactionFromSlot = False
        End Set
    End Property ' Transaction

    ''' <summary>
    ''' Returns the live reader; Dispose or Close is what closes it and the connection. With no
    ''' transaction, the command uses Configuration.ReaderCommandBehavior; inside a transaction, it
    ''' uses CommandBehavior.Default.
    ''' </summary>
    Public Function Open(strDescription As String) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        m_WhereString = " WHERE " & filterString & " " _
        & " TM1.[ProcessDescription] like '%' + @strDescription + '%'"
        scmdbuf = "SELECT TM1.[ProcessID], TM1.[ProcessDescription] FROM [aProcesses] TM1" & m_WhereString & " " & orderString & "  "
        cmaProcessesSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmaProcessesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaProcessesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If
        ' Pads with % up to 250 characters as the data adapter does, so 'abc' becomes 'abc'
        ' followed by 247 % signs.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaProcessesSelect3.SetParameter(0, lV8strDesc)
        cmaProcessesSelect3.ErrorMask = cmaProcessesSelect3.ErrorMask Or ErrorMask.OpenDataReader
        aProcessesSelect3 = cmaProcessesSelect3.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return aProcessesSelect3
    End Function

    ' variables for interface (IDisposable)
    Private m_Disposed As Boolean

    ' variables for interface (IDisposable)
    Private m_Closed As Boolean

    ''' <summary>
    ''' Runs once per Open. The nested Finally blocks close the connection and dispose the store
    ''' even if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            m_Disposed = True
            Try
                If aProcessesSelect3 IsNot Nothing Then aProcessesSelect3.Close()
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
        Me.Dispose()
    End Sub ' Close 
    Public Property [Order]() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Produces the same text as the data adapter's GetOrderString; an empty Order gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
        Dim orderText As String = ""
        Dim sSep As String = ""
        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If
        Dim OrderAttr As OrderAttribute
        For Each OrderAttr In ListOrder
            If OrderAttr.OrderAttributeAscending = AscendingOrder Then
                orderText = orderText & sSep & " " & OrderAttr.OrderAttributeString
            Else
                orderText = orderText & sSep & " " & OrderAttr.OrderAttributeString & " DESC"
            End If
            sSep = ", "
        Next
        Return orderText
    End Function

    ' filter, order by and temp table
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(Value As String)
            ' Takes effect at the next Open, which builds its WHERE text from filterString.
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ' filter, order by and temp table
    Private Sub Init_order_Aprocesses()
        Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' The values index attributeNames, so the enum and the array must keep the same order.
    ''' </summary>
    Enum Attribute
        ProcessID
        ProcessDescription
    End Enum

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
        Public Sub New(orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
    End Class

    Private Shared attributeNames As String() = { _
       "TM1.[ProcessID]", _
       "TM1.[ProcessDescription]" _
    }
    Public Shared Function GetAttributeName(attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' The check for Nothing lets Dispose run before any Open has created the store.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    ' sql commands
    Private scmdbuf As String

    ' filter, order by and temp table
    Private m_WhereString As String
    ' data store
    Private dsDefault As DataStore

    Private connDefault As ReadWriteConnection
    Private cmaProcessesSelect3 As ReadWriteCommand
    Private aProcessesSelect3 As IDataReader

    '' Declarations
    Private lV8strDesc As String

    ''' <summary>
    ''' Clears the disposal flags and the SQL text for a new Open. It takes the thread slot's
    ''' transaction when none was set explicitly or the previous one also came from the slot.
    ''' </summary>
    Private Sub Initialize()
        ' variables for interface (IDisposable)
        m_Disposed = False

        ' variables for interface (IDisposable)
        m_Closed = False

        ' sql commands
        scmdbuf = ""

        ' filter, order by and temp table
        m_WhereString = ""

        ' temp variables
        lV8strDesc = ""
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
