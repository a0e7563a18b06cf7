' Reads and deletes rows of the aJobTests table through a Deklarit DataStore on SQL Server. Each
' public operation first calls init_reader, which disposes the previous store, picks up the
' transaction (set through the property or read from the thread's named data slot) and builds a
' fresh DataStore. It then takes a connection for that transaction and runs one command. The Open
' methods return a live IDataReader that this object still owns, so callers must call Close or
' Dispose when done reading; that closes the reader, then the connection, then disposes the store.
Imports Deklarit.Data
Imports System.Threading

Public Class aJobTestsDataReader
	Implements IDisposable
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
	''' setter; Initialize uses it to decide whether to read the slot again.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private scmdbuf As String
	Dim m_Disposed As Boolean
	''' <summary>
	''' Dispose closes aJobTestsSelect7 only while this is False.
	''' </summary>
	Dim m_Closed As Boolean
	Dim dsDefault As DataStore
	Dim connDefault As ReadWriteConnection
	Dim cmaJobTestsSelect7 As ReadWriteCommand
	Dim aJobTestsSelect7 As Global.System.Data.IDataReader
	Dim cmaJobTestsDelete2 As ReadWriteCommand
	Dim cmaJobTestsDelete3 As ReadWriteCommand

#Region "Custom Find Methods"
	Private Sub init_reader()
		' A second Open or Delete call on the same object disposes the previous store and
		' connection, and closes any reader an earlier Open returned.
		If Not (dsDefault Is Nothing) Then Dispose()
		Initialize()

		dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, _
								"System.Data.SqlClient", _
								Configuration.ConnectionString, _
								DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		' Left True so that after a Delete call, which opens no reader, Dispose does not try to
		' close one; the Open methods set it back to False.
		m_Closed = True
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Marking the transaction as explicit stops Initialize from replacing it with the
			' thread-slot value.
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As System.Data.IDataReader
		init_reader()

		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaJobTestsSelect7 = connDefault.GetCommand( _
			"SELECT " & _
			"TM1.[JobTestID], " & _
			"TM1.[JobTestPercentage], " & _
			"TM1.[TestID], " & _
			"TM1.[JobID] " & _
			"FROM [aJobTests] TM1 WITH (NOLOCK) " & _
			"ORDER BY TM1.[JobTestID] ", _
			False)

		' Outside a transaction the configured reader behavior is used; inside one,
		' CommandBehavior.Default is used.
		aJobTestsSelect7 = cmaJobTestsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Open = aJobTestsSelect7
	End Function

	Public Function OpenByJobTestID(ByVal jobTestID As Int64) As System.Data.IDataReader
		init_reader()

		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaJobTestsSelect7 = connDefault.GetCommand( _
			"SELECT " & _
			"TM1.[JobTestID], " & _
			"TM1.[JobTestPercentage], " & _
			"TM1.[TestID], " & _
			"TM1.[JobID] " & _
			"FROM [aJobTests] TM1 WITH (NOLOCK) " & _
			"WHERE TM1.[JobTestID] = @JobTestID " & _
			"ORDER BY TM1.[JobTestID] ", _
			False)
			
		' The check keeps @JobTestID from being added twice when the command already holds a
		' parameter; SetParameter(0, ...) then fills that single parameter by position.
		If cmaJobTestsSelect7.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobTestID", DbType.Int64))
		End If
			
		cmaJobTestsSelect7.SetParameter(0, jobTestID)
			
		aJobTestsSelect7 = cmaJobTestsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		OpenByJobTestID = aJobTestsSelect7
	End Function

	Public Function OpenByJobID(ByVal jobID As Int64) As System.Data.IDataReader
		init_reader()

		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaJobTestsSelect7 = connDefault.GetCommand( _
			"SELECT " & _
			"TM1.[JobTestID], " & _
			"TM1.[JobTestPercentage], " & _
			"TM1.[TestID], " & _
			"TM1.[JobID] " & _
			"FROM [aJobTests] TM1 WITH (NOLOCK) " & _
			"WHERE TM1.[JobID] = @JobID " & _
			"ORDER BY TM1.[JobTestID] ", _
			False)
			
		If cmaJobTestsSelect7.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
			
		cmaJobTestsSelect7.SetParameter(0, jobID)
			
		aJobTestsSelect7 = cmaJobTestsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		OpenByJobID = aJobTestsSelect7
	End Function

	Public Function OpenByTestID(ByVal testID As Int64) As System.Data.IDataReader
		init_reader()

		m_Closed = False
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaJobTestsSelect7 = connDefault.GetCommand( _
			"SELECT " & _
			"TM1.[JobTestID], " & _
			"TM1.[JobTestPercentage], " & _
			"TM1.[TestID], " & _
			"TM1.[JobID] " & _
			"FROM [aJobTests] TM1 WITH (NOLOCK) " & _
			"WHERE TM1.[TestID] = @TestID " & _
			"ORDER BY TM1.[JobTestID] ", _
			False)
			
		If cmaJobTestsSelect7.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
		End If
			
		cmaJobTestsSelect7.SetParameter(0, testID)
			
		aJobTestsSelect7 = cmaJobTestsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		OpenByTestID = aJobTestsSelect7
	End Function

	Public Function DeleteByTestID(ByVal testID As Int64) As Integer
		init_reader()

		Dim recordsAffected As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaJobTestsDelete2 = connDefault.GetCommand( _
			"DELETE FROM [aJobTests] " & _
			" WHERE [TestID] = @TestID", False)
			
		If cmaJobTestsDelete2.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
		End If
			
		cmaJobTestsDelete2.SetParameter(0, testID)
			
		' The value from ExecuteStmt is passed back to the caller unchanged.
		recordsAffected = cmaJobTestsDelete2.ExecuteStmt()
		Return recordsAffected
	End Function

	Public Function DeleteByJobID(ByVal jobID As Int64) As Integer
		init_reader()

		Dim recordsAffected As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaJobTestsDelete3 = connDefault.GetCommand( _
			"DELETE FROM [aJobTests] " & _
			" WHERE [JobID] = @JobID", False)
			
		If cmaJobTestsDelete3.IDbCommand.Parameters.Count = 0 Then
			cmaJobTestsDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
			
		cmaJobTestsDelete3.SetParameter(0, jobID)
			
		recordsAffected = cmaJobTestsDelete3.ExecuteStmt()
		Return recordsAffected
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' Later calls do nothing until init_reader resets m_Disposed.
		If m_Disposed = False Then
			m_Disposed = True

			' The nested Try/Finally blocks still close the connection if closing the reader
			' throws, and still dispose the store if closing the connection throws.
			Try
				If Not (m_Closed) Then
					If Not (aJobTestsSelect7 Is Nothing) Then
						' Set before calling Close, so a Close that throws is not attempted again.
						m_Closed = True
						aJobTestsSelect7.Close()
					End If
				End If
			Finally
				Try
					If Not (connDefault Is Nothing) Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		' Close is only another name for Dispose.
		Me.Dispose()
	End Sub

	Protected Sub Cleanup()
		If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False

		scmdbuf = ""

		' Example: if the caller set Transaction to T, the flag is False and T is kept. If nothing
		' was set, the slot is read. The flag becomes True only when the slot held a transaction,
		' so the next call reads the slot again and follows any change there.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			daCurrentTransaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = Not (daCurrentTransaction Is Nothing)
		End If

	End Sub
#End Region
End Class
