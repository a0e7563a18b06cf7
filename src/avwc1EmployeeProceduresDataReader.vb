' Opens a forward-only reader over the same employee-procedure and contact join as the adapter,
' for one EmployeeProcedureID key, and hands the live IDataReader to the caller. Each Open first
' disposes any earlier reader, connection and data store. It then builds a fresh data store,
' resolves the transaction, and builds the SQL from Filter, key and Order. The caller reads the
' returned reader, then calls Dispose or Close on this object, which releases the reader, the
' connection and the data store in that order.
Option Strict Off
Public Class avwc1EmployeeProceduresDataReader
	Implements System.IDisposable

	Private daCurrentTransaction As System.Data.IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As System.Collections.ArrayList

	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' Set by Dispose so that later calls do nothing; Initialize clears it for the next Open.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	''' <summary>
	''' Nothing until the first Open, which is why Cleanup checks for it.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaEmployeeProceduresSelect3 As Deklarit.Data.ReadWriteCommand
	Private aEmployeeProceduresSelect3 As IDataReader

	''' <summary>
	''' Indexed by Attribute values, so its order must match the enum.
	''' </summary>
	Private Shared attributeNames As String() = New String() {"TM1.[EmployeeProcedureID]", "T2.[ContactFirstName]", "T2.[ContactLastName]", "TM1.[ProcedureID]", "TM1.[EmployeeProcedureExpireDate]", "TM1.[ContactID]"}

	Public Sub New()
		MyBase.New()
		Init_order_Aemployeeprocedures()
		Me.orderString = Me.GetOrderString(Me.Order, True)
		Me.reverseOrderString = Me.GetOrderString(Me.Order, False)

	End Sub

	Private Sub init_reader()
		' Releases the previous Open's reader, connection and data store before they are replaced.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		Me.orderString = Me.GetOrderString(Me.Order, True)
		Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, RalroLix.DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			' Marks the transaction as caller-supplied so Initialize keeps it; assigning Nothing
			' hands control back to the thread slot.
			m_TransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Filter and Order must be set before Open, since the SQL is built here.
	''' </summary>
	Public Function Open(ByVal lngID As Long) As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		m_WhereString = " WHERE " + filterString + "  TM1.[EmployeeProcedureID] = @lngID"

		scmdbuf = "SELECT TM1.[EmployeeProcedureID], T2.[ContactFirstName], T2.[ContactLastName], TM1.[ProcedureID], TM1.[EmployeeProcedureExpireDate], TM1.[ContactID] FROM ([aEmployeeProcedures] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" + m_WhereString + " " + orderString + "  "
		cmaEmployeeProceduresSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmaEmployeeProceduresSelect3.IDbCommand.Parameters.Count = 0 Then
			cmaEmployeeProceduresSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngID", System.Data.DbType.Int64))
		End If
		cmaEmployeeProceduresSelect3.SetParameter(0, lngID)
		cmaEmployeeProceduresSelect3.ErrorMask = cmaEmployeeProceduresSelect3.ErrorMask Or Deklarit.Data.ErrorMask.EndOfFile
		' Without a transaction, the behaviour comes from Configuration. Inside one,
		' CommandBehavior.Default keeps the connection open when the reader is closed, because the
		' transaction still needs it.
		aEmployeeProceduresSelect3 = cmaEmployeeProceduresSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aEmployeeProceduresSelect3
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag is set first, and the nested Finally blocks make each later step run even if an
		' earlier one throws.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not aEmployeeProceduresSelect3 Is Nothing Then aEmployeeProceduresSelect3.Close()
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
		Me.Dispose()
	End Sub

	Public Property Order() As System.Collections.ArrayList
		Get
			Order = orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Same clause builder as the adapter's: the default list gives " ORDER BY
	''' TM1.[EmployeeProcedureID]", and AscendingOrder False appends DESC.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim OrderText As String
		Dim Prefix As String

		OrderText = ""
		Prefix = ""
		If ListOrder.Count > 0 Then
			Prefix = " ORDER BY "
		End If

		For Each Attrib As OrderAttribute In ListOrder
			If Attrib.OrderAttributeAscending = AscendingOrder Then
				OrderText += Prefix + " " + Attrib.OrderAttributeString
			Else
				OrderText += Prefix + " " + Attrib.OrderAttributeString + " DESC"
			End If
			Prefix = ", "
		Next
		GetOrderString = OrderText
	End Function

	Public Property Filter() As String
		Get
			Filter = filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' The prepared fragment goes right after WHERE in Open; while unset it is Nothing and
			' concatenates as empty.
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Public Enum Attribute
		EmployeeProcedureID
		ContactFirstName
		ContactLastName
		ProcedureID
		EmployeeProcedureExpireDate
		ContactID
	End Enum

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = avwc1EmployeeProceduresDataReader.attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = avwc1EmployeeProceduresDataReader.attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	Private Sub Init_order_Aemployeeprocedures()
		Order = New System.Collections.ArrayList()
		Order.Add(New avwc1EmployeeProceduresDataReader.OrderAttribute(avwc1EmployeeProceduresDataReader.Attribute.EmployeeProcedureID, True))
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		GetAttributeName = attributeNames(attribute)
	End Function

	Protected Sub Cleanup()
		' Guarded because Dispose may run before any Open has created the data store.
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""
		' An explicitly set Transaction wins. Otherwise the one in the named thread slot is
		' taken, and taken again from the slot on each later call.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' The setter clears m_TransactionFromSlot, so the flag is set again on the next line.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(RalroLix.DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub


End Class
