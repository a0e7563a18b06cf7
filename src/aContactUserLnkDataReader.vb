''' <summary>
''' Reads and deletes rows of the aContactUserLnk table through a Deklarit DataStore on SQL Server.
''' Each public Open or Delete method first calls init_reader, which disposes whatever the previous
''' call left open, resolves the transaction in Initialize and builds a fresh DataStore. The method
''' then gets a connection tied to that transaction, prepares one SQL command, and returns either
''' the live reader or the affected row count. Reader, connection and store stay in fields until
''' Dispose or Close, so a reader from an earlier call is closed once another method runs on the
''' same instance.
''' </summary>
Public Class aContactUserLnkDataReader
	Implements IDisposable

	Private daCurrentTransaction As IDbTransaction

	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	''' <summary>
	''' True when daCurrentTransaction came from the thread's named data slot rather than the
	''' Transaction setter; Initialize uses it to refresh a slot-derived transaction on every call.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	' # possible ReadwriteCommands 
	Private cmaContactUserLnkSelect7 As Deklarit.Data.ReadWriteCommand
	Private aContactUserLnkSelect7 As System.Data.IDataReader
	Private cmaContactUserLnkDelete2 As Deklarit.Data.ReadWriteCommand
	Private cmaContactUserLnkDelete3 As Deklarit.Data.ReadWriteCommand

	Public Sub New()
		MyBase.New()

	End Sub

	Private Sub init_reader()
		' A store left by an earlier call means its reader and connection may still be open, and
		' Dispose closes them before new ones are made; Initialize then resets m_Disposed so the
		' next Dispose works again.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' Starts closed so Dispose leaves the reader field alone; only the Open methods set it
		' False, and the Delete methods keep it True.
		m_Closed = True

	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Setting the property marks the transaction as explicit, so Initialize no longer
			' replaces it from the thread slot.
			m_TransactionFromSlot = False
		End Set
	End Property


	' open ReadWriteCommand aContactUserLnkSelect7 
	Public Function Open() As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaContactUserLnkSelect7 = connDefault.GetCommand("SELECT TM1.[ContactUserID], TM1.[ContactID], TM1.[UserID] FROM [aContactUserLnk] TM1 WITH (NOLOCK) ORDER BY TM1.[ContactUserID] ", False)
		' Without a transaction the configured reader behavior is passed; inside one,
		' CommandBehavior.Default is used instead.
		aContactUserLnkSelect7 = cmaContactUserLnkSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aContactUserLnkSelect7
	End Function

	' open ReadWriteCommand aContactUserLnkSelect7 
	Public Function OpenByContactUserID(ByVal contactUserID As Long) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaContactUserLnkSelect7 = connDefault.GetCommand("SELECT TM1.[ContactUserID], TM1.[ContactID], TM1.[UserID] FROM [aContactUserLnk] TM1 WITH (NOLOCK) WHERE TM1.[ContactUserID] = @ContactUserID ORDER BY TM1.[ContactUserID] ", False)
		' The parameter is added only when the command carries none, and SetParameter always
		' writes index 0, so the command is expected to hold this single parameter at that
		' position.
		If cmaContactUserLnkSelect7.IDbCommand.Parameters.Count = 0 Then cmaContactUserLnkSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactUserID", DbType.Int64))
		cmaContactUserLnkSelect7.SetParameter(0, contactUserID)
		aContactUserLnkSelect7 = cmaContactUserLnkSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aContactUserLnkSelect7
	End Function
	' open ReadWriteCommand aContactUserLnkSelect7 
	Public Function OpenByContactID(ByVal contactID As Long) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaContactUserLnkSelect7 = connDefault.GetCommand("SELECT TM1.[ContactUserID], TM1.[ContactID], TM1.[UserID] FROM [aContactUserLnk] TM1 WITH (NOLOCK) WHERE TM1.[ContactID] = @ContactID ORDER BY TM1.[ContactUserID] ", False)
		If cmaContactUserLnkSelect7.IDbCommand.Parameters.Count = 0 Then cmaContactUserLnkSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		cmaContactUserLnkSelect7.SetParameter(0, contactID)
		aContactUserLnkSelect7 = cmaContactUserLnkSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aContactUserLnkSelect7
	End Function
	' open ReadWriteCommand aContactUserLnkSelect7 
	Public Function OpenByUserID(ByVal userID As Long) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaContactUserLnkSelect7 = connDefault.GetCommand("SELECT TM1.[ContactUserID], TM1.[ContactID], TM1.[UserID] FROM [aContactUserLnk] TM1 WITH (NOLOCK) WHERE TM1.[UserID] = @UserID ORDER BY TM1.[ContactUserID] ", False)
		If cmaContactUserLnkSelect7.IDbCommand.Parameters.Count = 0 Then cmaContactUserLnkSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
		cmaContactUserLnkSelect7.SetParameter(0, userID)
		aContactUserLnkSelect7 = cmaContactUserLnkSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aContactUserLnkSelect7
	End Function
	''' <summary>
	''' Returns ExecuteStmt's count, e.g. 3 when three links carry the given UserID and 0 when none
	''' do; no reader is opened, so the connection stays held until Dispose.
	''' </summary>
	Public Function DeleteByUserID(ByVal userID As Long) As Integer
		init_reader()
		Dim affectedRows As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaContactUserLnkDelete2 = connDefault.GetCommand("DELETE FROM [aContactUserLnk]  WHERE [UserID] = @UserID", False)
		If cmaContactUserLnkDelete2.IDbCommand.Parameters.Count = 0 Then cmaContactUserLnkDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@UserID", DbType.Int64))
		cmaContactUserLnkDelete2.SetParameter(0, userID)
		affectedRows = cmaContactUserLnkDelete2.ExecuteStmt()
		Return affectedRows

	End Function
	Public Function DeleteByContactID(ByVal contactID As Long) As Integer
		init_reader()
		Dim affectedRows As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaContactUserLnkDelete3 = connDefault.GetCommand("DELETE FROM [aContactUserLnk]  WHERE [ContactID] = @ContactID", False)
		If cmaContactUserLnkDelete3.IDbCommand.Parameters.Count = 0 Then cmaContactUserLnkDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ContactID", DbType.Int64))
		cmaContactUserLnkDelete3.SetParameter(0, contactID)
		affectedRows = cmaContactUserLnkDelete3.ExecuteStmt()
		Return affectedRows

	End Function
	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag is set first, so a second call, such as Close after Dispose, does nothing.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not m_Closed AndAlso Not aContactUserLnkSelect7 Is Nothing Then
					m_Closed = True
					aContactUserLnkSelect7.Close()
				End If
			Finally
				' The nested Finally blocks let the connection close and the store be disposed
				' even when closing the reader throws.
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

	Protected Sub Cleanup()
		' dsDefault is disposed but not set to Nothing, which is how init_reader later detects an
		' earlier store and runs Dispose.
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""

		' look if we must get the current transaction instance 
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' An explicitly set Transaction wins; otherwise the thread's slot is read on each call.
			' This must run before GetReadWriteConnection so the connection joins that
			' transaction.
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' This must follow the assignment, because the setter just cleared the flag; without
			' restoring it, the slot value would count as explicit and be kept on later calls.
			m_TransactionFromSlot = True
		End If

	End Sub

End Class
