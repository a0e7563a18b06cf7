' Reads rows of the aChargeType table whose description starts with a given text and whose
' category contains another, and loads them into the aChargeType table of an avwChargeTypeDataSet.
' The public Fill and FillPage overloads all end in the overload taking a typed set and both
' criteria. That overload resets state with Initialize, opens a connection, stores the criteria,
' rebuilds the ORDER BY text from Order, and runs executePrivate. executePrivate builds the
' SELECT, optionally paged, and adds each row. The optional Filter text and the Order list are set
' beforehand and are read when the query is built. The adapter only reads: Update throws.
Imports System.Data.Common
Imports System.Reflection

Imports Deklarit
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwChargeTypeDataAdapter
	Implements IDataAdapter, IavwChargeTypeDataAdapter

	''' <summary>
	''' Target set for the current fill; AddRowAchargetype appends to its aChargeType table.
	''' </summary>
	Private avwChargeTypeSet As avwChargeTypeDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction was taken from the thread data slot; the Transaction setter clears
	''' it, so a transaction assigned explicitly is kept across calls.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' Built once by GetFillParameters and reused; its Values hold the last criteria, which the
	''' parameterless Fill and FillPage overloads read back.
	''' </summary>
	Private fillDataParameters As DbParameter()
	Private rowaChargeType As avwChargeTypeDataSet.aChargeTypeRow
	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer
	''' <summary>
	''' Per-row buffers filled by the reader in executePrivate; the matching IsNull flags below
	''' decide whether DBNull goes into the row instead.
	''' </summary>
	Private m_ChargeTypeID As Long, m_ChargeTypeRate As Decimal, m_ChargeTypeHyRate As Decimal
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__ChargeTypeIDIsNull As Boolean
	Private m__ChargeTypeDescriptionIsNull As Boolean
	Private m__ChargeTypeRateIsNull As Boolean
	Private m__ChargeTypeHyRateIsNull As Boolean
	Private m__ChargeTypeCategoryIsNull As Boolean
	''' <summary>
	''' Raw criteria kept for executePrivate and for the record count used in paging; Initialize
	''' resets them, so they are set only after it runs.
	''' </summary>
	Private AV8strDesc As String
	Private AV9strCate As String
	''' <summary>
	''' Criteria padded with '%' as sent to the LIKE parameters.
	''' </summary>
	Private lV8strDesc As String
	Private lV9strCate As String
	Private m_ChargeTypeDescription As String
	Private m_ChargeTypeCategory As String
	Private dsDefault As DataStore
	Private deklaritResourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmaChargeTypeSelect1 As ReadWriteCommand
	Private aChargeTypeSelect1 As IDataReader
	Private cmaChargeTypeSelect2 As ReadWriteCommand
	Private aChargeTypeSelect2 As IDataReader
	''' <summary>
	''' Column expressions indexed by the Attribute enum, so their order must match the enum
	''' members.
	''' </summary>
	Private Shared attributeNames As String() = {"TM1.[ChargeTypeID]", "TM1.[ChargeTypeDescription]", "TM1.[ChargeTypeRate]", "TM1.[ChargeTypeHyRate]", "TM1.[ChargeTypeCategory]"}

	Public Sub New()
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		' Order starts empty, so both order strings are "" and rows come back unsorted until
		' Order is set; only paged queries fall back to ChargeTypeID.
		Init_order_Achargetype()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	Public Property Transaction() As IDbTransaction
		Get
			Transaction = daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Property Order() As ArrayList
		Get
			Order = orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' With AscendingOrder True, each item keeps its own direction; with False, every direction is
	''' flipped. For example, [Description ascending, Rate descending] gives " ORDER BY
	''' TM1.[ChargeTypeDescription],  TM1.[ChargeTypeRate] DESC" for True and the opposite
	''' directions for False. An empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim orderItem As OrderAttribute
		Dim strOrder As String
		Dim sSeparator As String

		strOrder = ""
		sSeparator = ""
		If ListOrder.Count > 0 Then
			sSeparator = " ORDER BY "
		End If
		For Each orderItem In ListOrder
			If orderItem.OrderAttributeAscending = AscendingOrder Then
				strOrder = strOrder & sSeparator & " " & orderItem.OrderAttributeString
			Else
				strOrder = strOrder & sSeparator & " " & orderItem.OrderAttributeString & " DESC"
			End If
			sSeparator = ", "
		Next
		Return strOrder
	End Function

	''' <summary>
	''' Always reports Passthrough; assigned values are discarded.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always reports Ignore; assigned values are discarded.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Each get returns a new, empty collection.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim mappings As DataTableMappingCollection = New DataTableMappingCollection()
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Makes no database call and ignores schemaType; it returns a copy of the array of tables
	''' already in the set.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim sourceTables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(sourceTables, 0)
		Return sourceTables
	End Function

	''' <summary>
	''' The adapter only reads data, so saving changes is rejected.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' Creates the two AnsiString parameters on first use. Callers may set their Value and then
	''' call Fill(dataSet) or FillPage(dataSet, ...) without criteria.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim provider As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim paramstrDesc As DbParameter = provider.CreateParameter()
			paramstrDesc.ParameterName = "strDescription"
			paramstrDesc.DbType = DbType.AnsiString

			Dim paramstrCate As DbParameter = provider.CreateParameter()
			paramstrCate.ParameterName = "strCategory"
			paramstrCate.DbType = DbType.AnsiString

			fillDataParameters = New DbParameter() {paramstrDesc, paramstrCate}
		End If
		GetFillParameters = fillDataParameters
	End Function

	''' <summary>
	''' Saves the criteria into the shared parameter array, so later parameterless fills repeat the
	''' same search.
	''' </summary>
	Private Sub SetFillParameters(ByVal strDescription As String, ByVal strCategory As String)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = strDescription
		fillDataParameters(1).Value = strCategory
	End Sub

	''' <summary>
	''' Initialize runs first because it clears AV8strDesc and AV9strCate. The criteria are assigned
	''' after it for that reason. The return value is always 0, not the number of rows loaded.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As avwChargeTypeDataSet, ByVal strDescription As String, ByVal strCategory As String) As Integer Implements IavwChargeTypeDataAdapter.Fill
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwChargeTypeSet = dataSet
		SetFillParameters(strDescription, strCategory)
		AV8strDesc = strDescription
		AV9strCate = strCategory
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
	''' startRow is the count of matching rows to skip, and maxRows is the page size. A negative
	''' maxRows behaves like Fill and loads every match.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As avwChargeTypeDataSet, ByVal strDescription As String, ByVal strCategory As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwChargeTypeDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwChargeTypeSet = dataSet
		SetFillParameters(strDescription, strCategory)
		AV8strDesc = strDescription
		AV9strCate = strCategory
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
	''' Runs its own Initialize, so it does not depend on an earlier fill. It also stores the
	''' criteria for later parameterless fills.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strDescription As String, ByVal strCategory As String) As Integer Implements IavwChargeTypeDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(strDescription, strCategory)
			GetRecordCount = GetInternalRecordCount(strDescription, strCategory)
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount(ByVal strDescription As String, ByVal strCategory As String) As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' The count applies the Filter property and the description and category conditions,
		' as the fills do.
		Dim whereString As String = " WHERE " & filterString & " " & " (TM1.[ChargeTypeDescription] like @strDescription) AND (TM1.[ChargeTypeCategory] like '%' + @strCategory + '%')"
		' Counts with the same WHERE as the fills, so the count and a full Fill agree on which
		' rows match.
		scmdbuf = "SELECT COUNT(*) FROM [aChargeType] TM1" & whereString & "  "
		cmaChargeTypeSelect1 = connDefault.GetCommand(scmdbuf, False)
		' Parameters are added only when the command has none, so a command that already carries
		' them gets no duplicates.
		If cmaChargeTypeSelect1.IDbCommand.Parameters.Count = 0 Then
			cmaChargeTypeSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
			cmaChargeTypeSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategory", DbType.AnsiString, 250))
		End If
		' The trimmed text is padded with '%' to the 250-character parameter size, so "Fee"
		' becomes "Fee" followed by 247 '%'. The description LIKE then acts as a prefix match,
		' while the '%' wrapping in the SQL makes the category a contains match. An empty
		' criterion becomes all '%' and matches any non-null value.
		lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
		lV9strCate = StringUtil.PadRight(StringUtil.RTrim(strCategory), 250, "%")
		cmaChargeTypeSelect1.SetParameter(0, lV8strDesc)
		cmaChargeTypeSelect1.SetParameter(1, lV9strCate)
		cmaChargeTypeSelect1.ErrorMask = cmaChargeTypeSelect1.ErrorMask Or ErrorMask.Lock
		aChargeTypeSelect1 = cmaChargeTypeSelect1.FetchData()
		' A NULL count is treated as zero.
		If aChargeTypeSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aChargeTypeSelect1.GetInt32(0)
		End If
		aChargeTypeSelect1.Close()
		GetInternalRecordCount = m_RecordCount
	End Function

	''' <summary>
	''' A set that is not the typed set is filled through a temporary typed set and then merged in.
	''' The stored criteria must be present, otherwise the typed overload throws ArgumentException.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwChargeTypeDataAdapter.Fill
		avwChargeTypeSet = TryCast(dataSet, avwChargeTypeDataSet)
		If Not avwChargeTypeSet Is Nothing Then
			Fill = Fill(avwChargeTypeSet)
		Else
			avwChargeTypeSet = New avwChargeTypeDataSet
			Fill(avwChargeTypeSet)
			dataSet.Merge(avwChargeTypeSet)
			Fill = 0
		End If
	End Function

	''' <summary>
	''' Same routing as Fill(DataSet), for one page.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwChargeTypeDataAdapter.FillPage
		avwChargeTypeSet = TryCast(dataSet, avwChargeTypeDataSet)
		If Not avwChargeTypeSet Is Nothing Then
			FillPage = FillPage(avwChargeTypeSet, startRow, maxRows)
		Else
			avwChargeTypeSet = New avwChargeTypeDataSet
			FillPage(avwChargeTypeSet, startRow, maxRows)
			dataSet.Merge(avwChargeTypeSet)
			FillPage = 0
		End If
	End Function

	''' <summary>
	''' Needs criteria from an earlier search, or from GetFillParameters with Values assigned.
	''' With no parameters, or no Values, it throws ArgumentException.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As avwChargeTypeDataSet) As Integer Implements IavwChargeTypeDataAdapter.Fill
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
			Fill(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString)
		Else
			Throw New ArgumentException
		End If
		Fill = 0
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As avwChargeTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwChargeTypeDataAdapter.FillPage
		' Requires both stored parameter Values, just as the parameterless Fill does.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, startRow, maxRows)
		Else
			Throw New ArgumentException
		End If
		FillPage = 0
	End Function

	''' <summary>
	''' Expects Fill or FillPage to have set connDefault, avwChargeTypeSet, the criteria and
	''' orderString. maxRows -1 means no paging.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		'Begin of User Code - SELECT command of Achargetype
		m_WhereString = " WHERE " & filterString & " " & " (TM1.[ChargeTypeDescription] like @strDescription) AND (TM1.[ChargeTypeCategory] like '%' + @strCategory + '%')"
		If (maxRows >= 0) Then
			Dim pageOrder As String = orderString
			' Paging needs a fixed order to skip the same rows each time, so ChargeTypeID is used
			' when Order is empty.
			If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[ChargeTypeID]"
			If (startRow = 0) Then
				' For the first page a plain TOP is enough. maxRows 0 gives TOP 0 and no rows.
				scmdbuf = "SELECT TOP " & maxRows.ToString & " " & " TM1.[ChargeTypeID], TM1.[ChargeTypeDescription], TM1.[ChargeTypeRate], TM1.[ChargeTypeHyRate], TM1.[ChargeTypeCategory] FROM [aChargeType] TM1" & m_WhereString & "" & pageOrder & ""
			Else
				' m_WhereString always holds the two criteria conditions, so it is never blank
				' here and the separator comes out as " AND ".
				If (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				Dim recordCount As Integer
				recordCount = GetInternalRecordCount(AV8strDesc, AV9strCate)
				' Rows left for this page. For example, with 25 matches, startRow 20 and maxRows
				' 10: 25 < 30 but 25 >= 20, giving 5. With 15 matches it gives 0 and the method
				' returns without querying.
				m_TopRowCount = IIf(recordCount >= startRow + maxRows, maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0))
				If (m_TopRowCount = 0) Then Exit Sub
				' The innermost TOP startRow takes the IDs of the rows to skip. The middle TOP
				' maxRows takes the next IDs not among them, in the same order. The outer query
				' loads those rows and sorts them again. With startRow 20 and maxRows 10, that is
				' matches 21 to 30.
				scmdbuf = "SELECT TM1.[ChargeTypeID], TM1.[ChargeTypeDescription], TM1.[ChargeTypeRate], TM1.[ChargeTypeHyRate], TM1.[ChargeTypeCategory] FROM [aChargeType] TM1 WHERE TM1.[ChargeTypeID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[ChargeTypeID]  FROM [aChargeType] TM1" & m_WhereString & "" & sWhereSep & "TM1.[ChargeTypeID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[ChargeTypeID]  FROM [aChargeType] TM1" & m_WhereString & "" & pageOrder & ")" & pageOrder & ")" & pageOrder & ""
			End If
		Else
			' A full fill uses orderString as it is, so an empty Order returns rows in whatever
			' order the server gives.
			scmdbuf = "SELECT TM1.[ChargeTypeID], TM1.[ChargeTypeDescription], TM1.[ChargeTypeRate], TM1.[ChargeTypeHyRate], TM1.[ChargeTypeCategory] FROM [aChargeType] TM1" & m_WhereString & "" & orderString & " "
		End If
		'End of User Code
		cmaChargeTypeSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmaChargeTypeSelect2.IDbCommand.Parameters.Count = 0 Then
			cmaChargeTypeSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
			cmaChargeTypeSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strCategory", DbType.AnsiString, 250))
		End If
		'Begin of User Code - Parameters of SELECT command of Achargetype
		lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(AV8strDesc), 250, "%")
		lV9strCate = StringUtil.PadRight(StringUtil.RTrim(AV9strCate), 250, "%")
		'End of User Code
		cmaChargeTypeSelect2.SetParameter(0, lV8strDesc)
		cmaChargeTypeSelect2.SetParameter(1, lV9strCate)
		cmaChargeTypeSelect2.ErrorMask = cmaChargeTypeSelect2.ErrorMask Or ErrorMask.Lock
		aChargeTypeSelect2 = cmaChargeTypeSelect2.FetchData()
		Dim rowCount As Integer = 0
		' Stops when the reader has no more rows or when maxRows rows have been added. With
		' maxRows -1 the count never matches, so every row is read.
		Do While cmaChargeTypeSelect2.HasMoreRows AndAlso rowCount <> maxRows
			m_ChargeTypeID = dsDefault.Db.GetInt64(aChargeTypeSelect2, 0, m__ChargeTypeIDIsNull)
			m_ChargeTypeDescription = dsDefault.Db.GetString(aChargeTypeSelect2, 1, m__ChargeTypeDescriptionIsNull)
			m_ChargeTypeRate = dsDefault.Db.GetDecimal(aChargeTypeSelect2, 2, m__ChargeTypeRateIsNull)
			m_ChargeTypeHyRate = dsDefault.Db.GetDecimal(aChargeTypeSelect2, 3, m__ChargeTypeHyRateIsNull)
			m_ChargeTypeCategory = dsDefault.Db.GetString(aChargeTypeSelect2, 4, m__ChargeTypeCategoryIsNull)
			rowaChargeType = avwChargeTypeSet.aChargeType.NewaChargeTypeRow()
			' Each column becomes DBNull when its IsNull flag was set by the reader.
			rowaChargeType("ChargeTypeID") = IIf(m__ChargeTypeIDIsNull, System.Convert.DBNull, m_ChargeTypeID)
			rowaChargeType("ChargeTypeDescription") = IIf(m__ChargeTypeDescriptionIsNull, System.Convert.DBNull, m_ChargeTypeDescription)
			rowaChargeType("ChargeTypeRate") = IIf(m__ChargeTypeRateIsNull, System.Convert.DBNull, m_ChargeTypeRate)
			rowaChargeType("ChargeTypeHyRate") = IIf(m__ChargeTypeHyRateIsNull, System.Convert.DBNull, m_ChargeTypeHyRate)
			rowaChargeType("ChargeTypeCategory") = IIf(m__ChargeTypeCategoryIsNull, System.Convert.DBNull, m_ChargeTypeCategory)
			AddRowAchargetype()
			rowCount += 1
			' Advancing after the add keeps HasMoreRows as the loop test.
			cmaChargeTypeSelect2.HasMoreRows = aChargeTypeSelect2.Read()
		Loop
		aChargeTypeSelect2.Close()
		' Releases the DataStore once reading is done.
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub AddRowAchargetype()
		avwChargeTypeSet.aChargeType.AddaChargeTypeRow(rowaChargeType)
		' Marks the new row Unchanged, so the filled set shows no pending inserts.
		rowaChargeType.AcceptChanges()
	End Sub

	''' <summary>
	''' Keeps the raw condition for the getter and stores the fragment built from it, which the
	''' query and the count place right after WHERE.
	''' </summary>
	Public Overloads Property Filter() As String Implements IavwChargeTypeDataAdapter.Filter
		Get
			Filter = filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Private Sub Init_order_Achargetype()
		Order = New ArrayList
	End Sub

	''' <summary>
	''' Maps an enum value to its column expression through attributeNames.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		GetAttributeName = attributeNames(attribute)
	End Function

	Private Sub Initialize()
		deklaritResourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
		AV8strDesc = ""
		AV9strCate = ""
		scmdbuf = ""
		m_WhereString = ""
		lV8strDesc = ""
		lV9strCate = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__ChargeTypeIDIsNull = False
		m_ChargeTypeID = 0
		m__ChargeTypeDescriptionIsNull = False
		m_ChargeTypeDescription = ""
		m__ChargeTypeRateIsNull = False
		m_ChargeTypeRate = 0
		m__ChargeTypeHyRateIsNull = False
		m_ChargeTypeHyRate = 0
		m__ChargeTypeCategoryIsNull = False
		m_ChargeTypeCategory = ""
		' The thread data slot is consulted when no transaction has been set, or when the current
		' one came from the slot. A transaction set explicitly through the property is left alone.
		If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
			Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub

	''' <summary>
	''' One entry of the Order list. The column text is resolved at construction from the shared
	''' attributeNames.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		''' <summary>
		''' With no direction given, ascending is used.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' Values index attributeNames, so members and array entries must stay in the same order.
	''' </summary>
	Public Enum Attribute
		ChargeTypeID
		ChargeTypeDescription
		ChargeTypeRate
		ChargeTypeHyRate
		ChargeTypeCategory
	End Enum
End Class
