' Reads and deletes rows of the aParts table through a Deklarit DataStore, building a fresh
' DataStore and connection on each call. Every public query or delete starts with init_reader. It
' tears down the previous call's reader, connection and DataStore through Dispose, resolves the
' transaction in Initialize, then creates a new SQL Server DataStore. The Open methods return the
' live reader, and the instance keeps a reference so Dispose can close it. The Delete methods
' return a row count and leave their connection open until the next call or Dispose.
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports Deklarit.Data
Imports Deklarit.Security
Imports System.Security.Principal
Imports System.Threading

''' <summary>
''' Returns raw readers over the aParts table. The caller owns each returned reader and must call
''' Close or Dispose to release the connection and the DataStore. Every call first closes those of
''' the previous call, so only one reader per instance is open at a time.
''' </summary>
Public Class aPartsDataReader
     Implements IDisposable
    ''' <summary>
    ''' Passed to GetReadWriteConnection on each call; it is either the value assigned through
    ''' Transaction or the one read from the thread slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private scmdbuf As String
    Private m_Disposed As Boolean

     'Local storage for close flag
    Private m_Closed As Boolean

    ' True when daCurrentTransaction was taken from the thread slot rather than assigned
    Private m_AmbientTransaction As Boolean

	Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaPartsSelect7 As ReadWriteCommand
    ''' <summary>
    ''' Holds the last reader handed out so Dispose can close it; any later call on this instance
    ''' therefore closes a reader the caller may still be using.
    ''' </summary>
    Private aPartsSelect7 As IDataReader

    Private cmaPartsDelete2 As ReadWriteCommand

    Private cmaPartsDelete3 As ReadWriteCommand

     Public Sub New()
     End Sub

	Private Sub init_reader()
        ' Dispose does nothing when m_Disposed is already True, as it is after the caller's own
        ' Close, so a reused instance is not disposed twice.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
         Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Starts as closed so the Delete methods, which never open a reader, leave Dispose with no
        ' reader to close; the Open methods flip this to False.
        m_Closed = True
	End Sub

    ''' <summary>
    ''' Set this before calling Open or Delete to use an explicit transaction. When it is left
    ''' Nothing, Initialize adopts the thread's current ambient transaction on each call.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            ' Marks the transaction as explicit so Initialize stops replacing it with the thread's
            ' ambient one.
            Me.m_AmbientTransaction = False
        End Set

        Get
            Transaction = Me.daCurrentTransaction
        End Get

    End Property

     Public Function Open() As IDataReader
	   Me.init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' WITH (NOLOCK) reads without taking shared locks, so rows written by uncommitted
        ' transactions can appear in the result.
        cmaPartsSelect7 = connDefault.GetCommand("SELECT TM1.[PartID], TM1.[PartNumber], TM1.[PartName], TM1.[PartDescription], TM1.[PartIsActive], TM1.[PartLastPurchasePrice], TM1.[PartLastPurchaseDate], TM1.[PartMYOBNumber], TM1.[PartQuantityOnHand], TM1.[PartMainCategory], TM1.[PartSubCategory1], TM1.[PartSubCategory2], TM1.[PartSubCategory3], TM1.[PartSubCategory4], TM1.[PartSubCategory5], TM1.[PartBatchNumberRequired], TM1.[PartHeatCertRequired], TM1.[PartSupplierCardRecordID], TM1.[PartCategoryID], TM1.[MeasureUnitID] FROM [aParts] TM1 WITH (NOLOCK) ORDER BY TM1.[PartID] ", False)
        ' The configured reader behavior applies only when no transaction is in use; inside a
        ' transaction, Default is passed, so closing the reader does not close the connection the
        ' transaction still needs.
        aPartsSelect7 = cmaPartsSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
	   Return aPartsSelect7
	End Function

    Public Function OpenByPartID(ByVal partID As Int64) As IDataReader
        Me.init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaPartsSelect7 = connDefault.GetCommand("SELECT TM1.[PartID], TM1.[PartNumber], TM1.[PartName], TM1.[PartDescription], TM1.[PartIsActive], TM1.[PartLastPurchasePrice], TM1.[PartLastPurchaseDate], TM1.[PartMYOBNumber], TM1.[PartQuantityOnHand], TM1.[PartMainCategory], TM1.[PartSubCategory1], TM1.[PartSubCategory2], TM1.[PartSubCategory3], TM1.[PartSubCategory4], TM1.[PartSubCategory5], TM1.[PartBatchNumberRequired], TM1.[PartHeatCertRequired], TM1.[PartSupplierCardRecordID], TM1.[PartCategoryID], TM1.[MeasureUnitID] FROM [aParts] TM1 WITH (NOLOCK) WHERE TM1.[PartID] = @PartID ORDER BY TM1.[PartID] ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' @PartID does not get a duplicate; SetParameter(0) then fills that first slot.
        If cmaPartsSelect7.IDbCommand.Parameters.Count = 0 Then cmaPartsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartID", System.Data.DbType.Int64))
        cmaPartsSelect7.SetParameter(0, partID)
        aPartsSelect7 = cmaPartsSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
        Return aPartsSelect7
    End Function

    Public Function OpenByMeasureUnitID(ByVal measureUnitID As Int64) As IDataReader
        Me.init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaPartsSelect7 = connDefault.GetCommand("SELECT TM1.[PartID], TM1.[PartNumber], TM1.[PartName], TM1.[PartDescription], TM1.[PartIsActive], TM1.[PartLastPurchasePrice], TM1.[PartLastPurchaseDate], TM1.[PartMYOBNumber], TM1.[PartQuantityOnHand], TM1.[PartMainCategory], TM1.[PartSubCategory1], TM1.[PartSubCategory2], TM1.[PartSubCategory3], TM1.[PartSubCategory4], TM1.[PartSubCategory5], TM1.[PartBatchNumberRequired], TM1.[PartHeatCertRequired], TM1.[PartSupplierCardRecordID], TM1.[PartCategoryID], TM1.[MeasureUnitID] FROM [aParts] TM1 WITH (NOLOCK) WHERE TM1.[MeasureUnitID] = @MeasureUnitID ORDER BY TM1.[PartID] ", False)
        If cmaPartsSelect7.IDbCommand.Parameters.Count = 0 Then cmaPartsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", System.Data.DbType.Int64))
        cmaPartsSelect7.SetParameter(0, measureUnitID)
        aPartsSelect7 = cmaPartsSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
        Return aPartsSelect7
    End Function

    Public Function OpenByPartCategoryID(ByVal partCategoryID As Int64) As IDataReader
        Me.init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaPartsSelect7 = connDefault.GetCommand("SELECT TM1.[PartID], TM1.[PartNumber], TM1.[PartName], TM1.[PartDescription], TM1.[PartIsActive], TM1.[PartLastPurchasePrice], TM1.[PartLastPurchaseDate], TM1.[PartMYOBNumber], TM1.[PartQuantityOnHand], TM1.[PartMainCategory], TM1.[PartSubCategory1], TM1.[PartSubCategory2], TM1.[PartSubCategory3], TM1.[PartSubCategory4], TM1.[PartSubCategory5], TM1.[PartBatchNumberRequired], TM1.[PartHeatCertRequired], TM1.[PartSupplierCardRecordID], TM1.[PartCategoryID], TM1.[MeasureUnitID] FROM [aParts] TM1 WITH (NOLOCK) WHERE TM1.[PartCategoryID] = @PartCategoryID ORDER BY TM1.[PartID] ", False)
        If cmaPartsSelect7.IDbCommand.Parameters.Count = 0 Then cmaPartsSelect7.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", System.Data.DbType.Int64))
        cmaPartsSelect7.SetParameter(0, partCategoryID)
        aPartsSelect7 = cmaPartsSelect7.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
        Return aPartsSelect7
    End Function

    ''' <summary>
    ''' Returns the number of rows removed. For example, 3 parts in category 12 give a return of 3,
    ''' and an unmatched ID gives 0.
    ''' </summary>
    Public Function DeleteByPartCategoryID(ByVal partCategoryID As Int64) As Integer
        Me.init_reader()
        Dim rowsAffected As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaPartsDelete2 = connDefault.GetCommand("DELETE FROM [aParts]  WHERE [PartCategoryID] = @PartCategoryID", False)
        If cmaPartsDelete2.IDbCommand.Parameters.Count = 0 Then cmaPartsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", System.Data.DbType.Int64))
        cmaPartsDelete2.SetParameter(0, partCategoryID)
        ' No reader is opened here; the connection stays open until Close, Dispose or the next
        ' call on this instance.
        rowsAffected = cmaPartsDelete2.ExecuteStmt()
        Return rowsAffected
    End Function

    Public Function DeleteByMeasureUnitID(ByVal measureUnitID As Int64) As Integer
        Me.init_reader()
        Dim rowsAffected As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaPartsDelete3 = connDefault.GetCommand("DELETE FROM [aParts]  WHERE [MeasureUnitID] = @MeasureUnitID", False)
        If cmaPartsDelete3.IDbCommand.Parameters.Count = 0 Then cmaPartsDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", System.Data.DbType.Int64))
        cmaPartsDelete3.SetParameter(0, measureUnitID)
        rowsAffected = cmaPartsDelete3.ExecuteStmt()
        Return rowsAffected
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Setting the flag first makes repeated calls do nothing until Initialize clears it again.
        If Not Me.m_Disposed Then
            Me.m_Disposed = True

            ' The nested Try/Finally blocks make sure the connection is closed and the DataStore
            ' disposed even when closing the reader throws.
            Try
                If Not (m_Closed OrElse Me.aPartsSelect7 Is Nothing) Then
                    ' Marked closed before Close is attempted, so a failing Close is not retried
                    ' by a later Dispose.
                    Me.m_Closed = True
                    Me.aPartsSelect7.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub
    Public Sub Close()
        ' Same teardown as Dispose; the instance can still be reused because each call
        ' re-initializes it.
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()

        Me.m_Disposed = False
        Me.m_Closed = False

        Me.scmdbuf = ""

        ' The thread slot is consulted only when no transaction was assigned or the current one
        ' came from the slot. An empty slot leaves Transaction Nothing and the flag True, so the
        ' next call checks the slot again.
        If (Me.Transaction Is Nothing OrElse Me.m_AmbientTransaction) Then
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' Must follow the assignment above, because the Transaction setter resets this flag to
            ' False.
            Me.m_AmbientTransaction = True
        End If
    End Sub

End Class
