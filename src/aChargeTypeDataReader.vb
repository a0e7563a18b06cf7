' Opens forward-only readers over the aChargeType table, returning either every row or the row
' matching one ChargeTypeID, both ordered by ChargeTypeID. Each open method first calls
' init_reader, which releases any earlier store, picks up the thread's ambient transaction unless
' one was assigned, and builds a new SQL Server data store. The returned reader and its connection
' stay owned by this object, so the caller must call Close or Dispose after reading. A later open
' call also releases the previous resources before creating new ones.
Option Strict Off
Option Explicit On

Imports Deklarit.Data
Imports System
Imports System.Threading

Public Class aChargeTypeDataReader
    Implements System.IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction was taken from the thread slot. Assigning Transaction
    ''' clears it, which stops Initialize from replacing an explicitly set transaction.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String

#Region " Automatic handling of transaction by the Data Store Manager (begin) "
#End Region
#Region " Automatic handling of transaction by the Data Store Manager (end)   "
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection

#Region "aChargeTypeSelect5: SELECT aChargeType.* and all KeyColumns by PrimaryKey (Asc)"
    Dim cmaChargeTypeSelect5 As ReadWriteCommand
    Dim aChargeTypeSelect5 As System.Data.IDataReader
#End Region
    Private Sub init_reader()
        ' Reusing the instance closes the earlier reader and connection and disposes the old store
        ' before new ones are made.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Marks that no reader is open yet, so Dispose skips closing one until an open method sets
        ' this to False.
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
#Region " Open() "
#Region " Open() - transaction-aware (begin)"
    Public Function Open() As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaChargeTypeSelect5 = connDefault.GetCommand("SELECT TM1.[ChargeTypeID], TM1.[ChargeTypeDescription], TM1.[ChargeTypeRate], TM1.[ChargeTypeHyRate], TM1.[ChargeTypeGroup], TM1.[ChargeTypeOrder], TM1.[ChargeTypeCategory] FROM [aChargeType] TM1 WITH (NOLOCK) ORDER BY TM1.[ChargeTypeID] ", False)
        ' With no transaction the configured reader behavior applies, and under a transaction
        ' CommandBehavior.Default is used instead.
        aChargeTypeSelect5 = cmaChargeTypeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Open = aChargeTypeSelect5
    End Function
#End Region
#End Region
#Region " OpenByChargeTypeID() "
    Public Function OpenByChargeTypeID(ByVal chargeTypeID As Int64) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaChargeTypeSelect5 = connDefault.GetCommand("SELECT TM1.[ChargeTypeID], TM1.[ChargeTypeDescription], TM1.[ChargeTypeRate], TM1.[ChargeTypeHyRate], TM1.[ChargeTypeGroup], TM1.[ChargeTypeOrder], TM1.[ChargeTypeCategory] FROM [aChargeType] TM1 WITH (NOLOCK) WHERE TM1.[ChargeTypeID] = @ChargeTypeID ORDER BY TM1.[ChargeTypeID] ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it gets no duplicate, and SetParameter index 0 always refers to @ChargeTypeID.
        If cmaChargeTypeSelect5.IDbCommand.Parameters.Count = 0 Then cmaChargeTypeSelect5.IDbCommand.Parameters.Add( _
            dsDefault.GetDbParameter("@ChargeTypeID", System.Data.DbType.Int64))
        cmaChargeTypeSelect5.SetParameter(0, chargeTypeID)
        aChargeTypeSelect5 = cmaChargeTypeSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        OpenByChargeTypeID = aChargeTypeSelect5
    End Function
#End Region
#Region " Close()/Dispose() "
    'Close() is the same thing as Dispose() for member completion list.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Repeated Dispose or Close calls do nothing until the next open method resets this flag
        ' through init_reader.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not aChargeTypeSelect5 Is Nothing Then
                    m_Closed = True
                    aChargeTypeSelect5.Close()
                End If
            Finally
                ' The nested Finally blocks still close the connection and dispose the data store
                ' if closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub
    'Close() is the same thing as Dispose() for member completion list.
    Public Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' Disposes only the data store, after Dispose has closed the reader and connection.
    ''' </summary>
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub
#End Region
#Region " Private Functions (begin) "
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' Fills the transaction from the thread's named data slot on each call unless one was
        ' set, so a transaction assigned before Open takes precedence.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub
#End Region
#End Region
End Class
