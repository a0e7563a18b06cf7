' Runs the same description search as the adapter, but hands the caller a live IDataReader instead
' of filling a DataSet. Open first releases any earlier reader state, then makes a fresh DataStore
' and resolves the transaction. It builds the SELECT from Filter, the LIKE test and the ORDER BY
' from Order, and executes it. The connection and DataStore stay open until the caller calls Close
' or Dispose on this object, which closes the reader, the connection and the DataStore in that
' order.
Option Explicit On

Imports Deklarit.Data
Imports Deklarit.Gui
Imports System
Imports System.Collections
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Resources
Imports System.Threading
Imports Deklarit.Utils
Imports DeKlaritType

Public Class avwPartCategoriesDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's named data slot; the Transaction setter
    ''' clears it so that an explicit transaction is kept across Opens.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String

    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String

    Public Sub New()
        Me.init_order_Apartcategories()

        ' Order is empty here; init_reader rebuilds both strings on each Open.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
#Region "Initialization"

    ''' <summary>
    ''' Prepares for a new query: releases the previous one if a DataStore exists, resets fields,
    ''' rebuilds the order strings from the current Order and makes a new DataStore.
    ''' </summary>
    Private Sub init_reader()
        If dsDefault IsNot Nothing Then Dispose()
        ' Initialize reader variables
        Initialize()

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' m_Disposed must be False again so that a later Dispose releases this new reader.
        m_Disposed = False
        m_Closed = True

    End Sub
#End Region

#Region "Properties"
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

#Region "Open"

    ''' <summary>
    ''' A reader still open from an earlier Open is closed first, with its connection and data
    ''' store.
    ''' </summary>
    Public Overloads Function Open(ByVal strDescription As String) As IDataReader

        init_reader()

        m_Closed = False

        ' Establish the existing Connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The Filter text goes between WHERE and the description test; an unset Filter adds
        ' nothing.
        m_WhereString = " WHERE " + filterString + "  TM1.[PartCategoryDescription] like '%' + @strDescription + '%'"

        Me.scmdbuf = "SELECT TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1" + m_WhereString + " " + orderString + "  "

        ' Find the command
        cmaPartCategoriesSelect3 = connDefault.GetCommand(scmdbuf, False)

        ' Adds the parameter only when the command has none, so it is never added twice.
        If cmaPartCategoriesSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaPartCategoriesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If
        ' Trailing spaces are removed and the text is padded with '%' to 250 characters, so "Bolt"
        ' matches any description containing it.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaPartCategoriesSelect3.SetParameter(0, lV8strDesc)

        cmaPartCategoriesSelect3.ErrorMask = cmaPartCategoriesSelect3.ErrorMask Or ErrorMask.NoRecord

        ' Open the DataReader
        aPartCategoriesSelect3 = cmaPartCategoriesSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The reader is returned open; reading it needs the connection that this object keeps
        ' until Close or Dispose.
        Open = aPartCategoriesSelect3

    End Function

    ''' <summary>
    ''' m_Disposed makes a second call do nothing. The nested Finally blocks still close the
    ''' connection and dispose the DataStore when closing the reader throws. Fields that Open has
    ''' not yet set are Nothing and are skipped.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then
            m_Disposed = True
            Try
                If aPartCategoriesSelect3 IsNot Nothing Then aPartCategoriesSelect3.Close()
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same as Dispose, so a second Close does nothing.
    ''' </summary>
    Public Sub Close()

        Dispose()

    End Sub

#End Region

#Region "Order"
    Private orderArray As ArrayList
    Private m_Disposed As Boolean
    Private m_Closed As Boolean


    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' One sort key; the column text comes from attributeNames at the enum value's position.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As avwPartCategoriesDataReader.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As avwPartCategoriesDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As avwPartCategoriesDataReader.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Builds " ORDER BY ..." from Order, or an empty string for an empty list; with AscendingOrder
    ''' False each key's direction is flipped.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttribute As avwPartCategoriesDataReader.OrderAttribute
        Dim checkedOrderString As String = ""
        Dim orderSeparator As String = ""
        If ListOrder.Count > 0 Then orderSeparator = " ORDER BY "

        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                checkedOrderString = checkedOrderString & orderSeparator & " " & orderAttribute.OrderAttributeString
            Else
                checkedOrderString = checkedOrderString & orderSeparator & " " & orderAttribute.OrderAttributeString & " DESC"
            End If
            orderSeparator = ", "
        Next orderAttribute
        Return checkedOrderString
    End Function


#End Region
#Region "Filter"
    ''' <summary>
    ''' The raw condition is kept for the getter; the QueryHelper.AddFilterString result is spliced
    ''' into the WHERE clause at the next Open.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal filterCondition As String)
            Me.filterCondition = filterCondition
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
#End Region
#Region "Init_order"
    Private Sub init_order_Apartcategories()
        Me.Order = New ArrayList
    End Sub
#End Region
#Region "Deklarit attribute handlers"
    ''' <summary>
    ''' Indexed by Attribute values, so each enum member needs an entry at its position.
    ''' </summary>
    Private Shared attributeNames As String() = _
        New String() {"TM1.[PartCategoryID]", _
                       "TM1.[PartCategoryDescription]"}

    Public Shared Function GetAttributeName( _
        ByVal attribute As avwPartCategoriesDataReader.Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function


    Public Enum Attribute
        PartCategoryID = 0
        PartCategoryDescription = 1
    End Enum

#End Region
#Region "Utilities"
    ' Database information
    Private dsDefault As DataStore

    ' Adapter information
    Private scmdbuf As String
    Private m_WhereString As String
    Private lV8strDesc As String

    ' General utility methods
    Protected Sub Cleanup()
        ' Guarded because Dispose can run before any Open has made a DataStore.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        ' Initialize the instance variables
        scmdbuf = ""
        m_WhereString = ""
        lV8strDesc = ""

        ' If the transaction handle isn't set explicitly, try getting it from
        ' the TransactionHolder
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
#End Region

#Region " Unmapped Setters and Getters "
    ''' <summary>
    ''' Live for the current Open and released by Dispose.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    Private cmaPartCategoriesSelect3 As ReadWriteCommand
    Private aPartCategoriesSelect3 As IDataReader

#End Region
End Class
