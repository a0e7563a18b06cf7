' Loads rows of the aOrders table into the typed avwOrdersBySupplierDataSet and counts them,
' filtered by a completion flag and, unless the supplier id is 0, by supplier, with optional
' ordering and paging. Each filtered Fill, FillPage or GetRecordCount call runs Initialize to
' reset the shared scratch fields and resolve a transaction, stores the filter in
' fillDataParameters and the AV8/AV9 fields, builds SQL text, reads through dsDefault, and ends
' with Cleanup. Overloads without filter arguments reuse the filter of the latest filtered call.
' Overloads that take a plain DataSet fill a new typed set and merge it into the caller's set.
' Sort order comes from the Order list of OrderAttribute items, which GetOrderString turns into
' ORDER BY text.
Option Strict On
Option Explicit On 

Imports System.Collections
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit.Utils


''' <summary>
''' Implements IDataAdapter for reading only: Update throws, and the mapping and schema members
''' return fixed values instead of driving the load.
''' </summary>
Public Class avwOrdersBySupplierDataAdapter
	Implements System.Data.IDataAdapter, RalroLix.IavwOrdersBySupplierDataAdapter

	'TABLES=Tables
	'MODULE=RalroLix

	Private avwOrdersBySupplierSet As avwOrdersBySupplierDataSet
	''' <summary>
	''' Passed to GetReadWriteConnection. It is either assigned through Transaction or taken from
	''' the thread's named data slot by Initialize.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot, so Initialize reads the slot again
	''' on the next call; an explicit Transaction assignment clears it, and that transaction is then
	''' kept.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	''' <summary>
	''' Holds OrderAttribute items. When empty, full fills have no ORDER BY and paged fills order by
	''' TM1.[OrderID].
	''' </summary>
	Private orderArray As ArrayList
	''' <summary>
	''' Built on first need by GetFillParameters; index 0 holds the supplier id and index 1 the
	''' completion flag.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter
	Private rowaOrders As avwOrdersBySupplierDataSet.aOrdersRow
	Private m_RecordCount As Integer
	''' <summary>
	''' Supplier filter read by executePrivate; 0 means no supplier condition.
	''' </summary>
	Dim AV8lngSupp As Int64
	Private m_OrderID As Int64
	Dim m_OrderSupplierID As System.Int64
	Dim scmdbuf As String
	Dim sWhereString As String
	Dim m_WhereString As String
	Dim sDynOrderString As String
	Dim sDynRevOrderString As String
	Dim sWhereSep As String
	Dim m_OrderDate As System.DateTime
	''' <summary>
	''' Completion filter read by executePrivate, written into the SQL as 1 or 0.
	''' </summary>
	Dim AV9blnComp As Boolean
	''' <summary>
	''' Null flags set by the dsDefault.Db reads in executePrivate; each one decides whether DBNull
	''' or the read value goes into the row.
	''' </summary>
	Dim m__OrderIDIsNull As Boolean
	Dim m__OrderDescriptionIsNull As Boolean
	Dim m__OrderNumberIsNull As Boolean
	Dim m__OrderDateIsNull As Boolean
	Dim m__OrderSupplierIDIsNull As Boolean
	Dim m__OrderCompleteIsNull As Boolean
	Dim m_OrderComplete As Boolean
	Dim m_OrderDescription As String
	Dim m_OrderNumber As String
	''' <summary>
	''' SQL Server data store that joins the transaction held in the thread slot; Cleanup disposes
	''' it after each fill or count.
	''' </summary>
	Dim dsDefault As New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	Dim resourceManager As System.Resources.ResourceManager
	Dim resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaOrdersSelect1 As Deklarit.Data.ReadWriteCommand
	Private aOrdersSelect1 As System.Data.IDataReader
	Private cmaOrdersSelect2 As Deklarit.Data.ReadWriteCommand
	Private aOrdersSelect2 As System.Data.IDataReader

	Public Sub New()
		MyBase.New()
		Init_order_Aorders()
		' Order was just set to an empty list, so both strings start empty; each fill rebuilds
		' them from the current Order.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Marks the transaction as explicit, so Initialize keeps it instead of reading the
			' thread slot.
			m_TransactionFromSlot = False
		End Set
	End Property


	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	Private Shared attributeNames As String() = New String() {"TM1.[OrderID]", "TM1.[OrderDescription]", "TM1.[OrderNumber]", "TM1.[OrderDate]", "TM1.[OrderSupplierID]", "TM1.[OrderComplete]"}

	''' <summary>
	''' Items whose direction matches AscendingOrder are written as they are, and the others get
	''' DESC. Example: [OrderDate descending, OrderID ascending] with True gives " ORDER BY
	''' TM1.[OrderDate] DESC,  TM1.[OrderID]", and with False gives " ORDER BY  TM1.[OrderDate],
	''' TM1.[OrderID] DESC". An empty list gives an empty string.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim attrOrder As OrderAttribute
		Dim orderstring_ As String = ""
		Dim separator As String = ""
		If ListOrder.Count > 0 Then
			separator = " ORDER BY "
		End If
		For Each attrOrder In ListOrder
			If attrOrder.OrderAttributeAscending = AscendingOrder Then
				orderstring_ = orderstring_ & separator & " " & attrOrder.OrderAttributeString
			Else
				orderstring_ = orderstring_ & separator & " " & attrOrder.OrderAttributeString & " DESC"
			End If
			separator = ", "
		Next
		Return orderstring_
	End Function

	Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' The setter ignores its value, so the getter always returns Passthrough.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
			'Do nothing
		End Set
	End Property

	Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
			'Do nothing
		End Set
	End Property

	ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is built on each read, so mappings added to it are not kept.
			Dim mappings As New System.Data.Common.DataTableMappingCollection()
			Return mappings
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Copies references to the tables already in dataSet into an array, whatever schemaType
		' is; no schema is loaded.
		Dim dt As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(dt, 0)
		Return dt
	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' Rows are only read by this adapter; any Update call throws.
		Throw New InvalidOperationException
	End Function

	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			' Parameters come from the SqlClient provider factory and carry only a name and type;
			' SetFillParameters writes their values.
			Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim param0 As System.Data.Common.DbParameter = factory.CreateParameter()
			param0.ParameterName = "lngSupplierID"
			param0.DbType = DbType.Int64
			Dim param1 As System.Data.Common.DbParameter = factory.CreateParameter()
			param1.ParameterName = "blnComplete"
			param1.DbType = DbType.Boolean
			fillDataParameters = New System.Data.Common.DbParameter() {param0, param1}
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' The array is created only when it is still Nothing. Every call writes its values, so the
	''' parameterless overloads use those of the latest call.
	''' </summary>
	Private Sub SetFillParameters(ByVal lngSupplierID As Int64, ByVal blnComplete As Boolean)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = lngSupplierID
		fillDataParameters(1).Value = blnComplete
	End Sub
	Public Overridable Function Fill(ByVal dataSet As avwOrdersBySupplierDataSet, ByVal lngSupplierID As Int64, ByVal blnComplete As Boolean) As Integer Implements IavwOrdersBySupplierDataAdapter.Fill
		Initialize()
		' Initialize has just resolved daCurrentTransaction, so the connection uses the explicit
		' or slot transaction.
		connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

		avwOrdersBySupplierSet = dataSet
		SetFillParameters(lngSupplierID, blnComplete)
		' Initialize resets AV8lngSupp and AV9blnComp, so the filter must be copied after it.
		AV8lngSupp = lngSupplierID
		AV9blnComp = blnComplete
		' The strings are rebuilt here so that changes to Order made after construction take
		' effect.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			' startRow 0 with maxRows -1 selects the unpaged query and a loop that stops only when
			' rows run out.
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try

		' Returns 0 whatever number of rows was loaded; GetRecordCount gives the count.
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As avwOrdersBySupplierDataSet, ByVal lngSupplierID As Int64, ByVal blnComplete As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrdersBySupplierDataAdapter.FillPage
		Initialize()
		connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

		avwOrdersBySupplierSet = dataSet
		SetFillParameters(lngSupplierID, blnComplete)
		AV8lngSupp = lngSupplierID
		AV9blnComp = blnComplete
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			' Example: startRow 20 and maxRows 10 load rows 21 through 30 of the ordered result.
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	Public Overridable Function GetRecordCount(ByVal lngSupplierID As Int64, ByVal blnComplete As Boolean) As Integer Implements IavwOrdersBySupplierDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(lngSupplierID, blnComplete)
			GetRecordCount = GetInternalRecordCount(lngSupplierID, blnComplete)
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount(ByVal lngSupplierID As Int64, ByVal blnComplete As Boolean) As Integer
		connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Applies the same filter as executePrivate, without the TM1 alias.
		scmdbuf = "SELECT COUNT(*) FROM [aOrders]"
		scmdbuf = scmdbuf & " WHERE ([OrderComplete] = " & CType(IIf(blnComplete, "1", "0"), String) & ")"
		sWhereString = ""
		' A supplier id of 0 adds no condition, so orders of every supplier are counted; other ids
		' are written into the SQL text through StringUtil.Str.
		If (lngSupplierID <> 0) Then sWhereString = sWhereString & " and ([OrderSupplierID] = " & StringUtil.Str(lngSupplierID, 12, 0) & ")"
		scmdbuf = scmdbuf & sWhereString
		cmaOrdersSelect1 = connDefault.GetCommand(scmdbuf, False)
		cmaOrdersSelect1.ErrorMask = cmaOrdersSelect1.ErrorMask Or ErrorMask.Write
		aOrdersSelect1 = cmaOrdersSelect1.FetchData()
		' A NULL count becomes 0.
		If aOrdersSelect1.IsDBNull(0) Then m_RecordCount = 0 Else m_RecordCount = aOrdersSelect1.GetInt32(0)
		aOrdersSelect1.Close()

		Return m_RecordCount
	End Function

	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer
		avwOrdersBySupplierSet = TryCast(dataSet, avwOrdersBySupplierDataSet)
		' A typed set is filled directly with the stored filter.
		If Not avwOrdersBySupplierSet Is Nothing Then Return Fill(avwOrdersBySupplierSet)

		' Any other DataSet gets its rows through a new typed set that is merged into it after the
		' fill.
		avwOrdersBySupplierSet = New avwOrdersBySupplierDataSet
		Fill(avwOrdersBySupplierSet)
		dataSet.Merge(avwOrdersBySupplierSet)
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrdersBySupplierDataAdapter.FillPage
		avwOrdersBySupplierSet = TryCast(dataSet, avwOrdersBySupplierDataSet)
		If Not avwOrdersBySupplierSet Is Nothing Then Return FillPage(avwOrdersBySupplierSet, startRow, maxRows)

		avwOrdersBySupplierSet = New avwOrdersBySupplierDataSet
		FillPage(avwOrdersBySupplierSet, startRow, maxRows)
		dataSet.Merge(avwOrdersBySupplierSet)
		Return 0
	End Function

	''' <summary>
	''' Both interface Fill methods route to the public Fill(DataSet), so they share its typed and
	''' merge paths.
	''' </summary>
	Private Function IDataAdapter_Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill
		Return Fill(dataSet)
	End Function

	Private Function IavwOrdersBySupplierDataAdapter_Fill(ByVal dataSet As DataSet) As Integer Implements IavwOrdersBySupplierDataAdapter.Fill
		Return Fill(dataSet)
	End Function

	Public Overridable Function Fill(ByVal dataSet As avwOrdersBySupplierDataSet) As Integer Implements IavwOrdersBySupplierDataAdapter.Fill
		' Uses the filter stored by the latest SetFillParameters call. Without one,
		' ArgumentException is thrown. The values go through ToString and are parsed back into
		' Int64 and Boolean.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
			Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), Boolean.Parse(fillDataParameters(1).Value.ToString))
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As avwOrdersBySupplierDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrdersBySupplierDataAdapter.FillPage
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
			FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), Boolean.Parse(fillDataParameters(1).Value.ToString), startRow, maxRows)
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	''' <summary>
	''' Needs connDefault, avwOrdersBySupplierSet, the AV8/AV9 filter and the order strings set by
	''' the caller. maxRows below 0 loads every matching row; otherwise at most maxRows rows after
	''' skipping startRow rows.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
		' The completion condition is always present, so the supplier condition is appended with
		' "and".
		m_WhereString = m_WhereString & " WHERE (TM1.[OrderComplete] = " & CType(IIf(AV9blnComp, "1", "0"), String) & ")"
		sWhereString = ""
		If (AV8lngSupp <> 0) Then sWhereString = sWhereString & " and (TM1.[OrderSupplierID] = " & StringUtil.Str(AV8lngSupp, 12, 0) & ")"
		m_WhereString = m_WhereString & sWhereString
		sDynOrderString = ""
		sDynRevOrderString = ""
		' True only when Order produced some ORDER BY text.
		If Not orderString.TrimEnd(CType(" ", Char)) = "".TrimEnd(CType(" ", Char)) Then
			sDynOrderString = sDynOrderString & orderString
			sDynRevOrderString = sDynRevOrderString & reverseOrderString
		End If
		sWhereSep = ""
		If Not m_WhereString.TrimEnd(CType(" ", Char)) = "".TrimEnd(CType(" ", Char)) Then
			sWhereSep = " AND "
		Else
			sWhereSep = " WHERE "
		End If
		'execute
		If maxRows >= 0 Then
			' The first page needs only TOP maxRows. Paged queries fall back to ordering by
			' OrderID so that TOP and ROW_NUMBER work on a fixed order.
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber], TM1.[OrderDate], TM1.[OrderSupplierID], TM1.[OrderComplete]  FROM [aOrders] TM1" & m_WhereString & CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[OrderID] ", sDynOrderString), String)
			Else
				' ROW_NUMBER counts from 1 in sort order, so the page is rows startRow+1 through
				' startRow+maxRows; startRow 20 and maxRows 10 give BETWEEN 21 AND 30.
				scmdbuf = " SELECT * FROM ( SELECT  TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber], TM1.[OrderDate], TM1.[OrderSupplierID], TM1.[OrderComplete], ROW_NUMBER() OVER " & " ( " & CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[OrderID] ", sDynOrderString), String) & " ) AS DK_PAGENUM  " & " FROM [aOrders] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else
			' No limit here, and no ORDER BY unless Order is set.
			scmdbuf = "SELECT TM1.[OrderID], TM1.[OrderDescription], TM1.[OrderNumber], TM1.[OrderDate], TM1.[OrderSupplierID], TM1.[OrderComplete] FROM [aOrders] TM1" & m_WhereString & sDynOrderString
		End If
		cmaOrdersSelect2 = connDefault.GetCommand(scmdbuf, False)
		cmaOrdersSelect2.ErrorMask = cmaOrdersSelect2.ErrorMask Or ErrorMask.Write
		aOrdersSelect2 = cmaOrdersSelect2.FetchData()
		'with
		Dim counter As Integer
		counter = 0
		' With maxRows -1 the counter never matches, so the loop runs until rows run out; a
		' positive maxRows also caps the number of rows added, and 0 adds none.
		Do While cmaOrdersSelect2.HasMoreRows And (counter <> maxRows)
			' Each pass reads the reader's current row; Read at the end of the pass advances it
			' and sets HasMoreRows for the next check.
			m_OrderID = Me.dsDefault.Db.GetInt64(aOrdersSelect2, 0, m__OrderIDIsNull)
			m_OrderDescription = Me.dsDefault.Db.GetString(aOrdersSelect2, 1, m__OrderDescriptionIsNull)
			m_OrderNumber = Me.dsDefault.Db.GetString(aOrdersSelect2, 2, m__OrderNumberIsNull)
			m_OrderDate = Me.dsDefault.Db.GetDateTime(aOrdersSelect2, 3, m__OrderDateIsNull)
			m_OrderSupplierID = Me.dsDefault.Db.GetInt64(aOrdersSelect2, 4, m__OrderSupplierIDIsNull)
			m_OrderComplete = Me.dsDefault.Db.GetBoolean(aOrdersSelect2, 5, m__OrderCompleteIsNull)
			rowaOrders = avwOrdersBySupplierSet.aOrders.NewaOrdersRow
			' Columns the database returned as NULL are stored as DBNull instead of the default
			' value of the scratch field.
			rowaOrders.Item("OrderID") = IIf(m__OrderIDIsNull, Convert.DBNull, m_OrderID)
			rowaOrders.Item("OrderDescription") = IIf(m__OrderDescriptionIsNull, Convert.DBNull, m_OrderDescription)
			rowaOrders.Item("OrderNumber") = IIf(m__OrderNumberIsNull, Convert.DBNull, m_OrderNumber)
			rowaOrders.Item("OrderDate") = IIf(m__OrderDateIsNull, Convert.DBNull, m_OrderDate)
			rowaOrders.Item("OrderSupplierID") = IIf(m__OrderSupplierIDIsNull, Convert.DBNull, m_OrderSupplierID)
			rowaOrders.Item("OrderComplete") = IIf(m__OrderCompleteIsNull, Convert.DBNull, m_OrderComplete)
			AddRowAorders()
			counter += 1
			cmaOrdersSelect2.HasMoreRows = aOrdersSelect2.Read()
		Loop
		aOrdersSelect2.Close()
		Cleanup()
	End Sub
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub AddRowAorders()
		avwOrdersBySupplierSet.aOrders.AddaOrdersRow(rowaOrders)
		' AcceptChanges leaves loaded rows Unchanged, so they do not show up as pending inserts.
		rowaOrders.AcceptChanges()
	End Sub

	Private Sub Init_order_Aorders()
		Order = New ArrayList
	End Sub

	Public Enum Attribute As Integer
		OrderID
		OrderDescription
		OrderNumber
		OrderDate
		OrderSupplierID
		OrderComplete
	End Enum

	''' <summary>
	''' One sort key: the column, its direction, and its qualified SQL name taken from
	''' attributeNames.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' The enum value indexes attributeNames, so the order of Attribute members must match
			' that array.
			Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
		End Sub
	End Class

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		' Returns the same qualified names used in ORDER BY text, such as "TM1.[OrderDate]".
		Return attributeNames(attribute)
	End Function

	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		AV8lngSupp = 0
		AV9blnComp = False
		scmdbuf = ""
		sWhereString = ""
		m_RecordCount = 0
		m_WhereString = ""
		sDynOrderString = ""
		sDynRevOrderString = ""
		sWhereSep = ""
		m__OrderIDIsNull = False
		m_OrderID = 0
		m__OrderDescriptionIsNull = False
		m_OrderDescription = ""
		m__OrderNumberIsNull = False
		m_OrderNumber = ""
		m__OrderDateIsNull = False
		m_OrderDate = Nothing
		m__OrderSupplierIDIsNull = False
		m_OrderSupplierID = 0
		m__OrderCompleteIsNull = False
		m_OrderComplete = False
		' An explicit transaction is kept. Otherwise the transaction is read from the thread slot
		' on each call, and it may be Nothing.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' Assigning through the property clears m_TransactionFromSlot, so the next line sets
			' it again.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub


End Class 'avwOrdersBySupplierDataAdapter 
