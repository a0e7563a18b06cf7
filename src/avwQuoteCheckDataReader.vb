' Opens a forward-only IDataReader over QuoteID and JobSectionID in aQuotes, optionally filtered
' by one JobSectionID and ordered by Order, and returns it to the caller. Each Open runs
' init_reader first. That disposes any earlier reader, resets state, rebuilds the order strings
' and creates a fresh DataStore before the query is built. The caller reads the returned reader,
' then calls Close or Dispose, which closes the reader, the connection and the DataStore in that
' order.
Option Strict Off
Option Explicit On 

Imports Deklarit.Data

Public Class avwQuoteCheckDataReader
    Implements IDisposable

    'Code Generated for String Group [attributeNames] 
    '------------------------------------------------
    '  'TM1.[QuoteID]' 
    '------------------------------------------------
    'End of Code Generated for String Group [attributeNames] 
    '

    Public Enum Attribute
        QuoteID
    End Enum

    Private Shared attributeNames() As String = {"TM1.[QuoteID]"}


    Public Sub New()
        MyBase.New()
        Init_order_Aquotes()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

    End Sub


    Private Sub init_reader()
        ' Dispose acts only while m_Disposed is False, so a reader the caller already closed is
        ' not closed twice; Initialize then clears the flag for the new reader.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        ' A new DataStore is created for each Open, because Dispose through Cleanup disposed the
        ' previous one.
        dsDefault = New DataStore(New SqlServer2005Handler(), _
                                       "System.Data.SqlClient", _
                                       Configuration.ConnectionString, _
                                       DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' m_Closed stays True until Open sets it False right after this call returns.
        m_Closed = True
    End Sub

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot; assigning Transaction clears it, so a
    ''' caller's transaction is not replaced.
    ''' </summary>
    Private transactionFromSlot As Boolean

    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            Me.transactionFromSlot = False
        End Set
    End Property


    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList


    ''' <summary>
    ''' lngSectionID 0 returns every row; any other value adds a JobSectionID condition formatted
    ''' into the SQL text. The returned reader stays open and keeps the connection until Close or
    ''' Dispose.
    ''' </summary>
    Public Function Open(ByVal lngSectionID As Int64) As System.Data.IDataReader

        init_reader()
        Me.m_Closed = False
        connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        scmdbuf = "SELECT TM1.[QuoteID], TM1.[JobSectionID] FROM [aQuotes] TM1"
        sWhereString = ""

        ' ASSIGN INPUT PARAMETERS.
        If (Not lngSectionID = 0) Then

            ' sWhereString was just cleared, so the else branch runs and no leading and is
            ' written.
            If (Not ("".TrimEnd(" ".ToCharArray()) = sWhereString.TrimEnd(" ".ToCharArray()))) Then
                sWhereString = sWhereString + " and (TM1.[JobSectionID] = " + Deklarit.Utils.StringUtil.Str(lngSectionID, 12, 0) + ")"
            Else
                sWhereString = sWhereString + " (TM1.[JobSectionID] = " + Deklarit.Utils.StringUtil.Str(lngSectionID, 12, 0) + ")"
            End If
        End If

        If (Not ("".TrimEnd(" ".ToCharArray()) = sWhereString.TrimEnd(" ".ToCharArray()))) Then
            scmdbuf = scmdbuf + " WHERE " + sWhereString
        End If
        ' ADD THE ORDER, IF SPECIFIED.
        If (Not orderString.TrimEnd(" ".ToCharArray()) = "".TrimEnd(" ".ToCharArray())) Then
            scmdbuf = scmdbuf + orderString
        End If
        ' FETCH DATA FROM CURSOR.

        Me.cmaQuotesSelect3 = connDefault.GetCommand(scmdbuf, False)
        Me.cmaQuotesSelect3.ErrorMask = Me.cmaQuotesSelect3.ErrorMask Or ErrorMask.NoDataFound
        ' With no transaction the configured reader behavior is used; inside a transaction
        ' CommandBehavior.Default is used.
        aQuotesSelect3 = Me.cmaQuotesSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return aQuotesSelect3
    End Function


    ''' <summary>
    ''' Only the first call does any work. The nested Finally blocks make sure the connection
    ''' close and Cleanup still run if an earlier step throws. Fields that Open has not set yet
    ''' are Nothing and are skipped.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If m_Disposed Then Return
        m_Disposed = True
        Try
            If Not aQuotesSelect3 Is Nothing Then aQuotesSelect3.Close()
        Finally
            Try
                If Not connDefault Is Nothing Then connDefault.Close()
            Finally
                Cleanup()
            End Try
        End Try
    End Sub

    Public Sub Close()
        Dispose()
    End Sub


    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim res As String = ""
        Dim separator As String = ""
        Dim Attr As OrderAttribute
        If ListOrder.Count > 0 Then
            separator = " ORDER BY "
        End If
        Dim enumerator As IEnumerator = ListOrder.GetEnumerator()
        Do While enumerator.MoveNext()
            Attr = CType(enumerator.Current, OrderAttribute)
            If Attr.OrderAttributeAscending = AscendingOrder Then
                res = res + separator + " " + Attr.OrderAttributeString
            Else
                res = res + separator + " " + Attr.OrderAttributeString + " DESC"
            End If
            separator = ", "
        Loop
        Return res
    End Function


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

    End Class 'OrderAttribute

    Private Sub Init_order_Aquotes()
        Order = New ArrayList()
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As avwQuoteCheckDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function


    Protected Sub Cleanup()
        ' dsDefault is Nothing before the first Open, so disposing a reader that was never opened
        ' skips this step.
        If Not Me.dsDefault Is Nothing Then Me.dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        sWhereString = ""

        If (Transaction Is Nothing OrElse transactionFromSlot) Then
            ' The setter clears transactionFromSlot, so the flag is set afterwards, and later
            ' Opens keep refreshing the transaction from the slot.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            transactionFromSlot = True
        End If

    End Sub


    ' DESCRIPTION : 
    '   Fields of work data
    ' 

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmaQuotesSelect3 As ReadWriteCommand
    Private aQuotesSelect3 As IDataReader
    Private scmdbuf As String
    Private sWhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

End Class 'avwQuoteCheckDataReader
