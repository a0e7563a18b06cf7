' Reads and deletes rows of the aWeldTests table through a DeKlarit DataStore on SQL Server. Each
' Open method and DeleteByWeldID first calls init_reader, which disposes the previous datastore,
' resolves the transaction and builds a fresh DataStore. The method then takes a connection bound
' to that transaction and runs one command. An Open method returns a live reader that is also kept
' in a field, so the caller reads it and then calls Close or Dispose, which closes the reader,
' then the connection, then the datastore.
Imports Deklarit.Data

Public Class aWeldTestsDataReader
	Implements IDisposable

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so Initialize fetches it again on
	''' the next call; the Transaction setter clears it so an assigned transaction is kept.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private cmaWeldTestsSelect6 As ReadWriteCommand
    Private aWeldTestsSelect6 As System.Data.IDataReader
    Private cmaWeldTestsDelete2 As ReadWriteCommand

    Private Sub init_reader()

        ' Releases the reader and connection of any earlier call on this instance; on the first
        ' call dsDefault is Nothing and nothing is disposed.
        If Not dsDefault Is Nothing Then Dispose()

        ' Initialize global variables and data structures
        Initialize()

        ' create the datastore 
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Set state fields
        m_Disposed = False
        ' Left True so Dispose skips the reader field until an Open method sets it False; after
        ' DeleteByWeldID only the connection and datastore are closed.
        m_Closed = True

    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
		Set
			daCurrentTransaction = value
			m_TransactionFromSlot = False
		End Set

		Get
			Transaction = daCurrentTransaction
		End Get
	End Property
	
	Public Function Open() As System.Data.IDataReader

        init_reader()

		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaWeldTestsSelect6 = connDefault.GetCommand("SELECT TM1.[WeldTestID], TM1.[WeldTestTestID], TM1.[WeldID] " & _
"FROM [aWeldTests] TM1 WITH (NOLOCK) " & _
"ORDER BY TM1.[WeldTestID] ", False)
		' When no transaction is set, the configured reader behavior is used; inside a transaction
		' CommandBehavior.Default is used instead.
		aWeldTestsSelect6 = cmaWeldTestsSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
        Return aWeldTestsSelect6
	End Function

	Public Function OpenByWeldTestID(ByVal weldTestID As Long) As System.Data.IDataReader

        init_reader()

		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		cmaWeldTestsSelect6 = connDefault.GetCommand("SELECT TM1.[WeldTestID], TM1.[WeldTestTestID], TM1.[WeldID] " & _
"FROM [aWeldTests] TM1 WITH (NOLOCK) " & _
"WHERE TM1.[WeldTestID] = @WeldTestID " & _
"ORDER BY TM1.[WeldTestID] ", False)
		' The parameter is added only when the command has none, and SetParameter then fills
		' position 0 with the key.
		If cmaWeldTestsSelect6.IDbCommand.Parameters.Count = 0 Then cmaWeldTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldTestID", DbType.Int64))
		cmaWeldTestsSelect6.SetParameter(0, weldTestID)
		aWeldTestsSelect6 = cmaWeldTestsSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
        Return aWeldTestsSelect6
    End Function

    Public Function OpenByWeldID(ByVal weldID As Long) As System.Data.IDataReader

        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaWeldTestsSelect6 = connDefault.GetCommand("SELECT TM1.[WeldTestID], TM1.[WeldTestTestID], TM1.[WeldID] " & _
    "FROM [aWeldTests] TM1 WITH (NOLOCK) " & _
    "WHERE TM1.[WeldID] = @WeldID " & _
    "ORDER BY TM1.[WeldTestID] ", False)
        If cmaWeldTestsSelect6.IDbCommand.Parameters.Count = 0 Then cmaWeldTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
        cmaWeldTestsSelect6.SetParameter(0, weldID)
        aWeldTestsSelect6 = cmaWeldTestsSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
        Return aWeldTestsSelect6
    End Function

    Public Function DeleteByWeldID(ByVal weldID As Long) As Integer
        init_reader()
        Dim rowsAffected As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaWeldTestsDelete2 = connDefault.GetCommand("DELETE FROM [aWeldTests] " & _
 " WHERE [WeldID] = @WeldID", False)
        If cmaWeldTestsDelete2.IDbCommand.Parameters.Count = 0 Then cmaWeldTestsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
        cmaWeldTestsDelete2.SetParameter(0, weldID)
        ' The result is whatever count ExecuteStmt returns for the delete, and that count is
        ' passed straight back to the caller.
        rowsAffected = cmaWeldTestsDelete2.ExecuteStmt()
        Return rowsAffected
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' The reader is closed before its connection, and only when an Open method left
                ' m_Closed False.
                If Not m_Closed AndAlso Not aWeldTestsSelect6 Is Nothing Then
                    m_Closed = True
                    aWeldTestsSelect6.Close()
                End If
            Finally
                ' The nested Finally blocks still close the connection and dispose the datastore
                ' if closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

	Public Sub Close()
		' Because Dispose sets m_Disposed, a second Close does nothing until an Open or Delete
		' call reinitializes the instance.
		Dispose()
	End Sub

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' An explicitly set Transaction wins; otherwise the transaction is taken again on each
            ' call from the thread's named DeKlarit slot.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' If the slot holds nothing, Transaction stays Nothing and the slot is read again on
            ' the next call.
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
