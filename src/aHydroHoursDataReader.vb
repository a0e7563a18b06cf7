' Reads rows of the aHydroHours table through a Deklarit DataStore on SQL Server, and deletes its
' rows by job or by charge type. Every Open and Delete method first calls init_reader. That call
' disposes whatever reader, connection and store the previous call left behind, resolves the
' transaction and builds a new DataStore. The Open methods return a live IDataReader that still
' depends on this object's connection. Callers must finish reading before calling anything else
' here, then call Close or Dispose.
Imports Deklarit.EnterpriseApplicationBlock
Imports Deklarit.Data
Imports Deklarit.PolicyInjection
Imports System.Configuration
Public Class aHydroHoursDataReader 
    Implements IDisposable  
    Dim daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread data slot and not set by a caller.
    ''' Initialize then re-reads the slot on every call, but it keeps a transaction that was set
    ''' explicitly.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaHydroHoursSelect7 As ReadWriteCommand
    Private aHydroHoursSelect7 As IDataReader
    Private cmaHydroHoursDelete2 As ReadWriteCommand
    Private cmaHydroHoursDelete3 AS ReadWriteCommand

    Public Sub New()
    End Sub

    Private Sub init_reader()
        ' dsDefault is Nothing only before the first call. After that, each call tears down the
        ' previous state, so a reader returned earlier is closed as soon as another method on this
        ' object runs.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Means no reader is open yet. The Open methods set this to False so that Dispose closes
        ' their reader. The Delete methods leave it True.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag stops Initialize from replacing a transaction the caller chose
            ' with whatever the thread slot holds.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK lets the read return rows that other transactions have not committed yet.
        cmaHydroHoursSelect7 = connDefault.GetCommand("SELECT TM1.[HydroHourID], TM1.[HydroHourDate], TM1.[HydroHourTask], TM1.[HydroHourQuantity], TM1.[HydroName], TM1.[JobID], TM1.[ChargeTypeID] FROM [aHydroHours] TM1 WITH (NOLOCK) ORDER BY TM1.[HydroHourID] ", False)
        ' With no transaction, the behavior comes from Configuration.ReaderCommandBehavior. Inside
        ' a transaction, CommandBehavior.Default is used instead.
        aHydroHoursSelect7 = cmaHydroHoursSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aHydroHoursSelect7
    End Function

    Public Function OpenByHydroHourID(ByVal hydroHourID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaHydroHoursSelect7 = connDefault.GetCommand("SELECT TM1.[HydroHourID], TM1.[HydroHourDate], TM1.[HydroHourTask], TM1.[HydroHourQuantity], TM1.[HydroName], TM1.[JobID], TM1.[ChargeTypeID] FROM [aHydroHours] TM1 WITH (NOLOCK) WHERE TM1.[HydroHourID] = @HydroHourID ORDER BY TM1.[HydroHourID] ", False)
        ' The parameter is added only when the command has none, so the list holds one entry and
        ' SetParameter(0, ...) hits it.
        If cmaHydroHoursSelect7.IDbCommand.Parameters.Count = 0 Then cmaHydroHoursSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@HydroHourID", DbType.Int64))
        cmaHydroHoursSelect7.SetParameter(0, hydroHourID)
        aHydroHoursSelect7 = cmaHydroHoursSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aHydroHoursSelect7
    End Function

    Public Function OpenByJobID(ByVal jobID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaHydroHoursSelect7 = connDefault.GetCommand("SELECT TM1.[HydroHourID], TM1.[HydroHourDate], TM1.[HydroHourTask], TM1.[HydroHourQuantity], TM1.[HydroName], TM1.[JobID], TM1.[ChargeTypeID] FROM [aHydroHours] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[HydroHourID] ", False)
        ' Same single-parameter rule as in OpenByHydroHourID, here with @JobID.
        If cmaHydroHoursSelect7.IDbCommand.Parameters.Count = 0 Then cmaHydroHoursSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        cmaHydroHoursSelect7.SetParameter(0, jobID)
        aHydroHoursSelect7 = cmaHydroHoursSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aHydroHoursSelect7
    End Function

    Public Function OpenByChargeTypeID(ByVal chargeTypeID As Long) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaHydroHoursSelect7 = connDefault.GetCommand("SELECT TM1.[HydroHourID], TM1.[HydroHourDate], TM1.[HydroHourTask], TM1.[HydroHourQuantity], TM1.[HydroName], TM1.[JobID], TM1.[ChargeTypeID] FROM [aHydroHours] TM1 WITH (NOLOCK) WHERE TM1.[ChargeTypeID] = @ChargeTypeID ORDER BY TM1.[HydroHourID] ", False)
        ' Same single-parameter rule, here with @ChargeTypeID.
        If cmaHydroHoursSelect7.IDbCommand.Parameters.Count = 0 Then cmaHydroHoursSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
        cmaHydroHoursSelect7.SetParameter(0, chargeTypeID)
        aHydroHoursSelect7 = cmaHydroHoursSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aHydroHoursSelect7
    End Function

    ''' <summary>
    ''' Returns the count that ExecuteStmt reports, for example 0 when no row has this charge type.
    ''' The connection stays open until Close, Dispose or the next call.
    ''' </summary>
    Public Function DeleteByChargeTypeID(ByVal chargeTypeID As Long) As Integer
        init_reader()
        Dim rowsAffected As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaHydroHoursDelete2 = connDefault.GetCommand("DELETE FROM [aHydroHours]  WHERE [ChargeTypeID] = @ChargeTypeID", False)
        If cmaHydroHoursDelete2.IDbCommand.Parameters.Count = 0 Then cmaHydroHoursDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))

        cmaHydroHoursDelete2.SetParameter(0, chargeTypeID)

        rowsAffected = cmaHydroHoursDelete2.ExecuteStmt()
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Works like DeleteByChargeTypeID, but matches on JobID.
    ''' </summary>
    Public Function DeleteByJobID(ByVal jobID As Long) As Integer
        init_reader()
        Dim rowsAffected As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaHydroHoursDelete3 = connDefault.GetCommand("DELETE FROM [aHydroHours]  WHERE [JobID] = @JobID", false)
        if cmaHydroHoursDelete3.IDbCommand.Parameters.Count = 0 then cmaHydroHoursDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        cmaHydroHoursDelete3.SetParameter(0, jobID)

        rowsAffected = cmaHydroHoursDelete3.ExecuteStmt()
        Return rowsAffected
    End Function


    ''' <summary>
    ''' m_Disposed is set first, so a second call does nothing until init_reader clears it. The
    ''' nested Finally blocks still close the connection and dispose the store when closing the
    ''' reader throws.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                ' Only a reader opened by an Open method and not yet closed is closed here. After
                ' a Delete call, m_Closed is True, so this step is skipped.
                If Not m_Closed AndAlso Not aHydroHoursSelect7 Is Nothing Then
                    m_Closed = True
                    aHydroHoursSelect7.Close()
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

    ''' <summary>
    ''' Disposes dsDefault but leaves the field set, so the next init_reader still sees it and calls
    ''' Dispose. That call does nothing because m_Disposed is already True.
    ''' </summary>
    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' A transaction already set through the property is kept. Otherwise the transaction is
        ' read again from the thread slot on every call, so it follows what the slot currently
        ' holds, which may be Nothing.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' The Transaction setter above cleared this flag, so it has to be set back to True
            ' afterwards.
            m_TransactionFromSlot = True
        End If

    End Sub
End Class
