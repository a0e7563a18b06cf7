''' <summary>
''' Reads ConstructionCodeID and ConstructionCodeDescription rows from the aConstructionCodes table,
''' either all of them in ID order or only those matching one ID, and returns a live data reader.
''' Each open call first tears down any earlier reader, connection and data store, then builds new
''' ones. It uses the Transaction set by the caller, or else the one held in the thread's named data
''' slot. After reading, the caller must call Close or Dispose, which closes the reader, then the
''' connection, then the data store.
''' </summary>
Public Class aConstructionCodesDataReader
Implements System.IDisposable

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread slot rather than the property setter,
    ''' so it is fetched again from the slot on the next open.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String
    Private Dispose_Or_Close_Disposed As Boolean
    Private Dispose_Or_Close_Closed As Boolean

    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection

    Private cmaConstructionCodesSelect5 As Deklarit.Data.ReadWriteCommand
    Private aConstructionCodesSelect5 As System.Data.IDataReader

    Private Sub init_reader()
        ' Releases the reader, connection and data store of a previous open before this object is
        ' reused.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        Dispose_Or_Close_Disposed = False
        ' Marked closed until a reader actually exists, so Dispose will not try to close a reader
        ' that was never opened.
        Dispose_Or_Close_Closed = True
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal daIncomingTransaction As System.Data.IDbTransaction)
            daCurrentTransaction = daIncomingTransaction
            ' An explicit transaction is kept across later opens instead of being replaced from
            ' the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As System.Data.IDataReader
        init_reader()
        Dispose_Or_Close_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaConstructionCodesSelect5 = connDefault.GetCommand("SELECT TM1.[ConstructionCodeID], TM1.[ConstructionCodeDescription] FROM [aConstructionCodes] TM1 WITH (NOLOCK) ORDER BY TM1.[ConstructionCodeID] ", False)

        ' Only when no transaction is in use does the configured reader behavior apply; inside a
        ' transaction the default behavior is used.
        aConstructionCodesSelect5 = cmaConstructionCodesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aConstructionCodesSelect5
    End Function

    Public Function OpenByConstructionCodeID(ByVal constructionCodeID As Long) As System.Data.IDataReader
        init_reader()
        Dispose_Or_Close_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaConstructionCodesSelect5 = connDefault.GetCommand("SELECT TM1.[ConstructionCodeID], TM1.[ConstructionCodeDescription] FROM [aConstructionCodes] TM1 WITH (NOLOCK) WHERE TM1.[ConstructionCodeID] = @ConstructionCodeID ORDER BY TM1.[ConstructionCodeID] ", False)
        ' The parameter is added only when the command has none, so no duplicate is created.
        If cmaConstructionCodesSelect5.IDbCommand.Parameters.Count = 0 Then
            cmaConstructionCodesSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConstructionCodeID", DbType.Int64))
        End If
        cmaConstructionCodesSelect5.SetParameter(0, constructionCodeID)
        aConstructionCodesSelect5 = cmaConstructionCodesSelect5.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        Return aConstructionCodesSelect5
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Dispose_Or_Close_Disposed Then Exit Sub
        Dispose_Or_Close_Disposed = True

        Try
            ' The reader is closed only if it was opened and not already closed.
            If Not Dispose_Or_Close_Closed AndAlso Not aConstructionCodesSelect5 Is Nothing Then
                Dispose_Or_Close_Closed = True
                aConstructionCodesSelect5.Close()
            End If
        Finally
            ' The nested Finally blocks ensure the connection is closed and the data store
            ' disposed even if closing the reader throws.
            Try
                If Not connDefault Is Nothing Then connDefault.Close()
            Finally
                Cleanup()
            End Try
        End Try
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    Protected Sub Cleanup()
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        Dispose_Or_Close_Disposed = False
        Dispose_Or_Close_Closed = False
        scmdbuf = ""
        ' The slot flag must be set after the assignment, because the Transaction setter resets it
        ' to False.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
