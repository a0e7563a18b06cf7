' Reads MaterialID and MaterialDescription rows from the aMaterials table, ordered by MaterialID:
' either every row or only the row matching one ID. Each Open call first runs init_reader, which
' disposes a still-open earlier reader, takes the thread-slot transaction unless one was set
' explicitly, and builds a new data store. The caller reads the returned IDataReader, then calls
' Close or Dispose, which close the reader, then the connection, then the data store.
Imports System.Data.SqlClient
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Enterprise.Framework.Configuration.Provider
Imports Deklarit.Enterprise.Framework.Data
Imports Deklarit.Enterprise.Framework.Util
Imports Deklarit.Enterprise.Framework.Diagnostics
Imports System.Configuration


Public Class aMaterialsDataReader
    Implements IDisposable


    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot, so each open re-reads the slot; setting
    ''' Transaction explicitly clears it and keeps that transaction.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaMaterialsSelect5 As ReadWriteCommand
    Private aMaterialsSelect5 As IDataReader




    Private Sub init_reader()
        ' Closes a reader, connection and store left open by an earlier Open before new ones
        ' replace them.
        If Not IsNothing(Me.dsDefault) Then Me.Dispose()
        Me.Initialize()

        Me.dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True

    End Sub

    Public Property Transaction() As IDbTransaction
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
        m_Closed = False

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaMaterialsSelect5 = connDefault.GetCommand("SELECT TM1.[MaterialID], TM1.[MaterialDescription]" & _
    " FROM [aMaterials] TM1 WITH (NOLOCK)" & _
    " ORDER BY TM1.[MaterialID] ", False)


        ' Outside a transaction the configured reader behaviour applies; inside one
        ' CommandBehavior.Default is used.
        aMaterialsSelect5 = cmaMaterialsSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aMaterialsSelect5

    End Function

    Public Function OpenByMaterialID(ByVal materialID As Long) As IDataReader

        init_reader()
        m_Closed = False

        Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

        cmaMaterialsSelect5 = connDefault.GetCommand("SELECT TM1.[MaterialID], TM1.[MaterialDescription]" & _
    " FROM [aMaterials] TM1 WITH (NOLOCK)" & _
    " WHERE TM1.[MaterialID] = @MaterialID" & _
    " ORDER BY TM1.[MaterialID] ", False)

        ' Adds @MaterialID only when the command has no parameters, so it is never duplicated;
        ' SetParameter(0) fills that first slot.
        If cmaMaterialsSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaMaterialsSelect5.IDbCommand.Parameters.Add(Me.dsDefault.GetDbParameter("@MaterialID", System.Data.DbType.Int64))
        End If


        cmaMaterialsSelect5.SetParameter(0, materialID)

        aMaterialsSelect5 = cmaMaterialsSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aMaterialsSelect5

    End Function

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Marking disposed first makes repeated Close or Dispose calls do nothing; the nested
        ' Finally blocks still close the connection and dispose the store if closing the reader
        ' throws.
        If Not Me.m_Disposed Then
            Me.m_Disposed = True
            Try
                If Not Me.m_Closed AndAlso Not IsNothing(Me.aMaterialsSelect5) Then
                    Me.m_Closed = True
                    Me.aMaterialsSelect5.Close()
                End If
            Finally
                Try
                    If Not IsNothing(Me.connDefault) Then
                        Me.connDefault.Close()
                    End If
                Finally
                    Me.Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Me.Dispose()
    End Sub
#End Region

#Region " Private and Protected methods "
    Protected Sub Cleanup()
        If Not IsNothing(Me.dsDefault) Then
            Me.dsDefault.Dispose()
        End If
    End Sub

    Private Sub Initialize()
        Me.m_Disposed = False
        Me.m_Closed = False
        Me.scmdbuf = ""

        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Assigning through the property clears m_TransactionFromSlot, so the next line sets
            ' it back.
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True

        End If

    End Sub
#End Region



End Class
