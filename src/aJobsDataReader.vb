' Reads rows of the aJobs table as forward-only data readers, either all rows or only those
' matching one column, and deletes rows matched on the same kinds of columns. Every public Open
' and Delete method starts with init_reader. That step tears down any earlier datastore,
' connection and reader, resolves the transaction, and builds a fresh DataStore. The method then
' gets a connection, builds its SQL command, binds one Int64 parameter at index 0 and executes it.
' A returned reader stays tied to this object's connection, so it must be consumed before the next
' Open or Delete call. Close or Dispose then shuts the reader, the connection and the datastore in
' that order.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Deklarit
Imports Deklarit.Data

''' <summary>
''' Holds at most one live reader and connection at a time, because each Open or Delete call
''' replaces the fields used by the previous one.
''' </summary>
Public Class aJobsDataReader
    Implements IDisposable

    ' **************************************************************************
    '   Public Properties 
    ' **************************************************************************
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction was read from the thread data slot rather than assigned
    ''' through the Transaction property.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Assigning a transaction clears the slot flag, so Initialize keeps that transaction on later
    ''' calls instead of re-reading the thread slot.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    ' *************************************************************************
    ' Declarations
    ' *************************************************************************
    Private scmdbuf As String
    Private m_Disposed As Boolean
    ''' <summary>
    ''' Dispose closes the reader only while this is False. Only the Open methods clear it;
    ''' init_reader sets it again, so a Delete call leaves it set.
    ''' </summary>
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection
    Private cmaJobsSelect9 As ReadWriteCommand
    ''' <summary>
    ''' The reader handed back to callers; this object still closes it in Dispose.
    ''' </summary>
    Private aJobsSelect9 As Data.IDataReader
    Private cmaJobsDelete2 As ReadWriteCommand
    Private cmaJobsDelete3 As ReadWriteCommand
    Private cmaJobsDelete4 As ReadWriteCommand
    Private cmaJobsDelete5 As ReadWriteCommand


    ''' <summary>
    ''' Runs at the start of every public query and delete method, so each call works against a
    ''' newly built DataStore.
    ''' </summary>
    Private Sub init_reader()
        ' Releases the previous call's reader, connection and datastore. If Close was already
        ' called, m_Disposed is True and Dispose skips this work.
        If Not dsDefault Is Nothing Then Dispose()
        Me.Initialize()
        ' The datastore is given the same transaction slot name that Initialize reads from.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Resets the disposed flag after the new datastore exists, so a later Dispose releases it.
        m_Disposed = False
        ' Starts out closed so Dispose does not try to close a reader left over from the earlier
        ' call; the Open methods clear this once they are about to create one.
        m_Closed = True
    End Sub
    ''' <summary>
    ''' Returns every aJobs row, ordered by ascending JobID.
    ''' </summary>
    Public Function Open() As Data.IDataReader


        init_reader()
        m_Closed = False

        ' The connection is obtained with the resolved transaction, either the one set explicitly
        ' or the one taken from the thread slot.
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' WITH (NOLOCK) reads without taking shared locks, so rows written by uncommitted
        ' transactions can appear in the results.
        cmaJobsSelect9 = connDefault.GetCommand( _
            "SELECT TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], " & _
            "TM1.[JobOrderNumber], TM1.[JobDescription], TM1.[JobDate], " & _
            "TM1.[JobNote], TM1.[JobContactID], TM1.[JobPhone], " & _
            "TM1.[JobEmail], TM1.[SupervisorID], TM1.[JobRequestSurfaceTest], " & _
            "TM1.[JobSurfaceTestType], TM1.[JobRequestHydroTest], " & _
            "TM1.[JobHydroTestType], TM1.[StatusID], " & _
            "TM1.[ConstructionCodeID], TM1.[MaterialID], TM1.[CompanyID] " & _
            "FROM [aJobs] TM1 WITH (NOLOCK) " & _
            "ORDER BY TM1.[JobID] ", False)

        ' IIf returns Object, so CType is needed under Option Strict. Outside a transaction the
        ' configured reader behavior is used; inside one, CommandBehavior.Default is used.
        aJobsSelect9 = cmaJobsSelect9.ExecuteReader( _
            CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return aJobsSelect9
    End Function

    Public Function OpenByJobID(ByVal jobID As Long) As Data.IDataReader


        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaJobsSelect9 = connDefault.GetCommand( _
            "SELECT TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], " & _
            "TM1.[JobOrderNumber], TM1.[JobDescription], TM1.[JobDate], " & _
            "TM1.[JobNote], TM1.[JobContactID], TM1.[JobPhone], " & _
            "TM1.[JobEmail], TM1.[SupervisorID], TM1.[JobRequestSurfaceTest], " & _
            "TM1.[JobSurfaceTestType], TM1.[JobRequestHydroTest], " & _
            "TM1.[JobHydroTestType], TM1.[StatusID], " & _
            "TM1.[ConstructionCodeID], TM1.[MaterialID], TM1.[CompanyID] " & _
            "FROM [aJobs] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[JobID] = @JobID " & _
            "ORDER BY TM1.[JobID] ", False)

        ' The parameter is added only when the command has none, which avoids adding a second
        ' copy; SetParameter then relies on it being at index 0.
        If cmaJobsSelect9.IDbCommand.Parameters.Count = 0 Then
            cmaJobsSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@JobID", System.Data.DbType.Int64))
        End If
        ' Binds the value at position 0, the only parameter in this query.
        cmaJobsSelect9.SetParameter(0, jobID)

        aJobsSelect9 = cmaJobsSelect9.ExecuteReader( _
            CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return aJobsSelect9
    End Function

    ''' <summary>
    ''' Same shape as OpenByJobID but filtered on CompanyID; OpenByCompanyID(42) yields the
    ''' company-42 jobs in JobID order.
    ''' </summary>
    Public Function OpenByCompanyID(ByVal companyID As Long) As Data.IDataReader


        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaJobsSelect9 = connDefault.GetCommand( _
            "SELECT TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], " & _
            "TM1.[JobOrderNumber], TM1.[JobDescription], TM1.[JobDate], " & _
            "TM1.[JobNote], TM1.[JobContactID], TM1.[JobPhone], " & _
            "TM1.[JobEmail], TM1.[SupervisorID], TM1.[JobRequestSurfaceTest], " & _
            "TM1.[JobSurfaceTestType], TM1.[JobRequestHydroTest], " & _
            "TM1.[JobHydroTestType], TM1.[StatusID], " & _
            "TM1.[ConstructionCodeID], TM1.[MaterialID], TM1.[CompanyID] " & _
            "FROM [aJobs] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[CompanyID] = @CompanyID " & _
            "ORDER BY TM1.[JobID] ", False)

        If cmaJobsSelect9.IDbCommand.Parameters.Count = 0 Then
            cmaJobsSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", System.Data.DbType.Int64))
        End If
        cmaJobsSelect9.SetParameter(0, companyID)

        aJobsSelect9 = cmaJobsSelect9.ExecuteReader( _
            CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return aJobsSelect9
    End Function

    ''' <summary>
    ''' Filters on MaterialID, with the same connection, parameter and reader handling as the other
    ''' Open methods.
    ''' </summary>
    Public Function OpenByMaterialID(ByVal materialID As Long) As Data.IDataReader


        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaJobsSelect9 = connDefault.GetCommand( _
            "SELECT TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], " & _
            "TM1.[JobOrderNumber], TM1.[JobDescription], TM1.[JobDate], " & _
            "TM1.[JobNote], TM1.[JobContactID], TM1.[JobPhone], " & _
            "TM1.[JobEmail], TM1.[SupervisorID], TM1.[JobRequestSurfaceTest], " & _
            "TM1.[JobSurfaceTestType], TM1.[JobRequestHydroTest], " & _
            "TM1.[JobHydroTestType], TM1.[StatusID], " & _
            "TM1.[ConstructionCodeID], TM1.[MaterialID], TM1.[CompanyID] " & _
            "FROM [aJobs] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[MaterialID] = @MaterialID " & _
            "ORDER BY TM1.[JobID] ", False)

        If cmaJobsSelect9.IDbCommand.Parameters.Count = 0 Then
            cmaJobsSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaterialID", System.Data.DbType.Int64))
        End If
        cmaJobsSelect9.SetParameter(0, materialID)

        aJobsSelect9 = cmaJobsSelect9.ExecuteReader( _
            CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return aJobsSelect9
    End Function

    ''' <summary>
    ''' Filters on ConstructionCodeID, with the same connection, parameter and reader handling as
    ''' the other Open methods.
    ''' </summary>
    Public Function OpenByConstructionCodeID(ByVal constructionCodeID As Long) As Data.IDataReader


        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaJobsSelect9 = connDefault.GetCommand( _
            "SELECT TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], " & _
            "TM1.[JobOrderNumber], TM1.[JobDescription], TM1.[JobDate], " & _
            "TM1.[JobNote], TM1.[JobContactID], TM1.[JobPhone], " & _
            "TM1.[JobEmail], TM1.[SupervisorID], TM1.[JobRequestSurfaceTest], " & _
            "TM1.[JobSurfaceTestType], TM1.[JobRequestHydroTest], " & _
            "TM1.[JobHydroTestType], TM1.[StatusID], " & _
            "TM1.[ConstructionCodeID], TM1.[MaterialID], TM1.[CompanyID] " & _
            "FROM [aJobs] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[ConstructionCodeID] = @ConstructionCodeID " & _
            "ORDER BY TM1.[JobID] ", False)

        If cmaJobsSelect9.IDbCommand.Parameters.Count = 0 Then
            cmaJobsSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConstructionCodeID", System.Data.DbType.Int64))
        End If
        cmaJobsSelect9.SetParameter(0, constructionCodeID)

        aJobsSelect9 = cmaJobsSelect9.ExecuteReader( _
            CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return aJobsSelect9
    End Function

    ''' <summary>
    ''' Filters on StatusID, with the same connection, parameter and reader handling as the other
    ''' Open methods.
    ''' </summary>
    Public Function OpenByStatusID(ByVal statusID As Long) As Data.IDataReader


        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaJobsSelect9 = connDefault.GetCommand( _
            "SELECT TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], " & _
            "TM1.[JobOrderNumber], TM1.[JobDescription], TM1.[JobDate], " & _
            "TM1.[JobNote], TM1.[JobContactID], TM1.[JobPhone], " & _
            "TM1.[JobEmail], TM1.[SupervisorID], TM1.[JobRequestSurfaceTest], " & _
            "TM1.[JobSurfaceTestType], TM1.[JobRequestHydroTest], " & _
            "TM1.[JobHydroTestType], TM1.[StatusID], " & _
            "TM1.[ConstructionCodeID], TM1.[MaterialID], TM1.[CompanyID] " & _
            "FROM [aJobs] TM1 WITH (NOLOCK) " & _
            "WHERE TM1.[StatusID] = @StatusID " & _
            "ORDER BY TM1.[JobID] ", False)

        If cmaJobsSelect9.IDbCommand.Parameters.Count = 0 Then
            cmaJobsSelect9.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID", System.Data.DbType.Int64))
        End If
        cmaJobsSelect9.SetParameter(0, statusID)

        aJobsSelect9 = cmaJobsSelect9.ExecuteReader( _
            CType(IIf(Me.daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        Return aJobsSelect9
    End Function

    ''' <summary>
    ''' Deletes every aJobs row with the given StatusID. The connection opened here stays open until
    ''' Close, Dispose or the next call's init_reader.
    ''' </summary>
    Public Function DeleteByStatusID(ByVal statusID As Long) As Integer


        ' m_Closed stays True after this call, so a later Dispose closes only the connection and
        ' the datastore.
        init_reader()


        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaJobsDelete2 = connDefault.GetCommand( _
                "DELETE FROM [aJobs] " & _
                " WHERE [StatusID] = @StatusID", False)
        If cmaJobsDelete2.IDbCommand.Parameters.Count = 0 Then
            cmaJobsDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@StatusID", System.Data.DbType.Int64))
        End If
        cmaJobsDelete2.SetParameter(0, statusID)

        ' Returns the integer result of ExecuteStmt directly to the caller.
        Return cmaJobsDelete2.ExecuteStmt

    End Function

    ''' <summary>
    ''' Deletes rows by ConstructionCodeID, following the same steps as DeleteByStatusID.
    ''' </summary>
    Public Function DeleteByConstructionCodeID(ByVal constructionCodeID As Long) As Integer


        init_reader()


        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaJobsDelete3 = connDefault.GetCommand( _
                "DELETE FROM [aJobs] " & _
                " WHERE [ConstructionCodeID] = @ConstructionCodeID", False)
        If cmaJobsDelete3.IDbCommand.Parameters.Count = 0 Then
            cmaJobsDelete3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ConstructionCodeID", System.Data.DbType.Int64))
        End If
        cmaJobsDelete3.SetParameter(0, constructionCodeID)

        Return cmaJobsDelete3.ExecuteStmt

    End Function

    ''' <summary>
    ''' Deletes rows by MaterialID, following the same steps as DeleteByStatusID.
    ''' </summary>
    Public Function DeleteByMaterialID(ByVal materialID As Long) As Integer


        init_reader()


        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaJobsDelete4 = connDefault.GetCommand( _
                "DELETE FROM [aJobs] " & _
                " WHERE [MaterialID] = @MaterialID", False)
        If cmaJobsDelete4.IDbCommand.Parameters.Count = 0 Then
            cmaJobsDelete4.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@MaterialID", System.Data.DbType.Int64))
        End If
        cmaJobsDelete4.SetParameter(0, materialID)

        Return cmaJobsDelete4.ExecuteStmt

    End Function

    ''' <summary>
    ''' Deletes rows by CompanyID, following the same steps as DeleteByStatusID.
    ''' </summary>
    Public Function DeleteByCompanyID(ByVal companyID As Long) As Integer


        init_reader()


        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        cmaJobsDelete5 = connDefault.GetCommand( _
                "DELETE FROM [aJobs] " & _
                " WHERE [CompanyID] = @CompanyID", False)
        If cmaJobsDelete5.IDbCommand.Parameters.Count = 0 Then
            cmaJobsDelete5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", System.Data.DbType.Int64))
        End If
        cmaJobsDelete5.SetParameter(0, companyID)

        Return cmaJobsDelete5.ExecuteStmt

    End Function

    ''' <summary>
    ''' Repeated calls do nothing until init_reader clears m_Disposed again.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            ' The flag is set before any release work, so a failure part-way through does not
            ' cause a second attempt.
            m_Disposed = True
            Try
                ' The reader is closed only if an Open method ran since the last init_reader and
                ' actually produced one.
                If Not (m_Closed OrElse aJobsSelect9 Is Nothing) Then
                    m_Closed = True
                    aJobsSelect9.Close()
                End If
            Finally
                ' The nested Finally blocks make sure the connection is closed and Cleanup runs
                ' even when closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Close is the same operation as Dispose.
    ''' </summary>
    Public Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' Disposes the datastore that init_reader created. This runs last, after the reader and
    ''' connection are closed.
    ''' </summary>
    Protected Sub Cleanup()
        If Not Me.dsDefault Is Nothing Then Me.dsDefault.Dispose()
    End Sub


    ''' <summary>
    ''' Resolves the transaction for the coming call and clears the state flags.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        Me.scmdbuf = ""
        ' Re-reads the slot when no transaction is set or when the current one came from the slot.
        ' For example, once a thread's slot transaction changes, the next call picks up the new
        ' one; an explicitly assigned transaction is kept.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Assigning through the property clears m_TransactionFromSlot, so the next line must
            ' run after this one to mark the value as coming from the slot.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
End Class
