' Reads and deletes rows of the aHydroSummary table through Deklarit data-store objects, handing
' open IDataReaders back to the caller. Every Open and Delete method first calls init_reader,
' which releases the previous store, picks up a transaction and builds a fresh DataStore. It then
' takes a connection bound to that transaction, builds a parameterised command and runs it. The
' returned reader stays owned by this object, so the caller must call Close or Dispose to release
' the reader, connection and store. Only one reader is held at a time, and a new Open call first
' disposes the earlier reader and store.
Option Strict Off

Imports System
Imports System.Data
Imports Deklarit.Data

Public Class aHydroSummaryDataReader
	Implements IDisposable

	'System.Data.IDbTransaction - This database transaction object is used for all data store access operations
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when the current transaction was read from the thread's named data slot rather than
	''' assigned through the Transaction setter, so Initialize reloads it from the slot on each
	''' call.
	''' </summary>
	Private m_TransactionFromSlot As Boolean

	Private scmdbuf As String

	''' <summary>
	''' m_Disposed stops Dispose from running twice; m_Closed records whether the held reader still
	''' needs closing.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection

	Private cmaHydroSummarySelect7 As Deklarit.Data.ReadWriteCommand
	Private aHydroSummarySelect7 As IDataReader

	Private cmaHydroSummaryDelete2 As Deklarit.Data.ReadWriteCommand

	Private cmaHydroSummaryDelete3 As Deklarit.Data.ReadWriteCommand

	Private Sub init_reader()
		' A store left over from an earlier call is disposed first, which closes its reader and
		' connection before the fields are overwritten.
		If Not m_Disposed AndAlso dsDefault IsNot Nothing Then
			Me.Dispose()
		End If
		Me.Initialize()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", RalroLix.Configuration.ConnectionString, RalroLix.DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		' Left True here; the Open methods set it False afterwards, while the Delete methods leave
		' it True, so Dispose skips closing a reader that was never opened.
		m_Closed = True
	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Set(ByVal value As System.Data.IDbTransaction)
			daCurrentTransaction = value
			' An explicitly set transaction is kept by Initialize; setting Nothing makes the next
			' call load the transaction from the thread slot again.
			m_TransactionFromSlot = False
		End Set
		Get
			Return daCurrentTransaction
		End Get
	End Property

	Public Function Open() As IDataReader

		Me.init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaHydroSummarySelect7 = connDefault.GetCommand("SELECT TM1.[HydroSummaryID], TM1.[HydroSummaryCharge], TM1.[HydroSummaryQuantity], TM1.[HydroSummaryQuoteUnit], TM1.[HydroSummaryVariance], TM1.[HydroSummaryTotal], TM1.[HydroSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID] FROM [aHydroSummary] TM1 WITH (NOLOCK) ORDER BY TM1.[HydroSummaryID] ", False)
		' Outside a transaction the configured behaviour is used; inside one,
		' CommandBehavior.Default leaves the transaction's connection open when the reader is
		' closed.
		aHydroSummarySelect7 = cmaHydroSummarySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, RalroLix.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aHydroSummarySelect7

	End Function

	Public Function OpenByHydroSummaryID(ByVal hydroSummaryID As Long) As IDataReader

		Me.init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaHydroSummarySelect7 = connDefault.GetCommand("SELECT TM1.[HydroSummaryID], TM1.[HydroSummaryCharge], TM1.[HydroSummaryQuantity], TM1.[HydroSummaryQuoteUnit], TM1.[HydroSummaryVariance], TM1.[HydroSummaryTotal], TM1.[HydroSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID] FROM [aHydroSummary] TM1 WITH (NOLOCK) WHERE TM1.[HydroSummaryID] = @HydroSummaryID ORDER BY TM1.[HydroSummaryID] ", False)
		' The parameter is added only when the command has none, so a command that already carries
		' it is reused; SetParameter then fills position 0.
		If cmaHydroSummarySelect7.IDbCommand.Parameters.Count = 0 Then
			cmaHydroSummarySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroSummaryID", DbType.Int64))
		End If
		cmaHydroSummarySelect7.SetParameter(0, hydroSummaryID)
		aHydroSummarySelect7 = cmaHydroSummarySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, RalroLix.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aHydroSummarySelect7

	End Function

	Public Function OpenByJobID(ByVal jobID As Long) As IDataReader

		Me.init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaHydroSummarySelect7 = connDefault.GetCommand("SELECT TM1.[HydroSummaryID], TM1.[HydroSummaryCharge], TM1.[HydroSummaryQuantity], TM1.[HydroSummaryQuoteUnit], TM1.[HydroSummaryVariance], TM1.[HydroSummaryTotal], TM1.[HydroSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID] FROM [aHydroSummary] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[HydroSummaryID] ", False)
		If cmaHydroSummarySelect7.IDbCommand.Parameters.Count = 0 Then
			cmaHydroSummarySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmaHydroSummarySelect7.SetParameter(0, jobID)
		aHydroSummarySelect7 = cmaHydroSummarySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, RalroLix.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aHydroSummarySelect7

	End Function

	Public Function OpenByChargeTypeID(ByVal chargeTypeID As Long) As IDataReader

		Me.init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaHydroSummarySelect7 = connDefault.GetCommand("SELECT TM1.[HydroSummaryID], TM1.[HydroSummaryCharge], TM1.[HydroSummaryQuantity], TM1.[HydroSummaryQuoteUnit], TM1.[HydroSummaryVariance], TM1.[HydroSummaryTotal], TM1.[HydroSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID] FROM [aHydroSummary] TM1 WITH (NOLOCK) WHERE TM1.[ChargeTypeID] = @ChargeTypeID ORDER BY TM1.[HydroSummaryID] ", False)
		If cmaHydroSummarySelect7.IDbCommand.Parameters.Count = 0 Then
			cmaHydroSummarySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
		End If
		cmaHydroSummarySelect7.SetParameter(0, chargeTypeID)
		aHydroSummarySelect7 = cmaHydroSummarySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, RalroLix.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aHydroSummarySelect7

	End Function


	Public Function DeleteByChargeTypeID(ByVal chargeTypeID As Long) As Integer

		' No Dispose follows the delete, so the connection and store stay open until the caller
		' calls Dispose or the next call's init_reader releases them.
		Me.init_reader()

		Dim DeleteCount As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaHydroSummaryDelete2 = connDefault.GetCommand("DELETE FROM [aHydroSummary]  WHERE [ChargeTypeID] = @ChargeTypeID", False)
		If cmaHydroSummaryDelete2.IDbCommand.Parameters.Count = 0 Then
			cmaHydroSummaryDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
		End If
		cmaHydroSummaryDelete2.SetParameter(0, chargeTypeID)
		DeleteCount = cmaHydroSummaryDelete2.ExecuteStmt()
		Return DeleteCount

	End Function


	Public Function DeleteByJobID(ByVal jobID As Long) As Integer

		Me.init_reader()

		Dim DeleteCount As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaHydroSummaryDelete3 = connDefault.GetCommand("DELETE FROM [aHydroSummary]  WHERE [JobID] = @JobID", False)
		If cmaHydroSummaryDelete3.IDbCommand.Parameters.Count = 0 Then
			cmaHydroSummaryDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
		End If
		cmaHydroSummaryDelete3.SetParameter(0, jobID)
		DeleteCount = cmaHydroSummaryDelete3.ExecuteStmt()
		Return DeleteCount

	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' m_Disposed is set before any cleanup, so a second call, or an exception part way
		' through, never repeats the release steps.
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Try/Finally blocks make the connection close and the store dispose run
			' even when closing the reader throws.
			Try
				If Not m_Closed AndAlso aHydroSummarySelect7 IsNot Nothing Then
					m_Closed = True
					aHydroSummarySelect7.Close()
				End If
			Finally
				Try
					If connDefault IsNot Nothing Then
						connDefault.Close()
					End If
				Finally
					Me.Cleanup()
				End Try
			End Try
		End If
	End Sub

	Public Sub Close()
		Dispose()
	End Sub

	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then
			dsDefault.Dispose()
		End If
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		' The order on the next two lines matters: the setter clears m_TransactionFromSlot, so it
		' must be set back to True afterwards. For example, with no explicit transaction the slot
		' value is loaded, possibly Nothing, and the flag becomes True; after Transaction = tx the
		' flag is False and tx is kept.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(RalroLix.DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub

End Class
