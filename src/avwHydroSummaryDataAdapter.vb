' Loads hydro summary rows for one job into a typed dataset by joining aHydroSummary to
' aChargeType, and counts those rows. Every public Fill and FillPage overload goes through
' Initialize, then opens a connection on the current transaction, stores the job ID, rebuilds the
' ORDER BY text and runs executePrivate, with Cleanup in a Finally block. Per-row values pass
' through instance fields before being copied into a new dataset row. The job ID is kept in a
' single cached fill parameter, so the overloads without a job ID reuse the value stored by an
' earlier call. Because of this shared per-call state, one instance should not run two fills at
' the same time.
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Resources
Imports System.Threading

''' <summary>
''' Read-only adapter. Update throws, and the IDataAdapter mapping and schema members return fixed
''' values or ignore their input.
''' </summary>
Public Class avwHydroSummaryDataAdapter
	Implements System.Data.IDataAdapter
	Implements IavwHydroSummaryDataAdapter

	''' <summary>
	''' The typed dataset that the current fill writes into. Each Fill or FillPage call replaces it.
	''' </summary>
	Private avwHydroSummarySet As avwHydroSummaryDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread data slot rather than the Transaction
	''' setter. Initialize uses it to decide whether to read the slot again.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	''' <summary>
	''' SQL column expressions indexed by the Attribute enum's numeric value. OrderAttribute and
	''' GetAttributeName depend on the two lists staying in the same order, so reordering one
	''' without the other sorts by the wrong column.
	''' </summary>
	Private Shared attributeNames As String() = New String() _
		{ _
			"TM1.[HydroSummaryID]", _
			"T2.[ChargeTypeDescription]", _
			"T2.[ChargeTypeHyRate]", _
			"TM1.[HydroSummaryCharge]", _
			"TM1.[HydroSummaryQuantity]", _
			"TM1.[HydroSummaryQuoteUnit]", _
			"TM1.[HydroSummaryVariance]", _
			"TM1.[HydroSummaryTotal]", _
			"TM1.[HydroSummaryVarianceTotal]" _
		}
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' Lazily created one-element array that holds the lngJobID parameter. Its Value persists
	''' between calls and is what the job-less Fill and FillPage overloads read.
	''' </summary>
	Private fillDataParameters As DbParameter()
	Private rowaHydroSummary As avwHydroSummaryDataSet.aHydroSummaryRow
	Dim m_RecordCount As Integer
	''' <summary>
	''' Job ID used to filter executePrivate. Initialize resets it to 0, and Fill and FillPage then
	''' set it from their argument.
	''' </summary>
	Dim AV8lngJobI As Long
	Dim m_HydroSummaryID As Long
	Dim m_ChargeTypeID As Long
	Dim m_JobID As Long
	Dim m_ChargeTypeHyRate As Decimal
	Dim m_HydroSummaryCharge As Decimal
	Dim m_HydroSummaryQuantity As Decimal
	Dim m_HydroSummaryQuoteUnit As Decimal
	Dim m_HydroSummaryVariance As Decimal
	Dim m_HydroSummaryTotal As Decimal
	Dim m_HydroSummaryVarianceTotal As Decimal
	Dim scmdbuf As String
	Dim sWhereString As String
	Dim m_WhereString As String
	Dim sDynOrderString As String
	Dim sDynRevOrderString As String
	Dim sWhereSep As String
	''' <summary>
	''' Each IsNull flag is passed to a dsDefault.Db getter along with its value field and is read
	''' afterwards to decide whether the row gets DBNull.
	''' </summary>
	Dim m__HydroSummaryIDIsNull As Boolean
	Dim m__ChargeTypeDescriptionIsNull As Boolean
	Dim m__ChargeTypeHyRateIsNull As Boolean
	Dim m__HydroSummaryChargeIsNull As Boolean
	Dim m__HydroSummaryQuantityIsNull As Boolean
	Dim m__HydroSummaryQuoteUnitIsNull As Boolean
	Dim m__HydroSummaryVarianceIsNull As Boolean
	Dim m__HydroSummaryTotalIsNull As Boolean
	Dim m__HydroSummaryVarianceTotalIsNull As Boolean
	Dim m__ChargeTypeIDIsNull As Boolean
	Dim m__JobIDIsNull As Boolean
	Dim m_ChargeTypeDescription As String
	Dim dsDefault As Deklarit.Data.DataStore
	Dim resourceManager As System.Resources.ResourceManager
	Dim resourceManagerTables As System.Resources.ResourceManager
	'Connectivity
	Dim connDefault As ReadWriteConnection
	'commands
	Dim cmaHydroSummarySelect1 As ReadWriteCommand
	'readers
	Dim aHydroSummarySelect1 As IDataReader
	'commands
	Dim cmaHydroSummarySelect2 As ReadWriteCommand
	'readers
	Dim aHydroSummarySelect2 As IDataReader

	Public Enum Attribute
		HydroSummaryID
		ChargeTypeDescription
		ChargeTypeHyRate
		HydroSummaryCharge
		HydroSummaryQuantity
		HydroSummaryQuoteUnit
		HydroSummaryVariance
		HydroSummaryTotal
		HydroSummaryVarianceTotal
	End Enum

	''' <summary>
	''' Describes one sort key for the Order list. The constructor resolves the SQL column text once
	''' through attributeNames, and the one-argument form defaults to ascending.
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
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' Creates the data store for SQL Server through SqlClient with the configured connection
	''' string and the transaction slot name. It also starts with an empty Order list, so the cached
	''' order strings begin empty.
	''' </summary>
	Public Sub New()
		MyBase.New()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Me.Init_order_Ahydrosummary()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary>
	''' Setting a transaction here clears m_TransactionFromSlot, so Initialize keeps this explicit
	''' value instead of reading the thread slot.
	''' </summary>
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
	''' Builds the ORDER BY clause, and an empty list gives an empty string. For example, take
	''' [HydroSummaryTotal descending, HydroSummaryID ascending]. With AscendingOrder True the
	''' result is " ORDER BY  TM1.[HydroSummaryTotal] DESC,  TM1.[HydroSummaryID]". With False,
	''' every direction flips, giving " ORDER BY  TM1.[HydroSummaryTotal],  TM1.[HydroSummaryID]
	''' DESC".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim attr As OrderAttribute
		Dim strSep As String = ""
		Dim orderString As String = ""
		If ListOrder.Count > 0 Then
			strSep = " ORDER BY "
		End If
		For Each attr In ListOrder
			If attr.OrderAttributeAscending = AscendingOrder Then
				orderString = orderString & strSep & " " & attr.OrderAttributeString
			Else
				orderString = orderString & strSep & " " & attr.OrderAttributeString & " DESC"
			End If
			strSep = ", "
		Next
		Return orderString
	End Function

	''' <summary>
	''' Always reports Passthrough. The setter discards whatever value it is given.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Returns a new, empty mapping collection on each call, so any mappings a caller adds are
	''' lost.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim tableMappingsColl As DataTableMappingCollection = New DataTableMappingCollection()
			Return tableMappingsColl
		End Get
	End Property

	''' <summary>
	''' Leaves the schema unchanged and ignores schemaType. It only returns the tables the dataset
	''' already has.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update
		Throw New InvalidOperationException()
	End Function

	''' <summary>
	''' Creates the single Int64 parameter named lngJobID through the SqlClient provider factory on
	''' first use and returns the same array after that.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If (fillDataParameters Is Nothing) Then
			Dim provider As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim prmlngJobID As DbParameter = provider.CreateParameter()
			prmlngJobID.ParameterName = "lngJobID"
			prmlngJobID.DbType = DbType.Int64
			Me.fillDataParameters = New System.Data.Common.DbParameter() {prmlngJobID}
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' Ensures the parameter array exists, then stores the job ID in slot 0. The job-less overloads
	''' later parse this value back.
	''' </summary>
	Private Sub SetFillParameters(ByVal lngJobID As Long)
		If (fillDataParameters Is Nothing) Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = lngJobID
	End Sub

	''' <summary>
	''' Fills every matching row with no paging (maxRows -1). It always returns 0, not the number of
	''' rows loaded. The Order list is read again on each call, so changes made after construction
	''' take effect.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As avwHydroSummaryDataSet, ByVal lngJobID As Long) As Integer Implements IavwHydroSummaryDataAdapter.Fill
		Me.Initialize()
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.avwHydroSummarySet = dataSet
		Me.SetFillParameters(lngJobID)
		AV8lngJobI = lngJobID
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
	''' Same sequence as Fill, but passes startRow (zero-based) and maxRows to executePrivate. For
	''' example, startRow 20 and maxRows 10 load rows 21 to 30 in the current order.
	''' </summary>
	Public Overridable Overloads Function FillPage(ByVal dataSet As avwHydroSummaryDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwHydroSummaryDataAdapter.FillPage
		Me.Initialize()
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Me.avwHydroSummarySet = dataSet
		Me.SetFillParameters(lngJobID)
		AV8lngJobI = lngJobID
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
	''' Counts the rows Fill would load for this job. Because the query uses the same inner join,
	''' summaries with no matching charge type are not counted.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal lngJobID As Long) As Integer Implements IavwHydroSummaryDataAdapter.GetRecordCount
		Try
			Me.Initialize()
			Me.SetFillParameters(lngJobID)
			Return GetInternalRecordCount(lngJobID)
		Finally
			Me.Cleanup()
		End Try
	End Function

	Private Function GetInternalRecordCount(ByVal lngJobID As Long) As Integer
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' The alias here is T1, whereas executePrivate uses TM1, so the two WHERE builders are not
		' interchangeable.
		scmdbuf = "SELECT COUNT(*) FROM ([aHydroSummary] T1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = T1.[ChargeTypeID])"
		sWhereString = ""
		' A job ID of 0 adds no filter, so the count covers every job.
		If Not lngJobID = 0 Then
			If String.Compare((""), (sWhereString), False, Globalization.CultureInfo.CurrentCulture) = 0 Then
				sWhereString = (sWhereString & " (" & "T1" & ".[" & "JobID" & "] = " & StringUtil.Str((lngJobID), 12, 0) & ")")
			Else
				sWhereString = (sWhereString & " and (" & "T1" & ".[" & "JobID" & "] = " & StringUtil.Str((lngJobID), 12, 0) & ")")
			End If
		End If
		If String.Compare((""), (sWhereString), False, Globalization.CultureInfo.CurrentCulture) <> 0 Then
			scmdbuf = scmdbuf & " WHERE " & sWhereString
		End If
		Me.cmaHydroSummarySelect1 = Me.connDefault.GetCommand(scmdbuf, False)
		Me.cmaHydroSummarySelect1.ErrorMask = Me.cmaHydroSummarySelect1.ErrorMask Or ErrorMask.DefaultCase
		Me.aHydroSummarySelect1 = Me.cmaHydroSummarySelect1.FetchData()
		' A NULL from COUNT(*) is treated as 0 records.
		If Me.aHydroSummarySelect1.IsDBNull(0) Then
			Me.m_RecordCount = 0
		Else
			Me.m_RecordCount = Me.aHydroSummarySelect1.GetInt32(0)
		End If
		Me.aHydroSummarySelect1.Close()
		Return (m_RecordCount)
	End Function

	''' <summary>
	''' For a plain DataSet, it fills a new typed dataset and merges it into the caller's set. This
	''' path requires a job ID already stored in the fill parameter, as the typed overload checks.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill, IavwHydroSummaryDataAdapter.Fill
		avwHydroSummarySet = TryCast(dataSet, avwHydroSummaryDataSet)
		If avwHydroSummarySet IsNot Nothing Then
			Return Fill(avwHydroSummarySet)
		Else
			avwHydroSummarySet = New avwHydroSummaryDataSet
			Fill(avwHydroSummarySet)
			dataSet.Merge(avwHydroSummarySet)
			Return 0
		End If
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwHydroSummaryDataAdapter.FillPage
		avwHydroSummarySet = TryCast(dataSet, avwHydroSummaryDataSet)
		If avwHydroSummarySet IsNot Nothing Then
			Return FillPage(avwHydroSummarySet, startRow, maxRows)
		Else
			avwHydroSummarySet = New avwHydroSummaryDataSet
			FillPage(avwHydroSummarySet, startRow, maxRows)
			dataSet.Merge(avwHydroSummarySet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Needs the job ID parameter to exist already with a Value, otherwise ArgumentException is
	''' thrown. Its Value must be a number, or the conversion throws.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As avwHydroSummaryDataSet) As Integer Implements IavwHydroSummaryDataAdapter.Fill
		' The parameter value is turned back into a Long by parsing its string form. A job ID of 5
		' set earlier is stored as 5 and parsed back to 5.
		If (fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing) Then
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As avwHydroSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwHydroSummaryDataAdapter.FillPage
		If (fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing) Then
			FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	''' <summary>
	''' Builds and runs the select, then copies each row into the typed dataset. A negative maxRows
	''' means no limit, and otherwise at most maxRows rows are added.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim i As Integer
		m_WhereString = ""
		sWhereString = ""
		' Zero is treated as "no job filter" here too, which matches GetInternalRecordCount.
		If Not AV8lngJobI = 0 Then
			If String.Compare((""), (sWhereString), False, Globalization.CultureInfo.CurrentCulture) = 0 Then
				sWhereString = (sWhereString & " (" & "TM1" & ".[" & "JobID" & "] = " & StringUtil.Str((AV8lngJobI), 12, 0) & ")")
			Else
				sWhereString = (sWhereString & " and (" & "TM1" & ".[" & "JobID" & "] = " & StringUtil.Str((AV8lngJobI), 12, 0) & ")")
			End If
		End If
		If String.Compare((""), (sWhereString), False, Globalization.CultureInfo.CurrentCulture) <> 0 Then
			m_WhereString = m_WhereString & " WHERE " & sWhereString
		End If
		sDynOrderString = ""
		sDynRevOrderString = ""
		If String.Compare((orderString), (""), False, Globalization.CultureInfo.CurrentCulture) <> 0 Then
			sDynOrderString = (sDynOrderString & orderString)
			sDynRevOrderString = (sDynRevOrderString & reverseOrderString)
		End If
		sWhereSep = ""
		If String.Compare((m_WhereString), (""), False, Globalization.CultureInfo.CurrentCulture) <> 0 Then
			sWhereSep = " AND "
		Else
			sWhereSep = " WHERE "
		End If
		' There are three query shapes. With startRow 0 and a limit, it uses TOP maxRows. With a
		' non-zero startRow, it numbers the rows with ROW_NUMBER and keeps startRow+1 to
		' startRow+maxRows. With no limit, it runs a plain select. The two limited shapes fall
		' back to ordering by HydroSummaryID when Order is empty so that pages are repeatable, but
		' the unlimited select adds no ORDER BY in that case.
		If (maxRows >= 0) Then
			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1" & ".[" & "HydroSummaryID" & "], T2" & ".[" & "ChargeTypeDescription" & "], T2" & ".[" & "ChargeTypeHyRate" & "], TM1" & ".[" & "HydroSummaryCharge" & "], TM1" & ".[" & "HydroSummaryQuantity" & "], TM1" & ".[" & "HydroSummaryQuoteUnit" & "], TM1" & ".[" & "HydroSummaryVariance" & "], TM1" & ".[" & "HydroSummaryTotal" & "], TM1" & ".[" & "HydroSummaryVarianceTotal" & "], TM1" & ".[" & "ChargeTypeID" & "], TM1" & ".[" & "JobID" & "]  FROM ([aHydroSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" & m_WhereString & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY " & "TM1" & ".[" & "HydroSummaryID" & "] ", sDynOrderString))
			Else
				' ROW_NUMBER and the derived table require SQL Server 2005 or later, which matches
				' the SqlServer2005Handler given to the data store. The outer ORDER BY DK_PAGENUM
				' keeps the page in the requested sort order.
				scmdbuf = " SELECT * FROM ( SELECT  TM1" & ".[" & "HydroSummaryID" & "], T2" & ".[" & "ChargeTypeDescription" & "], T2" & ".[" & "ChargeTypeHyRate" & "], TM1" & ".[" & "HydroSummaryCharge" & "], TM1" & ".[" & "HydroSummaryQuantity" & "], TM1" & ".[" & "HydroSummaryQuoteUnit" & "], TM1" & ".[" & "HydroSummaryVariance" & "], TM1" & ".[" & "HydroSummaryTotal" & "], TM1" & ".[" & "HydroSummaryVarianceTotal" & "], TM1" & ".[" & "ChargeTypeID" & "], TM1" & ".[" & "JobID" & "], ROW_NUMBER() OVER  ( " & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1" & ".[" & "HydroSummaryID" & "] ", sDynOrderString)) & " ) AS DK_PAGENUM   FROM ([aHydroSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else
			scmdbuf = "SELECT TM1" & ".[" & "HydroSummaryID" & "], T2" & ".[" & "ChargeTypeDescription" & "], T2" & ".[" & "ChargeTypeHyRate" & "], TM1" & ".[" & "HydroSummaryCharge" & "], TM1" & ".[" & "HydroSummaryQuantity" & "], TM1" & ".[" & "HydroSummaryQuoteUnit" & "], TM1" & ".[" & "HydroSummaryVariance" & "], TM1" & ".[" & "HydroSummaryTotal" & "], TM1" & ".[" & "HydroSummaryVarianceTotal" & "], TM1" & ".[" & "ChargeTypeID" & "], TM1" & ".[" & "JobID" & "] FROM ([aHydroSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" & m_WhereString & sDynOrderString
		End If
		Me.cmaHydroSummarySelect2 = connDefault.GetCommand(scmdbuf, False)
		Me.cmaHydroSummarySelect2.ErrorMask = Me.cmaHydroSummarySelect2.ErrorMask Or ErrorMask.DefaultCase
		Me.aHydroSummarySelect2 = Me.cmaHydroSummarySelect2.FetchData()
		i = 0
		' HasMoreRows on the command is the loop guard, and Read refreshes it at the end of each
		' pass. The i <> maxRows check stops the loop at the page size even if the reader has more
		' rows, so maxRows 0 adds nothing.
		Do While Me.cmaHydroSummarySelect2.HasMoreRows AndAlso ((maxRows < 0) OrElse (i <> maxRows))
			Me.m_HydroSummaryID = dsDefault.Db.GetInt64(Me.aHydroSummarySelect2, 0, m__HydroSummaryIDIsNull)
			Me.m_ChargeTypeDescription = dsDefault.Db.GetString(Me.aHydroSummarySelect2, 1, m__ChargeTypeDescriptionIsNull)
			Me.m_ChargeTypeHyRate = dsDefault.Db.GetDecimal(Me.aHydroSummarySelect2, 2, m__ChargeTypeHyRateIsNull)
			Me.m_HydroSummaryCharge = dsDefault.Db.GetDecimal(Me.aHydroSummarySelect2, 3, m__HydroSummaryChargeIsNull)
			Me.m_HydroSummaryQuantity = dsDefault.Db.GetDecimal(Me.aHydroSummarySelect2, 4, m__HydroSummaryQuantityIsNull)
			Me.m_HydroSummaryQuoteUnit = dsDefault.Db.GetDecimal(Me.aHydroSummarySelect2, 5, m__HydroSummaryQuoteUnitIsNull)
			Me.m_HydroSummaryVariance = dsDefault.Db.GetDecimal(Me.aHydroSummarySelect2, 6, m__HydroSummaryVarianceIsNull)
			Me.m_HydroSummaryTotal = dsDefault.Db.GetDecimal(Me.aHydroSummarySelect2, 7, m__HydroSummaryTotalIsNull)
			Me.m_HydroSummaryVarianceTotal = dsDefault.Db.GetDecimal(Me.aHydroSummarySelect2, 8, m__HydroSummaryVarianceTotalIsNull)
			' ChargeTypeID and JobID are read into fields but are not written to the dataset row.
			Me.m_ChargeTypeID = dsDefault.Db.GetInt64(Me.aHydroSummarySelect2, 9, m__ChargeTypeIDIsNull)
			Me.m_JobID = dsDefault.Db.GetInt64(Me.aHydroSummarySelect2, 10, m__JobIDIsNull)
			Me.m_ChargeTypeDescription = dsDefault.Db.GetString(Me.aHydroSummarySelect2, 1, m__ChargeTypeDescriptionIsNull)
			Me.m_ChargeTypeHyRate = dsDefault.Db.GetDecimal(Me.aHydroSummarySelect2, 2, m__ChargeTypeHyRateIsNull)
			rowaHydroSummary = avwHydroSummarySet.aHydroSummary.NewaHydroSummaryRow
			' IIf evaluates both branches, so the value field is read even when its flag says
			' NULL. That is harmless here because the getters always set the field.
			rowaHydroSummary("HydroSummaryID") = IIf(m__HydroSummaryIDIsNull, DBNull.Value, m_HydroSummaryID)
			rowaHydroSummary("ChargeTypeDescription") = IIf(m__ChargeTypeDescriptionIsNull, DBNull.Value, m_ChargeTypeDescription)
			rowaHydroSummary("ChargeTypeHyRate") = IIf(m__ChargeTypeHyRateIsNull, DBNull.Value, m_ChargeTypeHyRate)
			rowaHydroSummary("HydroSummaryCharge") = IIf(m__HydroSummaryChargeIsNull, DBNull.Value, m_HydroSummaryCharge)
			rowaHydroSummary("HydroSummaryQuantity") = IIf(m__HydroSummaryQuantityIsNull, DBNull.Value, m_HydroSummaryQuantity)
			rowaHydroSummary("HydroSummaryQuoteUnit") = IIf(m__HydroSummaryQuoteUnitIsNull, DBNull.Value, m_HydroSummaryQuoteUnit)
			rowaHydroSummary("HydroSummaryVariance") = IIf(m__HydroSummaryVarianceIsNull, DBNull.Value, m_HydroSummaryVariance)
			rowaHydroSummary("HydroSummaryTotal") = IIf(m__HydroSummaryTotalIsNull, DBNull.Value, m_HydroSummaryTotal)
			rowaHydroSummary("HydroSummaryVarianceTotal") = IIf(m__HydroSummaryVarianceTotalIsNull, DBNull.Value, m_HydroSummaryVarianceTotal)
			Me.AddRowAhydrosummary()
			i = (i + 1)
			Me.cmaHydroSummarySelect2.HasMoreRows = Me.aHydroSummarySelect2.Read
		Loop
		' Closes the reader before disposing the data store.
		Me.aHydroSummarySelect2.Close()
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' AcceptChanges marks each loaded row as Unchanged, so the dataset does not treat the fetched
	''' rows as pending inserts.
	''' </summary>
	Private Sub AddRowAhydrosummary()
		avwHydroSummarySet.aHydroSummary.AddaHydroSummaryRow(rowaHydroSummary)
		rowaHydroSummary.AcceptChanges()
	End Sub

	Private Sub Init_order_Ahydrosummary()
		Order = New ArrayList
	End Sub

	''' <summary>
	''' Returns the SQL column text for an attribute by indexing attributeNames with the enum value.
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(CInt(attribute))
	End Function

	''' <summary>
	''' Resets all per-call state to defaults, including the job ID, SQL buffers, row fields and
	''' null flags, so nothing carries over from a previous fill. This is why Fill must set
	''' AV8lngJobI after calling it.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
		AV8lngJobI = 0
		scmdbuf = ""
		sWhereString = ""
		m_RecordCount = 0
		m_WhereString = ""
		sDynOrderString = ""
		sDynRevOrderString = ""
		sWhereSep = ""
		m__HydroSummaryIDIsNull = False
		m_HydroSummaryID = 0
		m__ChargeTypeDescriptionIsNull = False
		m_ChargeTypeDescription = ""
		m__ChargeTypeHyRateIsNull = False
		m_ChargeTypeHyRate = 0
		m__HydroSummaryChargeIsNull = False
		m_HydroSummaryCharge = 0
		m__HydroSummaryQuantityIsNull = False
		m_HydroSummaryQuantity = 0
		m__HydroSummaryQuoteUnitIsNull = False
		m_HydroSummaryQuoteUnit = 0
		m__HydroSummaryVarianceIsNull = False
		m_HydroSummaryVariance = 0
		m__HydroSummaryTotalIsNull = False
		m_HydroSummaryTotal = 0
		m__HydroSummaryVarianceTotalIsNull = False
		m_HydroSummaryVarianceTotal = 0
		m__ChargeTypeIDIsNull = False
		m_ChargeTypeID = 0
		m__JobIDIsNull = False
		m_JobID = 0
		' An explicitly set Transaction takes precedence over the thread slot, which is read
		' afresh on each call.
		If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
			Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub
End Class
