' Reads the aHydroHours rows joined to their aChargeType description, optionally filtered to one
' job ID. The adapter copies them into an avwHydroHoursDataSet, either all at once or one page at
' a time, and can also count them. The reader class runs the same query and hands back a live
' IDataReader. A fill goes through Initialize, which resets the per-call fields and picks the
' transaction, then gets a connection and records the job ID and sort strings. executePrivate then
' builds the SQL, copies each row and disposes the data store. Query text, filter and current-row
' values are kept in instance fields, so each call overwrites the last call's state.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Reflection
Imports System.Resources

Public Class avwHydroHoursDataAdapter
	Implements IDataAdapter, IavwHydroHoursDataAdapter

#Region "Member Variables"
	''' <summary>
	''' Typed set that receives the rows, reassigned by every fill overload before rows are added.
	''' </summary>
	Private avwHydroHoursSet As avwHydroHoursDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the current transaction came from the thread's named data slot rather than from
	''' the Transaction setter, so Initialize knows it may replace it on the next call.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' Single-element parameter array holding the job ID, created lazily by GetFillParameters and
	''' reused by the parameterless Fill and FillPage overloads.
	''' </summary>
	Private fillDataParameters() As DbParameter

	''' <summary>
	''' Row under construction inside the read loop; AddRowAhydrohours adds this exact instance to
	''' the table.
	''' </summary>
	Private rowaHydroHours As avwHydroHoursDataSet.aHydroHoursRow

#End Region

#Region "Declarations"

	Private m_RecordCount As Integer
	''' <summary>
	''' Job ID filter read by executePrivate; zero means no filter. Initialize resets it to zero, so
	''' it must be assigned after Initialize runs.
	''' </summary>
	Private AV8intJobI As Long
	Private m_HydroHourID As Long
	Private m_ChargeTypeID As Long
	Private m_JobID As Long
	Private m_HydroHourQuantity As Decimal
	Private scmdbuf As String
	Private sWhereString As String
	Private m_WhereString As String
	Private sDynOrderString As String
	Private sDynRevOrderString As String
	Private sWhereSep As String
	Private m_HydroHourDate As DateTime

	''' <summary>
	''' Null flags set by the Db getters for each column read; a true flag stores DBNull in the row
	''' instead of the typed value.
	''' </summary>
	Private m__HydroHourIDIsNull As Boolean
	Private m__HydroHourDateIsNull As Boolean
	Private m__HydroHourTaskIsNull As Boolean
	Private m__ChargeTypeDescriptionIsNull As Boolean
	Private m__HydroHourQuantityIsNull As Boolean
	Private m__HydroNameIsNull As Boolean
	Private m__ChargeTypeIDIsNull As Boolean
	Private m__JobIDIsNull As Boolean

	Private m_HydroHourTask As String
	Private m_ChargeTypeDescription As String
	Private m_HydroName As String

#End Region

#Region "DataStore Definition"
	''' <summary>
	''' Data store created once per adapter instance; Cleanup disposes it at the end of every fill
	''' and count.
	''' </summary>
	Private dsDefault As New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
#End Region

#Region "Resource Manager"
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
#End Region

#Region "Connection Variable Definitions"
	Private connDefault As ReadWriteConnection
#End Region

#Region "Statement Definitions"
	Private cmaHydroHoursSelect1 As ReadWriteCommand
	Private aHydroHoursSelect1 As IDataReader
	Private cmaHydroHoursSelect2 As ReadWriteCommand
	Private aHydroHoursSelect2 As IDataReader
#End Region

#Region "Constructors"
	''' <summary>
	''' An empty Order list makes both sort strings empty, so a fill before any Order is set falls
	''' back to the HydroHourID default only when paging.
	''' </summary>
	Public Sub New()
		Init_order_Ahydrohours()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

#End Region

#Region "Properties"
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			' Setting a transaction explicitly clears the slot flag, so Initialize keeps this
			' transaction instead of overwriting it from the thread slot.
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' List of OrderAttribute items; Fill and FillPage rebuild the ORDER BY text from it on every
	''' call, so changes made between fills take effect.
	''' </summary>
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

#End Region

#Region "Order by methods"
	''' <summary>
	''' Builds an ORDER BY clause from the list. Items whose direction matches AscendingOrder are
	''' written plainly, and the others get DESC. With [HydroHourDate descending, HydroName
	''' ascending], True gives " ORDER BY  TM1.[HydroHourDate] DESC,  TM1.[HydroName]" and False
	''' flips both directions.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim oneOrder As OrderAttribute
		Dim strOrder As String = ""
		Dim sSep As String = ""
		Dim enumerator As System.Collections.IEnumerator
		' An empty list leaves the separator empty and skips the loop, returning "" so callers can
		' test for no ordering.
		If (ListOrder.Count > 0) Then sSep = " ORDER BY "
		enumerator = ListOrder.GetEnumerator()
		Do While enumerator.MoveNext()
			oneOrder = CType(enumerator.Current, OrderAttribute)
			If (oneOrder.OrderAttributeAscending = AscendingOrder) Then
				strOrder = strOrder & sSep & " " & oneOrder.OrderAttributeString
			Else
				strOrder = strOrder & sSep & " " & oneOrder.OrderAttributeString & " DESC"
			End If
			sSep = ", "
		Loop
		Return strOrder
	End Function
#End Region

#Region "Missing Mapping"
	''' <summary>
	''' Always reports Passthrough, and assignments are ignored.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
			' not implemented
		End Set
	End Property
#End Region

#Region "Missing Schema Action"
	Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property
#End Region

#Region "Table Mappings"
	''' <summary>
	''' A new empty collection is returned on each read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
	End Property
#End Region

#Region "FillSchema"
	''' <summary>
	''' Returns the tables the dataset already holds, in order, without reading any schema from the
	''' database; schemaType is not consulted.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim schemas(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(schemas, 0)

		Return schemas
	End Function

#End Region

#Region "Update"
	''' <summary>
	''' Writing back is not supported, and every call throws InvalidOperationException.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		Throw New System.InvalidOperationException()
	End Function
#End Region

#Region "GetFillParameters"
	''' <summary>
	''' Creates the "intJobID" Int64 parameter through the SqlClient provider factory on first call
	''' only. Its value stays unset until SetFillParameters or the caller assigns one.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If (fillDataParameters Is Nothing) Then
			Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim param As DbParameter = dbFactory.CreateParameter
			param.ParameterName = "intJobID"
			param.DbType = System.Data.DbType.Int64
			fillDataParameters = New DbParameter() {param}
		End If
		Return fillDataParameters
	End Function
#End Region

#Region "SetFillParameters"
	''' <summary>
	''' Stores the job ID in the shared parameter, so a later parameterless Fill or FillPage reuses
	''' the same filter.
	''' </summary>
	Private Sub SetFillParameters(ByVal intJobID As Long)
		If (fillDataParameters Is Nothing) Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = intJobID
	End Sub

#End Region

#Region "Fill methods"
	''' <summary>
	''' Fills all matching rows. The job ID is written to AV8intJobI only after Initialize, which
	''' would otherwise reset it to zero.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As avwHydroHoursDataSet, ByVal intJobID As Long) As Integer Implements IavwHydroHoursDataAdapter.Fill
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwHydroHoursSet = dataSet
		SetFillParameters(intJobID)

		AV8intJobI = intJobID
		' Sort strings are recomputed here because Order may have changed since construction.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			' maxRows of -1 makes executePrivate read every row without a TOP or row-number
			' window.
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		' The result is always 0, not the number of rows loaded; callers must count the table rows
		' themselves.
		Return 0
	End Function

	''' <summary>
	''' Same sequence as Fill, but passes the window to executePrivate. For example, startRow 20 and
	''' maxRows 10 load rows 21 to 30 of the sorted result.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As avwHydroHoursDataSet, ByVal intJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwHydroHoursDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwHydroHoursSet = dataSet
		SetFillParameters(intJobID)

		AV8intJobI = intJobID
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

#End Region

#Region "GetRecordCount"
	''' <summary>
	''' Counts matching rows using the same join and job filter as the fills. Cleanup runs even when
	''' the query throws.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal intJobID As Long) As Integer Implements IavwHydroHoursDataAdapter.GetRecordCount
		Try
			Initialize()
			SetFillParameters(intJobID)
			Return GetInternalRecordCount(intJobID)
		Finally
			Cleanup()
		End Try
	End Function
#End Region

#Region "Internal GetRecordCount Methods"
	''' <summary>
	''' Builds its own SQL rather than sharing executePrivate's. Because of the inner join, hours
	''' whose ChargeTypeID has no aChargeType row are not counted, matching what a fill returns.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal intJobID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		scmdbuf = "SELECT COUNT(*) FROM ([aHydroHours] T1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = T1.[ChargeTypeID])"
		sWhereString = ""
		' A job ID of 0 adds no WHERE clause, so every row in the join is counted.
		If intJobID <> 0 Then
			If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
				sWhereString = sWhereString & " and (T1.[JobID] = " & Deklarit.Utils.StringUtil.Str(intJobID, 12, 0) & ")"
			Else
				sWhereString = sWhereString & " (T1.[JobID] = " & Deklarit.Utils.StringUtil.Str(intJobID, 12, 0) & ")"
			End If
		End If

		' WHERE is added only when a condition was built, so an unfiltered count stays valid SQL.
		If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
			scmdbuf = scmdbuf & " WHERE " & sWhereString
		End If
		cmaHydroHoursSelect1 = connDefault.GetCommand(scmdbuf, False)
		With cmaHydroHoursSelect1
			.ErrorMask = .ErrorMask Or Deklarit.Data.ErrorMask.RecordNotFound
		End With
		aHydroHoursSelect1 = cmaHydroHoursSelect1.FetchData()


		' A NULL count is reported as 0.
		If (aHydroHoursSelect1.IsDBNull(0)) Then
			m_RecordCount = 0
		Else

			m_RecordCount = aHydroHoursSelect1.GetInt32(0)
		End If
		aHydroHoursSelect1.Close()

		Return m_RecordCount
	End Function
#End Region

#Region "Internal Fill Methods"
	''' <summary>
	''' A typed set is filled directly. Any other DataSet gets a fresh typed set that is filled and
	''' then merged into it. Both paths use the job ID already stored in the fill parameter.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwHydroHoursDataAdapter.Fill
		avwHydroHoursSet = TryCast(dataSet, avwHydroHoursDataSet)
		If Not (avwHydroHoursSet Is Nothing) Then
			Return Fill(avwHydroHoursSet)
		Else
			' The caller's DataSet does not receive rows directly; Merge copies the aHydroHours
			' table into it.
			avwHydroHoursSet = New avwHydroHoursDataSet
			Fill(avwHydroHoursSet)
			dataSet.Merge(avwHydroHoursSet)
			Return 0
		End If
	End Function

	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwHydroHoursDataAdapter.FillPage
		avwHydroHoursSet = TryCast(dataSet, avwHydroHoursDataSet)
		If Not (avwHydroHoursSet Is Nothing) Then
			Return FillPage(avwHydroHoursSet, startRow, maxRows)
		Else
			avwHydroHoursSet = New avwHydroHoursDataSet
			FillPage(avwHydroHoursSet, startRow, maxRows)
			dataSet.Merge(avwHydroHoursSet)
			Return 0
		End If
	End Function

	''' <summary>
	''' Requires a job ID set earlier through a Fill(dataSet, id) call or the parameter array. The
	''' value is round-tripped through ToString and Int64.Parse.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As avwHydroHoursDataSet) As Integer Implements IavwHydroHoursDataAdapter.Fill
		' With no parameter array, or with its value still Nothing, ArgumentException is thrown
		' before any query runs.
		If (Not (fillDataParameters) Is Nothing AndAlso Not (fillDataParameters(0).Value) Is Nothing) Then
			Fill(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString))
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	''' <summary>
	''' Paged counterpart of the parameterless Fill, with the same requirement that a job ID was
	''' stored first.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As avwHydroHoursDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwHydroHoursDataAdapter.FillPage
		If (Not (fillDataParameters) Is Nothing AndAlso Not (fillDataParameters(0).Value) Is Nothing) Then
			FillPage(dataSet, Int64.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function
#End Region

#Region "ExecutePrivate - SELECT statement execution Method"
	''' <summary>
	''' Builds the SELECT from the job filter, sort order and paging window, then copies each
	''' returned row into the typed table. It finishes by disposing the data store.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
		sWhereString = ""
		' Zero disables the job filter, just as in the count query.
		If AV8intJobI <> 0 Then
			If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
				sWhereString = sWhereString & " and (TM1.[JobID] = " & Deklarit.Utils.StringUtil.Str(AV8intJobI, 12, 0) & ")"
			Else
				sWhereString = sWhereString & " (TM1.[JobID] = " & Deklarit.Utils.StringUtil.Str(AV8intJobI, 12, 0) & ")"
			End If
		End If

		If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
			m_WhereString = m_WhereString & " WHERE " & sWhereString
		End If
		sDynOrderString = ""
		sDynRevOrderString = ""
		' The reverse order string is carried along with the forward one, but only the forward one
		' goes into the SQL below.
		If orderString.TrimEnd(" "c) <> "".TrimEnd(" "c) Then
			sDynOrderString = sDynOrderString + orderString
			sDynRevOrderString = sDynRevOrderString + reverseOrderString
		End If

		sWhereSep = ""

		If m_WhereString.TrimEnd(" "c) <> "".TrimEnd(" "c) Then
			sWhereSep = " AND "
		Else
			sWhereSep = " WHERE "
		End If

		' Three forms: maxRows of zero or more with startRow 0 uses TOP; a later page uses
		' ROW_NUMBER; a negative maxRows reads everything.
		If maxRows >= 0 Then

			' The first page needs no row numbering, so TOP n with the sort order is enough; with
			' no Order set it sorts by HydroHourID so the page is stable.
			If (startRow = 0) Then
				scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[HydroHourID], TM1.[HydroHourDate], TM1.[HydroHourTask], T2.[ChargeTypeDescription], TM1.[HydroHourQuantity], TM1.[HydroName], TM1.[ChargeTypeID], TM1.[JobID]  FROM ([aHydroHours] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" + m_WhereString + CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[HydroHourID] ", sDynOrderString))
			Else
				' Numbers the sorted rows in a subquery and keeps a 1-based range. startRow 20 and
				' maxRows 10 give BETWEEN 21 AND 30, ordered by the row number so the page keeps
				' the requested sort.
				scmdbuf = " SELECT * FROM ( SELECT  TM1.[HydroHourID], TM1.[HydroHourDate], TM1.[HydroHourTask], T2.[ChargeTypeDescription], TM1.[HydroHourQuantity], TM1.[HydroName], TM1.[ChargeTypeID], TM1.[JobID], ROW_NUMBER() OVER  ( " & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[HydroHourID] ", sDynOrderString)) & " ) AS DK_PAGENUM   FROM ([aHydroHours] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
			End If
		Else

			' The unpaged form adds ORDER BY only when Order is non-empty; there is no HydroHourID
			' default here.
			scmdbuf = "SELECT TM1.[HydroHourID], TM1.[HydroHourDate], TM1.[HydroHourTask], T2.[ChargeTypeDescription], TM1.[HydroHourQuantity], TM1.[HydroName], TM1.[ChargeTypeID], TM1.[JobID] FROM ([aHydroHours] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" + m_WhereString + sDynOrderString
		End If
		cmaHydroHoursSelect2 = connDefault.GetCommand(scmdbuf, False)
		With cmaHydroHoursSelect2
			.ErrorMask = .ErrorMask Or Deklarit.Data.ErrorMask.RecordNotFound
		End With
		aHydroHoursSelect2 = cmaHydroHoursSelect2.FetchData()


		Dim i As Integer = 0
		' The counter stops the loop at maxRows. With maxRows of -1 it can never equal the count,
		' so the loop runs until the rows run out; with maxRows 0 no row is copied.
		Do While cmaHydroHoursSelect2.HasMoreRows() AndAlso i <> maxRows
			m_HydroHourID = dsDefault.Db.GetInt64(aHydroHoursSelect2, 0, m__HydroHourIDIsNull)
			m_HydroHourDate = dsDefault.Db.GetDateTime(aHydroHoursSelect2, 1, m__HydroHourDateIsNull)
			m_HydroHourTask = dsDefault.Db.GetString(aHydroHoursSelect2, 2, m__HydroHourTaskIsNull)
			m_ChargeTypeDescription = dsDefault.Db.GetString(aHydroHoursSelect2, 3, m__ChargeTypeDescriptionIsNull)
			m_HydroHourQuantity = dsDefault.Db.GetDecimal(aHydroHoursSelect2, 4, m__HydroHourQuantityIsNull)
			m_HydroName = dsDefault.Db.GetString(aHydroHoursSelect2, 5, m__HydroNameIsNull)
			m_ChargeTypeID = dsDefault.Db.GetInt64(aHydroHoursSelect2, 6, m__ChargeTypeIDIsNull)
			m_JobID = dsDefault.Db.GetInt64(aHydroHoursSelect2, 7, m__JobIDIsNull)
			m_ChargeTypeDescription = dsDefault.Db.GetString(aHydroHoursSelect2, 3, m__ChargeTypeDescriptionIsNull)
			' New rows come from the typed table so they carry its schema. Only the six display
			' columns are assigned, and the rest keep their table defaults.
			rowaHydroHours = avwHydroHoursSet.aHydroHours.NewaHydroHoursRow
			' IIf evaluates both branches, which is harmless here since both are plain values; the
			' flag picks DBNull or the typed value.
			rowaHydroHours("HydroHourID") = IIf(m__HydroHourIDIsNull, System.Convert.DBNull, m_HydroHourID)
			rowaHydroHours("HydroHourDate") = IIf(m__HydroHourDateIsNull, System.Convert.DBNull, m_HydroHourDate)
			rowaHydroHours("HydroHourTask") = IIf(m__HydroHourTaskIsNull, System.Convert.DBNull, m_HydroHourTask)
			rowaHydroHours("ChargeTypeDescription") = IIf(m__ChargeTypeDescriptionIsNull, System.Convert.DBNull, m_ChargeTypeDescription)
			rowaHydroHours("HydroHourQuantity") = IIf(m__HydroHourQuantityIsNull, System.Convert.DBNull, m_HydroHourQuantity)
			rowaHydroHours("HydroName") = IIf(m__HydroNameIsNull, System.Convert.DBNull, m_HydroName)
			AddRowAhydrohours()
			i = i + 1


			' The current row is copied before Read advances, so the loop expects the command to
			' be positioned on the first row when FetchData returns.
			cmaHydroHoursSelect2.HasMoreRows = aHydroHoursSelect2.Read()
		Loop
		aHydroHoursSelect2.Close()
		' The store is disposed here, and again by the Finally in Fill or FillPage.
		Cleanup()
	End Sub
#End Region

#Region "Cleanup"
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub
#End Region

#Region "AddRowAhydrohours"
	Private Sub AddRowAhydrohours()
		avwHydroHoursSet.aHydroHours.AddaHydroHoursRow(rowaHydroHours)
		' Accepting changes leaves each loaded row Unchanged rather than Added, so the set looks
		' freshly loaded with no pending inserts.
		rowaHydroHours.AcceptChanges()
	End Sub
#End Region

#Region "Init_order_Ahydrohours"
	''' <summary>
	''' Starts with an empty sort list, so no ORDER BY is produced until callers add OrderAttribute
	''' items.
	''' </summary>
	Private Sub Init_order_Ahydrohours()

		Order = New ArrayList

	End Sub
#End Region


	' Enumeration defining the attribute names for the table
	Public Enum Attribute
		HydroHourID
		HydroHourDate
		HydroHourTask
		ChargeTypeDescription
		HydroHourQuantity
		HydroName
	End Enum


	' Attribute names for the table
	Private Shared attributeNames() As String =
	{ _
"TM1.[HydroHourID]", _
"TM1.[HydroHourDate]", _
"TM1.[HydroHourTask]", _
"T2.[ChargeTypeDescription]", _
"TM1.[HydroHourQuantity]", _
"TM1.[HydroName]" _
	}

	' Returns the column name for the specified attribute
	Public Shared Function GetAttributeName(ByVal attributeId As Attribute) As String
		' The enum value is used as an index into attributeNames, so the enum and the array must
		' keep the same order and length.
		Return (attributeNames(attributeId))
	End Function

	''' <summary>
	''' One sort key. Its SQL column text is resolved once in the constructor from the attribute, so
	''' changing OrderAttributeName afterwards does not change the text GetOrderString uses.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		''' <summary>
		''' Single-argument form sorts ascending.
		''' </summary>
		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

#Region "Initialize"
	''' <summary>
	''' Resets every per-call field and the null flags so nothing from a previous fill leaks into
	''' this one, then chooses the transaction used for the connection.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

		AV8intJobI = 0
		scmdbuf = ""
		sWhereString = ""
		m_RecordCount = 0
		m_WhereString = ""
		sDynOrderString = ""
		sDynRevOrderString = ""
		sWhereSep = ""

		m__HydroHourIDIsNull = False
		m_HydroHourID = 0
		m__HydroHourDateIsNull = False
		m_HydroHourDate = DateTime.MinValue
		m__HydroHourTaskIsNull = False
		m_HydroHourTask = ""
		m__ChargeTypeDescriptionIsNull = False
		m_ChargeTypeDescription = ""
		m__HydroHourQuantityIsNull = False
		m_HydroHourQuantity = 0
		m__HydroNameIsNull = False
		m_HydroName = ""
		m__ChargeTypeIDIsNull = False
		m_ChargeTypeID = 0
		m__JobIDIsNull = False
		m_JobID = 0

		' With no transaction set, any transaction stored in the thread's named data slot is
		' used, read afresh on each fill, so work on the same thread shares it.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData( _
			   System.Threading.Thread.GetNamedDataSlot( _
			   DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' The flag must be set after the assignment, because the Transaction setter clears it.
			m_TransactionFromSlot = True
		End If

	End Sub
#End Region

End Class

#Region "DataReader"
''' <summary>
''' Runs the same join and job filter as the adapter but returns the open reader to the caller
''' without paging. The caller must Close or Dispose this object to release the reader, the
''' connection and the data store.
''' </summary>
Public Class avwHydroHoursDataReader
	Implements IDisposable

#Region "Member Variables"
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList

#End Region

#Region "Declarations"

	Private scmdbuf As String
	Private sWhereString As String
	' m_xxx used by reader
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
#End Region

#Region "DataStore Definition"
	''' <summary>
	''' Created anew on every Open by init_reader, and disposed by Cleanup.
	''' </summary>
	Private dsDefault As Deklarit.Data.DataStore
#End Region

#Region "Connection Variable Definitions"
	Private connDefault As ReadWriteConnection
#End Region

#Region "Statement Definitions"
	Private cmaHydroHoursSelect3 As ReadWriteCommand
	Private aHydroHoursSelect3 As IDataReader
#End Region

#Region "Constructors"
	Public Sub New()
		Init_order_Ahydrohours()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
#End Region

#Region "class initialisation when Open is called"
	''' <summary>
	''' Disposes any store left from a previous Open before creating a new one, so each Open starts
	''' with its own store and connection.
	''' </summary>
	Private Sub init_reader()
		If Not (dsDefault Is Nothing) Then Dispose()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		' Closed is set here and cleared again by Open once a query is about to run.
		m_Closed = True
	End Sub
#End Region

#Region "Properties"
	Public Property Transaction() As IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property
#End Region

#Region "Open"
	''' <summary>
	''' Builds the SELECT with an optional job filter and ORDER BY from Order, runs it, and returns
	''' the reader; rows are read by the caller, not copied into a dataset.
	''' </summary>
	Public Function Open(ByVal intJobID As Long) As IDataReader
		init_reader()
		m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		scmdbuf = "SELECT TM1.[HydroHourID], TM1.[HydroHourDate], TM1.[HydroHourTask], T2.[ChargeTypeDescription], TM1.[HydroHourQuantity], TM1.[HydroName], TM1.[ChargeTypeID], TM1.[JobID] FROM ([aHydroHours] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])"
		sWhereString = ""
		' A job ID of 0 leaves out the WHERE clause and returns every joined row.
		If intJobID <> 0 Then
			If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
				sWhereString = sWhereString & " and (TM1.[JobID] = " & Deklarit.Utils.StringUtil.Str(intJobID, 12, 0) & ")"
			Else
				sWhereString = sWhereString & " (TM1.[JobID] = " & Deklarit.Utils.StringUtil.Str(intJobID, 12, 0) & ")"
			End If
		End If

		If "".TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
			scmdbuf = scmdbuf & " WHERE " & sWhereString
		End If
		' Unlike the adapter's paged query, there is no default sort, so with an empty Order the
		' row order is whatever the server returns.
		If orderString.TrimEnd(" "c) <> "".TrimEnd(" "c) Then
			scmdbuf = scmdbuf & orderString
		End If
		cmaHydroHoursSelect3 = connDefault.GetCommand(scmdbuf, False)
		With cmaHydroHoursSelect3
			.ErrorMask = .ErrorMask Or Deklarit.Data.ErrorMask.RecordNotFound
		End With
		' Without a transaction the configured reader behavior is used; inside a transaction the
		' Default behavior is passed instead.
		aHydroHoursSelect3 = cmaHydroHoursSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))
		Return aHydroHoursSelect3
	End Function
#End Region

#Region "Dispose"
	' methods declared to implement IDisposable
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		' The flag makes repeated calls do nothing after the first one.
		If Not m_Disposed Then
			m_Disposed = True
			' Nested Finally blocks make the connection close and the store dispose even if
			' closing the reader throws.
			Try
				If Not (aHydroHoursSelect3 Is Nothing) Then aHydroHoursSelect3.Close()
			Finally
				Try
					If Not (connDefault Is Nothing) Then connDefault.Close()
				Finally
					Cleanup()
				End Try
			End Try
		End If
	End Sub
#End Region

#Region "Close"
	''' <summary>
	''' Close and Dispose are the same operation; after either, a new Open is needed.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub
#End Region

#Region "Order by methods"
	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Same logic as the adapter's GetOrderString, applied to this class's own OrderAttribute type
	''' and column names.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim oneOrder As OrderAttribute
		Dim strOrder As String = ""
		Dim sSep As String = ""
		Dim enumerator As System.Collections.IEnumerator
		If (ListOrder.Count > 0) Then sSep = " ORDER BY "
		enumerator = ListOrder.GetEnumerator()
		Do While enumerator.MoveNext()
			oneOrder = CType(enumerator.Current, OrderAttribute)
			If (oneOrder.OrderAttributeAscending = AscendingOrder) Then
				strOrder = strOrder & sSep & " " & oneOrder.OrderAttributeString
			Else
				strOrder = strOrder & sSep & " " & oneOrder.OrderAttributeString & " DESC"
			End If
			sSep = ", "
		Loop
		Return strOrder
	End Function
#End Region

#Region "Init_order_Ahydrohours"
	Private Sub Init_order_Ahydrohours()

		Order = New ArrayList

	End Sub
#End Region


	' Enumeration defining the attribute names for the table
	Public Enum Attribute
		HydroHourID
		HydroHourDate
		HydroHourTask
		ChargeTypeDescription
		HydroHourQuantity
		HydroName
	End Enum


	' Attribute names for the table
	Private Shared attributeNames() As String =
	{ _
"TM1.[HydroHourID]", _
"TM1.[HydroHourDate]", _
"TM1.[HydroHourTask]", _
"T2.[ChargeTypeDescription]", _
"TM1.[HydroHourQuantity]", _
"TM1.[HydroName]" _
	}

	' Returns the column name for the specified attribute
	Public Shared Function GetAttributeName(ByVal attributeId As Attribute) As String
		Return (attributeNames(attributeId))
	End Function

	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

#Region "Cleanup"
	Protected Sub Cleanup()
		' The null check allows Close or Dispose before any Open has created a store.
		If Not (dsDefault Is Nothing) Then dsDefault.Dispose()
	End Sub
#End Region

#Region "Initialize"
	''' <summary>
	''' Clears per-open state and picks up any transaction stored in the thread's named data
	''' slot when none is set, afresh on each Open.
	''' </summary>
	Private Sub Initialize()

		m_Disposed = False
		m_Closed = False
		scmdbuf = ""
		sWhereString = ""
		' An explicitly set transaction is kept; otherwise the slot is read again on each Open,
		' and the flag is set after the setter has cleared it.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(System.Threading.Thread.GetData( _
			   System.Threading.Thread.GetNamedDataSlot( _
			   DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
	End Sub
#End Region


End Class
#End Region
