' Reads the welds of one spool from the aWelds table into the aWelds table of an avwWeldsDataSet,
' through IDataAdapter as a read-only adapter whose Update always throws. Each Fill, FillPage or
' GetRecordCount call runs Initialize first, which resets the per-call fields and picks the
' transaction, then opens a connection from the DataStore and stores the spool ID and active flag.
' Fill and FillPage then rebuild the ORDER BY text from Order, and executePrivate builds and runs
' the SELECT and copies every fetched row into the data set. Cleanup disposes the DataStore at the
' end. The connection, commands, readers and per-column values live in instance fields, so calls
' on one instance must not overlap.
Option Strict On
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Text

Imports DeKlarit
Imports Deklarit.Data
Imports Deklarit.Xml
Imports Deklarit.Utils
Imports System.Collections
Imports System.Resources
Imports System.Reflection
Imports System.Data.Common


Public Class avwWeldsDataAdapter
	Implements System.Data.IDataAdapter, Global.RalroLix.IavwWeldsDataAdapter
	Dim avwWeldsSet As avwWeldsDataSet

	' Current transaction
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when the current transaction was read from the thread slot by Initialize rather than
	''' set by a caller.
	''' </summary>
	Private m_TransactionFromSlot As Boolean

	''' <summary>
	''' Setting a transaction here clears the slot flag, so Initialize keeps this transaction
	''' instead of reading the thread slot again.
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
	''' filterCondition keeps the text as given to Filter. filterString keeps the form that is
	''' placed straight after WHERE in both the count query and the fill query.
	''' </summary>
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList

	Public Property Order() As ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As ArrayList) 
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' For each attribute the text gets " DESC" whenever its own direction differs from
	''' AscendingOrder. Passing False therefore flips every attribute: with the default list of
	''' WeldOrder ascending, True gives " ORDER BY  TM1.[WeldOrder]" and False gives " ORDER BY
	''' TM1.[WeldOrder] DESC". An empty list gives "", so no ORDER BY clause is added.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim Order As String =  ""
		Dim separator As String =  ""
		Dim thisAttribute As OrderAttribute
		If (ListOrder.Count > 0) Then
			separator =  " ORDER BY "
		End If
		Dim oneAttribute As Object
		For Each oneAttribute in ListOrder
			thisAttribute = DirectCast(oneAttribute, OrderAttribute)
			If (thisAttribute.OrderAttributeAscending = AscendingOrder) Then
				Order =  Order & separator & " " & thisAttribute.OrderAttributeString
			Else
				Order =  Order & separator & " " & thisAttribute.OrderAttributeString & " DESC"
			End If
			' Only the first attribute is preceded by " ORDER BY "; each later one is joined with
			' a comma.
			separator =  ", "
		Next
		Return Order

	End Function

	Private fillDataParameters() As DbParameter
	Dim rowaWelds As avwWeldsDataSet.aWeldsRow
	''' <summary>
	''' AV8lngSpoo and AV9blnIsAc hold the spool ID and active flag that executePrivate binds to its
	''' query. Initialize resets them, and the Fill methods set them afterwards.
	''' </summary>
	Private AV8lngSpoo As Integer
	Dim m_RecordCount As Integer

	Dim m_WeldOrder As Integer

	Private m_WeldID As Long
	Private m_WeldPart1ID As Long
	Private m_WeldPart2ID As Long
	Private m_WeldProcedureID As Long
	Private m_WeldTypeID As Long
	Private m_SpoolID As Long
	Private scmdbuf As String
	Private m_WhereString As String
	Private sWhereSep As String
	Dim m_WeldDate As DateTime
	Dim AV9blnIsAc As Boolean

	''' <summary>
	''' Each IsNull flag is filled by the matching ds.Db getter in executePrivate and decides
	''' whether that column is stored as DBNull.
	''' </summary>
	Dim m__WeldIDIsNull As Boolean
	Dim m__WeldNumberIsNull As Boolean
	Dim m__WeldDateIsNull As Boolean
	Dim m__WeldPart1IDIsNull As Boolean
	Dim m__WeldPart1DescriptionIsNull As Boolean
	Dim m__WeldPart2IDIsNull As Boolean
	Dim m__WeldPart2DescriptionIsNull As Boolean
	Dim m__WeldProcedureIDIsNull As Boolean
	Dim m__WeldTypeIDIsNull As Boolean
	Dim m__SpoolIDIsNull As Boolean
	Dim m__WeldOrderIsNull As Boolean
	Dim m__WeldIsActiveIsNull As Boolean
	Dim m_WeldIsActive As Boolean
	Dim m_WeldNumber As String
	Dim m_WeldPart1Description As String
	Dim m_WeldPart2Description As String

	Private ds as Deklarit.Data.DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaWeldsSelect1 As Deklarit.Data.ReadWriteCommand
	Private aWeldsSelect1 As IDataReader
	Private cmaWeldsSelect2 As Deklarit.Data.ReadWriteCommand
	Private aWeldsSelect2 As IDataReader

	''' <summary>
	''' Indexed by the ordinal of the Attribute enum, so its entries must stay in the same order as
	''' the enum members.
	''' </summary>
	Private Shared attributeNames As String() = new String() {"TM1.[WeldID]", "TM1.[WeldNumber]", "TM1.[WeldDate]", "TM1.[WeldPart1ID]", "TM1.[WeldPart1Description]", "TM1.[WeldPart2ID]", "TM1.[WeldPart2Description]", "TM1.[WeldProcedureID]", "TM1.[WeldTypeID]", "TM1.[SpoolID]", "TM1.[WeldOrder]", "TM1.[WeldIsActive]"}
	Public Sub New()
		MyBase.New()
		' The DataStore is created once per instance with the SQL Server 2005 handler and the same
		' slot name that Initialize reads transactions from.
		ds = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		' Sets the default order, WeldOrder ascending, before the two order strings are first
		' built from it.
		Init_order_Awelds
		orderString = GetOrderString(Me.Order,  True)
		reverseOrderString = GetOrderString(Me.Order,  False)
	End Sub

	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			' The getter always returns Passthrough, and the setter discards its value.
			MissingMappingAction =  System.Data.MissingMappingAction.Passthrough
		End Get
		Set ( _
				ByVal Value As MissingMappingAction _
			)
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			MissingSchemaAction =  System.Data.MissingSchemaAction.Ignore
		End Get
		Set ( _
				ByVal Value As MissingSchemaAction _
			)
		End Set
	End Property

	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			' A new empty collection is returned on every call, so mappings added by a caller are
			' not kept.
			Dim mappings As ITableMappingCollection = New DataTableMappingCollection()
			Return mappings
		End Get
	End Property

	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
		Dim dTableList() as DataTable
		' A data set with no tables gives ReDim(-1), which is an empty array. The tables already
		' in the data set are returned, and no schema is read from the database.
		ReDim dTableList(dataSet.Tables.Count - 1)

		dataSet.Tables.CopyTo(dTableList, 0)

		Return dTableList

	End Function

	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
		Throw new InvalidOperationException()
	End Function


	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
		' The two parameters are created on first use through the SqlClient provider factory and
		' are reused afterwards. Their Value stays empty until SetFillParameters assigns it.
		If fillDataParameters is Nothing then
			Dim prov As System.Data.Common.DbProviderFactory
			prov =  System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim p0 As DbParameter = prov.CreateParameter
			p0.ParameterName =  "lngSpoolID"
			p0.DbType =  DbType.Int32
			Dim p1 As DbParameter = prov.CreateParameter
			p1.ParameterName =  "blnIsActive"
			p1.DbType =  DbType.Boolean
			fillDataParameters = New DbParameter() {p0, p1}
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' The parameter-less Fill and FillPage overloads later read the last spool ID and flag back
	''' from these parameters.
	''' </summary>
	Private Sub SetFillParameters(ByVal lngSpoolID As Integer, ByVal blnIsActive As Boolean)
		If fillDataParameters is Nothing then
			GetFillParameters
		End If
		fillDataParameters(0).Value =  lngSpoolID
		fillDataParameters(1).Value =  blnIsActive
	End Sub

	Public Overridable Function Fill(ByVal dataSet As avwWeldsDataSet, ByVal lngSpoolID As Integer, ByVal blnIsActive As Boolean) As Integer Implements IavwWeldsDataAdapter.Fill
		' Initialize must run before AV8lngSpoo and AV9blnIsAc are assigned, since it resets them
		' to 0 and False.
		Initialize
		connDefault = ds.GetReadWriteConnection(daCurrentTransaction)

		avwWeldsSet = dataSet

		SetFillParameters(lngSpoolID, blnIsActive)
		AV8lngSpoo = lngSpoolID

		AV9blnIsAc = blnIsActive
		' The order strings are rebuilt on each call, so a list assigned to Order after
		' construction takes effect here.
		orderString = GetOrderString(Me.Order,  True)
		reverseOrderString = GetOrderString(Me.Order,  False)
		Try
			' A maxRows of -1 means no limit: executePrivate then uses the plain SELECT, and its
			' loop never reaches iCount = -1, so every row is read.
			executePrivate(0, -1)
		Finally
			Cleanup
		End Try
		' Returns 0 whatever the number of rows loaded.
		Return 0 
	End Function

	Public Overridable Function FillPage(ByVal dataSet As avwWeldsDataSet, ByVal lngSpoolID As Integer, ByVal blnIsActive As Boolean, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldsDataAdapter.FillPage
		Initialize
		connDefault = ds.GetReadWriteConnection(daCurrentTransaction)

		avwWeldsSet = dataSet

		SetFillParameters(lngSpoolID, blnIsActive)
		AV8lngSpoo = lngSpoolID

		AV9blnIsAc = blnIsActive
		orderString = GetOrderString(Me.Order,  True)
		reverseOrderString = GetOrderString(Me.Order,  False)
		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup
		End Try
		Return 0 
	End Function

	Public Overridable Function GetRecordCount(ByVal lngSpoolID As Integer, ByVal blnIsActive As Boolean) As Integer Implements IavwWeldsDataAdapter.GetRecordCount
		Try
			Initialize
			SetFillParameters(lngSpoolID, blnIsActive)
			Return GetInternalRecordCount(lngSpoolID, blnIsActive)
		Finally
			Cleanup
		End Try
	End Function


	Private Function GetInternalRecordCount(ByVal lngSpoolID As Integer, ByVal blnIsActive As Boolean) As Integer
		' The count query has no ORDER BY and ignores the Order list.
		connDefault = ds.GetReadWriteConnection(daCurrentTransaction)
		' The count uses the spool and active flag and the Filter condition, as the fill does.
		Dim strWhere As String =  " WHERE " & filterString & "  (TM1.[SpoolID] = @lngSpoolID) AND (TM1.[WeldIsActive] = @blnIsActive)"
		scmdbuf =  "SELECT COUNT(*) FROM [aWelds] TM1" & strWhere & "  " 
		cmaWeldsSelect1 = connDefault.GetCommand(scmdbuf, false)
		' Parameters are added only while the command has none, so a command that already carries
		' them never gets them twice.
		If cmaWeldsSelect1.IDbCommand.Parameters.Count = 0 Then
			cmaWeldsSelect1.IDbCommand.Parameters.Add(ds.GetDbParameter("@lngSpoolID", DbType.Int32))
			cmaWeldsSelect1.IDbCommand.Parameters.Add(ds.GetDbParameter("@blnIsActive", DbType.Boolean))
		End If

		cmaWeldsSelect1.SetParameter(0, lngSpoolID)
		cmaWeldsSelect1.SetParameter(1, blnIsActive)

		cmaWeldsSelect1.ErrorMask = cmaWeldsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoRecord
		aWeldsSelect1 = cmaWeldsSelect1.FetchData 
		' A NULL count is reported as 0.
		If aWeldsSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aWeldsSelect1.GetInt32(0)
		End If
		aWeldsSelect1.Close
		return m_RecordCount 
	End Function

' <summary>
' Fills a <see cref="DataSet"/> with values from a data source using the 
' <see cref="IDataAdapter"/> interface.
' </summary>
'<param name="dataSet">The <see cref="DataSet"/> to fill with values from the data 
' source.  </param>

	Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IDataAdapter.Fill
		' A typed set is filled directly. Any other DataSet gets a new typed set filled and merged
		' into it, and 0 is returned.
		avwWeldsSet = TryCast(dataSet , avwWeldsDataSet)
		If (Not avwWeldsSet Is Nothing)	Then
			Return Fill(avwWeldsSet)
		Else
			avwWeldsSet = New avwWeldsDataSet()
			Fill(avwWeldsSet)
			dataSet.Merge(avwWeldsSet)
			Return 0
		End If
	End Function

	Private Function Fill1(ByVal dataSet As System.Data.DataSet) As Integer Implements IavwWeldsDataAdapter.Fill
		Return Fill(dataSet)
	End Function

	Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldsDataAdapter.FillPage
		avwWeldsSet = TryCast(dataSet , avwWeldsDataSet)
		If (Not avwWeldsSet Is Nothing)	Then
			Return FillPage(avwWeldsSet, startRow, maxRows)
		Else
			avwWeldsSet = New avwWeldsDataSet()
			FillPage(avwWeldsSet, startRow, maxRows)
			dataSet.Merge(avwWeldsSet)
			Return 0
		End If
	End Function

	Public Overridable Function Fill(ByVal dataSet As avwWeldsDataSet) As Integer Implements IavwWeldsDataAdapter.Fill
		' Replays the spool ID and flag saved by the last SetFillParameters call, parsing them
		' back from text. It throws ArgumentException if no such call has stored values yet.
		If (Not fillDataParameters is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing) Then
			Return Fill(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString()), Boolean.Parse(fillDataParameters(1).Value.ToString()))
		Else
			Throw New ArgumentException()
		End If
	End Function

	Public Overridable Function FillPage(ByVal dataSet As avwWeldsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldsDataAdapter.FillPage
		If (Not fillDataParameters is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing) Then
			Return FillPage(dataSet, Integer.Parse(fillDataParameters(0).Value.ToString()), Boolean.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If
	End Function

	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer) 
		Dim iCount As Integer
		' When Filter was never set, filterString is Nothing, which & treats as empty, so only the
		' spool and active conditions remain.
		m_WhereString = " WHERE " & filterString & "  (TM1.[SpoolID] = @lngSpoolID) AND (TM1.[WeldIsActive] = @blnIsActive)"
		' Three query forms. maxRows of 0 or more with startRow 0 uses TOP maxRows. maxRows of 0
		' or more with a later start uses a ROW_NUMBER page. A negative maxRows uses the
		' unrestricted SELECT.
		If ( (maxRows >= 0) ) Then
			If ( startRow = 0 ) Then
				scmdbuf =  "SELECT TOP " & maxRows.ToString() & "  TM1.[WeldID], TM1.[WeldNumber], TM1.[WeldDate], TM1.[WeldPart1ID], TM1.[WeldPart1Description], TM1.[WeldPart2ID], TM1.[WeldPart2Description], TM1.[WeldProcedureID], TM1.[WeldTypeID], TM1.[SpoolID], TM1.[WeldOrder], TM1.[WeldIsActive]  FROM [aWelds] TM1" & m_WhereString & "" & orderString & ""
			Else
				If String.Compare(m_WhereString.TrimEnd(" "C), "", false, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
					sWhereSep = " WHERE "
				Else
					sWhereSep = " AND "
				End If
				' Rows are numbered in the order given by orderString, and the page is selected by
				' number. For example, startRow 20 and maxRows 10 give BETWEEN 21 AND 30. A
				' maxRows of 0 here gives an empty range such as BETWEEN 21 AND 20.
				scmdbuf = " SELECT * FROM ( SELECT  TM1.[WeldID], TM1.[WeldNumber], TM1.[WeldDate], TM1.[WeldPart1ID], TM1.[WeldPart1Description], TM1.[WeldPart2ID], TM1.[WeldPart2Description], TM1.[WeldProcedureID], TM1.[WeldTypeID], TM1.[SpoolID], TM1.[WeldOrder], TM1.[WeldIsActive], ROW_NUMBER() OVER " & " ( " & orderString & " ) AS DK_PAGENUM " & "  FROM [aWelds] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow+1).ToString() & " AND " & (startRow+maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else
			scmdbuf =  "SELECT TM1.[WeldID], TM1.[WeldNumber], TM1.[WeldDate], TM1.[WeldPart1ID], TM1.[WeldPart1Description], TM1.[WeldPart2ID], TM1.[WeldPart2Description], TM1.[WeldProcedureID], TM1.[WeldTypeID], TM1.[SpoolID], TM1.[WeldOrder], TM1.[WeldIsActive] FROM [aWelds] TM1" & m_WhereString & "" & orderString & " "
		End If
		cmaWeldsSelect2 = connDefault.GetCommand(scmdbuf, false)
		If cmaWeldsSelect2.IDbCommand.Parameters.Count = 0 Then
			cmaWeldsSelect2.IDbCommand.Parameters.Add(ds.GetDbParameter("@lngSpoolID", DbType.Int32))
			cmaWeldsSelect2.IDbCommand.Parameters.Add(ds.GetDbParameter("@blnIsActive", DbType.Boolean))
		End If

		' The parameters are bound from the AV fields set by Fill or FillPage, not from
		' fillDataParameters.
		cmaWeldsSelect2.SetParameter(0, AV8lngSpoo)
		cmaWeldsSelect2.SetParameter(1, AV9blnIsAc)

		cmaWeldsSelect2.ErrorMask = cmaWeldsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoRecord
		aWeldsSelect2 = cmaWeldsSelect2.FetchData 
		iCount = 0
		' Columns are read before the first Read call, so the loop relies on FetchData having
		' positioned the reader and set HasMoreRows. The iCount test also caps the rows copied at
		' maxRows.
		While (cmaWeldsSelect2.HasMoreRows AndAlso iCount <> maxRows)
			' Column indexes 0 to 11 follow the column order of the SELECT lists above. Each
			' getter reports through its last argument whether the value was NULL.
			m_WeldID = ds.Db.GetInt64(aWeldsSelect2, 0, m__WeldIDIsNull)
			m_WeldNumber = ds.Db.GetString(aWeldsSelect2, 1, m__WeldNumberIsNull)
			m_WeldDate = ds.Db.GetDateTime(aWeldsSelect2, 2, m__WeldDateIsNull)
			m_WeldPart1ID = ds.Db.GetInt64(aWeldsSelect2, 3, m__WeldPart1IDIsNull)
			m_WeldPart1Description = ds.Db.GetString(aWeldsSelect2, 4, m__WeldPart1DescriptionIsNull)
			m_WeldPart2ID = ds.Db.GetInt64(aWeldsSelect2, 5, m__WeldPart2IDIsNull)
			m_WeldPart2Description = ds.Db.GetString(aWeldsSelect2, 6, m__WeldPart2DescriptionIsNull)
			m_WeldProcedureID = ds.Db.GetInt64(aWeldsSelect2, 7, m__WeldProcedureIDIsNull)
			m_WeldTypeID = ds.Db.GetInt64(aWeldsSelect2, 8, m__WeldTypeIDIsNull)
			m_SpoolID = ds.Db.GetInt64(aWeldsSelect2, 9, m__SpoolIDIsNull)
			m_WeldOrder = ds.Db.GetInt32(aWeldsSelect2, 10, m__WeldOrderIsNull)
			m_WeldIsActive = ds.Db.GetBoolean(aWeldsSelect2, 11, m__WeldIsActiveIsNull)

			rowaWelds = avwWeldsSet.aWelds.NewaWeldsRow
			' IIf stores DBNull for a NULL column in place of the default value the getter
			' returned.
			rowaWelds("WeldID") = IIf(m__WeldIDIsNull, System.Convert.DBNull, m_WeldID)
			rowaWelds("WeldNumber") = IIf(m__WeldNumberIsNull, System.Convert.DBNull, m_WeldNumber)
			rowaWelds("WeldDate") = IIf(m__WeldDateIsNull, System.Convert.DBNull, m_WeldDate)
			rowaWelds("WeldPart1ID") = IIf(m__WeldPart1IDIsNull, System.Convert.DBNull, m_WeldPart1ID)
			rowaWelds("WeldPart1Description") = IIf(m__WeldPart1DescriptionIsNull, System.Convert.DBNull, m_WeldPart1Description)
			rowaWelds("WeldPart2ID") = IIf(m__WeldPart2IDIsNull, System.Convert.DBNull, m_WeldPart2ID)
			rowaWelds("WeldPart2Description") = IIf(m__WeldPart2DescriptionIsNull, System.Convert.DBNull, m_WeldPart2Description)
			rowaWelds("WeldProcedureID") = IIf(m__WeldProcedureIDIsNull, System.Convert.DBNull, m_WeldProcedureID)
			rowaWelds("WeldTypeID") = IIf(m__WeldTypeIDIsNull, System.Convert.DBNull, m_WeldTypeID)
			rowaWelds("SpoolID") = IIf(m__SpoolIDIsNull, System.Convert.DBNull, m_SpoolID)
			rowaWelds("WeldOrder") = IIf(m__WeldOrderIsNull, System.Convert.DBNull, m_WeldOrder)
			rowaWelds("WeldIsActive") = IIf(m__WeldIsActiveIsNull, System.Convert.DBNull, m_WeldIsActive)
			AddRowAwelds
			iCount = iCount + 1
			cmaWeldsSelect2.HasMoreRows = aWeldsSelect2.Read
		End While
		aWeldsSelect2.Close
		' The DataStore is disposed here, and again by the Cleanup in the caller's Finally block.
		Cleanup
	End Sub

	Protected sub Cleanup
		ds.Dispose
	End sub
	Private Sub AddRowAwelds
		avwWeldsSet.aWelds.AddaWeldsRow(rowaWelds)
		' AcceptChanges marks the loaded row as Unchanged, so the data set does not report it as a
		' pending insert.
		rowaWelds.AcceptChanges
	End Sub

	Public Property [Filter]() As String Implements IavwWeldsDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set ( _
				ByVal Value As String _
			)
			filterCondition = Value
			' The stored filter form is what both generated queries place straight after WHERE.
			filterString = DeKlarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	Private Sub Init_order_Awelds
		Me.Order = New ArrayList()
		Me.Order.Add(New OrderAttribute(avwWeldsDataAdapter.Attribute.WeldOrder,  True))
	End Sub

	Public Enum Attribute
		WeldID
		WeldNumber
		WeldDate
		WeldPart1ID
		WeldPart1Description
		WeldPart2ID
		WeldPart2Description
		WeldProcedureID
		WeldTypeID
		SpoolID
		WeldOrder
		WeldIsActive
	End Enum
	''' <summary>
	''' Holds one ORDER BY entry: the attribute, its direction and its column text looked up from
	''' attributeNames by the enum ordinal. The one-argument constructor defaults to ascending.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As avwWeldsDataAdapter.Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal attributeName As avwWeldsDataAdapter.Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = avwWeldsDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
		End Sub
		Public Sub New(ByVal attributeName As avwWeldsDataAdapter.Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = avwWeldsDataAdapter.attributeNames(CInt(Me.OrderAttributeName))
		End Sub
	End Class
	Public Shared Function GetAttributeName(ByVal attribute As avwWeldsDataAdapter.Attribute) As String
		Return attributeNames(CInt(attribute))
	End Function

	''' <summary>
	''' Resets the spool, flag, query text, count and every column value and null flag to its
	''' default before each operation, so nothing from a previous call is carried over.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
		Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
		AV8lngSpoo = 0
		AV9blnIsAc = false
		scmdbuf =  ""
		m_WhereString =  ""
		m_RecordCount =  0
		sWhereSep =  ""
		m__WeldIDIsNull = false 
		m_WeldID =  0
		m__WeldNumberIsNull = false 
		m_WeldNumber =  ""
		m__WeldDateIsNull = false 
		m_WeldDate =  DateTime.MinValue
		m__WeldPart1IDIsNull = false 
		m_WeldPart1ID =  0
		m__WeldPart1DescriptionIsNull = false 
		m_WeldPart1Description =  ""
		m__WeldPart2IDIsNull = false 
		m_WeldPart2ID =  0
		m__WeldPart2DescriptionIsNull = false 
		m_WeldPart2Description =  ""
		m__WeldProcedureIDIsNull = false 
		m_WeldProcedureID =  0
		m__WeldTypeIDIsNull = false 
		m_WeldTypeID =  0
		m__SpoolIDIsNull = false 
		m_SpoolID =  0
		m__WeldOrderIsNull = false 
		m_WeldOrder =  0
		m__WeldIsActiveIsNull = false 
		m_WeldIsActive =  false
		' A transaction set through the Transaction property is kept. A missing one, or one that
		' came from the slot last time, is replaced by the slot's current value, which may itself
		' be Nothing.
		if Me.Transaction is nothing OrElse m_TransactionFromSlot then
			' With no transaction set, the one stored in the thread's named slot is used, read
			' again on each call, under the same slot name the DataStore was built with.
			Me.Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			m_TransactionFromSlot = True
		end if
	End Sub

End Class
