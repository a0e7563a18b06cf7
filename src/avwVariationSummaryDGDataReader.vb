' Builds and runs a SQL query over variation summaries joined to their charge types, optionally
' filtered by job and variation number, and returns the open data reader to the caller. Each Open
' rebuilds the data store through init_reader, resolves the transaction, and assembles WHERE and
' ORDER BY text before executing. The Order list holds OrderAttribute entries whose column text
' comes from attributeNames indexed by the Attribute enum, and GetOrderString turns that list into
' an ORDER BY clause. Dispose, and Close through it, closes the reader, then the connection, then
' disposes the store.
Option Strict Off
Option Explicit On

Public Class avwVariationSummaryDGDataReader
	Implements IDisposable

	Private daCurrentTransaction As System.Data.IDbTransaction
	Private m_TransactionFromSlot As Boolean

	Private filterCondition, filterString, filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As System.Collections.ArrayList

	Dim scmdbuf As String
	Dim sWhereString As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaVariationsSummarySelect3 As Deklarit.Data.ReadWriteCommand
	Private aVariationsSummarySelect3 As System.Data.IDataReader

	''' <summary>
	''' Indexed by the Attribute enum value, so both must stay in the same order; for example
	''' Attribute.ChargeTypeGroup is 10, which selects "T2.[ChargeTypeGroup]".
	''' </summary>
	Private Shared attributeNames() As String = New String() {"TM1.[VariationSummaryID]", "TM1.[VariationSummaryNumber]", "T2.[ChargeTypeDescription]", "T2.[ChargeTypeRate]", "TM1.[VariationSummaryQuantity]", "TM1.[VariationSummaryQuoted]", "TM1.[VariationSummaryVariance]", "TM1.[VariationSummaryTotal]", "TM1.[VariationSummaryVarianceTotal]", "TM1.[JobID]", "T2.[ChargeTypeGroup]", "T2.[ChargeTypeOrder]"}
	Public Sub New()
		Init_order_Avariationssummary()
		' Changes to Order after construction still take effect, because init_reader recomputes
		' both strings on every Open.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	Private Sub init_reader()
		' A store left from an earlier Open is disposed first, which closes its reader and
		' connection; if they were already disposed, Dispose does nothing.
		If Not dsDefault Is Nothing Then Dispose()
		Me.Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Transaction = daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property
	Public Function Open(ByVal lngJobID As Integer, ByVal intVariationNumber As Integer) As IDataReader
		Init_reader()
		m_Closed = False

		' When a transaction is present, the connection comes from it, so the query runs inside
		' that transaction.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		scmdbuf = "SELECT " & "TM1.[VariationSummaryID], " & "TM1.[VariationSummaryNumber], " & "T2.[ChargeTypeDescription], " & "T2.[ChargeTypeRate], " & "TM1.[VariationSummaryQuantity], " & "TM1.[VariationSummaryQuoted], " & "TM1.[VariationSummaryVariance], " & "TM1.[VariationSummaryTotal], " & "TM1.[VariationSummaryVarianceTotal], " & "TM1.[JobID], " & "T2.[ChargeTypeGroup], " & "T2.[ChargeTypeOrder], " & "TM1.[ChargeTypeID] " & "FROM ([aVariationsSummary] TM1" & " INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])"
		sWhereString = ""
		' A zero argument means no filter on that column, so passing zero for both returns every
		' joined row.
		If Not (lngJobID = 0) Then
			' Checks whether a condition already exists, to decide whether the new one needs a
			' leading " and ".
			If Not (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
				sWhereString = sWhereString & " and (TM1.[JobID] = " & Deklarit.Utils.StringUtil.Str(CDec(lngJobID), 5, 0) & ")"
			Else
				sWhereString = sWhereString & " (TM1.[JobID] = " & Deklarit.Utils.StringUtil.Str(CDec(lngJobID), 5, 0) & ")"
			End If
		End If
		If Not (intVariationNumber = 0) Then
			If Not (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
				sWhereString = sWhereString & " and (TM1.[VariationSummaryNumber] = " & Deklarit.Utils.StringUtil.Str(CDec(intVariationNumber), 5, 0) & ")"
			Else
				sWhereString = sWhereString & " (TM1.[VariationSummaryNumber] = " & Deklarit.Utils.StringUtil.Str(CDec(intVariationNumber), 5, 0) & ")"
			End If
		End If
		' WHERE is added only when at least one condition was built.
		If Not (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
			scmdbuf = scmdbuf & " WHERE " & sWhereString
		End If
		' When it is not empty, orderString already begins with " ORDER BY ", so it is appended
		' directly.
		If Not (String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
			scmdbuf = scmdbuf & orderString
		End If
		cmaVariationsSummarySelect3 = connDefault.GetCommand(scmdbuf, False)
		cmaVariationsSummarySelect3.ErrorMask = cmaVariationsSummarySelect3.ErrorMask Or CType(1, Deklarit.Data.ErrorMask)
		' Outside a transaction the configured reader behavior is used; inside one, Default is
		' used. The returned reader is the same object that Dispose closes.
		aVariationsSummarySelect3 = cmaVariationsSummarySelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), CommandBehavior))
		Return aVariationsSummarySelect3
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag makes repeated Dispose or Close calls no-ops until the next Open resets it.
		If m_Disposed = False Then
			m_Disposed = True
			' The nested Finally blocks still close the connection and dispose the store if
			' closing the reader throws.
			Try
				If Not aVariationsSummarySelect3 Is Nothing Then aVariationsSummarySelect3.Close()
			Finally
				Try
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Dispose()
	End Sub

	Public Property Order() As System.Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' With the default order and AscendingOrder True this gives " ORDER BY
	''' TM1.[VariationSummaryNumber] DESC,  T2.[ChargeTypeGroup] DESC,  T2.[ChargeTypeOrder]". With
	''' False, every direction is inverted. An empty list gives "", and a Nothing list fails on
	''' Count.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim attr As OrderAttribute
		Dim strOrder As String = ""
		Dim strSeparator As String = ""
		If (ListOrder.Count > 0) Then
			strSeparator = " ORDER BY "
		End If
		For Each attr In ListOrder
			' DESC is added only when the entry's direction differs from the requested one.
			If attr.OrderAttributeAscending = AscendingOrder Then
				strOrder = strOrder & strSeparator & " " & attr.OrderAttributeString
			Else
				strOrder = strOrder & strSeparator & " " & attr.OrderAttributeString & " DESC"
			End If
			strSeparator = ", "
		Next
		Return strOrder
	End Function

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			' The column text is fixed when the entry is built, so the ORDER BY clause uses the
			' qualified column name.
			Me.OrderAttributeString = avwVariationSummaryDGDataReader.attributeNames(Me.OrderAttributeName)
		End Sub
		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = avwVariationSummaryDGDataReader.attributeNames(Me.OrderAttributeName)
		End Sub
	End Class


	''' <summary>
	''' The default sort is variation number descending, then charge type group descending, then
	''' charge type order ascending.
	''' </summary>
	Private Sub Init_order_Avariationssummary()
		Order = New System.Collections.ArrayList
		Order.Add(New OrderAttribute(Attribute.VariationSummaryNumber, False))
		Order.Add(New OrderAttribute(Attribute.ChargeTypeGroup, False))
		Order.Add(New OrderAttribute(Attribute.ChargeTypeOrder, True))
	End Sub

	Public Enum Attribute
		VariationSummaryID
		VariationSummaryNumber
		ChargeTypeDescription
		ChargeTypeRate
		VariationSummaryQuantity
		VariationSummaryQuoted
		VariationSummaryVariance
		VariationSummaryTotal
		VariationSummaryVarianceTotal
		JobID
		ChargeTypeGroup
		ChargeTypeOrder
	End Enum

	Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
		Return attributeNames(attributeValue)
	End Function

	''' <summary>
	''' Called last by Dispose, after the reader and connection have been closed.
	''' </summary>
	Protected Sub Cleanup()
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False

		scmdbuf = ""
		sWhereString = ""

		' With no transaction set, the one held in the thread's named data slot is used, if any,
		' read again on every Open.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' While the flag is set, the slot is read again on each Open. A transaction assigned
			' through the property clears the flag and is kept as it is.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub

End Class
