' Reads rows of the aSpools table from SQL Server: all rows, the rows with one SpoolID, or the
' rows with one JobID. It can also delete every row of a job. Each public call first runs
' init_reader, which disposes whatever the previous call left open, picks up the transaction and
' builds a fresh DataStore, so one instance holds one open reader at a time. A returned
' IDataReader stays tied to this object's connection. Callers read it and then call Close or
' Dispose, which close the reader, then the connection, then the DataStore.
Option Explicit On

Imports Deklarit.Data
Imports System.Data

Public Class aSpoolsDataReader
    Implements IDisposable

    ''' <summary>
    ''' Transaction passed to each connection; Nothing means the command runs outside a transaction.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot rather than from the
    ''' Transaction setter, so Initialize refreshes it from the slot on every call; a value assigned
    ''' by the caller is kept until replaced.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String


    Private m_Disposed As Boolean
    ''' <summary>
    ''' Dispose closes aSpoolsSelect6 only while this is False; init_reader leaves it True and only
    ''' the Open methods clear it, so DeleteByJobID never closes a reader.
    ''' </summary>
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaSpoolsSelect6 As ReadWriteCommand
    Private aSpoolsSelect6 As IDataReader
    Private cmaSpoolsDelete2 As ReadWriteCommand

    Public Sub New()
    End Sub

    Private Sub init_reader()

        ' Releases the reader, connection and DataStore of the previous call before they are
        ' replaced, so calling any public method again closes a reader this instance returned
        ' earlier.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaSpoolsSelect6 = connDefault.GetCommand( _
            "SELECT TM1.[SpoolID], TM1.[SpoolNumber], TM1.[SpoolDate], TM1.[" & _
                "SpoolNote], TM1.[SpoolStatusID], TM1.[SpoolRevision], TM1.[Spool" & _
                "Drawing], TM1.[SpoolIsHydroRequired], TM1.[SpoolHydroType], TM1.[SpoolIsSurfaceRe" & _
                "quired], TM1.[SpoolSurfaceType], TM1.[SpoolIsPWHTRequired], TM1.[SpoolPWHTType], " & _
                "TM1.[SpoolCompletedDate], TM1.[SpoolHasHistory], TM1.[SpoolIsVisualCheck], TM1.[J" & _
                "obID] FROM [aSpools] TM1 WITH (NOLOCK) ORDER BY TM1.[SpoolID] ", False)

        ' Outside a transaction the configured reader behaviour is used, inside one
        ' CommandBehavior.Default. NOLOCK lets the query return uncommitted rows; rows come back
        ' in SpoolID order.
        aSpoolsSelect6 = cmaSpoolsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aSpoolsSelect6

    End Function

    Public Function OpenBySpoolID(ByVal spoolID As Long) As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaSpoolsSelect6 = connDefault.GetCommand( _
            "SELECT TM1.[SpoolID], TM1.[SpoolNumber], TM1.[SpoolDate], TM1.[" & _
                "SpoolNote], TM1.[SpoolStatusID], TM1.[SpoolRevision], TM1.[Spool" & _
                "Drawing], TM1.[SpoolIsHydroRequired], TM1.[SpoolHydroType], TM1.[SpoolIsSurfaceRe" & _
                "quired], TM1.[SpoolSurfaceType], TM1.[SpoolIsPWHTRequired], TM1.[SpoolPWHTType], " & _
                "TM1.[SpoolCompletedDate], TM1.[SpoolHasHistory], TM1.[SpoolIsVisualCheck], TM1.[J" & _
                "obID] FROM [aSpools] TM1 WITH (NOLOCK) WHERE TM1.[SpoolID] = @SpoolID ORDER BY T" & _
                "M1.[SpoolID] ", False)

        ' Adds @SpoolID only when the command has no parameters yet, so a command that already
        ' carries one does not get a second; SetParameter then fills position 0.
        If cmaSpoolsSelect6.IDbCommand.Parameters.Count = 0 Then

            cmaSpoolsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@SpoolID", DbType.Int64))

        End If

        cmaSpoolsSelect6.SetParameter(0, spoolID)

        aSpoolsSelect6 = cmaSpoolsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aSpoolsSelect6

    End Function

    Public Function OpenByJobID(ByVal jobID As Long) As IDataReader
        init_reader()

        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaSpoolsSelect6 = connDefault.GetCommand( _
            "SELECT TM1.[SpoolID], TM1.[SpoolNumber], TM1.[SpoolDate], TM1.[" & _
                "SpoolNote], TM1.[SpoolStatusID], TM1.[SpoolRevision], TM1.[Spool" & _
                "Drawing], TM1.[SpoolIsHydroRequired], TM1.[SpoolHydroType], TM1.[SpoolIsSurfaceRe" & _
                "quired], TM1.[SpoolSurfaceType], TM1.[SpoolIsPWHTRequired], TM1.[SpoolPWHTType], " & _
                "TM1.[SpoolCompletedDate], TM1.[SpoolHasHistory], TM1.[SpoolIsVisualCheck], TM1.[J" & _
                "obID] FROM [aSpools] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[" & _
                "SpoolID] ", False)

        ' Same guard as in OpenBySpoolID, here for @JobID at position 0.
        If cmaSpoolsSelect6.IDbCommand.Parameters.Count = 0 Then

            cmaSpoolsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        End If

        cmaSpoolsSelect6.SetParameter(0, jobID)

        aSpoolsSelect6 = cmaSpoolsSelect6.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aSpoolsSelect6

    End Function

    Public Function DeleteByJobID(ByVal jobID As Long) As Integer
        init_reader()

        Dim rowsAffected As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaSpoolsDelete2 = connDefault.GetCommand( _
            "DELETE FROM [aSpools]  WHERE [JobID] = @JobID", False)

        If cmaSpoolsDelete2.IDbCommand.Parameters.Count = 0 Then

            cmaSpoolsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))

        End If

        cmaSpoolsDelete2.SetParameter(0, jobID)

        ' Returns the count reported by ExecuteStmt, for example 0 when the job has no spools; the
        ' connection stays open until Close or Dispose.
        rowsAffected = cmaSpoolsDelete2.ExecuteStmt()

        Return rowsAffected

    End Function

    Sub Dispose() Implements IDisposable.Dispose
        ' Repeated calls do nothing once the flag is set; init_reader clears it again before
        ' reuse.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not (m_Closed OrElse aSpoolsSelect6 Is Nothing) Then
                    m_Closed = True
                    aSpoolsSelect6.Close()

                End If
            Finally
                ' The nested Finally blocks make the connection close and the DataStore disposal
                ' run even when closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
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
        If Not dsDefault Is Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' Example: with no transaction assigned, the slot value (possibly Nothing) is taken and
        ' the flag set, so the next call reads the slot again; after a caller assigns Transaction,
        ' the flag is False and that value is kept.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Threading.Thread.GetData(Threading.Thread. _
                        GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
                    IDbTransaction)
            ' Must come after the assignment, because the Transaction setter has just cleared this
            ' flag.
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
