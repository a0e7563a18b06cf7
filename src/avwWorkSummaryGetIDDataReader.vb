' Opens a forward-only IDataReader over the aWorkSummary rows for one job ID and one charge type
' ID, optionally narrowed by Filter and sorted by Order. Each Open calls init_reader, which builds
' a new DataStore and resolves the transaction; Open then builds and runs the SELECT and returns
' the live reader. The caller reads from that reader and then calls Close or Dispose on this
' object, which closes the reader, then the connection, then the DataStore. Rows are not copied
' anywhere and there is no paging.
Option Strict On
Option Explicit On 

Imports System.Data.SqlClient
Imports System.Resources
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Security

#Region "avwWorkSummaryGetIDDataReader"
Public Class avwWorkSummaryGetIDDataReader
    Implements IDisposable
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean

    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String
    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As ArrayList
    ' Variables for commmand execution
    Dim scmdbuf As String
    Dim m_WhereString As String

    ''' <summary>
    ''' Set first in Dispose so repeated calls do nothing; init_reader clears it again for each
    ''' Open.
    ''' </summary>
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmaWorkSummarySelect3 As Deklarit.Data.ReadWriteCommand
    Dim aWorkSummarySelect3 As System.Data.IDataReader

    ''' <summary>
    ''' Column expressions indexed by Attribute value, so the enum below and this array must stay in
    ''' the same order.
    ''' </summary>
    Private Shared attributeNames() As String = { _
        "TM1.[ChargeTypeID]", _
        "TM1.[WorkSummaryID]", _
        "TM1.[WorkSummaryCharge]"
    }

    Public Enum Attribute
        ChargeTypeID
        WorkSummaryID
        WorkSummaryCharge
    End Enum


    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Sub New(ByVal orderAttributeName As Attribute, _
                ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))

        End Sub

    End Class


    ''' <summary>
    ''' Only the default order, ChargeTypeID ascending, is set up here; the DataStore is created by
    ''' each Open.
    ''' </summary>
    Sub New()

        Init_order_Aworksummary()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

    End Sub

#Region "Initialize"
    ''' <summary>
    ''' Disposes any store left by an earlier Open before creating a new one, and rebuilds the order
    ''' strings so changes made to Order since construction take effect.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        initialize()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        dsDefault = New DataStore( _
            New SqlServer2005Handler(), _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True

    End Sub
#End Region

#Region "Transaction"
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            ' Clearing the slot flag keeps Initialize from overwriting this explicit value with
            ' the thread slot's transaction.
            m_TransactionFromSlot = False
        End Set
    End Property
#End Region

#Region "Open"
    ''' <summary>
    ''' lngTypeID goes to parameter index 0 and lngJobID to index 1, matching the order the
    ''' parameters are added; the returned reader stays open until Close or Dispose is called on
    ''' this object.
    ''' </summary>
    Public Function Open( _
        ByVal lngJobID As Long, _
        ByVal lngTypeID As Long) As IDataReader

        init_reader()
        m_Closed = False



        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' filterString is placed between WHERE and the fixed conditions, so a Filter set before
        ' Open applies to this query.
        m_WhereString = _
         " WHERE " + filterString + _
         "  (TM1.[ChargeTypeID] = @lngTypeID) AND (TM1.[JobID] = @lngJobID)"

        scmdbuf = _
        "SELECT TM1.[WorkSummaryID], TM1.[WorkSummaryCharge], TM1.[ChargeTypeID], TM1.[JobID]" + _
       " FROM [aWorkSummary] TM1" + m_WhereString + " " + orderString + "  "
        cmaWorkSummarySelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmaWorkSummarySelect3.IDbCommand.Parameters.Count = 0 Then
            cmaWorkSummarySelect3.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@lngTypeID", System.Data.DbType.Int64))
            cmaWorkSummarySelect3.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@lngJobID", System.Data.DbType.Int64))
        End If
        cmaWorkSummarySelect3.SetParameter(0, lngTypeID)
        cmaWorkSummarySelect3.SetParameter(1, lngJobID)
        cmaWorkSummarySelect3.ErrorMask = _
              cmaWorkSummarySelect3.ErrorMask Or Deklarit.Data.ErrorMask.CursorError

        ' Without a transaction the configured ReaderCommandBehavior is used; inside a transaction
        ' CommandBehavior.Default is used.
        aWorkSummarySelect3 = _
            cmaWorkSummarySelect3.ExecuteReader( _
            CType(IIf( _
                daCurrentTransaction Is Nothing, _
                Configuration.ReaderCommandBehavior, _
                CommandBehavior.Default), CommandBehavior))
        Return aWorkSummarySelect3

    End Function


#End Region

#Region "Dispose"
    ''' <summary>
    ''' The nested Finally blocks make sure the connection is closed and Cleanup runs even if
    ''' closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then

            m_Disposed = True
            Try

                If Not aWorkSummarySelect3 Is Nothing Then aWorkSummarySelect3.Close()

            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If

    End Sub
#End Region

#Region "Close"
    ''' <summary>
    ''' Close and Dispose do the same thing.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub
#End Region

#Region "Order public properties"
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

#End Region

#Region "GetOrderString"

    ''' <summary>
    ''' Follows the same rules as the adapter's version: terms whose direction matches
    ''' AscendingOrder are written plainly, the rest get DESC, and an empty list gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetOrderString( _
        ByVal ListOrder As ArrayList, _
        ByVal AscendingOrder As Boolean) As String

        Dim OrderString As String
        Dim OrderDelimiter As String
        Dim OrderAttributeItem As OrderAttribute

        OrderString = ""
        OrderDelimiter = ""
        If ListOrder.Count > 0 Then
            OrderDelimiter = " ORDER BY "
        End If
        For Each OrderAttributeItem In ListOrder
            If OrderAttributeItem.OrderAttributeAscending = AscendingOrder Then
                OrderString = _
                    OrderString + OrderDelimiter + " " + OrderAttributeItem.OrderAttributeString
            Else
                OrderString = _
                    OrderString + OrderDelimiter + " " + OrderAttributeItem.OrderAttributeString + " DESC"
            End If
            OrderDelimiter = ", "
        Next
        Return OrderString
    End Function

#End Region

    ' Public Property Filter

    Public Property Filter() As String

        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            ' Takes effect at the next Open, which reads filterString when it builds the query.
            Me.filterCondition = Value
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

    ' Init_order call for each table
    Private Sub Init_order_Aworksummary()
        Me.Order = New ArrayList
            Me.Order.Add(New OrderAttribute(Attribute.ChargeTypeID, True))
    End Sub

#Region "Get Attribute Name"

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

#End Region

    ''' <summary>
    ''' The null check covers Dispose being called when no Open has ever created a DataStore.
    ''' </summary>
    Protected Sub Cleanup()
        ' dispose the data store

        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

#Region "Initialize"
    ''' <summary>
    ''' Called from init_reader on every Open; the transaction rule below decides which transaction
    ''' the connection uses.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False


        scmdbuf = ""

        m_WhereString = ""



        ' An explicitly set Transaction takes precedence over the one stored in the named thread
        ' slot, which is read again on each Open.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType( _
                Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
                IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub
#End Region

End Class ' avwWorkSummaryGetIDDataReader
#End Region
