''' <summary>
''' Runs a filtered SELECT over the aClientSupply table and returns a live IDataReader that this
''' object keeps owning. Open rebuilds state through init_reader. That step disposes any earlier
''' store, connection and reader, takes a transaction from the thread's named data slot when none
''' was set explicitly, and recomputes the ORDER BY text from Order. The query matches part number
''' and description with LIKE, and optionally a job ID. Dispose or Close then releases the reader,
''' the connection and the store, in that order.
''' </summary>
Public Class avwClientSupplyDataReader
    Implements IDisposable


	Public Sub New()
		MyBase.New()
		Call Init_order_Aclientsupply()

		' Order is an empty list at this point, so both strings stay empty until Order is filled
		' and Open recomputes them.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	Private Sub init_reader()
		' Reopening the same object first releases the previous reader, connection and store;
		' Initialize then clears the disposed flag again.
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()

		' The strings are recomputed here, so changes made to Order after construction still take
		' effect at Open.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
		m_Closed = True
    End Sub

    #Region " Enumerators for Attributes, Methods and Relations "

    '- Public attributes enum.
    Public Enum Attribute
		ClientSupplyID
		ClientSupplyDate
		ClientSupplySupplier
		ClientSupplyDeliveryDocket
		ClientSupplyInvoiceNo
		ClientSupplyQuantity
		ClientSupplyPartNumber
		ClientSupplyPartDescription
		ClientSupplyHeatNumber
		ClientSupplyQuantityUsed
		ClientSupplyIsReturn
	End Enum

    #End Region

    #Region " Properties "

	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the current transaction came from the thread data slot, so the next Initialize
	''' refreshes it. Assigning through Transaction clears it and keeps the caller's value.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
    Public Property Transaction() As IDbTransaction
	Get
	    Transaction = daCurrentTransaction
	End Get
	Set(ByVal value As IDbTransaction)
	    daCurrentTransaction = value
	    m_TransactionFromSlot = False
	End Set
    End Property

    #End Region

    #Region " Open / Dispose "

	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As System.Collections.ArrayList
	
	Public Function Open(intJobID as Long, strPartNumber as String, strPartDescription as String) as IDataReader

		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		'----------------------------
		'- SELECT Query construction.
		'----------------------------
		scmdbuf = "SELECT TM1.[ClientSupplyID], TM1.[ClientSupplyDate], TM1.[ClientSupplySupplier], TM1.[ClientSupplyDeliveryDocket], TM1.[ClientSupplyInvoiceNo], TM1.[ClientSupplyQuantity], TM1.[ClientSupplyPartNumber], TM1.[ClientSupplyPartDescription], TM1.[ClientSupplyHeatNumber], TM1.[ClientSupplyQuantityUsed], TM1.[ClientSupplyIsReturn], TM1.[JobID] FROM [aClientSupply] TM1"

        '- Build the SELECT command.
        scmdbuf = scmdbuf & " WHERE (TM1.[ClientSupplyPartNumber] like '%' + '" 
		
		' Quotes are doubled, trailing blanks are trimmed and the value is padded with % to 250
		' characters. For "AB" the literal becomes AB followed by 248 % signs, so the clause acts
		' as a contains match. An empty value yields only % signs.
		scmdbuf = scmdbuf & Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(Deklarit.Utils.StringUtil.StringReplace(strPartNumber, "'", "''")), 250, "%") & "' + '%')"
		scmdbuf = scmdbuf & " and (TM1.[ClientSupplyPartDescription] like '%' + '" 
		
		
		scmdbuf = scmdbuf & Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(Deklarit.Utils.StringUtil.StringReplace(strPartDescription, "'", "''")), 250, "%") & "' + '%')"

		sWhereString = "" 
				
		' A Long compared with Nothing is compared with 0, so a job ID of 0 adds no JobID
		' condition and rows from every job are returned.
		if (intJobID <> Nothing) then sWhereString &= " and (TM1.[JobID] = " 

		
		if (intJobID <> Nothing) then sWhereString &= Deklarit.Utils.StringUtil.Str(intJobID,12,0) 
		if (intJobID <> Nothing) then sWhereString &= ")"

		scmdbuf &= sWhereString

     	'- Append the ORDER BY clause.
		if orderString.TrimEnd(" "c) <> "".TrimEnd(" "c) then scmdbuf &= orderString
		cmaClientSupplySelect3 = connDefault.GetCommand(scmdbuf, False)

		'- Throw an exception if fields are NULL.
		cmaClientSupplySelect3.ErrorMask = cmaClientSupplySelect3.ErrorMask Or Deklarit.Data.ErrorMask.RaiseIfNull
    
		'- Execute the command.
		aClientSupplySelect3 = cmaClientSupplySelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))

		' The reader stays open on connDefault. The caller reads from it, then calls Close or
		' Dispose on this object, which closes both the reader and the connection.
		Return aClientSupplySelect3
	End Function

	' IDisposable function.
	Public Sub Dispose() Implements IDisposable.Dispose
		' The flag makes repeated Dispose or Close calls do nothing until init_reader resets it.
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Try/Finally blocks ensure the connection is closed and Cleanup runs even
			' if closing the reader throws. They also ensure the store is disposed even if closing
			' the connection throws.
			Try
				' Close DataReaders.
				If aClientSupplySelect3 IsNot Nothing Then aClientSupplySelect3.Close
			Finally
				Try
					If connDefault IsNot Nothing Then connDefault.Close
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	' IDisposable function.
	Public Sub Close()
		Dispose()
	End Sub

    Public Property Order() As System.Collections.ArrayList
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
        Get
            Return orderArray
        End Get
    End Property


    '- Order attributes class.
    Public Class OrderAttribute

        '- Public members.
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

        '- Constructor with 2 arguments.
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            MyBase.New()
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column text is looked up by the enum's numeric value, so the order of the
            ' Attribute members must match attributeNames.
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        '- Constructor with 1 argument (ascending order).
        Public Sub New(ByVal orderAttributeName As Attribute)
			MyBase.New()
			Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub


    End Class

    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder as Boolean) As String
        Dim orderAttrib As OrderAttribute
        Dim strOrder As String = ""
        Dim sComma As String = ""

        ' An empty list gives an empty string. ListOrder must not be Nothing, since Count is read
        ' directly.
        If (ListOrder.Count > 0) Then
            sComma = " ORDER BY "
        End If

		For Each orderAttrib In ListOrder
			' Entries whose direction matches AscendingOrder are emitted unchanged and the others
			' get DESC, so passing False flips every direction. With Date ascending then ID
			' descending and True, the result is " ORDER BY  TM1.[ClientSupplyDate],
			' TM1.[ClientSupplyID] DESC". With False, Date gets DESC and ID does not.
			If (orderAttrib.OrderAttributeAscending = AscendingOrder) then
				strOrder = strOrder & sComma & " " & orderAttrib.OrderAttributeString
			Else
				strOrder = strOrder & sComma & " " & orderAttrib.OrderAttributeString & " DESC"
			End If
            sComma = ", "
        Next
        Return strOrder
    End Function

    Private Sub Init_order_Aclientsupply()
		Order = New System.Collections.ArrayList() 
    End Sub

    #End Region

	'# Public Shared function used to retrieve the attribute table field name mapped
	'# to an attribute enum member from outside this class.
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) as String
        ' Indexes by the enum's numeric value, so an Attribute value outside 0 to 10 throws
        ' IndexOutOfRangeException.
        Return attributeNames(attribute)
    End Function

	'- Attribute table field names.
    Private Shared attributeNames() As String = new String() { _
        "TM1.[ClientSupplyID]", _
        "TM1.[ClientSupplyDate]", _
        "TM1.[ClientSupplySupplier]", _
        "TM1.[ClientSupplyDeliveryDocket]", _
        "TM1.[ClientSupplyInvoiceNo]", _
        "TM1.[ClientSupplyQuantity]", _
        "TM1.[ClientSupplyPartNumber]", _
        "TM1.[ClientSupplyPartDescription]", _
        "TM1.[ClientSupplyHeatNumber]", _
        "TM1.[ClientSupplyQuantityUsed]", _
        "TM1.[ClientSupplyIsReturn]"}

    Protected Sub Cleanup()

		'- Destroy the DataStore object dsDefault.
		If dsDefault IsNot Nothing Then dsDefault.Dispose()
		' Setting the store to Nothing lets init_reader skip Dispose on the next Open.
		dsDefault = Nothing
    End Sub

	'# Initialization function.
	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		sWhereString = ""

		'- Initialize the Transaction object if not set by user.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Set after the property assignment, because the Transaction setter always clears this
			' flag.
			m_TransactionFromSlot = True
		End If
	End Sub

	'# Data members.
	Private m_Disposed as Boolean
	Private m_Closed as Boolean
	Private dsDefault as Deklarit.Data.DataStore
	Private connDefault as Deklarit.Data.ReadWriteConnection
	Private cmaClientSupplySelect3 as Deklarit.Data.ReadWriteCommand
	Private aClientSupplySelect3 as IDataReader
	'# Command buffer and WHERE string.
	Private scmdbuf as String
	Private sWhereString as String

End Class
