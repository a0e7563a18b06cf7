' Reads and deletes rows of the aQuoteSummary table in SQL Server through the Deklarit data layer.
' Each public call first runs init_reader, which disposes any earlier store, picks up a
' transaction from the thread's named data slot unless one was set through Transaction, and builds
' a fresh DataStore. It then gets a connection enlisted in that transaction and runs one SQL
' command. The three Open methods return a live data reader that is joined to aJobSections to
' bring back JobID, while DeleteByJobSectionID runs a delete. The connection and reader stay open
' after each call returns, so callers must call Close or Dispose, which closes the reader, then
' the connection, then disposes the store.
#Region " Imports "

Imports System.Data
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes

#End Region

Public Class aQuoteSummaryDataReader
	Implements IDisposable

#Region " Private Data Members "
	''' <summary>
	''' The transaction that commands run under, either set by the caller through Transaction or
	''' read from the thread's data slot in Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so the next Initialize may replace
	''' it; False once a caller sets Transaction explicitly.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	''' <summary>
	''' True while no reader is open for Dispose to close; the Open methods set it False, and
	''' DeleteByJobSectionID leaves it True.
	''' </summary>
	Private m_Closed As Boolean

	' DataStore 
	Private dsDefault As DataStore

	' Connections
	Private connDefault As ReadWriteConnection

	' Commands
	Private cmaQuoteSummarySelect6 As ReadWriteCommand 
	''' <summary>
	''' The reader returned to callers by the Open methods; this object keeps the reference so that
	''' Dispose can close it.
	''' </summary>
	Private aQuoteSummarySelect6 As IDataReader 
	Private cmaQuoteSummaryDelete2 As ReadWriteCommand 

#End Region

#Region " Constructors and initializers "

	' Default constructor
	Public Sub New()
	End Sub
#End Region

#Region " Private Subs and Functions "

	''' <summary>
	''' Resets this object for a new command. Every public data method calls it first, so each call
	''' gets a fresh DataStore and connection.
	''' </summary>
	Private Sub init_reader()
		' Tears down the store, connection and reader of a previous call before replacing them.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()

		' Datastore
		dsDefault = New DataStore(New DeKlarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		' State
		m_Disposed = False
		' Marks that no reader exists yet; the Open methods flip it to False right after this
		' returns.
		m_Closed = True

	End Sub

#End Region

#Region " Properties "

	''' <summary>
	''' Setting this pins the transaction, so Initialize will no longer overwrite it with the thread
	''' slot value.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property 

#End Region

#Region " CRUD support "

	'------------------------------------------------------------------
	' Function Open()
	' Select qualifiers:
	' Parameters	Column		Operator
	' Returns: a data reader with all columns.
	'------------------------------------------------------------------
		Public Function Open() As IDataReader


		init_reader()
		' Lets Dispose know it must close aQuoteSummarySelect6 once the reader is assigned.
		m_Closed = False

		' The connection comes from the store with the current transaction, so reads inside a
		' caller's transaction see its uncommitted work; NOLOCK in the SQL also allows dirty reads
		' outside it.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


		 ' Command # 6 SELECT
		 
		cmaQuoteSummarySelect6 = _
			connDefault.GetCommand("SELECT TM1.[QuoteSummaryID], TM1.[QuoteSummaryAdministration], " & _
									 "TM1.[QuoteSummaryQualification], TM1.[QuoteSummaryFacility], " & _
									 "TM1.[QuoteSummaryEquipment], TM1.[QuoteSummaryShopFabrication], " & _
									 "TM1.[QuoteSummarySiteFabrication], TM1.[QuoteSummaryDemobilisation], " & _
									 "TM1.[QuoteSummaryMaterial], TM1.[QuoteSummaryAdmin], " & _
									 "TM1.[QuoteSummaryProfit], TM1.[QuoteSummaryContingency], " & _
									 "TM1.[QuoteSummaryInsurance], TM1.[JobSectionID], " & _
									 "T2.[JobID] FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID])" & _
									 " ORDER BY TM1.[QuoteSummaryID] ", _
								 False)
		' With no transaction the configured reader behavior is used; inside a transaction,
		' Default keeps the reader from applying that configured behavior to the shared
		' connection.
		aQuoteSummarySelect6 = cmaQuoteSummarySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		Open = aQuoteSummarySelect6
				
	End Function 
		
	'------------------------------------------------------------------
	' Function OpenByQuoteSummaryID(ByVal QuoteSummaryID As long)
	' Select qualifiers:
	' Parameters	Column		Operator
	' @QuoteSummaryID	[QuoteSummaryID]	=
	' Returns: a data reader with all columns.
	'------------------------------------------------------------------
	Public Function OpenByQuoteSummaryID(ByVal quoteSummaryID As Long) As IDataReader


		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


		 ' Command # 6 SELECT
		 
		cmaQuoteSummarySelect6 = _
			connDefault.GetCommand("SELECT TM1.[QuoteSummaryID], TM1.[QuoteSummaryAdministration], " & _
									 "TM1.[QuoteSummaryQualification], TM1.[QuoteSummaryFacility], " & _
									 "TM1.[QuoteSummaryEquipment], TM1.[QuoteSummaryShopFabrication], " & _
									 "TM1.[QuoteSummarySiteFabrication], TM1.[QuoteSummaryDemobilisation], " & _
									 "TM1.[QuoteSummaryMaterial], TM1.[QuoteSummaryAdmin], " & _
									 "TM1.[QuoteSummaryProfit], TM1.[QuoteSummaryContingency], " & _
									 "TM1.[QuoteSummaryInsurance], TM1.[JobSectionID], " & _
									 "T2.[JobID] FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID]) WHERE TM1.[QuoteSummaryID] = @QuoteSummaryID" & _
									 " ORDER BY TM1.[QuoteSummaryID] ", _
								 False)
		' Adds the single parameter only when the command does not already carry one, so it is
		' never added twice.
		If (cmaQuoteSummarySelect6.IDbCommand.Parameters.Count = 0) Then
			cmaQuoteSummarySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSummaryID", DbType.Int64))
		End If

		' Index 0 is valid because the guard above ensures exactly one parameter exists.
		cmaQuoteSummarySelect6.SetParameter(0, quoteSummaryID)
		aQuoteSummarySelect6 = cmaQuoteSummarySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		OpenByQuoteSummaryID = aQuoteSummarySelect6
				
	End Function 
		
	'------------------------------------------------------------------
	' Function OpenByJobSectionID(ByVal JobSectionID As long)
	' Select qualifiers:
	' Parameters	Column		Operator
	' @JobSectionID	[JobSectionID]	=
	' Returns: a data reader with all columns.
	'------------------------------------------------------------------
	Public Function OpenByJobSectionID(ByVal jobSectionID As Long) As IDataReader


		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


		 ' Command # 6 SELECT
		 
		cmaQuoteSummarySelect6 = _
			connDefault.GetCommand("SELECT TM1.[QuoteSummaryID], TM1.[QuoteSummaryAdministration], " & _
									 "TM1.[QuoteSummaryQualification], TM1.[QuoteSummaryFacility], " & _
									 "TM1.[QuoteSummaryEquipment], TM1.[QuoteSummaryShopFabrication], " & _
									 "TM1.[QuoteSummarySiteFabrication], TM1.[QuoteSummaryDemobilisation], " & _
									 "TM1.[QuoteSummaryMaterial], TM1.[QuoteSummaryAdmin], " & _
									 "TM1.[QuoteSummaryProfit], TM1.[QuoteSummaryContingency], " & _
									 "TM1.[QuoteSummaryInsurance], TM1.[JobSectionID], " & _
									 "T2.[JobID] FROM ([aQuoteSummary] TM1 WITH (NOLOCK) LEFT JOIN [aJobSections] T2 WITH (NOLOCK) ON T2.[JobSectionID] = TM1.[JobSectionID]) WHERE TM1.[JobSectionID] = @JobSectionID" & _
									 " ORDER BY TM1.[QuoteSummaryID] ", _
								 False)
		If (cmaQuoteSummarySelect6.IDbCommand.Parameters.Count = 0) Then
			cmaQuoteSummarySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
		End If

		cmaQuoteSummarySelect6.SetParameter(0, jobSectionID)
		aQuoteSummarySelect6 = cmaQuoteSummarySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		OpenByJobSectionID = aQuoteSummarySelect6
				
	End Function 
		
	'------------------------------------------------------------------
	' Function DeleteByJobSectionID(ByVal JobSectionID As long)
	' Delete qualifiers:
	' Parameters	Column		Operator
	' @JobSectionID	[JobSectionID]	=
	'------------------------------------------------------------------
	Public Function DeleteByJobSectionID(ByVal jobSectionID As Long) As Integer
		' init_reader leaves m_Closed True, so a later Dispose skips the reader and only closes
		' the connection and store.
		init_reader()

		' Preset so the function returns 0 if nothing later assigns a value.
		DeleteByJobSectionID = 0
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Command # 2 DELETE
		cmaQuoteSummaryDelete2 = _
			connDefault.GetCommand("DELETE FROM [aQuoteSummary] " & _
									 " WHERE [JobSectionID] = @JobSectionID", _
								 False)
		If (cmaQuoteSummaryDelete2.IDbCommand.Parameters.Count = 0) Then
			cmaQuoteSummaryDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
		End If

		cmaQuoteSummaryDelete2.SetParameter(0, jobSectionID)
		' Returns whatever ExecuteStmt reports; the connection stays open until Close or Dispose.
		DeleteByJobSectionID = cmaQuoteSummaryDelete2.ExecuteStmt()
				
	End Function 
	
#End Region

#Region " Cleanup: Close(), Dispose(), Cleanup() "

	'------------------------------------------------------------------
	' Sub	Dispose
	'------------------------------------------------------------------
	Public Sub Dispose() Implements IDisposable.Dispose
		' Setting the flag first makes repeated calls do nothing, including the call from
		' init_reader on a store that was already disposed.
		If Not m_Disposed Then
			m_Disposed = True

			' The nested Try/Finally blocks ensure the connection is closed and Cleanup runs even
			' if closing the reader throws.
			Try
				If Not m_Closed AndAlso Not aQuoteSummarySelect6 Is Nothing Then
					m_Closed = True
					aQuoteSummarySelect6.Close()
				End If
			Finally
				Try
				If Not connDefault Is Nothing Then connDefault.Close()
				Finally
				Cleanup()
				End Try
			End Try

		End If

	End Sub 'Dispose

	'------------------------------------------------------------------
	' Sub	Close
	'------------------------------------------------------------------
	Public Sub Close() 
		' Close and Dispose are the same operation, so after Close the object can only be reused
		' through another Open or Delete call, which rebuilds the store.
		Dispose()
					 
	End Sub 'Close

	'------------------------------------------------------------------
	' Sub	Cleanup
	'------------------------------------------------------------------
	Protected Sub Cleanup()
		' Disposes the DataStore built in init_reader; the field keeps its reference, which is why
		' init_reader checks it for Nothing.
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub 'Cleanup

	'------------------------------------------------------------------
	' Sub	Initialize
	'------------------------------------------------------------------
	Private Sub Initialize()

		m_Disposed = False
		m_Closed = False

		scmdbuf = ""

		' Refreshes the transaction from the thread slot when none is set or the current one came
		' from the slot; an explicitly set transaction is kept.
		If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
			' Assigning through the property clears m_TransactionFromSlot, so the next line must
			' set it back to True afterward.
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			m_TransactionFromSlot = True
		End If

	End Sub 'Initialize

#End Region

End Class ' aQuoteSummaryDataReader
