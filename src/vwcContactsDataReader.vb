' Opens a forward-only reader over contacts joined to their department names, optionally limited
' to one company and sorted by Order. Each Open first disposes any earlier reader and store, then
' builds a new DataStore, picks the transaction, builds the SQL and hands the provider's reader to
' the caller. The caller reads from that reader and must then call Close or Dispose on this
' object, which closes the reader and connection and disposes the store. The instance can be
' opened again afterwards.
#Region " Imports "
Imports System.Globalization
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data
#End Region

Public Class vwcContactsDataReader
	Implements IDisposable

#Region "Member Variables"
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private m_TransactionFromSlot As Boolean

	Private filterCondition As String 
	Private filterString As String 
	Private filterStringCond As String 

	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList


	Dim scmdbuf As String
	Dim sWhereString As String
	Private m_Disposed As Boolean ' To detect redundant calls
	Private m_Closed As Boolean 

	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmxContactsSelect3 As Deklarit.Data.ReadWriteCommand
	Private xContactsSelect3 As IDataReader

#End Region


#Region "Constructor"

	''' <summary>
	''' No DataStore is created here; Open creates one each time.
	''' </summary>
	Public Sub New()
		Init_order_Xcontacts() 
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
	End Sub


	Private Sub init_reader()
		' Releases what an earlier Open left open. Dispose does nothing if it has already run.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName) 
		' Cleared so that the next Dispose releases the store just created.
		m_Disposed = False
		m_Closed = True
	End Sub

#End Region

#Region "Public properties and methods"

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Function Open(intCompanyID As Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction) 
		scmdbuf = "SELECT TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], T2.[DepartmentName], TM1.[ContactPhone1], TM1.[ContactMobile], TM1.[ContactEmail], TM1.[DepartmentID], TM1.[CompanyID] FROM ([xContacts] TM1 INNER JOIN [xDepartment] T2 ON T2.[DepartmentID] = TM1.[DepartmentID])" 
		sWhereString = ""
		' A company ID of 0 adds no condition, so contacts of all companies are read.
		If intCompanyID <> 0 Then
			If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then 
				sWhereString &= " and (TM1.[CompanyID] = " & StringUtil.Str(intCompanyID,12,0) & ")"
			Else 
				sWhereString &= " (TM1.[CompanyID] = " & StringUtil.Str(intCompanyID,12,0) & ")"
			End If
		End If
		If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then 
			scmdbuf &= " WHERE " & sWhereString 
		End If								
		' Only the caller's order is added, so with an empty Order the rows come back in no
		' guaranteed order.
		If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then 
			scmdbuf &= orderString 
		End If
		cmxContactsSelect3 = connDefault.GetCommand(scmdbuf, False)
		cmxContactsSelect3.ErrorMask = cmxContactsSelect3.ErrorMask Or ErrorMask.ThrowOnRowNotPresent
		' Without a transaction, the configured reader behavior is used; with one, Default is
		' used. IIf returns Object, hence the CInt before the conversion to CommandBehavior.
		xContactsSelect3 = cmxContactsSelect3.ExecuteReader(CType(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default)), System.Data.CommandBehavior))
		' The returned reader is closed by this object's Dispose, so it must not be used after
		' Close.
		Return xContactsSelect3
	End Function

	''' <summary>
	''' m_Disposed is set first so that a second call does nothing. The nested Finally blocks close
	''' the connection and dispose the store even if closing the reader or the connection throws.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then 
			m_Disposed = True
			Try
				If Not xContactsSelect3 Is Nothing Then xContactsSelect3.Close()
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

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Same ordering logic as the adapter's GetOrderString: items whose direction equals
	''' AscendingOrder get no suffix and the others get DESC. ListOrder must not be Nothing.
	''' </summary>
	Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
		Dim orderString As String = "" 
		Dim orderClause As String = "" 
		Dim orderAttr As OrderAttribute

		If ListOrder.Count > 0 Then
			orderClause = " ORDER BY "
		End If
		For Each orderAttr In ListOrder
			If orderAttr.OrderAttributeAscending = AscendingOrder Then
				orderString &= orderClause &" "& orderAttr.OrderAttributeString 
			Else
				orderString &= orderClause &" "& orderAttr.OrderAttributeString & " DESC"
			End If
			orderClause = ", "
		Next

		Return orderString
	End Function


	Private Sub Init_order_Xcontacts()
		Order = New ArrayList()	
	End Sub

	' Enumeration
	Public Enum Attribute As Integer

    	ContactID
    	ContactFirstName
    	ContactLastName
    	DepartmentName
    	ContactPhone1
    	ContactMobile
    	ContactEmail
    End Enum

	''' <summary>
	''' Indexed by Attribute value, so the order must match the enum.
	''' </summary>
	Private Shared attributeNames() As String = {
        "TM1.[ContactID]",
        "TM1.[ContactFirstName]",
        "TM1.[ContactLastName]",
        "T2.[DepartmentName]",
        "TM1.[ContactPhone1]",
        "TM1.[ContactMobile]",
        "TM1.[ContactEmail]"}

	Public Shared Function GetAttributeName(attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function
#End Region

	Protected Sub Cleanup()
		' Guarded because Dispose can run before any Open has created a store.
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	''' <summary>
	''' If no transaction is set, it takes the one stored in the thread slot, again on each Open. A
	''' transaction set beforehand is kept.
	''' </summary>
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		sWhereString = ""
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If	
	End Sub

	' Nested class (Order clause attribute definition)
	Public Class OrderAttribute

		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' Column expression that GetOrderString writes into the ORDER BY clause.
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

	End Class


End Class
