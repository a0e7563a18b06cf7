' Loads contacts, joined with their department names, from SQL Server into the xContacts table of
' a vwcContactsDataSet, optionally limited to one company and to a page of rows. The Fill and
' FillPage overloads lead to executePrivate. The overloads that take a company ID call Initialize,
' open a connection on the shared DataStore, record the ID both in the cached fill parameter and
' in AV8intComp, and rebuild the ORDER BY strings from Order. Overloads without a company ID reuse
' the value cached by an earlier call. GetRecordCount runs a matching COUNT query, and Update
' throws, so the adapter only reads.
#Region " Imports "
Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data
#End Region

Public Class vwcContactsDataAdapter
	Implements System.Data.IDataAdapter, IvwcContactsDataAdapter


#Region "Member Variables"
	''' <summary>
	''' Target data set for the current fill; executePrivate adds rows to its xContacts table.
	''' </summary>
	Private vwcContactsSet As vwcContactsDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was read from the thread data slot by Initialize rather than
	''' assigned through Transaction, so it is read from the slot again on the next call.
	''' </summary>
	Private m_TransactionFromSlot As Boolean

	Private filterCondition As String 
	Private filterString As String 
	Private filterStringCond As String 

	Private orderString As String
	Private reverseOrderString As String
	''' <summary>
	''' List of OrderAttribute items, turned into orderString and reverseOrderString at construction
	''' and again on each Fill or FillPage.
	''' </summary>
	Private orderArray As ArrayList
	''' <summary>
	''' Single cached company-ID parameter, created lazily by GetFillParameters; its Value is what
	''' the overloads without a company ID read back.
	''' </summary>
	Private fillDataParameters() As DbParameter

	Private rowxContacts As vwcContactsDataSet.xContactsRow

	' == buffers ==
	Dim m_RecordCount as Int32
	''' <summary>
	''' Company ID for the running fill; 0 means executePrivate adds no company filter.
	''' </summary>
	Dim AV8intComp as Int64
	Dim m_ContactID As Int64
	Dim m_DepartmentID As Int64
	Dim m_CompanyID As Int64
	Dim scmdbuf As String
	Dim sWhereString As String
	Dim m_WhereString As String
	Dim sDynOrderString As String
	Dim sDynRevOrderString As String
	Dim sWhereSep As String
	Dim m__ContactIDIsNull As Boolean
	Dim m__ContactFirstNameIsNull As Boolean
	Dim m__ContactLastNameIsNull As Boolean
	Dim m__DepartmentNameIsNull As Boolean
	Dim m__ContactPhone1IsNull As Boolean
	Dim m__ContactMobileIsNull As Boolean
	Dim m__ContactEmailIsNull As Boolean
	Dim m__DepartmentIDIsNull As Boolean
	Dim m__CompanyIDIsNull As Boolean
	Dim m_ContactFirstName As String
	Dim m_ContactLastName As String
	Dim m_DepartmentName As String
	Dim m_ContactPhone1 As String
	Dim m_ContactMobile As String
	Dim m_ContactEmail As String
	' == end buffers ==


	Private dsDefault As Deklarit.Data.DataStore
	Private resourceMgr As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmxContactsSelect1 As Deklarit.Data.ReadWriteCommand
	Private xContactsSelect1 As IDataReader
	Private cmxContactsSelect2 As Deklarit.Data.ReadWriteCommand
	Private xContactsSelect2 As IDataReader


#End Region


#Region "Constructor"

	Public Sub New()

		' One DataStore for SQL Server through System.Data.SqlClient, with the configured
		' connection string and the named thread slot used for transactions; Fill, FillPage and
		' GetRecordCount open their connections from it.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Xcontacts() 
		' Order starts empty, so both strings are empty here; they are rebuilt before each fill.
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)

	End Sub

#End Region
 
#Region "Public Properties"

	Public Property Transaction() As IDbTransaction Implements IvwcContactsDataAdapter.Transaction
		Get
			Return daCurrentTransaction
		End Get
		Set(Value As IDbTransaction)
			daCurrentTransaction = Value
			' A transaction assigned here is kept by Initialize instead of being replaced from the
			' thread slot.
			m_TransactionFromSlot = False
		End Set
	End Property

	Public Property Order() As ArrayList Implements IvwcContactsDataAdapter.Order
		Get
			Return orderArray
		End Get
		Set(Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Builds an ORDER BY clause from ListOrder, which must not be Nothing. Items whose direction
	''' equals AscendingOrder get no suffix and the others get DESC, so passing False flips every
	''' direction. Example: ContactLastName ascending, then ContactID descending, gives " ORDER BY
	''' TM1.[ContactLastName],  TM1.[ContactID] DESC" for True and " ORDER BY  TM1.[ContactLastName]
	''' DESC,  TM1.[ContactID]" for False. An empty list gives an empty string.
	''' </summary>
	Public Shared Function GetOrderString(ListOrder As ArrayList, AscendingOrder As Boolean) As String
		Dim orderString As String = "" 
		Dim orderClause As String = "" 
		Dim orderAttr As OrderAttribute

		If ListOrder.Count > 0 Then
			orderClause = " ORDER BY "
		End If
		For Each orderAttr In ListOrder
			
			If orderAttr.OrderAttributeAscending = AscendingOrder Then
				orderString &= orderClause &" "& orderAttr.OrderAttributeString 
			Else
				orderString &= orderClause &" "& orderAttr.OrderAttributeString & " DESC"
			End If
			' After the first item the separator becomes a comma.
			orderClause = ", "
		Next

		Return orderString
	End Function

	''' <summary>
	''' The setter ignores its value, and the getter returns Passthrough whatever was assigned.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(Value As MissingMappingAction)
		End Set
	End Property
	
	
	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(Value As MissingSchemaAction)
		End Set
	End Property


	''' <summary>
	''' Returns a new, empty collection on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			TableMappings = New DataTableMappingCollection() 
		End Get
	End Property

#End Region

#Region "Public Methods"

	''' <summary>
	''' Adds no schema: schemaType is ignored and the data set's existing tables are returned as an
	''' array.
	''' </summary>
	Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim dt(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dt, 0)
		Return dt
	End Function

	Public Overridable Function Update(dataSet As DataSet) As Integer Implements IDataAdapter.Update
		' Saving a data set through this adapter throws on every call.
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' On the first call, creates a single Int64 parameter named intCompanyID from the SqlClient
	''' provider factory; later calls return the same array. Its Value stays Nothing until
	''' SetFillParameters or the caller sets it.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim param as DbParameter
			param = factory.CreateParameter()
			param.ParameterName = "intCompanyID"
			param.DbType = System.Data.DbType.Int64
			fillDataParameters = New DbParameter(0) {param}
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' The company ID is stored on every call, so the cached value is the last one given.
	''' </summary>
	Private Sub SetFillParameters(intCompanyID As Int64)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = intCompanyID
	End Sub

	Public Overridable Function Fill(dataSet as vwcContactsDataSet, intCompanyID As Int64) As Integer
		' Initialize must run before AV8intComp is set, because it resets AV8intComp to 0. It also
		' picks the transaction used by the next line.
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction) 
		Me.vwcContactsSet = dataSet
		SetFillParameters(intCompanyID)
		AV8intComp = intCompanyID
		' Rebuilt here so that changes made to Order after construction apply to this fill.
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
		Try
			' startRow 0 with maxRows -1 selects every matching row, with no TOP and no row limit.
			executePrivate(0,-1)
		Finally
			' Runs even when executePrivate throws before reaching its own Cleanup call.
			Cleanup()
		End Try
		' Returns 0 whatever the number of rows loaded.
		Return 0
	End Function

	Public Overridable Function FillPage(dataSet As vwcContactsDataSet, intCompanyID As Int64, startRow As Integer, maxRows As Integer) As Integer 
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction) 
		Me.vwcContactsSet = dataSet
		SetFillParameters(intCompanyID)
		AV8intComp = intCompanyID
		orderString = GetOrderString(Me.Order, True)
		reverseOrderString = GetOrderString(Me.Order, False)
		Try
			' A maxRows below 0 loads all rows. See executePrivate for how startRow and maxRows
			' shape the query.
			executePrivate(startRow,maxRows)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts the contacts of intCompanyID, or of all companies when it is 0, with the same join as
	''' the fill queries. It also caches intCompanyID for the fills that take no ID.
	''' </summary>
	Public Overridable Function GetRecordCount(intCompanyID As Int64) As Integer 
		Try
			Initialize()
			SetFillParameters(intCompanyID)
			GetRecordCount = GetInternalRecordCount(intCompanyID) 
		Finally
			Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount(intCompanyID As Int64) As Integer 
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		scmdbuf = "SELECT COUNT(*) FROM ([xContacts] T1 INNER JOIN [xDepartment] T2 ON T2.[DepartmentID] = T1.[DepartmentID])" 
		sWhereString = ""
		' A company ID of 0 adds no condition.
		If intCompanyID <> 0 Then 
			' sWhereString was cleared just above, so the comparison is 0 and the condition is
			' written without a leading " and ".
			If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then 
				sWhereString &= " and (T1.[CompanyID] = " & StringUtil.Str(intCompanyID,12,0) & ")"
			Else 
				sWhereString &= " (T1.[CompanyID] = " & StringUtil.Str(intCompanyID,12,0) & ")"
			End If
		End If 
		' WHERE is added only when some condition was built.
		If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then 
			scmdbuf &= " WHERE " & sWhereString 
		End If								
		cmxContactsSelect1 = connDefault.GetCommand(scmdbuf, False)
		cmxContactsSelect1.ErrorMask = cmxContactsSelect1.ErrorMask Or ErrorMask.ThrowOnRowNotPresent
		xContactsSelect1 = cmxContactsSelect1.FetchData()
		' A NULL count reads as 0.
		If xContactsSelect1.IsDBNull(0) Then 
			m_RecordCount = 0 
		Else 
			m_RecordCount = xContactsSelect1.GetInt32(0)
		End If
		xContactsSelect1.Close()
		Return m_RecordCount 
	End Function

	''' <summary>
	''' A typed data set is filled directly. Any other DataSet gets a new vwcContactsDataSet, which
	''' is filled and then merged into it. Either way the company ID comes from the cached fill
	''' parameter.
	''' </summary>
	Public Overridable Function Fill(dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IvwcContactsDataAdapter.Fill
		Me.vwcContactsSet = TryCast(dataSet, vwcContactsDataSet)
		If Not Me.vwcContactsSet Is Nothing Then
			Return Fill(Me.vwcContactsSet)
		Else 
			Me.vwcContactsSet = New vwcContactsDataSet()
			Fill(Me.vwcContactsSet)
			dataSet.Merge(Me.vwcContactsSet)
			Return 0
		End If
	End Function

	Public Overridable Function FillPage(dataSet As DataSet, startRow As Integer,
	maxRows As Integer) As Integer 
		Me.vwcContactsSet = TryCast(dataSet, vwcContactsDataSet)
		If Not Me.vwcContactsSet Is Nothing Then
			Return FillPage(Me.vwcContactsSet, startRow, maxRows)
		Else 
			Me.vwcContactsSet = New vwcContactsDataSet()
			FillPage(Me.vwcContactsSet, startRow, maxRows)
			dataSet.Merge(Me.vwcContactsSet)
			Return 0
		End If
	End Function

	Public Overridable Function Fill(dataSet As vwcContactsDataSet) As Integer
		' The company ID must have been set by an earlier call with an explicit ID, or through the
		' Value of GetFillParameters(0). Without it, an ArgumentException is thrown. The value
		' passes through ToString and Long.Parse, so its text must parse as an Int64.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Throw New ArgumentException()
		End If			
		Return 0
	End Function

	Public Overridable Function FillPage(dataSet As vwcContactsDataSet, startRow As Integer,
	maxRows As Integer) As Integer 
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If			
		Return 0
	End Function

	''' <summary>
	''' Builds and runs the select for AV8intComp and the current order strings, then copies each
	''' row into vwcContactsSet.xContacts. connDefault, vwcContactsSet and AV8intComp must already
	''' be set, as Fill and FillPage do.
	''' </summary>
	Public Sub executePrivate(startRow As Integer,
	maxRows As Integer)
	Dim i As Integer

		m_WhereString = "" 
		sWhereString = "" 

		If AV8intComp <> 0 Then 
			If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then 
				sWhereString = sWhereString & " and (TM1.[CompanyID] = " & StringUtil.Str(AV8intComp,12,0) & ")"
			Else 
				sWhereString = sWhereString & " (TM1.[CompanyID] = " & StringUtil.Str(AV8intComp,12,0) & ")"
			End If
		End If 

		If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then 
			m_WhereString = m_WhereString & " WHERE " & sWhereString 
		End If

		sDynOrderString = ""
		sDynRevOrderString = ""
		' sDynOrderString stays empty when Order is empty, which makes the paged queries below
		' fall back to ContactID order.
		If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then 
			sDynOrderString = sDynOrderString & orderString
			sDynRevOrderString = sDynRevOrderString & reverseOrderString
		End If
		sWhereSep = ""
		If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) <> 0 Then 
			sWhereSep = " AND " 
		Else
			sWhereSep = " WHERE " 
		End If

		' There are three query shapes. A maxRows below 0 gives a plain select with only the
		' caller's order. A maxRows of 0 or more with startRow 0 uses TOP. Any other startRow
		' numbers the rows with ROW_NUMBER and keeps positions startRow+1 through
		' startRow+maxRows.
		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], T2.[DepartmentName], TM1.[ContactPhone1], TM1.[ContactMobile], TM1.[ContactEmail], TM1.[DepartmentID], TM1.[CompanyID]  FROM ([xContacts] TM1 INNER JOIN [xDepartment] T2 ON T2.[DepartmentID] = TM1.[DepartmentID])" & m_WhereString & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[ContactID] ", sDynOrderString))
			Else
				' ROW_NUMBER needs an ORDER BY, hence the ContactID default. Example: startRow 20
				' with maxRows 10 keeps DK_PAGENUM 21 through 30, returned in that order.
				scmdbuf = " SELECT * FROM ( SELECT  TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], T2.[DepartmentName], TM1.[ContactPhone1], TM1.[ContactMobile], TM1.[ContactEmail], TM1.[DepartmentID], TM1.[CompanyID], ROW_NUMBER() OVER  ( " & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[ContactID] ", sDynOrderString)) & " ) AS DK_PAGENUM   FROM ([xContacts] TM1 INNER JOIN [xDepartment] T2 ON T2.[DepartmentID] = TM1.[DepartmentID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else 
			scmdbuf = "SELECT TM1.[ContactID], TM1.[ContactFirstName], TM1.[ContactLastName], T2.[DepartmentName], TM1.[ContactPhone1], TM1.[ContactMobile], TM1.[ContactEmail], TM1.[DepartmentID], TM1.[CompanyID] FROM ([xContacts] TM1 INNER JOIN [xDepartment] T2 ON T2.[DepartmentID] = TM1.[DepartmentID])" & m_WhereString & sDynOrderString
		End If

		cmxContactsSelect2 = connDefault.GetCommand(scmdbuf, False)
		cmxContactsSelect2.ErrorMask = cmxContactsSelect2.ErrorMask Or ErrorMask.ThrowOnRowNotPresent
		xContactsSelect2 = cmxContactsSelect2.FetchData()
		i = 0
		' With maxRows -1 the counter never equals maxRows, so every row is read; otherwise the
		' loop stops after maxRows rows.
		While cmxContactsSelect2.HasMoreRows AndAlso i <> maxRows
			' Each Get call returns the value at that ordinal and sets the matching IsNull flag.
			m_ContactID = dsDefault.Db.GetInt64(xContactsSelect2, 0, m__ContactIDIsNull)
			m_ContactFirstName = dsDefault.Db.GetString(xContactsSelect2, 1, m__ContactFirstNameIsNull)
			m_ContactLastName = dsDefault.Db.GetString(xContactsSelect2, 2, m__ContactLastNameIsNull)
			m_DepartmentName = dsDefault.Db.GetString(xContactsSelect2, 3, m__DepartmentNameIsNull)
			m_ContactPhone1 = dsDefault.Db.GetString(xContactsSelect2, 4, m__ContactPhone1IsNull)
			m_ContactMobile = dsDefault.Db.GetString(xContactsSelect2, 5, m__ContactMobileIsNull)
			m_ContactEmail = dsDefault.Db.GetString(xContactsSelect2, 6, m__ContactEmailIsNull)
			m_DepartmentID = dsDefault.Db.GetInt64(xContactsSelect2, 7, m__DepartmentIDIsNull)
			m_CompanyID = dsDefault.Db.GetInt64(xContactsSelect2, 8, m__CompanyIDIsNull)
			m_DepartmentName = dsDefault.Db.GetString(xContactsSelect2, 3, m__DepartmentNameIsNull)
			rowxContacts = vwcContactsSet.xContacts.NewxContactsRow() 
			' Only the seven columns listed in Attribute are copied to the row, and NULL columns
			' become DBNull.
			rowxContacts("ContactID") = IIf(m__ContactIDIsNull, Convert.DBNull, m_ContactID) 
			rowxContacts("ContactFirstName") = IIf(m__ContactFirstNameIsNull, Convert.DBNull, m_ContactFirstName) 
			rowxContacts("ContactLastName") = IIf(m__ContactLastNameIsNull, Convert.DBNull, m_ContactLastName) 
			rowxContacts("DepartmentName") = IIf(m__DepartmentNameIsNull, Convert.DBNull, m_DepartmentName) 
			rowxContacts("ContactPhone1") = IIf(m__ContactPhone1IsNull, Convert.DBNull, m_ContactPhone1) 
			rowxContacts("ContactMobile") = IIf(m__ContactMobileIsNull, Convert.DBNull, m_ContactMobile) 
			rowxContacts("ContactEmail") = IIf(m__ContactEmailIsNull, Convert.DBNull, m_ContactEmail) 
			AddRowXcontacts()
			i = i + 1
			' HasMoreRows is updated from Read, so the loop ends after the last row.
			cmxContactsSelect2.HasMoreRows = xContactsSelect2.Read()
		End While
		xContactsSelect2.Close()
		Cleanup() 
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub 

	''' <summary>
	''' AcceptChanges leaves each loaded row Unchanged rather than Added, so loaded rows do not show
	''' up as pending changes.
	''' </summary>
	Private Sub AddRowXcontacts()
		vwcContactsSet.xContacts.AddxContactsRow(rowxContacts)
		rowxContacts.AcceptChanges()
	End Sub


	Private Sub Init_order_Xcontacts()
		Order = New ArrayList()	
	End Sub

	' Enumeration
	Public Enum Attribute As Integer

    	ContactID
    	ContactFirstName
    	ContactLastName
    	DepartmentName
    	ContactPhone1
    	ContactMobile
    	ContactEmail
    End Enum

	''' <summary>
	''' Column expressions indexed by Attribute value. Their order must match the enum, because
	''' GetAttributeName and OrderAttribute read them by that index.
	''' </summary>
	Private Shared attributeNames() As String = {
        "TM1.[ContactID]",
        "TM1.[ContactFirstName]",
        "TM1.[ContactLastName]",
        "T2.[DepartmentName]",
        "TM1.[ContactPhone1]",
        "TM1.[ContactMobile]",
        "TM1.[ContactEmail]"}

	Public Shared Function GetAttributeName(attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	''' <summary>
	''' Resets every buffer and SQL fragment so that nothing carries over from an earlier call, then
	''' selects the transaction.
	''' </summary>
	Private Sub Initialize()
		resourceMgr = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
		AV8intComp = 0
		scmdbuf = ""
		sWhereString = ""
		m_RecordCount = 0
		m_WhereString = ""
		sDynOrderString = ""
		sDynRevOrderString = ""
		sWhereSep = ""
		m__ContactIDIsNull = False
		m_ContactID = 0
		m__ContactFirstNameIsNull = False
		m_ContactFirstName = ""
		m__ContactLastNameIsNull = False
		m_ContactLastName = ""
		m__DepartmentNameIsNull = False
		m_DepartmentName = ""
		m__ContactPhone1IsNull = False
		m_ContactPhone1 = ""
		m__ContactMobileIsNull = False
		m_ContactMobile = ""
		m__ContactEmailIsNull = False
		m_ContactEmail = ""
		m__DepartmentIDIsNull = False
		m_DepartmentID = 0
		m__CompanyIDIsNull = False
		m_CompanyID = 0
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' A transaction set on this instance beforehand is kept and is not replaced by the
			' thread slot; one taken from the slot is read again on each call.
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Set after the assignment because the Transaction setter clears this flag.
			m_TransactionFromSlot = True
		End If	
	End Sub

	' Nested class (Order clause attribute definition)
	Public Class OrderAttribute

		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		''' <summary>
		''' Column expression taken from attributeNames when the object is built; GetOrderString
		''' writes it into the ORDER BY clause.
		''' </summary>
		Public OrderAttributeString As String

		Public Sub New(orderAttributeName As Attribute, orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		''' <summary>
		''' The single-argument form sorts ascending.
		''' </summary>
		Public Sub New(orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

	End Class

#End Region


End Class
