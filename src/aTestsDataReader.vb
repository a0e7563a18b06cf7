Imports Deklarit.Data
''' <summary>
''' Reads aTests rows through DeKlarit; the caller must Close or Dispose the instance to release
''' the reader and connection.
''' </summary>
Public Class aTestsDataReader
	Implements IDisposable
	' -------- Transaction ----------------------------------------------------------------------------------------------
       ''' <summary>
       ''' The transaction used by the DALC. However CType(Transaction, DeklaritTransaction) is recommended insead for obtaining the DeklaritTransaction.
       ''' </summary>
       ''' <value></value>
       ''' <remarks>Is copied from DeklaritTransaction.ADotNetTransaction</remarks>
       Public Property Transaction() As IDbTransaction
           Get
               Return daCurrentTransaction
           End Get
           Set(ByVal value As IDbTransaction)
               daCurrentTransaction = value
               m_TransactionFromSlot = False
           End Set
       End Property

#Region "Implementation specific"
	''' <summary>
	''' Is copied from DeklaritTransaction.ADotNetTransaction
	''' </summary>
	''' <remarks></remarks>
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean

	''' <summary>
	''' The command buffer for the SqlCommand Class 
	''' </summary>
	''' <remarks></remarks>
       Private scmdbuf As String

#End Region

#Region "Do-dispose-pattern"
	Private m_Disposed As Boolean
       ''' <summary>
       ''' Releases all Command objects that were created by this object. 
       ''' </summary>
       ''' <remarks>Implementation of the do-dispose pattern</remarks>
       Public Sub Dispose() Implements IDisposable.Dispose
           Dim proceed As Boolean
           ' Dispose runs its body only on the first call; later calls, including through Close,
           ' do nothing.
           proceed = Not m_Disposed
           If proceed Then
               m_Disposed = True

               Try
                   ' The reader is closed only once, and only if an Open call produced one.
                   If m_Closed OrElse aTestsSelect6 Is Nothing Then
                       proceed = False
                   Else
                       proceed = True
                   End If
                   If proceed Then
                       m_Closed = True
                       ' The reader is closed before the connection it reads from.
                       aTestsSelect6.Close()
                   End If
               Finally
                   Try
                       ' The connection is closed in a Finally so it is released even when
                       ' closing the reader throws, and Cleanup runs even when closing the
                       ' connection throws.
                       If connDefault IsNot Nothing Then connDefault.Close()
                   Finally
                       Cleanup()
                   End Try
               End Try
           End If
       End Sub

       ''' <summary>
       ''' Closes this instance. Same as <see cref="Dispose"></see>
       ''' </summary>
       ''' <remarks></remarks>
       Public Sub Close()
           Dispose()
       End Sub

       ''' <summary>
       ''' Clean up any resources being used
       ''' </summary>
       ''' <remarks>Implementation of the do-dispose pattern</remarks>
       Protected Sub Cleanup()
           If dsDefault IsNot Nothing Then dsDefault.Dispose()
       End Sub

#End Region

#Region "Constructors"

       ''' <summary>
       ''' Contstructor for the class (public constructor) 
       ''' </summary>
       ''' <remarks></remarks>
       Public Sub New()
           MyBase.New()
       End Sub

       ''' <summary>
       ''' Contstructor for the class on some transaction
       ''' </summary>
       ''' <remarks></remarks>
       Private Sub Initialize()
           m_Disposed = False
           m_Closed = False
           scmdbuf = ""
           ' Without an explicit transaction, the one stored in the thread's DeklaritTransaction
           ' data slot is picked up, so an ongoing transaction on the same thread is joined
           ' automatically.
           If Transaction Is Nothing OrElse m_TransactionFromSlot Then
               Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
               m_TransactionFromSlot = True
           End If
       End Sub

#End Region

       ''' <summary>
       ''' Among other purposes useful for setting up database synonyms, stored procedures...on a related database
       ''' </summary>
       ''' <remarks></remarks>
       Private Sub init_reader()
           Dispose()
           Initialize()
           dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
           m_Disposed = False
           ' Marked closed until a reader is actually opened, so Dispose after only a delete
           ' skips closing a reader that never existed but still closes the connection.
           m_Closed = True
       End Sub

	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As ReadWriteConnection
       Private cmaTestsSelect6 As ReadWriteCommand
       Private aTestsSelect6 As System.Data.IDataReader
       Private cmaTestsDelete2 As ReadWriteCommand
       Private m_Closed As Boolean

       ''' <summary>
       ''' Opens the data reader returning all elements.
       ''' </summary>
       ''' <returns>A System.Data.DataReader of all the elements</returns>
       ''' <remarks></remarks>
       Public Function Open() As System.Data.IDataReader
           init_reader()
           m_Closed = False
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           ' NOLOCK lets this read see rows not yet committed by other transactions; rows come
           ' sorted by TestID.
           cmaTestsSelect6 = connDefault.GetCommand("SELECT TM1.[TestID], TM1.[TestDescription], TM1.[TestWeldType], TM1.[TestTypeID] FROM [aTests] TM1 WITH (NOLOCK) ORDER BY TM1.[TestID] ", False)
           ' Inside a transaction CommandBehavior.Default is used, so closing the reader leaves
           ' the shared connection open for the transaction; otherwise the configured reader
           ' behavior applies.
           aTestsSelect6 = cmaTestsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

           Return aTestsSelect6
       End Function

       ''' <summary>
       ''' Opens the data reader returning elements based on the TestID.
       ''' </summary>
       ''' <param name="testID">TestID</param>
       ''' <returns>A System.Data.DataReader of the corresponding elements</returns>
       ''' <remarks></remarks>
       Public Function OpenByTestID(ByVal testID As Long) As System.Data.IDataReader
           init_reader()
           m_Closed = False
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           cmaTestsSelect6 = connDefault.GetCommand("SELECT TM1.[TestID], TM1.[TestDescription], TM1.[TestWeldType], TM1.[TestTypeID] FROM [aTests] TM1 WITH (NOLOCK) WHERE TM1.[TestID] = @TestID ORDER BY TM1.[TestID] ", False)
           ' The parameter is added only to a command that has none, so SetParameter(0, ...)
           ' always addresses @TestID as the single parameter.
           If cmaTestsSelect6.IDbCommand.Parameters.Count = 0 Then cmaTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestID", System.Data.DbType.Int64))
           cmaTestsSelect6.SetParameter(0, testID)
           aTestsSelect6 = cmaTestsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

           Return aTestsSelect6
       End Function

       ''' <summary>
       ''' Opens the data reader returning elements based on the TestTypeID.
       ''' </summary>
       ''' <param name="testTypeID">TestTypeID</param>
       ''' <returns>A System.Data.DataReader of the corresponding elements</returns>
       ''' <remarks></remarks>
       Public Function OpenByTestTypeID(ByVal testTypeID As Long) As System.Data.IDataReader
           init_reader()
           m_Closed = False
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           cmaTestsSelect6 = connDefault.GetCommand("SELECT TM1.[TestID], TM1.[TestDescription], TM1.[TestWeldType], TM1.[TestTypeID] FROM [aTests] TM1 WITH (NOLOCK) WHERE TM1.[TestTypeID] = @TestTypeID ORDER BY TM1.[TestID] ", False)
           ' Same rule as for @TestID: one parameter, set at index 0.
           If cmaTestsSelect6.IDbCommand.Parameters.Count = 0 Then cmaTestsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
           cmaTestsSelect6.SetParameter(0, testTypeID)
           aTestsSelect6 = cmaTestsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

           Return aTestsSelect6
       End Function

       ''' <summary>
       ''' Deletes based on the TestTypeID.
       ''' </summary>
       ''' <param name="testTypeID">TestTypeID</param>
       ''' <returns>Records affected</returns>
       ''' <remarks></remarks>
       Public Function DeleteByTestTypeID(ByVal testTypeID As Long) As Integer
           init_reader()
           Dim returnValue As Integer = 0
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           cmaTestsDelete2 = connDefault.GetCommand("DELETE FROM [aTests] " & " WHERE [TestTypeID] = @TestTypeID", False)
           If cmaTestsDelete2.IDbCommand.Parameters.Count = 0 Then cmaTestsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@TestTypeID", System.Data.DbType.Int64))
           cmaTestsDelete2.SetParameter(0, testTypeID)
           ' Returns the number of deleted rows, which is 0 when no test has this TestTypeID.
           returnValue = cmaTestsDelete2.ExecuteStmt
           Return returnValue
       End Function

End Class
