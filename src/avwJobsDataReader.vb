' Runs a filtered, sorted query over jobs joined to their company and status, and returns a live
' data reader to the caller. Open first disposes any earlier reader, connection and data store. It
' then re-initializes state, which may take the transaction from the thread's named slot. Next it
' builds the SELECT from the Filter fragment, three fixed conditions and the ORDER BY text built
' from Order, binds three parameters and executes. Dispose releases the reader, connection and
' data store in that order.
Imports System
Imports System.Configuration
Imports System.Threading

Imports Deklarit.Data
Imports Deklarit.Utils


Public Class avwJobsDataReader
	Implements IDisposable
	
	Public Enum Attribute
		JobID
		JobNumber
		JobRevision
		JobDescription
		JobDate
		CompanyName
		StatusName
	End Enum

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal orderAttribName As Attribute, ByVal orderAttribAscending As Boolean)
			Me.OrderAttributeName = orderAttribName
			Me.OrderAttributeAscending = orderAttribAscending
			' The SQL column text is looked up by the enum's position, so Attribute and
			' attributeNames must list members in the same order.
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		Public Sub New(ByVal orderAttribName As Attribute)
			Me.OrderAttributeName = orderAttribName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class


	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' When True, Initialize reads the transaction from the thread slot again on every Open.
	''' Setting Transaction directly clears this flag.
	''' </summary>
	Private m_TransactionFromSlot As Boolean

	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	''' <summary>
	''' Indexed by Attribute value: entry 0 is JobID, up to entry 6 for StatusName.
	''' </summary>
	Private Shared attributeNames() As String = { _
			"TM1.[JobID]", _
			"TM1.[JobNumber]", _
			"TM1.[JobRevision]", _
			"TM1.[JobDescription]", _
			"TM1.[JobDate]", _
			"T2.[CompanyName]", _
			"T3.[StatusName]" _
		}

	Private orderString As String
	Private reverseOrderString As String

	Private orderArray As ArrayList

	Private scmdbuf As String
	Private m_WhereString As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private lV8strJobN As String
	Private lV9strDesc As String

	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmaJobsSelect3 As ReadWriteCommand
	Private aJobsSelect3 As IDataReader


	Public Sub New()
		Init_order_Ajobs()
		' These order strings only last until the first Open, which rebuilds them from the current
		' Order.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	Private Sub init_reader()
		Me.Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' Open sets m_Closed back to False right after this call returns.
		m_Closed = True
	End Sub 

	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Function Open(ByVal strJobNumber As String, ByVal strDescription As String, ByVal lngStatusID As Long) As IDataReader
		' When reopening, the previous reader, connection and data store are released first. On
		' the first Open dsDefault is Nothing, so this is skipped.
		If Not m_Disposed AndAlso dsDefault IsNot Nothing Then
			Me.Dispose()
		End If
		aJobsSelect3 = Nothing
		connDefault = Nothing
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' filterString goes directly after WHERE, ahead of the fixed conditions. The status test
		' is strict, so lngStatusID 3 keeps only StatusID 0 to 2.
		m_WhereString = " WHERE " & filterString & "  (TM1.[JobNumber] like '%' + @strJobNumber + '%') AND (TM1.[JobDescription] like '%' + @strDescription + '%') AND (TM1.[StatusID] < @lngStatusID)"

		scmdbuf = "SELECT TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], TM1.[JobDescription], TM1.[JobDate], T2.[CompanyName], T3.[StatusName], TM1.[CompanyID], TM1.[StatusID] FROM (([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xStatus] T3 ON T3.[StatusID] = TM1.[StatusID])" & m_WhereString & " " & orderString & "  "

		cmaJobsSelect3 = connDefault.GetCommand(scmdbuf, False)
		' Parameters are added only when the command has none, so they are never added twice.
		' SetParameter then fills them by position 0, 1, 2 in this order.
		If cmaJobsSelect3.IDbCommand.Parameters.Count = 0 Then
			cmaJobsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strJobNumber", DbType.AnsiString, 250))
			cmaJobsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
			cmaJobsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngStatusID", DbType.Int64))
		End If
		' Trailing spaces are removed and the value is padded to 250 characters with '%'. For
		' example, "AB " becomes "AB" plus 248 '%', so the LIKE still matches any JobNumber that
		' contains AB.
		lV8strJobN = StringUtil.PadRight(StringUtil.RTrim(strJobNumber), 250, "%")
		lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
		cmaJobsSelect3.SetParameter(0, lV8strJobN)
		cmaJobsSelect3.SetParameter(1, lV9strDesc)
		cmaJobsSelect3.SetParameter(2, lngStatusID)
		cmaJobsSelect3.ErrorMask = cmaJobsSelect3.ErrorMask Or ErrorMask.PassThrough
		aJobsSelect3 = cmaJobsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		' The reader stays open and owned by this object, and Dispose or Close closes it.
		Return aJobsSelect3

	End Function 

	''' <summary>
	''' Repeated calls do nothing. The nested Finally blocks make sure a failure while closing the
	''' reader still closes the connection and disposes the store.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If aJobsSelect3 IsNot Nothing Then
					aJobsSelect3.Close()
				End If
			Finally
				Try
					If connDefault IsNot Nothing Then
						connDefault.Close()
					End If
				Finally
					If dsDefault IsNot Nothing Then
						Cleanup()
					End If
				End Try
			End Try
		End If
	End Sub 

	Sub Close()
		Me.Dispose()
	End Sub 

	Public Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Example: Order holds JobNumber (descending) and JobDate (ascending). With AscendingOrder
	''' True this gives " ORDER BY  TM1.[JobNumber] DESC,  TM1.[JobDate]". With False each direction
	''' flips. An empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim CurrentOrderAttribute As OrderAttribute
		Dim OrderText As String = ""
		Dim OrderSeparator As String = ""
		If ListOrder.Count > 0 Then
			OrderSeparator = " ORDER BY "
		End If
		For Each CurrentOrderAttribute In ListOrder
			If CurrentOrderAttribute.OrderAttributeAscending = AscendingOrder Then
				OrderText = OrderText & OrderSeparator & " " & CurrentOrderAttribute.OrderAttributeString
			Else
				OrderText = String.Concat(New String() {OrderText, OrderSeparator, " ", CurrentOrderAttribute.OrderAttributeString, " DESC"})
			End If
			OrderSeparator = ", "
		Next
		Return OrderText
	End Function

	Public Property Filter() As String
		Get
			Return Me.filterCondition
		End Get
		Set
			filterCondition = Value
			' The caller can use GetAttributeName to write conditions with the same column
			' expressions the query uses.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Private Sub Init_order_Ajobs()
		Order = New ArrayList()
		Order.Add(New OrderAttribute(Attribute.JobNumber, False))
	End Sub	


	Public Shared Function GetAttributeName(ByVal attrib As Attribute) As String
		Return attributeNames(attrib)
	End Function

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub 

	''' <summary>
	''' Clears the query buffers and flags so every Open starts from a blank state.
	''' </summary>
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		m_WhereString = ""

		lV8strJobN = ""
		lV9strDesc = ""
		' When no transaction was given, the one stored in the thread's named slot is used, read
		' again on each Open.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' Assigning through the property sets m_TransactionFromSlot to False, so it is set
			' back to True on the next line.
			Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			m_TransactionFromSlot = True
		End If
	End Sub 


End Class
