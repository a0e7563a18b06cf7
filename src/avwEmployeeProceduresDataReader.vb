' Builds and runs a SQL Server query that joins employee procedure rows to contacts and
' procedures, optionally filtered by one contact ID and sorted by a caller-chosen column list, and
' returns the open data reader. A caller may fill Order before calling Open. Each Open rebuilds
' the data store, takes the transaction from a named thread data slot unless one was set
' explicitly, and then composes the command text. The returned reader stays tied to this object's
' connection, so Dispose or Close must be called after reading; it closes the reader, then the
' connection, then the data store.
Option Explicit On 
Option Strict On 

Imports Deklarit.Data

''' <summary>
''' Deklarit Generated
''' avwEmployeeProceduresDataReader
''' </summary>
Public Class avwEmployeeProceduresDataReader
	Implements IDisposable

#Region "Private Variables"

	'Transaction variables
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True while the transaction came from the thread slot, so every Initialize re-reads the slot.
	''' Assigning Transaction from outside clears it, and the caller's transaction is then kept.
	''' </summary>
	Private m_TransactionFromSlot As Boolean

	' Deklarit generated variables
	Dim filterCondition As String
	Dim filterString As String
	Dim filterStringCond As String
	Dim orderString As String
	Dim reverseOrderString As String
	Dim orderArray As System.Collections.ArrayList


	Dim scmdbuf As String
	Dim sWhereString As String
	Dim m_Disposed As Boolean
	Dim m_Closed As Boolean
	Dim dsDefault As Deklarit.Data.DataStore
	Dim connDefault As Deklarit.Data.ReadWriteConnection
	Dim cmaEmployeeProceduresSelect3 As Deklarit.Data.ReadWriteCommand
	Dim aEmployeeProceduresSelect3 As System.Data.IDataReader


#End Region

	' Array of attribute names (in the order they appear in the table)
	Private Shared attributeNames As String() = New String() {"TM1.[EmployeeProcedureID]", "T3.[ProcedureDescription]", _
								"TM1.[EmployeeProcedureExpireDate]", "TM1.[EmployeeProcedureIsExpired]", _
								"T2.[CompanyID]", "TM1.[ProcedureID]"}

	''' <summary>
	''' The constructor
	''' </summary>
	Public Sub New()
		Init_order_Aemployeeprocedures()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

#Region "Initialize Reader"

	Private Sub init_reader()
		' Releases the reader, connection and store of an earlier Open before a new store replaces
		' them.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		' Recomputed here because the constructor built the strings from an empty list, so an
		' Order assigned after construction only takes effect at this point.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

#End Region

#Region "Public Properties"

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

#End Region

	''' <summary>
	''' The Open method. Assign the parameter values and executes the SQL statements constructed during the initialisation phase.
	''' </summary>
	Public Function Open(ByVal intContactID As Integer) As System.Data.IDataReader

		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		scmdbuf = "SELECT TM1.[EmployeeProcedureID], T3.[ProcedureDescription], TM1.[EmployeeProcedureExpireDate], TM1.[EmployeeProcedureIsExpired], " & _
			"T2.[CompanyID], TM1.[ProcedureID], TM1.[ContactID] FROM (([aEmployeeProcedures] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) " & _
			"INNER JOIN [aProcedures] T3 ON T3.[ProcedureID] = TM1.[ProcedureID])"
		sWhereString = ""

		' Zero means no contact filter. The ID is written into the SQL text through StringUtil.Str
		' with length 5 and no decimals, not passed as a parameter.
		If (intContactID <> 0) Then
			' The first condition gets no leading "and"; sWhereString was just reset, so this
			' branch is the one taken.
			If ("" & "".TrimEnd(" "c) = sWhereString.TrimEnd(" "c)) Then
				sWhereString = sWhereString & " (TM1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(CDec(intContactID), 5, 0) & ")"
			Else
				sWhereString = sWhereString & " and (TM1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(CDec(intContactID), 5, 0) & ")"
			End If
		End If

		' WHERE is appended only when some condition was built, so an ID of 0 returns all joined
		' rows.
		If ("" & "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c)) Then
			scmdbuf = scmdbuf & " WHERE " & sWhereString
		End If

		' orderString already begins with " ORDER BY ", so it is appended as is; an empty Order
		' adds nothing.
		If (orderString.TrimEnd(" "c) <> "".TrimEnd(" "c)) Then
			scmdbuf = scmdbuf & orderString
		End If

		cmaEmployeeProceduresSelect3 = connDefault.GetCommand(scmdbuf, False)
		' Adds NoDataFound to the command's error mask and keeps the flags already set.
		cmaEmployeeProceduresSelect3.ErrorMask = cmaEmployeeProceduresSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoDataFound

		' With no transaction the configured reader behavior is used; inside a transaction the
		' default behavior applies.
		aEmployeeProceduresSelect3 = cmaEmployeeProceduresSelect3.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
		Return aEmployeeProceduresSelect3

	End Function

	''' <summary>
	''' The Dispose method.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		' Makes repeated Dispose or Close calls no-ops until init_reader clears the flag again.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not aEmployeeProceduresSelect3 Is Nothing Then aEmployeeProceduresSelect3.Close()
			Finally
				' Nested Finally blocks make sure the connection close is attempted if the reader
				' close throws, and that Cleanup runs if the connection close throws.
				Try
					' Call connDefault.Close() in a finally block, but call Cleanup in the 2nd level finally
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub


	''' <summary>
	''' The Close method.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub

#Region "Order String"

	''' <summary>
	''' Order of reading the data
	''' </summary>
	Public Property Order() As System.Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Returns a SQL String for ordering the retrieved data according to the given list.
	''' </summary>
	Public Overloads Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim strRet As String = ""
		Dim strOrderBy As String = ""

		' With a list of ProcedureDescription ascending and ExpireDate descending and
		' AscendingOrder True, the result is " ORDER BY  T3.[ProcedureDescription],
		' TM1.[EmployeeProcedureExpireDate] DESC". Passing False flips every direction and yields
		' the reverse order. An empty list yields "", and a list of Nothing throws here.
		If (ListOrder.Count > 0) Then
			strOrderBy = " ORDER BY "
		End If

		Dim attListOrder As OrderAttribute

		For Each attListOrder In ListOrder
			If (attListOrder.OrderAttributeAscending = AscendingOrder) Then
				strRet = strRet & strOrderBy & " " & attListOrder.OrderAttributeString
			Else
				strRet = strRet & strOrderBy & " " & attListOrder.OrderAttributeString & " DESC"
			End If
			strOrderBy = ", "
		Next

		Return strRet
	End Function

	Private Sub Init_order_Aemployeeprocedures()
		Order = New System.Collections.ArrayList
	End Sub

	''' <summary>
	''' Each value is used as an index into attributeNames, so the declaration order must match that
	''' array. ContactID is selected but cannot be ordered on.
	''' </summary>
	Public Enum Attribute
		EmployeeProcedureID
		ProcedureDescription
		EmployeeProcedureExpireDate
		EmployeeProcedureIsExpired
		CompanyID
		ProcedureID
	End Enum

	''' <summary>
	''' Resolves the SQL column text once, at construction, from the shared attributeNames array.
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

		''' <summary>
		''' Defaults to ascending.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' Returns the Table Attribute name corresponding with the given enumeration value
	''' </summary>
	''' <param name="attribute"></param>
	Public Overloads Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

#End Region

#Region "Private Methods"

	''' <summary>
	''' Disposes the data store.
	''' </summary>
	Protected Sub Cleanup()
		' Cleanup leaves dsDefault set, so the next init_reader calls Dispose again, and that call
		' does nothing because m_Disposed is still True.
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	''' <summary>
	''' This routine is used to initialize the variables
	''' </summary>
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False

		scmdbuf = ""
		sWhereString = ""

		'Get the transaction from the "ThreadData"
		If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
			Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Set after the property assignment because the Transaction setter clears this flag.
			m_TransactionFromSlot = True
		End If
	End Sub

#End Region


End Class
