' Runs a filtered SELECT over the aNDTRequest table and returns the open data reader, which the
' caller reads and then closes through Close or Dispose. Each Open throws away the previous
' reader, builds a new data store, picks up a transaction, and composes the WHERE from the
' completion and cancellation flags plus the optional weld and job ids. It then appends an ORDER
' BY built from the Order list. Dispose releases the reader, then the connection, then the data
' store.
Option Strict Off
Option Explicit On 

Imports Deklarit.Utils.StringUtil

Public Class avwNDTRequestDataReader
	Implements System.IDisposable
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private m_TransactionFromSlot As Boolean
	Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String
    Dim orderString As String
    Dim reverseOrderString As String
    Dim orderArray As System.Collections.ArrayList
	Dim scmdbuf As String
    Dim sWhereString As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaNDTRequestSelect3 As Deklarit.Data.ReadWriteCommand
	Private aNDTRequestSelect3 As System.Data.IDataReader
	''' <summary>
	''' Indexed by the Attribute enum's integer value, so entries must stay in the same order as the
	''' enum members.
	''' </summary>
	Private Shared attributeNames As String() = New String() { _
		"TM1.[NDTRequestID]", _
		"TM1.[NDTRequestWeldNo]", _
		"TM1.[NDTRequestSpoolNo]", _
		"TM1.[NDTRequestDrawing]", _
		"TM1.[NDTRequestOD]", _
		"TM1.[NDTRequestWT]", _
		"TM1.[NDTRequestMaterial]", _
		"TM1.[NDTRequestWPS]", _
		"TM1.[NDTRequestWelderCode]", _
		"TM1.[NDTRequestWeldPass]", _
		"TM1.[NDTRequestNDTType]", _
		"TM1.[NDTRequestComment]", _
		"TM1.[NDTRequestIsComplete]", _
		"TM1.[NDTRequestIsCancelled]", _
		"TM1.[NDTRequestJobID]", _
		"TM1.[WeldID]", _
		"TM1.[NDTRequestVisual]", _
		"TM1.[NDTRequestLocation]", _
		"TM1.[NDTRequestProductionTest]", _
		"TM1.[NDTRequestCode]", _
		"TM1.[NDTRequestType]" _
	}
	
	Public Sub New()
		MyBase.New()
		Init_order_Andtrequest()
        ' Computed here and again in init_reader on every Open, so changes made to Order after
        ' construction still take effect on the next Open.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
	
	Private Sub init_reader()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        ' A new data store is created on each Open. Dispose releases it through Cleanup.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub
	
	''' <summary>
	''' Setting a transaction clears the slot flag. Initialize then keeps it on later Opens instead
	''' of reloading it from the thread slot, unless the value set is Nothing.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Transaction = daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property
	
	
	Public Function Open(ByVal lngWeldID As Long, ByVal blnIsComplete As Boolean, ByVal blnIsCancelled As Boolean, ByVal lngJobID As Long) As System.Data.IDataReader
        ' A second Open on the same instance closes the reader returned by the first one before
        ' building the new query.
        If Not dsDefault Is Nothing Then Dispose()
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT TM1.[NDTRequestID], TM1.[NDTRequestWeldNo], TM1.[NDTRequestSpoolNo], TM1.[NDTRequestDrawing], TM1.[NDTRequestOD], TM1.[NDTRequestWT], TM1.[NDTRequestMaterial], TM1.[NDTRequestWPS], TM1.[NDTRequestWelderCode], TM1.[NDTRequestWeldPass], TM1.[NDTRequestNDTType], TM1.[NDTRequestComment], TM1.[NDTRequestIsComplete], TM1.[NDTRequestIsCancelled], TM1.[NDTRequestJobID], TM1.[WeldID], TM1.[NDTRequestVisual], TM1.[NDTRequestLocation], TM1.[NDTRequestProductionTest], TM1.[NDTRequestCode], TM1.[NDTRequestType] FROM [aNDTRequest] TM1"

        ' Both flags are always filtered, written as literal 1 or 0. For example, complete=True
        ' and cancelled=False give "= 1" and "= 0".
        scmdbuf += " WHERE (TM1.[NDTRequestIsComplete] = " & CStr(IIf(blnIsComplete, "1", "0")) & ")"
        scmdbuf += " and (TM1.[NDTRequestIsCancelled] = " & CStr(IIf(blnIsCancelled, "1", "0")) & ")"
        sWhereString = ""
        ' Zero means no weld filter. For example, weld 0 with job 42 adds only the job clause.
        If lngWeldID <> 0 Then
            sWhereString = sWhereString & " and (TM1.[WeldID] = " & Str(lngWeldID, 12, 0) & ")"
        End If
        If lngJobID <> 0 Then
            sWhereString = sWhereString & " and (TM1.[NDTRequestJobID] = " & Str(lngJobID, 12, 0) & ")"
        End If

        scmdbuf += sWhereString

        ' Appended only when Order produced text. An empty Order list yields "", so no ORDER BY is
        ' added.
        If orderString.TrimEnd(" ") <> "".TrimEnd(" ") Then
            scmdbuf += orderString
        End If

        cmaNDTRequestSelect3 = connDefault.GetCommand(scmdbuf, False)
        ' ReadPastEndOfData is OR-ed into the existing mask bits, so flags already set stay on.
        cmaNDTRequestSelect3.ErrorMask = cmaNDTRequestSelect3.ErrorMask Or Deklarit.Data.ErrorMask.ReadPastEndOfData
        ' Without a transaction the configured reader behavior is used. Inside a transaction the
        ' default behavior is used.
        aNDTRequestSelect3 = cmaNDTRequestSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default), System.Data.CommandBehavior))
        Return aNDTRequestSelect3
    End Function
	Public Sub Dispose() Implements System.IDisposable.Dispose
		' The flag makes repeated Dispose or Close calls do nothing until the next Open resets it.
		' The nested Finally blocks still close the connection and data store if an earlier close
		' throws.
		If Not m_Disposed Then
			m_Disposed = True
			Try
				If Not aNDTRequestSelect3 Is Nothing Then aNDTRequestSelect3.Close()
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
		Dispose()
	End Sub
	
	Public Property Order() As System.Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property
	
	''' <summary>
	''' For each attribute, DESC is added when its own direction differs from AscendingOrder, so
	''' passing False reverses every direction. For example, WeldID ascending and NDTRequestID
	''' descending give " ORDER BY  TM1.[WeldID],  TM1.[NDTRequestID] DESC" for True. For False they
	''' give " ORDER BY  TM1.[WeldID] DESC,  TM1.[NDTRequestID]". A Nothing list throws on Count.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim strOrder As String
		Dim sSep As String
		strOrder = ""
        sSep = ""
        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If
        For Each oa As OrderAttribute In ListOrder
            If oa.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & sSep & " " & oa.OrderAttributeString
            Else
                strOrder = strOrder & sSep & " " & oa.OrderAttributeString & " DESC"
            End If
            sSep = ", "
        Next
        Return strOrder
    End Function
	
	
	Private Sub Init_order_Andtrequest()
		Order = New System.Collections.ArrayList()
	End Sub
	
	''' <summary>
	''' The enum value is used directly as the array index.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function
	
	Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
	
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		sWhereString = ""
		
		' With no explicit transaction, the one stored in the thread's named slot is picked up,
		' afresh on each Open. The connection then joins it.
		If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
			' GetData returns an Object that is converted implicitly under Option Strict Off. The
			' conversion fails at run time if the slot holds something other than an
			' IDbTransaction.
			Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(RalroLix.DeklaritTransaction.TransactionSlotName))
			m_TransactionFromSlot = True
		End If
	End Sub
	
	''' <summary>
	''' Describes one sort key. The column text is resolved from attributeNames when the key is
	''' constructed.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		
		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			OrderAttributeName = attributeName
			OrderAttributeAscending = ascending
			OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
		
		''' <summary>
		''' Defaults to ascending order.
		''' </summary>
		Public Sub New(ByVal attributeName As Attribute)
			OrderAttributeName = attributeName
			OrderAttributeAscending = True
			OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
	End Class
	
	Public Enum Attribute
		NDTRequestID
		NDTRequestWeldNo
		NDTRequestSpoolNo
		NDTRequestDrawing
		NDTRequestOD
		NDTRequestWT
		NDTRequestMaterial
		NDTRequestWPS
		NDTRequestWelderCode
		NDTRequestWeldPass
		NDTRequestNDTType
		NDTRequestComment
		NDTRequestIsComplete
		NDTRequestIsCancelled
		NDTRequestJobID
		WeldID
		NDTRequestVisual
		NDTRequestLocation
		NDTRequestProductionTest
		NDTRequestCode
		NDTRequestType
	End Enum
End Class
