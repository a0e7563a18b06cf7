Imports System
Imports System.Data
Imports Deklarit.Data


''' <summary>
''' Opens a forward-only reader over the aProcesses table, ordered by ProcessID, and closes the
''' reader, the connection and the data store together on Close or Dispose.
''' </summary>
Public Class aProcessesDataReader
    Implements IDisposable

#Region " DataReader Initialization "

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection


    Public Sub New()
    End Sub

    Private Sub init_reader()

        If Not (dsDefault Is Nothing) Then Dispose()
        Initialize()

        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False


        'Section begin aProcessesDatareader.Cls$Properties$Cleanup
        ' Define cleanup code for class md_definition::aProcessesDatareader.Cls
        'Section end aProcessesDatareader.Cls$Properties$Cleanup


        ' Mark reader as closed
        m_Closed = True
    End Sub

    ''' <summary>
    ''' Set this before Open; Open reads it when choosing the connection and the command behavior.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        'Summary
        'Add the reader to the specified transaction in case of
        'transacted selects. Note that a LOAD/NEW command must
        'be used to instantiate a transacted reader.
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

#End Region

#Region " Select Command Declarations "

    Private cmaProcessesSelect5 As ReadWriteCommand
    Private aProcessesSelect5 As IDataReader

#End Region


#Region " Opening the reader "

    'Generated from procedure template - DataStore$_openDataReaderDetails

    Public Function Open() As IDataReader

        ' Each open builds a fresh DataStore, so the reader can be opened again after Close.
        init_reader()
        ' Mark reader as open
        m_Closed = False

        ' The query below reads WITH (NOLOCK), so rows that are not yet committed can be returned.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        'Database call range start GRxjang15f91 to GRixjbrg776f with file: C:\Program Files\Deklarit.com\Steel Data\SQLProcedureFiles\aProcessesSelect5.sql
        cmaProcessesSelect5 = connDefault.GetCommand( _
                "SELECT " _
                    & "TM1.[ProcessID], " _
                    & "TM1.[ProcessDescription], " _
                    & "TM1.[ProcessIsActive] " _
                & "FROM [aProcesses] TM1 WITH (NOLOCK) " _
                & "ORDER BY TM1.[ProcessID] ", _
                    False)
        'Database call range end GRxjang15f91 to GRixjbrg776f






        'Section begin aProcessesDatareader.Cls$Methods$Open
        ' Define actions at method open in class md_definition::aProcessesDatareader.Cls
        'Section end aProcessesDatareader.Cls$Methods$Open


        ' Retrieve the data
        aProcessesSelect5 = cmaProcessesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aProcessesSelect5
    End Function


    'Generated from procedure template - DataStore$_openDataReaderDetailsByPrimaryKey

    Public Function OpenByProcessID(ByVal processID As Int64) As IDataReader

        init_reader()
        ' Mark reader as open
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        'Database call range start GRxjang15f91 to GRixjbrg776f with file: C:\Program Files\Deklarit.com\Steel Data\SQLProcedureFiles\aProcessesSelect5.sql
        cmaProcessesSelect5 = connDefault.GetCommand( _
                "SELECT " _
                    & "TM1.[ProcessID], " _
                    & "TM1.[ProcessDescription], " _
                    & "TM1.[ProcessIsActive] " _
                & "FROM [aProcesses] TM1 WITH (NOLOCK) " _
                & "WHERE TM1.[ProcessID] = @ProcessID " _
                & "ORDER BY TM1.[ProcessID] ", _
                    False)
        'Database call range end GRxjang15f91 to GRixjbrg776f

        If cmaProcessesSelect5.IDbCommand.Parameters.Count = 0 Then
            ' The parameter is added only when the command has none, so a second call does not add
            ' a duplicate @ProcessID; index 0 below relies on it being the only one.
            cmaProcessesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcessID", DbType.Int64))
        End If
        cmaProcessesSelect5.SetParameter(0, processID)




        'Section begin aProcessesDatareader.Cls$Methods$OpenByPrimaryKey
        ' Define actions at method open in class md_definition::aProcessesDatareader.Cls
        'Section end aProcessesDatareader.Cls$Methods$OpenByPrimaryKey


        ' Retrieve the data
        aProcessesSelect5 = cmaProcessesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aProcessesSelect5
    End Function


#End Region


#Region " Disposing the reader "

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            ' Set first so that a second Dispose or Close does nothing, even if closing throws.
            m_Disposed = True
            Try
                'Section begin aProcessesDatareader.Cls$Properties$Dispose
                ' Define dispose of properties in class md_definition::aProcessesDatareader.Cls
                'Section end aProcessesDatareader.Cls$Properties$Dispose

                If (Not m_Closed) AndAlso (Not (aProcessesSelect5 Is Nothing)) Then
                    m_Closed = True
                    aProcessesSelect5.Close()
                End If

            Finally
                ' Nested Finally blocks: the connection is closed even if closing the reader
                ' fails, and the data store is disposed even if closing the connection fails.
                Try
                    If Not (connDefault Is Nothing) Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as Dispose.
    ''' </summary>
    Sub Close()
        Dispose()
    End Sub


#Region "Cleanup"
    Protected Sub Cleanup()
        'Generated from OO_Namespace template - DataStore$Class$_cleanupBody
        If Not (dsDefault Is Nothing) Then dsDefault.Dispose()

    End Sub
#End Region

#End Region


#Region "Initialize"
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' With no explicit transaction, this joins one stored in the current thread's named
            ' data slot, so selects run inside a transaction opened earlier on the same thread.
            Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot( _
                DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub
#End Region

End Class
