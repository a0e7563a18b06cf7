' Reads and deletes rows of the aJobParts table through a Deklarit DataStore on SQL Server. Every
' public entry point first calls init_reader, which tears down earlier state, resolves the
' transaction and builds a fresh DataStore. The Open methods run a NOLOCK SELECT ordered by
' JobPartID and return the live IDataReader, so the caller must finish reading before Close or
' Dispose closes the reader, then the connection, then the store. The delete methods run one
' DELETE and return its affected row count.
Imports System.Configuration.ConfigurationManager
Imports System.Data
Imports Deklarit.Data

Public Class aJobPartsDataReader
'Class : aJobPartsDataReader
'Purpose : To retrieve records from the aJobParts table implementing a generic data reader
'          interface.
'Notes : Compatible with .NET Version : 1.1
'Date Built : Wednesday, July 16, 2003

  Implements IDisposable

  'Define local variables
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when the current transaction was read from the thread data slot; Initialize then re-reads
  ''' it on each call, while a transaction set through the property is kept.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean
  Private scmdbuf As String
  Private m_Disposed As Boolean
  ''' <summary>
  ''' True means there is no open reader for Dispose to close; only the Open methods set it False.
  ''' </summary>
  Private m_Closed As Boolean
  Private dsDefault As DataStore
  Private connDefault As ReadWriteConnection
  Private cmaJobPartsSelect7 As ReadWriteCommand
  ''' <summary>
  ''' The reader handed back to the caller; this instance still owns it and closes it in Dispose.
  ''' </summary>
  Private aJobPartsSelect7 As IDataReader
  Private cmaJobPartsDelete2 As ReadWriteCommand
  Private cmaJobPartsDelete3 As ReadWriteCommand

  Private Sub init_reader()

    ' A DataStore left from an earlier call means earlier state exists, so the previous reader and
    ' connection are closed first; each new call invalidates any reader this instance returned
    ' before.
    If Not dsDefault Is Nothing Then Dispose()
    ' Initialize must run before the connection is requested, because it settles
    ' daCurrentTransaction, which GetReadWriteConnection uses.
    Initialize()
    dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    ' Left True so that Dispose closes no reader unless an Open method later sets it False.
    m_Closed = True

  End Sub

  ''' <summary>
  ''' Setting a transaction pins it: the setter clears m_TransactionFromSlot, so Initialize replaces
  ''' it with the slot value only if it is Nothing.
  ''' </summary>
  Public Property Transaction() As IDbTransaction
    'Sets the transaction object for this object
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      daCurrentTransaction = Value
      m_TransactionFromSlot = False
    End Set
  End Property

  Public Function Open() As IDataReader
    'Open an all record reader object
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaJobPartsSelect7 = connDefault.GetCommand("SELECT TM1.[JobPartID], TM1.[JobPartHeatNumber], TM1.[JobPartHeatCertificate], TM1.[JobPartCertificateIndex], TM1.[JobPartBatchNumber], TM1.[JobPartIsReceived], TM1.[JobPartIsCancelled], TM1.[JobPartDispatchNumber], TM1.[JobPartIsStore], TM1.[JobPartWeld1], TM1.[JobPartWeld2], TM1.[JobPartWeld3], TM1.[JobPartWeld4], TM1.[JobPartWeld5], TM1.[JobPartIsOrdered], TM1.[JobPartIsInvoiced], TM1.[JobPartLength], TM1.[JobPartIsClientSupplied], TM1.[JobPartSpoolID], TM1.[JobPartOrderID], TM1.[JobPartInvoiceID], TM1.[PartID], TM1.[JobID] FROM [aJobParts] TM1 WITH (NOLOCK) ORDER BY TM1.[JobPartID] ", False)
    ' With no transaction the reader uses Configuration.ReaderCommandBehavior; under a transaction
    ' plain CommandBehavior.Default is used instead.
    aJobPartsSelect7 = cmaJobPartsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return aJobPartsSelect7

  End Function

  Public Function OpenByJobPartID(ByVal jobPartID As Int64) As IDataReader
    'Open a primary key index object
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaJobPartsSelect7 = connDefault.GetCommand("SELECT TM1.[JobPartID], TM1.[JobPartHeatNumber], TM1.[JobPartHeatCertificate], TM1.[JobPartCertificateIndex], TM1.[JobPartBatchNumber], TM1.[JobPartIsReceived], TM1.[JobPartIsCancelled], TM1.[JobPartDispatchNumber], TM1.[JobPartIsStore], TM1.[JobPartWeld1], TM1.[JobPartWeld2], TM1.[JobPartWeld3], TM1.[JobPartWeld4], TM1.[JobPartWeld5], TM1.[JobPartIsOrdered], TM1.[JobPartIsInvoiced], TM1.[JobPartLength], TM1.[JobPartIsClientSupplied], TM1.[JobPartSpoolID], TM1.[JobPartOrderID], TM1.[JobPartInvoiceID], TM1.[PartID], TM1.[JobID] FROM [aJobParts] TM1 WITH (NOLOCK) WHERE TM1.[JobPartID] = @JobPartID ORDER BY TM1.[JobPartID] ", False)
    ' The parameter is added only when the command holds none, so it is never added twice;
    ' SetParameter(0, ...) relies on it being the single parameter at index 0.
    If cmaJobPartsSelect7.IDbCommand.Parameters.Count = 0 Then
      cmaJobPartsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobPartID", DbType.Int64))
    End If
    cmaJobPartsSelect7.SetParameter(0, jobPartID)
    aJobPartsSelect7 = cmaJobPartsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return aJobPartsSelect7

  End Function

  ''' <summary>
  ''' Returns every part row of one job, ordered by JobPartID; the reader is empty when the job has
  ''' no parts.
  ''' </summary>
  Public Function OpenByJobID(ByVal jobID As Int64) As IDataReader
    'Open a foreign key index object
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaJobPartsSelect7 = connDefault.GetCommand("SELECT TM1.[JobPartID], TM1.[JobPartHeatNumber], TM1.[JobPartHeatCertificate], TM1.[JobPartCertificateIndex], TM1.[JobPartBatchNumber], TM1.[JobPartIsReceived], TM1.[JobPartIsCancelled], TM1.[JobPartDispatchNumber], TM1.[JobPartIsStore], TM1.[JobPartWeld1], TM1.[JobPartWeld2], TM1.[JobPartWeld3], TM1.[JobPartWeld4], TM1.[JobPartWeld5], TM1.[JobPartIsOrdered], TM1.[JobPartIsInvoiced], TM1.[JobPartLength], TM1.[JobPartIsClientSupplied], TM1.[JobPartSpoolID], TM1.[JobPartOrderID], TM1.[JobPartInvoiceID], TM1.[PartID], TM1.[JobID] FROM [aJobParts] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[JobPartID] ", False)
    If cmaJobPartsSelect7.IDbCommand.Parameters.Count = 0 Then
      cmaJobPartsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
    End If
    cmaJobPartsSelect7.SetParameter(0, jobID)
    aJobPartsSelect7 = cmaJobPartsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return aJobPartsSelect7

  End Function

  ''' <summary>
  ''' Returns every job row that uses one part, ordered by JobPartID; the reader is empty when
  ''' nothing matches.
  ''' </summary>
  Public Function OpenByPartID(ByVal partID As Int64) As IDataReader
    'Open a foreign key index object
    init_reader()
    m_Closed = False
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaJobPartsSelect7 = connDefault.GetCommand("SELECT TM1.[JobPartID], TM1.[JobPartHeatNumber], TM1.[JobPartHeatCertificate], TM1.[JobPartCertificateIndex], TM1.[JobPartBatchNumber], TM1.[JobPartIsReceived], TM1.[JobPartIsCancelled], TM1.[JobPartDispatchNumber], TM1.[JobPartIsStore], TM1.[JobPartWeld1], TM1.[JobPartWeld2], TM1.[JobPartWeld3], TM1.[JobPartWeld4], TM1.[JobPartWeld5], TM1.[JobPartIsOrdered], TM1.[JobPartIsInvoiced], TM1.[JobPartLength], TM1.[JobPartIsClientSupplied], TM1.[JobPartSpoolID], TM1.[JobPartOrderID], TM1.[JobPartInvoiceID], TM1.[PartID], TM1.[JobID] FROM [aJobParts] TM1 WITH (NOLOCK) WHERE TM1.[PartID] = @PartID ORDER BY TM1.[JobPartID] ", False)
    If cmaJobPartsSelect7.IDbCommand.Parameters.Count = 0 Then
      cmaJobPartsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    cmaJobPartsSelect7.SetParameter(0, partID)
    aJobPartsSelect7 = cmaJobPartsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
    Return aJobPartsSelect7

  End Function

  'Added
  Public Function DeleteByPartID(ByVal partID As Int64) As Integer
    'Delete From aJobParts

    init_reader()

    ' No reader is opened here, so m_Closed stays True and a later Dispose only closes the
    ' connection and store.
    Dim rowsAffected As Integer = 0
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    cmaJobPartsDelete2 = connDefault.GetCommand("DELETE FROM [aJobParts]  WHERE [PartID] = @PartID", False)

    If cmaJobPartsDelete2.IDbCommand.Parameters.Count = 0 Then
      cmaJobPartsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
    End If
    cmaJobPartsDelete2.SetParameter(0, partID)

    ' Rows for the part across all jobs are removed in one statement; the count is 0 when none
    ' matched.
    rowsAffected = cmaJobPartsDelete2.ExecuteStmt()

    Return rowsAffected
  End Function
  'Added
  Public Function DeleteByJobID(ByVal jobID As Int64) As Integer
    'Delete From aJobParts

    init_reader()

    Dim rowsAffected As Integer = 0
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' Removes all parts of one job in one statement; runs inside the current transaction when one
    ' is set.
    cmaJobPartsDelete3 = connDefault.GetCommand("DELETE FROM [aJobParts]  WHERE [JobID] = @JobID", False)

    If cmaJobPartsDelete3.IDbCommand.Parameters.Count = 0 Then
      cmaJobPartsDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
    End If
    cmaJobPartsDelete3.SetParameter(0, jobID)

    rowsAffected = cmaJobPartsDelete3.ExecuteStmt()

    Return rowsAffected
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    'Dispose of the object and clean up resources
    If Not m_Disposed Then
      ' Set before anything is closed so a repeated Close or Dispose call does nothing.
      m_Disposed = True
      Try
        If Not m_Closed AndAlso Not aJobPartsSelect7 Is Nothing Then
          m_Closed = True
          aJobPartsSelect7.Close()
        End If
      Finally
        ' The nested Finally blocks make the connection close and Cleanup still run if closing the
        ' reader throws.
        Try
          If Not connDefault Is Nothing Then connDefault.Close()
        Finally
          Cleanup()
        End Try
      End Try
    End If

  End Sub

  ''' <summary>
  ''' Because Dispose leaves dsDefault assigned, a later Open or delete call on the same instance
  ''' builds a new DataStore and works again.
  ''' </summary>
  Public Sub Close()
    'Alias for Dispose

    Dispose()

  End Sub

  ''' <summary>
  ''' dsDefault is disposed but not set to Nothing, so the next init_reader calls Dispose, which is
  ''' skipped while m_Disposed is True.
  ''' </summary>
  Protected Sub Cleanup()
    'Free the resources associated with this object

    If Not dsDefault Is Nothing Then dsDefault.Dispose()

  End Sub

  Private Sub Initialize()
    'Initialize the object

    m_Disposed = False
    m_Closed = False
    scmdbuf = ""

    ' The slot value may be Nothing, in which case reads and deletes run outside any transaction.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
      Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      ' Set after the assignment, because the property setter just cleared this flag.
      m_TransactionFromSlot = True
    End If

  End Sub

End Class
