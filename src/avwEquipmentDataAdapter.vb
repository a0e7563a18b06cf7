' Reads rows of the aEquipment table into an avwEquipmentDataSet, keeping those whose code and
' description contain the given texts and whose active flag equals the given value, further
' narrowed by the optional Filter text and sorted by the Order list. Every Fill and FillPage
' overload ends in the four- or six-argument typed variant. That variant resets the per-call
' fields, takes a connection in the current transaction, keeps the search values in fields,
' rebuilds the order strings and calls executePrivate. executePrivate builds the SQL, binds the
' parameters, copies each fetched row into the data set and disposes the DataStore. GetRecordCount
' runs the same WHERE clause as a COUNT(*) query, and Update always throws.
Option Explicit On
Option Strict On

Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwEquipmentDataAdapter
	Implements IDataAdapter, IavwEquipmentDataAdapter

	''' <summary>
	''' Target set for executePrivate, assigned by each Fill or FillPage just before executePrivate
	''' runs.
	''' </summary>
	Dim avwEquipmentSet As avwEquipmentDataSet
	Dim daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread data slot rather than the Transaction
	''' setter, so Initialize knows to read the slot again.
	''' </summary>
	Dim m_TransactionFromSlot As Boolean

	Dim filterCondition As String
	Dim filterString As String
	Dim filterStringCond As String
	Dim orderString As String
	Dim reverseOrderString As String
	Dim orderArray As ArrayList
	Dim fillDataParameters() As DbParameter
	''' <summary>
	''' Scratch row filled per fetched record in executePrivate and handed to AddRowAequipment.
	''' </summary>
	Dim rowaEquipment As avwEquipmentDataSet.aEquipmentRow
	Dim m_RecordCount As Integer
	Dim m_TopRowCount As Integer

	Dim m_EquipmentID As Long
	Dim m_EquipmentRate As Decimal
	Dim scmdbuf As String

	Dim m_WhereString As String
	Dim sWhereSep As String
	Dim AV10blnIsA As Boolean
	Dim m__EquipmentIDIsNull As Boolean
	Dim m__EquipmentCodeIsNull As Boolean
	Dim m__EquipmentDescriptionIsNull As Boolean
	Dim m__EquipmentRateIsNull As Boolean
	Dim m__EquipmentIsActiveIsNull As Boolean

	Dim m_EquipmentIsActive As Boolean
	Dim AV8strCode As String
	Dim AV9strDesc As String
	Dim lV8strCode As String
	Dim lV9strDesc As String
	Dim m_EquipmentCode As String
	Dim m_EquipmentDescription As String
	Dim dsDefault As DataStore
	Dim resourceManager As System.Resources.ResourceManager
	Dim resourceManagerTables As System.Resources.ResourceManager
	Dim connDefault As ReadWriteConnection
	Dim cmaEquipmentSelect1 As ReadWriteCommand
	Dim aEquipmentSelect1 As IDataReader

	Dim cmaEquipmentSelect2 As ReadWriteCommand
	Dim aEquipmentSelect2 As IDataReader

	Sub New()
		' The DataStore is created once per adapter, but Cleanup disposes it after every Fill,
		' FillPage and GetRecordCount.
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Aequipment()
		' Order is still empty here, so both strings are ""; each Fill rebuilds them from the
		' current Order.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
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

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property
	''' <summary>
	''' Joins the Order list into an ORDER BY clause, and AscendingOrder False flips every direction
	''' for reverse paging. For example, [Code ascending, Rate descending] gives " ORDER BY
	''' TM1.[EquipmentCode],  TM1.[EquipmentRate] DESC" for True and " ORDER BY  TM1.[EquipmentCode]
	''' DESC,  TM1.[EquipmentRate]" for False. An empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim strOrder As String = ""
		Dim sOrderBy As String = ""
		If ListOrder.Count > 0 Then
			sOrderBy = " ORDER BY "
		End If
		For Each ordAtt As OrderAttribute In ListOrder
			If ordAtt.OrderAttributeAscending = AscendingOrder Then
				strOrder &= sOrderBy & " " & ordAtt.OrderAttributeString
			Else
				strOrder &= sOrderBy & " " & ordAtt.OrderAttributeString & " DESC"
			End If
			sOrderBy = ", "
		Next
		Return strOrder
	End Function
	''' <summary>
	''' The getter always reports Passthrough and the setter discards its value.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' The getter always reports Ignore and the setter discards its value.
	''' </summary>
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property
	''' <summary>
	''' A new empty collection is built on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim mappingCollection As DataTableMappingCollection = New DataTableMappingCollection
			Return mappingCollection
		End Get
	End Property
	''' <summary>
	''' Hands back the tables the data set already holds, without reading the database and ignoring
	''' schemaType.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function
	''' <summary>
	''' Builds the three parameter objects once and then keeps returning the same array. Callers set
	''' their Value fields so that the parameterless Fill(avwEquipmentDataSet) and FillPage
	''' overloads can read the search values back. These objects are never attached to an SQL
	''' command.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim strCode As DbParameter = factory.CreateParameter
			strCode.ParameterName = "strCode"
			strCode.DbType = DbType.AnsiString
			Dim strDescription As DbParameter = factory.CreateParameter
			strDescription.ParameterName = "strDescription"
			strDescription.DbType = DbType.AnsiString
			Dim blnIsActive As DbParameter = factory.CreateParameter
			blnIsActive.ParameterName = "blnIsActive"
			blnIsActive.DbType = DbType.Boolean

			fillDataParameters = New DbParameter() {strCode, strDescription, blnIsActive}
		End If
		Return fillDataParameters
	End Function
	''' <summary>
	''' Records the latest search values in the shared parameter array, so a later parameterless
	''' Fill repeats the same search.
	''' </summary>
	Private Overloads Sub SetFillParameters(ByVal strCode As String, ByVal strDescription As String, ByVal blnIsActive As Boolean)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = strCode
		fillDataParameters(1).Value = strDescription
		fillDataParameters(2).Value = blnIsActive
	End Sub
	''' <summary>
	''' Returns 0 whatever the number of rows loaded. The Finally block disposes the DataStore even
	''' when the query throws.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As avwEquipmentDataSet, ByVal strCode As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IavwEquipmentDataAdapter.Fill
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwEquipmentSet = dataSet
		SetFillParameters(strCode, strDescription, blnIsActive)
		AV8strCode = strCode
		AV9strDesc = strDescription
		AV10blnIsA = blnIsActive
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function
	''' <summary>
	''' startRow is the number of matching rows to skip, and maxRows is the page size.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As avwEquipmentDataSet, ByVal strCode As String, ByVal strDescription As String, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwEquipmentDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwEquipmentSet = dataSet
		SetFillParameters(strCode, strDescription, blnIsActive)
		AV8strCode = strCode
		AV9strDesc = strDescription
		AV10blnIsA = blnIsActive
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts the matching rows under the current Filter, without loading them.
	''' </summary>
	Public Overridable Overloads Function GetRecordCount(ByVal strCode As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer Implements IavwEquipmentDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(strCode, strDescription, blnIsActive)
			Return GetInternalRecordCount(strCode, strDescription, blnIsActive)
		Finally
			Cleanup()
		End Try
	End Function
	''' <summary>
	''' Also called by executePrivate during paged fills to learn how many rows exist. It reassigns
	''' connDefault and cmaEquipmentSelect1 each time.
	''' </summary>
	Private Overloads Function GetInternalRecordCount(ByVal strCode As String, ByVal strDescription As String, ByVal blnIsActive As Boolean) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Dim strWhere As String
		' This count uses the Filter text and the three search conditions, as Fill does.
		strWhere = " WHERE " & filterString & "  (TM1.[EquipmentCode] like '%' + @strCode + '%') AND (TM1.[EquipmentDescription] like '%' + @strDescription + '%') AND (TM1.[EquipmentIsActive] = @blnIsActive)"
		scmdbuf = "SELECT COUNT(*) FROM [aEquipment] TM1" + strWhere + "  "
		cmaEquipmentSelect1 = connDefault.GetCommand(scmdbuf, False)
		' Parameters are added only when the command has none, so a command that already carries
		' them does not get a second set.
		If cmaEquipmentSelect1.IDbCommand.Parameters.Count = 0 Then
			cmaEquipmentSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 250))
			cmaEquipmentSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
			cmaEquipmentSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
		End If
		' The right-trimmed search text is filled out with '%' up to the 250-character parameter
		' size. Because '%' is the LIKE wildcard, the padding still matches anything, so the
		' pattern stays a contains search. An empty text becomes all wildcards and matches every
		' non-null code.
		lV8strCode = StringUtil.PadRight(StringUtil.RTrim(strCode), 250, "%")
		lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
		cmaEquipmentSelect1.SetParameter(0, lV8strCode)
		cmaEquipmentSelect1.SetParameter(1, lV9strDesc)
		cmaEquipmentSelect1.SetParameter(2, blnIsActive)

		cmaEquipmentSelect1.ErrorMask = cmaEquipmentSelect1.ErrorMask Or ErrorMask.NoMatchingRows
		aEquipmentSelect1 = cmaEquipmentSelect1.FetchData()
		' A NULL count is read as 0.
		If aEquipmentSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aEquipmentSelect1.GetInt32(0)
		End If
		aEquipmentSelect1.Close()

		Return m_RecordCount
	End Function

	''' <summary>
	''' When the caller passes an untyped DataSet, a fresh typed set is filled and merged into it,
	''' and 0 is returned. Otherwise the typed overload is used directly, which resolves statically
	''' because avwEquipmentSet is typed.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwEquipmentDataAdapter.Fill
		avwEquipmentSet = TryCast(dataSet, avwEquipmentDataSet)
		If avwEquipmentSet Is Nothing Then
			avwEquipmentSet = New avwEquipmentDataSet
			Fill(avwEquipmentSet)
			dataSet.Merge(avwEquipmentSet)
			Return 0
		End If
		Return Fill(avwEquipmentSet)
	End Function

	''' <summary>
	''' Uses the same typed-or-merge dispatch as Fill(DataSet), with paging arguments.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwEquipmentDataAdapter.FillPage
		avwEquipmentSet = TryCast(dataSet, avwEquipmentDataSet)
		If avwEquipmentSet Is Nothing Then
			avwEquipmentSet = New avwEquipmentDataSet
			FillPage(avwEquipmentSet, startRow, maxRows)
			dataSet.Merge(avwEquipmentSet)
			Return 0
		End If
		Return FillPage(avwEquipmentSet, startRow, maxRows)
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As avwEquipmentDataSet) As Integer Implements IavwEquipmentDataAdapter.Fill
		' The search values must have been set beforehand through GetFillParameters. A Value of
		' Nothing throws ArgumentException, and Boolean.Parse accepts only "True" or "False" text.
		If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing AndAlso fillDataParameters(2).Value IsNot Nothing Then
			Fill(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, Boolean.Parse(fillDataParameters(2).Value.ToString))
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	''' <summary>
	''' Uses the same precondition as the parameterless typed Fill.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As avwEquipmentDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwEquipmentDataAdapter.FillPage
		If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing AndAlso fillDataParameters(2).Value IsNot Nothing Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, Boolean.Parse(fillDataParameters(2).Value.ToString), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	''' <summary>
	''' maxRows -1 reads every matching row. A non-negative maxRows selects a page starting after
	''' startRow rows.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = " WHERE " & filterString & "  (TM1.[EquipmentCode] like '%' + @strCode + '%') AND (TM1.[EquipmentDescription] like '%' + @strDescription + '%') AND (TM1.[EquipmentIsActive] = @blnIsActive)"
		If maxRows >= 0 Then
			Dim pageOrder As String = orderString
			' Paging uses TOP, so without an Order list it falls back to EquipmentID to make the
			' page boundaries repeatable.
			If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[EquipmentID]"
			' The first page needs no skipping, so a plain TOP maxRows is enough.
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[EquipmentID], TM1.[EquipmentCode], TM1.[EquipmentDescription], TM1.[EquipmentRate], TM1.[EquipmentIsActive] FROM [aEquipment] TM1" & m_WhereString & "" & pageOrder & ""
			Else
				Dim recordCount As Integer
				' m_WhereString was just set above and always holds WHERE and the three
				' conditions, so this comparison does not match and sWhereSep becomes " AND ".
				If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				' The count uses the search values stored by Fill, so it sees the same rows as the
				' page query.
				recordCount = GetInternalRecordCount(AV8strCode, AV9strDesc, AV10blnIsA)
				' This gives the number of rows actually left for this page. For example, with 25
				' matches, startRow 20 and maxRows 10: 25 >= 30 fails and 25 >= 20 holds, so the
				' result is 5. With 15 matches the result is 0, and the method leaves early
				' without querying.
				m_TopRowCount = CInt(IIf(recordCount >= startRow + maxRows, maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0)))
				If m_TopRowCount = 0 Then
					' This early exit skips the reader and the Cleanup below, but the calling Fill
					' still runs Cleanup in its Finally.
					Exit Sub
				End If
				' Paging in three steps. The innermost TOP startRow picks the rows to skip. The
				' middle TOP maxRows takes the next rows after those. The outer query re-sorts the
				' page. Both TOP subqueries need an order that ranks rows uniquely, for example
				' one that ends with EquipmentID, to cut the same boundaries. With Order empty,
				' pageOrder is EquipmentID.
				scmdbuf = "SELECT TM1.[EquipmentID], TM1.[EquipmentCode], TM1.[EquipmentDescription], TM1.[EquipmentRate], TM1.[EquipmentIsActive] FROM [aEquipment] TM1" & _
				" WHERE TM1.[EquipmentID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[EquipmentID]  FROM [aEquipment] TM1" & m_WhereString & "" & sWhereSep & "TM1.[EquipmentID] " & _
				"NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[EquipmentID]  FROM [aEquipment] TM1" & m_WhereString & "" & pageOrder & ")" & pageOrder & ")" & pageOrder & ""
			End If
		Else
			' Without paging, orderString may be empty, and then no ORDER BY is emitted.
			scmdbuf = "SELECT TM1.[EquipmentID], TM1.[EquipmentCode], TM1.[EquipmentDescription], TM1.[EquipmentRate], TM1.[EquipmentIsActive] FROM [aEquipment] TM1" & m_WhereString & "" & orderString & " "
		End If
		cmaEquipmentSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmaEquipmentSelect2.IDbCommand.Parameters.Count = 0 Then
			cmaEquipmentSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCode", DbType.AnsiString, 250))
			cmaEquipmentSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
			cmaEquipmentSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@blnIsActive", DbType.Boolean))
		End If
		' The search values come from the fields Fill set, not from method arguments, so
		' executePrivate depends on Fill having run first.
		lV8strCode = StringUtil.PadRight(StringUtil.RTrim(AV8strCode), 250, "%")
		lV9strDesc = StringUtil.PadRight(StringUtil.RTrim(AV9strDesc), 250, "%")
		cmaEquipmentSelect2.SetParameter(0, lV8strCode)
		cmaEquipmentSelect2.SetParameter(1, lV9strDesc)
		cmaEquipmentSelect2.SetParameter(2, AV10blnIsA)

		cmaEquipmentSelect2.ErrorMask = cmaEquipmentSelect2.ErrorMask Or ErrorMask.NoMatchingRows
		aEquipmentSelect2 = cmaEquipmentSelect2.FetchData()

		Dim i As Integer
		' The i <> maxRows test stops after maxRows rows on a page. With maxRows -1, i never
		' reaches it, so every row is read. With maxRows 0, no row is read.
		While cmaEquipmentSelect2.HasMoreRows _
				AndAlso i <> maxRows

			' Each getter reports NULL through its ByRef flag, which the row assignments below
			' turn into DBNull.
			m_EquipmentID = dsDefault.Db.GetInt64(aEquipmentSelect2, 0, m__EquipmentIDIsNull)
			m_EquipmentCode = dsDefault.Db.GetString(aEquipmentSelect2, 1, m__EquipmentCodeIsNull)
			m_EquipmentDescription = dsDefault.Db.GetString(aEquipmentSelect2, 2, m__EquipmentDescriptionIsNull)
			m_EquipmentRate = dsDefault.Db.GetDecimal(aEquipmentSelect2, 3, m__EquipmentRateIsNull)
			m_EquipmentIsActive = dsDefault.Db.GetBoolean(aEquipmentSelect2, 4, m__EquipmentIsActiveIsNull)
			rowaEquipment = avwEquipmentSet.aEquipment.NewaEquipmentRow()
			' IIf evaluates both branches and boxes them, and the flag only picks which value is
			' stored.
			rowaEquipment("EquipmentID") = IIf(m__EquipmentIDIsNull, DBNull.Value, m_EquipmentID)
			rowaEquipment("EquipmentCode") = IIf(m__EquipmentCodeIsNull, DBNull.Value, m_EquipmentCode)
			rowaEquipment("EquipmentDescription") = IIf(m__EquipmentDescriptionIsNull, DBNull.Value, m_EquipmentDescription)
			rowaEquipment("EquipmentRate") = IIf(m__EquipmentRateIsNull, DBNull.Value, m_EquipmentRate)
			rowaEquipment("EquipmentIsActive") = IIf(m__EquipmentIsActiveIsNull, DBNull.Value, m_EquipmentIsActive)
			AddRowAequipment()

			i = i + 1
			cmaEquipmentSelect2.HasMoreRows = aEquipmentSelect2.Read()
		End While
		aEquipmentSelect2.Close()
		' Disposes the DataStore at the end of a fetch, and the caller's Finally disposes it
		' again.
		Cleanup()

	End Sub
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub
	''' <summary>
	''' AcceptChanges right after adding marks each loaded row Unchanged, so the data set does not
	''' treat fetched rows as pending inserts.
	''' </summary>
	Private Sub AddRowAequipment()
		avwEquipmentSet.aEquipment.AddaEquipmentRow(rowaEquipment)
		rowaEquipment.AcceptChanges()
	End Sub

	''' <summary>
	''' The processed Filter text is placed between " WHERE " and the code condition in every query
	''' built afterwards. Set it before calling Fill or GetRecordCount.
	''' </summary>
	Public Property Filter() As String Implements IavwEquipmentDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	Private Sub Init_order_Aequipment()
		Order = New ArrayList()
	End Sub
	''' <summary>
	''' The Attribute value is used directly as an index, so attributeNames must list the columns in
	''' enum order.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(CInt(attribute))
	End Function
	''' <summary>
	''' The entries are in the order of the Attribute values 0 to 4, and each one is the qualified
	''' column text used in ORDER BY.
	''' </summary>
	Private Shared attributeNames() As String = _
		{ _
			"TM1.[EquipmentID]", _
			"TM1.[EquipmentCode]", _
			"TM1.[EquipmentDescription]", _
			"TM1.[EquipmentRate]", _
			"TM1.[EquipmentIsActive]" _
		}

	''' <summary>
	''' Resets every per-call field so that values from an earlier Fill do not leak into the next
	''' query.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", [Assembly].GetExecutingAssembly())
		AV8strCode = ""
		AV9strDesc = ""
		AV10blnIsA = False
		scmdbuf = ""
		m_WhereString = ""
		lV8strCode = ""
		lV9strDesc = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__EquipmentIDIsNull = False
		m_EquipmentID = CType(0, Long)
		m__EquipmentCodeIsNull = False
		m_EquipmentCode = ""
		m__EquipmentDescriptionIsNull = False
		m_EquipmentDescription = ""
		m__EquipmentRateIsNull = False
		m_EquipmentRate = CType(0, Decimal)
		m__EquipmentIsActiveIsNull = False
		m_EquipmentIsActive = False
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' When no transaction was assigned, the adapter picks up one stored for the current
			' thread in the DeKlarit named data slot, afresh on each call. That way it joins work
			' already started on that thread.
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' This flag is set after the assignment because the Transaction setter clears it.
			m_TransactionFromSlot = True
		End If
	End Sub

	''' <summary>
	''' One entry of the Order list. The column text is looked up once at construction and then used
	''' as-is by GetOrderString.
	''' </summary>
	Class OrderAttribute
		Sub New(ByVal attributeName As avwEquipmentDataAdapter.Attribute, ByVal attributeAscending As Boolean)

			OrderAttributeName = attributeName
			OrderAttributeAscending = attributeAscending
			OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub
		''' <summary>
		''' A single-argument entry sorts ascending.
		''' </summary>
		Sub New(ByVal attributeName As avwEquipmentDataAdapter.Attribute)

			OrderAttributeName = attributeName
			OrderAttributeAscending = True
			OrderAttributeString = attributeNames(CInt(OrderAttributeName))
		End Sub

		Public OrderAttributeName As avwEquipmentDataAdapter.Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
	End Class
	''' <summary>
	''' Each value is the index of its column in attributeNames.
	''' </summary>
	Enum Attribute
		EquipmentID = 0
		EquipmentCode = 1
		EquipmentDescription = 2
		EquipmentRate = 3
		EquipmentIsActive = 4
	End Enum
End Class
