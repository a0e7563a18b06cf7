' Reads rows of the aWorkSummary table as forward-only data readers, either all rows or those
' matching a work summary, job or charge type ID, and deletes rows by job or charge type ID. Every
' public call first runs init_reader, which disposes the previous store, refreshes the transaction
' through Initialize and builds a new DataStore. The command then runs on a connection taken from
' that store for the current transaction. A returned reader depends on this object staying open,
' so the caller reads it and then calls Close or Dispose, which closes the reader, the connection
' and the store in that order.
Option Strict On
Option Explicit On

Public Class aWorkSummaryDataReader
    Implements IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction was read from the thread's data slot rather than set
    ''' through the property, so Initialize re-reads the slot on the next call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' True when there is no open select reader for Dispose to close; the delete methods leave it
    ''' True.
    ''' </summary>
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ''' <summary>
    ''' One command and reader pair is shared by all Open methods, so each Open replaces the last
    ''' and Dispose only closes the latest reader.
    ''' </summary>
    Private cmaWorkSummarySelect7 As Deklarit.Data.ReadWriteCommand
    Private aWorkSummarySelect7 As System.Data.IDataReader

    Private cmaWorkSummaryDelete2 As Deklarit.Data.ReadWriteCommand
    Private cmaWorkSummaryDelete3 As Deklarit.Data.ReadWriteCommand


    Public Sub New()

    End Sub

    Private Sub init_reader()
        ' Releases the previous reader, connection and store before they are replaced; if Dispose
        ' already ran, m_Disposed makes this call do nothing.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()

        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Open methods set this back to False; delete methods leave it True, since they create no
        ' reader.
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal newValue As System.Data.IDbTransaction)
            daCurrentTransaction = newValue
            ' Clearing the flag makes Initialize keep this explicit transaction instead of reading
            ' the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()

        m_Closed = False

        ' When no transaction is current, daCurrentTransaction is Nothing here.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) reads without shared locks, so rows not yet committed by other
        ' transactions can appear.
        cmaWorkSummarySelect7 = connDefault.GetCommand("SELECT TM1.[WorkSummaryID], TM1.[WorkSummaryCharge], TM1.[WorkSummaryQuantity], TM1.[WorkSummaryQuotedUnit], TM1.[WorkSummaryVariance], TM1.[WorkSummaryTotal], TM1.[WorkSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID] FROM [aWorkSummary] TM1 WITH (NOLOCK) ORDER BY TM1.[WorkSummaryID] ", False)
        ' Without a transaction the configured reader behavior applies; inside one, Default is
        ' used. IIf returns Object, hence the CType.
        aWorkSummarySelect7 = cmaWorkSummarySelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

        Return aWorkSummarySelect7
    End Function

    Public Function OpenByWorkSummaryID(ByVal workSummaryID As Long) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaWorkSummarySelect7 = connDefault.GetCommand("SELECT TM1.[WorkSummaryID], TM1.[WorkSummaryCharge], TM1.[WorkSummaryQuantity], TM1.[WorkSummaryQuotedUnit], TM1.[WorkSummaryVariance], TM1.[WorkSummaryTotal], TM1.[WorkSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID] FROM [aWorkSummary] TM1 WITH (NOLOCK) WHERE TM1.[WorkSummaryID] = @WorkSummaryID ORDER BY TM1.[WorkSummaryID] ", False)
        ' A parameter is added only when the command has none, so SetParameter(0) always targets
        ' the single @WorkSummaryID parameter.
        If (cmaWorkSummarySelect7.IDbCommand.Parameters.Count = 0) Then
            cmaWorkSummarySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WorkSummaryID", System.Data.DbType.Int64))
        End If
        ' For example, 42 returns the rows whose WorkSummaryID is 42, ordered by WorkSummaryID.
        cmaWorkSummarySelect7.SetParameter(0, workSummaryID)
        aWorkSummarySelect7 = cmaWorkSummarySelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

        Return aWorkSummarySelect7
    End Function

    Public Function OpenByJobID(ByVal jobID As Long) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaWorkSummarySelect7 = connDefault.GetCommand("SELECT TM1.[WorkSummaryID], TM1.[WorkSummaryCharge], TM1.[WorkSummaryQuantity], TM1.[WorkSummaryQuotedUnit], TM1.[WorkSummaryVariance], TM1.[WorkSummaryTotal], TM1.[WorkSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID] FROM [aWorkSummary] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[WorkSummaryID] ", False)
        If (cmaWorkSummarySelect7.IDbCommand.Parameters.Count = 0) Then
            cmaWorkSummarySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.DbType.Int64))
        End If
        ' For example, job 7 returns every work summary row of that job, ordered by WorkSummaryID.
        cmaWorkSummarySelect7.SetParameter(0, jobID)
        aWorkSummarySelect7 = cmaWorkSummarySelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

        Return aWorkSummarySelect7
    End Function

    Public Function OpenByChargeTypeID(ByVal chargeTypeID As Long) As IDataReader
        init_reader()

        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaWorkSummarySelect7 = connDefault.GetCommand("SELECT TM1.[WorkSummaryID], TM1.[WorkSummaryCharge], TM1.[WorkSummaryQuantity], TM1.[WorkSummaryQuotedUnit], TM1.[WorkSummaryVariance], TM1.[WorkSummaryTotal], TM1.[WorkSummaryVarianceTotal], TM1.[JobID], TM1.[ChargeTypeID] FROM [aWorkSummary] TM1 WITH (NOLOCK) WHERE TM1.[ChargeTypeID] = @ChargeTypeID ORDER BY TM1.[WorkSummaryID] ", False)
        If (cmaWorkSummarySelect7.IDbCommand.Parameters.Count = 0) Then
            cmaWorkSummarySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", System.Data.DbType.Int64))
        End If
        cmaWorkSummarySelect7.SetParameter(0, chargeTypeID)
        aWorkSummarySelect7 = cmaWorkSummarySelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))

        Return aWorkSummarySelect7
    End Function

    Public Function DeleteByChargeTypeID(ByVal chargeTypeID As Long) As Integer
        init_reader()

        Dim cnt As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaWorkSummaryDelete2 = connDefault.GetCommand("DELETE FROM [aWorkSummary]  WHERE [ChargeTypeID] = @ChargeTypeID", False)
        If (cmaWorkSummaryDelete2.IDbCommand.Parameters.Count = 0) Then
            cmaWorkSummaryDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", System.Data.DbType.Int64))
        End If
        cmaWorkSummaryDelete2.SetParameter(0, chargeTypeID)
        ' ExecuteStmt returns the number of rows removed: 3 when three rows carry the charge type,
        ' 0 when none do. The connection stays open until the next call or Dispose.
        cnt = cmaWorkSummaryDelete2.ExecuteStmt()

        Return cnt
    End Function

    Public Function DeleteByJobID(ByVal jobID As Long) As Integer
        init_reader()

        Dim cnt As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaWorkSummaryDelete3 = connDefault.GetCommand("DELETE FROM [aWorkSummary]  WHERE [JobID] = @JobID", False)
        If (cmaWorkSummaryDelete3.IDbCommand.Parameters.Count = 0) Then
            cmaWorkSummaryDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.DbType.Int64))
        End If
        cmaWorkSummaryDelete3.SetParameter(0, jobID)
        ' Returns the deleted row count; all rows of the job go in one statement.
        cnt = cmaWorkSummaryDelete3.ExecuteStmt()

        Return cnt
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs once per init_reader; Initialize resets the flag for the next call.
        If Not m_Disposed Then
            m_Disposed = True

            Try
                If Not m_Closed AndAlso Not aWorkSummarySelect7 Is Nothing Then
                    ' Set before Close so that a Close that throws is not attempted again.
                    m_Closed = True
                    aWorkSummarySelect7.Close()
                End If
            Finally
                ' The nested Finally blocks close the connection even if closing the reader
                ' throws, and dispose the store even if closing the connection throws.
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
        ' dsDefault is not set to Nothing, so the next init_reader calls Dispose again, which
        ' m_Disposed turns into a no-op.
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        ' A transaction set through the property wins. Otherwise the one stored in the
        ' thread's named data slot is picked up on each call, so calls made inside the caller's
        ' transaction join it without being handed it.
        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            ' An empty slot yields Nothing, so the call runs without a transaction. Assigning
            ' through the property clears the flag, which is why the flag is set back to True on
            ' the next line.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
