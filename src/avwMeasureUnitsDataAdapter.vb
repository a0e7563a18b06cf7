' Loads measure units from the aMeasureUnits table into an avwMeasureUnitsDataSet, matching
' descriptions by prefix and an optional SQL Filter. Each Fill or FillPage call resets per-call
' state in Initialize, takes a connection from the DataStore built in the constructor, rebuilds
' the ORDER BY text from Order and hands off to executePrivate. executePrivate builds the SELECT,
' reads the rows and appends them as unchanged rows. Pages after the first count matching rows
' through GetInternalRecordCount, then nest TOP subqueries. The description passed in is kept in
' fillDataParameters so the overloads without one can reuse it, and Update always throws.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Imports Deklarit.Reflection

Public Class avwMeasureUnitsDataAdapter
	Implements IDataAdapter, IavwMeasureUnitsDataAdapter
	
	REM Public Methods
	
	Public Sub New()
		MyBase.New()
		' The store targets SQL Server through SqlClient with the configured connection string. It
		' is created once per adapter, and Cleanup disposes it after each fill.
		dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Ameasureunits()
		' Order is empty at this point, so both strings start empty. They are rebuilt on every
		' fill from whatever Order holds at that time.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	
	Public Property Transaction() As IDbTransaction
	
		Get
			Return daCurrentTransaction
		End Get
	
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			' Marks the transaction as explicit, so Initialize keeps it instead of reloading it
			' from the thread slot.
			m_TransactionFromSlot = False
		End Set

	End Property

	''' <summary>
	''' A list of OrderAttribute items that each fill turns into the ORDER BY clause, so changes
	''' take effect on the next call.
	''' </summary>
	Public Property [Order]() As ArrayList

		Get
			Return orderArray
		End Get

		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set

	End Property
	
	''' <summary>
	''' Builds an ORDER BY clause from OrderAttribute items, and an empty list gives an empty
	''' string. An item gets DESC when its own direction differs from AscendingOrder, so passing
	''' False reverses every item. Example: ID ascending plus description descending with True gives
	''' " ORDER BY  TM1.[MeasureUnitID],  TM1.[MeasureUnitDescription] DESC", and with False the
	''' DESC moves to the ID column.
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
			' After the first item, the remaining items are joined with commas instead of
			' repeating ORDER BY.
			Separate = ", "
		Next

		Return Result

	End Function
	
	REM Dataset aware methods

	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' The value is fixed, and the setter discards whatever it is given.
			Return MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property
	
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property
	
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on each read, so mappings added to it do not
			' carry over to later fills.
			Dim _TableMappingDefault As New DataTableMappingCollection
			Return _TableMappingDefault
		End Get
	End Property
	
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		' Returns the data set's existing tables without reading any schema from the database, and
		' schemaType is not used.
		Dim dataTables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dataTables, 0)
		Return dataTables
	End Function
	
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		Throw New InvalidOperationException
	End Function

	REM Parametrized methods
	
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		' Created on first use with a single AnsiString parameter. Its Value is what the Fill and
		' FillPage overloads without a description read back.
		If fillDataParameters Is Nothing Then
			Dim paramFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim Param0 As DbParameter = paramFactory.CreateParameter
			Param0.ParameterName = "strDescription"
			Param0.DbType = DbType.AnsiString
			fillDataParameters = New DbParameter() {Param0}
		End If
		Return fillDataParameters
	End Function
	Private Sub SetFillParameters(ByVal strDescription As String)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		' Storing the description here lets later Fill(dataSet) and FillPage(dataSet, startRow,
		' maxRows) calls repeat the same search.
		fillDataParameters(0).Value = strDescription
	End Sub
	
	''' <summary>
	''' Reads every matching row, because maxRows -1 makes executePrivate skip both the TOP clause
	''' and the row limit. It returns 0, not the row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As avwMeasureUnitsDataSet, ByVal strDescription As String) As Integer Implements IavwMeasureUnitsDataAdapter.Fill

		Initialize()

		' Uses the transaction that Initialize resolved, so Initialize must run first.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwMeasureUnitsSet = dataSet

		SetFillParameters(strDescription)
		AV8strDesc = strDescription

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
	''' Reads one page: it skips the first startRow matches and takes at most maxRows. When startRow
	''' is 0 a single TOP query is used, and larger values count the rows first.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As avwMeasureUnitsDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwMeasureUnitsDataAdapter.FillPage
	
		Initialize()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwMeasureUnitsSet = dataSet

		SetFillParameters(strDescription)
		AV8strDesc = strDescription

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
	''' Counts the matches without touching any data set. The description is also stored for later
	''' fills that take no description.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal strDescription As String) As Integer Implements IavwMeasureUnitsDataAdapter.GetRecordCount
		Dim returnValue As Integer
		Try
			Initialize()
			SetFillParameters(strDescription)
			returnValue = GetInternalRecordCount(strDescription)
		Finally
			Cleanup()
		End Try
		Return returnValue
	End Function
	
	Private Function GetInternalRecordCount(ByVal strDescription As String) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Rows are counted by description prefix and Filter, as in the page query.
		Dim strWhere As String = " WHERE " & filterString & "  TM1.[MeasureUnitDescription] like @strDescription + '%'"
		scmdbuf = "" _
			& "SELECT COUNT(*) FROM [aMeasureUnits] TM1" & strWhere & "  " 
		cmaMeasureUnitsSelect1 = connDefault.GetCommand(scmdbuf, False)
		If cmaMeasureUnitsSelect1.IDbCommand.Parameters.Count = 0 Then
			cmaMeasureUnitsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
		End If
		' The trimmed description is padded with % up to the 250-character parameter size. For
		' example, "kg " becomes "kg" followed by 248 % signs, which the LIKE treats as a prefix
		' match.
		lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription),250,"%")
		cmaMeasureUnitsSelect1.SetParameter(0, lV8strDesc)
		cmaMeasureUnitsSelect1.ErrorMask = cmaMeasureUnitsSelect1.ErrorMask Or ErrorMask.EnableIgnoreRowError
		aMeasureUnitsSelect1 = cmaMeasureUnitsSelect1.FetchData
		' A NULL count is read as zero.
		If aMeasureUnitsSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aMeasureUnitsSelect1.GetInt32(0)
		End If
		aMeasureUnitsSelect1.Close()


    Return m_RecordCount

	End Function
	
	''' <summary>
	''' A typed set is filled in place through the overload that reuses the stored description. Any
	''' other DataSet gets a fresh typed set whose rows are then merged into it. Both paths need a
	''' stored description, from an earlier call or from a Value set on GetFillParameters(), or
	''' ArgumentException is thrown.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwMeasureUnitsDataAdapter.Fill
		avwMeasureUnitsSet = TryCast(dataSet, avwMeasureUnitsDataSet)
		If Not avwMeasureUnitsSet Is Nothing Then
			Return Fill(avwMeasureUnitsSet)
		Else
			avwMeasureUnitsSet = New avwMeasureUnitsDataSet
			Fill(avwMeasureUnitsSet)
			dataSet.Merge(avwMeasureUnitsSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Follows the same pattern as Fill(DataSet) and forwards startRow and maxRows.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwMeasureUnitsDataAdapter.FillPage
		avwMeasureUnitsSet = TryCast(dataSet, avwMeasureUnitsDataSet)
		If Not avwMeasureUnitsSet Is Nothing Then
			Return FillPage(avwMeasureUnitsSet, startRow, maxRows)
		Else
			avwMeasureUnitsSet = New avwMeasureUnitsDataSet
			FillPage(avwMeasureUnitsSet, startRow, maxRows)
			dataSet.Merge(avwMeasureUnitsSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Without a description argument the value comes from the fill parameters. If none were
	''' created or given a value yet, ArgumentException is thrown.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As avwMeasureUnitsDataSet) As Integer Implements IavwMeasureUnitsDataAdapter.Fill
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, fillDataParameters(0).Value.ToString())
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As avwMeasureUnitsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwMeasureUnitsDataAdapter.FillPage
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function


	REM Filtered methods
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		REM Implements Filter Retrieval by Attribute(s)
		m_WhereString = " WHERE " & filterString & "  TM1.[MeasureUnitDescription] like @strDescription + '%'"
		' Any maxRows of 0 or more is paged, and only a negative value reads all rows. If Filter
		' was never set, filterString is Nothing and adds nothing to the WHERE clause.
		If maxRows >= 0 Then			
			Dim pageOrder As String = orderString
			' Paging needs a stable order, so the ID column is used when Order is empty.
			If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[MeasureUnitID]"
			If startRow = 0 Then
				scmdbuf = "" _
				& "SELECT TOP " + maxRows.ToString() + "  TM1.[MeasureUnitID], TM1.[MeasureUnitDescription] FROM [aMeasureUnits] TM1" _
				& m_WhereString _
				& "" _
				& pageOrder _
				& ""

			Else
				' m_WhereString was just built with a WHERE clause, so this test picks " AND " to
				' join the NOT IN condition.
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				else
					sWhereSep = " AND "
				End if
				REM 1: 1 Cardinality between avwMeasureUnits and aMeasureUnits
				Dim avwMeasureUnitsRecordCount As Integer = GetInternalRecordCount(AV8strDesc)
				' Rows left for this page. With 25 matches, startRow 20 and maxRows 10, 25 is
				' below 30 but at least 20, so the result is 5. With startRow 30 it is 0 and
				' nothing is read. The query below still uses TOP maxRows.
				m_TopRowCount = IIf(avwMeasureUnitsRecordCount >= startRow + maxRows, maxRows, IIf((avwMeasureUnitsRecordCount >= startRow), (avwMeasureUnitsRecordCount - startRow),0))				
				If m_TopRowCount = 0 Then
					Return 
				End If
				' The page query takes the first maxRows IDs that are not among the first startRow
				' IDs, both in pageOrder order. Example: startRow 20 and maxRows 10 return rows
				' 21 to 30. MeasureUnitID must identify one row. Without an Order, pageOrder falls
				' back to MeasureUnitID, so pages do not overlap or skip rows.
				scmdbuf = "" _
				& "SELECT TM1.[MeasureUnitID], TM1.[MeasureUnitDescription] FROM [aMeasureUnits] TM1" _
				& " WHERE TM1.[MeasureUnitID] IN ( SELECT TOP " + maxRows.ToString() + " TM1.[MeasureUnitID] " _
				& " FROM [aMeasureUnits] TM1" _
				& m_WhereString _
				& "" _
				& sWhereSep _
				& "TM1.[MeasureUnitID] NOT IN ( SELECT TOP " + startRow.ToString() + " TM1.[MeasureUnitID] " _
				& " FROM [aMeasureUnits] TM1" _
				& m_WhereString _
				& "" _
				& pageOrder _
				& ")" _
				& pageOrder _
				& ")" _
				& pageOrder _
				& ""
			End If
		Else
			' Without paging, orderString is used as it stands, so an empty Order leaves the row
			' order to the server.
			scmdbuf = "" _
			& "SELECT TM1.[MeasureUnitID], TM1.[MeasureUnitDescription] FROM [aMeasureUnits] TM1" _
			& m_WhereString _
			& "" _
			& orderString _
			& " "
		End If
		cmaMeasureUnitsSelect2 = connDefault.GetCommand(scmdbuf, False)
		' The command may already carry its parameter, so the parameter is added only when absent.
		If cmaMeasureUnitsSelect2.IDbCommand.Parameters.Count = 0 Then
			cmaMeasureUnitsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
		End If
		' AV8strDesc was set by Fill or FillPage, and it gets the same padding as in
		' GetInternalRecordCount.
		lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(AV8strDesc),250,"%")
		cmaMeasureUnitsSelect2.SetParameter(0, lV8strDesc)
		cmaMeasureUnitsSelect2.ErrorMask = cmaMeasureUnitsSelect2.ErrorMask Or ErrorMask.EnableIgnoreRowError
		aMeasureUnitsSelect2 = cmaMeasureUnitsSelect2.FetchData
			Dim iRow As Integer
			iRow = 0
			' iRow starts at 0 and only grows, so it never equals -1 and a full read stops only
			' when rows run out. A page stops after maxRows rows.
			Do While cmaMeasureUnitsSelect2.HasMoreRows AndAlso (iRow <> maxRows)
			m_MeasureUnitID = dsDefault.Db.GetInt64(aMeasureUnitsSelect2,0, m__MeasureUnitIDIsNull )
			m_MeasureUnitDescription = dsDefault.Db.GetString(aMeasureUnitsSelect2,1, m__MeasureUnitDescriptionIsNull )
			rowaMeasureUnits = avwMeasureUnitsSet.aMeasureUnits.NewaMeasureUnitsRow()
			' Database NULLs are stored as DBNull in the row, using the null flags passed to the
			' reads above.
			rowaMeasureUnits("MeasureUnitID") = IIf(m__MeasureUnitIDIsNull, Convert.DBNull, m_MeasureUnitID)
			rowaMeasureUnits("MeasureUnitDescription") = IIf(m__MeasureUnitDescriptionIsNull, Convert.DBNull, m_MeasureUnitDescription)
			AddRowAmeasureunits()
			iRow += 1			
			' Advances the reader and records whether another row exists for the loop test.
			cmaMeasureUnitsSelect2.HasMoreRows = aMeasureUnitsSelect2.Read
		Loop
		aMeasureUnitsSelect2.Close()
		
		Cleanup() 
		
	End Sub
		
		
	REM Declarations
	Private fillDataParameters() As DbParameter
	''' <summary>
	''' The target set for the current fill, shared by the Fill overloads, executePrivate and
	''' AddRowAmeasureunits.
	''' </summary>
	Private avwMeasureUnitsSet As avwMeasureUnitsDataSet
	Private rowaMeasureUnits As avwMeasureUnitsDataSet.aMeasureUnitsRow
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private m_RecordCount As Integer
	Private m_TopRowCount As Integer
	
	Private m_MeasureUnitID As Long
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m__MeasureUnitIDIsNull As Boolean
	Private m__MeasureUnitDescriptionIsNull As Boolean
	
	''' <summary>
	''' The description for the current fill, read by executePrivate and the page count. lV8strDesc
	''' holds its padded parameter form.
	''' </summary>
	Private AV8strDesc As String
	Private lV8strDesc As String
	
	Private m_MeasureUnitDescription As String
	
	
	''' <summary>
	''' Maps an Attribute value to its column expression by index, so the enum values must stay in
	''' the same order as attributeNames.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attributeId As Attribute) As String
		Return attributeNames(attributeId)
	End Function
	
	REM Private Methods
	Protected Sub Cleanup()
		dsDefault.Dispose
	End Sub

	Private Sub AddRowAmeasureunits()
		' AcceptChanges marks each loaded row as unchanged, so it is not treated as a pending
		' insert.
		avwMeasureUnitsSet.aMeasureUnits.AddaMeasureUnitsRow(rowaMeasureUnits)
		rowaMeasureUnits.AcceptChanges()
	End Sub

	REM FILTER

	Public Property Filter() As String Implements IavwMeasureUnitsDataAdapter.Filter

		Get
			Return filterCondition
		End Get

		Set(ByVal Value As String)
			filterCondition = Value
			' The result from QueryHelper is placed before the description test in every WHERE
			' clause. This setter is the only place that changes filterString.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set

	End Property

	REM Define attributes
	Private Shared attributeNames() As String = {"TM1.[MeasureUnitID]", "TM1.[MeasureUnitDescription]"}

	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

		' Clears per-call state so values from a previous fill do not leak into this one.
		AV8strDesc = ""
		scmdbuf = ""
		m_WhereString = ""
		lV8strDesc = ""

		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0
		
		m__MeasureUnitIDIsNull = False
		m_MeasureUnitID = 0
		m__MeasureUnitDescriptionIsNull = False
		m_MeasureUnitDescription = ""
		' A transaction stored in the thread's named slot is used unless one was set explicitly,
		' and read from the slot again on each call.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub
	
	REM control datasources

	REM new enhanced datasource
	Private dsDefault As DataStore
		

	REM control connections

	REM new enhanced connection
	Private connDefault As ReadWriteConnection
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	
	REM connection aMeasureUnits from datasource DefaultDS

	Private cmaMeasureUnitsSelect1 As ReadWriteCommand
	Private aMeasureUnitsSelect1 As IDataReader

	Private cmaMeasureUnitsSelect2 As ReadWriteCommand
	Private aMeasureUnitsSelect2 As IDataReader

    REM Init_order_Ameasureunits
	Private Sub Init_order_Ameasureunits()
		Order = New ArrayList
	End Sub
		
	''' <summary>
	''' A sort key for Order. Its column expression is resolved at construction, and the
	''' one-argument form sorts ascending.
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
		
		Public Sub New(ByVal attributeName As Attribute)
			OrderAttributeName = attributeName
			OrderAttributeAscending = True
			OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
		
	End Class

	Public Enum Attribute As Integer
		MeasureUnitID
		MeasureUnitDescription
	End Enum

End Class
