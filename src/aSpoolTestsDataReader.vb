' Reads and deletes rows of the aSpoolTests table through the Deklarit DataStore layer against SQL
' Server. Every public query or delete first calls init_reader. It disposes the previous reader,
' connection and store, picks up the thread's current transaction unless one was set explicitly,
' and builds a fresh DataStore. The Open methods return a live IDataReader that depends on the
' connection this object holds, so callers read it fully and then call Close or Dispose. Each call
' replaces the previous reader and connection. The delete methods return the value of ExecuteStmt
' and leave the connection open until Dispose or the next call.
Option Strict Off
Option Explicit On

Imports System.Threading
Imports Deklarit.Data

Public Class aSpoolTestsDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's named data slot, so Initialize refreshes it
    ''' from the slot on each call. A transaction assigned through the property is kept instead.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    Private cmaSpoolTestsSelect7 As ReadWriteCommand
    Private aSpoolTestsSelect7 As IDataReader
    Private cmaSpoolTestsDelete2 As ReadWriteCommand
    Private cmaSpoolTestsDelete3 As ReadWriteCommand

    Private Sub init_reader()
        ' Releases whatever an earlier call left open before building a new store; a second
        ' Dispose after an explicit one does nothing because m_Disposed is already set.
        If dsDefault IsNot Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, _
                           "System.Data.SqlClient", Configuration.ConnectionString, _
                           DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Starts as closed so that Dispose after a delete call skips the reader and only closes
        ' the connection; the Open methods then clear this flag.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as explicit so that Initialize stops overwriting it from the
            ' thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK lets the read see uncommitted rows and avoids waiting on writers; rows come back
        ' in SpoolTestID order.
        cmaSpoolTestsSelect7 = connDefault.GetCommand("SELECT TM1.[SpoolTestID], TM1.[TestID], TM1.[SpoolID] FROM [aSpoolTests] TM1 WITH (NOLOCK) ORDER BY TM1.[SpoolTestID] ", False)
        ' Outside a transaction the behaviour comes from Configuration.ReaderCommandBehavior;
        ' inside one, CommandBehavior.Default is used.
        aSpoolTestsSelect7 = cmaSpoolTestsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Open = aSpoolTestsSelect7
    End Function

    Public Function OpenBySpoolTestID(ByVal spoolTestID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaSpoolTestsSelect7 = connDefault.GetCommand("SELECT TM1.[SpoolTestID], TM1.[TestID], TM1.[SpoolID] FROM [aSpoolTests] TM1 WITH (NOLOCK) WHERE TM1.[SpoolTestID] = @SpoolTestID ORDER BY TM1.[SpoolTestID] ", False)
        ' Adds the parameter only if the returned command has none, so it is never added twice;
        ' SetParameter then fills it by position 0.
        If cmaSpoolTestsSelect7.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolTestsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolTestID", DbType.Int64))
        End If
        cmaSpoolTestsSelect7.SetParameter(0, spoolTestID)
        aSpoolTestsSelect7 = cmaSpoolTestsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        OpenBySpoolTestID = aSpoolTestsSelect7
    End Function

    Public Function OpenBySpoolID(ByVal spoolID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaSpoolTestsSelect7 = connDefault.GetCommand("SELECT TM1.[SpoolTestID], TM1.[TestID], TM1.[SpoolID] FROM [aSpoolTests] TM1 WITH (NOLOCK) WHERE TM1.[SpoolID] = @SpoolID ORDER BY TM1.[SpoolTestID] ", False)
        If cmaSpoolTestsSelect7.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolTestsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
        cmaSpoolTestsSelect7.SetParameter(0, spoolID)
        aSpoolTestsSelect7 = cmaSpoolTestsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        OpenBySpoolID = aSpoolTestsSelect7
    End Function

    Public Function OpenByTestID(ByVal testID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaSpoolTestsSelect7 = connDefault.GetCommand("SELECT TM1.[SpoolTestID], TM1.[TestID], TM1.[SpoolID] FROM [aSpoolTests] TM1 WITH (NOLOCK) WHERE TM1.[TestID] = @TestID ORDER BY TM1.[SpoolTestID] ", False)
        If cmaSpoolTestsSelect7.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolTestsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
        End If
        cmaSpoolTestsSelect7.SetParameter(0, testID)
        aSpoolTestsSelect7 = cmaSpoolTestsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        OpenByTestID = aSpoolTestsSelect7
    End Function

    Public Function DeleteByTestID(ByVal testID As Long) As Integer
        init_reader()

        DeleteByTestID = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaSpoolTestsDelete2 = connDefault.GetCommand("DELETE FROM [aSpoolTests]  WHERE [TestID] = @TestID", False)
        If cmaSpoolTestsDelete2.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolTestsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", DbType.Int64))
        End If
        cmaSpoolTestsDelete2.SetParameter(0, testID)
        ' The row count is returned as is, for example 0 when no row has that TestID.
        DeleteByTestID = cmaSpoolTestsDelete2.ExecuteStmt()
    End Function

    Public Function DeleteBySpoolID(ByVal spoolID As Long) As Integer
        init_reader()

        DeleteBySpoolID = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaSpoolTestsDelete3 = connDefault.GetCommand("DELETE FROM [aSpoolTests]  WHERE [SpoolID] = @SpoolID", False)
        If cmaSpoolTestsDelete3.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolTestsDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID", DbType.Int64))
        End If
        cmaSpoolTestsDelete3.SetParameter(0, spoolID)
        ' The connection stays open after the delete until Dispose or Close is called or another
        ' method runs init_reader.
        DeleteBySpoolID = cmaSpoolTestsDelete3.ExecuteStmt()
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' Closes the reader only if an Open method ran and it is still open. The nested
                ' Finally blocks close the connection and dispose the store even if closing the
                ' reader throws.
                If Not (m_Closed OrElse aSpoolTestsSelect7 Is Nothing) Then
                    m_Closed = True
                    aSpoolTestsSelect7.Close()
                End If
            Finally
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        ' Close and Dispose are the same operation, so calling either one releases everything.
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""
        ' Reads the slot again whenever the last transaction came from it, so a transaction begun
        ' or ended on this thread since the previous call is picked up. If the slot is empty, the
        ' commands run without a transaction.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
