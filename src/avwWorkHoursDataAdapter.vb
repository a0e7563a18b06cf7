' Loads work-hour rows, each joined to its charge-type description, from SQL Server into the
' aWorkHours table of a typed dataset. Rows can be filtered by job id and sorted by a
' caller-supplied list of OrderAttribute entries. Each Fill, FillPage or GetRecordCount call runs
' Initialize to reset per-call fields and pick up the transaction, then takes a connection from
' the DataStore built in the constructor and builds the SQL text. The store is released through
' Cleanup in a Finally block. executePrivate picks a plain, TOP or ROW_NUMBER query from the
' paging arguments and copies each record into a new data row, which is added and accepted. The
' job id is kept in a cached one-entry parameter array, so overloads without a job id reuse the
' last one, and Update only throws.
#Region "Imports"
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Collections
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils
#End Region

Public Class avwWorkHoursDataAdapter
	Implements System.Data.IDataAdapter, IavwWorkHoursDataAdapter



	' ############################################
	' begin section aWorkHours data fields
	' ############################################

	Private avwWorkHoursSet As avwWorkHoursDataSet
	''' <summary>
	''' Transaction used for every connection this adapter opens. When it is Nothing, or was last
	''' taken from the thread slot, Initialize refreshes it from the slot on each call.
	''' </summary>
	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction came from the thread data slot rather than the Transaction
	''' setter. The setter clears it, so an explicitly set value is kept.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Property Transaction() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

	Dim filterCondition, filterString, filterStringCond As String
	Dim orderString, reverseOrderString As String
	''' <summary>
	''' List of OrderAttribute entries behind the Order property; the constructor starts it empty.
	''' </summary>
	Dim orderArray As ArrayList
	''' <summary>
	''' One-entry parameter array holding the last job id. GetFillParameters creates it lazily and
	''' it lives as long as the adapter, so overloads without a job id reuse it.
	''' </summary>
	Dim fillDataParameters() As DbParameter

	Private rowaWorkHours As avwWorkHoursDataSet.aWorkHoursRow

	Private m_RecordCount As Integer
	''' <summary>
	''' Job id filter read by executePrivate. Initialize sets it to zero, so Fill and FillPage must
	''' assign it after calling Initialize; zero means no JobID filter.
	''' </summary>
	Private AV8lngJobI As Long
	Private m_WorkHourID As Long
	Private m_ChargeTypeID As Long
	Private m_JobID As Long
	Private m_WorkHourQuantity As Decimal
	Private scmdbuf As String
	Private sWhereString As String
	Private m_WhereString As String
	Private sDynOrderString As String
	Private sDynRevOrderString As String
	Private sWhereSep As String
	Private m_WorkHourDate As DateTime
	''' <summary>
	''' Null flags set by the dsDefault.Db getters for the current record; executePrivate turns a
	''' set flag into DBNull in the data row.
	''' </summary>
	Dim m__WorkHourIDIsNull As Boolean
	Dim m__WorkHourDateIsNull As Boolean
	Dim m__WorkHourTaskIsNull As Boolean
	Dim m__ChargeTypeDescriptionIsNull As Boolean
	Dim m__WorkHourQuantityIsNull As Boolean
	Dim m__WorkHourNameIsNull As Boolean
	Dim m__ChargeTypeIDIsNull As Boolean
	Dim m__JobIDIsNull As Boolean
	Private m_WorkHourTask As String

	Private m_ChargeTypeDescription As String

	Private m_WorkHourName As String
   Private dsDefault As DataStore

   Private resourceManager As System.Resources.ResourceManager
   Private resourceManagerTables As System.Resources.ResourceManager


   Private connDefault As ReadWriteConnection
   Private cmaWorkHoursSelect1 As ReadWriteCommand
   Private aWorkHoursSelect1 As System.Data.IDataReader
   Private cmaWorkHoursSelect2 As ReadWriteCommand
   Private aWorkHoursSelect2 As System.Data.IDataReader

	' ############################################
	' end aWorkHours section data fields
   ' ############################################

   Public Sub New()
     ' DataStore built once per adapter with the SQL Server 2005 handler and the configured
     ' connection string. Every fill and count opens its connection through it.
     dsDefault = New DataStore( _
      New Deklarit.Data.SqlServer2005Handler(), _
      "System.Data.SqlClient", _
      Configuration.ConnectionString, _
      DeklaritTransaction.TransactionSlotName)
     Init_order_Aworkhours()
     ' Order is empty at this point, so both strings start as "". Fill and FillPage recompute
     ' them, so changes made to Order after construction still apply.
     orderString = GetOrderString(Order, True)
     reverseOrderString = GetOrderString(Order, False)
   End Sub

#Region "Order code"

       ''' <summary>
       ''' One sort key: a column chosen from Attribute plus its direction. The SQL column text is
       ''' looked up in attributeNames by the enum's integer value, e.g. ChargeTypeDescription (3)
       ''' gives "T2.[ChargeTypeDescription]".
       ''' </summary>
       Public Class OrderAttribute
           Public OrderAttributeName As Attribute
           Public OrderAttributeAscending As Boolean
           Public OrderAttributeString As String

           Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
               Me.OrderAttributeName = orderAttributeName
               Me.OrderAttributeAscending = orderAttributeAscending
               OrderAttributeString = attributeNames(OrderAttributeName)
           End Sub

           Public Sub New(ByVal orderAttributeName As Attribute)
               Me.OrderAttributeName = orderAttributeName
               OrderAttributeAscending = True
               OrderAttributeString = attributeNames(OrderAttributeName)
           End Sub
       End Class

       ''' <summary>
       ''' Must hold only OrderAttribute items; any other type fails the cast in GetOrderString. If
       ''' it is Nothing, Fill and FillPage throw on Count.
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
       ''' Builds the ORDER BY clause. Entries whose direction equals AscendingOrder are written
       ''' bare and the others get DESC, so passing False gives the reversed order. Example:
       ''' [WorkHourDate descending, WorkHourID ascending] with True gives " ORDER BY
       ''' TM1.[WorkHourDate] DESC,  TM1.[WorkHourID]", and with False gives " ORDER BY
       ''' TM1.[WorkHourDate],  TM1.[WorkHourID] DESC". An empty list gives "".
       ''' </summary>
       Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
           Dim orderString As String = ""
           Dim orderSeparator As String = ""

           If ListOrder.Count > 0 Then orderSeparator = " ORDER BY "

           For Each orderInList As OrderAttribute In ListOrder
               If orderInList.OrderAttributeAscending = AscendingOrder Then
                   orderString = orderString & orderSeparator & " " & orderInList.OrderAttributeString
               Else
                   orderString = orderString & orderSeparator & " " & orderInList.OrderAttributeString & " DESC"
               End If
               orderSeparator = ", "
           Next

           Return orderString
       End Function

       'order attributes
       Private Shared attributeNames() As String = {"TM1.[WorkHourID]", "TM1.[WorkHourDate]", "TM1.[WorkHourTask]", "T2.[ChargeTypeDescription]", "TM1.[WorkHourQuantity]", "TM1.[WorkHourName]"}

       Private Sub Init_order_Aworkhours()
           Order = New ArrayList
       End Sub

       Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
           Return attributeNames(attribute)
       End Function

       ''' <summary>
       ''' The values index attributeNames, so the enum and that array must keep the same order and
       ''' length.
       ''' </summary>
       Public Enum Attribute
           WorkHourID
           WorkHourDate
           WorkHourTask
           ChargeTypeDescription
           WorkHourQuantity
           WorkHourName
       End Enum
#End Region

	''' <summary>
	''' The getter always reports Passthrough and the setter discards its value.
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
	''' A new empty collection is returned on each read, so any mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection()
			Return mappings
		End Get
	End Property

	''' <summary>
	''' Adds no schema: schemaType is ignored and the tables already in dataSet are returned as an
	''' array.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function

	''' <summary>
	''' Creates, through the SqlClient provider factory, one Int64 parameter named lngJobID with no
	''' value. Callers may set its Value before using the overloads that take no job id. The query
	''' text embeds the job id as a number rather than binding this parameter.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim dbFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
			Dim dbParam As DbParameter = dbFactory.CreateParameter()
			dbParam.ParameterName = "lngJobID"
			dbParam.DbType = DbType.Int64

			fillDataParameters = New DbParameter(0) {dbParam}
		End If

		Return fillDataParameters
	End Function

	''' <summary>
	''' Stores the job id so that later Fill and FillPage calls without a job id on this instance
	''' reuse it.
	''' </summary>
	Private Sub SetFillParameters(ByVal lngJobID As Long)
		If fillDataParameters Is Nothing Then GetFillParameters()

		fillDataParameters(0).Value = lngJobID
	End Sub

	''' <summary>
	''' Loads every matching row: maxRows -1 makes executePrivate build an unpaged query and never
	''' stop the read loop early. Initialize must run before the connection is taken so that the
	''' transaction from the thread slot is in place. Always returns 0, not the row count.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As avwWorkHoursDataSet, ByVal lngJobID As Long) As Integer Implements IavwWorkHoursDataAdapter.Fill
		Initialize()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwWorkHoursSet = dataSet

		SetFillParameters(lngJobID)
		AV8lngJobI = lngJobID

     ' Rebuilt on each call so that the current Order applies.
     orderString = GetOrderString(Order, True)
     reverseOrderString = GetOrderString(Order, False)

		Try
			executePrivate(0, -1)
		Finally
			' Runs even when the query throws.
			Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Paged load: startRow is the number of rows to skip and maxRows is the page size.
	''' executePrivate shows the SQL built for each combination. Always returns 0.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As avwWorkHoursDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWorkHoursDataAdapter.FillPage
		Initialize()

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwWorkHoursSet = dataSet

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

	''' <summary>
	''' Counts the joined rows for the job, or all joined rows when lngJobID is 0. It uses the same
	''' inner join as the fill query, so the count matches an unpaged Fill for the same job.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal lngJobID As Long) As Integer Implements IavwWorkHoursDataAdapter.GetRecordCount
		Dim rows As Integer
		Try
			Initialize()
			SetFillParameters(lngJobID)
			rows = GetInternalRecordCount(lngJobID)
		Finally
			Cleanup()
		End Try

		Return rows
	End Function

   Private Function GetInternalRecordCount(ByVal lngJobID As Long) As Integer
     connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

     scmdbuf = "SELECT COUNT(*) FROM ([aWorkHours] T1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = T1.[ChargeTypeID])"
     sWhereString = ""
     If lngJobID <> 0 Then
       ' sWhereString was just set to "", so the Else branch always runs. It yields " (T1.[JobID]
       ' = " plus the job id formatted by StringUtil.Str with length 12 and no decimals, then ")".
       If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then sWhereString = sWhereString + " and (T1.[JobID] = " + StringUtil.Str(lngJobID, 12, 0) + ")" Else sWhereString = sWhereString + " (T1.[JobID] = " + StringUtil.Str(lngJobID, 12, 0) + ")"
     End If
     If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then scmdbuf = scmdbuf + " WHERE " + sWhereString
     cmaWorkHoursSelect1 = connDefault.GetCommand(scmdbuf, False)
     cmaWorkHoursSelect1.ErrorMask = cmaWorkHoursSelect1.ErrorMask Or ErrorMask.DataReadErrorMask
     aWorkHoursSelect1 = cmaWorkHoursSelect1.FetchData()
     ' A NULL count is read as 0; the result is also kept in m_RecordCount.
     If aWorkHoursSelect1.IsDBNull(0) Then m_RecordCount = 0 Else m_RecordCount = aWorkHoursSelect1.GetInt32(0)
     aWorkHoursSelect1.Close()

     Return m_RecordCount
   End Function

   ''' <summary>
   ''' A DataSet that is not the typed set is filled through a new typed set, merged in, and 0 is
   ''' returned. Both paths need a job id already stored in fillDataParameters, otherwise the typed
   ''' overload throws ArgumentException.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IavwWorkHoursDataAdapter.Fill, System.Data.IDataAdapter.Fill
     avwWorkHoursSet = TryCast(dataSet, avwWorkHoursDataSet)
     If Not avwWorkHoursSet Is Nothing Then
       Return Fill(avwWorkHoursSet)
     Else
       avwWorkHoursSet = New avwWorkHoursDataSet
       Fill(avwWorkHoursSet)
       dataSet.Merge(avwWorkHoursSet)
       Return 0
     End If
   End Function


   ''' <summary>
   ''' Same routing as Fill(DataSet), with startRow and maxRows passed through.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWorkHoursDataAdapter.FillPage
     avwWorkHoursSet = TryCast(dataSet, avwWorkHoursDataSet)
     If Not avwWorkHoursSet Is Nothing Then
       Return FillPage(avwWorkHoursSet, startRow, maxRows)
     Else
       avwWorkHoursSet = New avwWorkHoursDataSet
       FillPage(avwWorkHoursSet, startRow, maxRows)
       dataSet.Merge(avwWorkHoursSet)
       Return 0
     End If
   End Function

   ''' <summary>
   ''' Needs fillDataParameters, which GetFillParameters or any call taking a job id creates.
   ''' Otherwise, or when its value was never set, it throws ArgumentException. The stored value
   ''' goes through ToString and Long.Parse.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As avwWorkHoursDataSet) As Integer Implements IavwWorkHoursDataAdapter.Fill
     If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
       Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
     Else
       Throw New ArgumentException()
     End If


     Return 0
   End Function

   ''' <summary>
   ''' Works like the Fill overload above that takes no job id, but forwards startRow and maxRows to
   ''' the paged overload.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As avwWorkHoursDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWorkHoursDataAdapter.FillPage
     If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
       FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
     Else
       Throw New ArgumentException()
     End If


     Return 0
   End Function

	''' <summary>
	''' The adapter only reads, so any Update call throws.
	''' </summary>
	Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
		Throw New System.InvalidOperationException()
	End Function


	''' <summary>
	''' Builds and runs the select for the current job filter and order, then appends one data row
	''' per record read.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)



     m_WhereString = ""
     sWhereString = ""
     ' A zero job id leaves sWhereString empty, so no WHERE clause is added and every work hour is
     ' read.
     If AV8lngJobI <> 0 Then
       If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then sWhereString = sWhereString + " and (TM1.[JobID] = " + StringUtil.Str(AV8lngJobI, 12, 0) + ")" Else sWhereString = sWhereString + " (TM1.[JobID] = " + StringUtil.Str(AV8lngJobI, 12, 0) + ")"
     End If
     If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then m_WhereString = m_WhereString + " WHERE " + sWhereString
     sDynOrderString = ""
     sDynRevOrderString = ""
     ' With an empty Order, sDynOrderString stays empty and the paged queries below fall back to
     ' ordering by WorkHourID.
     If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
       sDynOrderString = sDynOrderString + orderString
       sDynRevOrderString = sDynRevOrderString + reverseOrderString
     End If

     sWhereSep = ""
     If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
       sWhereSep = " AND "
     Else
       sWhereSep = " WHERE "
     End If
     
     ' Three query shapes. maxRows below 0 gives a plain select, ordered only if Order is set.
     ' startRow 0 gives SELECT TOP maxRows. Otherwise ROW_NUMBER numbers the rows and a window is
     ' kept: startRow 20 and maxRows 10 keep DK_PAGENUM 21 through 30.
     If maxRows >= 0 Then
       If startRow = 0 Then
         ' maxRows 0 yields TOP 0, and the read loop below also ends before its first pass because
         ' i starts equal to maxRows.
         scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[WorkHourID], TM1.[WorkHourDate], TM1.[WorkHourTask], T2.[ChargeTypeDescription], TM1.[WorkHourQuantity], TM1.[WorkHourName], TM1.[ChargeTypeID], TM1.[JobID] " + " FROM ([aWorkHours] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" + m_WhereString + CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WorkHourID] ", sDynOrderString), String)
       Else
         scmdbuf = " SELECT * FROM ( SELECT  TM1.[WorkHourID], TM1.[WorkHourDate], TM1.[WorkHourTask], T2.[ChargeTypeDescription], TM1.[WorkHourQuantity], TM1.[WorkHourName], TM1.[ChargeTypeID], TM1.[JobID], ROW_NUMBER() OVER  ( " + CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[WorkHourID] ", sDynOrderString), String) + " ) AS DK_PAGENUM  " + " FROM ([aWorkHours] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID]) " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
       End If
     Else
       scmdbuf = "SELECT TM1.[WorkHourID], TM1.[WorkHourDate], TM1.[WorkHourTask], T2.[ChargeTypeDescription], TM1.[WorkHourQuantity], TM1.[WorkHourName], TM1.[ChargeTypeID], TM1.[JobID] FROM ([aWorkHours] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" + m_WhereString + sDynOrderString
     End If
     cmaWorkHoursSelect2 = connDefault.GetCommand(scmdbuf, False)
     cmaWorkHoursSelect2.ErrorMask = cmaWorkHoursSelect2.ErrorMask Or ErrorMask.DataReadErrorMask
     aWorkHoursSelect2 = cmaWorkHoursSelect2.FetchData()
     Dim i As Integer = 0
     ' Stops when no rows remain or after maxRows copies; with maxRows -1 the count never matches,
     ' so only the end of the data ends the loop. Each pass copies the current record and then
     ' stores Read's result in HasMoreRows for the next test.
     Do While (cmaWorkHoursSelect2.HasMoreRows) AndAlso (i <> maxRows)
       ' Columns are read by position, so these indexes must match the select list above: 0 is
       ' WorkHourID and 7 is JobID.
       m_WorkHourID = dsDefault.Db.GetInt64(aWorkHoursSelect2, 0, m__WorkHourIDIsNull)
       m_WorkHourDate = dsDefault.Db.GetDateTime(aWorkHoursSelect2, 1, m__WorkHourDateIsNull)
       m_WorkHourTask = dsDefault.Db.GetString(aWorkHoursSelect2, 2, m__WorkHourTaskIsNull)
       m_ChargeTypeDescription = dsDefault.Db.GetString(aWorkHoursSelect2, 3, m__ChargeTypeDescriptionIsNull)
       m_WorkHourQuantity = dsDefault.Db.GetDecimal(aWorkHoursSelect2, 4, m__WorkHourQuantityIsNull)
       m_WorkHourName = dsDefault.Db.GetString(aWorkHoursSelect2, 5, m__WorkHourNameIsNull)
       m_ChargeTypeID = dsDefault.Db.GetInt64(aWorkHoursSelect2, 6, m__ChargeTypeIDIsNull)
       m_JobID = dsDefault.Db.GetInt64(aWorkHoursSelect2, 7, m__JobIDIsNull)
       m_ChargeTypeDescription = dsDefault.Db.GetString(aWorkHoursSelect2, 3, m__ChargeTypeDescriptionIsNull)
       ' Only six of the columns read go into the row, and each set null flag becomes DBNull.
       rowaWorkHours = avwWorkHoursSet.aWorkHours.NewaWorkHoursRow
       rowaWorkHours.Item("WorkHourID") = IIf(m__WorkHourIDIsNull, Convert.DBNull, m_WorkHourID)
       rowaWorkHours.Item("WorkHourDate") = IIf(m__WorkHourDateIsNull, Convert.DBNull, m_WorkHourDate)
       rowaWorkHours.Item("WorkHourTask") = IIf(m__WorkHourTaskIsNull, Convert.DBNull, m_WorkHourTask)
       rowaWorkHours.Item("ChargeTypeDescription") = IIf(m__ChargeTypeDescriptionIsNull, Convert.DBNull, m_ChargeTypeDescription)
       rowaWorkHours.Item("WorkHourQuantity") = IIf(m__WorkHourQuantityIsNull, Convert.DBNull, m_WorkHourQuantity)
       rowaWorkHours.Item("WorkHourName") = IIf(m__WorkHourNameIsNull, Convert.DBNull, m_WorkHourName)
       AddRowAworkhours()
       i = i + 1
       cmaWorkHoursSelect2.HasMoreRows = aWorkHoursSelect2.Read
     Loop
     aWorkHoursSelect2.Close()
     Cleanup()
	End Sub

	''' <summary>
	''' Disposes the DataStore. Fill, FillPage and GetRecordCount also call it from Finally blocks.
	''' </summary>
	Protected Sub Cleanup()


     dsDefault.Dispose()

	End Sub

	''' <summary>
	''' AcceptChanges after the add marks the row Unchanged, so the dataset does not report loaded
	''' rows as new changes.
	''' </summary>
	Private Sub AddRowAworkhours()
		avwWorkHoursSet.aWorkHours.AddaWorkHoursRow(rowaWorkHours)
		rowaWorkHours.AcceptChanges()
	End Sub
	' ############################################
	' end aWorkHours section rows
	' ############################################

   ''init class variables()
   Private Sub Initialize()
     ' Resets every per-call field before a query. This is why callers assign AV8lngJobI only
     ' after calling it.
     resourceManager = Deklarit.Utils.ResourceManager.Instance
     resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

     AV8lngJobI = 0
     scmdbuf = ""
     sWhereString = ""
     m_RecordCount = 0
     m_WhereString = ""
     sDynOrderString = ""
     sDynRevOrderString = ""
     sWhereSep = ""
     m__WorkHourIDIsNull = False
     m_WorkHourID = 0
     m__WorkHourDateIsNull = False
     m_WorkHourDate = DateTime.MinValue
     m__WorkHourTaskIsNull = False
     m_WorkHourTask = ""
     m__ChargeTypeDescriptionIsNull = False
     m_ChargeTypeDescription = ""
     m__WorkHourQuantityIsNull = False
     m_WorkHourQuantity = 0
     m__WorkHourNameIsNull = False
     m_WorkHourName = ""
     m__ChargeTypeIDIsNull = False
     m_ChargeTypeID = 0
     m__JobIDIsNull = False
     m_JobID = 0

     ' An explicitly set Transaction wins. Otherwise the one in the thread's named data slot is
     ' used, read again on each call.
     If Transaction Is Nothing OrElse m_TransactionFromSlot Then
       Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
       m_TransactionFromSlot = True
     End If
   End Sub
 End Class
