' Opens a forward-only reader over the same work-hour and charge-type join, optionally filtered by
' job id and sorted by Order, and returns the raw IDataReader to the caller. Each Open rebuilds
' the order text and the DataStore, first disposing whatever an earlier Open left open. Dispose or
' Close then closes the reader, the connection and the store, in that order, once per Open.
Option Explicit On 

Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwWorkHoursDataReader
	Implements System.IDisposable


#Region " Table fields "
       ''' <summary>
       ''' Transaction passed to GetReadWriteConnection; Open also uses it to choose the
       ''' CommandBehavior.
       ''' </summary>
       Private daCurrentTransaction As System.Data.IDbTransaction
       Private m_TransactionFromSlot As Boolean
       Property Transaction() As System.Data.IDbTransaction

           Get
               Return daCurrentTransaction
           End Get
           Set(ByVal Value As System.Data.IDbTransaction)
               daCurrentTransaction = Value
               m_TransactionFromSlot = False
           End Set
       End Property


	Dim filterCondition, filterString, filterStringCond As String
	Dim orderString, reverseOrderString As String
	Dim scmdbuf As String
	Dim sWhereString As String

	''' <summary>
	''' Guards Dispose so the close sequence runs once per Open; init_reader and Initialize clear it
	''' again.
	''' </summary>
	Dim m_Disposed As Boolean
	Dim m_Closed As Boolean

	Dim dsDefault As DataStore
	Dim connDefault As ReadWriteConnection
	Dim cmaWorkHoursSelect3 As ReadWriteCommand
	Dim aWorkHoursSelect3 As System.Data.IDataReader

#End Region


	Public Sub New()
           Init_order_Aworkhours()
           ' Order is empty at this point. init_reader recomputes both strings on each Open, so
           ' Order must be set before Open is called.
           orderString = GetOrderString(Order, True)
           reverseOrderString = GetOrderString(Order, False)
	End Sub

	Private Sub init_reader()
		' A second Open on the same instance first disposes the earlier one, closing the reader it
		' returned, unless that one was already disposed.
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()

     orderString = GetOrderString(Order, True)
     reverseOrderString = GetOrderString(Order, False)

		' A new DataStore is created for each Open, since Dispose disposes the previous one.
		dsDefault = New DataStore( _
					New Deklarit.Data.SqlServer2005Handler(), _
					"System.Data.SqlClient", _
					Configuration.ConnectionString, _
					DeklaritTransaction.TransactionSlotName)

		m_Disposed = False
		m_Closed = True
	End Sub


       ''' <summary>
       ''' Returns the live reader. Its columns, by position, are WorkHourID, WorkHourDate,
       ''' WorkHourTask, ChargeTypeDescription, WorkHourQuantity, WorkHourName, ChargeTypeID and
       ''' JobID. After reading, the caller calls Dispose or Close on this object so that the
       ''' connection and DataStore are released as well. A job id of 0 returns every work hour.
       ''' </summary>
       Public Function Open(ByVal lngJobID As Long) As System.Data.IDataReader
           init_reader()

           m_Closed = False
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

           scmdbuf = "SELECT TM1.[WorkHourID], TM1.[WorkHourDate], TM1.[WorkHourTask], T2.[ChargeTypeDescription], TM1.[WorkHourQuantity], TM1.[WorkHourName], TM1.[ChargeTypeID], TM1.[JobID] FROM ([aWorkHours] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])"
           sWhereString = ""
           If lngJobID <> 0 Then
               ' sWhereString was just cleared, so the Else branch runs. It yields " (TM1.[JobID]
               ' = " plus the job id formatted by StringUtil.Str with length 12 and no decimals.
               If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then sWhereString = sWhereString + " and (TM1.[JobID] = " + StringUtil.Str(lngJobID, 12, 0) + ")" Else sWhereString = sWhereString + " (TM1.[JobID] = " + StringUtil.Str(lngJobID, 12, 0) + ")"
           End If
           If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then scmdbuf = scmdbuf + " WHERE " + sWhereString
           ' With an empty Order no ORDER BY is added, so the server decides the row order.
           If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
               scmdbuf = scmdbuf + orderString
           End If

           cmaWorkHoursSelect3 = connDefault.GetCommand(scmdbuf, False)
           cmaWorkHoursSelect3.ErrorMask = cmaWorkHoursSelect3.ErrorMask Or ErrorMask.DataReadErrorMask
           ' Without a transaction the configured Configuration.ReaderCommandBehavior is used;
           ' inside a transaction, CommandBehavior.Default is used.
           aWorkHoursSelect3 = cmaWorkHoursSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), System.Data.CommandBehavior))

           Return aWorkHoursSelect3
       End Function



       ''' <summary>
       ''' The reader is closed before the connection. The nested Finally blocks still close the
       ''' connection and dispose the DataStore when an earlier step throws.
       ''' </summary>
       Public Sub Dispose() Implements System.IDisposable.Dispose
           If Not m_Disposed Then
               m_Disposed = True
               Try

                   If Not aWorkHoursSelect3 Is Nothing Then aWorkHoursSelect3.Close()
               Finally
                   Try


                       If Not connDefault Is Nothing Then connDefault.Close()
                   Finally
                       Cleanup()
                   End Try
               End Try
           End If
       End Sub

	''' <summary>
	''' Same effect as Dispose.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub

#Region "Order code"
       ''' <summary>
       ''' Sort key as in the adapter: the enum value indexes attributeNames to get the SQL column
       ''' text.
       ''' </summary>
       Public Class OrderAttribute
           Public OrderAttributeName As Attribute
           Public OrderAttributeAscending As Boolean
           Public OrderAttributeString As String

           Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
               Me.OrderAttributeName = orderAttributeName
               Me.OrderAttributeAscending = orderAttributeAscending
               OrderAttributeString = attributeNames(OrderAttributeName)
           End Sub

           Public Sub New(ByVal orderAttributeName As Attribute)
               Me.OrderAttributeName = orderAttributeName
               OrderAttributeAscending = True
               OrderAttributeString = attributeNames(OrderAttributeName)
           End Sub
       End Class


       Private orderArray As ArrayList
       Public Property Order() As ArrayList
           Get
               Return orderArray
           End Get
           Set(ByVal Value As ArrayList)
               orderArray = Value
           End Set
       End Property

       ''' <summary>
       ''' Builds ORDER BY text. Entries whose direction equals AscendingOrder appear bare and the
       ''' rest get DESC, e.g. a single descending WorkHourDate with True gives " ORDER BY
       ''' TM1.[WorkHourDate] DESC". An empty list gives "".
       ''' </summary>
       Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
           Dim orderString As String = ""
           Dim orderSeparator As String = ""

           If ListOrder.Count > 0 Then orderSeparator = " ORDER BY "

           For Each orderInList As OrderAttribute In ListOrder
               If orderInList.OrderAttributeAscending = AscendingOrder Then
                   orderString = orderString & orderSeparator & " " & orderInList.OrderAttributeString
               Else
                   orderString = orderString & orderSeparator & " " & orderInList.OrderAttributeString & " DESC"
               End If
               orderSeparator = ", "
           Next

           Return orderString
       End Function

       'order attributes
       Private Shared attributeNames() As String = {"TM1.[WorkHourID]", "TM1.[WorkHourDate]", "TM1.[WorkHourTask]", "T2.[ChargeTypeDescription]", "TM1.[WorkHourQuantity]", "TM1.[WorkHourName]"}

       Private Sub Init_order_Aworkhours()
           Order = New ArrayList
       End Sub

       Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
           Return attributeNames(attribute)
       End Function

       ''' <summary>
       ''' The values index attributeNames, so both must stay in the same order.
       ''' </summary>
       Public Enum Attribute
           WorkHourID
           WorkHourDate
           WorkHourTask
           ChargeTypeDescription
           WorkHourQuantity
           WorkHourName
       End Enum
#End Region

       ''' <summary>
       ''' The null check matters because Dispose can run before any Open has created a store.
       ''' </summary>
       Protected Sub Cleanup()
           If Not dsDefault Is Nothing Then dsDefault.Dispose()
       End Sub

       Private Sub Initialize()
           m_Disposed = False
           m_Closed = False
           scmdbuf = ""
           sWhereString = ""
           ' An explicitly set Transaction wins. Otherwise the one in the thread's named data
           ' slot is used, read again on each Open.
           If Transaction Is Nothing OrElse m_TransactionFromSlot Then
               Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
               m_TransactionFromSlot = True
           End If
       End Sub
   End Class
