' Reads and deletes rows of the aOrderSuppliers table through a DataStore on SQL Server. Each Open
' method and DeleteByOrderID first calls init_reader, which releases any earlier reader,
' connection and store, then builds a fresh store on the configured connection string. An Open
' method returns a live IDataReader that this object still owns, so the caller reads it and then
' calls Close or Dispose, which closes the reader, then the connection, then the store. A
' transaction assigned through Transaction is kept as given; otherwise each call picks one up from
' the thread's named data slot.
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.EnterpriseLibrary.Security
Imports Deklarit.GlobalLibrary
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports Microsoft.VisualBasic

Public Class aOrderSuppliersDataReader : Implements IDisposable

  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction came from the thread slot, so Initialize reloads it on every
  ''' call; False once a caller assigns Transaction, which keeps that value.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean
  Private scmdbuf As String

#Region " Class Based Variables "

  Private m_Disposed As Boolean
    ''' <summary>
    ''' True when Dispose has no open reader to close; the Open methods set it False after
    ''' init_reader has set it True.
    ''' </summary>
    Private m_Closed As Boolean
    Private dsDefault As DataStore 
    Private connDefault As ReadWriteConnection 
    Private cmaOrderSuppliersSelect6 As ReadWriteCommand 
    Private aOrderSuppliersSelect6 As IDataReader
    Private cmaOrderSuppliersDelete2 As ReadWriteCommand 

#End Region

#Region " Initialization "

    ''' <summary>
    ''' Resets state before every query: an existing store means an earlier call, so Dispose first
    ''' closes its reader and connection. m_Disposed is cleared after the new store is built so the
    ''' next Dispose releases it, and m_Closed starts True so a delete leaves no reader to close.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    m_Disposed = False
    m_Closed = True
  End Sub

  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      daCurrentTransaction = Value
      ' Clearing the flag makes Initialize keep this value instead of reloading from the thread
      ' slot.
      m_TransactionFromSlot = False
    End Set
  End Property

#End Region

#Region " Open "

        Function Open() As IDataReader
            init_reader()
    ' Marks a reader as open so Dispose will close it.
    m_Closed=False
    connDefault = dsDefault.GetReadWriteConnection( _
                        daCurrentTransaction)

        ' WITH (NOLOCK) reads without taking shared locks, so rows of uncommitted transactions can
        ' appear; ORDER BY returns rows by ascending key.
        cmaOrderSuppliersSelect6 = connDefault.GetCommand( _
            "SELECT TM1.[OrderSuppliersID], " & _
            "TM1.[OrderSuppliersSupplierID], " & _
            "TM1.[OrderSuppliersPrimary], " & _
            "TM1.[OrderSuppliersNote], " & _
            "TM1.[OrderSuppliersIsEmailed], " & _
            "TM1.[OrderSuppliersEmailedDate], " & _
            "TM1.[OrderSuppliersIsFollowup], " & _
            "TM1.[OrderSuppliersFollowupDate], " & _
            "TM1.[OrderID] " & _
            "FROM [aOrderSuppliers] TM1 WITH " & _
            "(NOLOCK) " & _
            "ORDER BY TM1.[OrderSuppliersID] " _
            , False)

        ' Inside a transaction the default behavior is used; otherwise the configured reader
        ' behavior applies.
        aOrderSuppliersSelect6 = _
            cmaOrderSuppliersSelect6.ExecuteReader( _
            IIf(daCurrentTransaction is Nothing, _
            Configuration.ReaderCommandBehavior, _
                        CommandBehavior.Default))

    Return aOrderSuppliersSelect6
  End Function

  Function OpenByOrderSuppliersID( _
        ByVal orderSuppliersID As Long) As IDataReader
            init_reader()
    m_Closed=False
    connDefault = dsDefault.GetReadWriteConnection( _
                        daCurrentTransaction)

        cmaOrderSuppliersSelect6 = connDefault.GetCommand( _
            "SELECT TM1.[OrderSuppliersID], " & _
            "TM1.[OrderSuppliersSupplierID], " & _
            "TM1.[OrderSuppliersPrimary], " & _
            "TM1.[OrderSuppliersNote], " & _
            "TM1.[OrderSuppliersIsEmailed], " & _
            "TM1.[OrderSuppliersEmailedDate], " & _
            "TM1.[OrderSuppliersIsFollowup], " & _
            "TM1.[OrderSuppliersFollowupDate], " & _
            "TM1.[OrderID] " & _
            "FROM [aOrderSuppliers] TM1 WITH " & _
            "(NOLOCK) " & _
            "WHERE TM1.[OrderSuppliersID] = " & _
            "@OrderSuppliersID " & _
            "ORDER BY TM1.[OrderSuppliersID] " _
            , False)

    ' Adds the Int64 parameter only when the command has none; SetParameter(0) below fills
    ' position 0, so it must be the only parameter.
    If (cmaOrderSuppliersSelect6.IDbCommand. _
                Parameters.Count() = 0) Then
            cmaOrderSuppliersSelect6.IDbCommand.Parameters. _
                        Add(dsDefault.GetDbParameter("@OrderSuppliersID" _
                        , DbType.Int64))
        End If
        cmaOrderSuppliersSelect6.SetParameter(0, _
                        orderSuppliersID)

        aOrderSuppliersSelect6 = cmaOrderSuppliersSelect6. _
                    ExecuteReader(IIf(daCurrentTransaction is Nothing, _
                    Configuration.ReaderCommandBehavior, _
                        CommandBehavior.Default))

    Return aOrderSuppliersSelect6
  End Function

  ''' <summary>
  ''' Returns every supplier row of one order in OrderSuppliersID order; an order with no rows gives
  ''' an empty reader.
  ''' </summary>
  Function OpenByOrderID( _
        ByVal orderID As Long) As IDataReader
            init_reader()
    m_Closed=False
    connDefault = dsDefault.GetReadWriteConnection( _
                        daCurrentTransaction)

        cmaOrderSuppliersSelect6 = connDefault.GetCommand( _
            "SELECT TM1.[OrderSuppliersID], " & _
            "TM1.[OrderSuppliersSupplierID], " & _
            "TM1.[OrderSuppliersPrimary], " & _
            "TM1.[OrderSuppliersNote], " & _
            "TM1.[OrderSuppliersIsEmailed], " & _
            "TM1.[OrderSuppliersEmailedDate], " & _
            "TM1.[OrderSuppliersIsFollowup], " & _
            "TM1.[OrderSuppliersFollowupDate], " & _
            "TM1.[OrderID] " & _
            "FROM [aOrderSuppliers] TM1 WITH " & _
            "(NOLOCK) " & _
            "WHERE TM1.[OrderID] = " & _
            "@OrderID " & _
            "ORDER BY TM1.[OrderSuppliersID] " _
            , False)

    If (cmaOrderSuppliersSelect6.IDbCommand. _
                Parameters.Count() = 0) Then
            cmaOrderSuppliersSelect6.IDbCommand.Parameters. _
                        Add(dsDefault.GetDbParameter("@OrderID" _
                        , DbType.Int64))
        End If
        cmaOrderSuppliersSelect6.SetParameter(0, _
                        orderID)

        aOrderSuppliersSelect6 = cmaOrderSuppliersSelect6. _
                    ExecuteReader(IIf(daCurrentTransaction is Nothing, _
                    Configuration.ReaderCommandBehavior, _
                        CommandBehavior.Default))

    Return aOrderSuppliersSelect6
  End Function

#End Region

#Region " Delete "
#Region " DeleteByOrderID "
''' <summary>
''' Deletes all supplier rows of one order and returns what ExecuteStmt reports. No reader is
''' opened, so m_Closed stays True from init_reader; the connection stays open until Close, Dispose
''' or the next call.
''' </summary>
Function DeleteByOrderID( _
        ByVal orderID As Long) As Integer
            init_reader()
            Dim retVal As Integer = 0
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaOrderSuppliersDelete2 = connDefault.GetCommand( _
            "DELETE FROM [aOrderSuppliers] " & _
            " WHERE [OrderID] = @OrderID", False)

    If (cmaOrderSuppliersDelete2.IDbCommand.Parameters.Count() = 0) Then
            cmaOrderSuppliersDelete2.IDbCommand.Parameters.Add( _
                    dsDefault.GetDbParameter("@OrderID", DbType.Int64))
        End If

    cmaOrderSuppliersDelete2.SetParameter(0, orderID)
        retVal = cmaOrderSuppliersDelete2.ExecuteStmt()

    Return retVal
End Function
#End Region

#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
    If Not m_Disposed Then
      m_Disposed = True
            ' The nested Finally blocks close the connection even if closing the reader throws,
            ' and dispose the store even if closing the connection throws.
            Try
                ' The reader is closed only when an Open call marked one as open and a reader
                ' exists.
                If Not (m_Closed OrElse aOrderSuppliersSelect6 Is Nothing) Then
                    m_Closed = True
                    aOrderSuppliersSelect6.Close()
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
  ''' Same as Dispose; the object can be used again, since each call rebuilds its state through
  ''' init_reader.
  ''' </summary>
  Public Sub Close()
    Dispose()
  End Sub

  Protected Sub Cleanup()
    ' dsDefault is not set to Nothing, so the Dispose call from a later init_reader finds
    ' m_Disposed True and does nothing more.
    If Not dsDefault Is Nothing Then dsDefault.Dispose()
  End Sub

  Private Sub Initialize()
    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    ' For example, with nothing assigned the slot value is stored and the flag set, so the next
    ' call reloads it; assigning through the Transaction property clears the flag, hence it is
    ' raised again after.
    If (Transaction Is Nothing) OrElse m_TransactionFromSlot Then
      Transaction = CType( _
        Thread.GetData(Thread.GetNamedDataSlot( _
        DeklaritTransaction.TransactionSlotName)), IDbTransaction)
      m_TransactionFromSlot = True
    End If
  End Sub

End Class
