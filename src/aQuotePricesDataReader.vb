' Reads rows of the aQuotePrices table, either all rows or those matching one quote price ID or
' one job ID, and deletes rows by job ID, all through Deklarit data-store objects. Each Open
' method and DeleteByJobID starts with init_reader, which disposes any previous store and builds a
' new one. The Open methods return the live reader, so the caller reads it and then calls Close or
' Dispose. That closes the reader, then the connection, then disposes the store.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Data.Manager

Public Class aQuotePricesDataReader
	Implements IDisposable
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the current transaction came from the thread's named data slot. Initialize then
	''' rereads the slot on every call, while a transaction set through the property is kept.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal value As IDbTransaction)
			daCurrentTransaction = value
			' Marking the transaction as explicit here stops Initialize from replacing it with the
			' one in the thread slot.
			m_TransactionFromSlot = False
		End Set
	End Property


#Region " Members "
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
       Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmaQuotePricesSelect6 As ReadWriteCommand
	Private aQuotePricesSelect6 As IDataReader
	Private cmaQuotePricesDelete2 As ReadWriteCommand
#End Region

#Region " Methods "
	Private Sub init_reader()
		' Dispose does nothing on a second call, so a reader that was already closed is not closed
		' again.
		If Not (dsDefault Is Nothing) Then Dispose()
		Initialize()
           dsDefault = New DataStore(New SqlServer2005Handler, GetType(System.Data.SqlClient.SqlClientFactory).Namespace, Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' The reader stays marked closed until an Open method runs a query. DeleteByJobID leaves
		' it marked closed, so Dispose skips the reader and only closes the connection.
		m_Closed = True
	End Sub

       Public Function Open() As System.Data.IDataReader
           init_reader()
           m_Closed = False
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           cmaQuotePricesSelect6 = connDefault.GetCommand("SELECT TM1.[QuotePriceID], TM1.[QuotePriceContingincy], TM1.[QuotePriceInsurance], TM1.[JobID] FROM [aQuotePrices] TM1 WITH (NOLOCK) ORDER BY TM1.[QuotePriceID] ", False)
           ' Outside a transaction the configured reader behaviour is used; inside one the default
           ' behaviour is used.
           aQuotePricesSelect6 = cmaQuotePricesSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
           Return aQuotePricesSelect6
       End Function

       Public Function OpenByQuotePriceID(ByVal quotePriceID As Long) As System.Data.IDataReader
           init_reader()
           m_Closed = False
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           cmaQuotePricesSelect6 = connDefault.GetCommand("SELECT TM1.[QuotePriceID], TM1.[QuotePriceContingincy], TM1.[QuotePriceInsurance], TM1.[JobID] FROM [aQuotePrices] TM1 WITH (NOLOCK) WHERE TM1.[QuotePriceID] = @QuotePriceID ORDER BY TM1.[QuotePriceID] ", False)
           ' The guard keeps a command that already carries parameters from getting a second one.
           ' SetParameter(0, …) then fills the first parameter.
           If cmaQuotePricesSelect6.IDbCommand.Parameters.Count = 0 Then
               cmaQuotePricesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuotePriceID", DbType.Int64))
           End If
           cmaQuotePricesSelect6.SetParameter(0, quotePriceID)
           aQuotePricesSelect6 = cmaQuotePricesSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
           Return aQuotePricesSelect6
       End Function

       Public Function OpenByJobID(ByVal jobID As Long) As System.Data.IDataReader
           init_reader()
           m_Closed = False
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           cmaQuotePricesSelect6 = connDefault.GetCommand("SELECT TM1.[QuotePriceID], TM1.[QuotePriceContingincy], TM1.[QuotePriceInsurance], TM1.[JobID] FROM [aQuotePrices] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[QuotePriceID] ", False)
           If cmaQuotePricesSelect6.IDbCommand.Parameters.Count = 0 Then
               cmaQuotePricesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
           End If
           cmaQuotePricesSelect6.SetParameter(0, jobID)
           aQuotePricesSelect6 = cmaQuotePricesSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
           Return aQuotePricesSelect6
       End Function

       Public Function DeleteByJobID(ByVal jobID As Long) As Integer
           init_reader()
           Dim result As Integer = 0
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           cmaQuotePricesDelete2 = connDefault.GetCommand("DELETE FROM [aQuotePrices] " & _
			" WHERE [JobID] = @JobID", False)
           If cmaQuotePricesDelete2.IDbCommand.Parameters.Count = 0 Then
               cmaQuotePricesDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
           End If
           cmaQuotePricesDelete2.SetParameter(0, jobID)
           ' The value from ExecuteStmt is returned unchanged. The store is not disposed here, so
           ' the caller still calls Close or Dispose.
           result = cmaQuotePricesDelete2.ExecuteStmt()

           Return result
       End Function

	Public Sub Dispose() Implements System.IDisposable.Dispose
		If Not m_Disposed Then
			' release managed resources
			m_Disposed = True
			' The nested Finally blocks make sure the connection is closed and the store is
			' disposed even if closing the reader throws.
			Try
				If Not m_Closed AndAlso Not (aQuotePricesSelect6 Is Nothing) Then
					m_Closed = True
					aQuotePricesSelect6.Close()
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

	''' <summary>
	''' Close is the same as Dispose, so repeated calls are harmless.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub

	Protected Sub Cleanup()
		If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		' A transaction taken from the slot is reread on every open. For example, if the slot is
		' empty the transaction becomes Nothing, and the next call checks the slot again.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
               Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
               m_TransactionFromSlot = True
		End If
	End Sub
#End Region

End Class
