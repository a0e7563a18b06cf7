' Opens forward-only readers over the aProcedures table, returning either every row or the row
' matching one ProcedureID, ordered by ProcedureID and read WITH (NOLOCK). Each Open call first
' tears down any earlier DataStore, takes a transaction from the thread's named data slot unless
' one was set through Transaction, then builds a new DataStore, connection and command and returns
' the live reader. Dispose or Close closes the reader, then the connection, then disposes the
' DataStore, each step in a Finally so a failure in one still runs the next.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Threading
Imports Deklarit.Data

Public Class aProceduresDataReader : Implements IDisposable

#Region "Private Members Variables"

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot rather than the Transaction setter;
    ''' only then does Initialize reload it from the slot on each open.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private scmdbuf As String

    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection

#Region "Command Declarations"

    Private cmaProceduresSelect5 As ReadWriteCommand

#End Region
#Region "Reader Declarations"

    Private aProceduresSelect5 As IDataReader

#End Region

#End Region

#Region "Constructors"

    Public Sub New()
    End Sub

    Private Sub init_reader()
        ' Reusing the object disposes the previous reader, connection and DataStore before
        ' replacing them; on the first call dsDefault is Nothing, so nothing is closed.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        dsDefault = new DataStore(new SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = false
        m_Closed = true
    End Sub
#End Region

#Region "Properties"

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
#End Region

#Region "Functions -- Select"

    Public Function Open() As IDataReader
        Call init_reader()
        ' Marking the reader open lets Dispose close the reader created below.
        m_Closed = false
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaProceduresSelect5 = connDefault.GetCommand("SELECT TM1.[ProcedureID], TM1.[ProcedureDescription], TM1.[ProcedureIsActive] FROM [aProcedures] TM1 WITH (NOLOCK) ORDER BY TM1.[ProcedureID] ", false)
        ' With no transaction the configured ReaderCommandBehavior is used; inside a transaction
        ' CommandBehavior.Default is used.
        aProceduresSelect5 = cmaProceduresSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior)) 
        Return aProceduresSelect5
    End Function
    Public Function OpenByProcedureID(ByVal procedureID As Int64) As IDataReader
        Call init_reader()
        m_Closed = false
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmaProceduresSelect5 = connDefault.GetCommand("SELECT TM1.[ProcedureID], TM1.[ProcedureDescription], TM1.[ProcedureIsActive] FROM [aProcedures] TM1 WITH (NOLOCK) WHERE TM1.[ProcedureID] = @ProcedureID ORDER BY TM1.[ProcedureID] ", false)
        ' The parameter is added only when the command has none, and SetParameter then fills index
        ' 0 with the requested ID.
        if (cmaProceduresSelect5.IDbCommand.Parameters.Count = 0) Then
            cmaProceduresSelect5.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@ProcedureID", System.Data.DbType.Int64))
        end if
        cmaProceduresSelect5.SetParameter(0, procedureID)
        aProceduresSelect5 = cmaProceduresSelect5.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior)) 
        Return aProceduresSelect5
    End Function

#End Region

#Region "IDisposable.Dispose"

Public Sub Dispose() Implements IDisposable.Dispose
    If Not m_Disposed Then
        ' The flag is set before closing, so a second Dispose or Close does nothing.
        m_Disposed = True
        Try
            If Not m_Closed AndAlso Not aProceduresSelect5 Is Nothing Then
                m_Closed = true
                aProceduresSelect5.Close()
            End If
        Finally
            Try
                If Not connDefault Is Nothing Then connDefault.Close()
            Finally
                If Not dsDefault Is Nothing Then Cleanup()
            End Try
        End Try
    End If
End Sub

Public Sub Close()
    Call Dispose()
End Sub


#End Region

#Region "Private Functions"

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""

        ' A transaction set through the property is kept; otherwise the slot value is read again
        ' on every open, even when it is now Nothing.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region

End Class
