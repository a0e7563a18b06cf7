' Loads the variation material rows of a job, each joined through its job to the company name,
' from SQL Server into a typed avwVariationMaterialsDataSet, and acts as a read-only IDataAdapter.
' Fill and FillPage first save the job ID on a cached fill parameter and in a filter field, and
' rebuild the ORDER BY text from the Order list. executePrivate then builds one of three SELECT
' shapes and copies each record into the typed table. GetRecordCount runs a COUNT(*) over the same
' joins. Every public query calls Initialize first, to reset the working fields and pick up the
' transaction, and calls Cleanup at the end to dispose the data store.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections
Imports System.ComponentModel
Imports System.Resources
Imports System.Threading
Imports System.Reflection

Imports Microsoft.VisualBasic

Imports Deklarit.Data.DBMS
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Most of the class's state is kept in instance fields that a single fill passes from step to
''' step, so one instance should run only one query at a time.
''' </summary>
Public Class avwVariationMaterialsDataAdapter
	Implements IDataAdapter
	Implements IavwVariationMaterialsDataAdapter

	''' <summary>
	''' After construction Order is an empty list and both order strings are empty. Until entries
	''' are added to Order, paged queries fall back to ordering by VariationMaterialID and unpaged
	''' ones have no ORDER BY.
	''' </summary>
	Public Sub New()
           ' The data store is bound to the SQL Server 2005 handler, the SqlClient provider, the
           ' configured connection string and the transaction slot name that Initialize also
           ' reads.
           dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
           Init_order_Avariationmaterials()
           orderString = GetOrderString(Order, True)
           reverseOrderString = GetOrderString(Order, False)
       End Sub

#Region "IDataAdapter Interface Implementation"
       ''' <summary>
       ''' Setting a transaction here clears m_TransactionFromSlot, so Initialize keeps this
       ''' transaction and does not replace it with the one from the thread slot.
       ''' </summary>
       Public Property Transaction() As System.Data.IDbTransaction
           Get
               Transaction = daCurrentTransaction
           End Get
           Set(ByVal Value As System.Data.IDbTransaction)
               daCurrentTransaction = Value
               m_TransactionFromSlot = False
           End Set
       End Property

       ''' <summary>
       ''' Holds OrderAttribute entries. Changes made through this property take effect on the next
       ''' Fill or FillPage, which recompute the order strings.
       ''' </summary>
       Public Property Order() As System.Collections.ArrayList
           Get
               Order = orderArray
           End Get
           Set(ByVal Value As System.Collections.ArrayList)
               orderArray = Value
           End Set
       End Property

       ''' <summary>
       ''' Builds an ORDER BY clause. An entry whose direction matches AscendingOrder is left plain,
       ''' and any other entry gets DESC. For example, CompanyName ascending followed by
       ''' VariationMaterialDate descending, with True, gives " ORDER BY  T3.[CompanyName],
       ''' TM1.[VariationMaterialDate] DESC". With False the DESC moves to the first column, which
       ''' gives the reversed order.
       ''' </summary>
       Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
           GetOrderString = ""
           Dim Order As OrderAttribute
           Dim sSeparator As String = ""

           ' An empty list returns an empty string, so the caller can just append the result.
           If ListOrder.Count > 0 Then
               sSeparator = " ORDER BY "
           End If

           For Each Order In ListOrder
               If Order.OrderAttributeAscending = AscendingOrder Then
                   GetOrderString = GetOrderString & sSeparator & " " & Order.OrderAttributeString
               Else
                   GetOrderString = GetOrderString & sSeparator & " " & Order.OrderAttributeString & " DESC"
               End If
               sSeparator = ", "
           Next
       End Function

       ''' <summary>
       ''' The value is fixed at Passthrough, and anything assigned to the property is dropped.
       ''' </summary>
       Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
           Get
               MissingMappingAction = System.Data.MissingMappingAction.Passthrough
           End Get
           Set(ByVal Value As System.Data.MissingMappingAction)
               ' Do nothing
           End Set
       End Property

       Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
           Get
               MissingSchemaAction = System.Data.MissingSchemaAction.Ignore
           End Get
           Set(ByVal Value As System.Data.MissingSchemaAction)
               ' Do nothing
           End Set
       End Property

       ''' <summary>
       ''' Each read returns a new, empty collection, so mappings added to it are not kept between
       ''' reads.
       ''' </summary>
       ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
           Get
               Dim tableMappingArray As New DataTableMappingCollection
               TableMappings = tableMappingArray
           End Get
       End Property

       ''' <summary>
       ''' Gives back the tables that the DataSet already holds, in an array. With no tables the
       ''' size is -1, which yields an empty array.
       ''' </summary>
       Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
           ' Fill Schema not implemented. Returns only the schema of the dataset passed as parameter
           Dim tablearray() As DataTable = New DataTable(dataSet.Tables.Count - 1) {}
           dataSet.Tables.CopyTo(tablearray, 0)
           FillSchema = tablearray
       End Function

       Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
           ' Update not implemented. Indicates a read-only data adapter
           Throw New InvalidOperationException
       End Function

       ''' <summary>
       ''' The parameter is created once, typed Int64 and named intJobID, and then cached. Callers
       ''' get the cached array itself, so a Value they set on element 0 is what the parameterless
       ''' Fill and FillPage overloads read later.
       ''' </summary>
       Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
           If fillDataParameters Is Nothing Then
               Dim _factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

               Dim _param1 As DbParameter = _factory.CreateParameter
               _param1.ParameterName = "intJobID"
               _param1.DbType = DbType.Int64
               fillDataParameters = New DbParameter() {_param1}
           End If

           GetFillParameters = fillDataParameters
       End Function

       ''' <summary>
       ''' Puts the job ID on the cached parameter, creating that parameter first if needed.
       ''' Fill(dataSet) and FillPage(dataSet, ...) can then reuse the last job ID.
       ''' </summary>
       Private Sub SetFillParameters(ByVal intJobID As Long)
           If (fillDataParameters Is Nothing) Then
               GetFillParameters()
           End If
           fillDataParameters(0).Value = intJobID
       End Sub
#End Region

       ''' <summary>
       ''' Loads every matching row by passing startRow 0 and maxRows -1. The return value is always
       ''' 0, not the number of rows loaded.
       ''' </summary>
       Public Overridable Function Fill(ByVal dataSet As avwVariationMaterialsDataSet, ByVal intJobID As Long) As Integer Implements IavwVariationMaterialsDataAdapter.Fill
           Initialize()
           ' The connection is taken after Initialize, so it is enlisted in whichever transaction
           ' Initialize settled on.
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           avwVariationMaterialsSet = dataSet

           SetFillParameters(intJobID)

           AV8intJobI = intJobID
           ' The order strings are rebuilt here, so changes made to Order since construction apply
           ' to this fill.
           orderString = GetOrderString(Order, True)
           reverseOrderString = GetOrderString(Order, False)

           Try
               ' Cleanup in the Finally disposes the data store even when the query or a row
               ' conversion throws.
               executePrivate(0, -1)
           Finally
               Cleanup()
           End Try

           Fill = 0
       End Function

       ''' <summary>
       ''' Loads up to maxRows rows starting after startRow rows of the ordered result. The return
       ''' value is always 0.
       ''' </summary>
       Public Overridable Function FillPage(ByVal dataSet As avwVariationMaterialsDataSet, ByVal intJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationMaterialsDataAdapter.FillPage
           Initialize()
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
           avwVariationMaterialsSet = dataSet

           SetFillParameters(intJobID)

           AV8intJobI = intJobID
           orderString = GetOrderString(Order, True)
           reverseOrderString = GetOrderString(Order, False)

           Try
               executePrivate(startRow, maxRows)
           Finally
               Cleanup()
           End Try

           FillPage = 0
       End Function

       ''' <summary>
       ''' Counts the matching rows for the job without loading them. A job ID of 0 counts every
       ''' joined row.
       ''' </summary>
       Public Overridable Function GetRecordCount(ByVal intJobID As Long) As Integer Implements IavwVariationMaterialsDataAdapter.GetRecordCount
           Try
               Initialize()
               SetFillParameters(intJobID)
               GetRecordCount = GetInternalRecordCount(intJobID)
           Finally
               Cleanup()
           End Try
       End Function

       ''' <summary>
       ''' The COUNT uses the same inner joins as the row query, so a material whose job or company
       ''' row is missing is left out of both, and the count matches what Fill would load.
       ''' </summary>
       Private Function GetInternalRecordCount(ByVal intJobID As Long) As Integer
           connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

           scmdbuf = "SELECT COUNT(*) FROM (([aVariationMaterials] T1 INNER JOIN [aJobs] T2 ON T2.[JobID] = T1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])"

           sWhereString = ""

           ' The job ID is written into the SQL text as a numeric literal by StringUtil.Str. The
           ' fill parameter is not attached to the command.
           If (intJobID <> 0) Then
               If ("" = sWhereString.TrimEnd(" ")) Then
                   sWhereString = sWhereString & " (T1.[JobID] = " & StringUtil.Str(CDec(intJobID), 12, 0) & ")"
               Else
                   sWhereString = sWhereString & " and " & "(T1.[JobID] = " & StringUtil.Str(CDec(intJobID), 12, 0) & ")"
               End If
           End If

           ' A WHERE clause is only added when a filter was built, so a job ID of 0 produces an
           ' unfiltered count.
           If ("" <> sWhereString.TrimEnd(" ")) Then
               scmdbuf = scmdbuf & " WHERE " & sWhereString
           End If

           cmaVariationMaterialsSelect1 = connDefault.GetCommand(scmdbuf, False)
           cmaVariationMaterialsSelect1.ErrorMask = CType(1, ErrorMask) Or cmaVariationMaterialsSelect1.ErrorMask

           aVariationMaterialsSelect1 = cmaVariationMaterialsSelect1.FetchData()

           ' A DBNull count is taken as 0 rather than passed to GetInt32.
           If aVariationMaterialsSelect1.IsDBNull(0) Then
               m_RecordCount = 0
           Else
               m_RecordCount = aVariationMaterialsSelect1.GetInt32(0)
           End If

           aVariationMaterialsSelect1.Close()
           GetInternalRecordCount = m_RecordCount
       End Function

#Region "IDataAdapter Interface Implementation"
       ''' <summary>
       ''' An avwVariationMaterialsDataSet is loaded directly; any other DataSet gets a new typed
       ''' one merged into it.
       ''' </summary>
       Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwVariationMaterialsDataAdapter.Fill
           avwVariationMaterialsSet = TryCast(dataSet, avwVariationMaterialsDataSet)
           If Not avwVariationMaterialsSet Is Nothing Then
               Return Fill(avwVariationMaterialsSet)
           Else
               avwVariationMaterialsSet = New avwVariationMaterialsDataSet
               Fill(avwVariationMaterialsSet)
               dataSet.Merge(avwVariationMaterialsSet)
           End If

           Return 0
       End Function

       Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationMaterialsDataAdapter.FillPage
           avwVariationMaterialsSet = TryCast(dataSet, avwVariationMaterialsDataSet)
           If Not avwVariationMaterialsSet Is Nothing Then
               Return FillPage(avwVariationMaterialsSet, startRow, maxRows)
           Else
               avwVariationMaterialsSet = New avwVariationMaterialsDataSet
               FillPage(avwVariationMaterialsSet, startRow, maxRows)
               dataSet.Merge(avwVariationMaterialsSet)
           End If

           Return 0
       End Function

       ''' <summary>
       ''' The job ID comes from the value stored on the fill parameter. If GetFillParameters has
       ''' never run or no value was stored, there is nothing to read, and ArgumentException is thrown.
       ''' </summary>
       Public Overridable Function Fill(ByVal dataSet As avwVariationMaterialsDataSet) As Integer Implements IavwVariationMaterialsDataAdapter.Fill
           If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
               Fill = Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
           Else
               Throw New ArgumentException
           End If
       End Function

       Public Overridable Function FillPage(ByVal dataSet As avwVariationMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationMaterialsDataAdapter.FillPage
           If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
               FillPage = FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
           Else
               Throw New ArgumentException
           End If
       End Function
#End Region

       ''' <summary>
       ''' Builds the row query from the fields that Fill or FillPage set: AV8intJobI, orderString
       ''' and reverseOrderString. It then reads up to maxRows rows, or every row when maxRows is
       ''' negative, into avwVariationMaterialsSet.
       ''' </summary>
       Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
           ' Select statement construction
           m_WhereString = ""
           sWhereString = ""

           ' Here the filter is written against alias TM1, where the count query uses T1. A job ID
           ' of 0 leaves the query unfiltered.
           If (AV8intJobI <> 0) Then
               If ("" = sWhereString.TrimEnd(" ")) Then
                   sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(CDec(AV8intJobI), 12, 0) & ")"
               Else
                   sWhereString = sWhereString & " and " & "(TM1.[JobID] = " & StringUtil.Str(CDec(AV8intJobI), 12, 0) & ")"
               End If
           End If

           If ("" <> sWhereString.TrimEnd(" ")) Then
               m_WhereString = m_WhereString & " WHERE " & sWhereString
           End If

           sDynOrderString = ""
           sDynRevOrderString = ""

           If (orderString.TrimEnd(" ") <> "") Then
               sDynOrderString = sDynOrderString & orderString
               sDynRevOrderString = sDynRevOrderString & reverseOrderString
           End If

           sWhereSep = ""
           If (m_WhereString.TrimEnd(" ") <> "") Then
               sWhereSep = " AND "
           Else
               sWhereSep = " WHERE "
           End If

           ' Three query shapes follow. A non-negative maxRows with startRow 0 uses TOP. A
           ' non-negative maxRows with startRow above 0 uses ROW_NUMBER paging. A negative maxRows
           ' selects everything.
           If (maxRows >= 0) Then
               If (startRow = 0) Then
                   ' TOP needs a set order for the first page to be stable, so VariationMaterialID
                   ' is used when Order is empty.
                   scmdbuf = "SELECT " & "TOP " & maxRows.ToString & "  TM1.[VariationMaterialID], TM1.[VariationMaterialPO], TM1.[VariationMaterialDate], T3.[CompanyName], TM1.[VariationMaterialDD], TM1.[VariationMaterialPart], TM1.[VariationMaterialHeatNo], TM1.[VariationMaterialHeatCert], TM1.[VariationMaterialQuantity], TM1.[VaiationMaterialAmount], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialCostInc], TM1.[JobID], T2.[CompanyID]  FROM (([aVariationMaterials] TM1 INNER JOIN [aJobs] T2 ON T2.[JobID] = TM1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" & m_WhereString & IIf((sDynOrderString.Length = 0), " ORDER BY TM1.[VariationMaterialID] ", sDynOrderString)
               Else
                   ' Rows are numbered by the chosen order and a window of them is kept. For
                   ' startRow 20 and maxRows 10, that is DK_PAGENUM 21 to 30. The outer ORDER BY
                   ' DK_PAGENUM keeps the page in that order.
                   scmdbuf = " SELECT * FROM ( SELECT " & " TM1.[VariationMaterialID], TM1.[VariationMaterialPO], TM1.[VariationMaterialDate], T3.[CompanyName], TM1.[VariationMaterialDD], TM1.[VariationMaterialPart], TM1.[VariationMaterialHeatNo], TM1.[VariationMaterialHeatCert], TM1.[VariationMaterialQuantity], TM1.[VaiationMaterialAmount], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialCostInc], TM1.[JobID], T2.[CompanyID], ROW_NUMBER() OVER " & " ( " & IIf((sDynOrderString.Length = 0), " ORDER BY TM1.[VariationMaterialID] ", sDynOrderString) & " ) AS DK_PAGENUM " & "  FROM (([aVariationMaterials] TM1 INNER JOIN [aJobs] T2 ON T2.[JobID] = TM1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
               End If
           Else
               ' The unpaged query adds no default order, so with an empty Order list the row
               ' order is left to the server.
               scmdbuf = "SELECT " & "TM1.[VariationMaterialID], TM1.[VariationMaterialPO], TM1.[VariationMaterialDate], T3.[CompanyName], TM1.[VariationMaterialDD], TM1.[VariationMaterialPart], TM1.[VariationMaterialHeatNo], TM1.[VariationMaterialHeatCert], TM1.[VariationMaterialQuantity], TM1.[VaiationMaterialAmount], TM1.[VariationMaterialCostEx], TM1.[VariationMaterialCostInc], TM1.[JobID], T2.[CompanyID]" & " FROM (([aVariationMaterials] TM1 INNER JOIN [aJobs] T2 ON T2.[JobID] = TM1.[JobID]) INNER JOIN [xCompanies] T3 ON T3.[CompanyID] = T2.[CompanyID])" & m_WhereString & sDynOrderString
           End If
           cmaVariationMaterialsSelect2 = connDefault.GetCommand(scmdbuf, False)
           cmaVariationMaterialsSelect2.ErrorMask = CType(1, ErrorMask) Or cmaVariationMaterialsSelect2.ErrorMask

           aVariationMaterialsSelect2 = cmaVariationMaterialsSelect2.FetchData()
           Dim counter As Integer = 0

           ' The counter is compared with maxRows as a second limit. With maxRows -1 it never
           ' matches, so all rows are read. With maxRows 0 the loop does not run.
           While (cmaVariationMaterialsSelect2.HasMoreRows And counter <> maxRows)
               ' Each Db.Get call returns the column value and sets the matching IsNull flag. The
               ' next block uses that flag to choose between DBNull and the value.
               m_VariationMaterialID = dsDefault.Db.GetInt64(aVariationMaterialsSelect2, 0, m__VariationMaterialIDIsNull)
               m_VariationMaterialPO = dsDefault.Db.GetString(aVariationMaterialsSelect2, 1, m__VariationMaterialPOIsNull)
               m_VariationMaterialDate = dsDefault.Db.GetDateTime(aVariationMaterialsSelect2, 2, m__VariationMaterialDateIsNull)
               m_CompanyName = dsDefault.Db.GetString(aVariationMaterialsSelect2, 3, m__CompanyNameIsNull)
               m_VariationMaterialDD = dsDefault.Db.GetString(aVariationMaterialsSelect2, 4, m__VariationMaterialDDIsNull)
               m_VariationMaterialPart = dsDefault.Db.GetString(aVariationMaterialsSelect2, 5, m__VariationMaterialPartIsNull)
               m_VariationMaterialHeatNo = dsDefault.Db.GetString(aVariationMaterialsSelect2, 6, m__VariationMaterialHeatNoIsNull)
               m_VariationMaterialHeatCert = dsDefault.Db.GetString(aVariationMaterialsSelect2, 7, m__VariationMaterialHeatCertIsNull)
               m_VariationMaterialQuantity = dsDefault.Db.GetDecimal(aVariationMaterialsSelect2, 8, m__VariationMaterialQuantityIsNull)
               m_VaiationMaterialAmount = dsDefault.Db.GetDecimal(aVariationMaterialsSelect2, 9, m__VaiationMaterialAmountIsNull)
               m_VariationMaterialCostEx = dsDefault.Db.GetDecimal(aVariationMaterialsSelect2, 10, m__VariationMaterialCostExIsNull)
               m_VariationMaterialCostInc = dsDefault.Db.GetDecimal(aVariationMaterialsSelect2, 11, m__VariationMaterialCostIncIsNull)
               m_JobID = dsDefault.Db.GetInt64(aVariationMaterialsSelect2, 12, m__JobIDIsNull)
               m_CompanyID = dsDefault.Db.GetInt64(aVariationMaterialsSelect2, 13, m__CompanyIDIsNull)
               m_CompanyID = dsDefault.Db.GetInt64(aVariationMaterialsSelect2, 13, m__CompanyIDIsNull)
               m_CompanyName = dsDefault.Db.GetString(aVariationMaterialsSelect2, 3, m__CompanyNameIsNull)
               ' A new row is created from the typed table on each pass, so the row added in the
               ' previous pass is not changed.
               rowaVariationMaterials = avwVariationMaterialsSet.aVariationMaterials.NewaVariationMaterialsRow()

               ' Nulls are written as DBNull.Value instead of the placeholder value the reader
               ' returned.
               rowaVariationMaterials("VariationMaterialID") = IIf(m__VariationMaterialIDIsNull, DBNull.Value, m_VariationMaterialID)
               rowaVariationMaterials("VariationMaterialPO") = IIf(m__VariationMaterialPOIsNull, DBNull.Value, m_VariationMaterialPO)
               rowaVariationMaterials("VariationMaterialDate") = IIf(m__VariationMaterialDateIsNull, DBNull.Value, m_VariationMaterialDate)
               rowaVariationMaterials("CompanyName") = IIf(m__CompanyNameIsNull, DBNull.Value, m_CompanyName)
               rowaVariationMaterials("VariationMaterialDD") = IIf(m__VariationMaterialDDIsNull, DBNull.Value, m_VariationMaterialDD)
               rowaVariationMaterials("VariationMaterialPart") = IIf(m__VariationMaterialPartIsNull, DBNull.Value, m_VariationMaterialPart)
               rowaVariationMaterials("VariationMaterialHeatNo") = IIf(m__VariationMaterialHeatNoIsNull, DBNull.Value, m_VariationMaterialHeatNo)
               rowaVariationMaterials("VariationMaterialHeatCert") = IIf(m__VariationMaterialHeatCertIsNull, DBNull.Value, m_VariationMaterialHeatCert)
               rowaVariationMaterials("VariationMaterialQuantity") = IIf(m__VariationMaterialQuantityIsNull, DBNull.Value, m_VariationMaterialQuantity)
               rowaVariationMaterials("VaiationMaterialAmount") = IIf(m__VaiationMaterialAmountIsNull, DBNull.Value, m_VaiationMaterialAmount)
               rowaVariationMaterials("VariationMaterialCostEx") = IIf(m__VariationMaterialCostExIsNull, DBNull.Value, m_VariationMaterialCostEx)
               rowaVariationMaterials("VariationMaterialCostInc") = IIf(m__VariationMaterialCostIncIsNull, DBNull.Value, m_VariationMaterialCostInc)
               rowaVariationMaterials("JobID") = IIf(m__JobIDIsNull, DBNull.Value, m_JobID)
               ' The row is added and accepted before the next Read, so even a partial read leaves
               ' complete, unchanged rows.
               AddRowAvariationmaterials()
               counter += 1
               ' The next row is fetched at the end of the loop body, so the first row must
               ' already be available after FetchData.
               cmaVariationMaterialsSelect2.HasMoreRows = aVariationMaterialsSelect2.Read()

           End While

           ' The reader is closed before the data store is disposed.
           aVariationMaterialsSelect2.Close()
           Cleanup()
       End Sub

       ''' <summary>
       ''' Disposes the data store shared by every query method. Each public entry point calls this
       ''' in a Finally block.
       ''' </summary>
       Protected Sub Cleanup()
           dsDefault.Dispose()
       End Sub

       ''' <summary>
       ''' Adds the filled row to the typed table and marks it unchanged.
       ''' </summary>
       Private Sub AddRowAvariationmaterials()
           avwVariationMaterialsSet.aVariationMaterials.AddaVariationMaterialsRow(rowaVariationMaterials)
           ' Rows are accepted so the loaded data shows no pending changes. Update throws, so
           ' there is nothing to write back anyway.
           rowaVariationMaterials.AcceptChanges()
       End Sub

       Private Sub Init_order_Avariationmaterials()
           Order = New ArrayList
       End Sub

       ''' <summary>
       ''' The entries are indexed by the Attribute enum, so the order of this array and of the enum
       ''' must stay in step. Adding a column means adding it to both at the same position.
       ''' </summary>
       Private Shared attributeNames() As String = { _
           "TM1.[VariationMaterialID]", _
           "TM1.[VariationMaterialPO]", _
           "TM1.[VariationMaterialDate]", _
           "T3.[CompanyName]", _
           "TM1.[VariationMaterialDD]", _
           "TM1.[VariationMaterialPart]", _
           "TM1.[VariationMaterialHeatNo]", _
           "TM1.[VariationMaterialHeatCert]", _
           "TM1.[VariationMaterialQuantity]", _
           "TM1.[VaiationMaterialAmount]", _
           "TM1.[VariationMaterialCostEx]", _
           "TM1.[VariationMaterialCostInc]", _
           "TM1.[JobID]"}

       ''' <summary>
       ''' The numeric value of each member is its index into attributeNames.
       ''' </summary>
       Enum Attribute
           VariationMaterialID
           VariationMaterialPO
           VariationMaterialDate
           CompanyName
           VariationMaterialDD
           VariationMaterialPart
           VariationMaterialHeatNo
           VariationMaterialHeatCert
           VariationMaterialQuantity
           VaiationMaterialAmount
           VariationMaterialCostEx
           VariationMaterialCostInc
           JobID
       End Enum

       ''' <summary>
       ''' One sort key for Order. It stores the column expression itself, so GetOrderString does
       ''' not need to look it up again.
       ''' </summary>
       Public Class OrderAttribute
           Public OrderAttributeName As Attribute
           Public OrderAttributeAscending As Boolean
           Public OrderAttributeString As String

           Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
               Me.OrderAttributeName = orderAttributeName
               Me.OrderAttributeAscending = orderAttributeAscending
               ' Looks up the SQL column expression through the enum value. A value outside the 13
               ' entries throws IndexOutOfRangeException.
               OrderAttributeString = attributeNames(Me.OrderAttributeName)
           End Sub

           ''' <summary>
           ''' Sorts ascending by default.
           ''' </summary>
           Public Sub New(ByVal orderAttributeName As Attribute)
               Me.OrderAttributeName = orderAttributeName
               Me.OrderAttributeAscending = True
               OrderAttributeString = attributeNames(Me.OrderAttributeName)
           End Sub
       End Class

       ''' <summary>
       ''' Returns the aliased SQL column expression for an attribute, in the same form that ORDER
       ''' BY uses.
       ''' </summary>
       Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
           GetAttributeName = attributeNames(attribute)
       End Function

       ''' <summary>
       ''' Resets every working field before a query, so nothing carries over from an earlier call.
       ''' Fill and FillPage set the job ID only after this runs.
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
           m__VariationMaterialIDIsNull = False
           m_VariationMaterialID = 0
           m__VariationMaterialPOIsNull = False
           m_VariationMaterialPO = ""
           m__VariationMaterialDateIsNull = False
           m_VariationMaterialDate = Nothing
           m__CompanyNameIsNull = False
           m_CompanyName = ""
           m__VariationMaterialDDIsNull = False
           m_VariationMaterialDD = ""
           m__VariationMaterialPartIsNull = False
           m_VariationMaterialPart = ""
           m__VariationMaterialHeatNoIsNull = False
           m_VariationMaterialHeatNo = ""
           m__VariationMaterialHeatCertIsNull = False
           m_VariationMaterialHeatCert = ""
           m__VariationMaterialQuantityIsNull = False
           m_VariationMaterialQuantity = 0
           m__VaiationMaterialAmountIsNull = False
           m_VaiationMaterialAmount = 0
           m__VariationMaterialCostExIsNull = False
           m_VariationMaterialCostEx = 0
           m__VariationMaterialCostIncIsNull = False
           m_VariationMaterialCostInc = 0
           m__JobIDIsNull = False
           m_JobID = 0
           m__CompanyIDIsNull = False
           m_CompanyID = 0

           ' If no transaction was set on the adapter, it takes the one held in the thread's
           ' named data slot, read again on every call, so the fill runs inside that transaction.
           If Transaction Is Nothing OrElse m_TransactionFromSlot Then
               ' The setter clears m_TransactionFromSlot, so the flag has to be set again on the
               ' next line for the slot to be read again on later calls.
               Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
               m_TransactionFromSlot = True
           End If
       End Sub

       ''' <summary>
       ''' The typed DataSet that executePrivate fills. It is set by each Fill or FillPage call.
       ''' </summary>
       Private avwVariationMaterialsSet As avwVariationMaterialsDataSet
       Private daCurrentTransaction As System.Data.IDbTransaction
       ''' <summary>
       ''' True when the current transaction came from the thread slot rather than from a caller's
       ''' assignment.
       ''' </summary>
       Private m_TransactionFromSlot As Boolean
       Private filterCondition As String
       Private filterString As String
       Private filterStringCond As String
       ''' <summary>
       ''' The forward ORDER BY text from GetOrderString. It is empty when Order has no entries.
       ''' </summary>
       Private orderString As String
       Private reverseOrderString As String
       Private orderArray As ArrayList
       ''' <summary>
       ''' A one-element array holding the intJobID parameter, created on first use. Its value is
       ''' the job ID that the parameterless fill overloads reuse.
       ''' </summary>
       Private fillDataParameters() As DbParameter
       Private rowaVariationMaterials As avwVariationMaterialsDataSet.aVariationMaterialsRow
       Private m_RecordCount As Integer
       ''' <summary>
       ''' The job filter for executePrivate. Zero means no job filter.
       ''' </summary>
       Private AV8intJobI As Long
       Private m_VariationMaterialID As Long
       Private m_JobID As Long
       Private m_CompanyID As Long
       Private m_VariationMaterialQuantity As Decimal
       Private m_VaiationMaterialAmount As Decimal
       Private m_VariationMaterialCostEx As Decimal
       Private m_VariationMaterialCostInc As Decimal
       Dim scmdbuf As String
       Dim sWhereString As String
       Dim m_WhereString As String
       Dim sDynOrderString As String
       Dim sDynRevOrderString As String
       Dim sWhereSep As String
       Dim m_VariationMaterialDate As DateTime
       ''' <summary>
       ''' Each IsNull flag is set by the matching Db.Get call in executePrivate and decides whether
       ''' the row gets DBNull.
       ''' </summary>
       Dim m__VariationMaterialIDIsNull As Boolean
       Dim m__VariationMaterialPOIsNull As Boolean
       Dim m__VariationMaterialDateIsNull As Boolean
       Dim m__CompanyNameIsNull As Boolean
       Dim m__VariationMaterialDDIsNull As Boolean
       Dim m__VariationMaterialPartIsNull As Boolean
       Dim m__VariationMaterialHeatNoIsNull As Boolean
       Dim m__VariationMaterialHeatCertIsNull As Boolean
       Dim m__VariationMaterialQuantityIsNull As Boolean
       Dim m__VaiationMaterialAmountIsNull As Boolean
       Dim m__VariationMaterialCostExIsNull As Boolean
       Dim m__VariationMaterialCostIncIsNull As Boolean
       Dim m__JobIDIsNull As Boolean
       Dim m__CompanyIDIsNull As Boolean
       Dim m_VariationMaterialPO As String
       Dim m_CompanyName As String
       Dim m_VariationMaterialDD As String
       Dim m_VariationMaterialPart As String
       Dim m_VariationMaterialHeatNo As String
       Dim m_VariationMaterialHeatCert As String
       ''' <summary>
       ''' Created once in the constructor and disposed by Cleanup after each query. It supplies the
       ''' connection and the typed column readers.
       ''' </summary>
       Dim dsDefault As DataStore
       Dim resourceManager As System.Resources.ResourceManager
       Dim resourceManagerTables As System.Resources.ResourceManager
       Private connDefault As ReadWriteConnection
       Private cmaVariationMaterialsSelect1 As ReadWriteCommand
       Private aVariationMaterialsSelect1 As IDataReader
       Private cmaVariationMaterialsSelect2 As ReadWriteCommand
       Private aVariationMaterialsSelect2 As IDataReader
   End Class
