Option Strict On
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient


Imports Deklarit.Data
Imports System.Threading


Public Class aOrdersDataReader
   Implements IDisposable
   Private daCurrentTransaction As IDbTransaction
   Private m_TransactionFromSlot As Boolean
   Private scmdbuf As String

   '=======================================================================
   ' ReaderBase Class:
   ' Base class for use of the datareader option.
   ' Visibility Level  Indicates that the code need not to be re-generated
   '                       thus preserving your changes.
   '                       Hand-written code should be placed outside
   '                       of the commented constructs.
   '                   Auto-generated code should be placed inside the
   '                       commented constructs.
   '=======================================================================

   ' BEGIN GENERATED CODE. DO NOT DELETE.
   ' ##SECTION## Class Constants and Local Variables [SelsaRio.Budgeting.BusinessLayer.ReaderBase.CSharp.Class]
   Private m_Disposed As Boolean
   Private m_Closed As Boolean
   'The data store.
   Private dsDefault As DataStore
   'The connection
   Private connDefault As ReadWriteConnection
   'The command
   Private cmaOrdersSelect5 As ReadWriteCommand
   'The data reader
   Private aOrdersSelect5 As IDataReader
   ' END GENERATED CODE

   Private Sub init_reader()
      ' BEGIN GENERATED CODE. DO NOT DELETE.
      ' ##SECTION## Reader Constructor [SelsaRio.Budgeting.BusinessLayer.ReaderBase.CSharp.Class]
      If Not dsDefault Is Nothing Then Dispose()
      Initialize()
      dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
      m_Disposed = False
      m_Closed = True
      ' END GENERATED CODE
   End Sub

   ' BEGIN GENERATED CODE. DO NOT DELETE.
   ' ##SECTION## Reader Members [SelsaRio.Budgeting.BusinessLayer.ReaderBase.CSharp.Class]
   ''' <summary>
   ''' Transaction object that can be used for the reads.
   ''' </summary>
   Public Property Transaction() As System.Data.IDbTransaction
      Get
         Return daCurrentTransaction
      End Get

      Set(ByVal Value As System.Data.IDbTransaction)
         daCurrentTransaction = Value
         m_TransactionFromSlot = False
      End Set
   End Property


   ''' <summary>
   ''' Opens the reader, returning a datareader object.
   ''' </summary>
   Public Function Open() As System.Data.IDataReader
      ' Runs on every open, creating a fresh DataStore and picking up the thread transaction.
      init_reader()
      m_Closed = False
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      ' NOLOCK lets the read return uncommitted rows from other transactions.
      cmaOrdersSelect5 = connDefault.GetCommand("SELECT TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber], TM1.[OrderDate], TM1.[OrderSupplierID], TM1.[OrderComplete] FROM [aOrders] TM1 WITH (NOLOCK) ORDER BY TM1.[OrderID] ", False)
      ' Only a read with no transaction uses the configured command behavior; inside a transaction
      ' CommandBehavior.Default is passed instead.
      aOrdersSelect5 = cmaOrdersSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
      Return aOrdersSelect5
   End Function

   ''' <summary>
   ''' Opens the reader, returning a datareader object.
   ''' </summary>
   Public Function OpenByOrderID(ByVal orderID As Long) As System.Data.IDataReader
      init_reader()
      m_Closed = False
      connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
      cmaOrdersSelect5 = connDefault.GetCommand("SELECT TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber], TM1.[OrderDate], TM1.[OrderSupplierID], TM1.[OrderComplete] FROM [aOrders] TM1 WITH (NOLOCK) WHERE TM1.[OrderID] = @OrderID ORDER BY TM1.[OrderID] ", False)
      ' The parameter is added only when the command has none, so index 0 in SetParameter always
      ' refers to @OrderID.
      If cmaOrdersSelect5.IDbCommand.Parameters.Count = 0 Then
         cmaOrdersSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@OrderID", System.Data.DbType.Int64))
      End If
      cmaOrdersSelect5.SetParameter(0, orderID)
      ' Same rule as Open: the configured behavior applies only when no transaction is set.
      aOrdersSelect5 = cmaOrdersSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
      Return aOrdersSelect5
   End Function


   ''' <summary>
   ''' IDisposable.Dispose override.
   ''' Disposes the command and the connection of the reader object.
   ''' </summary>
   Public Sub Dispose() Implements System.IDisposable.Dispose
      ' The flag makes Dispose run once; Close and repeated calls do nothing afterwards.
      If Not m_Disposed Then
         m_Disposed = True

         ' Close the datareader.
         Try
            ' The reader is closed only if Open marked it open, and always before the connection.
            If Not Me.m_Closed AndAlso Not aOrdersSelect5 Is Nothing Then
               Me.m_Closed = True
               aOrdersSelect5.Close()
            End If
         Finally
            ' Close the connection.
            Try
               If Not connDefault Is Nothing Then connDefault.Close()
            Finally
               ' Cleanup.
               Cleanup()
            End Try
         End Try
      End If
   End Sub

   ''' <summary>
   ''' Closes the reader object.
   ''' </summary>
   Public Sub Close()
      Me.Dispose()
   End Sub

   Protected Sub Cleanup()
      If Not dsDefault Is Nothing Then dsDefault.Dispose()
   End Sub

   Private Sub Initialize()
      Me.m_Disposed = False
      Me.m_Closed = False
      scmdbuf = ""
      If Transaction Is Nothing OrElse m_TransactionFromSlot Then
         ' Falls back to the transaction stored in the thread's named slot only when none was
         ' assigned, so a Transaction set before Open takes priority.
         Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
         m_TransactionFromSlot = True
      End If
   End Sub
   ' END GENERATED CODE

End Class
' ##SECTION## End of Dependencies
