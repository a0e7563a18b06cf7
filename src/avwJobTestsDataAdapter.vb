' Loads rows of the aJobTests table into the typed avwJobTestsDataSet. Rows can be filtered by job
' and test IDs, sorted by the Order list and paged. Each public fill resets state in Initialize,
' picks a transaction, stores the filter values through SetFillParameters and rebuilds the ORDER
' BY text from Order. It then hands off to executePrivate, which builds the SQL text, reads the
' records and adds them to the dataset. The overloads without IDs reuse the values that the last
' SetFillParameters call left in the parameter array, so they need an earlier call with IDs.
' GetRecordCount runs a COUNT(*) with the same filter rules, and Cleanup disposes the DataStore
' after every fill or count.
Imports System
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils

Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection

Public Class avwJobTestsDataAdapter
	
	
	Implements System.Data.IDataAdapter, IavwJobTestsDataAdapter
	
	''' <summary>
	''' Target dataset of the current fill; executePrivate adds rows to its aJobTests table.
	''' </summary>
	Private avwJobTestsSet as avwJobTestsDataSet
	
	''' <summary>
	''' Transaction handed to the DataStore when a connection is taken; it stays Nothing when none
	''' was set and the thread slot holds none.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the transaction came from the thread slot, so Initialize reads the slot again on
	''' each call; the Transaction setter clears it, so an explicitly set transaction is kept across
	''' calls.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	
	' Filter properties
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	' Order properties
	Private orderString As String
	Private reverseOrderString As String
	' Order array
	Private orderArray As ArrayList
	''' <summary>
	''' Two Int64 parameters, intJobID then intTestID, created on first use and reused; their values
	''' carry the filter from the overloads with IDs to those without.
	''' </summary>
	Private fillDataParameters() As DbParameter
	
	' End filter properties
	
	Dim rowaJobTests As avwJobTestsDataSet.aJobTestsRow
	
	Private m_RecordCount As Int32
	
	''' <summary>
	''' Job ID filter read by executePrivate; zero adds no JobID condition. Initialize resets it to
	''' zero, so Fill must set it after Initialize.
	''' </summary>
	Dim AV8intJobI As Int64
	''' <summary>
	''' Test ID filter, with the same zero rule and the same ordering need as the job filter.
	''' </summary>
	Dim AV9intTest As Int64
	
	''' <summary>
	''' Values of the record being read; the matching IsNull flags below are filled by the
	''' dsDefault.Db getters.
	''' </summary>
	Private m_JobTestID As [Int64]
	Private m_TestID As [Int64]
	Private m_JobID As [Int64]
	Private m_JobTestPercentage As [Decimal]
	
	Private scmdbuf As String
	Private sWhereString As String
	Private m_WhereString As String
	Private sDynOrderString As String
	Private sDynRevOrderString As String
	Private sWhereSep As String
	
	
	Private m__JobTestIDIsNull As Boolean
	Private m__JobTestPercentageIsNull As Boolean
	Private m__TestIDIsNull As Boolean
	Private m__JobIDIsNull As Boolean
	
	
	Dim dsDefault As DataStore
	Dim resourceManager As System.Resources.ResourceManager
	Dim resourceManagerTables As System.Resources.ResourceManager
	Dim connDefault As ReadWriteConnection
	
	'Main Select1 Command
	Dim cmaJobTestsSelect1 As ReadWriteCommand
	Dim aJobTestsSelect1 As IDataReader
	
	'Main Select2 Command
	Dim cmaJobTestsSelect2 As ReadWriteCommand
	Dim aJobTestsSelect2 As IDataReader
	
	
	
	
	''' <summary>
	''' Column expressions indexed by Attribute value: JobTestID (0) maps to TM1.[JobTestID] and
	''' JobTestPercentage (1) to TM1.[JobTestPercentage]. The TM1 alias matches the one used in
	''' executePrivate's queries.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[JobTestID]", "TM1.[JobTestPercentage]"}
	
	
	Public Sub New()
		MyBase.New()
		' Creates the DataStore for SQL Server through SqlClient, using the configured connection
		' string and the transaction slot name. Starting with an empty Order makes both order
		' strings empty.
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Ajobtests()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub 
	
	
	''' <summary>
	''' A transaction set here is kept across fills; Initialize replaces it only when it is Nothing
	''' or came from the thread slot.
	''' </summary>
	Public Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property
	
	''' <summary>
	''' List of OrderAttribute items; Fill and FillPage turn it into SQL on every call, so changes
	''' made between calls apply to the next fill.
	''' </summary>
	Public Property Order() As System.Collections.ArrayList
		Get 
			Return (orderArray)
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property
	
	''' <summary>
	''' Items whose direction equals AscendingOrder are written plain and the others get DESC, so
	''' passing False gives the reversed order. Example: JobTestID ascending and JobTestPercentage
	''' descending give " ORDER BY  TM1.[JobTestID],  TM1.[JobTestPercentage] DESC" for True and "
	''' ORDER BY  TM1.[JobTestID] DESC,  TM1.[JobTestPercentage]" for False. An empty list gives an
	''' empty string. Items of any other type make the cast throw.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim resultString As String = ""
		Dim sSep As String = ""
		If ListOrder.Count > 0 Then sSep = " ORDER BY "
		
		
		Dim iterator As System.Collections.IEnumerator = ListOrder.GetEnumerator()
		Try 
			Dim a As avwJobTestsDataAdapter.OrderAttribute
			While (iterator.MoveNext())
				a = CType(iterator.Current, avwJobTestsDataAdapter.OrderAttribute)
				If a.OrderAttributeAscending = AscendingOrder Then
					resultString = resultString & sSep & " " & a.OrderAttributeString
				Else
					resultString = resultString & sSep & " " & a.OrderAttributeString & " DESC"
				End If
				' After the first item the separator becomes a comma, so ORDER BY is written only
				' once.
				sSep = ", "
			End While
		Finally
			If TypeOf iterator Is IDisposable Then
				CType(iterator, IDisposable).Dispose()
			End If
		End Try
		Return (resultString)
	End Function
	
	''' <summary>
	''' The getter always returns Passthrough and the setter discards its value; MissingSchemaAction
	''' follows the same pattern with Ignore.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property
	
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property
	
	''' <summary>
	''' Returns a new empty collection on each get, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Return (New DataTableMappingCollection())
		End Get
	End Property
	
	''' <summary>
	''' Copies the dataset's existing tables into an array without reading the database; schemaType
	''' is not used.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim dataTables(dataSet.Tables.Count - 1) as DataTable
		
		dataSet.Tables.CopyTo(dataTables, 0)
		Return (dataTables)
	End Function
	
	''' <summary>
	''' Updating is not supported; any call throws.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function
	
	''' <summary>
	''' The SqlClient factory creates the parameters once; later calls return the same array,
	''' including any values already set on it.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		
		If fillDataParameters Is Nothing Then
			Dim providerFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim ParamintJobID as DbParameter= providerFactory.CreateParameter()
			ParamintJobID.ParameterName = "intJobID"
			ParamintJobID.DbType = DbType.Int64
			Dim ParamintTestID as DbParameter= providerFactory.CreateParameter()
			ParamintTestID.ParameterName = "intTestID"
			ParamintTestID.DbType = DbType.Int64
			fillDataParameters = New DbParameter() {ParamintJobID, ParamintTestID}
		End If
		
		Return (fillDataParameters)
		
	End Function
	
	Private Sub SetFillParameters(ByVal intJobID as Int64, ByVal intTestID as Int64)
		
		' The array is created here on first use. Every call stores its values, so the stored
		' values are those of the last call.
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = intJobID
		fillDataParameters(1).Value = intTestID
		
	End Sub
	
	''' <summary>
	''' Filters by both IDs, where zero means no filter on that column. Passing maxRows -1 makes
	''' executePrivate skip paging and the row limit, so all matching rows are read. Returns 0, not
	''' the row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As avwJobTestsDataSet , ByVal intJobID As Int64 , ByVal intTestID As Int64) As Integer Implements IavwJobTestsDataAdapter.Fill
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwJobTestsSet = dataSet
		
		SetFillParameters(intJobID , intTestID)
		
		AV8intJobI = intJobID
	    AV9intTest = intTestID
	    orderString = GetOrderString(Order, True)
	    reverseOrderString = GetOrderString(Order, False)
	    
	    Try 
	    	executePrivate(0, -1)
	    Finally
	    	Cleanup()
	    End Try
	        
	   return(0)
	End Function
	
	' FillPage to return only part of the result
	Public Overridable Function FillPage(ByVal dataSet As avwJobTestsDataSet , ByVal intJobID As Int64 , ByVal intTestID As Int64, ByVal startRow As int32, ByVal maxRows As int32) As Integer Implements IavwJobTestsDataAdapter.FillPage
		' Same steps as Fill, except that startRow (zero-based) and maxRows go to executePrivate.
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwJobTestsSet = dataSet
		
		SetFillParameters(intJobID , intTestID)
		
		AV8intJobI = intJobID
		AV9intTest = intTestID
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		
		Try 
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		
		return (0)
		
	End Function
	' GetRecordCount to return the actual rows number that the reader would return
	Public Overridable Function GetRecordCount(ByVal intJobID As Int64, ByVal intTestID As Int64) As Int32 Implements IavwJobTestsDataAdapter.GetRecordCount
		' Uses the same filter rules as Fill but ignores Order and touches no dataset;
		' SetFillParameters also stores the IDs for the overloads without IDs.
		Dim recordCount As Int32
		
		Try
			Initialize()
			SetFillParameters(intJobID, intTestID)
			recordCount = GetInternalRecordCount(intJobID, intTestID)
		Finally
			Cleanup()
		End Try
		
		return recordCount
	End Function
	
	' GetInternalRecordCount to return the actual rows number that the reader would return
	Private Function GetInternalRecordCount(ByVal intJobID As Int64, ByVal intTestID As Int64) As Int32
		Dim whereString As String
		
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' Counts over the table without an alias, so the conditions below name [JobID] and
		' [TestID] directly.
		scmdbuf = "SELECT COUNT(*) FROM [aJobTests]"
		
		sWhereString = ""
		
		If intJobID <> 0 Then
			whereString = ""
			' Comparing the empty whereString with sWhereString is nonzero once a condition
			' exists, so " and " joins a second condition. Example: job 5 with test 7 gives "
			' ([JobID] = …) and ([TestID] = …)", each number formatted by StringUtil.Str; job 5
			' with test 0 gives the JobID condition alone.
			If String.Compare(whereString.TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
				sWhereString = sWhereString & " and ([JobID] = " & StringUtil.Str(intJobID, 12,0) & ")"
			Else
				sWhereString = sWhereString & " ([JobID] = " & StringUtil.Str(intJobID, 12,0) & ")"
			End If
		End If
		If intTestID <> 0 Then
			whereString = ""
			If String.Compare(whereString.TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
				sWhereString = sWhereString & " and ([TestID] = " & StringUtil.Str(intTestID, 12,0) & ")"
			Else
				sWhereString = sWhereString & " ([TestID] = " & StringUtil.Str(intTestID, 12,0) & ")"
			End If
		End If
		
		whereString = ""
		' WHERE is added only when an ID was nonzero; with both IDs zero every row is counted.
		If String.Compare(whereString.TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
			scmdbuf = scmdbuf & " WHERE " & sWhereString
		End If
		
		cmaJobTestsSelect1 = connDefault.GetCommand(scmdbuf, False)
		cmaJobTestsSelect1.ErrorMask = cmaJobTestsSelect1.ErrorMask Or CType(1, ErrorMask)
		
		aJobTestsSelect1 = cmaJobTestsSelect1.FetchData()
		
		' A null first column counts as zero rows.
		If aJobTestsSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aJobTestsSelect1.GetInt32(0)
		End If
		
		aJobTestsSelect1.Close()
		
		Return (m_RecordCount)
		
	End Function
	
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwJobTestsDataAdapter.Fill
		' A typed dataset is filled directly. Any other DataSet gets the rows by Merge from a new
		' typed dataset. Both paths use the stored parameter values, so they throw
		' ArgumentException if no earlier call with IDs has set them.
		avwJobTestsSet = TryCast(dataSet, avwJobTestsDataSet)
		If avwJobTestsSet  IsNot Nothing Then
			Return Fill(avwJobTestsSet )
		Else
		   avwJobTestsSet = New avwJobTestsDataSet()
		   Fill(avwJobTestsSet )
		   dataSet.Merge(avwJobTestsSet )
		   Return 0
		End If
	End Function
	
	' FillPage to return only part of the result
	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As int32, ByVal maxRows As int32) As Integer Implements IavwJobTestsDataAdapter.FillPage
		' Paging version of the DataSet overload, with the same typed and Merge paths and the same
		' need for stored parameter values.
		avwJobTestsSet = TryCast(dataSet, avwJobTestsDataSet)
		If avwJobTestsSet  IsNot Nothing Then
			Return FillPage(avwJobTestsSet , startRow, maxRows)
		Else
			avwJobTestsSet = New avwJobTestsDataSet()
			FillPage(avwJobTestsSet , startRow, maxRows)
			dataSet.Merge(avwJobTestsSet )
			Return 0
		End If
	End Function
	
	Public Overridable Function Fill(ByVal dataSet As avwJobTestsDataSet) As Integer Implements IavwJobTestsDataAdapter.Fill
		' Relies on the values set by an earlier SetFillParameters. Throws ArgumentException when
		' no parameters or values exist yet.
		If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing Then
			Fill(dataSet , Long.Parse(fillDataParameters(0).Value.ToString) , Long.Parse(fillDataParameters(1).Value.ToString))
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function
	
	' FillPage to return only part of the result
	Public Overridable Function FillPage(ByVal  dataSet As avwJobTestsDataSet, ByVal startRow As int32, ByVal maxRows As int32) As Integer Implements IavwJobTestsDataAdapter.FillPage
		If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing Then
			FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString) , Long.Parse(fillDataParameters(1).Value.ToString), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If
		return (0)
	End Function
	
	''' <summary>
	''' Builds and runs the select from AV8intJobI, AV9intTest and orderString, then adds one
	''' dataset row per record read. A maxRows below zero means no limit. With maxRows zero or
	''' above, startRow 0 uses TOP, and any other startRow numbers the rows with ROW_NUMBER over the
	''' same ordering. Needs connDefault and avwJobTestsSet already set, as Fill and FillPage do.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As int32, ByVal maxRows As int32)
		m_WhereString = ""
		sWhereString = ""
		If AV8intJobI <> 0 Then
			' Same joining rule as the count query, but with the TM1 alias.
			If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
				sWhereString = sWhereString & " and (TM1.[JobID] = " & StringUtil.Str(AV8intJobI, 12, 0) & ")"
			Else
				sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(AV8intJobI, 12, 0) & ")"
			End If
		End If
		If AV9intTest <> 0 Then
			If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
				sWhereString = sWhereString & " and (TM1.[TestID] = " & StringUtil.Str(AV9intTest, 12, 0) & ")"
			Else
				sWhereString = sWhereString & " (TM1.[TestID] = " & StringUtil.Str(AV9intTest, 12, 0) & ")"
			End If
		End If
		' WHERE is added only when at least one ID filter produced a condition.
		If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
			m_WhereString = m_WhereString & " WHERE " & sWhereString
		End If
		
		sDynOrderString = ""
		sDynRevOrderString = ""
		
		' The sort text is copied only when Order has items; otherwise the paged queries fall back
		' to TM1.[JobTestID].
		If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
			sDynOrderString = sDynOrderString & orderString
			sDynRevOrderString = sDynRevOrderString & reverseOrderString
		End If
		sWhereSep = ""
		
		If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
			sWhereSep = " AND "
		Else
			sWhereSep = " WHERE "
		End If
		
		' Paging - Start
		If maxRows >= 0 Then
			If startRow = 0 Then
			    ' Example: startRow 0 and maxRows 10 give SELECT TOP 10 ordered by Order, or by
			    ' TM1.[JobTestID] when Order is empty, so the first page has a defined order.
			    scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[JobTestID], TM1.[JobTestPercentage], TM1.[TestID], TM1.[JobID]  FROM [aJobTests] TM1" & m_WhereString & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[JobTestID] ", sDynOrderString))
			Else
			    ' Example: startRow 20 and maxRows 10 number the filtered rows from 1 in the
			    ' chosen order and keep DK_PAGENUM 21 to 30, sorted by that number. ROW_NUMBER
			    ' needs SQL Server 2005 or later, which matches the SqlServer2005Handler.
			    scmdbuf = " SELECT * FROM ( SELECT  TM1.[JobTestID], TM1.[JobTestPercentage], TM1.[TestID], TM1.[JobID], ROW_NUMBER() OVER  ( " & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[JobTestID] ", sDynOrderString)) & " ) AS DK_PAGENUM   FROM [aJobTests] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else
			' Unpaged query: when Order is empty there is no ORDER BY, so rows come in whatever
			' order the server returns.
			scmdbuf = "SELECT TM1.[JobTestID], TM1.[JobTestPercentage], TM1.[TestID], TM1.[JobID] FROM [aJobTests] TM1" & m_WhereString & sDynOrderString
		End If
		' Paging - End
	    
		cmaJobTestsSelect2 = connDefault.GetCommand(scmdbuf, False)
		cmaJobTestsSelect2.ErrorMask = cmaJobTestsSelect2.ErrorMask Or CType(1, ErrorMask)
		
		aJobTestsSelect2 = cmaJobTestsSelect2.FetchData()
		
		Dim rCount As Integer = 0
		
		' Process a maxRows records maximum
		While cmaJobTestsSelect2.HasMoreRows AndAlso rCount <> maxRows
			' Each getter sets the matching IsNull flag, which then decides between DBNull and the
			' value in the row.
			m_JobTestID = dsDefault.Db.GetInt64(aJobTestsSelect2, 0, m__JobTestIDIsNull)
			m_JobTestPercentage = dsDefault.Db.GetDecimal(aJobTestsSelect2, 1, m__JobTestPercentageIsNull)
			m_TestID = dsDefault.Db.GetInt64(aJobTestsSelect2, 2, m__TestIDIsNull)
			m_JobID = dsDefault.Db.GetInt64(aJobTestsSelect2, 3, m__JobIDIsNull)
			' Only JobTestID and JobTestPercentage are copied into the row; TestID and JobID are
			' read into fields only.
			rowaJobTests = avwJobTestsSet.aJobTests.NewaJobTestsRow()
			rowaJobTests.Item("JobTestID") = IIf(m__JobTestIDIsNull, Convert.DBNull, m_JobTestID)
			If m__JobTestPercentageIsNull Then
				rowaJobTests.Item("JobTestPercentage") = Convert.DBNull
			Else
				rowaJobTests.Item("JobTestPercentage") = m_JobTestPercentage
			End If
			AddRowAjobtests()
			rCount += 1
			cmaJobTestsSelect2.HasMoreRows = aJobTestsSelect2.Read() 
		End While
		aJobTestsSelect2.Close()
		
		' Disposes the store here as well; the callers' Finally blocks also call Cleanup.
		Cleanup()
		
	End Sub
	
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub
	
	''' <summary>
	''' AcceptChanges right after adding marks the row Unchanged, so loaded rows appear as original
	''' data rather than as additions.
	''' </summary>
	Private Sub AddRowAjobtests()
			avwJobTestsSet.aJobTests.AddaJobTestsRow(rowaJobTests)
			rowaJobTests.AcceptChanges()
		End Sub 
	Private Sub Init_order_Ajobtests()
		Order = New ArrayList()
	End Sub

    ''' <summary>
    ''' Converts the enum to its column text; for example, Attribute.JobTestPercentage (1) gives
    ''' TM1.[JobTestPercentage].
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function
	
	''' <summary>
	''' Resets the per-call state. If no transaction is set, it takes the one stored in the thread's
	''' named data slot, and reads the slot again on later calls.
	''' </summary>
	Private Sub Initialize()
		resourceManager = deklarit.utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		' Zeroing the filters, query buffers and row values keeps values from an earlier call out
		' of the next query.
		AV8intJobI= 0
		AV9intTest= 0
		
		scmdbuf = ""
		sWhereString = ""
		m_RecordCount= 0
		m_WhereString = ""
		sDynOrderString = ""
		sDynRevOrderString = ""
		sWhereSep = ""
		m__JobTestIDIsNull = false
		m_JobTestID = 0
		m__JobTestPercentageIsNull = false
		m_JobTestPercentage = 0
		m__TestIDIsNull = false
		m_TestID = 0
		m__JobIDIsNull = false
		m_JobID = 0
		
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
		
	End Sub
	
	''' <summary>
	''' One sort key. Its column text is resolved from attributeNames when it is built, so an
	''' Attribute value outside 0 to 1 throws IndexOutOfRangeException.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As avwJobTestsDataAdapter.Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		
		Public Sub New(ByVal orderAttributeName As avwJobTestsDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub   
		
		''' <summary>
		''' Overload that defaults to ascending order.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As avwJobTestsDataAdapter.Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
		End Sub
	End Class
	
	''' <summary>
	''' The values double as indexes into attributeNames, so the two must stay in the same order.
	''' </summary>
	Public Enum Attribute As Integer
		JobTestID
		JobTestPercentage
	End Enum
	
End Class
