' Reads rows of the aQuotes table (all rows, or those matching one QuoteID, JobSectionID or
' QuoteSectionID) and deletes rows by section, through a Deklarit DataStore on SQL Server. Each
' public call runs init_reader, which disposes the previous DataStore and connection, then takes
' the transaction from the thread's named data slot unless one was set explicitly. It then opens a
' connection bound to that transaction, builds a one-parameter command and executes it. Open
' methods hand back a live reader, and Dispose closes that reader, then the connection, then the
' DataStore.
Option Strict Off
Option Explicit On 

Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports Deklarit.Data

''' <summary>
''' Every Open or Delete call first closes the DataStore and connection of the previous call, then
''' builds new ones. The caller should read the returned reader fully before disposing, because
''' Dispose closes it.
''' </summary>
Public Class aQuotesDataReader
	Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True while the transaction came from the thread slot, so the next call reads the slot again
    ''' instead of keeping a stale value.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

	Private scmdbuf As String
	Private m_Disposed As Boolean
	''' <summary>
	''' Tells Dispose whether a reader opened by an Open method still needs closing.
	''' </summary>
	Private m_Closed As Boolean

	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmaQuotesSelect7 As ReadWriteCommand
	Private aQuotesSelect7 As IDataReader
	Private cmaQuotesDelete2 As ReadWriteCommand
	Private cmaQuotesDelete3 As ReadWriteCommand

	Public Sub New()
		MyBase.New()
	End Sub

	Private Sub init_reader()
		' Dispose returns at once when m_Disposed is already True, so a second call in a row does
		' nothing more.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' Starts as closed so that a Delete call, which opens no reader, never makes Dispose close
		' an earlier reader; each Open method sets it back to False.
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
	
	Public Function Open() As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		cmaQuotesSelect7 = connDefault.GetCommand("SELECT TM1.[QuoteID], TM1.[QuoteDescription], TM1.[QuoteOperation], TM1.[QuoteRate], TM1.[QuoteUnit], TM1.[QuoteExt], TM1.[QuoteExtValue], TM1.[QuoteSubbie], TM1.[QuoteERW], TM1.[QuoteLabour], TM1.[QuoteGroup], TM1.[QuoteOrder], TM1.[QuoteSectionID], TM1.[JobSectionID] FROM [aQuotes] TM1 WITH (NOLOCK) ORDER BY TM1.[QuoteID] ", False)
		' With no transaction the configured reader behavior applies; inside a transaction
		' CommandBehavior.Default is used instead.
		aQuotesSelect7 = cmaQuotesSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aQuotesSelect7
	End Function

	Public Function OpenByQuoteID(ByVal quoteID As Long) As IDataReader
		init_reader()

		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaQuotesSelect7 = connDefault.GetCommand("SELECT TM1.[QuoteID], TM1.[QuoteDescription], TM1.[QuoteOperation], TM1.[QuoteRate], TM1.[QuoteUnit], TM1.[QuoteExt], TM1.[QuoteExtValue], TM1.[QuoteSubbie], TM1.[QuoteERW], TM1.[QuoteLabour], TM1.[QuoteGroup], TM1.[QuoteOrder], TM1.[QuoteSectionID], TM1.[JobSectionID] FROM [aQuotes] TM1 WITH (NOLOCK) WHERE TM1.[QuoteID] = @QuoteID ORDER BY TM1.[QuoteID] ", False)

		' Adds the parameter only when the command has none, so a command that already carries it
		' does not get a duplicate; SetParameter then fills index 0.
		If cmaQuotesSelect7.IDbCommand.Parameters.Count = 0 Then cmaQuotesSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteID", DbType.Int64))
		cmaQuotesSelect7.SetParameter(0, quoteID)

		aQuotesSelect7 = cmaQuotesSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aQuotesSelect7
	End Function

	Public Function OpenByJobSectionID(ByVal jobSectionID As Long) As IDataReader
		init_reader()

		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaQuotesSelect7 = connDefault.GetCommand("SELECT TM1.[QuoteID], TM1.[QuoteDescription], TM1.[QuoteOperation], TM1.[QuoteRate], TM1.[QuoteUnit], TM1.[QuoteExt], TM1.[QuoteExtValue], TM1.[QuoteSubbie], TM1.[QuoteERW], TM1.[QuoteLabour], TM1.[QuoteGroup], TM1.[QuoteOrder], TM1.[QuoteSectionID], TM1.[JobSectionID] FROM [aQuotes] TM1 WITH (NOLOCK) WHERE TM1.[JobSectionID] = @JobSectionID ORDER BY TM1.[QuoteID] ", False)

		' The same single-parameter pattern as OpenByQuoteID, keyed on @JobSectionID.
		If cmaQuotesSelect7.IDbCommand.Parameters.Count = 0 Then cmaQuotesSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
		cmaQuotesSelect7.SetParameter(0, jobSectionID)

		aQuotesSelect7 = cmaQuotesSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aQuotesSelect7
	End Function

    Public Function OpenByQuoteSectionID(ByVal quoteSectionID As Long) As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaQuotesSelect7 = connDefault.GetCommand("SELECT TM1.[QuoteID], TM1.[QuoteDescription], TM1.[QuoteOperation], TM1.[QuoteRate], TM1.[QuoteUnit], TM1.[QuoteExt], TM1.[QuoteExtValue], TM1.[QuoteSubbie], TM1.[QuoteERW], TM1.[QuoteLabour], TM1.[QuoteGroup], TM1.[QuoteOrder], TM1.[QuoteSectionID], TM1.[JobSectionID] FROM [aQuotes] TM1 WITH (NOLOCK) WHERE TM1.[QuoteSectionID] = @QuoteSectionID ORDER BY TM1.[QuoteID] ", False)

        ' The same single-parameter pattern, keyed on @QuoteSectionID.
        If cmaQuotesSelect7.IDbCommand.Parameters.Count = 0 Then cmaQuotesSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        cmaQuotesSelect7.SetParameter(0, quoteSectionID)

        aQuotesSelect7 = cmaQuotesSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aQuotesSelect7
    End Function

    Public Function DeleteByQuoteSectionID(ByVal quoteSectionID As Long) As Integer
        init_reader()
        ' Returns whatever ExecuteStmt reports for the DELETE statement.
        Dim result As Integer = 0

        ' m_Closed stays True here, because no reader is opened and Dispose must not close the old
        ' one.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaQuotesDelete2 = connDefault.GetCommand("DELETE FROM [aQuotes]  WHERE [QuoteSectionID] = @QuoteSectionID", False)

        If cmaQuotesDelete2.IDbCommand.Parameters.Count = 0 Then cmaQuotesDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteSectionID", DbType.Int64))
        cmaQuotesDelete2.SetParameter(0, quoteSectionID)

        result = cmaQuotesDelete2.ExecuteStmt()
        Return result
    End Function

    Public Function DeleteByJobSectionID(ByVal jobSectionID As Long) As Integer
        init_reader()
        Dim result As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaQuotesDelete3 = connDefault.GetCommand("DELETE FROM [aQuotes]  WHERE [JobSectionID] = @JobSectionID", False)

        If cmaQuotesDelete3.IDbCommand.Parameters.Count = 0 Then cmaQuotesDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        cmaQuotesDelete3.SetParameter(0, jobSectionID)

        result = cmaQuotesDelete3.ExecuteStmt()
        Return result
    End Function

	''' <summary>
	''' The nested Try/Finally blocks make the connection close and the DataStore disposal run even
	''' if closing the reader throws. m_Disposed is set first so that re-entry does nothing.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True

			Try
				If Not m_Closed AndAlso Not aQuotesSelect7 Is Nothing Then
					m_Closed = True
					aQuotesSelect7.Close()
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
	''' Same as Dispose; a later Open or Delete call rebuilds everything through init_reader.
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

		' Reads the slot when no transaction is set or when the last one came from the slot. If
		' the slot holds Nothing, the connection is opened without a transaction.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
			' Must follow the assignment, because the Transaction setter just reset this flag to
			' False.
			m_TransactionFromSlot = True
		End If
	End Sub
End Class
