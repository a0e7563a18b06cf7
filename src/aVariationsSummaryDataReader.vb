' Reads and deletes rows of the aVariationsSummary SQL Server table through a Deklarit DataStore.
' Every public Open or Delete call starts with init_reader, which tears down whatever the previous
' call left open, settles which transaction to use and builds a fresh data store. The call then
' gets a connection bound to that transaction, builds a parameterised command and runs it. A
' reader returned by an Open method stays usable only until Close, Dispose or the next call on the
' same instance, because each of those closes it and its connection.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Deklarit.Data


Public Class aVariationsSummaryDataReader
  Implements IDisposable

  ''' <summary>
  ''' Transaction handed to GetReadWriteConnection; Nothing means the connection runs outside a
  ''' transaction.
  ''' </summary>
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when the transaction came from the thread's named data slot, so Initialize may replace it
  ''' on the next call; False once a caller sets Transaction.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean

  Private scmdbuf As String

  Private m_Disposed As Boolean
  ''' <summary>
  ''' True while no reader needs closing; Open methods clear it so Dispose knows to close
  ''' aVariationsSummarySelect7.
  ''' </summary>
  Private m_Closed As Boolean
  Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaVariationsSummarySelect7 As ReadWriteCommand
    Private aVariationsSummarySelect7 As IDataReader
    Private cmaVariationsSummaryDelete2 As ReadWriteCommand
    Private cmaVariationsSummaryDelete3 As ReadWriteCommand

  Public Sub New()
    MyBase.New
  End Sub

  ''' <summary>
  ''' Each Open or Delete call first disposes the previous call's data store and connection,
  ''' then builds new ones.
  ''' </summary>
  Private Sub init_reader()

    If Not dsDefault Is Nothing Then Dispose()
    Initialize()

    dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

    m_Disposed = False
    ' Left True here so Delete calls, which never open a reader, make Dispose skip the reader
    ' close.
    m_Closed = True

  End Sub

  ''' <summary>
  ''' Setting a value pins it: Initialize no longer swaps it for the thread-slot transaction until
  ''' it is set back to Nothing.
  ''' </summary>
  Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
        daCurrentTransaction = Value
        m_TransactionFromSlot = False
    End Set
  End Property


    Public Function Open() As IDataReader
    init_reader()
    ' Marks the reader about to open as needing a close in Dispose.
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The NOLOCK hint reads without taking shared locks, so rows from uncommitted work can
        ' appear; results are ordered by VariationSummaryID.
        cmaVariationsSummarySelect7 = connDefault.GetCommand("SELECT TM1.[VariationSummaryID], TM1.[VariationSummaryCharge], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[VariationSummaryNumber], TM1.[JobID], TM1.[ChargeTypeID] FROM [aVariationsSummary] TM1 WITH (NOLOCK) ORDER BY TM1.[VariationSummaryID] ", False)
        ' Without a transaction the configured ReaderCommandBehavior is used; inside one,
        ' CommandBehavior.Default is used. IIf returns Object, hence the CType back to
        ' CommandBehavior.
        aVariationsSummarySelect7 = cmaVariationsSummarySelect7.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

    Return aVariationsSummarySelect7
  End Function


    Public Function OpenByVariationSummaryID(ByVal variationSummaryID As Int64) As IDataReader
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaVariationsSummarySelect7 = connDefault.GetCommand("SELECT TM1.[VariationSummaryID], TM1.[VariationSummaryCharge], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[VariationSummaryNumber], TM1.[JobID], TM1.[ChargeTypeID] FROM [aVariationsSummary] TM1 WITH (NOLOCK) WHERE TM1.[VariationSummaryID] = @VariationSummaryID ORDER BY TM1.[VariationSummaryID] ", False)
        ' The parameter is added only when the command has none, so a command already holding one
        ' is not given a duplicate; SetParameter(0, ...) then fills that first slot.
        If cmaVariationsSummarySelect7.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@VariationSummaryID", DbType.Int64))
        End If
        cmaVariationsSummarySelect7.SetParameter(0, variationSummaryID)
        aVariationsSummarySelect7 = cmaVariationsSummarySelect7.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

    Return aVariationsSummarySelect7
  End Function

    Public Function OpenByJobID(ByVal jobID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaVariationsSummarySelect7 = connDefault.GetCommand("SELECT TM1.[VariationSummaryID], TM1.[VariationSummaryCharge], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[VariationSummaryNumber], TM1.[JobID], TM1.[ChargeTypeID] FROM [aVariationsSummary] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[VariationSummaryID] ", False)
        If cmaVariationsSummarySelect7.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaVariationsSummarySelect7.SetParameter(0, jobID)
        aVariationsSummarySelect7 = cmaVariationsSummarySelect7.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return aVariationsSummarySelect7
    End Function


    Public Function OpenByChargeTypeID(ByVal chargeTypeID As Int64) As IDataReader
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaVariationsSummarySelect7 = connDefault.GetCommand("SELECT TM1.[VariationSummaryID], TM1.[VariationSummaryCharge], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[VariationSummaryNumber], TM1.[JobID], TM1.[ChargeTypeID] FROM [aVariationsSummary] TM1 WITH (NOLOCK) WHERE TM1.[ChargeTypeID] = @ChargeTypeID ORDER BY TM1.[VariationSummaryID] ", False)
        If cmaVariationsSummarySelect7.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
        End If
        cmaVariationsSummarySelect7.SetParameter(0, chargeTypeID)
        aVariationsSummarySelect7 = cmaVariationsSummarySelect7.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

    Return aVariationsSummarySelect7
  End Function


    ''' <summary>
    ''' Returns the Int32 from ExecuteStmt. The connection stays open until Dispose or the next
    ''' call.
    ''' </summary>
    Public Function DeleteByChargeTypeID(ByVal chargeTypeID As Int64) As Int32
    Dim ret As Int32
    init_reader()
    ' ret starts at 0 and is overwritten by ExecuteStmt's result.
    ret = 0

    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaVariationsSummaryDelete2 = connDefault.GetCommand("DELETE FROM [aVariationsSummary]  WHERE [ChargeTypeID] = @ChargeTypeID", False)

        If cmaVariationsSummaryDelete2.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummaryDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ChargeTypeID", DbType.Int64))
        End If

        cmaVariationsSummaryDelete2.SetParameter(0, chargeTypeID)
        ret = cmaVariationsSummaryDelete2.ExecuteStmt()

    Return ret
  End Function

    ''' <summary>
    ''' Same pattern as DeleteByChargeTypeID, but filtered on JobID through its own command field.
    ''' </summary>
    Public Function DeleteByJobID(ByVal jobID As Int64) As Int32
        Dim ret As Int32
        init_reader()
        ret = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaVariationsSummaryDelete3 = connDefault.GetCommand("DELETE FROM [aVariationsSummary]  WHERE [JobID] = @JobID", False)

        If cmaVariationsSummaryDelete3.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummaryDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If

        cmaVariationsSummaryDelete3.SetParameter(0, jobID)
        ret = cmaVariationsSummaryDelete3.ExecuteStmt()

        Return ret
    End Function


    ''' <summary>
    ''' The m_Disposed guard makes repeated calls do nothing until init_reader clears it. This also
    ''' makes init_reader's own Dispose call harmless when the caller has already closed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    If m_Disposed = False Then
      m_Disposed = True
      Try
            If Not m_Closed AndAlso Not aVariationsSummarySelect7 Is Nothing Then
                m_Closed = True
                aVariationsSummarySelect7.Close()
            End If
      Finally
            ' The nested Finally blocks ensure the connection is closed and the data store
            ' disposed even if closing the reader throws.
            Try
                If Not connDefault Is Nothing Then connDefault.Close()
            Finally
                Cleanup()
            End Try
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Same as Dispose; it is provided for callers that think of the object as a reader.
  ''' </summary>
  Public Sub Close()
    Dispose()
  End Sub

  Protected Sub Cleanup()
    ' dsDefault keeps its reference after disposal, so init_reader still sees it and calls
    ' Dispose, which the m_Disposed guard turns into a no-op.
    If Not dsDefault Is Nothing Then dsDefault.Dispose()    
  End Sub

  Private Sub Initialize()
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""

        ' Retrieve a Transaction object if one has been associated with the thread.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      ' Set after the property assignment because the setter clears this flag. If the slot is
      ' empty, Transaction is Nothing and the slot is read again on the next call.
      m_TransactionFromSlot = True
    End If
  End Sub

End Class
