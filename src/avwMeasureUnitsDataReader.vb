' Opens a forward-only reader over measure units whose description starts with a given text, using
' the same optional Filter and Order as the adapter. Each Open releases any earlier reader,
' connection and DataStore, then builds a new DataStore, rebuilds the ORDER BY text and resolves
' the transaction. It then runs an unpaged SELECT and returns the live IDataReader. The caller
' reads from it and must then call Close or Dispose, which closes the reader, the connection and
' the store in that order.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Reflection
Imports Deklarit.Utils


Public Class avwMeasureUnitsDataReader
	
	Implements IDisposable
	
	REM Public Methods


	Public Sub New()
		MyBase.New()
		Init_order_Ameasureunits()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	
	
	Private Sub init_reader()

		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' A new store is made on each Open and disposed by Cleanup, so a reader returned by an
		' earlier Open is closed by the next one.
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
		
	End Sub
	Public Property Transaction() As IDbTransaction
	
		Get
			Return daCurrentTransaction
		End Get
	
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set

	End Property
	
	''' <summary>
	''' Order and Filter are read here, so they must be set before the call.
	''' </summary>
	Public Function Open(ByVal strDescription As String) As IDataReader

		' Releases the previous reader and its resources before opening a new one. After an
		' explicit Dispose, the flag skips this step.
		If dsDefault IsNot Nothing AndAlso Not m_Disposed Then Dispose()
	init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		m_WhereString = " WHERE " & filterString & "  TM1.[MeasureUnitDescription] like @strDescription + '%'"
		scmdbuf = "" _
			& "SELECT TM1.[MeasureUnitID], TM1.[MeasureUnitDescription] FROM [aMeasureUnits] TM1" _
			& m_WhereString _
			& " " _
			& orderString _
			& "  "
		cmaMeasureUnitsSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmaMeasureUnitsSelect3.IDbCommand.Parameters.Count = 0 Then
			cmaMeasureUnitsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
		End If
		' Pads with % to the 250-character parameter size, as the adapter does, for a prefix
		' match.
		lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription),250,"%")
		cmaMeasureUnitsSelect3.SetParameter(0, lV8strDesc)
		cmaMeasureUnitsSelect3.ErrorMask = cmaMeasureUnitsSelect3.ErrorMask Or ErrorMask.EnableIgnoreRowError
		' Without a transaction the configured reader behavior is used, and inside one the default
		' behavior is used.
		aMeasureUnitsSelect3 = cmaMeasureUnitsSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
		Return aMeasureUnitsSelect3
		
	End Function
	
	''' <summary>
	''' Runs only once. The nested Finally blocks still release the connection and the store if
	''' closing an earlier item throws.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_Disposed Then
			m_Disposed = True
			
			Try
				If aMeasureUnitsSelect3 IsNot Nothing Then aMeasureUnitsSelect3.Close
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close
				Finally
					
					Cleanup()
					
				End Try
			End Try
			
		End If
	End Sub
	
	''' <summary>
	''' Same as Dispose. Open can be called again afterwards to start a new read.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub
	
	Public Property [Order]() As ArrayList
	
		Get
			Return orderArray
		End Get
	
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set

	End Property

	''' <summary>
	''' Follows the same rule as the adapter: an item gets DESC when its direction differs from
	''' AscendingOrder, and an empty Order gives no ORDER BY.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

		Dim Result As String = ""
		Dim Separate As String = ""

		If ListOrder.Count > 0 Then
			Separate = " ORDER BY "
		End If
		Dim orderAttributeHelper As OrderAttribute

		For Each orderAttributeHelper In ListOrder
			If orderAttributeHelper.OrderAttributeAscending = AscendingOrder Then
				Result &= Separate & " " & orderAttributeHelper.OrderAttributeString
			Else
				Result &= Separate & " " & orderAttributeHelper.OrderAttributeString & " DESC"
			End If
			Separate = ", "
		Next

		Return Result

	End Function

	REM FILTER

	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	Public Property Filter() As String

		Get
			Return filterCondition
		End Get

		Set(ByVal Value As String)
			filterCondition = Value
			' The filter takes effect on the next Open.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set

	End Property

	Private Sub Init_order_Ameasureunits()
		Order = New ArrayList
	End Sub
	
	REM Declarations

	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
		Public Enum Attribute As Integer
			MeasureUnitID
			MeasureUnitDescription
		End Enum
	
		Private orderString As String
		
		Private reverseOrderString As String
		Private orderArray As ArrayList

	
	Private scmdbuf As String
	
	Private m_WhereString As String
	
	REM These variables are used to implement a 
	REM Close before Dispose pattern, that is used for
	REM ReaderType objects.
	
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	
	Private lV8strDesc As String
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmaMeasureUnitsSelect3 As ReadWriteCommand
	Private aMeasureUnitsSelect3 As IDataReader
	
	Public Shared Function GetAttributeName(ByVal attributeId As Attribute) As String
		Return attributeNames(attributeId)
	End Function
	
	REM Private Methods
	
	Protected Sub Cleanup
		' The check is needed because Dispose can run before any Open has created a store.
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
	End Sub

	REM Define attributes
	
	Private Shared attributeNames() As String = {"TM1.[MeasureUnitID]", "TM1.[MeasureUnitDescription]"}
	
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		
		scmdbuf = ""
		m_WhereString = ""
		lV8strDesc = ""
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' A transaction stored in the thread's named slot is used unless one was set
			' explicitly, and read from the slot again on each Open.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub
	
	REM OrderAttribute Class
	
	Public Class OrderAttribute
	
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		
		''' <summary>
		''' The column expression is fixed at construction from the shared attributeNames table,
		''' indexed by the Attribute value.
		''' </summary>
		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			OrderAttributeName = attributeName
			OrderAttributeAscending = ascending
			OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
		
		Public Sub New(ByVal attributeName As Attribute)
			OrderAttributeName = attributeName
			OrderAttributeAscending = True
			OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
		
	End Class

End Class
