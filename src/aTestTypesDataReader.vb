' Opens forward-only readers over the aTestTypes table, returning either every row or the rows
' matching one TestTypeID, always ordered by TestTypeID. Each Open call runs init_reader first,
' which disposes any earlier DataStore and its reader, picks up the transaction, and builds a new
' DataStore. The transaction is either assigned through Transaction or taken from the thread's
' named data slot. Dispose, also reached through Close, closes the reader, then the connection,
' then the DataStore, each in a Finally so that a failure in one step still runs the next.
Imports Deklarit, Deklarit.Data
Imports System.Data
Imports System.Reflection.MethodBase
Imports System.Configuration
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports System.Threading
Imports System.Runtime.CompilerServices


Public Class aTestTypesDataReader
	Implements IDisposable

       Private daCurrentTransaction As IDbTransaction
       ''' <summary>
       ''' True when the current transaction was read from the thread slot, so Initialize re-reads
       ''' the slot on each open. A transaction assigned through the property is kept instead.
       ''' </summary>
       Private m_TransactionFromSlot As Boolean
       
       
       Dim scmdbuf As String
       Dim m_Disposed As Boolean
       Dim m_Closed As Boolean
       Dim dsDefault As DataStore
       Dim connDefault As ReadWriteConnection
       Dim cmaTestTypesSelect5 As ReadWriteCommand
       Dim aTestTypesSelect5 As IDataReader
       Public Sub New()
           MyBase.New()
       End Sub
       
       Private Sub init_reader()
           ' A second Open on the same instance releases the previous reader and connection here,
           ' so only the newest reader stays usable.
           If Not m_Disposed AndAlso Not dsDefault Is Nothing Then Dispose()
           Initialize()
           dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", RalroLix.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
           m_Disposed = False
           m_Closed = True
       End Sub

       Public Property Transaction() As IDbTransaction
           Get
               Return daCurrentTransaction
           End Get
           Set(ByVal Value As IDbTransaction)
               daCurrentTransaction = value
               m_TransactionFromSlot = False
           End Set
       End Property

       Public Function Open() As IDataReader
           init_reader()
           m_Closed = False
           connDefault = dsDefault.getReadWriteConnection(daCurrentTransaction)
           cmaTestTypesSelect5 = connDefault.GetCommand("SELECT TM1.[TestTypeID], TM1.[TestTypeDescription]" & _
" FROM [aTestTypes] TM1 WITH (NOLOCK) ORDER BY TM1.[TestTypeID] ", False)
           ' The configured reader behavior applies only when no transaction is in effect; inside
           ' a transaction CommandBehavior.Default is used.
           aTestTypesSelect5 = cmaTestTypesSelect5.executeReader(IIf(daCurrentTransaction Is Nothing, RalroLix.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
           Return aTestTypesSelect5
       End Function


       Public Function OpenByTestTypeID( _
               ByVal testTypeID As Int64) As IDataReader
           init_reader()
           m_Closed = False
           connDefault = dsDefault.getReadWriteConnection(daCurrentTransaction)
           cmaTestTypesSelect5 = connDefault.GetCommand("SELECT TM1.[TestTypeID], TM1.[TestTypeDescription]" & _
" FROM [aTestTypes] TM1 WITH (NOLOCK) WHERE TM1.[TestTypeID] = @TestTypeID" & _
" ORDER BY TM1.[TestTypeID] ", False)
           ' The parameter is added only when the command has none, so SetParameter(0, …) always
           ' targets @TestTypeID. For example, OpenByTestTypeID(5) binds 5.
           If cmaTestTypesSelect5.idbcommand.Parameters.Count = 0 Then cmaTestTypesSelect5.idbcommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
           cmaTestTypesSelect5.SetParameter(0, testTypeID)
           aTestTypesSelect5 = cmaTestTypesSelect5.executeReader(IIf(daCurrentTransaction Is Nothing, RalroLix.Configuration.ReaderCommandBehavior, CommandBehavior.Default))
           Return aTestTypesSelect5
       End Function
       
       Public Sub Dispose() Implements IDisposable.Dispose
           ' Setting m_Disposed first makes repeated Dispose or Close calls do nothing.
           If Not m_Disposed Then
               m_Disposed = True
               Try
                   If Not m_Closed AndAlso Not aTestTypesSelect5 Is Nothing Then
                       m_Closed = True
                       aTestTypesSelect5.Close()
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
       
       Public Sub [Close]()
           Dispose()
       End Sub
       
       Protected Sub Cleanup()
           If Not dsDefault Is Nothing Then dsDefault.Dispose()
       End Sub
       
       Private Sub Initialize()
           m_Disposed = False
           m_Closed = False
           scmdbuf = ""
           If Transaction Is Nothing OrElse m_TransactionFromSlot Then
               ' Assigning through the property clears m_TransactionFromSlot, so the flag must be
               ' set back to True afterwards.
               Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
               m_TransactionFromSlot = True
           End If
       End Sub
       
End Class
