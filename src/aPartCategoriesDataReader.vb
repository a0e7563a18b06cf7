' Opens forward-only readers over the aPartCategories table, ordered by PartCategoryID, returning
' either every row or only the rows that match one PartCategoryID. Each Open call first runs
' init_reader. That releases any earlier reader and connection, takes the transaction from the
' thread's named data slot unless one was set explicitly, and builds a fresh DataStore. The caller
' consumes the returned IDataReader, then calls Close or Dispose. These close the reader, the
' connection and the DataStore in that order, with nested Finally blocks so later steps still run
' if an earlier one throws.
Option Strict Off
Option Explicit On


Imports Deklarit.Data
Imports Deklarit.EnterpriseLibrary.Security
Imports System.Data.SqlClient

Public Class aPartCategoriesDataReader
    Implements IDisposable

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread slot, so Initialize reloads it on
    ''' every open; a value assigned through Transaction clears this flag and is kept as given.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    'Connections 
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

    'Commands 
    Private cmaPartCategoriesSelect5 As ReadWriteCommand

    'Data Readers 
    Private aPartCategoriesSelect5 As IDataReader

    Public Sub New()
        MyBase.New()
    End Sub

    Private Sub init_reader()
        ' Reusing the object for a second open first disposes the previous reader and connection
        ' before dsDefault is replaced.
        If (Not m_Disposed) And (Not dsDefault Is Nothing) Then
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

        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        ' Marks the reader as open so that Dispose will close it.
        m_Closed = False


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaPartCategoriesSelect5 = connDefault.GetCommand("SELECT TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1 WITH (NOLOCK) ORDER BY TM1.[PartCategoryID] ", False)

        ' Outside a transaction the configured reader behavior is used; inside one,
        ' CommandBehavior.Default is used.
        aPartCategoriesSelect5 = cmaPartCategoriesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aPartCategoriesSelect5
    End Function

    Public Function OpenByPartCategoryID(ByVal partCategoryID As Int64) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaPartCategoriesSelect5 = connDefault.GetCommand("SELECT TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1 WITH (NOLOCK) WHERE TM1.[PartCategoryID] = @PartCategoryID ORDER BY TM1.[PartCategoryID] ", False)
        ' The parameter is added only when the command has none, so a command that already carries
        ' @PartCategoryID does not get a second one; SetParameter(0) then fills it.
        If cmaPartCategoriesSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaPartCategoriesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@PartCategoryID", DbType.Int64))
        End If
        cmaPartCategoriesSelect5.SetParameter(0, partCategoryID)
        aPartCategoriesSelect5 = cmaPartCategoriesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aPartCategoriesSelect5
    End Function


    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' This guard makes repeated Dispose or Close calls do nothing after the first.
        If m_Disposed = False Then
            m_Disposed = True

            Try
                If (Not m_Closed) And (Not aPartCategoriesSelect5 Is Nothing) Then
                    m_Closed = True
                    aPartCategoriesSelect5.Close()
                End If
            Finally
                Try
                    'Close Connections 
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
        Call Dispose()
    End Sub

    Protected Sub Cleanup()
        'Dispose Datastores 
        If Not dsDefault Is Nothing Then
            dsDefault.Dispose()
        End If

    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False

        scmdbuf = ""

        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' The Transaction setter has just cleared the flag, so it is set again here to mark
            ' the value as coming from the slot.
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
