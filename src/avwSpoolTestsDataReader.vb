' Runs the same keyed aSpoolTests query as the adapter but returns a live IDataReader instead of
' filling a data set. Open builds a fresh data store through init_reader, resolves the transaction
' in Initialize, builds the SQL from Filter and Order, and executes it. The caller reads from the
' returned reader, which this object still holds. Dispose, or Close, then closes the reader, the
' connection and the data store, and the next Open starts over with new ones.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports Deklarit.Utils
Imports Deklarit.Data

Public Class avwSpoolTestsDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's named data slot; Initialize then reads the
    ''' slot again on each Open.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

#Region "Interface IDataAdapter"

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as explicit so later Opens keep it instead of reading the
            ' thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

#End Region


    ' search conditions

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String

    ' order strings

    Private orderString As String
    Private reverseOrderString As String

    ''' <summary>
    ''' Order entries; Open rebuilds the ORDER BY string from them, so edits take effect on the next
    ''' Open.
    ''' </summary>
    Private orderArray As ArrayList

    Private scmdbuf As String
    Private m_WhereString As String


#Region "Order"
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        ' Order is filled before the order strings below are built from it.
        Init_order_Aspooltests()

        ' Initialize private order strings.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

    End Sub

#End Region

#Region "InitReader"
    Private Sub init_reader()
        ' A data store left from an earlier Open is released first, together with its reader and
        ' connection.
        If dsDefault IsNot Nothing Then Dispose()
        ' Initialize clears m_Disposed, which the Dispose just above set, so a later Dispose still
        ' releases the new store.
        Initialize()

        ' Initialize private order strings.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

        ' initialize data store
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True

    End Sub
#End Region

#Region "Generated methods"


    ' ------------------------------------------------------
    ' GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As boolean) : string 
    ' Gets a string representing the list of attributes to be used in an ORDER BY
    ' construct, with ascending or descending order. 
    ' --------------------------- 
    Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim StrOrd As String = ""
        Dim strPrefix As String = ""
        ' An empty list yields an empty string, so no ORDER BY is appended.
        If (ListOrder.Count > 0) Then
            strPrefix = " ORDER BY "
        End If
        For Each orderAttr As avwSpoolTestsDataReader.OrderAttribute In ListOrder
            ' An entry sorts in its own direction when its flag matches AscendingOrder and gets
            ' DESC otherwise; with the default order True yields " ORDER BY  TM1.[TestID],
            ' TM1.[SpoolTestID]".
            If (orderAttr.OrderAttributeAscending = AscendingOrder) Then
                StrOrd = StrOrd & _
                         strPrefix & _
                         " " & _
                         orderAttr.OrderAttributeString
            Else
                StrOrd = StrOrd & _
                         strPrefix & _
                         " " & _
                         orderAttr.OrderAttributeString & _
                         " DESC"
            End If
            strPrefix = ", "
        Next
        Return StrOrd
    End Function

#End Region

#Region "clase-datareader"

    ''' <summary>
    ''' Guards Dispose so the release steps run once per Open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmaSpoolTestsSelect3 As Deklarit.Data.ReadWriteCommand
    Private aSpoolTestsSelect3 As IDataReader


    ''' <summary>
    ''' Every call builds a new data store and connection, first releasing those of an earlier
    ''' Open. Dispose must be called after the last Open to release them.
    ''' </summary>
    Public Function Open(ByVal lngSpoolID As Int64, ByVal lngTestID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        ' The transaction resolved in Initialize is passed on, so the query runs inside it when
        ' one exists.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        m_WhereString = " WHERE " + Me.filterString + "  (TM1.[TestID] = @lngTestID) AND (TM1.[SpoolID] = @lngSpoolID)"
        scmdbuf = "SELECT" + _
            " TM1.[SpoolTestID], TM1.[SpoolID], TM1.[TestID]" + _
            " FROM [aSpoolTests] TM1" + _
                    m_WhereString + _
                    " " + _
                    Me.orderString + _
                    "  "
        cmaSpoolTestsSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added in TestID then SpoolID order, and the SetParameter indexes below
        ' follow that order.
        If cmaSpoolTestsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolTestsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTestID", DbType.Int64))
            cmaSpoolTestsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSpoolID", DbType.Int64))
        End If

        ' fill parameters
        cmaSpoolTestsSelect3.SetParameter(0, lngTestID)
        cmaSpoolTestsSelect3.SetParameter(1, lngSpoolID)

        ' Executes SQL statement
        cmaSpoolTestsSelect3.ErrorMask = cmaSpoolTestsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.IgnoreDuplicated
        ' Without a transaction the configured reader behavior is requested; with one, Default
        ' behavior is used.
        aSpoolTestsSelect3 = cmaSpoolTestsSelect3.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        ' The returned reader is also kept in aSpoolTestsSelect3, so Dispose closes it.
        Return aSpoolTestsSelect3
    End Function

    ''' <summary>
    ''' Releases reader, connection and data store in that order.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not (m_Disposed) Then
            m_Disposed = True
            ' Nested Finally blocks make the connection close and the store release run even when
            ' an earlier close throws.
            Try
                ' releases resources
                If aSpoolTestsSelect3 IsNot Nothing Then aSpoolTestsSelect3.Close()
            Finally
                Try
                    ' and then the connection
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        ' Close does the same as Dispose.
        Me.Dispose()
    End Sub
#End Region

#Region "Filter"

    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region "Order aspooltests"

    ' ------------------------------------------------------
    'Init_order_Aspooltests
    '
    '
    ' ------------------------------------------------------
    Private Sub Init_order_Aspooltests()
        Order = New ArrayList()
        ' Default sort is TestID ascending, then SpoolTestID ascending.
        Order.Add(New OrderAttribute(Attribute.TestID, True))
        Order.Add(New OrderAttribute(Attribute.SpoolTestID, True))
    End Sub

#End Region

#Region "EnumAttributeNames"

    Public Enum Attribute
        SpoolTestID
        SpoolID
        TestID
    End Enum

    Private Shared attributeNames() As String = New String() { _
        "TM1.[SpoolTestID]", _
        "TM1.[SpoolID]", _
        "TM1.[TestID]" _
    }

#End Region

#Region "GetAttributeName"

    Public Shared Function GetAttributeName(ByVal attribute As avwSpoolTestsDataReader.Attribute) As String
        Return attributeNames(attribute)
    End Function

#End Region

#Region "InternalCodes"
    Protected Sub Cleanup()
        ' Guarded because Dispose may run before any Open has created a store.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

#End Region

#Region "Inicializar"
    ''' <summary>
    ''' One ORDER BY entry; its column text is taken from attributeNames when constructed.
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

    Private Sub Initialize()

        ' Clearing m_Disposed re-arms Dispose for the data store that Open is about to create.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        m_WhereString = ""

        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
#End Region

End Class
