' Opens a forward-only reader over the aWeldTypes rows whose description contains a search text,
' for callers that stream rows instead of filling a dataset. Open runs init_reader to rebuild the
' DataStore and per-call state, joins the thread's transaction when none was set, builds the
' SELECT from Filter and Order, and returns the live IDataReader. That reader, its connection and
' the DataStore stay open until Close or Dispose releases all three. A later Open first releases
' whatever the previous one left open.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections
Imports System.Collections.CollectionBase
Imports System.Runtime.InteropServices
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources

Public Class avwWeldTypeDataReader
	Implements System.IDisposable

	' Attributes of table aWeldTypes
	Public Enum Attribute
		WeldTypeID = 0
		WeldTypeDescription = 1
	End Enum

	''' <summary>
	''' Indexed by the Attribute enum values; the enum and this array must keep the same order.
	''' </summary>
	Private Shared attributeNames As String() =New String() {
		"TM1.[WeldTypeID]", 
		"TM1.[WeldTypeDescription]"
	}

	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean

	'Members for parameter support
	Private filterCondition As String, filterString As String, filterStringCond As String, orderString As String, reverseOrderString As String, orderArray As ArrayList
	Private scmdbuf As String, m_WhereString As String
	Private m_Disposed As Boolean, m_Closed As Boolean	'For checking if the reader was closed/disposed
	Private lV8strType As String
	Private dsDefault As DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaWeldTypesSelect3 As Deklarit.Data.ReadWriteCommand
	Private aWeldTypesSelect3 As IDataReader

	Public Sub New()
		MyBase.New()
		Init_order_Aweldtypes()
		Me.orderString = GetOrderString(Order, True)
		Me.reverseOrderString = GetOrderString(Order, False)
	End Sub
	''' <summary>
	''' Disposes any store left by an earlier Open and then resets state. Initialize clears
	''' m_Disposed, so an instance can be opened again after Close.
	''' </summary>
	Private Sub init_reader()
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		Me.orderString = GetOrderString(Order, True)
		Me.reverseOrderString = GetOrderString(Order, False)
		' A fresh DataStore for each Open, because Dispose releases the previous one through
		' Cleanup.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False	'initalize member variables
		m_Closed = True

	End Sub
	Property Transaction() As System.Data.IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			Me.daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' The returned reader belongs to this object; the caller must call Close or Dispose on this
	''' object, not only on the reader, to release the connection and the store.
	''' </summary>
	Public Function Open(ByVal strType As String) As IDataReader
		init_reader()
		m_Closed = False
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Same filter as the adapter's queries, so both classes return the same rows for the same
		' Filter and search text.
		m_WhereString = " WHERE " & filterString & "  TM1.[WeldTypeDescription] like '%' + @strType + '%'"
		scmdbuf = "SELECT TM1.[WeldTypeID], TM1.[WeldTypeDescription] FROM [aWeldTypes] TM1" & m_WhereString &
					" " & Me.orderString & "  "

		Me.cmaWeldTypesSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmaWeldTypesSelect3.IDbCommand.Parameters.Count = 0 Then cmaWeldTypesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", System.Data.DbType.AnsiString, 250))
		' Padded with '%' to the 250-character parameter size; trailing '%' in a LIKE pattern
		' matches anything, so the search is unchanged.
		Me.lV8strType = StringUtil.PadRight(StringUtil.RTrim(strType), 250, "%")
		cmaWeldTypesSelect3.SetParameter(0, Me.lV8strType)
		cmaWeldTypesSelect3.ErrorMask = cmaWeldTypesSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoDataFound
		' Without a transaction, the configured reader behaviour is used; inside a transaction,
		' CommandBehavior.Default is used.
		Me.aWeldTypesSelect3 = cmaWeldTypesSelect3.ExecuteReader(CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return Me.aWeldTypesSelect3
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag is set first, so repeated Close or Dispose calls do nothing.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not Me.aWeldTypesSelect3 Is Nothing Then Me.aWeldTypesSelect3.Close()
			Finally
				' The nested Finally blocks close the connection and dispose the store even if
				' closing the reader throws.
				Try
					If Not Me.connDefault Is Nothing Then Me.connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	''' Same as Dispose.
	''' </summary>
	Public Sub Close()
		Me.Dispose()
	End Sub


	Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Same rules as the adapter's GetOrderString: entries that match AscendingOrder are written
	''' plain, any others get DESC, and an empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim sResult As String
		Dim sSep As String
		Dim orderAttribute As avwWeldTypeDataReader.OrderAttribute

		sResult = ""
		sSep = ""

		If ListOrder.Count > 0 Then
			sSep = " ORDER BY "
		End If

		For Each orderAttribute In ListOrder
			If orderAttribute.OrderAttributeAscending = AscendingOrder Then
				sResult = sResult & sSep & " " & orderAttribute.OrderAttributeString
			Else
				sResult = sResult & sSep & " " & orderAttribute.OrderAttributeString & " DESC"
			End If
			sSep = ", "
		Next
		Return sResult
	End Function

	''' <summary>
	''' Read at Open time; changing it affects only later opens.
	''' </summary>
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Private Sub Init_order_Aweldtypes()
		Me.Order = New ArrayList
	End Sub

	Class OrderAttribute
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

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function


	Protected Sub Cleanup()
		' The store exists only after the first Open, so Dispose before any Open must skip it.
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False

		scmdbuf = ""
		m_WhereString = ""
		lV8strType = ""

		' With no explicit Transaction, the one in the thread's named data slot is used, read
		' again on each Open.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Must follow the assignment above, because the Transaction setter clears this flag.
			m_TransactionFromSlot = True
		End If
	End Sub
End Class
