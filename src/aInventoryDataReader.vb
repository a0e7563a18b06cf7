' Reads rows of the aInventory table as a forward-only IDataReader, either every row or only those
' matching one InventoryID, LocationID or PartID, always ordered by InventoryID, and deletes rows
' by PartID or LocationID, returning the affected count. Every public operation first calls
' init_reader, which disposes the previous DataStore, connection and reader before building a new
' DataStore, so only one reader per instance is live at a time. A transaction assigned through the
' Transaction property is used as given; otherwise the one stored in the thread's named data slot
' is picked up. Callers must call Close or Dispose to release the reader, connection and
' DataStore.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Threading
Imports Deklarit.Data
Imports System.Data

Public Class aInventoryDataReader
    Implements IDisposable

#Region " Variable Declaration & Definitions "    
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than the Transaction setter;
    ''' while it is True, Initialize re-reads the slot on each call, so a slot transaction stays
    ''' current while an explicitly set one is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Guards Dispose so the reader is closed only after an Open method ran: init_reader leaves
    ''' this True, the Open methods set it False, and the delete methods leave it True because they
    ''' return no reader.
    ''' </summary>
    Private m_Closed As Boolean

    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection

    ' Methods: Open, OpenByInventoryID, OpenByLocationID, OpenByPartID
    Dim cmaInventorySelect7 As ReadWriteCommand
    ''' <summary>
    ''' Shared by all four Open methods; each call replaces it, and init_reader's Dispose closes a
    ''' reader returned by an earlier call on the same instance.
    ''' </summary>
    Dim aInventorySelect7 As IDataReader


    ' Method: DeleteByPartID
    Dim cmaInventoryDelete2 As ReadWriteCommand

    ' Method: DeleteByLocationID
    Dim cmaInventoryDelete3 As ReadWriteCommand

#End Region

#Region " Constructor(s) / Destructor "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

    ''' <summary>
    ''' The Dispose call releases whatever the previous call left open before dsDefault is replaced.
    ''' Initialize must run before the DataStore is built so daCurrentTransaction is resolved first,
    ''' and its flag resets let that Dispose act even after an earlier one.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the transaction as explicit so Initialize stops overwriting it from the thread
            ' slot; assigning Nothing makes Initialize fall back to the slot again.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Method: Open
        cmaInventorySelect7 = connDefault.GetCommand("SELECT TM1.[InventoryID], TM1.[InventoryQuantityOnHand], TM1.[InventoryOnOrder], TM1.[InventoryAssigned], TM1.[InventoryMinimumLevel], TM1.[InventoryMaximumLevel], TM1.[InventoryHeatNo], TM1.[InventoryHeatCert], TM1.[InventoryBatchNo], TM1.[PartID], TM1.[LocationID] FROM [aInventory] TM1 WITH (NOLOCK) ORDER BY TM1.[InventoryID] ", False)
        ' Outside a transaction the reader uses the behavior from Configuration; inside one it
        ' uses CommandBehavior.Default.
        aInventorySelect7 = cmaInventorySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aInventorySelect7
    End Function

    Public Function OpenByInventoryID(ByVal inventoryID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Method: OpenByInventoryID
        cmaInventorySelect7 = connDefault.GetCommand("SELECT TM1.[InventoryID], TM1.[InventoryQuantityOnHand], TM1.[InventoryOnOrder], TM1.[InventoryAssigned], TM1.[InventoryMinimumLevel], TM1.[InventoryMaximumLevel], TM1.[InventoryHeatNo], TM1.[InventoryHeatCert], TM1.[InventoryBatchNo], TM1.[PartID], TM1.[LocationID] FROM [aInventory] TM1 WITH (NOLOCK) WHERE TM1.[InventoryID] = @InventoryID ORDER BY TM1.[InventoryID] ", False)
        ' The count check keeps @InventoryID from being added a second time if the command already
        ' carries parameters; SetParameter then fills position 0.
        If cmaInventorySelect7.IDbCommand.Parameters.Count = 0 Then
            cmaInventorySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@InventoryID", DbType.Int64))
        End If
        cmaInventorySelect7.SetParameter(0, inventoryID)
        aInventorySelect7 = cmaInventorySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aInventorySelect7
    End Function


    Public Function OpenByLocationID(ByVal locationID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Method: OpenByLocationID
        cmaInventorySelect7 = connDefault.GetCommand("SELECT TM1.[InventoryID], TM1.[InventoryQuantityOnHand], TM1.[InventoryOnOrder], TM1.[InventoryAssigned], TM1.[InventoryMinimumLevel], TM1.[InventoryMaximumLevel], TM1.[InventoryHeatNo], TM1.[InventoryHeatCert], TM1.[InventoryBatchNo], TM1.[PartID], TM1.[LocationID] FROM [aInventory] TM1 WITH (NOLOCK) WHERE TM1.[LocationID] = @LocationID ORDER BY TM1.[InventoryID] ", False)
        If cmaInventorySelect7.IDbCommand.Parameters.Count = 0 Then
            cmaInventorySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        cmaInventorySelect7.SetParameter(0, locationID)
        aInventorySelect7 = cmaInventorySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aInventorySelect7
    End Function


    Public Function OpenByPartID(ByVal partID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Method: OpenByPartID
        cmaInventorySelect7 = connDefault.GetCommand("SELECT TM1.[InventoryID], TM1.[InventoryQuantityOnHand], TM1.[InventoryOnOrder], TM1.[InventoryAssigned], TM1.[InventoryMinimumLevel], TM1.[InventoryMaximumLevel], TM1.[InventoryHeatNo], TM1.[InventoryHeatCert], TM1.[InventoryBatchNo], TM1.[PartID], TM1.[LocationID] FROM [aInventory] TM1 WITH (NOLOCK) WHERE TM1.[PartID] = @PartID ORDER BY TM1.[InventoryID] ", False)
        If cmaInventorySelect7.IDbCommand.Parameters.Count = 0 Then
            cmaInventorySelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
        End If
        cmaInventorySelect7.SetParameter(0, partID)
        aInventorySelect7 = cmaInventorySelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aInventorySelect7
    End Function

    ''' <summary>
    ''' Uses the same transaction resolution as the readers but returns no reader; the result is the
    ''' statement's affected-row count, 0 when no row has that PartID.
    ''' </summary>
    Public Function DeleteByPartID(ByVal partID As Int64) As Integer
        init_reader()

        Dim myReturn_numrowseffected4 As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Method: DeleteByPartID
        cmaInventoryDelete2 = connDefault.GetCommand("DELETE FROM [aInventory]  WHERE [PartID] = @PartID", False)
        If cmaInventoryDelete2.IDbCommand.Parameters.Count = 0 Then
            cmaInventoryDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
        End If
        cmaInventoryDelete2.SetParameter(0, partID)
        myReturn_numrowseffected4 = cmaInventoryDelete2.ExecuteStmt()

        Return myReturn_numrowseffected4

    End Function

    ''' <summary>
    ''' Mirrors DeleteByPartID with the LocationID filter; the returned count is 0 when nothing
    ''' matches.
    ''' </summary>
    Public Function DeleteByLocationID(ByVal locationID As Int64) As Integer
        init_reader()

        Dim myReturn_numrowseffected5 As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' Method: DeleteByLocationID
        cmaInventoryDelete3 = connDefault.GetCommand("DELETE FROM [aInventory]  WHERE [LocationID] = @LocationID", False)
        If cmaInventoryDelete3.IDbCommand.Parameters.Count = 0 Then
            cmaInventoryDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@LocationID", DbType.Int64))
        End If
        cmaInventoryDelete3.SetParameter(0, locationID)
        myReturn_numrowseffected5 = cmaInventoryDelete3.ExecuteStmt()

        Return myReturn_numrowseffected5

    End Function




#Region " IDisposable Support "
    ''' <summary>
    ''' m_Disposed makes repeated calls do nothing. The nested Finally blocks make sure the
    ''' connection is still closed if closing the reader throws, and the DataStore is still disposed
    ''' if closing the connection throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed = False Then
            m_Disposed = True
            Try
                If m_Closed = False AndAlso Not aInventorySelect7 Is Nothing Then
                    m_Closed = True
                    aInventorySelect7.Close()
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
    ''' Same effect as Dispose, so the instance can be used again only through another Open or
    ''' Delete call, which rebuilds everything.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Resets the flags and, when no transaction is set or the current one came from the slot,
    ''' loads the transaction stored in the thread's named data slot, which is Nothing if the slot
    ''' holds nothing.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            daCurrentTransaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
