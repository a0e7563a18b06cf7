' Opens a forward-only reader over aJobTests rows, optionally filtered by job and test IDs and
' sorted by the Order list. Each Open first releases what an earlier Open left, then resets state
' and picks a transaction the same way as the adapter. It then creates a new DataStore and builds
' the SELECT text; the caller reads the returned IDataReader. Dispose or Close then closes that
' reader, the connection and the DataStore, once per Open.
Option Strict Off
Imports System.Data
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwJobTestsDataReader
	Implements IDisposable
	
	
	''' <summary>
	''' Transaction used for the connection; the thread slot supplies it when none is set
	''' explicitly, and the setter clears m_TransactionFromSlot so an explicit one is kept.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	
	' Filter properties
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	' Order properties
	Private orderString As String
	Private reverseOrderString As String
	' Order array	
	Private orderArray As ArrayList
	' End filter properties
	
	Dim scmdbuf As String
	Dim sWhereString As String
	
	
	''' <summary>
	''' Makes Dispose run once per Open; init_reader and Initialize clear it, so the object can be
	''' opened again.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	
	
	Dim dsDefault As DataStore
	Dim connDefault As ReadWriteConnection
	
	'Main Select3 Command
	Dim cmaJobTestsSelect3 As ReadWriteCommand
	Dim aJobTestsSelect3 As IDataReader
	
	''' <summary>
	''' Same column table as the adapter's, indexed by this class's Attribute enum.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[JobTestID]", "TM1.[JobTestPercentage]"}
	
	
	''' <summary>
	''' No DataStore is created here; each Open creates its own, so a new reader holds no store
	''' until Open.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Init_order_Ajobtests()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	
	''' <summary>
	''' Releases the reader, connection and store of an earlier Open before building new ones; on
	''' the first Open dsDefault is Nothing and this step is skipped. Rebuilding the order strings
	''' makes changes to Order apply to this Open.
	''' </summary>
	Private Sub init_reader()
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub
	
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
	''' Zero for an ID means no filter on that column; for example, job 5 with test 0 filters only
	''' on JobID. Without a transaction the command uses Configuration.ReaderCommandBehavior, and
	''' with one it uses Default. The caller must Close or Dispose this object when done reading.
	''' </summary>
	Public Function Open(ByVal intJobID as Int64 , ByVal intTestID as Int64) As System.Data.IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		scmdbuf = "SELECT TM1.[JobTestID], TM1.[JobTestPercentage], TM1.[TestID], TM1.[JobID] FROM [aJobTests] TM1"
		
		sWhereString = ""
		
		If intJobID <> 0 Then
			Dim whereString As String = ""
			' The comparison is nonzero once sWhereString holds a condition, so " and " joins the
			' TestID condition to the JobID one.
			If String.Compare(whereString.TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
				sWhereString = sWhereString & " and (TM1.[JobID] = " & StringUtil.Str(intJobID, 12,0) & ")"
			Else
				sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(intJobID, 12,0) & ")"
			End If
		End If
		If intTestID <> 0 Then
			Dim whereString As String = ""
			If String.Compare(whereString.TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
				sWhereString = sWhereString & " and (TM1.[TestID] = " & StringUtil.Str(intTestID, 12,0) & ")"
			Else
				sWhereString = sWhereString & " (TM1.[TestID] = " & StringUtil.Str(intTestID, 12,0) & ")"
			End If
		End If
		
		Dim secondWhereString As String = ""
		' WHERE is added only when an ID filter produced a condition; with both IDs zero every row
		' is returned.
		If String.Compare(secondWhereString.TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
			scmdbuf = scmdbuf & " WHERE " & sWhereString
		End If
		
		
		' ORDER BY is appended only when Order has items; this reader has no default order and no
		' paging.
		If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then	
			scmdbuf = scmdbuf & orderString
		End If
		cmaJobTestsSelect3 = connDefault.GetCommand(scmdbuf, False)
		cmaJobTestsSelect3.ErrorMask = cmaJobTestsSelect3.ErrorMask Or CType(1, ErrorMask)
		
		aJobTestsSelect3 = cmaJobTestsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		
		Return (aJobTestsSelect3)
	End Function
	
	''' <summary>
	''' The nested Finally blocks make the connection close and the store disposal run even when
	''' closing the reader throws.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			Try 
				If aJobTestsSelect3 IsNot Nothing Then aJobTestsSelect3.Close()
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close()
				Finally
					If dsDefault IsNot Nothing Then Cleanup()
				End Try
			End Try
		End If
	End Sub
	
	Public Sub Close()
		Dispose()
	End Sub
	
	
	Public Property Order() As System.Collections.ArrayList
		Get 
			Return (orderArray)
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property
	
	''' <summary>
	''' Same rules as the adapter's version, but the cast expects
	''' avwJobTestsDataReader.OrderAttribute, so the adapter's items cannot be used here.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim resultString As String = ""
		Dim sSep As String = ""
		If ListOrder.Count > 0 Then sSep = " ORDER BY "
		
		
		Dim iterator As System.Collections.IEnumerator = ListOrder.GetEnumerator()
		Try 
			Dim a As avwJobTestsDataReader.OrderAttribute
			While (iterator.MoveNext())
				a = CType(iterator.Current, avwJobTestsDataReader.OrderAttribute)
				If a.OrderAttributeAscending = AscendingOrder Then
					resultString = resultString & sSep & " " & a.OrderAttributeString
				Else
					resultString = resultString & sSep & " " & a.OrderAttributeString & " DESC"
				End If
				sSep = ", "
			End While
		Finally
			If TypeOf iterator Is IDisposable Then
				CType(iterator, IDisposable).Dispose()
			End If
		End Try
		Return (resultString)
	End Function
	Private Sub Init_order_Ajobtests()
		Order = New ArrayList()
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(CType(attribute, Integer))
	End Function
	
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub
	
	''' <summary>
	''' If no transaction is set, it takes the one stored in the thread's named data slot, and reads
	''' the slot again on later calls.
	''' </summary>
	Private Sub Initialize()
		' Marks the reader open and not disposed; Open rebuilds scmdbuf and sWhereString after
		' this.
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		sWhereString = ""
		
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
		
	End Sub
	
	''' <summary>
	''' One sort key whose column text is taken from attributeNames when it is built; the
	''' one-argument overload sorts ascending.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As avwJobTestsDataReader.Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal orderAttributeName As avwJobTestsDataReader.Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
		
		Public Sub New(ByVal orderAttributeName As avwJobTestsDataReader.Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
	End Class
	''' <summary>
	''' The values index attributeNames, so the two must stay in the same order.
	''' </summary>
	Public Enum Attribute As Integer
		JobTestID
		JobTestPercentage
	End Enum
	
End Class
