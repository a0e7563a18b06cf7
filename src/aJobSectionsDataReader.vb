' Reads and deletes rows of the aJobSections table on SQL Server through a Deklarit DataStore, and
' hands open IDataReaders back to the caller. Every public Open or Delete call first runs
' init_reader, which releases any earlier reader, connection and store, resolves the transaction,
' and builds a new DataStore. The caller reads the returned reader and then calls Close or
' Dispose, which closes the reader, then the connection, then disposes the store. Opening again on
' the same instance disposes the previous reader.
Option Strict On
Option Explicit On 

Imports System.Data
Imports System.Threading
Imports Deklarit.Data

Public Class aJobSectionsDataReader

    Implements IDisposable

    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was loaded from the thread's named data slot rather than set
    ''' through the Transaction property, so Initialize reloads it on every call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Dim scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaJobSectionsSelect6 As ReadWriteCommand
    Private aJobSectionsSelect6 As IDataReader

    Private cmaJobSectionsDelete2 As ReadWriteCommand

    Private Sub init_reader()
        If Not dsDefault Is Nothing Then
            ' Releases the previous call's reader, connection and store before new ones replace
            ' them; this is a no-op if Close already ran.
            Dispose()
            connDefault = Nothing
        End If
        Initialize()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        ' Marks that no reader is open. The Open methods then set it False, while DeleteByJobID
        ' leaves it True so that Dispose does not close a reader.
        m_Closed = True
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Transaction As IDbTransaction)
            daCurrentTransaction = Transaction
            ' An explicitly set transaction clears the slot flag, so later calls keep it instead
            ' of reloading from the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaJobSectionsSelect6 = connDefault.GetCommand("SELECT TM1.[JobSectionID], TM1.[JobSectionDescription], TM1.[JobSectionSelect], TM1.[JobID] FROM [aJobSections] TM1 WITH (NOLOCK) ORDER BY TM1.[JobSectionID] ", False)
        ' IIf evaluates both branches and returns Object, hence the CType under Option Strict. The
        ' configured ReaderCommandBehavior applies only when there is no transaction; otherwise
        ' CommandBehavior.Default is used.
        aJobSectionsSelect6 = cmaJobSectionsSelect6.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), System.Data.CommandBehavior))
        Return aJobSectionsSelect6
    End Function

    Public Function OpenByJobSectionID(ByVal jobSectionID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaJobSectionsSelect6 = connDefault.GetCommand("SELECT TM1.[JobSectionID], TM1.[JobSectionDescription], TM1.[JobSectionSelect], TM1.[JobID] FROM [aJobSections] TM1 WITH (NOLOCK) WHERE TM1.[JobSectionID] = @JobSectionID ORDER BY TM1.[JobSectionID] ", False)

        ' The parameter is added only when the command has none yet. SetParameter(0, ...) then
        ' fills it by position, which relies on this single parameter sitting at index 0.
        If cmaJobSectionsSelect6.IDbCommand.Parameters.Count = 0 Then
                  cmaJobSectionsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobSectionID", DbType.Int64))
        End If
        cmaJobSectionsSelect6.SetParameter(0, jobSectionID)
        aJobSectionsSelect6 = cmaJobSectionsSelect6.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), System.Data.CommandBehavior))
        Return aJobSectionsSelect6
    End Function

    Public Function OpenByJobID(ByVal jobID As Int64) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaJobSectionsSelect6 = connDefault.GetCommand("SELECT TM1.[JobSectionID], TM1.[JobSectionDescription], TM1.[JobSectionSelect], TM1.[JobID] FROM [aJobSections] TM1 WITH (NOLOCK) WHERE TM1.[JobID] = @JobID ORDER BY TM1.[JobSectionID] ", False)

        If cmaJobSectionsSelect6.IDbCommand.Parameters.Count = 0 Then
                  cmaJobSectionsSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaJobSectionsSelect6.SetParameter(0, jobID)
        aJobSectionsSelect6 = cmaJobSectionsSelect6.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), System.Data.CommandBehavior))
        Return aJobSectionsSelect6
    End Function

    Public Function DeleteByJobID(ByVal jobID As Int64) As Integer
        init_reader()
        Dim nRows As Integer = 0

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaJobSectionsDelete2 = connDefault.GetCommand("DELETE FROM [aJobSections]  WHERE [JobID] = @JobID", False)

        If cmaJobSectionsDelete2.IDbCommand.Parameters.Count = 0 Then
            cmaJobSectionsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", DbType.Int64))
        End If
        cmaJobSectionsDelete2.SetParameter(0, jobID)
        ' Returns the affected row count; for example, a job with three sections yields 3, and an
        ' unknown jobID yields 0.
        nRows = cmaJobSectionsDelete2.ExecuteStmt()

        Return nRows
    End Function

    ' Methods to implement IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose

        If Not m_Disposed Then
            m_Disposed = True
            ' IDisposable contract:
            ' Free any unmanaged resources and call the Dispose method
            ' for any owned objects that implement IDisposable.
            Try
                ' Each release step sits in a Finally, so a failure while closing the reader still
                ' closes the connection and disposes the store.
                If Not m_Closed AndAlso Not aJobSectionsSelect6 Is Nothing Then
                    m_Closed = True
                    aJobSectionsSelect6.Close()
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

    ' Initialization processing for a DataReader Object
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' Setting Transaction here clears m_TransactionFromSlot, so the next line sets it back to
        ' True. An empty slot leaves the transaction Nothing, and the query then runs without one.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
