' Reads and deletes rows of the aReceivedOrder table on SQL Server through Deklarit DataStore
' connections. Each public operation first calls init_reader, which releases any reader,
' connection and DataStore left by the previous call, picks up the transaction and builds a fresh
' DataStore, so one instance holds at most one open reader. The Open methods return a live
' IDataReader that stays owned by this object, and the caller ends it with Close or Dispose. The
' Transaction property, or a transaction stored in the thread's named data slot, decides which
' transaction the connection joins.
Imports System
Imports System.Data
Imports Deklarit.Data


Imports Deklarit.EnterpriseLibrary.Security

Public Class aReceivedOrderDataReader
    Implements IDisposable

    Public Sub New()
        MyBase.New()
    End Sub


    ''' <summary>
    ''' Dispose runs only when a DataStore exists from an earlier call, and Initialize then sets
    ''' m_Disposed back to False so the next Dispose works again. m_Closed ends True, so Dispose
    ''' skips closing a reader until an Open method sets it False.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then
            Call Dispose()
            connDefault = Nothing
            aReceivedOrderSelect6 = Nothing
        End If
        Call Initialize()
        
        dsDefault = New DataStore(new SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Setting this marks the transaction as explicit, so Initialize keeps it instead of reading
    ''' the thread slot again.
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

    Dim scmdbuf As String
    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    Dim cmaReceivedOrderSelect6 As Deklarit.Data.ReadWriteCommand
    Dim aReceivedOrderSelect6 As IDataReader
    Dim cmaReceivedOrderDelete2 As Deklarit.Data.ReadWriteCommand

    ' User-supplied Methods

    Public Function Open() As System.Data.IDataReader
        Call init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    ' NOLOCK lets the query return rows that other transactions have not yet committed.
    cmaReceivedOrderSelect6 = connDefault.GetCommand( _
     "SELECT" & _
        " TM1.[ReceivedOrderID], " & _
        "TM1.[ReceivedOrderQuantity], " & _
        "TM1.[ReceiveOrderDate], " & _
        "TM1.[ReceivedOrderBackOrder], " & _
        "TM1.[ReceivedOrderETADate], " & _
        "TM1.[OrderID]" & _
        " FROM [aReceivedOrder] TM1 WITH (NOLOCK)" & _
        " ORDER BY TM1.[ReceivedOrderID] ", False)
    ' With no transaction the command behavior comes from Configuration.ReaderCommandBehavior, and
    ' inside a transaction CommandBehavior.Default is used.
    aReceivedOrderSelect6 = cmaReceivedOrderSelect6.ExecuteReader(IIf(daCurrentTransaction is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return aReceivedOrderSelect6
End Function

        Public Function OpenByReceivedOrderID(ByVal receivedOrderID As Int64) As  System.Data.IDataReader

            Call init_reader()
            m_Closed = False
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmaReceivedOrderSelect6 = connDefault.GetCommand( _
     "SELECT" & _
        " TM1.[ReceivedOrderID], " & _
        "TM1.[ReceivedOrderQuantity], " & _
        "TM1.[ReceiveOrderDate], " & _
        "TM1.[ReceivedOrderBackOrder], " & _
        "TM1.[ReceivedOrderETADate], " & _
        "TM1.[OrderID]" & _
        " FROM [aReceivedOrder] TM1 WITH (NOLOCK)" & _
        " WHERE TM1.[ReceivedOrderID] = @ReceivedOrderID ORDER BY TM1.[ReceivedOrderID] ", False)
            ' The parameter is added only when the command has none, and SetParameter(0, ...)
            ' relies on it being the first parameter.
            If cmaReceivedOrderSelect6.IDbCommand.Parameters.Count = 0 Then _
                cmaReceivedOrderSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ReceivedOrderID", DbType.Int64))
            cmaReceivedOrderSelect6.SetParameter(0, receivedOrderID)
            aReceivedOrderSelect6 = cmaReceivedOrderSelect6.ExecuteReader(IIf(daCurrentTransaction is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
            Return aReceivedOrderSelect6

        End Function

        Public Function OpenByOrderID(ByVal orderID As Int64) As  System.Data.IDataReader

            Call init_reader()
            m_Closed = False
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmaReceivedOrderSelect6 = connDefault.GetCommand( _
     "SELECT" & _
        " TM1.[ReceivedOrderID], " & _
        "TM1.[ReceivedOrderQuantity], " & _
        "TM1.[ReceiveOrderDate], " & _
        "TM1.[ReceivedOrderBackOrder], " & _
        "TM1.[ReceivedOrderETADate], " & _
        "TM1.[OrderID]" & _
        " FROM [aReceivedOrder] TM1 WITH (NOLOCK)" & _
        " WHERE TM1.[OrderID] = @OrderID ORDER BY TM1.[ReceivedOrderID] ", False)
            If cmaReceivedOrderSelect6.IDbCommand.Parameters.Count = 0 Then _
                cmaReceivedOrderSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
            cmaReceivedOrderSelect6.SetParameter(0, orderID)
            aReceivedOrderSelect6 = cmaReceivedOrderSelect6.ExecuteReader(IIf(daCurrentTransaction is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
            Return aReceivedOrderSelect6

        End Function

        ''' <summary>
        ''' Returns the row count reported by ExecuteStmt, for example 0 when no row has this
        ''' OrderID. m_Closed stays True here, so a later Dispose closes only the connection and the
        ''' DataStore.
        ''' </summary>
        Public Function DeleteByOrderID(ByVal orderID As Int64) As Integer

            Call init_reader()
            Dim count As Integer = 0
            connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

    cmaReceivedOrderDelete2 = connDefault.GetCommand( _
     "DELETE FROM [aReceivedOrder] " & _
     " WHERE [OrderID] = @OrderID", False)
            If cmaReceivedOrderDelete2.IDbCommand.Parameters.Count = 0 Then _
                cmaReceivedOrderDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
            cmaReceivedOrderDelete2.SetParameter(0, orderID)
            count = cmaReceivedOrderDelete2.ExecuteStmt()
            Return count

        End Function


    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    ''' <summary>
    ''' m_Disposed is set first, so repeated calls do nothing until init_reader re-arms it. The
    ''' nested Finally blocks make the connection close and Cleanup still run when closing the
    ''' reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not aReceivedOrderSelect6 Is Nothing Then
                    m_Closed = true
                    aReceivedOrderSelect6.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Call Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close and Dispose release the same resources.
    ''' </summary>
    Public Sub Close()
        Call Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' Assigning through the property clears m_TransactionFromSlot, so the flag must be set
        ' afterwards to mark the value as read from the slot. A slot transaction is read again on
        ' every call, while an explicitly set one is kept. An empty slot gives Nothing, so the
        ' connection runs without a transaction.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData( _
                System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
