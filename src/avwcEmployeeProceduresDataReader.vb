' Opens a forward-only reader over employee procedure rows joined to their procedure descriptions,
' optionally filtered by contact and procedure IDs and sorted by a caller-supplied attribute list.
' Each Open calls init_reader, which releases any earlier reader, connection and DataStore, picks
' the transaction through Initialize, and builds a new DataStore. Open then assembles the SQL text
' and executes it. The caller reads the returned reader but does not own it: Close or Dispose
' closes it along with the connection and DataStore.
Option Strict Off
Option Explicit On

Imports System.Collections
Imports System.Data
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.DataStudio
Imports Deklarit.Utils
Imports SteelManufacturingSystemBusinessFramework.Configuration

Public Class avwcEmployeeProceduresDataReader : Implements IDisposable

    Dim daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread's data slot rather than the
    ''' Transaction setter; the setter clears it so an explicit transaction is kept across Opens.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

	Dim filterCondition As String
	Dim filterString As String
	Dim filterStringCond As String
	Dim orderString As String
	Dim reverseOrderString As String
	Dim orderArray As ArrayList
	Dim scmdbuf As String
	Dim sWhereString As String

	Private m_Disposed As Boolean
	Private m_Closed As Boolean

    Dim dsDefault As Deklarit.Data.DataStore
Dim connDefault As Deklarit.Data.ReadWriteConnection
Dim cmaEmployeeProceduresSelect3 As Deklarit.Data.ReadWriteCommand
Dim aEmployeeProceduresSelect3 As System.Data.IDataReader

    ''' <summary>
    ''' Indexed by Attribute values, so its entries must stay in the same order as the enum members.
    ''' </summary>
    Private Shared attributeNames As String() =  _
         New String() {"TM1.[EmployeeProcedureID]", "T2.[ProcedureDescription]", "TM1.[EmployeeProcedureExpireDate]"}


    Public Sub New()
        Init_order_Aemployeeprocedures()
       
       
        
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    Private Sub init_reader()
        ' A DataStore left from an earlier Open is torn down first, so reopening never leaks the
        ' previous reader or connection.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        
        ' Recomputed on every Open, so changes made to Order after construction apply to the next
        ' Open.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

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

    Public Function Open(ByVal intContactID As Integer, ByVal intProcedureID As Integer) As IDataReader
        init_reader()
        m_Closed = False

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT TM1.[EmployeeProcedureID], T2.[ProcedureDescription], TM1.[EmployeeProcedureExpireDate], TM1.[ProcedureID], TM1.[ContactID] FROM ([aEmployeeProcedures] TM1 INNER JOIN [aProcedures] T2 ON T2.[ProcedureID] = TM1.[ProcedureID])"
        sWhereString = ""
        ' Parses as (intContactID = 0) = False, so zero means no contact filter. With contact 12
        ' and procedure 0, only the ContactID condition is added and a single WHERE clause
        ' results.
        If intContactID = 0 = False Then
            ' The first condition is added without a leading "and"; later ones are joined with
            ' "and".
            If "".TrimEnd(" "c) = sWhereString.TrimEnd(" "c) Then
                sWhereString = sWhereString & " (TM1.[ContactID] = " & StringUtil.Str(intContactID, 5, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[ContactID] = " & StringUtil.Str(intContactID, 5, 0) & ")"
            End If
        End If
        If intProcedureID = 0 = False Then
            If "".TrimEnd(" "c) = sWhereString.TrimEnd(" "c) Then
                sWhereString = sWhereString & " (TM1.[ProcedureID] = " & StringUtil.Str(intProcedureID, 5, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[ProcedureID] = " & StringUtil.Str(intProcedureID, 5, 0) & ")"
            End If
        End If
        If "".TrimEnd(" "c) = sWhereString.TrimEnd(" "c) = False Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        ' orderString already begins with " ORDER BY " when Order is non-empty, so it is appended
        ' as is.
        If orderString.TrimEnd(" "c) = "".TrimEnd(" "c) = False Then
            scmdbuf = scmdbuf & orderString
        End If
        cmaEmployeeProceduresSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaEmployeeProceduresSelect3.ErrorMask = cmaEmployeeProceduresSelect3.ErrorMask Or CType(1, Deklarit.Data.ErrorMask)
        ' A read inside a transaction uses CommandBehavior.Default; only reads without a
        ' transaction take the configured behavior.
        aEmployeeProceduresSelect3 = cmaEmployeeProceduresSelect3.ExecuteReader(IIF(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

        Return aEmployeeProceduresSelect3

    End Function

    ''' <summary>
    ''' Closes the reader, then the connection, then the DataStore; the nested Finally blocks make
    ''' each later step run even if an earlier close throws. Repeated calls do nothing until the
    ''' next Open resets m_Disposed through Initialize.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Disposed Then
            Return
        End If
        m_Disposed = True

        Try
            If Not aEmployeeProceduresSelect3 Is Nothing Then aEmployeeProceduresSelect3.Close()

        Finally
            Try
                If Not connDefault Is Nothing Then connDefault.Close()
            Finally
                Cleanup()

            End Try
        End Try

    End Sub

    Public Sub Close()
        Me.Dispose()
    End Sub

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

''' <summary>
''' Pairs a sortable attribute with its direction and resolves its SQL column text once, at
''' construction.
''' </summary>
Public Class OrderAttribute
	Public OrderAttributeName As Attribute
	Public OrderAttributeAscending As Boolean
	Public OrderAttributeString As String
	Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
		Me.OrderAttributeName = orderAttributeName
		Me.OrderAttributeAscending = orderAttributeAscending
		Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
	End Sub
	
	Public Sub New(orderAttributeName As Attribute)
		Me.OrderAttributeName = orderAttributeName
		Me.OrderAttributeAscending = True
		Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
	End Sub
End Class

     ''' <summary>
     ''' Builds an ORDER BY clause for the given direction. For [ProcedureDescription ascending,
     ''' EmployeeProcedureExpireDate descending] with AscendingOrder True, the result is " ORDER BY
     ''' T2.[ProcedureDescription],  TM1.[EmployeeProcedureExpireDate] DESC". With False, the DESC
     ''' suffix moves to the first column instead. An empty list gives "".
     ''' </summary>
     Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
        Dim strRet As String = ""

        Dim strSeparator As String = ""
        
        If ListOrder.Count > 0 Then strSeparator = " ORDER BY "
    	For Each l As OrderAttribute In ListOrder
            ' An entry matching the requested direction gets no suffix; an entry opposing it gets
            ' DESC.
            If l.OrderAttributeAscending = AscendingOrder Then
                strRet = strRet & strSeparator & " " & l.OrderAttributeString
            Else
                strRet = strRet & strSeparator & " " & l.OrderAttributeString & " DESC"
            End If
    		strSeparator = ", "
    	Next
         
            Return strRet
    	
	End Function

	''' <summary>
	''' Order starts empty, so queries are unsorted unless the caller adds OrderAttribute entries
	''' before Open.
	''' </summary>
	Private Sub Init_order_Aemployeeprocedures()
		Me.Order = New ArrayList
        	End Sub
    
	Public Enum Attribute
		EmployeeProcedureID
		ProcedureDescription
		EmployeeProcedureExpireDate
	End Enum
   

    ''' <summary>
    ''' Returns the qualified column expression used in the SELECT list and ORDER BY clause.
    ''' </summary>
    Public Shared Function GetAttributeName (ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
    End Function
     Protected Sub Cleanup()

        If Not dsDefault Is Nothing Then dsDefault.Dispose()

    End Sub


    ''' <summary>
    ''' Resets the flags and SQL buffers before each Open, then settles which transaction the new
    ''' connection will use.
    ''' </summary>
    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        ' Dim buffer string
        scmdbuf = ""
        ' Where string
        sWhereString = ""
        ' An explicitly set transaction wins. Otherwise the one stored in the thread's named data
        ' slot is used, read again on each Open.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType( System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
