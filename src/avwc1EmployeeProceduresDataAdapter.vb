' Reads employee-procedure rows for one EmployeeProcedureID key from SQL Server, joins each row to
' its contact's first and last name, and copies the rows into the typed
' avwc1EmployeeProceduresDataSet. Every Fill, FillPage and GetRecordCount call runs Initialize to
' reset state and pick the transaction. It then opens a connection through the instance's Deklarit
' data store, builds the SQL from the Filter fragment, the key and the Order list, and ends by
' disposing the data store. The key travels through one cached fill parameter, so the overloads
' without a key reuse whatever SetFillParameters stored last. Writing is not supported, and Update
' throws.
Option Strict Off
Public Class avwc1EmployeeProceduresDataAdapter
	Implements System.Data.IDataAdapter, Iavwc1EmployeeProceduresDataAdapter

	''' <summary>
	''' Target typed set of the current fill; rows are added to its aEmployeeProcedures table.
	''' </summary>
	Private avwc1EmployeeProceduresSet As avwc1EmployeeProceduresDataSet
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread slot rather than from the Transaction
	''' setter, so Initialize refreshes it from the slot on each call.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	''' <summary>
	''' Prepared Filter fragment placed directly after WHERE. While Filter was never set it is
	''' Nothing, which VB string concatenation treats as empty, so only the key condition remains.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String
	''' <summary>
	''' Built from Order before each query and appended to the SELECT; it also supplies the
	''' ROW_NUMBER ordering when paging.
	''' </summary>
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As System.Collections.ArrayList

	Private fillDataParameters As System.Data.Common.DbParameter()

	Private rowaEmployeeProcedures As avwc1EmployeeProceduresDataSet.aEmployeeProceduresRow

	Private m_RecordCount As Integer

	Private AV8lngID As Long
	Private m_EmployeeProcedureID As Long
	Private m_ProcedureID As Long
	Private m_ContactID As Long
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m_EmployeeProcedureExpireDate As Date
	''' <summary>
	''' Null flags for the columns of the current row; executePrivate uses each flag to write DBNull
	''' in place of the value.
	''' </summary>
	Private m__EmployeeProcedureIDIsNull As Boolean
	Private m__ContactFirstNameIsNull As Boolean
	Private m__ContactLastNameIsNull As Boolean
	Private m__ProcedureIDIsNull As Boolean
	Private m__EmployeeProcedureExpireDateIsNull As Boolean
	Private m__ContactIDIsNull As Boolean
	Private m_ContactFirstName As String
	Private m_ContactLastName As String
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaEmployeeProceduresSelect1 As Deklarit.Data.ReadWriteCommand
	Private aEmployeeProceduresSelect1 As IDataReader
	Private cmaEmployeeProceduresSelect2 As Deklarit.Data.ReadWriteCommand
	Private aEmployeeProceduresSelect2 As IDataReader

	''' <summary>
	''' SQL column text indexed by Attribute values, so its order must match the enum; TM1 is
	''' aEmployeeProcedures and T2 is xContacts in every query here.
	''' </summary>
	Private Shared attributeNames As String() = New String() {"TM1.[EmployeeProcedureID]", "T2.[ContactFirstName]", "T2.[ContactLastName]", "TM1.[ProcedureID]", "TM1.[EmployeeProcedureExpireDate]", "TM1.[ContactID]"}

	Public Sub New()
		MyBase.New()

		' Created once per instance; Cleanup disposes it at the end of each fill or count.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, RalroLix.DeklaritTransaction.TransactionSlotName)
		Init_order_Aemployeeprocedures()
		' Built here for the default order and rebuilt before each fill, so a changed Order takes
		' effect on the next call.
		Me.orderString = Me.GetOrderString(Me.Order, True)
		Me.reverseOrderString = Me.GetOrderString(Me.Order, False)

	End Sub

	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			' Marks the transaction as caller-supplied so Initialize keeps it; assigning Nothing
			' makes Initialize fall back to the thread slot again.
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Property Order() As System.Collections.ArrayList
		Get
			Order = orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Turns an OrderAttribute list into an ORDER BY clause, and AscendingOrder False flips every
	''' direction. With the default list of EmployeeProcedureID ascending, True gives " ORDER BY
	''' TM1.[EmployeeProcedureID]" and False appends " DESC". A second attribute is joined with ",
	''' ". An empty list gives "", and ListOrder must not be Nothing since Count is read first.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim OrderText As String
		Dim Prefix As String

		OrderText = ""
		Prefix = ""
		If ListOrder.Count > 0 Then
			Prefix = " ORDER BY "
		End If

		For Each Attrib As OrderAttribute In ListOrder
			If Attrib.OrderAttributeAscending = AscendingOrder Then
				OrderText += Prefix + " " + Attrib.OrderAttributeString
			Else
				OrderText += Prefix + " " + Attrib.OrderAttributeString + " DESC"
			End If
			Prefix = ", "
		Next
		GetOrderString = OrderText
	End Function

	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			' Fixed value; the setter discards whatever it is given.
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			' Always Ignore, whatever is assigned.
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal value As System.Data.MissingSchemaAction)

		End Set
	End Property

	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection on each get, so mappings added by a caller are not kept.
			Dim mappings As New System.Data.Common.DataTableMappingCollection
			Return mappings
		End Get
	End Property
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		' Reports the tables the set already has without changing their schema; an empty set gives
		' a zero-length array since the upper bound is -1.
		Dim tables(dataSet.Tables.Count - 1) As System.Data.DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function
	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' The adapter only reads, so any Update call fails.
		Throw New System.InvalidOperationException
	End Function
	''' <summary>
	''' Creates the single Int64 parameter lngID on the first call and returns the same cached array
	''' afterwards. A Value a caller sets on it is therefore what the key-less Fill and FillPage
	''' overloads parse.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If Me.fillDataParameters Is Nothing Then
			Dim providerFactory As System.Data.Common.DbProviderFactory
			providerFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim param1 As System.Data.Common.DbParameter = providerFactory.CreateParameter
			param1.ParameterName = "lngID"
			param1.DbType = DbType.Int64
			Me.fillDataParameters = New System.Data.Common.DbParameter() {param1}
		End If
		Return Me.fillDataParameters
	End Function
	Private Sub SetFillParameters(ByVal lngID As Long)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		' Index 0 is the only parameter GetFillParameters creates.
		fillDataParameters(0).Value = lngID
	End Sub

	Public Overridable Function Fill(ByVal dataSet As avwc1EmployeeProceduresDataSet, ByVal lngID As Long) As Integer Implements Iavwc1EmployeeProceduresDataAdapter.Fill
		' Initialize must run before the connection is taken, since it may replace
		' daCurrentTransaction with the one in the thread slot.
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwc1EmployeeProceduresSet = dataSet
		SetFillParameters(lngID)
		AV8lngID = lngID
		Me.orderString = Me.GetOrderString(Me.Order, True)
		Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
		Try
			' startRow 0 and maxRows -1 select every matching row. The row loop in executePrivate
			' stops at i = maxRows, which a count starting at 0 never reaches.
			executePrivate(0, -1)
		Finally
			' Runs even if the query throws, so the data store is disposed either way.
			Cleanup()
		End Try
		' Always 0, not the number of rows added.
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As avwc1EmployeeProceduresDataSet, ByVal lngID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements Iavwc1EmployeeProceduresDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwc1EmployeeProceduresSet = dataSet
		SetFillParameters(lngID)
		AV8lngID = lngID
		Me.orderString = Me.GetOrderString(Me.Order, True)
		Me.reverseOrderString = Me.GetOrderString(Me.Order, False)
		Try
			' startRow is zero-based; executePrivate uses the pair to choose the SQL shape.
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	Public Overridable Function GetRecordCount(ByVal lngID As Long) As Integer Implements Iavwc1EmployeeProceduresDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(lngID)
			' Leaves no rows in any data set; only the count is returned.
			GetRecordCount = GetInternalRecordCount(lngID)
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts over the same inner join, key and Filter as the fills.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal lngID As Long) As Integer
		Dim SelectWhere As String

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Same join and WHERE as executePrivate, so the count matches what Fill returns before
		' paging.
		SelectWhere = " WHERE " + filterString + "  TM1.[EmployeeProcedureID] = @lngID"
		scmdbuf = "SELECT COUNT(*) FROM ([aEmployeeProcedures] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" + SelectWhere + "  "

		cmaEmployeeProceduresSelect1 = connDefault.GetCommand(scmdbuf, False)
		' The parameter is added only if the command has none; the value at index 0 is set either
		' way.
		If cmaEmployeeProceduresSelect1.IDbCommand.Parameters.Count = 0 Then
			cmaEmployeeProceduresSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngID", System.Data.DbType.Int64))
		End If
		cmaEmployeeProceduresSelect1.SetParameter(0, lngID)
		cmaEmployeeProceduresSelect1.ErrorMask = cmaEmployeeProceduresSelect1.ErrorMask Or Deklarit.Data.ErrorMask.EndOfFile
		aEmployeeProceduresSelect1 = cmaEmployeeProceduresSelect1.FetchData

		' A NULL count is reported as 0.
		If aEmployeeProceduresSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aEmployeeProceduresSelect1.GetInt32(0)
		End If
		aEmployeeProceduresSelect1.Close()
		Return m_RecordCount
	End Function

	''' <summary>
	''' The key comes from the stored fill parameter.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, Iavwc1EmployeeProceduresDataAdapter.Fill
		' A typed set is filled in place. Any other DataSet gets a temporary typed set that is
		' filled and merged into it, and 0 is returned.
		avwc1EmployeeProceduresSet = TryCast(dataSet, avwc1EmployeeProceduresDataSet)
		If Not avwc1EmployeeProceduresSet Is Nothing Then
			Fill = Fill(avwc1EmployeeProceduresSet)
		Else
			avwc1EmployeeProceduresSet = New avwc1EmployeeProceduresDataSet
			Fill(avwc1EmployeeProceduresSet)
			dataSet.Merge(avwc1EmployeeProceduresSet)
			Return 0
		End If
	End Function

	Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements Iavwc1EmployeeProceduresDataAdapter.FillPage
		avwc1EmployeeProceduresSet = TryCast(dataSet, avwc1EmployeeProceduresDataSet)
		If Not avwc1EmployeeProceduresSet Is Nothing Then
			FillPage = FillPage(avwc1EmployeeProceduresSet, startRow, maxRows)
		Else
			avwc1EmployeeProceduresSet = New avwc1EmployeeProceduresDataSet
			FillPage(avwc1EmployeeProceduresSet, startRow, maxRows)
			dataSet.Merge(avwc1EmployeeProceduresSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' The fill parameters must exist and have a Value, otherwise ArgumentException is thrown.
	''' Their Value must print as a whole number for Long.Parse.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As avwc1EmployeeProceduresDataSet) As Integer Implements Iavwc1EmployeeProceduresDataAdapter.Fill
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			' For example, a stored Value of 42 prints as "42" and fills key 42.
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function

	Public Overridable Function FillPage(ByVal dataSet As avwc1EmployeeProceduresDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements Iavwc1EmployeeProceduresDataAdapter.FillPage
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function

	''' <summary>
	''' Builds one of three SELECTs, binds the key and copies the rows into the target set. maxRows
	''' below 0 selects all rows. maxRows 0 or more with startRow 0 uses TOP. startRow above 0
	''' numbers the rows with ROW_NUMBER and keeps one window. Fill or FillPage must first set
	''' connDefault, AV8lngID, the target set and orderString.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = " WHERE " + filterString + "  TM1.[EmployeeProcedureID] = @lngID"

		If maxRows >= 0 Then
			If startRow = 0 Then
				' For example, maxRows 10 gives SELECT TOP 10, while maxRows 0 gives TOP 0 and the
				' loop below never runs.
				scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[EmployeeProcedureID], T2.[ContactFirstName], T2.[ContactLastName], TM1.[ProcedureID], TM1.[EmployeeProcedureExpireDate], TM1.[ContactID]  FROM ([aEmployeeProcedures] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" + m_WhereString + "" + orderString + ""
			Else
				If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				' Keeps rows startRow+1 to startRow+maxRows of the ordering; startRow 20 and
				' maxRows 10 keep DK_PAGENUM 21 to 30. ROW_NUMBER takes its ORDER BY from
				' orderString, so this branch needs a non-empty Order.
				scmdbuf = " SELECT * FROM ( SELECT  TM1.[EmployeeProcedureID], T2.[ContactFirstName], T2.[ContactLastName], TM1.[ProcedureID], TM1.[EmployeeProcedureExpireDate], TM1.[ContactID], ROW_NUMBER() OVER  ( " + orderString + " ) AS DK_PAGENUM   FROM ([aEmployeeProcedures] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
			End If
		Else
			scmdbuf = "SELECT TM1.[EmployeeProcedureID], T2.[ContactFirstName], T2.[ContactLastName], TM1.[ProcedureID], TM1.[EmployeeProcedureExpireDate], TM1.[ContactID] FROM ([aEmployeeProcedures] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" + m_WhereString + "" + orderString + " "
		End If

		cmaEmployeeProceduresSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmaEmployeeProceduresSelect2.IDbCommand.Parameters.Count = 0 Then
			cmaEmployeeProceduresSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngID", System.Data.DbType.Int64))
		End If
		' Bound from AV8lngID rather than the fill parameter; both hold the same key after Fill or
		' FillPage.
		cmaEmployeeProceduresSelect2.SetParameter(0, AV8lngID)

		cmaEmployeeProceduresSelect2.ErrorMask = cmaEmployeeProceduresSelect2.ErrorMask Or Deklarit.Data.ErrorMask.EndOfFile
		aEmployeeProceduresSelect2 = cmaEmployeeProceduresSelect2.FetchData

		Dim i As Integer = 0
		' The row under the reader is copied before Read is called at the end of each pass; i
		' counts copied rows and stops the loop at maxRows.
		Do While cmaEmployeeProceduresSelect2.HasMoreRows And (i <> maxRows)
			m_EmployeeProcedureID = dsDefault.Db.GetInt64(aEmployeeProceduresSelect2, 0, m__EmployeeProcedureIDIsNull)
			m_ContactFirstName = dsDefault.Db.GetString(aEmployeeProceduresSelect2, 1, m__ContactFirstNameIsNull)
			m_ContactLastName = dsDefault.Db.GetString(aEmployeeProceduresSelect2, 2, m__ContactLastNameIsNull)
			m_ProcedureID = dsDefault.Db.GetInt64(aEmployeeProceduresSelect2, 3, m__ProcedureIDIsNull)
			m_EmployeeProcedureExpireDate = dsDefault.Db.GetDateTime(aEmployeeProceduresSelect2, 4, m__EmployeeProcedureExpireDateIsNull)
			m_ContactID = dsDefault.Db.GetInt64(aEmployeeProceduresSelect2, 5, m__ContactIDIsNull)
			m_ContactFirstName = dsDefault.Db.GetString(aEmployeeProceduresSelect2, 1, m__ContactFirstNameIsNull)
			m_ContactLastName = dsDefault.Db.GetString(aEmployeeProceduresSelect2, 2, m__ContactLastNameIsNull)
			' A new row is built for each record and filled by column name, with DBNull wherever
			' that column's null flag is set.
			rowaEmployeeProcedures = avwc1EmployeeProceduresSet.aEmployeeProcedures.NewaEmployeeProceduresRow()

			rowaEmployeeProcedures("EmployeeProcedureID") = IIf(m__EmployeeProcedureIDIsNull, System.Convert.DBNull, m_EmployeeProcedureID)
			rowaEmployeeProcedures("ContactFirstName") = IIf(m__ContactFirstNameIsNull, System.Convert.DBNull, m_ContactFirstName)
			rowaEmployeeProcedures("ContactLastName") = IIf(m__ContactLastNameIsNull, System.Convert.DBNull, m_ContactLastName)
			rowaEmployeeProcedures("ProcedureID") = IIf(m__ProcedureIDIsNull, System.Convert.DBNull, m_ProcedureID)
			rowaEmployeeProcedures("EmployeeProcedureExpireDate") = IIf(m__EmployeeProcedureExpireDateIsNull, System.Convert.DBNull, m_EmployeeProcedureExpireDate)
			rowaEmployeeProcedures("ContactID") = IIf(m__ContactIDIsNull, System.Convert.DBNull, m_ContactID)
			Me.AddRowAemployeeprocedures()
			i = i + 1
			cmaEmployeeProceduresSelect2.HasMoreRows = aEmployeeProceduresSelect2.Read()

		Loop

		aEmployeeProceduresSelect2.Close()
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub AddRowAemployeeprocedures()
		avwc1EmployeeProceduresSet.aEmployeeProcedures.AddaEmployeeProceduresRow(rowaEmployeeProcedures)

		' Marks the row Unchanged, so the set holds the loaded rows as original data rather than
		' pending inserts.
		rowaEmployeeProcedures.AcceptChanges()
	End Sub

	Public Property Filter() As String Implements Iavwc1EmployeeProceduresDataAdapter.Filter
		Get
			Filter = filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' Only the prepared fragment from QueryHelper goes into the SQL; the getter returns
			' the raw text.
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	''' <summary>
	''' Values index attributeNames, so the members and the array entries must stay in the same
	''' order.
	''' </summary>
	Public Enum Attribute
		EmployeeProcedureID
		ContactFirstName
		ContactLastName
		ProcedureID
		EmployeeProcedureExpireDate
		ContactID
	End Enum

	''' <summary>
	''' One ORDER BY entry; its column text is looked up once, when it is constructed.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = avwc1EmployeeProceduresDataAdapter.attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = avwc1EmployeeProceduresDataAdapter.attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	Private Sub Init_order_Aemployeeprocedures()
		Order = New System.Collections.ArrayList()
		' Default order is EmployeeProcedureID ascending.
		Order.Add(New avwc1EmployeeProceduresDataAdapter.OrderAttribute(avwc1EmployeeProceduresDataAdapter.Attribute.EmployeeProcedureID, True))
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		GetAttributeName = attributeNames(attribute)
	End Function

	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		' Resets the key and the per-row values so nothing from an earlier call carries over.
		AV8lngID = 0
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""
		m__EmployeeProcedureIDIsNull = False
		m_EmployeeProcedureID = 0
		m__ContactFirstNameIsNull = False
		m_ContactFirstName = ""
		m__ContactLastNameIsNull = False
		m_ContactLastName = ""
		m__ProcedureIDIsNull = False
		m_ProcedureID = 0
		m__EmployeeProcedureExpireDateIsNull = False
		m_EmployeeProcedureExpireDate = #12:00:00 AM#
		m__ContactIDIsNull = False
		m_ContactID = 0
		' An explicitly set Transaction wins. Otherwise the one in the named thread slot is
		' taken, and taken again from the slot on each later call. The slot must hold an
		' IDbTransaction or Nothing, or the cast throws.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(RalroLix.DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			' Set after the assignment above, because the Transaction setter clears this flag.
			m_TransactionFromSlot = True
		End If
	End Sub

End Class
