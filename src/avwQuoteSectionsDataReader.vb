' Opens a forward-only reader over the aQuoteSections rows whose QuoteSectionDescription contains
' a given text, narrowed by Filter and sorted by Order. Each Open first tears down whatever an
' earlier Open left, then builds a new data store and connection under the current transaction and
' returns the live IDataReader. The caller reads it and then calls Close or Dispose, which closes
' the reader and connection and disposes the data store. m_Disposed keeps that teardown to once
' per Open.
Option Explicit On 
Option Strict On

Imports System.Resources
Imports System.Data
Imports System.Data.Common
Imports System.Configuration

Imports Deklarit.Data
Imports Deklarit.Utils


Public Class avwQuoteSectionsDataReader
    Implements IDisposable

    ''' <summary>
    ''' Same ORDER BY builder as the adapter's: with AscendingOrder True, descending items get DESC,
    ''' and an empty list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Order As OrderAttribute
        Dim OrderString As String = ""
        Dim OrderSeparator As String = ""
        If (ListOrder.Count > 0) Then
            OrderSeparator = " ORDER BY "
        End If
        For Each Order In ListOrder
            If Order.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & OrderSeparator & " " & Order.OrderAttributeString
            Else
                OrderString = OrderString & OrderSeparator & " " & Order.OrderAttributeString & " DESC"
            End If
            OrderSeparator = ", "
        Next
        Return OrderString
    End Function

    Private daCurrentTransaction As System.Data.IDbTransaction
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' Setting it, even to Nothing, clears the slot flag, so a non-Nothing value set here survives
    ''' Initialize.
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

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' Guards Dispose so that repeated Close or Dispose calls tear down only once per Open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private lV8strDesc As String
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaQuoteSectionsSelect3 As ReadWriteCommand
    Private aQuoteSectionsSelect3 As IDataReader

    ''' <summary>
    ''' init_reader must run before the connection is taken, because it creates the data store and
    ''' refreshes the transaction that GetReadWriteConnection uses.
    ''' </summary>
    Public Function Open(
    ByVal strDescription As String) As IDataReader

        ' Closes any reader, connection and data store left from an earlier Open. On the first
        ' Open every field is Nothing, so this only sets m_Disposed.
        Dispose()
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The Filter text sits between WHERE and the description test, and no separator is added
        ' here.
        m_WhereString = " WHERE " & filterString & " " & " TM1.[QuoteSectionDescription] like '%' + @strDescription + '%'"
        scmdbuf = "SELECT TM1.[QuoteSectionID], TM1.[QuoteSectionDescription], TM1.[QuoteSectionCode] " & "FROM [aQuoteSections]" & " TM1" & m_WhereString & " " & orderString & "  "
        cmaQuoteSectionsSelect3 = connDefault.GetCommand(scmdbuf, False)

        If cmaQuoteSectionsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaQuoteSectionsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", System.Data.DbType.AnsiString, 250))
        End If
        ' The description is right-trimmed and padded with '%' to 250 characters, so the LIKE test
        ' matches descriptions that contain the text. An empty description matches any non-null
        ' description.
        lV8strDesc = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strDescription), 250, "%")
        cmaQuoteSectionsSelect3.SetParameter(0, lV8strDesc)


        cmaQuoteSectionsSelect3.ErrorMask = cmaQuoteSectionsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateRowIgnore

        ' Outside a transaction the configured reader behavior is used; inside one,
        ' CommandBehavior.Default is used.
        aQuoteSectionsSelect3 = cmaQuoteSectionsSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

        ' The connection stays open while the caller reads, and Close or Dispose releases it.
        Return aQuoteSectionsSelect3
    End Function

    Private Sub init_reader()
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)


        ' A new data store is made on every Open because Dispose disposes and clears the previous
        ' one.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Resetting this after Initialize lets the next Dispose tear this reader down; Open then
        ' marks it not closed.
        m_Disposed = False
        m_Closed = True

    End Sub

    ''' <summary>
    ''' Nested Finally blocks make the connection close and the data store disposal run even when
    ''' closing the reader throws. Each field is cleared, so a later teardown finds nothing to
    ''' close.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True

            Try
                If aQuoteSectionsSelect3 IsNot Nothing Then aQuoteSectionsSelect3.Close()
            Finally
                aQuoteSectionsSelect3 = Nothing
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    connDefault = Nothing
                    Cleanup()
                End Try
            End Try

        End If

    End Sub

    Public Sub Close()

        ' Close and Dispose do the same teardown.
        Dispose()
    End Sub

    ''' <summary>
    ''' Read by init_reader when Open builds its query, so changes apply to the next Open. It must
    ''' not be Nothing.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal orderEx As ArrayList)
            orderArray = orderEx
        End Set
    End Property

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal filterStr As String)
            filterCondition = filterStr ' Save it, in case we reference it later
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Aquotesections()
        Order = New ArrayList
    End Sub
    ''' <summary>
    ''' No data store is made here; Open creates one each time.
    ''' </summary>
    Sub New()
        Init_order_Aquotesections()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Resolves its column text from attributeNames when constructed, and an Attribute outside 0 to
    ''' 2 throws.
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

    ''' <summary>
    ''' Indexed by Attribute values, so the order here must match the enum.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[QuoteSectionID]", "TM1.[QuoteSectionDescription]", "TM1.[QuoteSectionCode]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

    Public Enum Attribute
        QuoteSectionID = 0
        QuoteSectionDescription = 1
        QuoteSectionCode = 2
    End Enum

    Protected Sub Cleanup()
        ' The Nothing check lets Dispose run before any Open, or again after the store is gone.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
        dsDefault = Nothing
    End Sub


    ''' <summary>
    ''' Called from init_reader on each Open. It clears the query scratch fields and refreshes the
    ''' transaction before the connection is taken.
    ''' </summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        m_WhereString = ""
        lV8strDesc = ""
        ' The thread's transaction is taken only when none is set explicitly, and it is read
        ' again on every Open.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
