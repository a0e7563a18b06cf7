' Reads rows of the xCompanies table, either all of them or filtered by CompanyID or
' CompanyTypeID, always ordered by CompanyID, and deletes rows by CompanyTypeID. Each open or
' delete call goes through init_reader, which disposes the previous call's reader, connection and
' data store before building new ones. A reader returned earlier therefore becomes unusable once
' the next call is made. The transaction is resolved again on every call, from the Transaction
' property if set, else from the thread's named data slot.
Option Strict On
Option Explicit On 

Imports Deklarit.Data
Imports System
Imports System.Data
Imports System.Data.SqlTypes

''' <summary>
''' Each open or delete call first closes what the previous call opened, then builds a new data
''' store and connection, so one instance serves one reader or delete at a time.
''' </summary>
Public Class xCompaniesDataReader
    Implements IDisposable
 
    ''' <summary>
    ''' Setting it pins the transaction for later calls. Reading it returns the transaction resolved
    ''' by the last call, which may come from the thread slot when none was set.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            m_UserTransaction = value
            daCurrentTransaction = value
        End Set
    End Property
    
    Private daCurrentTransaction As IDbTransaction
    Private m_UserTransaction As IDbTransaction
    Private scmdbuf As String
    
    Private m_Disposed As Boolean
    Private m_Closed As Boolean
    Private dsDefault As DataStore
    Private connDefault As ReadWriteConnection 
    Private cmxCompaniesSelect6 As ReadWriteCommand 
    Private xCompaniesSelect6 As IDataReader
    Private cmxCompaniesDelete2 As ReadWriteCommand 

    Sub New()
    End Sub

    Private Sub init_reader()
        ' On the first call dsDefault is Nothing, so nothing is disposed. After an earlier call,
        ' m_Disposed is False, so the earlier reader, connection and data store really get
        ' released here.
        If dsDefault IsNot Nothing Then Dispose()
	Initialize()
        ' The following sequence of code statements initializes the datastore object
        ' according to your Persistence Layer configuration settings.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	m_Disposed = False
	' The reader starts out marked closed, so after a delete, which opens no reader, Dispose won't
	' close a stale one. The open methods set this back to False.
	m_Closed = True
    End Sub


 

    Public Function Open() As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' NOLOCK reads without taking shared locks, so rows from uncommitted transactions can
        ' appear in the results.
        cmxCompaniesSelect6 = connDefault.GetCommand("SELECT TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], TM1.[CompanyWebsite], TM1.[CompanyEmail], TM1.[CompanyTypeID] FROM [xCompanies] TM1 WITH (NOLOCK) ORDER BY TM1.[CompanyID] ", False)
        ' Outside a transaction the configured reader behavior applies. Inside one,
        ' CommandBehavior.Default is used instead.
        xCompaniesSelect6 = cmxCompaniesSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), System.Data.CommandBehavior)) 
        Return xCompaniesSelect6
    End Function

    Public Function OpenByCompanyID(ByVal companyID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxCompaniesSelect6 = connDefault.GetCommand("SELECT TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], TM1.[CompanyWebsite], TM1.[CompanyEmail], TM1.[CompanyTypeID] FROM [xCompanies] TM1 WITH (NOLOCK) WHERE TM1.[CompanyID] = @CompanyID ORDER BY TM1.[CompanyID] ", False)
        ' The parameter is added only when the command has none yet. Its value is then always set
        ' at index 0, the single parameter this query uses.
        If cmxCompaniesSelect6.IDbCommand.Parameters.Count = 0 Then
	    cmxCompaniesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyID", DbType.Int64))
	End If
	cmxCompaniesSelect6.SetParameter(0, companyID)       
        xCompaniesSelect6 = cmxCompaniesSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), System.Data.CommandBehavior)) 
        Return xCompaniesSelect6
    End Function

    Public Function OpenByCompanyTypeID(ByVal companyTypeID As Long) As IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxCompaniesSelect6 = connDefault.GetCommand("SELECT TM1.[CompanyID], TM1.[CompanyCode], TM1.[CompanyName], TM1.[CompanyABN], TM1.[CompanyDate], TM1.[CompanyIsActive], TM1.[CompanyNote], TM1.[CompanyWebsite], TM1.[CompanyEmail], TM1.[CompanyTypeID] FROM [xCompanies] TM1 WITH (NOLOCK) WHERE TM1.[CompanyTypeID] = @CompanyTypeID ORDER BY TM1.[CompanyID] ", False)
        If cmxCompaniesSelect6.IDbCommand.Parameters.Count = 0 Then
	    cmxCompaniesSelect6.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
	End If
	cmxCompaniesSelect6.SetParameter(0, companyTypeID)       
        ' A type ID that no company has gives a reader with no rows, not an error.
        xCompaniesSelect6 = cmxCompaniesSelect6.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), System.Data.CommandBehavior)) 
        Return xCompaniesSelect6
    End Function

    Public Function DeleteByCompanyTypeID(ByVal companyTypeID As Long) As Integer
        init_reader()
        Dim AffectedRows As Integer = 0
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        cmxCompaniesDelete2 = connDefault.GetCommand("DELETE FROM [xCompanies]  WHERE [CompanyTypeID] = @CompanyTypeID", False)
        If cmxCompaniesDelete2.IDbCommand.Parameters.Count = 0 Then
	    cmxCompaniesDelete2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@CompanyTypeID", DbType.Int64))
	End If
	cmxCompaniesDelete2.SetParameter(0, companyTypeID)       
        ' The returned count is the number of deleted rows, for example 0 when no company has that
        ' type.
        AffectedRows = cmxCompaniesDelete2.ExecuteStmt()
        DeleteByCompanyTypeID = AffectedRows
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag is set before any cleanup, so a second Dispose or Close does nothing, even if
        ' closing the reader throws.
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not m_Closed AndAlso xCompaniesSelect6 IsNot Nothing Then
                    m_Closed = True
                    xCompaniesSelect6.Close()
                End If
            Finally
                ' The nested Finally blocks make the connection close and the data store disposal
                ' run even when the step before them fails.
                Try
                    If connDefault IsNot Nothing Then connDefault.Close()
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
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub

    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        ' An explicitly set Transaction takes priority. The thread-slot transaction is used only
        ' when none was set.
        daCurrentTransaction = m_UserTransaction
        If daCurrentTransaction Is Nothing Then
            daCurrentTransaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        End If
    End Sub
End Class
