''' <summary>
''' Reads rows of the aEmployeeProcedures table as forward-only data readers, either all rows or
''' those matching one EmployeeProcedureID, ContactID or ProcedureID, and deletes rows by
''' ProcedureID or ContactID. Every public call starts with init_reader, which disposes whatever the
''' previous call left open, picks the transaction and builds a fresh DataStore before a command is
''' made on its connection. The transaction is either the one assigned through Transaction or,
''' failing that, the one in the thread's named data slot. A reader returned by an Open method stays
''' open with its connection until Close or Dispose is called, so callers must call one of them.
''' </summary>
Public Class aEmployeeProceduresDataReader
	Implements IDisposable

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True while daCurrentTransaction came from the thread data slot, so Initialize replaces it
	''' with the slot's current value on the next call; False after an explicit assignment through
	''' Transaction, which Initialize then leaves alone.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private scmdbuf As String

	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaEmployeeProceduresSelect7 As Deklarit.Data.ReadWriteCommand
	Private aEmployeeProceduresSelect7 As IDataReader
	Private cmaEmployeeProceduresDelete2 As Deklarit.Data.ReadWriteCommand
	Private cmaEmployeeProceduresDelete3 As Deklarit.Data.ReadWriteCommand


	Public Sub New()

	End Sub

	Private Sub init_reader()
		' A store left by an earlier call is disposed first, which also closes its open reader and
		' connection, so one instance can be reused for many calls.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' Delete calls rely on this True value so Dispose skips the reader; the Open methods set
		' it False right after, because they leave a reader for Dispose to close.
		m_Closed = True
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Marking the transaction as explicit stops Initialize from overwriting it with the
			' slot value; Initialize sets the flag back to True after it assigns through this
			' property.
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As IDataReader

		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaEmployeeProceduresSelect7 = connDefault.GetCommand( _
		  "SELECT " & _
		  "TM1.[EmployeeProcedureID], " & _
		  "TM1.[EmployeeProcedureExpireDate], " & _
		  "TM1.[EmployeeProcedureIsExpired], " & _
		  "TM1.[ContactID], " & _
		  "TM1.[ProcedureID] " & _
		  "FROM [aEmployeeProcedures] TM1 WITH (NOLOCK) " & _
		  "ORDER BY TM1.[EmployeeProcedureID] " _
		, False)

		' The configured reader behavior applies only outside a transaction; inside one,
		' CommandBehavior.Default is used. NOLOCK lets the query read rows that other transactions
		' have not yet committed.
		aEmployeeProceduresSelect7 = cmaEmployeeProceduresSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))


		Return aEmployeeProceduresSelect7

	End Function

	Public Function OpenByEmployeeProcedureID(ByVal employeeProcedureID As Long) As IDataReader

		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaEmployeeProceduresSelect7 = connDefault.GetCommand( _
		  "SELECT " & _
		  "TM1.[EmployeeProcedureID], " & _
		  "TM1.[EmployeeProcedureExpireDate], " & _
		  "TM1.[EmployeeProcedureIsExpired], " & _
		  "TM1.[ContactID], " & _
		  "TM1.[ProcedureID] " & _
		  "FROM [aEmployeeProcedures] TM1 WITH (NOLOCK) " & _
		  "WHERE TM1.[EmployeeProcedureID] = @EmployeeProcedureID " & _
		  "ORDER BY TM1.[EmployeeProcedureID] " _
		, False)

		' The guard keeps the parameter list at exactly one entry, which SetParameter(0, ...) then
		' fills by position.
		If cmaEmployeeProceduresSelect7.IDbCommand.Parameters.Count = 0 Then
			cmaEmployeeProceduresSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@EmployeeProcedureID", DbType.Int64))
		End If

		cmaEmployeeProceduresSelect7.SetParameter(0, employeeProcedureID)

		aEmployeeProceduresSelect7 = cmaEmployeeProceduresSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))


		Return aEmployeeProceduresSelect7

	End Function

	Public Function OpenByContactID(ByVal contactID As Long) As IDataReader

		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaEmployeeProceduresSelect7 = connDefault.GetCommand( _
		  "SELECT " & _
		  "TM1.[EmployeeProcedureID], " & _
		  "TM1.[EmployeeProcedureExpireDate], " & _
		  "TM1.[EmployeeProcedureIsExpired], " & _
		  "TM1.[ContactID], " & _
		  "TM1.[ProcedureID] " & _
		  "FROM [aEmployeeProcedures] TM1 WITH (NOLOCK) " & _
		  "WHERE TM1.[ContactID] = @ContactID " & _
		  "ORDER BY TM1.[EmployeeProcedureID] " _
		, False)

		If cmaEmployeeProceduresSelect7.IDbCommand.Parameters.Count = 0 Then
			cmaEmployeeProceduresSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If

		cmaEmployeeProceduresSelect7.SetParameter(0, contactID)

		aEmployeeProceduresSelect7 = cmaEmployeeProceduresSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))


		Return aEmployeeProceduresSelect7

	End Function

	Public Function OpenByProcedureID(ByVal procedureID As Long) As IDataReader

		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaEmployeeProceduresSelect7 = connDefault.GetCommand( _
		  "SELECT " & _
		  "TM1.[EmployeeProcedureID], " & _
		  "TM1.[EmployeeProcedureExpireDate], " & _
		  "TM1.[EmployeeProcedureIsExpired], " & _
		  "TM1.[ContactID], " & _
		  "TM1.[ProcedureID] " & _
		  "FROM [aEmployeeProcedures] TM1 WITH (NOLOCK) " & _
		  "WHERE TM1.[ProcedureID] = @ProcedureID " & _
		  "ORDER BY TM1.[EmployeeProcedureID] " _
		, False)

		If cmaEmployeeProceduresSelect7.IDbCommand.Parameters.Count = 0 Then
			cmaEmployeeProceduresSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", DbType.Int64))
		End If

		cmaEmployeeProceduresSelect7.SetParameter(0, procedureID)

		aEmployeeProceduresSelect7 = cmaEmployeeProceduresSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))


		Return aEmployeeProceduresSelect7

	End Function


	''' <summary>
	''' Returns the count that ExecuteStmt reports for the DELETE. The connection stays open after
	''' the call until Close or Dispose.
	''' </summary>
	Public Function DeleteByProcedureID(ByVal procedureID As Long) As Integer
		init_reader()
		Dim intNumRows As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaEmployeeProceduresDelete2 = connDefault.GetCommand( _
		  "DELETE FROM [aEmployeeProcedures] " & _
		  " WHERE [ProcedureID] = @ProcedureID" _
		, False)

		If cmaEmployeeProceduresDelete2.IDbCommand.Parameters.Count = 0 Then
			cmaEmployeeProceduresDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", DbType.Int64))
		End If

		cmaEmployeeProceduresDelete2.SetParameter(0, procedureID)

		intNumRows = cmaEmployeeProceduresDelete2.ExecuteStmt()

		Return intNumRows
	End Function


	Public Function DeleteByContactID(ByVal contactID As Long) As Integer
		init_reader()
		Dim intNumRows As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaEmployeeProceduresDelete3 = connDefault.GetCommand( _
		  "DELETE FROM [aEmployeeProcedures] " & _
		  " WHERE [ContactID] = @ContactID" _
		, False)

		If cmaEmployeeProceduresDelete3.IDbCommand.Parameters.Count = 0 Then
			cmaEmployeeProceduresDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		End If

		cmaEmployeeProceduresDelete3.SetParameter(0, contactID)

		intNumRows = cmaEmployeeProceduresDelete3.ExecuteStmt()

		Return intNumRows
	End Function


	''' <summary>
	''' m_Disposed is set first, so repeated calls, including the one from init_reader, do nothing.
	''' The nested Try/Finally blocks still close the connection and dispose the store when closing
	''' the reader throws.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True

			Try
				If Not m_Closed AndAlso Not aEmployeeProceduresSelect7 Is Nothing Then
					m_Closed = True
					aEmployeeProceduresSelect7.Close()
				End If
			Finally
				Try
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	''' Close and Dispose do the same work, so either one releases the reader, connection and store.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub

	Protected Sub Cleanup()
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""

		' When no transaction is set or the current one came from the slot, the slot is read again
		' on every call, so the reader follows the thread's current transaction. An empty slot
		' gives Nothing, and the commands then run without a transaction.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Me.Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			m_TransactionFromSlot = True
		End If

	End Sub

End Class
