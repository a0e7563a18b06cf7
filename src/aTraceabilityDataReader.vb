' Reads and deletes rows of the aTraceability table through a Deklarit DataStore on SQL Server,
' returning open data readers to the caller. Each public query first calls init_reader, which
' disposes any earlier store, reader and connection held by this object, then builds a fresh
' DataStore. The reader, command and connection stay in fields, so the caller must call Close or
' Dispose once it has finished reading. Opening a second query on the same object closes the
' reader handed out by the first.
Imports Deklarit.Data

Public Class aTraceabilityDataReader : Implements System.IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread's named data slot rather than
    ''' set through the Transaction property.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Stays True unless a reader is open, so Dispose only closes aTraceabilitySelect6 after one of
    ''' the Open methods has run.
    ''' </summary>
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaTraceabilitySelect6 As ReadWriteCommand
    Private aTraceabilitySelect6 As IDataReader
    Private cmaTraceabilityDelete2 As ReadWriteCommand

    '// Open cursor
    Private Sub init_reader()
        ' Releases the previous reader, connection and store before building a new one.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Dispose sets m_Disposed to True, so it is reset here; otherwise the next Dispose would
        ' skip its cleanup.
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            ' Clearing the flag marks the transaction as caller-supplied, so Initialize will not
            ' replace it from the thread slot.
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property


    Public Function Open() As IDataReader
        init_reader()
        ' Marks the reader as open so Dispose will close it.
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaTraceabilitySelect6 = connDefault.GetCommand("SELECT TM1.[TraceabilityID], TM1.[TraceabilityWeldNumber], TM1.[TraceabilityWeldDate], TM1.[TraceabilityHeatCert], TM1.[TraceabilityPart], TM1.[TraceabilityHeatNo], TM1.[TraceabilityPartUniqID], TM1.[TraceabilityHeatIndex], TM1.[TraceabilityIsVisual], TM1.[TraceabilityRT], TM1.[TraceabilityMP], TM1.[TraceabilityUT], TM1.[TraceabilityNDTReportNo], TM1.[TraceabilityNDTResult], TM1.[TraceabilityDrawing], TM1.[TraceabilitySpoolNumber], TM1.[TraceabilityWelderID1], TM1.[TraceabilityWelderID2], TM1.[TraceabilityWelderID3], TM1.[TraceabilityWelderID4], TM1.[TraceabilityPass1], TM1.[TraceabilityPass2], TM1.[TraceabilityPass3], TM1.[TraceabilityPass4], TM1.[TraceabilityProcess1], TM1.[TraceabilityProcess2], TM1.[TraceabilityProcess3], TM1.[TraceabilityProcess4], TM1.[TraceabilityBatch1], TM1.[TraceabilityBatch2], TM1.[TraceabilityBatch3], TM1.[TraceabilityBatch4], TM1.[TraceabilityProcedure], TM1.[JobID] FROM [aTraceability] TM1 WITH (NOLOCK) ORDER BY TM1.[TraceabilityID] ", False)
        ' Outside a transaction the configured reader behaviour is used; inside one,
        ' CommandBehavior.Default is used instead.
        aTraceabilitySelect6 = cmaTraceabilitySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aTraceabilitySelect6
    End Function

    Public Function OpenByTraceabilityID(ByVal traceabilityID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaTraceabilitySelect6 = connDefault.GetCommand("SELECT TM1.[TraceabilityID], TM1.[TraceabilityWeldNumber], TM1.[TraceabilityWeldDate], TM1.[TraceabilityHeatCert], TM1.[TraceabilityPart], TM1.[TraceabilityHeatNo], TM1.[TraceabilityPartUniqID], TM1.[TraceabilityHeatIndex], TM1.[TraceabilityIsVisual], TM1.[TraceabilityRT], TM1.[TraceabilityMP], TM1.[TraceabilityUT], TM1.[TraceabilityNDTReportNo], TM1.[TraceabilityNDTResult], TM1.[TraceabilityDrawing], TM1.[TraceabilitySpoolNumber], TM1.[TraceabilityWelderID1], TM1.[TraceabilityWelderID2], TM1.[TraceabilityWelderID3], TM1.[TraceabilityWelderID4], TM1.[TraceabilityPass1], TM1.[TraceabilityPass2], TM1.[TraceabilityPass3], TM1.[TraceabilityPass4], TM1.[TraceabilityProcess1], TM1.[TraceabilityProcess2], TM1.[TraceabilityProcess3], TM1.[TraceabilityProcess4], TM1.[TraceabilityBatch1], TM1.[TraceabilityBatch2], TM1.[TraceabilityBatch3], TM1.[TraceabilityBatch4], TM1.[TraceabilityProcedure], TM1.[JobID] FROM [aTraceability] TM1 WITH (NOLOCK) WHERE TM1.[TraceabilityID] = @TraceabilityID ORDER BY TM1.[TraceabilityID] ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it does not get a second one.
        If cmaTraceabilitySelect6.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilitySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TraceabilityID", DbType.Int64))
        End If
        ' The value goes to index 0, which relies on @TraceabilityID being the command's only
        ' parameter.
        cmaTraceabilitySelect6.SetParameter(0, traceabilityID)
        aTraceabilitySelect6 = cmaTraceabilitySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aTraceabilitySelect6
    End Function



    ''' <summary>
    ''' Returns every row for one job, ordered by TraceabilityID; for example, jobID 7 yields only
    ''' rows whose JobID is 7.
    ''' </summary>
    Public Function OpenByJobID(ByVal jobID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaTraceabilitySelect6 = connDefault.GetCommand("SELECT TM1.[TraceabilityID], TM1.[TraceabilityWeldNumber], TM1.[TraceabilityWeldDate], TM1.[TraceabilityHeatCert], TM1.[TraceabilityPart], TM1.[TraceabilityHeatNo], TM1.[TraceabilityPartUniqID], TM1.[TraceabilityHeatIndex], TM1.[TraceabilityIsVisual], TM1.[TraceabilityRT], TM1.[TraceabilityMP], TM1.[TraceabilityUT], TM1.[TraceabilityNDTReportNo], TM1.[TraceabilityNDTResult], TM1.[TraceabilityDrawing], TM1.[TraceabilitySpoolNumber], TM1.[TraceabilityWelderID1], TM1.[TraceabilityWelderID2], TM1.[TraceabilityWelderID3], TM1.[TraceabilityWelderID4], TM1.[TraceabilityPass1], TM1.[TraceabilityPass2], TM1.[TraceabilityPass3], TM1.[TraceabilityPass4], TM1.[TraceabilityProcess1], TM1.[TraceabilityProcess2], TM1.[TraceabilityProcess3], TM1.[TraceabilityProcess4], TM1.[TraceabilityBatch1], TM1.[TraceabilityBatch2], TM1.[TraceabilityBatch3], TM1.[TraceabilityBatch4], TM1.[TraceabilityProcedure], TM1.[JobID] FROM [aTraceability] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[TraceabilityID] ", False)
        If cmaTraceabilitySelect6.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilitySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaTraceabilitySelect6.SetParameter(0, jobID)
        aTraceabilitySelect6 = cmaTraceabilitySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aTraceabilitySelect6
    End Function


    ''' <summary>
    ''' Deletes every row for the job and returns the result of ExecuteStmt. No reader is opened, so
    ''' m_Closed stays True and Dispose only closes the connection and store.
    ''' </summary>
    Public Function DeleteByJobID(ByVal jobID As Int64) As Integer
        init_reader()
        Dim nRet As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaTraceabilityDelete2 = connDefault.GetCommand("DELETE FROM [aTraceability]  WHERE [JobID] = @JobID", False)
        If cmaTraceabilityDelete2.IDbCommand.Parameters.Count = 0 Then
            cmaTraceabilityDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaTraceabilityDelete2.SetParameter(0, jobID)
        nRet = cmaTraceabilityDelete2.ExecuteStmt

        Return nRet
    End Function

    '// Close cursor
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' The flag makes repeated calls do nothing until init_reader resets it.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not aTraceabilitySelect6 Is Nothing Then
                    m_Closed = True
                    aTraceabilitySelect6.Close()
                End If
            Finally
                ' The nested Finally blocks ensure the connection is closed and the store disposed
                ' even if closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Same as Dispose; provided so the object can be closed like a reader.
    ''' </summary>
    Public Sub Close()
        Me.Dispose()
    End Sub

    '// Clean up resource from the pool
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    '// Initialize DataReader
    Private Sub Initialize()
        ' Clearing m_Closed here is temporary, because init_reader sets it back to True right
        ' after this call.
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' Reloads the transaction from the thread-local slot on each call, unless the caller set
        ' one explicitly through the Transaction property.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Set after the property setter has cleared the flag, so the next Initialize refreshes
            ' this transaction from the slot again.
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
