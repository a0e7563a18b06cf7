' Reads and deletes rows of the aOrderParts table through the Deklarit data layer, using either a
' transaction set by the caller or one found in a named thread data slot. Every public call first
' runs init_reader, which disposes any previous store, connection and reader, picks the
' transaction and creates a new DataStore. The Open methods return a live IDataReader that stays
' open until Close or Dispose is called. The Delete methods run one statement and return what
' ExecuteStmt reports.
Option Strict Off
Option Explicit On
Imports Deklarit.Data
Imports System
Imports System.Data
Imports System.Data.SqlClient

Public Class aOrderPartsDataReader
Implements IDisposable
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaOrderPartsSelect7 As Deklarit.Data.ReadWriteCommand
    Private aOrderPartsSelect7 As System.Data.IDataReader
    Private cmaOrderPartsDelete2 As Deklarit.Data.ReadWriteCommand
    Private cmaOrderPartsDelete3 As Deklarit.Data.ReadWriteCommand


    ''' <summary>
    ''' If a store already exists, Dispose runs first, so the previous reader and connection are
    ''' closed before new ones replace them. m_Closed is left True, so Dispose closes no reader
    ''' until an Open method sets it False.
    ''' </summary>
    Private Sub init_reader()
        If Not (dsDefault Is Nothing) Then Dispose()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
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

    ''' <summary>
    ''' Returns every row ordered by OrderPartID. The reader is held in aOrderPartsSelect7, so the
    ''' caller must call Close or Dispose on this object to release it and the connection.
    ''' </summary>
    Public Function Open() As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaOrderPartsSelect7 = connDefault.GetCommand("SELECT TM1.[OrderPartID], " & _
"TM1.[OrderPartIsCommitted], TM1.[OrderPartQuantity], TM1.[OrderPartReceiveQuantity], " & _
"TM1.[OrderPartBackOrderQuantity], TM1.[PartID], " & _
"TM1.[OrderID] " & _
"FROM [aOrderParts] TM1 WITH (NOLOCK) " & _
"ORDER BY TM1.[OrderPartID] " & _
"", False)

        ' With no transaction, the behavior comes from Configuration.ReaderCommandBehavior. Inside
        ' a transaction, CommandBehavior.Default is used instead.
        aOrderPartsSelect7 = cmaOrderPartsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Open = aOrderPartsSelect7
    End Function

    Public Function OpenByOrderPartID(ByVal orderPartID As Long) As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaOrderPartsSelect7 = connDefault.GetCommand("SELECT TM1.[OrderPartID], " & _
"TM1.[OrderPartIsCommitted], TM1.[OrderPartQuantity], TM1.[OrderPartReceiveQuantity], " & _
"TM1.[OrderPartBackOrderQuantity], TM1.[PartID], " & _
"TM1.[OrderID] " & _
"FROM [aOrderParts] TM1 WITH (NOLOCK) " & _
"WHERE TM1.[OrderPartID] = @OrderPartID " & _
"ORDER BY TM1.[OrderPartID] " & _
"", False)
        ' The parameter is added only if the command has none, so a command that already holds
        ' @OrderPartID does not get a second one. SetParameter(0, ...) relies on it being the
        ' first parameter.
        If cmaOrderPartsSelect7.IDbCommand.Parameters.Count = 0 Then cmaOrderPartsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderPartID", DbType.Int64))
        cmaOrderPartsSelect7.SetParameter(0, orderPartID)

        aOrderPartsSelect7 = cmaOrderPartsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        OpenByOrderPartID = aOrderPartsSelect7
    End Function

    ''' <summary>
    ''' Example: OpenByOrderID(42) yields the rows whose OrderID is 42, sorted by OrderPartID, or an
    ''' empty reader if none match.
    ''' </summary>
    Public Function OpenByOrderID(ByVal orderID As Long) As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaOrderPartsSelect7 = connDefault.GetCommand("SELECT TM1.[OrderPartID], " & _
"TM1.[OrderPartIsCommitted], TM1.[OrderPartQuantity], TM1.[OrderPartReceiveQuantity], " & _
"TM1.[OrderPartBackOrderQuantity], TM1.[PartID], " & _
"TM1.[OrderID] " & _
"FROM [aOrderParts] TM1 WITH (NOLOCK) " & _
"WHERE TM1.[OrderID] = @OrderID " & _
"ORDER BY TM1.[OrderPartID] " & _
"", False)
        If cmaOrderPartsSelect7.IDbCommand.Parameters.Count = 0 Then cmaOrderPartsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        cmaOrderPartsSelect7.SetParameter(0, orderID)

        aOrderPartsSelect7 = cmaOrderPartsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        OpenByOrderID = aOrderPartsSelect7
    End Function

    Public Function OpenByPartID(ByVal partID As Long) As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaOrderPartsSelect7 = connDefault.GetCommand("SELECT TM1.[OrderPartID], " & _
"TM1.[OrderPartIsCommitted], TM1.[OrderPartQuantity], TM1.[OrderPartReceiveQuantity], " & _
"TM1.[OrderPartBackOrderQuantity], TM1.[PartID], " & _
"TM1.[OrderID] " & _
"FROM [aOrderParts] TM1 WITH (NOLOCK) " & _
"WHERE TM1.[PartID] = @PartID " & _
"ORDER BY TM1.[OrderPartID] " & _
"", False)
        If cmaOrderPartsSelect7.IDbCommand.Parameters.Count = 0 Then cmaOrderPartsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
        cmaOrderPartsSelect7.SetParameter(0, partID)

        aOrderPartsSelect7 = cmaOrderPartsSelect7.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        OpenByPartID = aOrderPartsSelect7
    End Function


    ''' <summary>
    ''' m_Closed stays True from init_reader here, so a later Dispose closes the connection but
    ''' never tries to close a reader for a delete.
    ''' </summary>
    Public Function DeleteByPartID(ByVal partID As Long) As Integer
        init_reader()
        ' The 0 is returned only if nothing replaces it, for example when ExecuteStmt throws
        ' before the assignment.
        DeleteByPartID = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaOrderPartsDelete2 = connDefault.GetCommand("DELETE FROM [aOrderParts] " & _
" WHERE [PartID] = @PartID", False)
        If cmaOrderPartsDelete2.IDbCommand.Parameters.Count = 0 Then cmaOrderPartsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", DbType.Int64))
        cmaOrderPartsDelete2.SetParameter(0, partID)

        DeleteByPartID = cmaOrderPartsDelete2.ExecuteStmt
    End Function

    Public Function DeleteByOrderID(ByVal orderID As Long) As Integer
        init_reader()
        DeleteByOrderID = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaOrderPartsDelete3 = connDefault.GetCommand("DELETE FROM [aOrderParts] " & _
" WHERE [OrderID] = @OrderID", False)
        If cmaOrderPartsDelete3.IDbCommand.Parameters.Count = 0 Then cmaOrderPartsDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        cmaOrderPartsDelete3.SetParameter(0, orderID)

        DeleteByOrderID = cmaOrderPartsDelete3.ExecuteStmt
    End Function

    ''' <summary>
    ''' The m_Disposed guard makes repeated calls do nothing until init_reader resets the flag. The
    ''' nested Finally blocks still close the connection and dispose the store if closing the reader
    ''' throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed Then Exit Sub
        m_Disposed = True

        Try

            If Not (m_Closed) AndAlso Not (aOrderPartsSelect7 Is Nothing) Then
                m_Closed = True
                aOrderPartsSelect7.Close()
            End If
        Finally
            Try
                If Not (connDefault Is Nothing) Then connDefault.Close()
            Finally

                Cleanup()
            End Try
        End Try
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' Disposes the DataStore only. The connection and reader are handled by Dispose before this
    ''' runs.
    ''' </summary>
    Protected Sub Cleanup()
        If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the flags and buffer. It reloads the transaction from the thread slot when none is
    ''' set or when the current one came from the slot, so a slot value set between calls is picked
    ''' up.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Assigning through the property clears m_TransactionFromSlot, so the next line sets
            ' it back to True to record where the value came from.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
