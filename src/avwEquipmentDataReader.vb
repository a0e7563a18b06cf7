' Opens a live IDataReader over aEquipment rows whose code and description contain the given texts
' and whose active flag equals the given value, further narrowed by the optional Filter text and
' sorted by the Order list. Each Open disposes anything left from the previous Open and builds a
' fresh DataStore. It then takes a connection in the current transaction, builds and parameterizes
' the SELECT, and returns the open reader. The reader, the connection and the DataStore stay owned
' by this object until Dispose or Close releases them, so callers must call one of these once
' reading is done. Set Order and Filter before Open, because they are read only while the query is
' built.
Option Explicit On
Option Strict On

Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwEquipmentDataReader
	Implements IDisposable
	Dim daCurrentTransaction As IDbTransaction
	Dim m_TransactionFromSlot As Boolean

	Dim filterCondition As String
	Dim filterString As String
	Dim filterStringCond As String
	Dim orderString As String
	Dim reverseOrderString As String
	Dim orderArray As ArrayList
	Dim scmdbuf As String
	Dim m_WhereString As String
	Dim m_Disposed As Boolean
	Dim m_Closed As Boolean

	Dim lV8strCode As String
	Dim lV9strDesc As String
	Dim dsDefault As DataStore
	Dim connDefault As ReadWriteConnection
	Dim cmaEquipmentSelect3 As ReadWriteCommand
	Dim aEquipmentSelect3 As IDataReader
	''' <summary>
	''' No DataStore is created here. init_reader creates one on each Open.
	''' </summary>
	Sub New()
		Init_order_Aequipment()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	''' <summary>
	''' Prepares a clean state for a new Open. If an earlier Open left a DataStore, Dispose first
	''' closes its reader and connection, then Initialize clears the disposed flag so the new
	''' resources can be released later.
	''' </summary>
	Private Sub init_reader()
		If dsDefault IsNot Nothing Then
			Dispose()
		End If
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' Each Open gets its own DataStore, which Dispose releases through Cleanup.
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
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

	Public Function Open(ByVal strCode As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Uses the same WHERE shape as the adapter, with the Filter text first and then the three
		' search conditions.
		m_WhereString = " WHERE " & filterString & "  (TM1.[EquipmentCode] like '%' + @strCode + '%') AND (TM1.[EquipmentDescription] like '%' + @strDescription + '%') AND (TM1.[EquipmentIsActive] = @blnIsActive)"
		scmdbuf = "SELECT TM1.[EquipmentID], TM1.[EquipmentCode], TM1.[EquipmentDescription], TM1.[EquipmentRate], TM1.[EquipmentIsActive] FROM [aEquipment] TM1" & m_WhereString & " " & orderString & "  "
		cmaEquipmentSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmaEquipmentSelect3.IDbCommand.Parameters.Count = 0 Then
			cmaEquipmentSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 250))
			cmaEquipmentSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
			cmaEquipmentSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
		End If
		' Fills the trimmed texts out with '%' wildcards to the 250-character parameter size, as
		' the adapter does, so an empty text matches any non-null value.
		lV8strCode = StringUtil.PadRight(StringUtil.RTrim(strCode), 250, "%")
		lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
		cmaEquipmentSelect3.SetParameter(0, lV8strCode)
		cmaEquipmentSelect3.SetParameter(1, lV9strDesc)
		cmaEquipmentSelect3.SetParameter(2, blnIsActive)

		cmaEquipmentSelect3.ErrorMask = cmaEquipmentSelect3.ErrorMask Or ErrorMask.NoMatchingRows
		' Outside a transaction, the behavior configured in Configuration.ReaderCommandBehavior is
		' used. Inside one, CommandBehavior.Default is used.
		aEquipmentSelect3 = cmaEquipmentSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return aEquipmentSelect3
	End Function
	''' <summary>
	''' The flag is set first, so repeat calls do nothing. The nested Finally blocks still close the
	''' connection and dispose the DataStore when closing the reader throws. Calling it before any
	''' Open is harmless because every step checks for Nothing.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If aEquipmentSelect3 IsNot Nothing Then
					aEquipmentSelect3.Close()
				End If
			Finally
				Try
					If connDefault IsNot Nothing Then
						connDefault.Close()
					End If
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub
	''' <summary>
	''' Close is the same as Dispose, so a closed instance needs another Open before reading again.
	''' </summary>
	Public Sub Close()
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
	''' <summary>
	''' Builds the ORDER BY text the same way as the adapter: an empty list gives "", and
	''' AscendingOrder False flips each direction.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim strOrder As String = ""
		Dim sOrderBy As String = ""
		If ListOrder.Count > 0 Then
			sOrderBy = " ORDER BY "
		End If
		For Each ordAtt As OrderAttribute In ListOrder
			If ordAtt.OrderAttributeAscending = AscendingOrder Then
				strOrder &= sOrderBy & " " & ordAtt.OrderAttributeString
			Else
				strOrder &= sOrderBy & " " & ordAtt.OrderAttributeString & " DESC"
			End If
			sOrderBy = ", "
		Next
		Return strOrder
	End Function

	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	Private Sub Init_order_Aequipment()
		Order = New ArrayList()
	End Sub
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(CInt(attribute))
	End Function
	''' <summary>
	''' The entries follow the order of the Attribute values 0 to 4, because GetAttributeName and
	''' OrderAttribute index this array by them.
	''' </summary>
	Private Shared attributeNames() As String = _
		{ _
			"TM1.[EquipmentID]", _
			"TM1.[EquipmentCode]", _
			"TM1.[EquipmentDescription]", _
			"TM1.[EquipmentRate]", _
			"TM1.[EquipmentIsActive]" _
		}

	''' <summary>
	''' The check covers Dispose being called before any Open, when no DataStore exists yet.
	''' </summary>
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then
			dsDefault.Dispose()
		End If
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		lV8strCode = ""
		lV9strDesc = ""
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' When no transaction was assigned, the reader uses the one stored for the current
			' thread in the DeKlarit named data slot, read afresh on each Open.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' This flag is set after the assignment because the Transaction setter clears it.
			m_TransactionFromSlot = True
		End If
	End Sub

	''' <summary>
	''' One entry of the Order list, with its column text resolved at construction.
	''' </summary>
	Class OrderAttribute
		Sub New(ByVal attributeName As avwEquipmentDataReader.Attribute, ByVal attributeAscending As Boolean)

			OrderAttributeName = attributeName
			OrderAttributeAscending = attributeAscending
			OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub
		Sub New(ByVal attributeName As avwEquipmentDataReader.Attribute)

			OrderAttributeName = attributeName
			OrderAttributeAscending = True
			OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub

		Public OrderAttributeName As avwEquipmentDataReader.Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
	End Class
	''' <summary>
	''' Each value is the index of its column in attributeNames.
	''' </summary>
	Enum Attribute
		EquipmentID = 0
		EquipmentCode = 1
		EquipmentDescription = 2
		EquipmentRate = 3
		EquipmentIsActive = 4
	End Enum
End Class
