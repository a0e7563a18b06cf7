' Fills a typed employee-procedures dataset from a read-only join of the aEmployeeProcedures and
' aProcedures tables, optionally filtered by contact ID and procedure ID, ordered by caller-chosen
' columns, and optionally paged. Each public Fill, FillPage or GetRecordCount call runs Initialize
' to reset per-call state and pick up a transaction, stores the filter values, builds an SQL
' string, and reads rows through a Deklarit DataStore that Cleanup disposes afterwards. Filter
' values live in the cached fill parameters, so the parameterless Fill overloads reuse whatever a
' previous call or a caller of GetFillParameters left there. Updates are not supported.
Option Strict Off

Imports System.Globalization
Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Utils
Imports Deklarit.Data

Public Class avwcEmployeeProceduresDataAdapter
	Implements IDataAdapter, IavwcEmployeeProceduresDataAdapter

	#Region "Public members"

	''' <summary>
	''' Pairs a sortable column with a direction and resolves its SQL column text from
	''' attributeNames at construction, so GetOrderString can concatenate it directly.
	''' </summary>
	Public Class OrderAttribute

		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending

			' The SQL text is resolved only here, so assigning OrderAttributeName afterwards does
			' not change OrderAttributeString.
			Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
		End Sub

	End Class

	''' <summary>
	''' A transaction set here is treated as explicit; one that Initialize pulls from the thread's
	''' named data slot is re-read on every call.
	''' </summary>
	Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
			' Clearing the flag stops Initialize from replacing this transaction with the
			' thread-slot value.
			m_TransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Holds OrderAttribute items and is read again on every fill; it must not be Nothing, because
	''' GetOrderString reads its Count.
	''' </summary>
	Public Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Builds the ORDER BY clause; an item gets " DESC" when its direction differs from
	''' AscendingOrder, so passing False gives the reversed ordering. Example: [ProcedureDescription
	''' ascending, EmployeeProcedureExpireDate descending] with True gives " ORDER BY
	''' T2.[ProcedureDescription],  TM1.[EmployeeProcedureExpireDate] DESC", and with False gives "
	''' ORDER BY  T2.[ProcedureDescription] DESC,  TM1.[EmployeeProcedureExpireDate]". An empty list
	''' yields "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

		Dim strReturn As String = ""
		Dim strPrefix As String = ""
		Dim orderAttr As OrderAttribute

		If ListOrder.Count > 0 Then
			strPrefix = " ORDER BY "
		End If
		For Each orderAttr In ListOrder
			If orderAttr.OrderAttributeAscending = AscendingOrder Then
				strReturn = strReturn + strPrefix + " " + orderAttr.OrderAttributeString
			Else
				strReturn = strReturn + strPrefix + " " + orderAttr.OrderAttributeString + " DESC"
			End If
			' Only the first item is preceded by " ORDER BY "; every later item is preceded by a
			' comma.
			strPrefix = ", "
		Next orderAttr
		Return strReturn
	End Function

	''' <summary>
	''' Always reports Passthrough; assigned values are discarded.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
			' Do nothing.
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
			' Do nothing.
		End Set
	End Property

	''' <summary>
	''' Returns a new empty collection on each read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim mappings As DataTableMappingCollection = New DataTableMappingCollection()

			Return mappings
		End Get
	End Property

	''' <summary>
	''' Returns the tables already in sourceDataSet without adding any schema; schemaKind is not
	''' used.
	''' </summary>
	Public Overridable Function FillSchema(ByVal sourceDataSet As DataSet, ByVal schemaKind As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		' Deze implementatie voldoet om tabellen te hebben die door Fill 
		' gevuld kunnen worden of, met VS.NET 7.1 een WSDL voor te doen.
		Dim tables(sourceDataSet.Tables.Count - 1) As DataTable
		sourceDataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	Public Overridable Function Update(ByVal targetDataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' The adapter only reads, so writing a dataset back always fails.
		Throw New InvalidOperationException
	End Function

	''' <summary>
	''' Lazily creates and caches two Int32 SqlClient parameters, intContactID and intProcedureID,
	''' in that order. Their values stay Nothing until SetFillParameters or a caller assigns them.
	''' The cached array itself is returned, so values set on it feed the parameterless Fill and
	''' FillPage overloads.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If Me.fillDataParameters Is Nothing Then
			Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim param As DbParameter

			param = dbFactory.CreateParameter
			param.ParameterName = "intContactID"
			param.DbType = DbType.Int32
			Dim param2 As DbParameter

			param2 = dbFactory.CreateParameter
			param2.ParameterName = "intProcedureID"
			param2.DbType = DbType.Int32
			Me.fillDataParameters = New DbParameter() {param, param2}
		End If

		Return Me.fillDataParameters
	End Function

	''' <summary>
	''' Stores the filter values into the cached parameters at index 0 (contact) and 1 (procedure),
	''' creating them first if needed.
	''' </summary>
	Private Sub SetFillParameters(ByVal intContactID As Int32, ByVal intProcedureID As Int32)
		If Me.fillDataParameters Is Nothing Then
			Me.GetFillParameters()
		End If
		Me.fillDataParameters(0).Value = intContactID
		Me.fillDataParameters(1).Value = intProcedureID
	End Sub

	''' <summary>
	''' Fills dataSet with every matching row; a zero ID means that column is not filtered.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As avwcEmployeeProceduresDataSet, ByVal intContactID As Int32, ByVal intProcedureID As Int32) As Integer Implements IavwcEmployeeProceduresDataAdapter.Fill
		' Initialize zeroes AV8intCont and AV9intProc and chooses the transaction, so it must run
		' before the filter values are assigned and before the connection is requested with
		' daCurrentTransaction.
		Me.Initialize()
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.avwcEmployeeProceduresSet = dataSet
		Me.SetFillParameters(intContactID, intProcedureID)
		Me.AV8intCont = intContactID
		Me.AV9intProc = intProcedureID
		' Both order strings are rebuilt here so that changes made to Order after construction
		' take effect.
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)
		Try
			' A maxRows of -1 selects the unbounded query and never stops the read loop early.
			Me.executePrivate(0, -1)
		Finally
			Me.Cleanup()
		End Try
		' Returns 0 whatever number of rows was added.
		Return 0
	End Function

	''' <summary>
	''' Like Fill, but passes startRow (zero-based) and maxRows to executePrivate, which selects
	''' only that page.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As avwcEmployeeProceduresDataSet, ByVal intContactID As Int32, ByVal intProcedureID As Int32, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwcEmployeeProceduresDataAdapter.FillPage
		Me.Initialize()
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
		Me.avwcEmployeeProceduresSet = dataSet
		Me.SetFillParameters(intContactID, intProcedureID)
		Me.AV8intCont = intContactID
		Me.AV9intProc = intProcedureID
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)
		Try
			Me.executePrivate(startRow, maxRows)
		Finally
			Me.Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts matching rows with the same zero-means-no-filter rule as Fill, without touching any
	''' dataset.
	''' </summary>
	Public Overridable Overloads Function GetRecordCount(ByVal intContactID As Int32, ByVal intProcedureID As Int32) As Integer Implements IavwcEmployeeProceduresDataAdapter.GetRecordCount
		Dim count As Integer


		Try
			Me.Initialize()
			Me.SetFillParameters(intContactID, intProcedureID)

			count = Me.GetInternalRecordCount(intContactID, intProcedureID)
		Finally
			Me.Cleanup()
		End Try
		Return count
	End Function

	''' <summary>
	''' Builds and runs a COUNT(*) over the same join, using alias T1 rather than TM1. Example:
	''' intContactID = 12 and intProcedureID = 0 add only the ContactID condition, giving "... WHERE
	''' (T1.[ContactID] = " followed by StringUtil.Str(12, 5, 0) and ")". With both IDs zero there
	''' is no WHERE clause and every joined row is counted.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal intContactID As Int32, ByVal intProcedureID As Int32) As Integer

		Me.connDefault = Me.dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

		Me.scmdbuf = "SELECT COUNT(*) FROM ([aEmployeeProcedures] T1 INNER JOIN [aProcedures] T2 ON T2.[ProcedureID] = T1.[ProcedureID])"
		Me.sWhereString = ""
		If (Not (intContactID = 0)) Then
			' This test asks whether a condition has already been added, and so whether " and "
			' must join the new one.
			If (Not (String.Compare("".TrimEnd(" "c), Me.sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0)) Then
				Me.sWhereString = Me.sWhereString & " and (T1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(intContactID, 5, 0) & ")"
			Else
				Me.sWhereString = Me.sWhereString & " (T1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(intContactID, 5, 0) & ")"
			End If
		End If
		If (Not (intProcedureID = 0)) Then
			If (Not (String.Compare("".TrimEnd(" "c), Me.sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0)) Then
				Me.sWhereString = Me.sWhereString & " and (T1.[ProcedureID] = " & Deklarit.Utils.StringUtil.Str(intProcedureID, 5, 0) & ")"
			Else
				Me.sWhereString = Me.sWhereString & " (T1.[ProcedureID] = " & Deklarit.Utils.StringUtil.Str(intProcedureID, 5, 0) & ")"
			End If
		End If
		If (Not (String.Compare("".TrimEnd(" "c), Me.sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0)) Then
			Me.scmdbuf = Me.scmdbuf & " WHERE " & Me.sWhereString
		End If
		cmaEmployeeProceduresSelect1 = Me.connDefault.GetCommand(Me.scmdbuf, False)
		cmaEmployeeProceduresSelect1.ErrorMask = cmaEmployeeProceduresSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoRows

		Me.aEmployeeProceduresSelect1 = cmaEmployeeProceduresSelect1.FetchData
		' A NULL count is reported as 0.
		If aEmployeeProceduresSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aEmployeeProceduresSelect1.GetInt32(0)
		End If
		Me.aEmployeeProceduresSelect1.Close()

		' return record count
		Return m_RecordCount
	End Function

	''' <summary>
	''' A typed dataset is filled directly using the stored parameter values. Any other DataSet is
	''' filled through a temporary typed dataset that is then merged into it.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal targetDataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwcEmployeeProceduresDataAdapter.Fill
		Me.avwcEmployeeProceduresSet = TryCast(targetDataSet, avwcEmployeeProceduresDataSet)
		If Me.avwcEmployeeProceduresSet IsNot Nothing Then
			Return Me.Fill(Me.avwcEmployeeProceduresSet)
		End If
		Me.avwcEmployeeProceduresSet = New avwcEmployeeProceduresDataSet
		Me.Fill(Me.avwcEmployeeProceduresSet)
		' Merge copies the temporary typed tables and rows into the caller's DataSet.
		targetDataSet.Merge(Me.avwcEmployeeProceduresSet)
		Return 0
	End Function

	''' <summary>
	''' Same dispatch as Fill(DataSet), passing startRow and maxRows through to the typed FillPage.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal targetDataSet As DataSet, ByVal startRow As Integer, _
		ByVal maxRows As Integer) As Integer Implements IavwcEmployeeProceduresDataAdapter.FillPage
		Me.avwcEmployeeProceduresSet = TryCast(targetDataSet, avwcEmployeeProceduresDataSet)
		If Me.avwcEmployeeProceduresSet IsNot Nothing Then
			Return Me.FillPage(Me.avwcEmployeeProceduresSet, startRow, maxRows)
		End If
		Me.avwcEmployeeProceduresSet = New avwcEmployeeProceduresDataSet
		Me.FillPage(Me.avwcEmployeeProceduresSet, startRow, maxRows)
		targetDataSet.Merge(Me.avwcEmployeeProceduresSet)
		Return 0
	End Function

	''' <summary>
	''' This reuses values already held in fillDataParameters. It throws ArgumentException if
	''' the parameters were never created or a parameter Value was left as Nothing. A
	''' non-numeric Value makes Int32.Parse throw FormatException.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As avwcEmployeeProceduresDataSet) As Integer Implements IavwcEmployeeProceduresDataAdapter.Fill
		If Me.fillDataParameters IsNot Nothing AndAlso Me.fillDataParameters(0).Value IsNot Nothing AndAlso Me.fillDataParameters(1).Value IsNot Nothing Then
			Me.Fill(dataSet, Int32.Parse(Me.fillDataParameters(0).Value.ToString()), Int32.Parse(Me.fillDataParameters(1).Value.ToString()))
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As avwcEmployeeProceduresDataSet, _
		ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwcEmployeeProceduresDataAdapter.FillPage
		If Me.fillDataParameters IsNot Nothing AndAlso Me.fillDataParameters(0).Value IsNot Nothing AndAlso Me.fillDataParameters(1).Value IsNot Nothing Then
			Me.FillPage(dataSet, Int32.Parse(Me.fillDataParameters(0).Value.ToString()), Int32.Parse(Me.fillDataParameters(1).Value.ToString()), startRow, maxRows)
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	#End Region

	#Region "Generated Implementation"

	''' <summary>
	''' Builds the SELECT from AV8intCont, AV9intProc and the order strings, runs it, and adds each
	''' row read to avwcEmployeeProceduresSet. maxRows below zero means no limit. Fill and FillPage
	''' set those fields and open connDefault before calling this.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
				Me.m_WhereString = ""
				Me.sWhereString = ""
				If (Not (Me.AV8intCont = 0)) Then
					If (Not (String.Compare("".TrimEnd(" "c), Me.sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0)) Then
						Me.sWhereString = Me.sWhereString & " and (TM1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(Me.AV8intCont, 5, 0) & ")"
					Else
						Me.sWhereString = Me.sWhereString & " (TM1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(Me.AV8intCont, 5, 0) & ")"
					End If
				End If
				If (Not (Me.AV9intProc = 0)) Then
					If (Not (String.Compare("".TrimEnd(" "c), Me.sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0)) Then
						Me.sWhereString = Me.sWhereString & " and (TM1.[ProcedureID] = " & Deklarit.Utils.StringUtil.Str(Me.AV9intProc, 5, 0) & ")"
					Else
						Me.sWhereString = Me.sWhereString & " (TM1.[ProcedureID] = " & Deklarit.Utils.StringUtil.Str(Me.AV9intProc, 5, 0) & ")"
					End If
				End If
				If (Not (String.Compare("".TrimEnd(" "c), Me.sWhereString.TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0)) Then
					' m_WhereString is either empty or a complete " WHERE ..." clause, which is
					' appended as-is to every query variant below.
					Me.m_WhereString = Me.m_WhereString & " WHERE " & Me.sWhereString
				End If
				Me.sDynOrderString = ""
				Me.sDynRevOrderString = ""
				' The caller's ORDER BY is used only when orderString is not blank; otherwise
				' sDynOrderString stays empty.
				If (Not (String.Compare(Me.orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0)) Then
					Me.sDynOrderString = Me.sDynOrderString & Me.orderString
					Me.sDynRevOrderString = Me.sDynRevOrderString & Me.reverseOrderString
				End If
				Me.sWhereSep = ""
				If (Not (String.Compare(Me.m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, CultureInfo.CurrentCulture) = 0)) Then
					Me.sWhereSep = " AND "
				Else
					Me.sWhereSep = " WHERE "
				End If
				' Three query shapes: TOP n for the first page, ROW_NUMBER windowing for any other
				' startRow, and a plain SELECT when there is no limit.
				If (maxRows >= 0) Then
					If (startRow = 0) Then
					' With no caller order, TOP uses TM1.[EmployeeProcedureID] as its ordering so
					' the first page is deterministic. maxRows = 0 returns no rows.
					scmdbuf = "SELECT TOP " & maxRows.ToString() & "  " & "TM1.[EmployeeProcedureID], T2.[ProcedureDescription], TM1.[EmployeeProcedureExpireDate], TM1.[ProcedureID], TM1.[ContactID] " & " FROM ([aEmployeeProcedures] TM1 INNER JOIN [aProcedures] T2 ON T2.[ProcedureID] = TM1.[ProcedureID])" & m_WhereString & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[EmployeeProcedureID] ", sDynOrderString))
					Else
					' Rows are numbered from 1 under the chosen order, so startRow = 20 and
					' maxRows = 10 select DK_PAGENUM BETWEEN 21 AND 30.
					scmdbuf = " SELECT * FROM ( SELECT  " & "TM1.[EmployeeProcedureID], T2.[ProcedureDescription], TM1.[EmployeeProcedureExpireDate], TM1.[ProcedureID], TM1.[ContactID], " & "ROW_NUMBER() OVER  ( " & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[EmployeeProcedureID] ", sDynOrderString)) & " ) AS DK_PAGENUM  " & " FROM ([aEmployeeProcedures] TM1 INNER JOIN [aProcedures] T2 ON T2.[ProcedureID] = TM1.[ProcedureID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
					End If
		
        Else
					' The unlimited query adds no default ordering, so without caller order the
					' row order is whatever the server returns.
					Me.scmdbuf = "SELECT TM1.[EmployeeProcedureID], T2.[ProcedureDescription], TM1.[EmployeeProcedureExpireDate], TM1.[ProcedureID], TM1.[ContactID] FROM ([aEmployeeProcedures] TM1 INNER JOIN [aProcedures] T2 ON T2.[ProcedureID] = TM1.[ProcedureID])" & Me.m_WhereString & Me.sDynOrderString

				End If
				cmaEmployeeProceduresSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)
				cmaEmployeeProceduresSelect2.ErrorMask = cmaEmployeeProceduresSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoRows

				Me.aEmployeeProceduresSelect2 = cmaEmployeeProceduresSelect2.FetchData
				Dim Cont As Integer
				Cont = 0
				' Cont also caps the rows at maxRows on the client. With maxRows = -1 the count
				' never equals it, so all rows are read.
				Do While cmaEmployeeProceduresSelect2.HasMoreRows AndAlso (Cont <> maxRows)
					Me.m_EmployeeProcedureID = dsDefault.Db.GetInt64(Me.aEmployeeProceduresSelect2, 0, Me.m__EmployeeProcedureIDIsNull)
					Me.m_ProcedureDescription = dsDefault.Db.GetString(Me.aEmployeeProceduresSelect2, 1, Me.m__ProcedureDescriptionIsNull)
					Me.m_EmployeeProcedureExpireDate = dsDefault.Db.GetDateTime(Me.aEmployeeProceduresSelect2, 2, Me.m__EmployeeProcedureExpireDateIsNull)
					Me.m_ProcedureID = dsDefault.Db.GetInt64(Me.aEmployeeProceduresSelect2, 3, Me.m__ProcedureIDIsNull)
					Me.m_ContactID = dsDefault.Db.GetInt64(Me.aEmployeeProceduresSelect2, 4, Me.m__ContactIDIsNull)
					Me.m_ProcedureDescription = dsDefault.Db.GetString(Me.aEmployeeProceduresSelect2, 1, Me.m__ProcedureDescriptionIsNull)
					rowaEmployeeProcedures = Me.avwcEmployeeProceduresSet.aEmployeeProcedures.NewaEmployeeProceduresRow()
					' Each IsNull flag, filled by the Db getter, decides between DBNull and the
					' read value. Only these three columns are copied into the row; ProcedureID
					' and ContactID are read into fields but not stored.
					rowaEmployeeProcedures("EmployeeProcedureID") = IIf(Me.m__EmployeeProcedureIDIsNull, System.Convert.DBNull, Me.m_EmployeeProcedureID)
					rowaEmployeeProcedures("ProcedureDescription") = IIf(Me.m__ProcedureDescriptionIsNull, System.Convert.DBNull, Me.m_ProcedureDescription)
					rowaEmployeeProcedures("EmployeeProcedureExpireDate") = IIf(Me.m__EmployeeProcedureExpireDateIsNull, System.Convert.DBNull, Me.m_EmployeeProcedureExpireDate)
					AddRowAemployeeprocedures()
					Cont = Cont + 1
					' HasMoreRows is advanced by hand from Read, which is what ends the loop.
					cmaEmployeeProceduresSelect2.HasMoreRows = Me.aEmployeeProceduresSelect2.Read
				Loop
				Me.aEmployeeProceduresSelect2.Close()
				Me.Cleanup()
End Sub

	''' <summary>
	''' Disposes the DataStore; every public fill and count path reaches it through a Finally block.
	''' </summary>
	Protected Sub Cleanup()
			Me.dsDefault.Dispose()
	End Sub

	''' <summary>
	''' Adds the current row and marks it accepted, so the filled rows show as Unchanged rather than
	''' Added and GetChanges does not report them.
	''' </summary>
	Private Sub AddRowAemployeeprocedures()
			avwcEmployeeProceduresSet.aEmployeeProcedures.AddaEmployeeProceduresRow(rowaEmployeeProcedures)
			rowaEmployeeProcedures.AcceptChanges()
	End Sub

	''' <summary>
	''' The numeric values index attributeNames, so the enum and that array must keep the same
	''' order.
	''' </summary>
	Public Enum Attribute
		EmployeeProcedureID = 0
		ProcedureDescription = 1
		EmployeeProcedureExpireDate = 2
	End Enum

	''' <summary>
	''' Entry i holds the SQL column text for Attribute value i, using the same aliases as the
	''' SELECT in executePrivate.
	''' </summary>
	Private Shared attributeNames() As String = { _
		"TM1.[EmployeeProcedureID]", _
		"T2.[ProcedureDescription]", _
		"TM1.[EmployeeProcedureExpireDate]" _
	}

	''' <summary>
	''' An out-of-range Attribute value makes the array lookup throw IndexOutOfRangeException.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
		Return attributeNames(CInt(attributeValue))
	End Function

	''' <summary>
	''' Opens a SQL Server DataStore from the configured connection string and the transaction slot
	''' name, starting with an empty ordering and empty order strings.
	''' </summary>
	Public Sub New()
           Me.dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Aemployeeprocedures()
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)
	End Sub

	Private avwcEmployeeProceduresSet As avwcEmployeeProceduresDataSet
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	Private fillDataParameters() As DbParameter
	Private rowaEmployeeProcedures As avwcEmployeeProceduresDataSet.aEmployeeProceduresRow
	''' <summary>
	''' Contact filter used by executePrivate; zero means no ContactID condition. AV9intProc follows
	''' the same rule for ProcedureID.
	''' </summary>
	Private AV8intCont As Integer
	Private AV9intProc As Integer
	''' <summary>
	''' Holds the last count read by GetInternalRecordCount.
	''' </summary>
	Private m_RecordCount As Integer
	Private m_EmployeeProcedureID As Long
	Private m_ProcedureID As Long
	Private m_ContactID As Long
	Private scmdbuf As String
	Private sWhereString As String
	Private m_WhereString As String
	Private sDynOrderString As String
	Private sDynRevOrderString As String
	Private sWhereSep As String
	Private m_EmployeeProcedureExpireDate As System.DateTime
	''' <summary>
	''' Set by the Db getters when the matching column was NULL; executePrivate turns them into
	''' DBNull in the row.
	''' </summary>
	Private m__EmployeeProcedureIDIsNull As Boolean
	Private m__ProcedureDescriptionIsNull As Boolean
	Private m__EmployeeProcedureExpireDateIsNull As Boolean
	Private m__ProcedureIDIsNull As Boolean
	Private m__ContactIDIsNull As Boolean
	Private m_ProcedureDescription As String
	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaEmployeeProceduresSelect1 As Deklarit.Data.ReadWriteCommand
	Private aEmployeeProceduresSelect1 As System.Data.IDataReader
	Private cmaEmployeeProceduresSelect2 As Deklarit.Data.ReadWriteCommand
	Private aEmployeeProceduresSelect2 As System.Data.IDataReader

	Private Sub Init_order_Aemployeeprocedures()
		Me.Order = New ArrayList
	End Sub

	''' <summary>
	''' Resets all per-call query and row state, so a call reuses no values from an earlier one.
	''' </summary>
	Private Sub Initialize()

		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		Me.AV8intCont = 0
		Me.AV9intProc = 0
		Me.scmdbuf = ""
		Me.sWhereString = ""
		Me.m_RecordCount = 0
		Me.m_WhereString = ""
		Me.sDynOrderString = ""
		Me.sDynRevOrderString = ""
		Me.sWhereSep = ""
		Me.m__EmployeeProcedureIDIsNull = False
		Me.m_EmployeeProcedureID = 0
		Me.m__ProcedureDescriptionIsNull = False
		Me.m_ProcedureDescription = ""
		Me.m__EmployeeProcedureExpireDateIsNull = False
		Me.m_EmployeeProcedureExpireDate = System.DateTime.MinValue
		Me.m__ProcedureIDIsNull = False
		Me.m_ProcedureID = 0
		Me.m__ContactIDIsNull = False
		Me.m_ContactID = 0
		' An explicitly set transaction is kept. Otherwise the transaction is refreshed from the
		' current thread's named data slot and may come back as Nothing.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
				Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
				' This must follow the property assignment, because the setter clears the flag.
				m_TransactionFromSlot = True
		End If

	End Sub

	#End Region

End Class
