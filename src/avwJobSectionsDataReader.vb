' Opens a forward-only IDataReader over aJobSections rows, filtered by job ID and ordered by Order
' when it has keys, through the DeKlarit data store. Open first calls init_reader, which disposes
' any earlier reader, connection and data store, resets state, resolves the transaction and
' creates a fresh data store. Open then composes the SELECT and executes it. After reading, the
' caller calls Close or Dispose on this object, which releases the reader, the connection and the
' data store in that order.
Option Strict Off
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System
Imports System.Data
Imports System.Configuration

Public Class avwJobSectionsDataReader
	Implements IDisposable

	''' <summary>
	''' Makes a repeated Dispose or Close do nothing.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean

	''' <summary>
	''' Only the order strings are prepared here; no data store exists until Open.
	''' </summary>
	Public Sub New()
		Init_order_Ajobsections()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary>
	''' First use has no data store, so nothing is disposed. A later Open releases the previous
	''' reader and connection before Initialize clears m_Disposed and a new data store replaces the
	''' old one.
	''' </summary>
	Private Sub init_reader()
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	''' <summary>
	''' An explicit assignment clears m_TransactionFromSlot, so Initialize stops replacing it with
	''' the thread-slot transaction.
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

	
    ''' <summary>
    ''' Each value indexes attributeNames, so the two must stay aligned.
    ''' </summary>
    Public Enum Attribute
JobSectionID = 0
JobSectionDescription = 1
JobSectionSelect = 2
End Enum

	Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
	
	Public Class OrderAttribute
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
		End Sub

		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
	End Class


    Private daCurrentTransaction As System.Data.IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private scmdbuf As String
    Private sWhereString As String

	''' <summary>
	''' Produces the same clause as the adapter's GetOrderString: keys whose direction matches
	''' AscendingOrder are written plain, the others with DESC, and an empty list gives an empty
	''' string.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim attribute As OrderAttribute
        Dim strOrder As String = ""
		Dim STR_SEP As String = ""

		If ListOrder.Count > 0 Then
			STR_SEP = " ORDER BY "
		End If

		For Each attribute In ListOrder
			If attribute.OrderAttributeAscending = AscendingOrder Then
				strOrder += STR_SEP + " " + attribute.OrderAttributeString
			Else
				strOrder += STR_SEP + " " + attribute.OrderAttributeString + " DESC"
			End If
			STR_SEP = ", "
		Next

		Return strOrder
	End Function

    Private Shared attributeNames As String() = New String() {"TM1.[JobSectionID]", "TM1.[JobSectionDescription]", "TM1.[JobSectionSelect]"}
    Private orderArray As ArrayList
    Private cmaJobSectionsSelect3 As Deklarit.Data.ReadWriteCommand
    Private aJobSectionsSelect3 As System.Data.IDataReader
    Private connDefault As Deklarit.Data.ReadWriteConnection

    ''' <summary>
    ''' Reads every matching row with no paging. Job ID 0 adds no WHERE clause, and ORDER BY is
    ''' appended only when Order has keys.
    ''' </summary>
    Public Function Open(ByVal lngJobID As Long) As System.Data.IDataReader

        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT TM1.[JobSectionID], TM1.[JobSectionDescription], TM1.[JobSectionSelect], TM1.[JobID] FROM [aJobSections] TM1"
        sWhereString = ""
        If lngJobID <> 0 Then
            If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
                sWhereString = sWhereString & " and (TM1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
            End If
        End If
        If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            scmdbuf = scmdbuf + " WHERE " + sWhereString
        End If
        If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            scmdbuf = scmdbuf & orderString
        End If

        cmaJobSectionsSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaJobSectionsSelect3.ErrorMask = cmaJobSectionsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.ArgumentNullException
        aJobSectionsSelect3 = cmaJobSectionsSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

        ' The reader stays tied to this object's connection and data store, so the caller closes
        ' or disposes this object, not just the reader.
        Return aJobSectionsSelect3
    End Function
	 
    ''' <summary>
    ''' The nested Finally blocks make a failure in closing the reader still close the connection,
    ''' and a failure there still dispose the data store.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If aJobSectionsSelect3 IsNot Nothing Then aJobSectionsSelect3.Close()
            Finally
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

	Private Sub Init_order_Ajobsections()
		Order = New ArrayList
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
	End Function
	
	
	''' <summary>
	''' The null check lets Dispose run before any Open has created a data store.
	''' </summary>
	Protected Sub Cleanup()
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub
	
	''' <summary>
	''' Clears the command text and the state flags before init_reader sets m_Disposed to False and
	''' m_Closed to True again.
	''' </summary>
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		sWhereString = ""
		' Without an explicit transaction, the one in the DeKlarit named thread slot is used and
		' read from the slot again on later Opens.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If

	End Sub
	
	Private dsDefault As Deklarit.Data.DataStore
End Class
