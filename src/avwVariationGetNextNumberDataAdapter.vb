Option Explicit On
Option Strict Off

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

Imports ValtatiaSteel

''' <summary>
''' Data Adapter class which stores the SQL select, insert... operations to be performed
''' when using the avwVariationGetNextNumber business component.
'''</summary>
Public Class avwVariationGetNextNumberDataAdapter
	Implements IDataAdapter
	Implements IavwVariationGetNextNumberDataAdapter

#Region "Ctor & Member Variables & Methods for Query Components"

   ''' <summary>
   ''' Filled by the Fill and FillPage overloads; rows are added to whatever dataset was passed
   ''' last.
   ''' </summary>
   Private avwVariationGetNextNumberSet As avwVariationGetNextNumberDataSet
   Private daCurrentTransaction As IDbTransaction
   Private m_TransactionFromSlot As Boolean
   Private filterCondition, filterString, filterStringCond, orderString, reverseOrderString As String
   
   ''' <summary>
   ''' The default order is VariationNumber descending, so the first row holds the highest
   ''' variation number for the job.
   ''' </summary>
   Public Sub New()
       Init_order_Avariations()
   
       Me.orderString = GetOrderString(Me.Order, True)
       Me.reverseOrderString = GetOrderString(Me.Order, False)
   End Sub

   Public Property Transaction() As IDbTransaction
       Get
           Return daCurrentTransaction
       End Get
       Set(ByVal Value As IDbTransaction)
           daCurrentTransaction = Value
           m_TransactionFromSlot = False
       End Set
   End Property

   'Variables to store the Order By attributes
   Private orderArray As ArrayList
   Private fillDataParameters() As DbParameter
   Private rowaVariations As avwVariationGetNextNumberDataSet.aVariationsRow
   Private m_RecordCount As Integer
   Private m_VariationNumber As Integer
   Private AV8lngJobI As Long
   Private m_JobID As Long

   Private scmdbuf As String
   Private sWhereString As String
   Private m_WhereString As String
   Private sDynOrderString As String
   Private sDynRevOrderString As String
   Private sWhereSep As String

   Private m__VariationNumberIsNull As Boolean
   Private m__JobIDIsNull As Boolean

#End Region

   'The DataStores to create DataReaders and ReadWriteConnections
   Private dsDefault As DataStore = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

   'Resource Managers for errors, messages and special characters
   Private resourceManager As System.Resources.ResourceManager
   Private resourceManagerTables As System.Resources.ResourceManager

   'ReadWriteConnections to be used when calling the Fill methods
   Private connDefault As ReadWriteConnection
   Private cmaVariationsSelect1 As ReadWriteCommand
   Private aVariationsSelect1 As IDataReader
   Private cmaVariationsSelect2 As ReadWriteCommand
   Private aVariationsSelect2 As IDataReader

   Private Shared attributeNames() As String = New String(0) {"TM1.[VariationNumber]"}

   ''' <summary>
   ''' Gets or sets the list of Order By attributes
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
   ''' Creates the Order By string for the desired attribute fetched using
   ''' an ASC clause or a DESC clause depending on the "ascendingOrder" parameter
   ''' </summary>
   Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
       Dim result As String = ""
       Dim concatString As String = ""
       Dim oa As avwVariationGetNextNumberDataAdapter.OrderAttribute

       If (ListOrder.Count > 0) Then
           concatString = " ORDER BY "
       End If

       For Each oa In ListOrder
           If oa.OrderAttributeAscending = AscendingOrder Then
               result = result + concatString + " " + oa.OrderAttributeString
           Else
               result = result + concatString + " " + oa.OrderAttributeString + " DESC"
           End If
           concatString = ", "
       Next

       Return result
   End Function
   ''' <summary>
   ''' <para>
   ''' A method to specify how the DataAdapter deals with missing table and column mappings.
   ''' </para>
   ''' <para>
   ''' Valid enumerated values are Error, Ignore, *Passthrough* (the default), and
   ''' PassThrough.
   ''' </para>
   ''' <para>
   ''' This property is not supported by the .NET Framework Data Provider for SQL Server at this time,
   ''' any value returns a DataSet with default table and column names.
   ''' </para>
   ''' </summary>
   Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
       Get
           ' The setter discards its value, so this always reads Passthrough.
           Return System.Data.MissingMappingAction.Passthrough
       End Get
       Set(ByVal Value As System.Data.MissingMappingAction)
           ' The .NET Framework Data Provider for SQL Server will always
           ' pass through the table or column names that are received
           ' without any changes.
       End Set
   End Property

   ''' <summary>
   ''' <para>
   ''' A method to specify how the DataAdapter deals with missing table and column mappings.  
   ''' </para>
   ''' <para>
   ''' Valid enumerated values are *Add* (the default), AddWithKey,
   ''' Ignore, or Error.
   ''' </para>
   ''' </summary>
   Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
       Get
           ' The setter discards its value, so this always reads Ignore.
           Return System.Data.MissingSchemaAction.Ignore
       End Get
       Set(ByVal Value As System.Data.MissingSchemaAction)
           ' .NET Framework Data Provider for SQL Server will always
           ' return a DataSet without schema information.
       End Set
   End Property

   Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
       Get
           ' .NET Framework Data Provider for SQL Server will always
           ' return a DataSet with a single table named "Table".
           Dim mappings As DataTableMappingCollection = New DataTableMappingCollection()
           ' A new empty collection is built on every read, so mappings added to it are not kept.
           Return mappings
       End Get
   End Property

   Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
       Dim tables(dataSet.Tables.Count - 1) As DataTable
       dataSet.Tables.CopyTo(tables, 0)
       Return tables
   End Function

   Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
       ' This adapter only reads; every Update call throws.
       Throw New InvalidOperationException()
   End Function


   ''' <summary>
   ''' The parameter array is created once and the same array is returned afterwards. A Value set
   ''' on it by a caller becomes the job id used by the Fill and FillPage overloads that take no
   ''' job id.
   ''' </summary>
   Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters

       If fillDataParameters Is Nothing Then

           Dim df As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

           Dim parameter1 As DbParameter = df.CreateParameter()
           parameter1.ParameterName = "lngJobID"
           parameter1.DbType = System.Data.DbType.Int64
           Me.fillDataParameters = New DbParameter(0) {parameter1}
       End If
       Return Me.fillDataParameters
   End Function

   ''' <summary>
   ''' Stores the job id on the shared parameter so later parameterless Fill calls reuse it.
   ''' </summary>
   Private Sub SetFillParameters(ByVal lngJobID As Long)

       If Me.fillDataParameters Is Nothing Then GetFillParameters()
       Me.fillDataParameters(0).Value = lngJobID
   End Sub

   ''' <summary>
   ''' Returns 0 whatever the number of rows loaded.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As avwVariationGetNextNumberDataSet, ByVal lngJobID As Long) As Integer Implements IavwVariationGetNextNumberDataAdapter.Fill
	
	' Initialize resets AV8lngJobI to 0 and may pick up a thread transaction, so it must run
	' before the connection is taken and before the job id is assigned.
	Initialize() 

       Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

	Me.avwVariationGetNextNumberSet = dataSet

	SetFillParameters(lngJobID)

           AV8lngJobI = lngJobID
           ' The order strings are rebuilt here so changes made to Order after construction take
           ' effect.
           Me.orderString = GetOrderString(Me.Order, True)
           Me.reverseOrderString = GetOrderString(Me.Order, False)

       Try
            	   
           ' A maxRows of -1 means no limit: the unbounded query is used, and the read loop's
           ' RowCount never equals -1.
           executePrivate(0, - 1)
       
       Finally

           Cleanup() 
	
       End Try

       Return 0
   End Function

   ''' <summary>
   ''' startRow is a zero-based offset and maxRows the page size. See executePrivate for the
   ''' resulting row range.
   ''' </summary>
   Public Overridable Function FillPage(ByVal dataSet As avwVariationGetNextNumberDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationGetNextNumberDataAdapter.FillPage
	
	Initialize() 

       Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

	Me.avwVariationGetNextNumberSet = dataSet

	SetFillParameters(lngJobID)

           AV8lngJobI = lngJobID
           Me.orderString = GetOrderString(Me.Order, True)
           Me.reverseOrderString = GetOrderString(Me.Order, False)

       Try
            	   
           executePrivate(startRow, maxRows)
       
       Finally

           Cleanup() 
	
       End Try

       Return 0
   End Function

   Public Overridable Function GetRecordCount(ByVal lngJobID As Long) As Integer Implements IavwVariationGetNextNumberDataAdapter.GetRecordCount
       Dim reccount As Integer
       Try
           Initialize()
           SetFillParameters(lngJobID)
           reccount = GetInternalRecordCount(lngJobID)
       Finally
           Cleanup()
       End Try
       Return reccount
   End Function

   Private Function GetInternalRecordCount(ByVal lngJobID As Long) As Integer
       Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
       ' A job id of 0 adds no WHERE clause, so every row in aVariations is counted.
       Me.scmdbuf = "SELECT COUNT(*) FROM [aVariations]"
       Me.sWhereString = ""
	
       If Not lngJobID = 0 Then
           ' sWhereString was just cleared, so the first condition is written without a leading "
           ' and ".
           If (Not ((""). _
               TrimEnd(CType(" ", Char())) = (sWhereString).TrimEnd(CType(" ", Char())))) Then
               ' The job id is written into the SQL text as a literal; the fill parameter is not
               ' bound to the command.
               sWhereString = (sWhereString + (" and (" + "[JobID] = " + (StringUtil.Str(lngJobID, 12, 0) + ")")))
           Else
               sWhereString = (sWhereString + (" (" + "[JobID] = " + (StringUtil.Str(lngJobID, 12, 0) + ")")))
           End If
       End If
	
       If (Not (("").TrimEnd(CType(" ", Char())) = sWhereString.TrimEnd(CType(" ", Char())))) Then
           Me.scmdbuf = Me.scmdbuf + (" WHERE " + Me.sWhereString)
       End If

       Me.cmaVariationsSelect1 = connDefault.GetCommand(Me.scmdbuf, False)
       Me.cmaVariationsSelect1.ErrorMask = Me.cmaVariationsSelect1.ErrorMask Or ErrorMask.ValueNull
       Me.aVariationsSelect1 = Me.cmaVariationsSelect1.FetchData()

       ' A DBNull count is reported as 0.
       If (aVariationsSelect1.IsDBNull(0)) Then

           m_RecordCount = 0

       Else

           m_RecordCount = aVariationsSelect1.GetInt32(0)

       End If

       aVariationsSelect1.Close()

       Return m_RecordCount
   End Function

   Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwVariationGetNextNumberDataAdapter.Fill
       avwVariationGetNextNumberSet = TryCast(dataSet, avwVariationGetNextNumberDataSet)
       If (avwVariationGetNextNumberSet Is Nothing) Then
           avwVariationGetNextNumberSet = New avwVariationGetNextNumberDataSet()
           Fill(avwVariationGetNextNumberSet)
           dataSet.Merge(avwVariationGetNextNumberSet)
           Return 0
       End If
       Return Fill(avwVariationGetNextNumberSet)
   End Function

   Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationGetNextNumberDataAdapter.FillPage
       avwVariationGetNextNumberSet = TryCast(dataSet, avwVariationGetNextNumberDataSet)
       If (avwVariationGetNextNumberSet Is Nothing) Then
           avwVariationGetNextNumberSet = New avwVariationGetNextNumberDataSet()
           FillPage(avwVariationGetNextNumberSet, startRow, maxRows)
           dataSet.Merge(avwVariationGetNextNumberSet)
           Return 0
       End If
       Return FillPage(avwVariationGetNextNumberSet, startRow, maxRows)
   End Function

   ''' <summary>
   ''' Throws ArgumentException until a job-specific Fill, or a caller through GetFillParameters,
   ''' has stored a job id. The stored Value is turned back into a Long through its string form.
   ''' </summary>
   Public Overridable Function Fill(ByVal dataSet As avwVariationGetNextNumberDataSet) As Integer Implements IavwVariationGetNextNumberDataAdapter.Fill
       If (Not (fillDataParameters) Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
           Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
       Else
           Throw New ArgumentException()
       End If
       Return 0
   End Function

   Public Overridable Function FillPage(ByVal dataSet As avwVariationGetNextNumberDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationGetNextNumberDataAdapter.FillPage
       If (Not (fillDataParameters) Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
           FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
       Else
           Throw New ArgumentException()
       End If
       Return 0
   End Function

   ''' <summary>
   ''' Builds and runs one of three queries. If maxRows &lt; 0, it selects all rows, ordered by
   ''' Order or unordered if Order is empty. If startRow = 0, it uses TOP maxRows, falling back to
   ''' VariationID order. Otherwise it takes a ROW_NUMBER page; for example, startRow 20 with
   ''' maxRows 10 reads DK_PAGENUM 21 to 30. maxRows 0 with startRow 0 returns no rows.
   ''' </summary>
   Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
           Me.m_WhereString = ""
           Me.sWhereString = ""

           ' As in GetInternalRecordCount, a job id of 0 means no job filter.
           If Not AV8lngJobI = 0 Then
               If (Not ((""). _
                   TrimEnd(CType(" ", Char())) = (sWhereString).TrimEnd(CType(" ", Char())))) Then
                   sWhereString = (sWhereString + (" and (" + "TM1.[JobID] = " + (StringUtil.Str(AV8lngJobI, 12, 0) + ")")))
               Else
                   sWhereString = (sWhereString + (" (" + "TM1.[JobID] = " + (StringUtil.Str(AV8lngJobI, 12, 0) + ")")))
               End If
           End If

           If (Not (("").TrimEnd(CType(" ", Char())) = sWhereString.TrimEnd(CType(" ", Char())))) Then
               Me.m_WhereString = Me.m_WhereString + (" WHERE " + Me.sWhereString)
           End If

           Me.sDynOrderString = ""
           Me.sDynRevOrderString = ""

           If (Not (orderString.TrimEnd(CType(" ", Char())) = (("").TrimEnd(CType(" ", Char()))))) Then

               sDynOrderString += orderString
               sDynRevOrderString += reverseOrderString

           End If

           Me.sWhereSep = ""

           If (Not (m_WhereString.TrimEnd(CType(" ", Char())) = (("").TrimEnd(CType(" ", Char()))))) Then
               Me.sWhereSep = " AND "
           Else
               Me.sWhereSep = " WHERE "
           End If

           'Selecting records for Fill
           If maxRows >= 0 Then
               If startRow = 0 Then
                   scmdbuf = "SELECT TOP " + maxRows.ToString() + _
                   "  TM1.[VariationID], TM1.[VariationNumber], TM1.[JobID]  FROM [aVariations] TM1" + Me.m_WhereString + CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[VariationID] ", sDynOrderString))
               Else
                   ' ROW_NUMBER needs an ORDER BY, so VariationID is used when Order is empty,
                   ' keeping pages stable between calls.
                   Me.scmdbuf = " SELECT * FROM ( SELECT  TM1.[VariationID], TM1.[VariationNumber], TM1.[JobID], " & _
                   "ROW_NUMBER() OVER  ( " & IIf(Me.sDynOrderString.Length = 0, " ORDER BY TM1.[VariationID] ", Me.sDynOrderString) & _
                   " ) AS DK_PAGENUM  " & " FROM [aVariations] TM1 " & Me.m_WhereString & _
                   " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + _
                   " AND " + ((startRow + maxRows).ToString) + " ORDER BY DK_PAGENUM"
               End If
           Else
               ' When we do not retrieve only an initial set of records but ALL the records
               Me.scmdbuf = "SELECT TM1.[VariationID], TM1.[VariationNumber], TM1.[JobID] FROM [aVariations] TM1" + Me.m_WhereString + Me.sDynOrderString

           End If

           Me.cmaVariationsSelect2 = Me.connDefault.GetCommand(Me.scmdbuf, False)
           Me.cmaVariationsSelect2.ErrorMask = Me.cmaVariationsSelect2.ErrorMask Or ErrorMask.ValueNull
           Me.aVariationsSelect2 = Me.cmaVariationsSelect2.FetchData()

           Dim RowCount As Int32 = 0

           ' Stops after maxRows rows even if the query returned more.
           While cmaVariationsSelect2.HasMoreRows AndAlso RowCount <> maxRows

               ' Ordinals 1 and 2 follow the select lists above (VariationID, VariationNumber,
               ' JobID); changing column order in any of the three queries shifts these reads.
               Me.m_VariationNumber = dsDefault.Db.GetInt32(Me.aVariationsSelect2, 1, Me.m__VariationNumberIsNull)
               Me.m_JobID = dsDefault.Db.GetInt64(Me.aVariationsSelect2, 2, Me.m__JobIDIsNull)

               Me.rowaVariations = avwVariationGetNextNumberSet.aVariations.NewaVariationsRow

               ' Only VariationNumber is copied into the row. A NULL stays DBNull rather than
               ' becoming 0.
               Me.rowaVariations.Item("VariationNumber") = IIf(Me.m__VariationNumberIsNull, Convert.DBNull, Me.m_VariationNumber)

               AddRowAvariations()
               RowCount = RowCount + 1
               cmaVariationsSelect2.HasMoreRows = Me.aVariationsSelect2.Read()

           End While

           aVariationsSelect2.Close()

           Cleanup()

   End Sub

#Region " Cleanup Method "
   'Cleans up the data source.
   Protected Sub Cleanup()

       dsDefault.Dispose()
   End Sub
#End Region

   ''' <summary>
   ''' Inserts a DataRow on the data table.
   ''' XML will be created into the DataRow without the changes submitted.
   ''' </summary>
   Private Sub AddRowAvariations()
       avwVariationGetNextNumberSet.aVariations.AddaVariationsRow(rowaVariations)
       ' Accepting the row marks it Unchanged, so the filled dataset carries no pending inserts.
       rowaVariations.AcceptChanges()
   End Sub

   Private Sub Init_order_Avariations()
       Me.Order = New ArrayList
       Me.Order.Add(New OrderAttribute(Attribute.VariationNumber, False))
   End Sub

   ''' <summary>
   ''' attributeValue indexes attributeNames directly; only VariationNumber (0) is in range.
   ''' </summary>
   Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
       Return attributeNames(attributeValue)
   End Function

#Region " Initialize Method "
   ''' <summary>
   ''' Resets all per-call query state. When no transaction has been set, it takes the one stored
   ''' in the thread's named data slot, so calls on the same thread join that transaction. The
   ''' slot is read again on every call; a transaction set by the caller stays set.
   ''' </summary>
   Private Sub Initialize()
       resourceManager = Deklarit.Utils.ResourceManager.Instance
       resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

       'Filter Variables
       Me.AV8lngJobI = 0
       Me.scmdbuf = ""
       Me.sWhereString = ""
       Me.m_RecordCount = 0
       Me.m_WhereString = ""
       Me.sDynOrderString = ""
       Me.sDynRevOrderString = ""
       Me.sWhereSep = ""
   
       'Member Variables
       Me.m__VariationNumberIsNull = False
       Me.m_VariationNumber = 0
       Me.m__JobIDIsNull = False
       Me.m_JobID = 0

       If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
       End If
       
   End Sub
#End Region

   Public Enum Attribute
	VariationNumber = 0
   End Enum

   ''' <summary>
   ''' OrderAttributeString is resolved from attributeNames when the object is built and is not
   ''' refreshed if OrderAttributeName changes later.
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
       ''' With no direction given, the attribute sorts ascending.
       ''' </summary>
       Public Sub New(ByVal attributeName As Attribute)
           Me.OrderAttributeName = attributeName
           Me.OrderAttributeAscending = True

           Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
       End Sub

   End Class

   End Class 'avwVariationGetNextNumberDataAdapter	
