Option Explicit On 
Option Strict On

Imports System
Imports System.Data
Imports System.Reflection
Imports System.Resources
Imports Deklarit.Data


''' -----------------------------------------------------------------------------
''' Project	 : SteelManufacturingSystemBusinessFramework
''' Class	 : Generic.avwConstructionCodesDataAdapter
''' -----------------------------------------------------------------------------
''' <summary>
''' The generated data adapter for the 'avwConstructionCodes' view.
''' </summary>
''' <remarks>Uses 'aConstructionCodes' table for reading the data.</remarks>
''' -----------------------------------------------------------------------------
Public Class avwConstructionCodesDataAdapter
	Implements IDataAdapter, IavwConstructionCodesDataAdapter


#Region " Class Member Declarations "
	Private avwConstructionCodesSet As avwConstructionCodesDataSet
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private fillDataParameters() As Common.DbParameter
	Private rowaConstructionCodes As avwConstructionCodesDataSet.aConstructionCodesRow
	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer
	Private m_ConstructionCodeID As Int64
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__ConstructionCodeIDIsNull As Boolean
	Private m__ConstructionCodeDescriptionIsNull As Boolean
	Private AV8strDesc As String
	Private lV8strDesc As String
	Private m_ConstructionCodeDescription As String
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaConstructionCodesSelect1 As Deklarit.Data.ReadWriteCommand
	Private aConstructionCodesSelect1 As IDataReader
	Private cmaConstructionCodesSelect2 As Deklarit.Data.ReadWriteCommand
	Private aConstructionCodesSelect2 As IDataReader
	''' <summary>
	''' Entry order must match the Attribute enum values (0 and 1), because GetAttributeName and
	''' OrderAttribute index this array by the enum. The TM1 prefix ties these names to the
	''' alias used in the row queries.
	''' </summary>
	Private Shared attributeNames() As String = New String() {"TM1.[ConstructionCodeID]", "TM1.[ConstructionCodeDescription]"}
#End Region


#Region " Class Constructor "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Initializes a new instance of the Generic.avwConstructionCodesDataAdapter class.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Sub New()
		MyBase.New()
		' The adapter builds its data store only once, here. Cleanup disposes this same
		' instance after each fill or count.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Aconstructioncodes()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region

#Region " Class Specific Code "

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

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retreive the ordering string which can be applied directly on datareader.
	''' </summary>
	''' <param name="ListOrder">The arraylist containing the ordering attributes</param>
	''' <param name="AscendingOrder">The order (Ascending or Descending) to retrieve</param>
	''' -----------------------------------------------------------------------------
	Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim orderStringBuf As String = ""
		Dim orderSep As String = ""

		' ListOrder must not be Nothing. An empty list yields an empty string, so the unpaged
		' queries get no ORDER BY clause.
		Dim bHasOrder As Boolean = (ListOrder.Count > 0)
		If (bHasOrder) Then
			orderSep = " ORDER BY "
		End If

		Dim enumOrder As IEnumerator = ListOrder.GetEnumerator
		Dim currentOrder As OrderAttribute
		While enumOrder.MoveNext()
			currentOrder = CType(enumOrder.Current(), OrderAttribute)
			' When AscendingOrder is False every direction is flipped. For [ID ascending,
			' Description descending], True gives " ORDER BY  TM1.[ConstructionCodeID],
			' TM1.[ConstructionCodeDescription] DESC". False gives the same columns with DESC
			' on the ID only.
			If (currentOrder.OrderAttributeAscending = AscendingOrder) Then
				' ASC is default. No need to specify it.
				orderStringBuf += orderSep + " " + currentOrder.OrderAttributeString
			Else
				orderStringBuf += orderSep + " " + currentOrder.OrderAttributeString + " DESC"
			End If
			' Every attribute after the first is joined with a comma instead of a repeated
			' ORDER BY.
			orderSep = ", "
		End While

		GetOrderString = orderStringBuf
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Determines the action to take when a table or column defined in the data source
	''' does not have a matching table or column mapping in the DataSet. Currently,
	''' retains and uses the names of any columns or tables without a mapping. If the
	''' selected columns have matching case-insensitive source names, they are used
	''' regardless of the use of mapping.The user must use the correctly cased name
	''' in the Select statement.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			MissingMappingAction = System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
			' Ignored, always assumed to be "Passthrough".
		End Set
	End Property

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Determines the action to take when incoming data does not have a matching
	''' table or columns in the dataset. Currently, ignores incoming columns or tables
	''' that do not have a match in the DataSet.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
			' Ignored, always assumed to be "Ignore".
		End Set
	End Property

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns the mapping between the source table and the dataset table. Currently,
	''' always returns a list with no mappings.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is built on every read, so mappings added to it are not
			' kept.
			TableMappings = New Data.Common.DataTableMappingCollection
		End Get
	End Property

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns an array holding the tables of the dataset.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dt() As DataTable = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(dt, 0)
		FillSchema = dt
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Updating is not supported by this view adapter.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New InvalidOperationException
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retreive all the fill parameters.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		' The parameter array is built once per adapter and cached for later calls.
		If (fillDataParameters Is Nothing) Then
			Dim dbFactory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim strDescription As Common.DbParameter = dbFactory.CreateParameter
			strDescription.ParameterName = "strDescription"
			strDescription.DbType = Data.DbType.AnsiString
			fillDataParameters = New System.Data.Common.DbParameter() {strDescription}
		End If
		GetFillParameters = fillDataParameters
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Set the All the fill parameters.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Private Sub SetFillParameters(ByVal strDescription As String)
		If (fillDataParameters Is Nothing) Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = strDescription
	End Sub

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Populates a DataSet with the construction codes view.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Overloads Function Fill(ByVal dataSet As avwConstructionCodesDataSet, ByVal strDescription As String) As Integer Implements IavwConstructionCodesDataAdapter.Fill
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		avwConstructionCodesSet = dataSet
		SetFillParameters(strDescription)
		AV8strDesc = strDescription

		' Order can be replaced or edited after construction, so both order strings are
		' rebuilt on every fill instead of relying on the constructor's values.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		' Returns 0 whatever number of rows was loaded.
		Fill = 0
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Populates a Page from dataset with the construction codes view.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Overloads Function FillPage(ByVal dataSet As avwConstructionCodesDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwConstructionCodesDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		avwConstructionCodesSet = dataSet
		SetFillParameters(strDescription)
		AV8strDesc = strDescription

		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		' Returns 0 whatever number of rows was loaded; callers must read the row count from
		' the dataset.
		FillPage = 0
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retreives the total number of records in the Table that meet the filter
	''' resctiction and the criteria supplied.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Function GetRecordCount(ByVal strDescription As String) As Integer Implements IavwConstructionCodesDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(strDescription)

			GetRecordCount = GetInternalRecordCount(strDescription)
		Finally
			Cleanup()
		End Try
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retreives the total number of records in the Table that meet the filter
	''' resctiction and the criteria supplied. Does not cleanup after fetching the record
	''' count, used by the private execute method only.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Private Function GetInternalRecordCount(ByVal strDescription As String) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Dim lStrWhereString As String

		' The count applies filterString and the description test, as the fills do.
		lStrWhereString = " WHERE " & filterString + "  TM1.[ConstructionCodeDescription] like '%' + @strDescription + '%'"
		scmdbuf = "SELECT COUNT(*) FROM [aConstructionCodes] TM1" + lStrWhereString + "  "

		cmaConstructionCodesSelect1 = connDefault.GetCommand(scmdbuf, False)

		If (cmaConstructionCodesSelect1.IDbCommand.Parameters.Count = 0) Then
			cmaConstructionCodesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", Data.DbType.AnsiString, 50))
		End If
		' The trimmed search text is padded with '%' up to 50 characters, the declared size of
		' @strDescription. In LIKE a '%' matches any run of characters, so the padding does
		' not narrow the match. "BEAM" becomes "BEAM" followed by 46 '%' and still finds every
		' description containing BEAM. An empty or all-blank search text becomes 50 '%' and
		' matches every non-null description.
		lV8strDesc = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strDescription), 50, "%")
		cmaConstructionCodesSelect1.SetParameter(0, lV8strDesc)
		cmaConstructionCodesSelect1.ErrorMask = cmaConstructionCodesSelect1.ErrorMask Or ErrorMask.NoRowsFound
		aConstructionCodesSelect1 = cmaConstructionCodesSelect1.FetchData()
		If aConstructionCodesSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aConstructionCodesSelect1.GetInt32(0)
		End If
		aConstructionCodesSelect1.Close()

		GetInternalRecordCount = m_RecordCount
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Populates a System.Data.DataSet with the construction codes view.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwConstructionCodesDataAdapter.Fill
		avwConstructionCodesSet = TryCast(dataSet, avwConstructionCodesDataSet)
		If Not avwConstructionCodesSet Is Nothing Then
			Return Fill(avwConstructionCodesSet)
		Else
			avwConstructionCodesSet = New avwConstructionCodesDataSet
			Fill(avwConstructionCodesSet)
			dataSet.Merge(avwConstructionCodesSet)
			Return 0
		End If
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Populates a Page from a System.Data.DataSet with the construction codes view.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwConstructionCodesDataAdapter.FillPage
		avwConstructionCodesSet = TryCast(dataSet, avwConstructionCodesDataSet)
		If Not avwConstructionCodesSet Is Nothing Then
			Return FillPage(avwConstructionCodesSet, startRow, maxRows)
		Else
			avwConstructionCodesSet = New avwConstructionCodesDataSet
			FillPage(avwConstructionCodesSet, startRow, maxRows)
			dataSet.Merge(avwConstructionCodesSet)
			Return 0
		End If
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Populates a Typed Dataset with the construction codes view.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Overloads Function Fill(ByVal dataSet As avwConstructionCodesDataSet) As Integer Implements IavwConstructionCodesDataAdapter.Fill
		' Without a description argument, the value held in fillDataParameters is reused. This
		' needs the parameters to exist already with a Value; otherwise ArgumentException is thrown.
		If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
			Fill(dataSet, fillDataParameters(0).Value.ToString())
		Else
			Throw New ArgumentException
		End If

		Fill = 0
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Populates a Page from a Typed Dataset with the construction codes view.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overridable Overloads Function FillPage(ByVal dataSet As avwConstructionCodesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwConstructionCodesDataAdapter.FillPage
		If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
		Else
			Throw New ArgumentException
		End If

		FillPage = 0
	End Function


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Populates the typed dataset with the rows of the construction codes view.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overloads Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

		' Whatever filterString holds is inserted verbatim between WHERE and the description
		' test. With no Filter assigned it contributes nothing, and only the description test
		' remains.
		m_WhereString = " WHERE " & filterString + "  TM1.[ConstructionCodeDescription] like '%' + @strDescription + '%'"

		' A negative maxRows means no limit; Fill passes -1 to load every matching row.
		If maxRows >= 0 Then
			Dim pageOrder As String = orderString
			If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[ConstructionCodeID]"
			' A first page needs no skipping, so a plain TOP is enough and no count query
			' runs.
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[ConstructionCodeID], TM1.[ConstructionCodeDescription]" + " FROM [aConstructionCodes] TM1" + m_WhereString + "" + pageOrder + ""
			Else
				' m_WhereString was just set to a clause starting with " WHERE ", so its
				' trimmed form is never empty and sWhereSep is always " AND " here.
				If m_WhereString.TrimEnd(" "c) = "" Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If

				' Fetch the record count
				Dim recordCount As Integer
				recordCount = GetInternalRecordCount(AV8strDesc)
				' Clips the page against the total count. With 25 matching rows, startRow 20
				' and maxRows 10 this gives 5; with 15 rows it gives 0, and the method returns
				' before any row query runs. m_TopRowCount is only tested for zero; the SQL
				' below still uses maxRows.
				m_TopRowCount = CInt(IIf(recordCount >= startRow + maxRows, maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0)))
				If (m_TopRowCount = 0) Then
					' No records in the requested page.
					Return
				End If
				' Pages after the first are built by exclusion. The innermost query takes the
				' first startRow IDs in pageOrder order. The middle query takes the next
				' maxRows IDs not among them, and the outer query returns those rows sorted
				' again. For startRow 20 and maxRows 10 it skips 20 IDs and returns up to 10.
				' Page boundaries follow pageOrder; with an empty Order that is
				' ConstructionCodeID at all three levels.
				scmdbuf = "SELECT TM1.[ConstructionCodeID], TM1.[ConstructionCodeDescription]" + " FROM [aConstructionCodes] TM1" + " WHERE TM1.[ConstructionCodeID] IN ( SELECT TOP " + maxRows.ToString + " TM1.[ConstructionCodeID] " + " FROM [aConstructionCodes] TM1" + m_WhereString + "" + sWhereSep + "TM1.[ConstructionCodeID]" + " NOT IN ( SELECT TOP " + startRow.ToString + " TM1.[ConstructionCodeID] " + " FROM [aConstructionCodes] TM1" + m_WhereString + "" + pageOrder + ")" + pageOrder + ")" + pageOrder + ""
			End If
		Else
			scmdbuf = "SELECT TM1.[ConstructionCodeID], TM1.[ConstructionCodeDescription]" + " FROM [aConstructionCodes] TM1" + m_WhereString + "" + orderString + " "
		End If

		cmaConstructionCodesSelect2 = connDefault.GetCommand(scmdbuf, False)

		If (cmaConstructionCodesSelect2.IDbCommand.Parameters.Count = 0) Then
			cmaConstructionCodesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", Data.DbType.AnsiString, 50))
		End If

		' This is the same padding as in the count query, so the paging count and the fetched
		' rows use the same description test.
		lV8strDesc = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strDesc), 50, "%")
		cmaConstructionCodesSelect2.SetParameter(0, lV8strDesc)
		cmaConstructionCodesSelect2.ErrorMask = cmaConstructionCodesSelect2.ErrorMask Or ErrorMask.NoRowsFound
		aConstructionCodesSelect2 = cmaConstructionCodesSelect2.FetchData()

		Dim rowCount As Integer = 0
		' A maxRows of -1 never equals rowCount, so an unlimited fill runs until the reader is
		' exhausted; otherwise at most maxRows rows are added.
		While cmaConstructionCodesSelect2.HasMoreRows AndAlso rowCount <> maxRows
			m_ConstructionCodeID = dsDefault.Db.GetInt64(aConstructionCodesSelect2, 0, m__ConstructionCodeIDIsNull)
			m_ConstructionCodeDescription = dsDefault.Db.GetString(aConstructionCodesSelect2, 1, m__ConstructionCodeDescriptionIsNull)

			rowaConstructionCodes = avwConstructionCodesSet.aConstructionCodes.NewaConstructionCodesRow
			' IIf evaluates both branches; the IsNull flag alone decides whether the column
			' gets DBNull or the value read.
			rowaConstructionCodes.Item("ConstructionCodeID") = IIf(m__ConstructionCodeIDIsNull, System.Convert.DBNull, m_ConstructionCodeID)
			rowaConstructionCodes.Item("ConstructionCodeDescription") = IIf(m__ConstructionCodeDescriptionIsNull, System.Convert.DBNull, m_ConstructionCodeDescription)
			AddRowAconstructioncodes()

			rowCount += 1

			cmaConstructionCodesSelect2.HasMoreRows = aConstructionCodesSelect2.Read
		End While
		aConstructionCodesSelect2.Close()

		' Releases the data store once the rows are copied. Fill and FillPage also call
		' Cleanup in their Finally blocks, which covers the early Return for an empty page.
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Places the retreived record from the datastore in the dataset.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Private Sub AddRowAconstructioncodes()
		avwConstructionCodesSet.aConstructionCodes.AddaConstructionCodesRow(rowaConstructionCodes)
		' AcceptChanges marks each loaded row Unchanged instead of Added, so rows that came
		' from the database are not reported as pending changes.
		rowaConstructionCodes.AcceptChanges()
	End Sub

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Assign a filter which will be applied to the records read by this adapter.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property Filter() As String Implements IavwConstructionCodesDataAdapter.Filter
		Get
			Return filterCondition
		End Get

		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Initialise the ordering array (with no ordering)
	''' </summary>
	''' -----------------------------------------------------------------------------
	Private Sub Init_order_Aconstructioncodes()
		Order = New ArrayList
	End Sub

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Takes an attribute enumarated value and converts it to a database column name.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

		AV8strDesc = ""
		scmdbuf = ""
		m_WhereString = ""
		lV8strDesc = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		m__ConstructionCodeIDIsNull = False
		m_ConstructionCodeID = 0
		m__ConstructionCodeDescriptionIsNull = False
		m_ConstructionCodeDescription = ""

		If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
			' With no transaction assigned, the one stored in this thread's named data slot is
			' picked up, so the commands run under that transaction if there is one. Once
			' taken, it is read from the slot again on later calls.
			Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub

	''' <summary>
	''' The values are used as indexes into attributeNames, so a new member needs a matching
	''' entry at the same position there.
	''' </summary>
	Public Enum Attribute
		ConstructionCodeID = 0
		ConstructionCodeDescription = 1
	End Enum

	''' <summary>
	''' Holds one sort column. The SQL text is fixed from attributeNames when the object is
	''' constructed, so changing OrderAttributeName afterwards leaves OrderAttributeString
	''' unchanged.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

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

	End Class

#End Region

End Class

''' -----------------------------------------------------------------------------
''' Project	 : SteelManufacturingSystemBusinessFramework
''' Class	 : Generic.avwConstructionCodesDataReader
''' -----------------------------------------------------------------------------
''' <summary>
''' The generated data reader for the 'avwConstructionCodes' view.
''' </summary>
''' <remarks>Uses 'aConstructionCodes' table for reading the data.</remarks>
''' -----------------------------------------------------------------------------
Public Class avwConstructionCodesDataReader
	Implements IDisposable


#Region " Class Member Declarations "

	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private scmdbuf As String
	Private m_WhereString As String
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private lV8strDesc As String
	Private dsDefault As Deklarit.Data.DataStore
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaConstructionCodesSelect3 As Deklarit.Data.ReadWriteCommand
	Private aConstructionCodesSelect3 As IDataReader
	Private Shared attributeNames() As String = New String() {"TM1.[ConstructionCodeID]", "TM1.[ConstructionCodeDescription]"}
#End Region


#Region " Class Constructor "

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Initializes a new instance of the Generic.avwConstructionCodesDataReader class.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Sub New()
		MyBase.New()

		Init_order_Aconstructioncodes()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region

#Region " Class Specific Code "

	Private Sub init_reader()
		If Not dsDefault Is Nothing Then Dispose()
		Initialize()

		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Reader's transaction.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property Transaction() As IDbTransaction
		Get
			Transaction = daCurrentTransaction
		End Get

		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Used to read data from the data store
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overloads Function Open(ByVal strDescription As String) As IDataReader

		' init_reader creates a fresh data store and clears m_Disposed, so the same object can
		' be opened again after Dispose.
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' As in the adapter, filterString sits verbatim between WHERE and the description
		' test.
		m_WhereString = " WHERE " & filterString + "  TM1.[ConstructionCodeDescription] like '%' + @strDescription + '%'"
		scmdbuf = "SELECT TM1.[ConstructionCodeID], TM1.[ConstructionCodeDescription]" + " FROM [aConstructionCodes] TM1" + m_WhereString + " " + orderString + "  "
		cmaConstructionCodesSelect3 = connDefault.GetCommand(scmdbuf, False)
		If cmaConstructionCodesSelect3.IDbCommand.Parameters.Count = 0 Then
			cmaConstructionCodesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", Data.DbType.AnsiString, 50))
		End If
		' Same '%' padding to the 50-character parameter size as in the adapter, so both
		' classes match the same descriptions.
		lV8strDesc = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strDescription), 50, "%")
		cmaConstructionCodesSelect3.SetParameter(0, lV8strDesc)
		cmaConstructionCodesSelect3.ErrorMask = cmaConstructionCodesSelect3.ErrorMask Or ErrorMask.NoRowsFound
		' Inside a transaction the behavior is forced to Default, so
		' Configuration.ReaderCommandBehavior applies only to readers opened without one.
		aConstructionCodesSelect3 = cmaConstructionCodesSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

		' The returned reader stays open on connDefault. Close or Dispose on this object
		' closes both the reader and the connection.
		Return aConstructionCodesSelect3
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' IDisposable implementation.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Sub Dispose() Implements System.IDisposable.Dispose
		' After the first call, m_Disposed turns Close and any repeated Dispose into no-ops.
		If Not m_Disposed Then
			m_Disposed = True
			' The nested Finally blocks close the connection and release the data store even
			' when closing the reader throws.
			Try
				If Not aConstructionCodesSelect3 Is Nothing Then aConstructionCodesSelect3.Close()
			Finally
				Try
					If Not connDefault Is Nothing Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Closes the reader and releases its resources.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Sub Close()
		Dispose()
	End Sub

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' The list of ordering attributes applied when reading.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property Order() As ArrayList
		Get
			Order = orderArray
		End Get

		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Retreive the ordering string which can be applied directly on datareader.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim orderStringBuf As String = ""
		Dim orderSep As String = ""

		Dim bHasOrder As Boolean = (ListOrder.Count > 0)
		If (bHasOrder) Then
			orderSep = " ORDER BY "
		End If

		Dim enumOrder As IEnumerator = ListOrder.GetEnumerator
		Dim currentOrder As OrderAttribute
		While enumOrder.MoveNext()
			currentOrder = CType(enumOrder.Current(), OrderAttribute)
			If (currentOrder.OrderAttributeAscending = AscendingOrder) Then
				' ASC is default. No need to specify it.
				orderStringBuf += orderSep + " " + currentOrder.OrderAttributeString
			Else
				orderStringBuf += orderSep + " " + currentOrder.OrderAttributeString + " DESC"
			End If
			orderSep = ", "
		End While

		GetOrderString = orderStringBuf
	End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Assign a filter which will be applied to the records read by this reader.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get

		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Initialise the ordering array (with no ordering)
	''' </summary>
	''' -----------------------------------------------------------------------------
	Private Sub Init_order_Aconstructioncodes()
		Order = New ArrayList
	End Sub

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Takes an attribute enumarated value and converts it to a database column name.
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	Protected Sub Cleanup()
		If Not dsDefault Is Nothing Then dsDefault.Dispose()
	End Sub

	Private Sub Initialize()
		m_Disposed = False
		m_Closed = False

		scmdbuf = ""
		m_WhereString = ""
		lV8strDesc = ""

		If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
			' With no transaction assigned, the reader uses the one stored in this thread's
			' named data slot, and reads it from the slot again on later opens.
			Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub

	Public Enum Attribute
		ConstructionCodeID = 0
		ConstructionCodeDescription = 1
	End Enum

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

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

	End Class


#End Region

End Class
