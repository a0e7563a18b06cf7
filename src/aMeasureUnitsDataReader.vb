' Reads rows of the aMeasureUnits table (ID and description, ordered by ID) and returns them as an
' open IDataReader, either all rows or the rows matching one ID. Each open first releases any
' earlier store, connection and reader, then picks the transaction, builds a new DataStore and
' runs the query on a connection tied to that transaction. The caller reads the returned reader,
' then calls Close or Dispose, which closes the reader, the connection and the store in that
' order.
Imports System.Configuration
Imports Deklarit.Data
Imports Deklarit.Data.AwareAttributes
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports DeklaritDeploy
Imports Deklarit.Messaging
Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration


Public Class aMeasureUnitsDataReader
    Implements IDisposable
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's named data slot rather than the Transaction
    ''' setter, so Initialize may replace it on the next open.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed, m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaMeasureUnitsSelect5 As ReadWriteCommand
    Private aMeasureUnitsSelect5 As IDataReader

    ''' <summary>
    ''' Disposing first releases the previous open's reader and connection before the store is
    ''' replaced; m_Closed stays True until the caller sets it, so Dispose skips the reader if the
    ''' query never ran.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then
            Dispose()
            connDefault = Nothing
        End If
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)


        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property


    Public Function Open() As IDataReader

        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaMeasureUnitsSelect5 = connDefault.GetCommand("SELECT TM1.[MeasureUnitID], TM1.[MeasureUnitDescription] FROM [aMeasureUnits] TM1 WITH (NOLOCK) ORDER BY TM1.[MeasureUnitID] ", False)

        ' Outside a transaction the configured reader behavior is used; inside one,
        ' CommandBehavior.Default is forced instead.
        aMeasureUnitsSelect5 = cmaMeasureUnitsSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return aMeasureUnitsSelect5
    End Function

    Public Function OpenByMeasureUnitID(ByVal measureUnitID As Long) As IDataReader

        init_reader()
        m_Closed = False


        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaMeasureUnitsSelect5 = connDefault.GetCommand("SELECT TM1.[MeasureUnitID], TM1.[MeasureUnitDescription] FROM [aMeasureUnits] TM1 WITH (NOLOCK) WHERE TM1.[MeasureUnitID] = @MeasureUnitID ORDER BY TM1.[MeasureUnitID] ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' it gets no duplicate.
        If cmaMeasureUnitsSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaMeasureUnitsSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MeasureUnitID", DbType.Int64))
        End If
        cmaMeasureUnitsSelect5.SetParameter(0, measureUnitID)
        aMeasureUnitsSelect5 = cmaMeasureUnitsSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return aMeasureUnitsSelect5
    End Function


    Public Sub Dispose() Implements System.IDisposable.Dispose
        If (Not m_Disposed) Then
            m_Disposed = True
            ' Nested Finally blocks close the connection and run Cleanup even if closing the
            ' reader throws.
            Try
                If (Not (m_Closed) AndAlso (Not (aMeasureUnitsSelect5) Is Nothing)) Then
                    m_Closed = True
                    aMeasureUnitsSelect5.Close()
                End If
            Finally
                Try
                    If Not connDefault Is Nothing Then
                        connDefault.Close()
                    End If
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
        If Not dsDefault Is Nothing Then
            dsDefault.Dispose()
        End If
    End Sub
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' A transaction set through the property is kept, while a slot-sourced one is re-read on
        ' every open.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
