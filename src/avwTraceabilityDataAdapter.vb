' Loads the rows of the aTraceability table that belong to one job into a typed
' avwTraceabilityDataSet, either all at once or as a page, and can also count those rows. Each
' fill or count runs Initialize to reset state and pick a transaction, then asks the data store
' for a connection and stores the job id in a fill parameter. It then rebuilds the ORDER BY text
' from Order, and executePrivate builds the SQL from Filter, the job condition and that order.
' Each row read is copied into per-column fields with null flags and then into a new typed row,
' which is added to the set and accepted. Cleanup disposes the data store once the work ends, and
' the untyped DataSet overloads fill a fresh typed set and merge it into the caller's set.
Option Strict Off
Option Explicit On


Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections
Imports System.Reflection
Imports Deklarit.Data
Imports Deklarit.Utils


'-- <summary>
'-- Adapter class for avwTraceability
'-- </summary>
Public Class avwTraceabilityDataAdapter
	Implements System.Data.IDataAdapter
	Implements IavwTraceabilityDataAdapter

	''' <summary>
	''' Pairs one sortable column with its direction and caches the SQL column text for it, so
	''' GetOrderString needs no lookup.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			' The enum value is used as an index into attributeNames, so this gives text such as
			' TM1.[JobID] for Attribute.JobID.
			OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			OrderAttributeString = attributeNames(OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' Each value's ordinal is its index in attributeNames, so the two lists must keep the same
	''' order and length (twenty entries each).
	''' </summary>
	Public Enum Attribute
		TraceabilityWeldNumber
		TraceabilityWelderID1
		TraceabilityWeldDate
		TraceabilityProcedure
		TraceabilityBatch1
		TraceabilityHeatCert
		TraceabilityPart
		TraceabilityHeatNo
		TraceabilityPartUniqID
		TraceabilityIsVisual
		TraceabilityPass1
		TraceabilityRT
		TraceabilityMP
		TraceabilityUT
		TraceabilityNDTReportNo
		TraceabilityNDTResult
		TraceabilityDrawing
		TraceabilitySpoolNumber
		JobID
		TraceabilityID
	End Enum

	''' <summary>
	''' Column text indexed by Attribute ordinal; the TM1 alias matches the alias used in every
	''' query built below.
	''' </summary>
	Private Shared attributeNames() As String = { _
		"TM1.[TraceabilityWeldNumber]", _
		"TM1.[TraceabilityWelderID1]", _
		"TM1.[TraceabilityWeldDate]", _
		"TM1.[TraceabilityProcedure]", _
		"TM1.[TraceabilityBatch1]", _
		"TM1.[TraceabilityHeatCert]", _
		"TM1.[TraceabilityPart]", _
		"TM1.[TraceabilityHeatNo]", _
		"TM1.[TraceabilityPartUniqID]", _
		"TM1.[TraceabilityIsVisual]", _
		"TM1.[TraceabilityPass1]", _
		"TM1.[TraceabilityRT]", _
		"TM1.[TraceabilityMP]", _
		"TM1.[TraceabilityUT]", _
		"TM1.[TraceabilityNDTReportNo]", _
		"TM1.[TraceabilityNDTResult]", _
		"TM1.[TraceabilityDrawing]", _
		"TM1.[TraceabilitySpoolNumber]", _
		"TM1.[JobID]", _
		"TM1.[TraceabilityID]"}

	''' <summary>
	''' Typed set that the current fill writes into; rows are added to it, and nothing here clears
	''' rows that are already present.
	''' </summary>
	Private avwTraceabilitySet As avwTraceabilityDataSet
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			' An explicitly set transaction clears the slot flag, so Initialize keeps it instead
			' of reading the thread slot again.
			Me.daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property
	Private filterCondition As String
	Public Property Filter() As String Implements IavwTraceabilityDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' The WHERE text places filterString directly before the job condition with no
			' separator added here, so whatever AddFilterString returns is joined to that
			' condition as it stands.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	''' <summary>
	''' Stays Nothing until Filter is set, and VB string concatenation then adds nothing to the
	''' WHERE clause.
	''' </summary>
	Private filterString As String
	Private filterStringCond As String

	
	''' <summary>
	''' Builds an ORDER BY clause from OrderAttribute items, adding DESC to every item whose
	''' direction differs from AscendingOrder. For example, [JobID ascending] gives " ORDER BY
	''' TM1.[JobID]" with True and " ORDER BY  TM1.[JobID] DESC" with False. An empty list gives an
	''' empty string, and a Nothing list throws on Count.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim item As OrderAttribute
		Dim ReturnString = ""
		Dim separator As String = ""
		If ListOrder.Count > 0 Then
			separator = " ORDER BY "
		End If
		For Each item In ListOrder
			' Compares with AscendingOrder instead of True, so passing False reverses every item's
			' direction.
			If item.OrderAttributeAscending = AscendingOrder Then
				ReturnString = ReturnString & separator & " " & item.OrderAttributeString
			Else
				ReturnString = ReturnString & separator & " " & item.OrderAttributeString & " DESC"
			End If
			' Only the first item is prefixed with ORDER BY; every later item is joined with a
			' comma.
			separator = ", "
		Next item
		Return ReturnString
	End Function
	Private orderString As String
	Private reverseOrderString As String

	Private orderArray As ArrayList
	''' <summary>
	''' Replacing the list does not rebuild orderString here; Fill and FillPage rebuild it before
	''' each query, so a change applies from the next fill. GetRecordCount ignores order.
	''' </summary>
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property
	''' <summary>
	''' Always reports Passthrough, and the setter discards any value assigned to it.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property
	''' <summary>
	''' Always reports Ignore, and assignments are discarded.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on every call, so mappings added to it are not
			' kept or used.
			Dim mappings As ITableMappingCollection = New DataTableMappingCollection
			Return mappings
		End Get
	End Property
	''' <summary>
	''' Reads no schema from the database and ignores schemaType; it returns an array holding the
	''' tables already in dataSet, which is empty when the set has no tables.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
		' Writing back is not supported; rows loaded here are accepted so that the set shows no
		' pending changes.
		Throw New InvalidOperationException
	End Function
	Private fillDataParameters() As DbParameter
	''' <summary>
	''' Created lazily once and then shared, so a Value set on the returned parameter by a caller is
	''' what the job-less Fill and FillPage overloads read later.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If (fillDataParameters Is Nothing) Then
			Dim factory As DbProviderFactory
			factory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim p1 As DbParameter
			p1 = factory.CreateParameter
			p1.ParameterName = "lngJobID"
			p1.DbType = System.Data.DbType.Int64
			fillDataParameters = New DbParameter() {p1}
		End If
		Return fillDataParameters
	End Function

	Private Sub SetFillParameters(ByVal lngJobID As Long)
		If (fillDataParameters Is Nothing) Then
			GetFillParameters()
		End If
		' Records the job id so that the overloads without a job id can reuse it.
		fillDataParameters(0).Value = lngJobID
	End Sub

	Public Overridable Overloads Function Fill(ByVal dataSet As avwTraceabilityDataSet, ByVal lngJobID As Long) As Integer Implements IavwTraceabilityDataAdapter.Fill
		Initialize()
		' Requested after Initialize so that the connection lookup receives the transaction
		' Initialize may have taken from the thread slot.
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwTraceabilitySet = dataSet
		SetFillParameters(lngJobID)
		' Must come after Initialize, which resets this field to 0; executePrivate binds it as
		' @lngJobID.
		AV8lngJobI = lngJobID
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			' A maxRows of -1 means no row limit, so every matching row is loaded.
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		' Returns 0 whatever the number of rows loaded; use GetRecordCount for a count.
		Return 0
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As avwTraceabilityDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwTraceabilityDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwTraceabilitySet = dataSet
		SetFillParameters(lngJobID)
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
	Public Overridable Function GetRecordCount(ByVal lngJobID As Long) As Integer Implements IavwTraceabilityDataAdapter.GetRecordCount
		Try
			' Initialize runs inside the Try, so Cleanup still disposes the data store if
			' Initialize or the query throws.
			Initialize()
			SetFillParameters(lngJobID)
			Return GetInternalRecordCount(lngJobID)
		Finally
			Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts the rows of the job in aTraceability that pass Filter, as a fill does. A NULL count
	''' is read as 0.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal lngJobID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		Dim whereString As String
		' Uses the same WHERE text as executePrivate, so the count matches what an unpaged fill
		' would load.
		whereString = " WHERE " & filterString & "  TM1.[JobID] = @lngJobID"
		scmdbuf = "SELECT COUNT(*) FROM [aTraceability] TM1" + whereString + "  "
		cmaTraceabilitySelect1 = connDefault.GetCommand(scmdbuf, False)
		' The parameter is added only when the command has none yet, so a command that already
		' carries it does not get a second one.
		If (cmaTraceabilitySelect1.IDbCommand.Parameters.Count = 0) Then
			cmaTraceabilitySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", System.Data.DbType.Int64)) 'lngJobID
		End If
		cmaTraceabilitySelect1.SetParameter(0, lngJobID)
		cmaTraceabilitySelect1.ErrorMask = cmaTraceabilitySelect1.ErrorMask Or CType(1, ErrorMask)
		' Only the first column of the first row is read, which is the single COUNT value.
		aTraceabilitySelect1 = cmaTraceabilitySelect1.FetchData()
		If (aTraceabilitySelect1.IsDBNull(0)) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aTraceabilitySelect1.GetInt32(0)
		End If
		aTraceabilitySelect1.Close()
		Return m_RecordCount
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwTraceabilityDataAdapter.Fill
		' The field is overwritten here, so the set used by an earlier fill is replaced.
		avwTraceabilitySet = TryCast(dataSet, avwTraceabilityDataSet)
		If Not avwTraceabilitySet Is Nothing Then
			' Delegates to the typed overload without a job id, so a job id must already be in the
			' fill parameters.
			Return Fill(avwTraceabilitySet)
		Else
			' if the dataSet is not of the right type, it will not be filled.
			avwTraceabilitySet = New avwTraceabilityDataSet
			Fill(avwTraceabilitySet)
			' Merge copies the loaded rows into the caller's set, which lets an untyped DataSet
			' still receive the data.
			dataSet.Merge(avwTraceabilitySet)
		End If
		Return 0
  	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwTraceabilityDataAdapter.FillPage
		avwTraceabilitySet = TryCast(dataSet, avwTraceabilityDataSet)
		If Not avwTraceabilitySet Is Nothing Then
			Return FillPage(avwTraceabilitySet, startRow, maxRows)
		Else
			' if the dataSet is not of the right type, it will not be filled.
			avwTraceabilitySet = New avwTraceabilityDataSet
			FillPage(avwTraceabilitySet, startRow, maxRows)
			dataSet.Merge(avwTraceabilitySet)
		End If
		Return 0
	End Function

	''' <summary>
	''' Reuses the job id held in the first fill parameter. Throws ArgumentException when
	''' GetFillParameters has never created that array or its value was never set.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As avwTraceabilityDataSet) As Integer Implements IavwTraceabilityDataAdapter.Fill
		' Value.ToString is parsed back to a Long, so a value whose text is not an integer makes
		' Long.Parse throw.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As avwTraceabilityDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwTraceabilityDataAdapter.FillPage
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	' Methods that enable database operations without a dataset
	Private AV8lngJobI As Long
	''' <summary>
	''' Hold the values of the row currently being read in executePrivate; each value is paired with
	''' an IsNull flag that the Db getters set, and the flags decide whether DBNull is stored.
	''' </summary>
	Private m_JobID As Long
	Private m_TraceabilityID As Long
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Private m_RecordCount As Integer
	'Output Attributes
	Private m__TraceabilityWeldNumberIsNull As Boolean
	Private m_TraceabilityWeldNumber As String
	Private m__TraceabilityWelderID1IsNull As Boolean
	Private m_TraceabilityWelderID1 As String
	Private m__TraceabilityWeldDateIsNull As Boolean
	Private m_TraceabilityWeldDate As System.DateTime
	Private m__TraceabilityProcedureIsNull As Boolean
	Private m_TraceabilityProcedure As String
	Private m__TraceabilityBatch1IsNull As Boolean
	Private m_TraceabilityBatch1 As String
	Private m__TraceabilityHeatCertIsNull As Boolean
	Private m_TraceabilityHeatCert As String
	Private m__TraceabilityPartIsNull As Boolean
	Private m_TraceabilityPart As String
	Private m__TraceabilityHeatNoIsNull As Boolean
	Private m_TraceabilityHeatNo As String
	Private m__TraceabilityPartUniqIDIsNull As Boolean
	Private m_TraceabilityPartUniqID As String
	Private m__TraceabilityIsVisualIsNull As Boolean
	Private m_TraceabilityIsVisual As String
	Private m__TraceabilityPass1IsNull As Boolean
	Private m_TraceabilityPass1 As String
	Private m__TraceabilityRTIsNull As Boolean
	Private m_TraceabilityRT As String
	Private m__TraceabilityMPIsNull As Boolean
	Private m_TraceabilityMP As String
	Private m__TraceabilityUTIsNull As Boolean
	Private m_TraceabilityUT As String
	Private m__TraceabilityNDTReportNoIsNull As Boolean
	Private m_TraceabilityNDTReportNo As String
	Private m__TraceabilityNDTResultIsNull As Boolean
	Private m_TraceabilityNDTResult As String
	Private m__TraceabilityDrawingIsNull As Boolean
	Private m_TraceabilityDrawing As String
	Private m__TraceabilitySpoolNumberIsNull As Boolean
	Private m_TraceabilitySpoolNumber As String
	Private m__JobIDIsNull As Boolean
	Private m__TraceabilityIDIsNull As Boolean

	''' <summary>
	''' Builds one of three SELECT forms, binds the job id, then copies each result row into the
	''' typed set until the rows run out or maxRows rows have been copied. Column ordinals 0 to 19
	''' in the read loop follow the column order of every form below, so the select lists and the
	''' reads must change together.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		' define WHERE clause
		m_WhereString = " WHERE " & filterString & "  TM1.[JobID] = @lngJobID"
		' define command for selecting one or more rows
		If maxRows >= 0 Then
			' First page: TOP limits the result in SQL, so startRow 0 with maxRows 25 returns at
			' most 25 rows in orderString order.
			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " & maxRows.ToString() &
					"  TM1.[TraceabilityWeldNumber], " &
					"TM1.[TraceabilityWelderID1], " &
					"TM1.[TraceabilityWeldDate], " &
					"TM1.[TraceabilityProcedure], " &
					"TM1.[TraceabilityBatch1], " &
					"TM1.[TraceabilityHeatCert], " &
					"TM1.[TraceabilityPart], " &
					"TM1.[TraceabilityHeatNo], " &
					"TM1.[TraceabilityPartUniqID], " &
					"TM1.[TraceabilityIsVisual], " &
					"TM1.[TraceabilityPass1], " &
					"TM1.[TraceabilityRT], " &
					"TM1.[TraceabilityMP], " &
					"TM1.[TraceabilityUT], " &
					"TM1.[TraceabilityNDTReportNo], " &
					"TM1.[TraceabilityNDTResult], " &
					"TM1.[TraceabilityDrawing], " &
					"TM1.[TraceabilitySpoolNumber], " &
					"TM1.[JobID], " &
					"TM1.[TraceabilityID] " &
					" FROM [aTraceability] TM1" + m_WhereString + "" + orderString + ""
			Else
				If (m_WhereString.TrimEnd(" ") = "".TrimEnd(" ")) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				' Later pages number the rows with ROW_NUMBER over orderString and keep one range;
				' startRow 20 with maxRows 10 keeps DK_PAGENUM 21 to 30, ordered by that number.
				scmdbuf = " SELECT * FROM ( SELECT  TM1.[TraceabilityWeldNumber], " &
					"TM1.[TraceabilityWelderID1], " &
					"TM1.[TraceabilityWeldDate], " &
					"TM1.[TraceabilityProcedure], " &
					"TM1.[TraceabilityBatch1], " &
					"TM1.[TraceabilityHeatCert], " &
					"TM1.[TraceabilityPart], " &
					"TM1.[TraceabilityHeatNo], " &
					"TM1.[TraceabilityPartUniqID], " &
					"TM1.[TraceabilityIsVisual], " &
					"TM1.[TraceabilityPass1], " &
					"TM1.[TraceabilityRT], " &
					"TM1.[TraceabilityMP], " &
					"TM1.[TraceabilityUT], " &
					"TM1.[TraceabilityNDTReportNo], " &
					"TM1.[TraceabilityNDTResult], " &
					"TM1.[TraceabilityDrawing], " &
					"TM1.[TraceabilitySpoolNumber], " &
					"TM1.[JobID], " &
					"TM1.[TraceabilityID]," &
					" ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM " &
					"  FROM [aTraceability] TM1 " & m_WhereString & " ) AS DK_PAGE " &
					"WHERE DK_PAGENUM BETWEEN " &
					(startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else
			' A negative maxRows selects every matching row without TOP or row numbering.
			scmdbuf = "SELECT TM1.[TraceabilityWeldNumber], " &
				"TM1.[TraceabilityWelderID1], " &
				"TM1.[TraceabilityWeldDate], " &
				"TM1.[TraceabilityProcedure], " &
				"TM1.[TraceabilityBatch1], " &
				"TM1.[TraceabilityHeatCert], " &
				"TM1.[TraceabilityPart], " &
				"TM1.[TraceabilityHeatNo], " &
				"TM1.[TraceabilityPartUniqID], " &
				"TM1.[TraceabilityIsVisual], " &
				"TM1.[TraceabilityPass1], " &
				"TM1.[TraceabilityRT], " &
				"TM1.[TraceabilityMP], " &
				"TM1.[TraceabilityUT], " &
				"TM1.[TraceabilityNDTReportNo], " &
				"TM1.[TraceabilityNDTResult], " &
				"TM1.[TraceabilityDrawing], " &
				"TM1.[TraceabilitySpoolNumber], " &
				"TM1.[JobID], " &
				"TM1.[TraceabilityID]" &
				" FROM [aTraceability] TM1" + m_WhereString + "" + orderString + " "
		End If
		' retrieve multiple rows/first page
		cmaTraceabilitySelect2 = connDefault.GetCommand(scmdbuf, False)
		If (cmaTraceabilitySelect2.IDbCommand.Parameters.Count = 0) Then
			cmaTraceabilitySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", System.Data.DbType.Int64)) 'lngJobID
		End If
		' Binds the job id stored by Fill or FillPage instead of a method argument.
		cmaTraceabilitySelect2.SetParameter(0, AV8lngJobI)
		cmaTraceabilitySelect2.ErrorMask = cmaTraceabilitySelect2.ErrorMask Or CType(1, ErrorMask)
		aTraceabilitySelect2 = cmaTraceabilitySelect2.FetchData()
		Dim rowCount As Integer
		rowCount = 0
		' With maxRows of -1 the count never equals it, so only the end of the rows stops the
		' loop; with maxRows of 0 the loop stops before any row is read.
		Do While cmaTraceabilitySelect2.HasMoreRows AndAlso rowCount <> maxRows
			m_TraceabilityWeldNumber = dsDefault.Db.GetString(aTraceabilitySelect2, 0, m__TraceabilityWeldNumberIsNull)
			m_TraceabilityWelderID1 = dsDefault.Db.GetString(aTraceabilitySelect2, 1, m__TraceabilityWelderID1IsNull)
			m_TraceabilityWeldDate = dsDefault.Db.GetDateTime(aTraceabilitySelect2, 2, m__TraceabilityWeldDateIsNull)
			m_TraceabilityProcedure = dsDefault.Db.GetString(aTraceabilitySelect2, 3, m__TraceabilityProcedureIsNull)
			m_TraceabilityBatch1 = dsDefault.Db.GetString(aTraceabilitySelect2, 4, m__TraceabilityBatch1IsNull)
			m_TraceabilityHeatCert = dsDefault.Db.GetString(aTraceabilitySelect2, 5, m__TraceabilityHeatCertIsNull)
			m_TraceabilityPart = dsDefault.Db.GetString(aTraceabilitySelect2, 6, m__TraceabilityPartIsNull)
			m_TraceabilityHeatNo = dsDefault.Db.GetString(aTraceabilitySelect2, 7, m__TraceabilityHeatNoIsNull)
			m_TraceabilityPartUniqID = dsDefault.Db.GetString(aTraceabilitySelect2, 8, m__TraceabilityPartUniqIDIsNull)
			m_TraceabilityIsVisual = dsDefault.Db.GetString(aTraceabilitySelect2, 9, m__TraceabilityIsVisualIsNull)
			m_TraceabilityPass1 = dsDefault.Db.GetString(aTraceabilitySelect2, 10, m__TraceabilityPass1IsNull)
			m_TraceabilityRT = dsDefault.Db.GetString(aTraceabilitySelect2, 11, m__TraceabilityRTIsNull)
			m_TraceabilityMP = dsDefault.Db.GetString(aTraceabilitySelect2, 12, m__TraceabilityMPIsNull)
			m_TraceabilityUT = dsDefault.Db.GetString(aTraceabilitySelect2, 13, m__TraceabilityUTIsNull)
			m_TraceabilityNDTReportNo = dsDefault.Db.GetString(aTraceabilitySelect2, 14, m__TraceabilityNDTReportNoIsNull)
			m_TraceabilityNDTResult = dsDefault.Db.GetString(aTraceabilitySelect2, 15, m__TraceabilityNDTResultIsNull)
			m_TraceabilityDrawing = dsDefault.Db.GetString(aTraceabilitySelect2, 16, m__TraceabilityDrawingIsNull)
			m_TraceabilitySpoolNumber = dsDefault.Db.GetString(aTraceabilitySelect2, 17, m__TraceabilitySpoolNumberIsNull)
			m_JobID = dsDefault.Db.GetInt64(aTraceabilitySelect2, 18, m__JobIDIsNull)
			m_TraceabilityID = dsDefault.Db.GetInt64(aTraceabilitySelect2, 19, m__TraceabilityIDIsNull)
			' A new row from the typed table is filled by column name, with DBNull wherever the
			' getter flagged the column as null.
			rowaTraceability = avwTraceabilitySet.aTraceability.NewaTraceabilityRow
			rowaTraceability.Item("TraceabilityWeldNumber") = IIf(m__TraceabilityWeldNumberIsNull, DBNull.Value, m_TraceabilityWeldNumber)
			rowaTraceability.Item("TraceabilityWelderID1") = IIf(m__TraceabilityWelderID1IsNull, DBNull.Value, m_TraceabilityWelderID1)
			rowaTraceability.Item("TraceabilityWeldDate") = IIf(m__TraceabilityWeldDateIsNull, DBNull.Value, m_TraceabilityWeldDate)
			rowaTraceability.Item("TraceabilityProcedure") = IIf(m__TraceabilityProcedureIsNull, DBNull.Value, m_TraceabilityProcedure)
			rowaTraceability.Item("TraceabilityBatch1") = IIf(m__TraceabilityBatch1IsNull, DBNull.Value, m_TraceabilityBatch1)
			rowaTraceability.Item("TraceabilityHeatCert") = IIf(m__TraceabilityHeatCertIsNull, DBNull.Value, m_TraceabilityHeatCert)
			rowaTraceability.Item("TraceabilityPart") = IIf(m__TraceabilityPartIsNull, DBNull.Value, m_TraceabilityPart)
			rowaTraceability.Item("TraceabilityHeatNo") = IIf(m__TraceabilityHeatNoIsNull, DBNull.Value, m_TraceabilityHeatNo)
			rowaTraceability.Item("TraceabilityPartUniqID") = IIf(m__TraceabilityPartUniqIDIsNull, DBNull.Value, m_TraceabilityPartUniqID)
			rowaTraceability.Item("TraceabilityIsVisual") = IIf(m__TraceabilityIsVisualIsNull, DBNull.Value, m_TraceabilityIsVisual)
			rowaTraceability.Item("TraceabilityPass1") = IIf(m__TraceabilityPass1IsNull, DBNull.Value, m_TraceabilityPass1)
			rowaTraceability.Item("TraceabilityRT") = IIf(m__TraceabilityRTIsNull, DBNull.Value, m_TraceabilityRT)
			rowaTraceability.Item("TraceabilityMP") = IIf(m__TraceabilityMPIsNull, DBNull.Value, m_TraceabilityMP)
			rowaTraceability.Item("TraceabilityUT") = IIf(m__TraceabilityUTIsNull, DBNull.Value, m_TraceabilityUT)
			rowaTraceability.Item("TraceabilityNDTReportNo") = IIf(m__TraceabilityNDTReportNoIsNull, DBNull.Value, m_TraceabilityNDTReportNo)
			rowaTraceability.Item("TraceabilityNDTResult") = IIf(m__TraceabilityNDTResultIsNull, DBNull.Value, m_TraceabilityNDTResult)
			rowaTraceability.Item("TraceabilityDrawing") = IIf(m__TraceabilityDrawingIsNull, DBNull.Value, m_TraceabilityDrawing)
			rowaTraceability.Item("TraceabilitySpoolNumber") = IIf(m__TraceabilitySpoolNumberIsNull, DBNull.Value, m_TraceabilitySpoolNumber)
			rowaTraceability.Item("JobID") = IIf(m__JobIDIsNull, DBNull.Value, m_JobID)
			rowaTraceability.Item("TraceabilityID") = IIf(m__TraceabilityIDIsNull, DBNull.Value, m_TraceabilityID)
			Call AddRowAtraceability()
			rowCount = rowCount + 1
			' Advances the reader and records whether another row exists, which the loop condition
			' checks next.
			cmaTraceabilitySelect2.HasMoreRows = aTraceabilitySelect2.Read()
		Loop
		aTraceabilitySelect2.Close()
		' Disposes the data store here as well; the callers' Finally blocks call Cleanup again
		' after this returns.
		Cleanup()
	End Sub

	Protected Sub Cleanup()
		' Disposes the data store after each fill or count.
		dsDefault.Dispose()
	End Sub

	Private Sub AddRowAtraceability()
		avwTraceabilitySet.aTraceability.AddaTraceabilityRow(rowaTraceability)
		' Accepting each row leaves it Unchanged, so the loaded rows do not appear as pending
		' inserts.
		rowaTraceability.AcceptChanges()
	End Sub
	Private rowaTraceability As avwTraceabilityDataSet.aTraceabilityRow

	Private Sub Init_order_Atraceability()
		' The default order is JobID ascending, which the constructor turns into the initial order
		' strings.
		Order = New ArrayList
		Order.Add(New OrderAttribute(Attribute.JobID, True))
	End Sub

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		' Gives callers the same aliased column text used in the generated SQL, for example for
		' building a Filter.
		Return attributeNames(attribute)
	End Function
	''' <summary>
	''' Created once with the adapter, using the SQL Server 2005 handler, the configured connection
	''' string and the thread slot name that Initialize also reads.
	''' </summary>
	Private dsDefault As New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	Private defaultResourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection
	Private cmaTraceabilitySelect1 As ReadWriteCommand
	Private aTraceabilitySelect1 As IDataReader
	Private cmaTraceabilitySelect2 As ReadWriteCommand
	Private aTraceabilitySelect2 As IDataReader

	''' <summary>
	''' Sets the default order so that Order is never Nothing before a fill; a fill called straight
	''' after construction sorts by JobID.
	''' </summary>
	Public Sub New()
		Call Init_order_Atraceability()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary>
	''' Resets the query text, the job id and every per-row field and null flag, so nothing from an
	''' earlier call carries into the next one.
	''' </summary>
	Private Sub Initialize()
		defaultResourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", [Assembly].GetExecutingAssembly)

		AV8lngJobI = 0
		scmdbuf = ""
		m_WhereString = ""
		m_RecordCount = 0
		sWhereSep = ""

		m__TraceabilityWeldNumberIsNull = False
		m_TraceabilityWeldNumber = ""

		m__TraceabilityWelderID1IsNull = False
		m_TraceabilityWelderID1 = ""

		m__TraceabilityWeldDateIsNull = False
		m_TraceabilityWeldDate = Date.MinValue

		m__TraceabilityProcedureIsNull = False
		m_TraceabilityProcedure = ""

		m__TraceabilityBatch1IsNull = False
		m_TraceabilityBatch1 = ""

		m__TraceabilityHeatCertIsNull = False
		m_TraceabilityHeatCert = ""

		m__TraceabilityPartIsNull = False
		m_TraceabilityPart = ""

		m__TraceabilityHeatNoIsNull = False
		m_TraceabilityHeatNo = ""

		m__TraceabilityPartUniqIDIsNull = False
		m_TraceabilityPartUniqID = ""

		m__TraceabilityIsVisualIsNull = False
		m_TraceabilityIsVisual = ""

		m__TraceabilityPass1IsNull = False
		m_TraceabilityPass1 = ""

		m__TraceabilityRTIsNull = False
		m_TraceabilityRT = ""

		m__TraceabilityMPIsNull = False
		m_TraceabilityMP = ""

		m__TraceabilityUTIsNull = False
		m_TraceabilityUT = ""

		m__TraceabilityNDTReportNoIsNull = False
		m_TraceabilityNDTReportNo = ""

		m__TraceabilityNDTResultIsNull = False
		m_TraceabilityNDTResult = ""

		m__TraceabilityDrawingIsNull = False
		m_TraceabilityDrawing = ""

		m__TraceabilitySpoolNumberIsNull = False
		m_TraceabilitySpoolNumber = ""

		m__JobIDIsNull = False
		m_JobID = 0

		m__TraceabilityIDIsNull = False
		m_TraceabilityID = 0

		' When no transaction was set, the one stored in the thread's named data slot is used, read
		' again on every call. The connection lookup in the fill methods then receives it.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Set after the assignment above, because the property setter has just cleared this
			' flag; the flag makes later calls read the slot again.
			m_TransactionFromSlot = True
		End If
	End Sub

End Class
