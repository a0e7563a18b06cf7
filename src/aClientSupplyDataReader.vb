' Runs read and delete queries against the aClientSupply table through a Deklarit DataStore over
' SQL Server. Each public call first goes through init_reader, which tears down any earlier store
' and connection, chooses the transaction and builds a fresh DataStore. The Open methods return a
' live IDataReader tied to this object's connection, so callers must call Close or Dispose here
' once finished reading. A transaction set through the property is kept across calls; otherwise
' one is read from the thread's named data slot on every call.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports Deklarit.Data


Public Class aClientSupplyDataReader
    Implements IDisposable
    ''' <summary>
    ''' Passed to GetReadWriteConnection; when Nothing, readers use
    ''' Configuration.ReaderCommandBehavior instead of CommandBehavior.Default.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot, so Initialize re-reads the
    ''' slot on the next call rather than keeping the old value.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Lets Dispose skip closing a reader that was never opened; DeleteByJobID leaves it True
    ''' because it opens no reader.
    ''' </summary>
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaClientSupplySelect6 As ReadWriteCommand
    Private aClientSupplySelect6 As IDataReader
    Private cmaClientSupplyDelete2 As ReadWriteCommand

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Disposing first releases the reader, connection and store from an earlier call, and does
    ''' nothing if already disposed; m_Disposed is then cleared so the next Dispose runs again.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' An explicit value clears the slot flag, so Initialize keeps it instead of replacing
            ' it from the thread slot.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaClientSupplySelect6 = connDefault.GetCommand("SELECT TM1.[ClientSupplyID], TM1.[ClientSupplySupplier], TM1.[ClientSupplyDate], TM1.[ClientSupplyDeliveryDocket], TM1.[ClientSupplyInvoiceNo], TM1.[ClientSupplyPartNumber], TM1.[ClientSupplyPartDescription], TM1.[ClientSupplyHeatNumber], TM1.[ClientSupplyQuantity], TM1.[ClientSupplyQuantityUsed], TM1.[ClientSupplyIsReturn], TM1.[ClientSupplyReturnDate], TM1.[JobID] FROM [aClientSupply] TM1 WITH (NOLOCK) ORDER BY TM1.[ClientSupplyID] ", False)
        ' The reader stays open for the caller and is closed only by Dispose, which does so while
        ' m_Closed is False.
        aClientSupplySelect6 = cmaClientSupplySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Open = aClientSupplySelect6
    End Function

    Public Function OpenByClientSupplyID(ByVal clientSupplyID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaClientSupplySelect6 = connDefault.GetCommand("SELECT TM1.[ClientSupplyID], TM1.[ClientSupplySupplier], TM1.[ClientSupplyDate], TM1.[ClientSupplyDeliveryDocket], TM1.[ClientSupplyInvoiceNo], TM1.[ClientSupplyPartNumber], TM1.[ClientSupplyPartDescription], TM1.[ClientSupplyHeatNumber], TM1.[ClientSupplyQuantity], TM1.[ClientSupplyQuantityUsed], TM1.[ClientSupplyIsReturn], TM1.[ClientSupplyReturnDate], TM1.[JobID] FROM [aClientSupply] TM1 WITH (NOLOCK) WHERE TM1.[ClientSupplyID] = @ClientSupplyID ORDER BY TM1.[ClientSupplyID] ", False)
        ' The parameter is added only when the command has none, so a command already holding
        ' @ClientSupplyID gets no second one; position 0 is then set.
        If cmaClientSupplySelect6.IDbCommand.Parameters.Count = 0 Then cmaClientSupplySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ClientSupplyID", DbType.Int64))
        cmaClientSupplySelect6.SetParameter(0, clientSupplyID)

        aClientSupplySelect6 = cmaClientSupplySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        OpenByClientSupplyID = aClientSupplySelect6
    End Function

    Public Function OpenByJobID(ByVal jobID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaClientSupplySelect6 = connDefault.GetCommand("SELECT TM1.[ClientSupplyID], TM1.[ClientSupplySupplier], TM1.[ClientSupplyDate], TM1.[ClientSupplyDeliveryDocket], TM1.[ClientSupplyInvoiceNo], TM1.[ClientSupplyPartNumber], TM1.[ClientSupplyPartDescription], TM1.[ClientSupplyHeatNumber], TM1.[ClientSupplyQuantity], TM1.[ClientSupplyQuantityUsed], TM1.[ClientSupplyIsReturn], TM1.[ClientSupplyReturnDate], TM1.[JobID] FROM [aClientSupply] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[ClientSupplyID] ", False)
        If cmaClientSupplySelect6.IDbCommand.Parameters.Count = 0 Then cmaClientSupplySelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        cmaClientSupplySelect6.SetParameter(0, jobID)

        aClientSupplySelect6 = cmaClientSupplySelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        OpenByJobID = aClientSupplySelect6
    End Function



    Public Function DeleteByJobID(ByVal jobID As Long) As Integer
        init_reader()
        Dim retValue As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaClientSupplyDelete2 = connDefault.GetCommand("DELETE FROM [aClientSupply]  WHERE [JobID] = @JobID", False)

        If cmaClientSupplyDelete2.IDbCommand.Parameters.Count = 0 Then cmaClientSupplyDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        cmaClientSupplyDelete2.SetParameter(0, jobID)


        ' Runs inside daCurrentTransaction when one is set; the connection stays open until
        ' Dispose, Close or the next init_reader.
        retValue = cmaClientSupplyDelete2.ExecuteStmt()

        DeleteByJobID = retValue
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            ' Nested Try/Finally blocks make the connection close and Cleanup still run if closing
            ' the reader throws, and Cleanup run if closing the connection throws.
            Try
                If Not m_Closed AndAlso (Not aClientSupplySelect6 Is Nothing) Then
                    m_Closed = True
                    aClientSupplySelect6.Close()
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
        ' The setter clears m_TransactionFromSlot, so the flag is set True only after it; with no
        ' explicit transaction, each call reads the slot afresh.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub


End Class
