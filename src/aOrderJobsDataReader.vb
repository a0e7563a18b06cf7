' Reads and deletes rows of the aOrderJobs table on SQL Server through a Deklarit DataStore. Every
' public Open or Delete call first runs init_reader, which disposes the store, connection and
' reader left by an earlier call, reloads the transaction and builds a new DataStore. An instance
' therefore holds one live reader at a time, and a new call closes the reader an earlier call
' returned. Callers read the returned reader, then call Close or Dispose here, which closes the
' reader and connection and disposes the store.
Imports Deklarit.Data
Imports Microsoft.VisualBasic

Public Class aOrderJobsDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction = Nothing
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named slot and must be read again on
    ''' each call; False when it was set through the Transaction property and is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True while no reader from an Open method is live, so Dispose skips closing one; only the
    ''' Open methods set it False.
    ''' </summary>
    Private m_Closed As Boolean


    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaOrderJobsSelect7 As ReadWriteCommand
    Private aOrderJobsSelect7 As System.Data.IDataReader
    Private cmaOrderJobsDelete2 As ReadWriteCommand
    Private cmaOrderJobsDelete3 As ReadWriteCommand



    Private Sub init_reader()
        If Not dsDefault Is Nothing Then
            ' Dispose closes the previous reader and connection and disposes the old store before
            ' new ones replace them.
            Dispose()
            connDefault = Nothing
            aOrderJobsSelect7 = Nothing
        End If
        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = false
        ' Starts closed so that Dispose after a Delete call does not close a reader; each Open
        ' method sets this False right after.
        m_Closed = True

    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            ' Clearing the flag makes Initialize keep this value instead of replacing it from the
            ' thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As System.Data.IDataReader
        init_reader()
        m_Closed = False

        ' The connection joins daCurrentTransaction when one is set, and runs without a
        ' transaction when it is Nothing.
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        ' NOLOCK lets this read see rows that other transactions have not yet committed; rows come
        ' back sorted by OrderJobsID.
        cmaOrderJobsSelect7 = connDefault.GetCommand("SELECT TM1.[OrderJobsID], TM1.[OrderJobsNote], TM1.[OrderID], TM1.[JobID] " & _
            "FROM [aOrderJobs] TM1 WITH (NOLOCK) " & _
            "ORDER BY TM1.[OrderJobsID] ", False)
        



        ' Outside a transaction the configured ReaderCommandBehavior is used; inside one,
        ' CommandBehavior.Default is used.
        aOrderJobsSelect7 = cmaOrderJobsSelect7.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        

        Return aOrderJobsSelect7


    End Function


    Public Function OpenByOrderJobsID(ByVal orderJobsID As Int64) As System.Data.IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaOrderJobsSelect7 = connDefault.GetCommand("SELECT TM1.[OrderJobsID], TM1.[OrderJobsNote], TM1.[OrderID], TM1.[JobID] " & _
            "FROM [aOrderJobs] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[OrderJobsID] = @OrderJobsID " & _
            "ORDER BY TM1.[OrderJobsID] ", False)
        
        
       


        ' The parameter is added only when the command has none, so a command already holding it
        ' is reused as is; SetParameter(0, ...) then fills that first slot.
        If cmaOrderJobsSelect7.IDbCommand.Parameters.Count = 0 Then cmaOrderJobsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderJobsID", DbType.Int64))
        cmaOrderJobsSelect7.SetParameter(0, orderJobsID)

        aOrderJobsSelect7 = cmaOrderJobsSelect7.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        

        Return aOrderJobsSelect7


    End Function
    
    Public Function OpenByOrderID(ByVal orderID As Int64) As System.Data.IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaOrderJobsSelect7 = connDefault.GetCommand("SELECT TM1.[OrderJobsID], TM1.[OrderJobsNote], TM1.[OrderID], TM1.[JobID] " & _
            "FROM [aOrderJobs] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[OrderID] = @OrderID " & _
            "ORDER BY TM1.[OrderJobsID] ", False)
        
       


        If cmaOrderJobsSelect7.IDbCommand.Parameters.Count = 0 Then cmaOrderJobsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        cmaOrderJobsSelect7.SetParameter(0, orderID)

        aOrderJobsSelect7 = cmaOrderJobsSelect7.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        

        Return aOrderJobsSelect7


    End Function
    
    Public Function OpenByJobID(ByVal jobID As Int64) As System.Data.IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaOrderJobsSelect7 = connDefault.GetCommand("SELECT TM1.[OrderJobsID], TM1.[OrderJobsNote], TM1.[OrderID], TM1.[JobID] " & _
            "FROM [aOrderJobs] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[JobID] = @JobID " & _
            "ORDER BY TM1.[OrderJobsID] ", False)
        
       


        If cmaOrderJobsSelect7.IDbCommand.Parameters.Count = 0 Then cmaOrderJobsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        cmaOrderJobsSelect7.SetParameter(0, jobID)

        aOrderJobsSelect7 = cmaOrderJobsSelect7.ExecuteReader(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        

        Return aOrderJobsSelect7


    End Function
    
    ''' <summary>
    ''' Returns the count from ExecuteStmt, 0 when no row has this JobID; the connection stays open
    ''' until Dispose or the next call.
    ''' </summary>
    Public Function DeleteByJobID(ByVal jobID As Int64) As Integer
        init_reader()
        Dim nRows As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaOrderJobsDelete2 = connDefault.GetCommand("DELETE FROM [aOrderJobs] " & _
            " WHERE [JobID] = @JobID", False)

        If cmaOrderJobsDelete2.IDbCommand.Parameters.Count = 0 Then cmaOrderJobsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.DbType.Int64))
        cmaOrderJobsDelete2.SetParameter(0, jobID)

        nRows = cmaOrderJobsDelete2.ExecuteStmt()
        

        Return nRows
    End Function
    
    ''' <summary>
    ''' Same as DeleteByJobID, but matches rows by OrderID.
    ''' </summary>
    Public Function DeleteByOrderID(ByVal orderID As Int64) As Integer
        init_reader()
        Dim nRows As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaOrderJobsDelete3 = connDefault.GetCommand("DELETE FROM [aOrderJobs] " & _
            " WHERE [OrderID] = @OrderID", False)

        If cmaOrderJobsDelete3.IDbCommand.Parameters.Count = 0 Then cmaOrderJobsDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
        cmaOrderJobsDelete3.SetParameter(0, orderID)

        nRows = cmaOrderJobsDelete3.ExecuteStmt()
        

        Return nRows
    End Function
    
    ''' <summary>
    ''' Closes the reader, then the connection, then disposes the store; the nested Finally blocks
    ''' still run the later steps if an earlier one throws. m_Disposed makes repeat calls do nothing
    ''' until Initialize clears it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            m_Disposed = True
            Try
                If m_Closed = False AndAlso Not aOrderJobsSelect7 Is Nothing Then
                    m_Closed = True
                    aOrderJobsSelect7.Close()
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
    ''' Same as Dispose, so closing the returned reader's owner also releases its connection and
    ''' store.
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
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then 
            ' An explicitly set Transaction takes precedence. Otherwise the transaction is
            ' taken from the thread's named slot again on every call on this instance.
            Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)         
            ' Set after the property assignment because the setter clears the flag; in the other
            ' order the slot value would be kept like an explicit one and never reloaded.
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
