Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports Deklarit.Data
Imports System.Threading


Public Class aWeldEmployeeLinkDataReader
	Implements IDisposable
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Private scmdbuf As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmaWeldEmployeeLinkSelect6 As ReadWriteCommand
	Private aWeldEmployeeLinkSelect6 As IDataReader
	Private cmaWeldEmployeeLinkDelete2 As ReadWriteCommand

	Public Sub New()

	End Sub

	Private Sub init_reader()
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()

		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		' Starts as closed so that a Dispose with no open reader skips closing one. The Open
		' methods set it to False, but DeleteByWeldID leaves it True.
		m_Closed = True
	End Sub

	Public Property Transaction() As IDbTransaction

		Get
			' Property get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			' Property set
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Function Open() As IDataReader
		init_reader()
		m_Closed = False

		' The connection is bound to the current Transaction, which may be Nothing.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaWeldEmployeeLinkSelect6 = connDefault.GetCommand("SELECT TM1.[WeldEmployeeLinkID], TM1.[WeldEmployeeLinkEmployeeID], TM1.[WeldEmployeeLinkProcessID], TM1.[WeldEmployeeLinkPassID], TM1.[WeldID] FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK) ORDER BY TM1.[WeldEmployeeLinkID] ", False)
		' Outside a transaction the configured reader behavior is used. Inside one,
		' CommandBehavior.Default is passed instead.
		aWeldEmployeeLinkSelect6 = cmaWeldEmployeeLinkSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), Integer))

		' The caller reads the rows, and this object keeps the reader. It stays open until Close,
		' Dispose or the next call on this object, which disposes it through init_reader.
		Return aWeldEmployeeLinkSelect6
	End Function

	Public Function OpenByWeldEmployeeLinkID(ByVal weldEmployeeLinkID As Long) As IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaWeldEmployeeLinkSelect6 = connDefault.GetCommand("SELECT TM1.[WeldEmployeeLinkID], TM1.[WeldEmployeeLinkEmployeeID], TM1.[WeldEmployeeLinkProcessID], TM1.[WeldEmployeeLinkPassID], TM1.[WeldID] FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK) WHERE TM1.[WeldEmployeeLinkID] = @WeldEmployeeLinkID ORDER BY TM1.[WeldEmployeeLinkID] ", False)

		' The parameter is added only when the command has none, so a command that already carries
		' it gets no second copy. Index 0 in SetParameter then refers to @WeldEmployeeLinkID.
		If cmaWeldEmployeeLinkSelect6.IDbCommand.Parameters.Count = 0 Then cmaWeldEmployeeLinkSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldEmployeeLinkID", DbType.Int64))
		cmaWeldEmployeeLinkSelect6.SetParameter(0, weldEmployeeLinkID)

		aWeldEmployeeLinkSelect6 = cmaWeldEmployeeLinkSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), Integer))

		Return aWeldEmployeeLinkSelect6
	End Function

	Public Function OpenByWeldID(ByVal weldID As Long) As IDataReader
		init_reader()
		m_Closed = False

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaWeldEmployeeLinkSelect6 = connDefault.GetCommand("SELECT TM1.[WeldEmployeeLinkID], TM1.[WeldEmployeeLinkEmployeeID], TM1.[WeldEmployeeLinkProcessID], TM1.[WeldEmployeeLinkPassID], TM1.[WeldID] FROM [aWeldEmployeeLink] TM1 WITH (NOLOCK) WHERE TM1.[WeldID] = @WeldID ORDER BY TM1.[WeldEmployeeLinkID] ", False)

		' Same guard as in OpenByWeldEmployeeLinkID. Index 0 is @WeldID here.
		If cmaWeldEmployeeLinkSelect6.IDbCommand.Parameters.Count = 0 Then cmaWeldEmployeeLinkSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		cmaWeldEmployeeLinkSelect6.SetParameter(0, weldID)

		aWeldEmployeeLinkSelect6 = cmaWeldEmployeeLinkSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), Integer))

		Return aWeldEmployeeLinkSelect6
	End Function

	''' <summary>
	''' Returns the row count reported by ExecuteStmt. For example, a weld with three links gives 3
	''' and an unknown weldID gives 0. The connection stays open until Close, Dispose or the next
	''' call.
	''' </summary>
	Public Function DeleteByWeldID(ByVal weldID As Long) As Integer
		init_reader()
		Dim iRows As Integer = 0

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaWeldEmployeeLinkDelete2 = connDefault.GetCommand("DELETE FROM [aWeldEmployeeLink]  WHERE [WeldID] = @WeldID", False)

		If cmaWeldEmployeeLinkDelete2.IDbCommand.Parameters.Count = 0 Then cmaWeldEmployeeLinkDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
		cmaWeldEmployeeLinkDelete2.SetParameter(0, weldID)

		iRows = cmaWeldEmployeeLinkDelete2.ExecuteStmt()

		Return iRows
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		' The m_Disposed guard makes a repeated Dispose do nothing until init_reader re-arms it.
		If Not Me.m_Disposed Then
			Me.m_Disposed = True

			Try
				If Not Me.m_Closed AndAlso Not aWeldEmployeeLinkSelect6 Is Nothing Then
					Me.m_Closed = True

					aWeldEmployeeLinkSelect6.Close()
				End If
			Finally
				' The nested Finally blocks close the connection and dispose the DataStore even if
				' closing the reader throws.
				Try
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	''' The object can be reused after Close, because each Open or Delete call builds a new
	''' DataStore.
	''' </summary>
	Public Sub Close()
		' Close the current reader
		Dispose()
	End Sub

	Protected Sub Cleanup()

		If Not dsDefault Is Nothing Then dsDefault.Dispose()

	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False

		scmdbuf = ""

		' An explicitly set Transaction takes precedence. Otherwise the transaction stored in
		' the thread's named data slot is adopted on each call, so commands join it.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' The Transaction setter just cleared this flag, so it is set again here. That marks
			' the value as taken from the slot, and the next call refreshes it instead of keeping
			' a stale one.
			m_TransactionFromSlot = True
		End If
	End Sub

End Class
