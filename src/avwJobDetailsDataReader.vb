' Opens a forward-only IDataReader over the job detail rows for one job ID, from aJobs joined to
' xCompanies, ordered by the Order list and narrowed by Filter. Open first disposes whatever an
' earlier Open left behind. init_reader then resets state, resolves the transaction and creates a
' new DataStore, after which the connection, command and reader are made and the reader is
' returned to the caller. Dispose, or Close, which calls it, closes the reader and the connection
' and disposes the DataStore, and the m_Disposed flag limits that to once per Open.
Option Strict On
Imports Deklarit.Data
Imports System.Data
Imports Deklarit.Data.Configuration
Imports System.Collections
Imports System.Resources
Imports System.Data.SqlClient

Public Class avwJobDetailsDataReader
	Implements IDisposable


	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Public Property [Transaction]() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

#Region " Private types "

	' order by
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

#End Region

#Region " Hidden Enums "

	' available attributes
	Public Enum Attribute
		JobID = 0
		JobNumber
		JobDescription
		CompanyName
	End Enum

	Private ReadOnly Shared attributeNames() As String = { _
																	 "TM1.[JobID]", _
																 "TM1.[JobNumber]", _
																 "TM1.[JobDescription]", _
																 "T2.[CompanyName]"}

#End Region

	''' <summary>
	''' Only sets the default JobID ascending order; no DataStore exists until Open, so Dispose
	''' before any Open has nothing to close.
	''' </summary>
	Public Sub New()
		Init_order_Ajobs()
		' set order strings for fills
		orderString = avwJobDetailsDataReader.GetOrderString(Me.Order, True)
		reverseOrderString = avwJobDetailsDataReader.GetOrderString(Me.Order, False)
    End Sub

    Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmaJobsSelect3 As ReadWriteCommand
	Private aJobsSelect3 As IDataReader
	Private scmdbuf As String
	Private m_WhereString As String
	''' <summary>
	''' Guards Dispose against running twice for one Open; Initialize resets it so the next Open can
	''' be disposed again.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	Private Sub init_reader()
		Initialize()
		' set order strings for fills
		orderString = avwJobDetailsDataReader.GetOrderString(Me.Order, True)
		reverseOrderString = avwJobDetailsDataReader.GetOrderString(Me.Order, False)

		' A new DataStore is made for each Open, because Dispose ends the previous one through
		' Cleanup.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True

	End Sub
	Public Function Open( _
		ByVal lngJobID As Long _
		) As IDataReader
		' Reopening disposes the previous reader, connection and store, so a reader returned by an
		' earlier Open is closed.
		If dsDefault IsNot Nothing Then Dispose()
		aJobsSelect3 = Nothing
		connDefault = Nothing
		init_reader()

		m_Closed = False
		' Opened after init_reader, so a transaction taken from the thread slot is already in
		' place.
		connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)

		m_WhereString = " WHERE " + filterString + "  TM1.[JobID] = @lngJobID"


		'create the command
		Me.scmdbuf = "SELECT " + _
			   "TM1.[JobID], " + _
			   "TM1.[JobNumber], " + _
			   "TM1.[JobDescription], " + _
			   "T2.[CompanyName], " + _
			   "TM1.[CompanyID] " + _
			   "FROM ([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID])" + _
			   m_WhereString + _
			   " " + _
			   orderString + _
			   "  "
		cmaJobsSelect3 = connDefault.GetCommand(scmdbuf, False)

		' set the SQL statement and add parameters if not yet added
		With cmaJobsSelect3
			If .IDbCommand.Parameters.Count = 0 Then
				.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
			End If
			' set parameter values
			.SetParameter(0, lngJobID)
			' Without a transaction the reader runs with Configuration.ReaderCommandBehavior, and
			' inside one with CommandBehavior.Default; the check reads the field after Initialize
			' may have filled it from the thread slot.
			.ErrorMask = .ErrorMask Or ErrorMask.NoRowsAffected
			' execute the query
			aJobsSelect3 = .ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, _
			 Configuration.ReaderCommandBehavior, _
			 CommandBehavior.Default), CommandBehavior))
		End With
		' The caller reads from this reader until Close or Dispose, which also closes the
		' connection and disposes the store.
		Return aJobsSelect3
	End Function

	''' <summary>
	''' The nested Finally blocks make the connection close run even if closing the reader throws,
	''' and make Cleanup run even if closing the connection throws.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			'IDbTransaction handle if supplied, otherwise close the object
			Try
				If aJobsSelect3 IsNot Nothing Then aJobsSelect3.Close()
			Finally
				Try
					' need to catch case where client doesn't call in the same transaction.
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

    ''' <summary>
    ''' Builds the text the same way as the adapter's GetOrderString: DESC goes on each item whose
    ''' direction differs from AscendingOrder, and an empty list yields an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim AttributeOrder As OrderAttribute
        Dim ReturnedOrderString As String = ""
        Dim Separator1 As String = ""
        Dim Separator2 As String
        If (ListOrder.Count > 0) Then
            Separator1 = " ORDER BY "
        End If

        For Each AttributeOrder In ListOrder
            If AttributeOrder.OrderAttributeAscending = AscendingOrder Then
                ReturnedOrderString &= Separator1 & " " & AttributeOrder.OrderAttributeString
            Else
                ReturnedOrderString &= Separator1 & " " & AttributeOrder.OrderAttributeString & " DESC"
            End If
            Separator1 = ", "
        Next
        Return ReturnedOrderString
    End Function
    Private orderArray As ArrayList
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
	' filter string
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	' order string
	Private orderString As String
	Private reverseOrderString As String
    ''' <summary>
    ''' Must be set before Open; the derived filterString sits between WHERE and the job ID
    ''' condition, and when Filter was never set it adds no text.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Ajobs()
        Me.Order = New ArrayList()
        Me.Order.Add(New OrderAttribute(Attribute.JobID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function
#Region "class private members : cleanup"
    ''' <summary>
    ''' Checks for Nothing because Dispose can run before any Open has created the DataStore.
    ''' </summary>
    Protected Sub Cleanup()
        ' IDbTransaction handle if supplied, otherwise close the object
        ' Close Data Access objects, etc.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
#End Region

#Region "class private members : initialize"
    Private Sub Initialize()
        ' Variables needed for Open and Close
        m_Disposed = False
        m_Closed = False
        Me.scmdbuf = ""
        Me.m_WhereString = ""

		' An explicit Transaction wins. Otherwise the transaction is taken from the thread's named
		' data slot, read again on each later Open call.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			' Set after the assignment above, because the Transaction setter clears this flag.
			m_TransactionFromSlot = True
		End If

	End Sub
#End Region
End Class
