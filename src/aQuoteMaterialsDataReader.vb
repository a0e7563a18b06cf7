' Runs fixed SQL against the aQuoteMaterials table. The Open methods issue one SELECT, optionally
' filtered by a single Int64 key, and return the live IDataReader to the caller. The Delete
' methods issue a parameterized DELETE and return the affected-row count. Each public call goes
' through init_reader, which tears down earlier state, lets Initialize resolve the transaction,
' and creates a new DataStore. The returned reader stays owned by this object, so Dispose or Close
' shuts it, then the connection, then the store.
Imports Deklarit.Data

Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection

''' <summary>
''' Reads and deletes rows of aQuoteMaterials. Each Open or Delete call first releases the data
''' store and connection of the previous call, then builds fresh ones.
''' </summary>
Public Class aQuoteMaterialsDataReader
    Implements IDisposable

    ''' <summary>
    ''' Assigning here marks the transaction as caller-supplied, so Initialize keeps it instead of
    ''' reading the thread slot. Assigning Nothing lets the slot value be fetched again on the next
    ''' call.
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

#Region "Variables"

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread data slot. Such a transaction is re-read
    ''' from the slot on every call, so a slot change between calls is picked up.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String

    Private m_Disposed As Boolean
    ''' <summary>
    ''' Stays False only while a reader from an Open method is live. Dispose closes
    ''' aQuoteMaterialsSelect7 only in that state.
    ''' </summary>
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

#End Region

#Region "Reader Methods"

    Private Sub init_reader()
        ' Releases the prior reader, connection and store. When the object is already disposed,
        ' Dispose returns at once because m_Disposed is True.
        If Not dsDefault Is Nothing Then Dispose()
        Me.Initialize()

        ' A new store is built for every call, using the SQL Server 2005 handler, the SqlClient
        ' provider and the configured connection string.
        dsDefault = New DataStore(New SqlServer2005Handler, _
         "System.Data.SqlClient", _
         Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        ' Delete methods leave this True, so a later Dispose does not touch the reader field. Each
        ' Open method sets it to False itself.
        m_Closed = True
    End Sub

#End Region

#Region "Reader Methods"

    Private cmaQuoteMaterialsSelect7 As ReadWriteCommand
    Private aQuoteMaterialsSelect7 As IDataReader

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without taking shared locks, so rows from uncommitted transactions can
        ' appear. Rows come back sorted by QuoteMaterialID.
        cmaQuoteMaterialsSelect7 = connDefault.GetCommand("SELECT TM1.[QuoteMaterialID], TM1.[QuoteMaterialUnit], TM1.[QuoteMaterialUnitCost], TM1.[QuoteMaterialTotalCost], TM1.[QuoteMaterialSqm], TM1.[QuoteMaterialTotalSqm], TM1.[QuoteMaterialIsSelected], TM1.[QuoteMaterialNotes], TM1.[QuoteMaterialMarkup], TM1.[PartID], TM1.[JobSectionID] FROM [aQuoteMaterials] TM1 WITH (NOLOCK) ORDER BY TM1.[QuoteMaterialID] ", False)
        ' IIf evaluates both branches and returns Object, hence the CType back to CommandBehavior.
        ' The configured behavior applies only when no transaction is set; otherwise Default is
        ' used.
        aQuoteMaterialsSelect7 = cmaQuoteMaterialsSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return aQuoteMaterialsSelect7
    End Function

    ''' <summary>
    ''' For example, quoteMaterialID = 42 yields the rows whose QuoteMaterialID is 42, or an empty
    ''' reader.
    ''' </summary>
    Public Function OpenByQuoteMaterialID(ByVal quoteMaterialID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaQuoteMaterialsSelect7 = connDefault.GetCommand("SELECT TM1.[QuoteMaterialID], TM1.[QuoteMaterialUnit], TM1.[QuoteMaterialUnitCost], TM1.[QuoteMaterialTotalCost], TM1.[QuoteMaterialSqm], TM1.[QuoteMaterialTotalSqm], TM1.[QuoteMaterialIsSelected], TM1.[QuoteMaterialNotes], TM1.[QuoteMaterialMarkup], TM1.[PartID], TM1.[JobSectionID] FROM [aQuoteMaterials] TM1 WITH (NOLOCK) WHERE TM1.[QuoteMaterialID] = @QuoteMaterialID ORDER BY TM1.[QuoteMaterialID] ", False)
        ' The parameter is added only if the command has none, which avoids a duplicate when
        ' GetCommand returns a command that already carries it. SetParameter(0, …) then fills that
        ' single parameter.
        If cmaQuoteMaterialsSelect7.IDbCommand.Parameters.Count = 0 Then cmaQuoteMaterialsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@QuoteMaterialID", DbType.Int64))
        cmaQuoteMaterialsSelect7.SetParameter(0, quoteMaterialID)
        aQuoteMaterialsSelect7 = cmaQuoteMaterialsSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return aQuoteMaterialsSelect7
    End Function

    ''' <summary>
    ''' Returns every material row of the given job section, in QuoteMaterialID order.
    ''' </summary>
    Public Function OpenByJobSectionID(ByVal jobSectionID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaQuoteMaterialsSelect7 = connDefault.GetCommand("SELECT TM1.[QuoteMaterialID], TM1.[QuoteMaterialUnit], TM1.[QuoteMaterialUnitCost], TM1.[QuoteMaterialTotalCost], TM1.[QuoteMaterialSqm], TM1.[QuoteMaterialTotalSqm], TM1.[QuoteMaterialIsSelected], TM1.[QuoteMaterialNotes], TM1.[QuoteMaterialMarkup], TM1.[PartID], TM1.[JobSectionID] FROM [aQuoteMaterials] TM1 WITH (NOLOCK) WHERE TM1.[JobSectionID] = @JobSectionID ORDER BY TM1.[QuoteMaterialID] ", False)
        If cmaQuoteMaterialsSelect7.IDbCommand.Parameters.Count = 0 Then cmaQuoteMaterialsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        cmaQuoteMaterialsSelect7.SetParameter(0, jobSectionID)
        aQuoteMaterialsSelect7 = cmaQuoteMaterialsSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return aQuoteMaterialsSelect7
    End Function

    Public Function OpenByPartID(ByVal partID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaQuoteMaterialsSelect7 = connDefault.GetCommand("SELECT TM1.[QuoteMaterialID], TM1.[QuoteMaterialUnit], TM1.[QuoteMaterialUnitCost], TM1.[QuoteMaterialTotalCost], TM1.[QuoteMaterialSqm], TM1.[QuoteMaterialTotalSqm], TM1.[QuoteMaterialIsSelected], TM1.[QuoteMaterialNotes], TM1.[QuoteMaterialMarkup], TM1.[PartID], TM1.[JobSectionID] FROM [aQuoteMaterials] TM1 WITH (NOLOCK) WHERE TM1.[PartID] = @PartID ORDER BY TM1.[QuoteMaterialID] ", False)
        If cmaQuoteMaterialsSelect7.IDbCommand.Parameters.Count = 0 Then cmaQuoteMaterialsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
        cmaQuoteMaterialsSelect7.SetParameter(0, partID)
        aQuoteMaterialsSelect7 = cmaQuoteMaterialsSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return aQuoteMaterialsSelect7
    End Function

#End Region

#Region "Reader Methods"

    Private cmaQuoteMaterialsDelete2 As ReadWriteCommand

    ''' <summary>
    ''' Returns the value ExecuteStmt reports as affected rows, with 0 when no row matches partID.
    ''' No reader is opened, and m_Closed stays True from init_reader.
    ''' </summary>
    Public Function DeleteByPartID(ByVal partID As Long) As Integer
        init_reader()
        Dim rowsAffected As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaQuoteMaterialsDelete2 = connDefault.GetCommand("DELETE FROM [aQuoteMaterials]  WHERE [PartID] = @PartID", False)
        If cmaQuoteMaterialsDelete2.IDbCommand.Parameters.Count = 0 Then cmaQuoteMaterialsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
        cmaQuoteMaterialsDelete2.SetParameter(0, partID)
        rowsAffected = cmaQuoteMaterialsDelete2.ExecuteStmt()
        Return rowsAffected
    End Function

    Private cmaQuoteMaterialsDelete3 As ReadWriteCommand

    ''' <summary>
    ''' Same pattern as DeleteByPartID, but matching JobSectionID.
    ''' </summary>
    Public Function DeleteByJobSectionID(ByVal jobSectionID As Long) As Integer
        init_reader()
        Dim rowsAffected As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaQuoteMaterialsDelete3 = connDefault.GetCommand("DELETE FROM [aQuoteMaterials]  WHERE [JobSectionID] = @JobSectionID", False)
        If cmaQuoteMaterialsDelete3.IDbCommand.Parameters.Count = 0 Then cmaQuoteMaterialsDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        cmaQuoteMaterialsDelete3.SetParameter(0, jobSectionID)
        rowsAffected = cmaQuoteMaterialsDelete3.ExecuteStmt()
        Return rowsAffected
    End Function

#End Region

    ''' <summary>
    ''' Setting m_Disposed first makes repeat calls no-ops. The nested Finally blocks ensure the
    ''' connection and store are still released if closing the reader throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso Not aQuoteMaterialsSelect7 Is Nothing Then
                    m_Closed = True
                    aQuoteMaterialsSelect7.Close()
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

    ''' <summary>
    ''' Identical to Dispose. After it, any reader returned by an Open method is closed.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Runs at the start of every public call via init_reader. Thread.GetData returns whatever the
    ''' current thread stored under the named slot, or Nothing if the slot is empty.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Assigning through the property resets m_TransactionFromSlot to False, which is why
            ' the next line sets it back to True.
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
