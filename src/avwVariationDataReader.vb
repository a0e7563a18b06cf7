' Streams the same variation and charge type rows, for one job or for all jobs, as a live
' IDataReader instead of filling a data set. Open first disposes whatever a previous Open left
' behind, then creates a new DataStore, resolves the transaction, builds the query with the
' current Order and returns the reader. Close or Dispose then closes that reader, its connection
' and the DataStore. The caller reads from the returned reader and must not dispose this object
' until done, since disposing it closes the reader.
Imports System.Data.SqlClient
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Threading
Imports System.Security.Principal

Public Class avwVariationDataReader
    Implements IDisposable


    'Standard Methods of Front-end interface

    Private daCurrentTransaction As IDbTransaction

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Dim scmdbuf As String
    Dim sWhereString As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread data slot; an explicit Transaction
    ''' assignment clears it so Initialize leaves that transaction alone.
    ''' </summary>
    Private m_AmbientTransaction As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaVariationsSelect3 As ReadWriteCommand
    Private aVariationsSelect3 As IDataReader

    ''' <summary>
    ''' The order text built here is rebuilt at each Open, so later changes to Order still apply.
    ''' </summary>
    Public Sub New()
        Init_order_Avariations()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Prepares one Open: Initialize resets state and the transaction, the order text is rebuilt
    ''' from Order, and a new DataStore replaces the one the previous Dispose released. m_Disposed
    ''' is cleared so that the next Dispose runs again.
    ''' </summary>
    Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub


    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            Me.daCurrentTransaction = value
            Me.m_AmbientTransaction = False
        End Set
    End Property

    ''' <summary>
    ''' A job ID of 0 adds no JobID condition; any other value is written into the SQL text through
    ''' StringUtil.Str. Rows follow Order, with no VariationID fallback, so an empty Order returns
    ''' them unordered.
    ''' </summary>
    Public Function Open(ByVal lngJobID As Long) As System.Data.IDataReader

        ' Closes any reader and connection from a previous Open, so each object serves one open
        ' reader at a time.
        Me.Dispose()
        Me.init_reader()
        Me.m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT TM1.[VariationID], TM1.[VariationNumber], TM1.[VariationDate], TM1.[VariationDescription], TM1.[VariationQuantity], TM1.[VariationName], T2.[ChargeTypeDescription], TM1.[ChargeTypeID], TM1.[JobID] FROM ([aVariations] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])"
        sWhereString = ""
        If Not lngJobID = CLng(0) Then
            If Not (String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
                sWhereString = sWhereString & " and " & _
                "(TM1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            End If
        End If
        If Not (String.Compare("".TrimEnd(" "), sWhereString.TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        If Not (String.Compare(orderString.TrimEnd(" "), "".TrimEnd(" "), False, Globalization.CultureInfo.CurrentCulture) = 0) Then
            scmdbuf = scmdbuf & orderString
        End If
        Me.cmaVariationsSelect3 = connDefault.GetCommand(scmdbuf, False)
        Me.cmaVariationsSelect3.ErrorMask = Me.cmaVariationsSelect3.ErrorMask Or CType(1, Deklarit.Data.ErrorMask)

        ' Without a transaction the configured ReaderCommandBehavior applies; inside a transaction
        ' CommandBehavior.Default is used.
        aVariationsSelect3 = Me.cmaVariationsSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return aVariationsSelect3

    End Function

    ''' <summary>
    ''' Runs once per Open; the nested Finally blocks close the connection and dispose the DataStore
    ''' even if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then
            ' Don't dispose more than one time.
            m_Disposed = True

            Try
                If Me.aVariationsSelect3 IsNot Nothing Then Me.aVariationsSelect3.Close()
            Finally
                Try
                    If Me.connDefault IsNot Nothing Then Me.connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try

        End If
    End Sub

    Public Sub Close()
        Me.Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same ORDER BY builder as in the adapter: keys whose direction matches AscendingOrder are
    ''' written plain, and the others get DESC.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Result As String = ""
        Dim OrderAttribute As avwVariationDataReader.OrderAttribute
        Dim Separator As String = ""
        If ListOrder.Count > 0 Then
            Separator = " ORDER BY "
        End If
        For Each OrderAttribute In ListOrder
            If OrderAttribute.OrderAttributeAscending = AscendingOrder Then
                Result = Result & Separator & " " & OrderAttribute.OrderAttributeString
            Else
                Result = Result & Separator & " " & OrderAttribute.OrderAttributeString & " DESC"
            End If
            Separator = ", "
        Next
        Return Result
    End Function

    Private Sub Init_order_Avariations()
        Order = New ArrayList
        Order.Add(New avwVariationDataReader.OrderAttribute(avwVariationDataReader.Attribute.VariationNumber, False))
        Order.Add(New avwVariationDataReader.OrderAttribute(avwVariationDataReader.Attribute.VariationDate, False))
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute value, so its order must match the enum's numbering.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[VariationID]" _
                                         , "TM1.[VariationNumber]" _
                                         , "TM1.[VariationDate]" _
                                         , "TM1.[VariationDescription]" _
                                         , "TM1.[VariationQuantity]" _
                                         , "TM1.[VariationName]" _
                                         , "T2.[ChargeTypeDescription]"}

    Public Shared Function GetAttributeName(ByVal attribute As avwVariationDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function

    Public Class OrderAttribute
        ' Creates a new order attribute.

        Public Sub New(ByVal orderAttributeName As avwVariationDataReader.Attribute, _
                       ByVal orderAttributeAscending As Boolean)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        ' Creates an ascending order attribute.


        Public Sub New(ByVal orderAttributeName As avwVariationDataReader.Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public OrderAttributeName As avwVariationDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class

    Public Enum Attribute
        VariationID = 0
        VariationNumber = 1
        VariationDate = 2
        VariationDescription = 3
        VariationQuantity = 4
        VariationName = 5
        ChargeTypeDescription = 6

    End Enum

    ''' <summary>
    ''' The check is needed because the first Open calls Dispose before any DataStore exists.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        Me.m_Disposed = False
        Me.m_Closed = False
        scmdbuf = ""
        sWhereString = ""
        ' An explicitly set transaction is kept; otherwise the thread-slot transaction is read on
        ' every Open. The field is assigned directly, bypassing the setter, so the flag is set
        ' here.
        If Me.Transaction Is Nothing OrElse Me.m_AmbientTransaction Then
            Me.daCurrentTransaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            Me.m_AmbientTransaction = True
        End If
    End Sub

End Class
