' Reads and deletes rows of the aWorkHours table on SQL Server through the Deklarit DataStore
' layer. Every public query or delete first calls init_reader, which disposes any earlier store
' and connection, re-reads the transaction from the thread's named data slot unless one was set
' through Transaction, and builds a fresh DataStore. It then opens a connection bound to that
' transaction and either returns a live IDataReader or runs a DELETE and returns the ExecuteStmt
' result. The caller must call Close or Dispose when finished, because only those release the
' reader, the connection and the store.
#Region " Imports "

Imports Deklarit.Data.DataStore
Imports Deklarit.Data
Imports System.Data

#End Region

Public Class aWorkHoursDataReader
    Implements IDisposable

#Region " Members "
''' <summary>
''' Handed to GetReadWriteConnection on each call, and when Nothing the readers use
''' Configuration.ReaderCommandBehavior instead of CommandBehavior.Default.
''' </summary>
Private daCurrentTransaction As IDbTransaction
''' <summary>
''' True while the transaction came from the thread slot, so Initialize replaces it on every call;
''' an explicit Transaction assignment clears it and keeps that transaction.
''' </summary>
Private m_TransactionFromSlot As Boolean
Private scmdbuf As String
Private m_Disposed As Boolean
''' <summary>
''' Set by init_reader and cleared only by the Open methods, so Dispose never closes a reader after
''' a delete-only call.
''' </summary>
Private m_Closed As Boolean
Private dsDefault As DataStore
Private connDefault As ReadWriteConnection
Private cmaWorkHoursSelect7 As ReadWriteCommand
Private aWorkHoursSelect7 As IDataReader
Private cmaWorkHoursDelete2 As ReadWriteCommand
Private cmaWorkHoursDelete3 As ReadWriteCommand


#End Region

#Region " Constructors & Destructors "
''' <summary>
''' Dispose must run before Initialize, because Initialize clears m_Disposed; in the reverse order
''' the flag would stay set and the caller's later Close would do nothing.
''' </summary>
Private Sub init_reader()
    If dsDefault IsNot Nothing Then Dispose()
    Initialize()
    dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    m_Disposed = False
    m_Closed = True
End Sub

''' <summary>
''' Assigning Nothing falls back to the slot lookup, since Initialize also checks for a missing
''' transaction.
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

#End Region

#Region " Methods "
    Public Function Open() As IDataReader
    init_reader()
    m_Closed = False
    ' Added by Deklarit.Base.SetReaderCommand.AddDataReader() macro
    ' OpenReaderCode
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaWorkHoursSelect7 = connDefault.GetCommand("SELECT TM1.[WorkHourID], TM1.[WorkHourDate], TM1.[WorkHourTask], TM1.[WorkHourQuantity], TM1.[WorkHourName], TM1.[ChargeTypeID], TM1.[JobID] FROM [aWorkHours] TM1 WITH (NOLOCK) ORDER BY TM1.[WorkHourID] ", False)
    ' The reader stays open on the returned IDataReader; the connection is released only by Close
    ' or Dispose, or by the next call's init_reader.
    aWorkHoursSelect7 = cmaWorkHoursSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Open = aWorkHoursSelect7
End Function

Public Function OpenByWorkHourID(ByVal workHourID As Long) As IDataReader
    init_reader()
    m_Closed = False
    ' OpenReaderCode
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaWorkHoursSelect7 = connDefault.GetCommand("SELECT TM1.[WorkHourID], TM1.[WorkHourDate], TM1.[WorkHourTask], TM1.[WorkHourQuantity], TM1.[WorkHourName], TM1.[ChargeTypeID], TM1.[JobID] FROM [aWorkHours] TM1 WITH (NOLOCK) WHERE TM1.[WorkHourID] = @WorkHourID ORDER BY TM1.[WorkHourID] ", False)
    ' The parameter is added only when the command has none, and its value is then set by position
    ' 0, so it must stay the sole parameter.
    If (cmaWorkHoursSelect7.IDbCommand.Parameters.Count = 0) Then
        cmaWorkHoursSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkHourID", DbType.Int64))
    End If
    cmaWorkHoursSelect7.SetParameter(0, workHourID)
    aWorkHoursSelect7 = cmaWorkHoursSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    OpenByWorkHourID = aWorkHoursSelect7
End Function

Public Function OpenByChargeTypeID(ByVal chargeTypeID As Long) As IDataReader
    init_reader()
    m_Closed = False
    ' OpenReaderCode
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaWorkHoursSelect7 = connDefault.GetCommand("SELECT TM1.[WorkHourID], TM1.[WorkHourDate], TM1.[WorkHourTask], TM1.[WorkHourQuantity], TM1.[WorkHourName], TM1.[ChargeTypeID], TM1.[JobID] FROM [aWorkHours] TM1 WITH (NOLOCK) WHERE TM1.[ChargeTypeID] = @ChargeTypeID ORDER BY TM1.[WorkHourID] ", False)
    If (cmaWorkHoursSelect7.IDbCommand.Parameters.Count = 0) Then
        cmaWorkHoursSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
    End If
    cmaWorkHoursSelect7.SetParameter(0, chargeTypeID)
    aWorkHoursSelect7 = cmaWorkHoursSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    OpenByChargeTypeID = aWorkHoursSelect7
End Function

Public Function OpenByJobID(ByVal jobID As Long) As IDataReader
    init_reader()
    m_Closed = False
    ' OpenReaderCode
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaWorkHoursSelect7 = connDefault.GetCommand("SELECT TM1.[WorkHourID], TM1.[WorkHourDate], TM1.[WorkHourTask], TM1.[WorkHourQuantity], TM1.[WorkHourName], TM1.[ChargeTypeID], TM1.[JobID] FROM [aWorkHours] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[WorkHourID] ", False)
    If (cmaWorkHoursSelect7.IDbCommand.Parameters.Count = 0) Then
        cmaWorkHoursSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
    End If
    cmaWorkHoursSelect7.SetParameter(0, jobID)
    aWorkHoursSelect7 = cmaWorkHoursSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    OpenByJobID = aWorkHoursSelect7
End Function

    ''' <summary>
    ''' Leaves m_Closed as init_reader set it, so Dispose skips closing a reader but still closes
    ''' the connection and disposes the store.
    ''' </summary>
    Public Function DeleteByJobID(ByVal jobID As Long) As Integer
    init_reader()
        ' Added by Deklarit.Base.SetDataDeleteInReader.AddDataReader() macro
        Dim liReturnCode As Integer = 0
        ' Added by Deklarit.Base.SetReaderCommand.AddDataReader() macro
        ' OpenReaderCode
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaWorkHoursDelete2 = connDefault.GetCommand("DELETE FROM [aWorkHours]  WHERE [JobID] = @JobID", False)
        If (cmaWorkHoursDelete2.IDbCommand.Parameters.Count = 0) Then
            cmaWorkHoursDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaWorkHoursDelete2.SetParameter(0, jobID)
        liReturnCode = cmaWorkHoursDelete2.ExecuteStmt
        Return liReturnCode
    End Function


    Public Function DeleteByChargeTypeID(ByVal chargeTypeID As Long) As Integer
    init_reader()
        ' Added by Deklarit.Base.SetDataDeleteInReader.AddDataReader() macro
        Dim liReturnCode As Integer = 0
        ' Added by Deklarit.Base.SetReaderCommand.AddDataReader() macro
        ' OpenReaderCode
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same flow as DeleteByJobID on its own command field, filtering on ChargeTypeID instead.
        cmaWorkHoursDelete3 = connDefault.GetCommand("DELETE FROM [aWorkHours]  WHERE [ChargeTypeID] = @ChargeTypeID", False)
        If (cmaWorkHoursDelete3.IDbCommand.Parameters.Count = 0) Then
            cmaWorkHoursDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
        End If
        cmaWorkHoursDelete3.SetParameter(0, chargeTypeID)
        liReturnCode = cmaWorkHoursDelete3.ExecuteStmt
        Return liReturnCode
    End Function


    ''' <summary>
    ''' m_Disposed is set first, so a second call, including the one from the next init_reader, is a
    ''' no-op.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            ' The nested Finally blocks make the connection close and Cleanup run even when
            ' closing the reader throws.
            Try
            If Not m_Closed AndAlso aWorkHoursSelect7 IsNot Nothing Then
                    ' Marked closed before Close, so a throwing Close is not retried on a later
                    ' Dispose.
                    m_Closed = True
                    aWorkHoursSelect7.Close()
                End If
            Finally
                Try
                    ' Explicit connection close
                If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' dsDefault is not set to Nothing here, so the next init_reader still sees it and calls
    ''' Dispose, which does nothing if already disposed.
    ''' </summary>
    Protected Sub Cleanup()
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

Private Sub Initialize()
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    ' Unless one was set through Transaction, the thread's named data slot is looked up on each
    ' call, so a reader opened inside another reader's transaction joins it.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
        ' search for a transaction propagated from a caller Data Reader
         Transaction = Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
         ' Set after the assignment because the Transaction setter has just cleared this flag.
         m_TransactionFromSlot = True
    End If
End Sub
#End Region
End Class
