' Reads the aWeldTypes rows whose description contains a search text into the typed
' avwWeldTypeDataSet, either all of them or one page at a time, and counts the matching rows. Each
' public Fill, FillPage or GetRecordCount call first runs Initialize to reset per-call state and
' pick up the thread's transaction. It then opens a connection from the DataStore, builds the SQL
' in executePrivate or GetInternalRecordCount, and releases the store through Cleanup. The search
' text is cached in a fill parameter, so the overloads without it reuse the last one. Order and
' Filter shape the ORDER BY and WHERE of every later query.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Collections
Imports System.Collections.CollectionBase
Imports System.Text
Imports System.Runtime.InteropServices
Imports Deklarit.Security
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Resources

''' <summary>
''' Covers the IDataAdapter contract for reading only: the mapping and schema members return fixed
''' values, and Update throws.
''' </summary>
Public Class avwWeldTypeDataAdapter
	Implements System.Data.IDataAdapter, IavwWeldTypeDataAdapter

	' Attributes of table aWeldTypes
	Public Enum Attribute
		WeldTypeID = 0
		WeldTypeDescription = 1
	End Enum

	''' <summary>
	''' Indexed by the Attribute enum values, so the enum and this array must stay in the same
	''' order; OrderAttribute and GetAttributeName both look names up here.
	''' </summary>
	Private Shared attributeNames As String() =New String() {
		"TM1.[WeldTypeID]", 
		"TM1.[WeldTypeDescription]"
	}

	Private avwWeldTypeSet As avwWeldTypeDataSet

	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	'Members for parameter support 
	Private filterCondition As String, filterString As String, filterStringCond As String, orderString As String, reverseOrderString As String, orderArray As ArrayList
	''' <summary>
	''' Holds one parameter whose Value is the search text passed last. Initialize does not reset
	''' it, so it carries the text from one call to the next.
	''' </summary>
	Private fillDataParameters As DbParameter()
	Private rowaWeldTypes As avwWeldTypeDataSet.aWeldTypesRow
	Private m_RecordCount As Integer, m_TopRowCount As Integer

	''' <summary>
	''' Scratch values for the row being copied in executePrivate; the matching IsNull flags record
	''' whether that column came back NULL.
	''' </summary>
	Private m_WeldTypeID As Long
	Private scmdbuf As String, m_WhereString As String, sWhereSep As String

	Private m__WeldTypeIDIsNull As Boolean
	Private m__WeldTypeDescriptionIsNull As Boolean

	Private AV8strType As String, lV8strType As String

	Private m_WeldTypeDescription As String

	Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaWeldTypesSelect1 As Deklarit.Data.ReadWriteCommand
	Private aWeldTypesSelect1 As IDataReader
	Private cmaWeldTypesSelect2 As Deklarit.Data.ReadWriteCommand
	Private aWeldTypesSelect2 As IDataReader

	Public Sub New()
		MyBase.New()

		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

		Init_order_Aweldtypes()
		' Order starts as an empty list, so both order strings are empty here; the Fill methods
		' rebuild them on every call, so later changes to Order take effect.
		Me.orderString = GetOrderString(Order, True)
		Me.reverseOrderString = GetOrderString(Order, False)

	End Sub
	Property Transaction() As System.Data.IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			Me.daCurrentTransaction = Value
			' Clearing the flag marks the transaction as set by the caller, so Initialize no
			' longer replaces it with the thread's slot value.
			m_TransactionFromSlot = False
		End Set
	End Property

	Property Order() As ArrayList
		Get
			Return Me.orderArray
		End Get
		Set(ByVal Value As ArrayList)
			Me.orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Example: a list holding one OrderAttribute for WeldTypeDescription, ascending, gives " ORDER
	''' BY  TM1.[WeldTypeDescription]" when AscendingOrder is True and the same text with " DESC"
	''' when it is False. An empty list gives "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim sResult As String
		Dim sSep As String
		Dim orderAttribute As avwWeldTypeDataAdapter.OrderAttribute

		sResult = ""
		sSep = ""

		If ListOrder.Count > 0 Then
			sSep = " ORDER BY "
		End If

		For Each orderAttribute In ListOrder
			If orderAttribute.OrderAttributeAscending = AscendingOrder Then
				' An entry whose direction matches AscendingOrder is written plain; any other
				' entry gets DESC, so passing False reverses every entry.
				sResult = sResult & sSep & " " & orderAttribute.OrderAttributeString
			Else
				sResult = sResult & sSep & " " & orderAttribute.OrderAttributeString & " DESC"
			End If
			sSep = ", "
		Next
		Return sResult
	End Function

	''' <summary>
	''' Always reports Passthrough; the setter discards the value.
	''' </summary>
	Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on each read, so mappings added to it are not kept.
	''' </summary>
	ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim mappings As DataTableMappingCollection
			mappings = New DataTableMappingCollection()
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Returns the tables already in the dataset without reading any schema from the database.
	''' </summary>
	Overridable Public Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	Overridable Public Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Update
		' Always throws, so rows can be read through this adapter but never written back.
		Throw New InvalidOperationException
	End Function

	''' <summary>
	''' Builds the single strType parameter on first use from the SqlClient provider factory and
	''' then caches it.
	''' </summary>
	Overridable Public Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
		If Me.fillDataParameters Is Nothing Then
			Dim dataPar As DbParameter

			Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			dataPar = factory.CreateParameter
			dataPar.ParameterName = "strType"
			dataPar.DbType = DbType.AnsiString

			Me.fillDataParameters = New DbParameter() {dataPar}
		End If
		Return Me.fillDataParameters
	End Function

	Private Sub SetFillParameters(ByVal strType As String)

		' Every call stores strType. The parameterless Fill and FillPage overloads replay the value
		' stored last.
		If Me.fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		Me.fillDataParameters(0).Value = strType
	End Sub

	''' <summary>
	''' Fills every matching row. The return value is always 0, not the number of rows added.
	''' </summary>
	Overridable Public Overloads Function Fill(ByVal dataSet As avwWeldTypeDataSet, ByVal strType As String) As Integer Implements IavwWeldTypeDataAdapter.Fill
		Initialize()


		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Me.avwWeldTypeSet = dataSet
		SetFillParameters(strType)
		Me.AV8strType = strType
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)

		Try
			' A maxRows of -1 selects the unpaged query, and the read loop never reaches that
			' count.
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Fills at most maxRows rows, skipping the first startRow matches in the current order.
	''' </summary>
	Overridable Public Overloads Function FillPage(ByVal dataSet As avwWeldTypeDataSet, ByVal strType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldTypeDataAdapter.FillPage
		Initialize()


		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Me.avwWeldTypeSet = dataSet
		SetFillParameters(strType)
		Me.AV8strType = strType
		Me.orderString = GetOrderString(Me.Order, True)
		Me.reverseOrderString = GetOrderString(Me.Order, False)

		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' Counts the rows that match strType and Filter; Order does not affect the count.
	''' </summary>
	Overridable Public Function GetRecordCount(ByVal strType As String) As Integer Implements IavwWeldTypeDataAdapter.GetRecordCount
		Dim iResult As Integer
		Try
			Initialize()
			SetFillParameters(strType)
			iResult = GetInternalRecordCount(strType)
		Finally
			Cleanup()
		End Try
		Return iResult
	End Function

	Private Function GetInternalRecordCount(ByVal strType As String) As Integer
		Me.connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		' Built the same way as the WHERE clause in executePrivate, so the count agrees with what
		' the paged query can return. When Filter was never set, filterString is Nothing and
		' concatenates as empty text.
		Dim sFilterCond As String = " WHERE " & filterString & "  TM1.[WeldTypeDescription] like '%' + @strType + '%'"
		scmdbuf = "SELECT COUNT(*) FROM [aWeldTypes] TM1" & sFilterCond & "  "

		cmaWeldTypesSelect1 = connDefault.GetCommand(scmdbuf, False)
		If cmaWeldTypesSelect1.IDbCommand.Parameters.Count = 0 Then cmaWeldTypesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", System.Data.DbType.AnsiString, 250))
		' The trimmed text is padded with '%' up to the 250-character parameter size; in a SQL
		' Server LIKE pattern, trailing '%' characters match anything, so the padding does not
		' narrow the match.
		lV8strType = StringUtil.PadRight(StringUtil.RTrim(strType), 250, "%")
		cmaWeldTypesSelect1.SetParameter(0, lV8strType)
		cmaWeldTypesSelect1.ErrorMask = cmaWeldTypesSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoDataFound
		aWeldTypesSelect1 = cmaWeldTypesSelect1.FetchData()

		' A NULL count is treated as zero rows.
		If aWeldTypesSelect1.IsDBNull(0) Then
			Me.m_RecordCount = 0
		Else
			Me.m_RecordCount = aWeldTypesSelect1.GetInt32(0)
		End If
		aWeldTypesSelect1.Close()
		Return Me.m_RecordCount

	End Function

	''' <summary>
	''' A typed dataset is filled directly. Any other DataSet gets a new typed set filled and merged
	''' into it. Both routes replay the stored search text, so one of the overloads that take
	''' strType must have run first.
	''' </summary>
	Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwWeldTypeDataAdapter.Fill
		Me.avwWeldTypeSet = TryCast(dataSet, avwWeldTypeDataSet)

		If Not Me.avwWeldTypeSet Is Nothing Then
			Return Fill(Me.avwWeldTypeSet)
		Else
			Me.avwWeldTypeSet = New avwWeldTypeDataSet
			Fill(Me.avwWeldTypeSet)
			dataSet.Merge(Me.avwWeldTypeSet)
		End If
		Return 0
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldTypeDataAdapter.FillPage
		Me.avwWeldTypeSet = TryCast(dataSet, avwWeldTypeDataSet)
		If Not Me.avwWeldTypeSet Is Nothing Then
			Return FillPage(Me.avwWeldTypeSet, startRow, maxRows)
		Else
			Me.avwWeldTypeSet = New avwWeldTypeDataSet
			FillPage(Me.avwWeldTypeSet, startRow, maxRows)
			dataSet.Merge(Me.avwWeldTypeSet)
		End If
		Return 0
	End Function

	Public Overridable Overloads Function Fill(ByVal dataSet As avwWeldTypeDataSet) As Integer Implements IavwWeldTypeDataAdapter.Fill
		' Throws ArgumentException when no search text has been stored yet.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			Fill(dataSet, fillDataParameters(0).Value.ToString)
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	Public Overridable Overloads Function FillPage(ByVal dataSet As avwWeldTypeDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldTypeDataAdapter.FillPage
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
		Else
			Throw New ArgumentException
		End If
		Return 0
	End Function

	''' <summary>
	''' Builds one of three queries: the full list, the first page, or a later page. It then copies
	''' each row into the dataset until maxRows rows have been added or the reader runs out.
	''' </summary>
	Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)


		m_WhereString = " WHERE " & filterString & "  TM1.[WeldTypeDescription] like '%' + @strType + '%'"
		If maxRows >= 0 Then
			Dim pageOrder As String = Me.orderString
			' Paging needs a fixed order, so WeldTypeID is used when Order is empty.
			If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[WeldTypeID]"
			If startRow = 0 Then
				' The first page needs no skipping; TOP maxRows with the page order is enough.
				scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[WeldTypeID], TM1.[WeldTypeDescription] FROM [aWeldTypes] TM1" & m_WhereString & "" & pageOrder & ""
			Else
				' m_WhereString was just built with a WHERE clause, so this always takes the AND
				' branch.
				If m_WhereString.TrimEnd(CChar(" ")) = "".TrimEnd(CChar(" ")) Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				Dim nonFilteredCount As Integer
				' Uses the same search text as the page query, so the count matches the rows the
				' page can reach.
				nonFilteredCount = GetInternalRecordCount(AV8strType)

				' Example with 25 matching rows: startRow 20 and maxRows 10 give 5, because fewer
				' than 30 rows exist but 20 do. With startRow 30 the count is 0, and the method
				' returns without querying and adds no rows.
				m_TopRowCount = CType(IIf(nonFilteredCount >= startRow + maxRows, maxRows, IIf(nonFilteredCount >= startRow, nonFilteredCount - startRow, 0)), Integer)
				If m_TopRowCount = 0 Then
					Exit Sub
				End If

				' For later pages, the innermost NOT IN removes the first startRow IDs in
				' pageOrder order. The middle TOP then takes the next maxRows, and the outer
				' query restores the ordering. All three levels must use the same pageOrder.
				scmdbuf = "SELECT TM1.[WeldTypeID], TM1.[WeldTypeDescription] FROM [aWeldTypes] TM1 WHERE TM1.[WeldTypeID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[WeldTypeID]  FROM [aWeldTypes] TM1" & m_WhereString & "" & sWhereSep & "TM1.[WeldTypeID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[WeldTypeID]  FROM [aWeldTypes] TM1" & m_WhereString & "" & pageOrder & ")" & pageOrder & ")" & pageOrder & ""
			End If
		Else
			' Unpaged: every matching row, in Order, or in the database's default order when Order
			' is empty.
			scmdbuf = "SELECT TM1.[WeldTypeID], TM1.[WeldTypeDescription] FROM [aWeldTypes] TM1" & m_WhereString & "" & Me.orderString & " "
		End If
		cmaWeldTypesSelect2 = connDefault.GetCommand(scmdbuf, False)
		If cmaWeldTypesSelect2.IDbCommand.Parameters.Count = 0 Then cmaWeldTypesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", System.Data.DbType.AnsiString, 250))

		lV8strType = StringUtil.PadRight(StringUtil.RTrim(AV8strType), 250, "%")
		cmaWeldTypesSelect2.SetParameter(0, lV8strType)
		cmaWeldTypesSelect2.ErrorMask = cmaWeldTypesSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoDataFound
		aWeldTypesSelect2 = cmaWeldTypesSelect2.FetchData()

		Dim nextRow As Integer
		nextRow = 0
		' Each row is read before Read is called, so the first row is the one FetchData is
		' positioned on. With maxRows of -1 the count never stops the loop.
		Do While cmaWeldTypesSelect2.HasMoreRows AndAlso Not nextRow = maxRows

			m_WeldTypeID = dsDefault.Db.GetInt64(aWeldTypesSelect2, 0, Me.m__WeldTypeIDIsNull)
			m_WeldTypeDescription = dsDefault.Db.GetString(aWeldTypesSelect2, 1, Me.m__WeldTypeDescriptionIsNull)
			rowaWeldTypes = Me.avwWeldTypeSet.aWeldTypes.NewaWeldTypesRow

			' DBNull is stored when the column was NULL, so the typed row never receives the
			' placeholder 0 or "".
			rowaWeldTypes("WeldTypeID") = IIf(Me.m__WeldTypeIDIsNull, System.Convert.DBNull, m_WeldTypeID)
			rowaWeldTypes("WeldTypeDescription") = IIf(Me.m__WeldTypeDescriptionIsNull, System.Convert.DBNull, m_WeldTypeDescription)
			Me.AddRowAweldtypes()
			nextRow = nextRow + 1
			cmaWeldTypesSelect2.HasMoreRows = aWeldTypesSelect2.Read()

		Loop
		aWeldTypesSelect2.Close()
		' Releases the DataStore as soon as the rows are copied; the calling Fill runs Cleanup
		' again in its Finally block.
		Cleanup()

	End Sub
	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	Private Sub AddRowAweldtypes()
		Me.avwWeldTypeSet.aWeldTypes.AddaWeldTypesRow(Me.rowaWeldTypes)
		' Marks the new row as Unchanged, so the dataset does not treat it as a pending insert.
		Me.rowaWeldTypes.AcceptChanges()
	End Sub


	Public Property Filter() As String Implements IavwWeldTypeDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			' Stores the raw condition and, through QueryHelper, the text that is placed right
			' before the LIKE condition in each later WHERE clause.
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Private Sub Init_order_Aweldtypes()
		Me.Order = New ArrayList
	End Sub

	''' <summary>
	''' One sort key for Order: an attribute, a direction, and its column text taken from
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

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return attributeNames(attribute)
	End Function

	''' <summary>
	''' Resets the per-call scratch fields so that nothing from an earlier call leaks into the SQL
	''' or the rows.
	''' </summary>
	Private Sub Initialize()

		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
		AV8strType = ""
		scmdbuf = ""
		m_WhereString = ""
		lV8strType = ""
		m_RecordCount = 0
		sWhereSep = ""
		m_TopRowCount = 0

		Me.m__WeldTypeIDIsNull = False
		m_WeldTypeID = 0
		Me.m__WeldTypeDescriptionIsNull = False
		m_WeldTypeDescription = ""
		' With no explicit Transaction, the one stored in the thread's named data slot is used,
		' read again on each call, so calls join a transaction opened on the same thread.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			' Must follow the assignment above, because the Transaction setter clears this flag.
			m_TransactionFromSlot = True
		End If
	End Sub
End Class
