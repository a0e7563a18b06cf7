Option Explicit On
Imports Deklarit.Data

Public Class aInvoicesDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot rather than from the
    ''' Transaction setter, so Initialize reads the slot again on each open.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String

    Private m_Disposed As Boolean
    ''' <summary>
    ''' Set to True by init_reader and to False once a reader is opened; Dispose closes the reader
    ''' only while this is False.
    ''' </summary>
    Private m_Closed As Boolean
    
    Private dsDefault            As DataStore
    Private connDefault          As ReadWriteConnection
    Private cmaInvoicesSelect5   As ReadWriteCommand
    Private aInvoicesSelect5     As System.Data.IDataReader
    
    Public Sub New()
        MyBase.New()
    End Sub
    
    ''' <summary>
    ''' Every open passes through here, so a DataStore left over from an earlier open is disposed
    ''' first, which also closes the reader returned earlier.
    ''' </summary>
    Private Sub init_reader()
        If Not m_Disposed AndAlso Not dsDefault Is Nothing Then
            Dispose()
        End If
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, _
            "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property [Transaction]() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            ' Setting a transaction here clears the slot flag, so later opens keep this
            ' transaction instead of reloading it from the thread slot.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As System.Data.IDataReader 

        init_reader()
        m_Closed = False
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaInvoicesSelect5 = connDefault.GetCommand("SELECT TM1.[InvoiceID], TM1.[InvoiceDescription] FROM [aInvoices] TM1 " & _
            "WITH (NOLOCK) ORDER BY TM1.[InvoiceID] ", False)  
        
        ' With no transaction, the configured reader behavior is passed; with one,
        ' CommandBehavior.Default is passed instead.
        aInvoicesSelect5 = cmaInvoicesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default)) 
        
        Return aInvoicesSelect5
    End Function 

    Public Function OpenByInvoiceID(ByVal invoiceID As System.Int64) As System.Data.IDataReader 

        init_reader()
        m_Closed = False
        
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaInvoicesSelect5 = connDefault.GetCommand("SELECT TM1.[InvoiceID], TM1.[InvoiceDescription] FROM [aInvoices] TM1 " & _
            "WITH (NOLOCK) WHERE TM1.[InvoiceID] = @InvoiceID ORDER BY TM1.[InvoiceID] ", False)  
        
        ' The parameter is added only when the command has none, so it is never duplicated, and
        ' SetParameter can fill it at index 0.
        If cmaInvoicesSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaInvoicesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InvoiceID", _
                System.Data.DbType.Int64))
        End If
        
        cmaInvoicesSelect5.SetParameter(0, invoiceID)
        aInvoicesSelect5 = cmaInvoicesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default)) 
        
        Return aInvoicesSelect5
    End Function 

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            ' The object is marked disposed first, so a repeated call, including one through
            ' Close, does nothing.
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not aInvoicesSelect5 Is Nothing Then
                    m_Closed = True
                    aInvoicesSelect5.Close()
                End If
            Finally
                ' The nested Finally blocks make sure the connection is closed and the store is
                ' disposed even if closing the reader throws.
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
        m_Disposed              = False
        m_Closed                = False
        scmdbuf                 = ""
        
        ' The thread slot is read when no transaction is set or when the current one came from the
        ' slot, so an explicitly set transaction is kept.
        If Nothing Is Transaction OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData( _
                System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' This is set after the property assignment because the Transaction setter resets the
            ' flag to False.
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
