' Reads rows of the aNDTRequest table (all rows, one NDTRequestID, or all rows for a WeldID) and
' deletes rows by WeldID. Every public operation starts with init_reader, which releases any live
' DataStore and connection, runs Initialize to pick up the thread's transaction, and builds a new
' DataStore. The open methods hand back a reader that this object still owns. Close or Dispose
' then closes that reader, the connection and the DataStore, in that order.
Option Explicit On 

Imports System.Threading
Imports Deklarit.Data
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection


#Region "   Data Access Component "


'<Begin Code Section ("Module")>
''' <summary>
''' Provides Data Access Methods - Class aNDTRequestDataReader
''' MultiTier Generation
''' Compatible architecure
''' </summary>
''' <remarks></remarks>
Public Class aNDTRequestDataReader
    Implements IDisposable

    Dim daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's named data slot rather than the Transaction
    ''' setter. Initialize re-reads the slot only in that case, so a transaction set explicitly
    ''' survives later calls.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Dim scmdbuf As String
    Dim m_Disposed As Boolean
    ''' <summary>
    ''' True means no open reader needs closing. DeleteByWeldID never clears it, so Dispose then
    ''' closes only the connection and the DataStore.
    ''' </summary>
    Dim m_Closed As Boolean
    Dim dsDefault As DataStore
    Dim connDefault As ReadWriteConnection
    Dim cmaNDTRequestSelect6 As ReadWriteCommand
    Dim aNDTRequestSelect6 As System.Data.IDataReader
    Dim cmaNDTRequestDelete2 As ReadWriteCommand

#Region "Transaction Support & Connection declaration"
    Private Sub init_reader()
        ' This skips disposal on the first call, when nothing has been created yet, and after an
        ' explicit Dispose, so resources are not released twice.
        If Not m_Disposed AndAlso Not (dsDefault Is Nothing) AndAlso Not (connDefault Is Nothing) Then
            Dispose()
        End If
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Initialize clears both flags, so they are set again here. A Dispose before any reader is
        ' opened then skips closing aNDTRequestSelect6.
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            ' Clearing the slot flag makes Initialize keep this value. Initialize itself goes
            ' through this setter and then sets the flag back to True.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
#End Region


    '<Begin Code Section ("agClass")>
    Public Function Open() As System.Data.IDataReader
        ' Each call releases the previous DataStore, connection and reader, then builds new ones
        ' and replaces the connection and command fields.
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaNDTRequestSelect6 = connDefault.GetCommand("SELECT TM1.[NDTRequestID], TM1.[NDTRequestIsComplete], TM1.[NDTRequestDate], TM1.[NDTRequestIsCancelled], TM1.[NDTRequestComment], TM1.[NDTRequestWeldNo], TM1.[NDTRequestSpoolNo], TM1.[NDTRequestDrawing], TM1.[NDTRequestOD], TM1.[NDTRequestWT], TM1.[NDTRequestMaterial], TM1.[NDTRequestWPS], TM1.[NDTRequestWelderCode], TM1.[NDTRequestWeldPass], TM1.[NDTRequestNDTType], TM1.[NDTRequestJobID], TM1.[NDTRequestLocation], TM1.[NDTRequestVisual], TM1.[NDTRequestProductionTest], TM1.[NDTRequestCode], TM1.[NDTRequestType], TM1.[WeldID] FROM [aNDTRequest] TM1 WITH (NOLOCK) ORDER BY TM1.[NDTRequestID] ", False)
        ' Configuration.ReaderCommandBehavior is used only when no transaction is active; inside a
        ' transaction, CommandBehavior.Default is used.
        aNDTRequestSelect6 = cmaNDTRequestSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aNDTRequestSelect6
    End Function

    Public Function OpenByNDTRequestID(ByVal nDTRequestID As Long) As System.Data.IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaNDTRequestSelect6 = connDefault.GetCommand("SELECT TM1.[NDTRequestID], TM1.[NDTRequestIsComplete], TM1.[NDTRequestDate], TM1.[NDTRequestIsCancelled], TM1.[NDTRequestComment], TM1.[NDTRequestWeldNo], TM1.[NDTRequestSpoolNo], TM1.[NDTRequestDrawing], TM1.[NDTRequestOD], TM1.[NDTRequestWT], TM1.[NDTRequestMaterial], TM1.[NDTRequestWPS], TM1.[NDTRequestWelderCode], TM1.[NDTRequestWeldPass], TM1.[NDTRequestNDTType], TM1.[NDTRequestJobID], TM1.[NDTRequestLocation], TM1.[NDTRequestVisual], TM1.[NDTRequestProductionTest], TM1.[NDTRequestCode], TM1.[NDTRequestType], TM1.[WeldID] FROM [aNDTRequest] TM1 WITH (NOLOCK) WHERE TM1.[NDTRequestID] = @NDTRequestID ORDER BY TM1.[NDTRequestID] ", False)
        ' The count check keeps a reused command from getting a second @NDTRequestID parameter.
        ' SetParameter(0, ...) relies on it sitting at index 0.
        If cmaNDTRequestSelect6.IDbCommand.Parameters.Count = 0 Then
            cmaNDTRequestSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@NDTRequestID", DbType.Int64))
        End If
        cmaNDTRequestSelect6.SetParameter(0, nDTRequestID)

        aNDTRequestSelect6 = cmaNDTRequestSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aNDTRequestSelect6
    End Function

    Public Function OpenByWeldID(ByVal weldID As Long) As System.Data.IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaNDTRequestSelect6 = connDefault.GetCommand("SELECT TM1.[NDTRequestID], TM1.[NDTRequestIsComplete], TM1.[NDTRequestDate], TM1.[NDTRequestIsCancelled], TM1.[NDTRequestComment], TM1.[NDTRequestWeldNo], TM1.[NDTRequestSpoolNo], TM1.[NDTRequestDrawing], TM1.[NDTRequestOD], TM1.[NDTRequestWT], TM1.[NDTRequestMaterial], TM1.[NDTRequestWPS], TM1.[NDTRequestWelderCode], TM1.[NDTRequestWeldPass], TM1.[NDTRequestNDTType], TM1.[NDTRequestJobID], TM1.[NDTRequestLocation], TM1.[NDTRequestVisual], TM1.[NDTRequestProductionTest], TM1.[NDTRequestCode], TM1.[NDTRequestType], TM1.[WeldID] FROM [aNDTRequest] TM1 WITH (NOLOCK) WHERE TM1.[WeldID] = @WeldID ORDER BY TM1.[NDTRequestID] ", False)
        ' The same guard as in OpenByNDTRequestID, here for @WeldID at index 0.
        If cmaNDTRequestSelect6.IDbCommand.Parameters.Count = 0 Then
            cmaNDTRequestSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
        End If
        cmaNDTRequestSelect6.SetParameter(0, weldID)

        aNDTRequestSelect6 = cmaNDTRequestSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aNDTRequestSelect6
    End Function

    ''' <summary>
    ''' Returns the number of deleted rows as reported by ExecuteStmt. For example, a weld with
    ''' three requests gives 3, and a WeldID with no rows gives 0. No reader is opened, so nothing
    ''' is left to read.
    ''' </summary>
    Public Function DeleteByWeldID(ByVal weldID As Long) As Integer
        init_reader()

        Dim rowsAffected As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        cmaNDTRequestDelete2 = connDefault.GetCommand("DELETE FROM [aNDTRequest]  WHERE [WeldID] = @WeldID", False)

        If cmaNDTRequestDelete2.IDbCommand.Parameters.Count = 0 Then
            cmaNDTRequestDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@WeldID", DbType.Int64))
        End If

        cmaNDTRequestDelete2.SetParameter(0, weldID)

        rowsAffected = cmaNDTRequestDelete2.ExecuteStmt

        Return rowsAffected
    End Function


#Region "Dispose Method"
    ''' <summary>
    ''' The first thing set is m_Disposed, so repeat calls do nothing. The nested Finally blocks
    ''' still close the connection and run Cleanup if closing the reader throws. The connDefault
    ''' field is not cleared here, and the m_Disposed flag is what stops init_reader from closing it
    ''' again.
    ''' </summary>
    Sub Dispose() Implements System.IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not (m_Closed) AndAlso Not (aNDTRequestSelect6 Is Nothing) Then
                    m_Closed = True
                    aNDTRequestSelect6.Close()
                End If
            Finally
                Try
                    If Not (connDefault Is Nothing) Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub
#End Region


#Region "Close Method"
    ''' <summary>
    ''' After Close, the next Open, OpenBy or DeleteByWeldID call rebuilds everything through
    ''' init_reader, so the object can be reused.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub
#End Region


#Region "Cleanup"

    Protected Sub Cleanup()
        If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
    End Sub
#End Region

#Region "Initialize"

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' A transaction that is Nothing, or one taken from the slot earlier, is replaced by
        ' whatever the current thread holds in the DeklaritTransaction slot. If that slot is
        ' empty, commands run with no transaction.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
#End Region '<End Code Section ("Module")>

End Class

#End Region
