' Reads and deletes rows of the aWelds table on SQL Server. Each Open method returns a live
' IDataReader over all rows, or over the rows matching one WeldID, WeldTypeID or SpoolID, always
' ordered by WeldID. Each Delete method removes rows by SpoolID or WeldTypeID and returns the
' affected count. Every public call first runs init_reader, which disposes whatever the previous
' call left open, builds a fresh DataStore and then asks it for a connection tied to the current
' transaction. An instance therefore holds at most one open reader, and the caller must Close or
' Dispose it to release the reader and connection.
Imports Deklarit.Data
Imports System.Data
Imports System.Data.SqlTypes

Public Class aWeldsDataReader
	Implements IDisposable

	#Region " Class Member Declarations "
	''' <summary>
	''' Transaction passed to GetReadWriteConnection; Nothing means the connection is used without
	''' one.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread's named slot rather than from the
	''' Transaction setter, so Initialize may replace it on the next call.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	''' <summary>
	''' scmdbuf is a String, while m_Disposed and m_Closed are both Boolean. m_Closed True means
	''' Dispose has no open reader to close.
	''' </summary>
	Private scmdbuf As String _
	,m_Disposed _
	,m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmaWeldsSelect7 As ReadWriteCommand
	''' <summary>
	''' Reader returned by the last Open call; Dispose closes it only while m_Closed is False.
	''' </summary>
	Private aWeldsSelect7 As IDataReader
	Private cmaWeldsDelete2 As ReadWriteCommand
	Private cmaWeldsDelete3 As ReadWriteCommand
	#End Region

	#Region " Construction "
	Private Sub init_reader()
		' Releases the reader, connection and DataStore from any previous call before they are
		' replaced, so a reader returned earlier is closed here. If the object was already
		' disposed, Dispose does nothing.
		If Not IsNothing(dsDefault) Then Dispose()
		Initialize()

		'Create the DataStore
		dsDefault = New DataStore( _
		  New SqlServer2005Handler(), _
		  "System.Data.SqlClient", _
		  Configuration.ConnectionString, _
		  DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		' No reader exists yet, so this overrides the False set by Initialize. Open methods set it
		' False, while Delete methods leave it True.
		m_Closed = True
	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			' Marks the value as chosen by the caller, so Initialize keeps it instead of
			' re-reading the thread slot.
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As IDataReader

		init_reader()
		' Must be False before the reader is created, so that a later Dispose closes it.
		m_Closed = False

		'Get the connection
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'SELECT command for aWelds
        cmaWeldsSelect7 = connDefault.GetCommand("SELECT TM1.[WeldID], TM1.[WeldNumber], TM1.[WeldDate], TM1.[WeldNote], TM1.[WeldStatus], TM1.[WeldHasHistory], TM1.[WeldIsActive], TM1.[WeldCompleteDate], TM1.[WeldIsInspected], TM1.[WeldInspectedDate], TM1.[WeldIsNDTRequired], TM1.[WeldNDTID], TM1.[WeldNDTReportLocation], TM1.[WeldNDTReportName], TM1.[WeldNDTResultPass], TM1.[WeldNDTResultDNC], TM1.[WeldDrawing], TM1.[WeldProcessID], TM1.[WeldProcedureID], TM1.[WeldPart1ID], TM1.[WeldPart1Description], TM1.[WeldPart1HeatNumber], TM1.[WeldPart1HeatCert], TM1.[WeldPart1Index], TM1.[WeldPart1BatchNumber], TM1.[WeldPart2ID], TM1.[WeldPart2Description], TM1.[WeldPart2HeatNumber], TM1.[WeldPart2HeatCert], TM1.[WeldPart2Index], TM1.[WeldPart2BatchNumber], TM1.[WeldOrder], TM1.[SpoolID], TM1.[WeldTypeID] FROM [aWelds] TM1 WITH (NOLOCK) ORDER BY TM1.[WeldID] ", False)
		' Inside a transaction CommandBehavior.Default is used, so closing the reader leaves the
		' connection open for the transaction; otherwise the configured behavior applies. NOLOCK
		' reads without shared locks, so rows of uncommitted transactions can appear.
		aWeldsSelect7 = cmaWeldsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aWeldsSelect7
	End Function

	Public Function OpenByWeldID(ByVal weldID As Long) As IDataReader

		init_reader()
		m_Closed = False

		'Get the connection
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'SELECT command for aWelds
        cmaWeldsSelect7 = connDefault.GetCommand("SELECT TM1.[WeldID], TM1.[WeldNumber], TM1.[WeldDate], TM1.[WeldNote], TM1.[WeldStatus], TM1.[WeldHasHistory], TM1.[WeldIsActive], TM1.[WeldCompleteDate], TM1.[WeldIsInspected], TM1.[WeldInspectedDate], TM1.[WeldIsNDTRequired], TM1.[WeldNDTID], TM1.[WeldNDTReportLocation], TM1.[WeldNDTReportName], TM1.[WeldNDTResultPass], TM1.[WeldNDTResultDNC], TM1.[WeldDrawing], TM1.[WeldProcessID], TM1.[WeldProcedureID], TM1.[WeldPart1ID], TM1.[WeldPart1Description], TM1.[WeldPart1HeatNumber], TM1.[WeldPart1HeatCert], TM1.[WeldPart1Index], TM1.[WeldPart1BatchNumber], TM1.[WeldPart2ID], TM1.[WeldPart2Description], TM1.[WeldPart2HeatNumber], TM1.[WeldPart2HeatCert], TM1.[WeldPart2Index], TM1.[WeldPart2BatchNumber], TM1.[WeldOrder], TM1.[SpoolID], TM1.[WeldTypeID] FROM [aWelds] TM1 WITH (NOLOCK) WHERE TM1.[WeldID] = @WeldID ORDER BY TM1.[WeldID] ", False)

		' GetCommand may hand back a command that already holds its parameter from an earlier
		' call. Adding one only when none exists keeps exactly one, which SetParameter(0, ...)
		' then fills by position.
		If cmaWeldsSelect7.IDbCommand.Parameters.Count = 0 Then
			cmaWeldsSelect7.IDbCommand.Parameters.Add( _
				dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		End If

		' Example: OpenByWeldID(42) yields only rows whose WeldID is 42.
		cmaWeldsSelect7.SetParameter(0, weldID)
				aWeldsSelect7 = cmaWeldsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aWeldsSelect7
	End Function

	Public Function OpenByWeldTypeID(ByVal weldTypeID As Long) As IDataReader

		init_reader()
		m_Closed = False

		'Get the connection
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'SELECT command for aWelds
        cmaWeldsSelect7 = connDefault.GetCommand("SELECT TM1.[WeldID], TM1.[WeldNumber], TM1.[WeldDate], TM1.[WeldNote], TM1.[WeldStatus], TM1.[WeldHasHistory], TM1.[WeldIsActive], TM1.[WeldCompleteDate], TM1.[WeldIsInspected], TM1.[WeldInspectedDate], TM1.[WeldIsNDTRequired], TM1.[WeldNDTID], TM1.[WeldNDTReportLocation], TM1.[WeldNDTReportName], TM1.[WeldNDTResultPass], TM1.[WeldNDTResultDNC], TM1.[WeldDrawing], TM1.[WeldProcessID], TM1.[WeldProcedureID], TM1.[WeldPart1ID], TM1.[WeldPart1Description], TM1.[WeldPart1HeatNumber], TM1.[WeldPart1HeatCert], TM1.[WeldPart1Index], TM1.[WeldPart1BatchNumber], TM1.[WeldPart2ID], TM1.[WeldPart2Description], TM1.[WeldPart2HeatNumber], TM1.[WeldPart2HeatCert], TM1.[WeldPart2Index], TM1.[WeldPart2BatchNumber], TM1.[WeldOrder], TM1.[SpoolID], TM1.[WeldTypeID] FROM [aWelds] TM1 WITH (NOLOCK) WHERE TM1.[WeldTypeID] = @WeldTypeID ORDER BY TM1.[WeldID] ", False)

		If cmaWeldsSelect7.IDbCommand.Parameters.Count = 0 Then
			cmaWeldsSelect7.IDbCommand.Parameters.Add( _
				dsDefault.GetDbParameter("@WeldTypeID", DbType.Int64))
		End If

		' Binds the value to the single @WeldTypeID parameter, so the reader holds only welds of
		' that type, in WeldID order.
		cmaWeldsSelect7.SetParameter(0, weldTypeID)
				aWeldsSelect7 = cmaWeldsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aWeldsSelect7
	End Function

	Public Function OpenBySpoolID(ByVal spoolID As Long) As IDataReader

		init_reader()
		m_Closed = False

		'Get the connection
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'SELECT command for aWelds
        cmaWeldsSelect7 = connDefault.GetCommand("SELECT TM1.[WeldID], TM1.[WeldNumber], TM1.[WeldDate], TM1.[WeldNote], TM1.[WeldStatus], TM1.[WeldHasHistory], TM1.[WeldIsActive], TM1.[WeldCompleteDate], TM1.[WeldIsInspected], TM1.[WeldInspectedDate], TM1.[WeldIsNDTRequired], TM1.[WeldNDTID], TM1.[WeldNDTReportLocation], TM1.[WeldNDTReportName], TM1.[WeldNDTResultPass], TM1.[WeldNDTResultDNC], TM1.[WeldDrawing], TM1.[WeldProcessID], TM1.[WeldProcedureID], TM1.[WeldPart1ID], TM1.[WeldPart1Description], TM1.[WeldPart1HeatNumber], TM1.[WeldPart1HeatCert], TM1.[WeldPart1Index], TM1.[WeldPart1BatchNumber], TM1.[WeldPart2ID], TM1.[WeldPart2Description], TM1.[WeldPart2HeatNumber], TM1.[WeldPart2HeatCert], TM1.[WeldPart2Index], TM1.[WeldPart2BatchNumber], TM1.[WeldOrder], TM1.[SpoolID], TM1.[WeldTypeID] FROM [aWelds] TM1 WITH (NOLOCK) WHERE TM1.[SpoolID] = @SpoolID ORDER BY TM1.[WeldID] ", False)

		If cmaWeldsSelect7.IDbCommand.Parameters.Count = 0 Then
			cmaWeldsSelect7.IDbCommand.Parameters.Add( _
				dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
		End If

		' Binds the value to the single @SpoolID parameter, so the reader holds only welds of that
		' spool, in WeldID order.
		cmaWeldsSelect7.SetParameter(0, spoolID)
				aWeldsSelect7 = cmaWeldsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Return aWeldsSelect7
	End Function

	Public Function DeleteBySpoolID(ByVal spoolID As Long) As Integer

		' Runs no reader, so m_Closed stays True from init_reader and Dispose closes only the
		' connection.
		init_reader()

		Dim rowsaffected As Integer = 0

		'Get the connection
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'DELETE command for aWelds
		cmaWeldsDelete2 = connDefault.GetCommand("DELETE FROM [aWelds]  WHERE [SpoolID] = @SpoolID", False)

		If cmaWeldsDelete2.IDbCommand.Parameters.Count = 0 Then
			cmaWeldsDelete2.IDbCommand.Parameters.Add( _
				dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
		End If

		cmaWeldsDelete2.SetParameter(0, spoolID)
		' ExecuteStmt's count is returned unchanged: 0 when no weld has this SpoolID, 3 when three
		' welds belonged to the spool.
		rowsaffected = cmaWeldsDelete2.ExecuteStmt()

		Return rowsaffected
	End Function

	Public Function DeleteByWeldTypeID(ByVal weldTypeID As Long) As Integer

		init_reader()

		Dim rowsaffected As Integer = 0

		'Get the connection
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'DELETE command for aWelds
		cmaWeldsDelete3 = connDefault.GetCommand("DELETE FROM [aWelds]  WHERE [WeldTypeID] = @WeldTypeID", False)

		If cmaWeldsDelete3.IDbCommand.Parameters.Count = 0 Then
			cmaWeldsDelete3.IDbCommand.Parameters.Add( _
				dsDefault.GetDbParameter("@WeldTypeID", DbType.Int64))
		End If

		cmaWeldsDelete3.SetParameter(0, weldTypeID)
		' Deletes every weld of the given type in one statement. The connection stays open until
		' Close, Dispose or the next call.
		rowsaffected = cmaWeldsDelete3.ExecuteStmt()

		Return rowsaffected
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose

		'Do not re-create Dispose clean-up code here.  Split this code to Cleanup method.
		'Do not change this code.
		If Not m_Disposed Then

			' Set before any cleanup, so a repeated or re-entrant Dispose does nothing.
			m_Disposed = True

			' The nested Try/Finally blocks make the connection close and Cleanup run even when
			' closing the reader throws.
			Try
				If Not m_Closed AndAlso Not IsNothing(aWeldsSelect7) Then
					m_Closed = True
					aWeldsSelect7.Close()
				End If
			Finally
				Try
					If Not IsNothing(connDefault) Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		' Same as Dispose. The instance stays usable afterwards, because each method calls
		' init_reader, which resets m_Disposed through Initialize.
		Dispose()
	End Sub

	''' <summary>
	''' Runs last in Dispose, after the reader and connection obtained from this DataStore have been
	''' closed.
	''' </summary>
	Protected Sub Cleanup()
		'' User code
		If Not IsNothing(dsDefault) Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		'' User code
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""

		' An explicitly set Transaction wins; only when none is set is the transaction stored in
		' the thread's named slot picked up, again on each call, so calls join a running
		' transaction without being passed one. If the slot is empty, Transaction stays Nothing.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' Must follow the assignment above, because the Transaction setter clears this flag.
			' Setting it back makes the slot value be re-read on the next call.
			m_TransactionFromSlot = True
		End If
	End Sub

	#End Region
End Class
