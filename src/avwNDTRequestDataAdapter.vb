' Loads rows of the aNDTRequest table into the aNDTRequest table of an avwNDTRequestDataSet. Rows
' are filtered by the completion and cancellation flags, and optionally by weld id and job id,
' with optional ordering and paging. The typed Fill and FillPage store their arguments in a
' reusable parameter array and in private fields, build the order clauses from the Order list, and
' hand off to executePrivate. executePrivate builds the SELECT text, reads each record into column
' buffers and copies them into new rows. GetRecordCount runs a COUNT with the same filters;
' Initialize must run before each read and Cleanup disposes the data store afterwards, while
' Update throws, so the adapter only reads.
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Every call overwrites instance fields such as the fill parameters, filter values, order strings
''' and row buffers, so one instance carries state from one call to the next.
''' </summary>
Public Class avwNDTRequestDataAdapter
 Implements IDataAdapter
 Implements IavwNDTRequestDataAdapter

 ''' <summary>
 ''' Target set for the current read, assigned by each Fill and FillPage overload and written to by
 ''' AddRowAndtrequest.
 ''' </summary>
 Private avwNDTRequestSet As avwNDTRequestDataSet

 'current transaction shared with other data adapters
 Private daCurrentTransaction As IDbTransaction
 ''' <summary>
 ''' True when daCurrentTransaction was taken from the thread's named slot rather than from the
 ''' Transaction setter, which makes Initialize read the slot again on the next call.
 ''' </summary>
 Private m_TransactionFromSlot As Boolean

 Private filterCondition As String
 Private filterString As String
 Private filterStringCond As String
 ''' <summary>
 ''' ORDER BY text built by GetOrderString with AscendingOrder True and False; the typed Fill and
 ''' FillPage rebuild both from Order before each read.
 ''' </summary>
 Private orderString As String
 Private reverseOrderString As String
 Private orderArray As ArrayList
 ''' <summary>
 ''' Four parameters in fixed positions (0 weld id, 1 complete flag, 2 cancelled flag, 3 job id),
 ''' created on first use and kept, so the values from one call remain available to the overloads
 ''' that take no filter arguments.
 ''' </summary>
 Private fillDataParameters As DbParameter()
 ''' <summary>
 ''' Row currently being built by executePrivate before AddRowAndtrequest adds it.
 ''' </summary>
 Private rowaNDTRequest As avwNDTRequestDataSet.aNDTRequestRow
 ''' <summary>
 ''' Result of the last COUNT query run by GetInternalRecordCount.
 ''' </summary>
 Private m_RecordCount As Integer
 ''' <summary>
 ''' Filter values copied from the typed Fill and FillPage arguments and read by executePrivate to
 ''' build its WHERE clause; an id of zero adds no condition for that column.
 ''' </summary>
 Private AV8lngWeld As Long
 Private AV11lngJob As Long
 ''' <summary>
 ''' Per-column buffers for the current record; each value comes with a matching IsNull flag passed
 ''' to the same getter call, and a set flag becomes DBNull in the row.
 ''' </summary>
 Private m_NDTRequestID As Long
 Private m_NDTRequestJobID As Long
 Private m_WeldID As Long
 Private m_NDTRequestOD As Decimal
 Private m_NDTRequestWT As Decimal
 Private m_NDTRequestVisual As Decimal
 ''' <summary>
 ''' SQL text of the command being built, used by both the count query and the row query.
 ''' </summary>
 Private scmdbuf As String
 Private sWhereString As String
 Private m_WhereString As String
 Private sDynOrderString As String
 Private sDynRevOrderString As String
 Private sWhereSep As String
 Private AV9blnIsCo As Boolean
 Private AV10blnIsC As Boolean
 Private m__NDTRequestIDIsNull As Boolean
 Private m__NDTRequestWeldNoIsNull As Boolean
 Private m__NDTRequestSpoolNoIsNull As Boolean
 Private m__NDTRequestDrawingIsNull As Boolean
 Private m__NDTRequestODIsNull As Boolean
 Private m__NDTRequestWTIsNull As Boolean
 Private m__NDTRequestMaterialIsNull As Boolean
 Private m__NDTRequestWPSIsNull As Boolean
 Private m__NDTRequestWelderCodeIsNull As Boolean
 Private m__NDTRequestWeldPassIsNull As Boolean
 Private m__NDTRequestNDTTypeIsNull As Boolean
 Private m__NDTRequestCommentIsNull As Boolean
 Private m__NDTRequestIsCompleteIsNull As Boolean
 Private m_NDTRequestIsComplete As Boolean
 Private m__NDTRequestIsCancelledIsNull As Boolean
 Private m_NDTRequestIsCancelled As Boolean
 Private m__NDTRequestJobIDIsNull As Boolean
 Private m__WeldIDIsNull As Boolean
 Private m__NDTRequestVisualIsNull As Boolean
 Private m__NDTRequestLocationIsNull As Boolean
 Private m__NDTRequestProductionTestIsNull As Boolean
 Private m__NDTRequestCodeIsNull As Boolean
 Private m__NDTRequestTypeIsNull As Boolean
 Private m_NDTRequestWeldNo As String
 Private m_NDTRequestSpoolNo As String
 Private m_NDTRequestDrawing As String
 Private m_NDTRequestMaterial As String
 Private m_NDTRequestWPS As String
 Private m_NDTRequestWelderCode As String
 Private m_NDTRequestWeldPass As String
 Private m_NDTRequestNDTType As String
 Private m_NDTRequestComment As String
 Private m_NDTRequestLocation As String
 Private m_NDTRequestProductionTest As String
 Private m_NDTRequestCode As String
 Private m_NDTRequestType As String
 ''' <summary>
 ''' One data store per adapter instance, created with the SQL Server handler, the SqlClient
 ''' provider, the configured connection string and the transaction slot name; Cleanup disposes it
 ''' after each read.
 ''' </summary>
 Private dsDefault As New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
 Private resourceManager As System.Resources.ResourceManager
 Private resourceManagerTables As System.Resources.ResourceManager
 Private connDefault As ReadWriteConnection
 ''' <summary>
 ''' The Select1 command and reader run the COUNT query; the Select2 pair runs the row query.
 ''' </summary>
 Private cmaNDTRequestSelect1 As ReadWriteCommand
 Private aNDTRequestSelect1 As IDataReader
 Private cmaNDTRequestSelect2 As ReadWriteCommand
 Private aNDTRequestSelect2 As IDataReader

 ''' <summary>
 ''' Order starts as an empty list, so both order strings start as empty text.
 ''' </summary>
 Public Sub New()
  Init_order_Andtrequest()
  orderString = GetOrderString(Order, True)
  reverseOrderString = GetOrderString(Order, False)
 End Sub

 ''' <summary>
 ''' Assigning a transaction clears the slot flag, so Initialize keeps this value instead of
 ''' replacing it; assigning Nothing makes Initialize fall back to the thread slot.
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

 ''' <summary>
 ''' Holds OrderAttribute items. It must not be Nothing when a typed Fill or FillPage runs, since
 ''' GetOrderString reads its Count.
 ''' </summary>
 Public Property [Order]() As ArrayList
  Get
   Return orderArray
  End Get
  Set(ByVal Value As ArrayList)
   orderArray = Value
  End Set
 End Property

#Region "Method : GetOrderString"
 ''' <summary>
 ''' Example: items (NDTRequestWeldNo ascending, NDTRequestID descending) with AscendingOrder True
 ''' give " ORDER BY  TM1.[NDTRequestWeldNo],  TM1.[NDTRequestID] DESC"; with False they give "
 ''' ORDER BY  TM1.[NDTRequestWeldNo] DESC,  TM1.[NDTRequestID]". An empty list gives "".
 ''' </summary>
 Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
  Dim objOrder As OrderAttribute
  Dim sOrderString As String
  sOrderString = ""
  Dim sSep As String
  sSep = ""
  If ListOrder.Count > 0 Then
   sSep = " ORDER BY "
  End If
  For Each objOrder In ListOrder
   ' When AscendingOrder is False the comparison flips, so items marked ascending get DESC and
   ' items marked descending get none, which reverses the whole ordering.
   If objOrder.OrderAttributeAscending = AscendingOrder Then
    sOrderString = sOrderString + sSep + " " + objOrder.OrderAttributeString
   Else
    sOrderString = sOrderString + sSep + " " + objOrder.OrderAttributeString + " DESC"
   End If
   ' Only the first item is preceded by ORDER BY; every later item is joined with a comma.
   sSep = ", "
  Next objOrder
  Return sOrderString
 End Function
#End Region

#Region "Implementation of IDataAdapter"

 ''' <summary>
 ''' The getter returns a fixed value and the setter discards whatever is assigned.
 ''' </summary>
 Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
  Get
   Return System.Data.MissingMappingAction.Passthrough
  End Get
  Set(ByVal Value As System.Data.MissingMappingAction)
  End Set
 End Property

 ''' <summary>
 ''' The getter returns a fixed value and the setter discards whatever is assigned.
 ''' </summary>
 Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
  Get
   Return System.Data.MissingSchemaAction.Ignore
  End Get
  Set(ByVal Value As System.Data.MissingSchemaAction)
  End Set
 End Property

 ''' <summary>
 ''' Each access returns a new empty collection, so mappings added to it are not kept.
 ''' </summary>
 Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
  Get
   Dim mappings As New DataTableMappingCollection()
   Return mappings
  End Get
 End Property

 ''' <summary>
 ''' Returns copies of the references to the tables already in the set without touching the
 ''' database, and ignores schemaType; for an empty set, Count - 1 is -1, which yields an empty
 ''' array.
 ''' </summary>
 Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
  Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
  dataSet.Tables.CopyTo(tables, 0)
  Return tables
 End Function

 ''' <summary>
 ''' Any call throws, since the adapter provides no insert, update or delete.
 ''' </summary>
 Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
  Throw New InvalidOperationException
 End Function

#End Region

 ''' <summary>
 ''' Parameters come from the SqlClient provider factory. The SQL in executePrivate embeds the
 ''' filter values as literals, so these parameters only carry values between calls and are not
 ''' bound to a command.
 ''' </summary>
 Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
  If fillDataParameters Is Nothing Then

   Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
   Dim parameterlngWeldID As DbParameter = factory.CreateParameter
   parameterlngWeldID.ParameterName = "lngWeldID"
   parameterlngWeldID.DbType = System.Data.DbType.Int64
   Dim parameterblnIsComplete As DbParameter = factory.CreateParameter
   parameterblnIsComplete.ParameterName = "blnIsComplete"
   parameterblnIsComplete.DbType = System.Data.DbType.Boolean
   Dim parameterblnIsCancelled As DbParameter = factory.CreateParameter
   parameterblnIsCancelled.ParameterName = "blnIsCancelled"
   parameterblnIsCancelled.DbType = System.Data.DbType.Boolean
   Dim parameterlngJobID As DbParameter = factory.CreateParameter
   parameterlngJobID.ParameterName = "lngJobID"
   parameterlngJobID.DbType = System.Data.DbType.Int64
   ' This order must match the indexes written by SetFillParameters and parsed by the one-argument
   ' Fill and three-argument FillPage.
   fillDataParameters = New DbParameter() { _
   parameterlngWeldID, parameterblnIsComplete, _
   parameterblnIsCancelled, parameterlngJobID}

  End If
  Return fillDataParameters
 End Function

 ''' <summary>
 ''' Stores the values as boxed Long and Boolean, creating the array first if no earlier call did.
 ''' </summary>
 Private Sub SetFillParameters(ByVal lngWeldID As Long, ByVal blnIsComplete As Boolean, ByVal blnIsCancelled As Boolean, ByVal lngJobID As Long)
  If fillDataParameters Is Nothing Then
   GetFillParameters()
  End If
  fillDataParameters(0).Value = lngWeldID
  fillDataParameters(1).Value = blnIsComplete
  fillDataParameters(2).Value = blnIsCancelled
  fillDataParameters(3).Value = lngJobID
 End Sub

 ''' <summary>
 ''' Initialize runs before the connection is requested so that a transaction taken from the thread
 ''' slot is already in daCurrentTransaction when GetReadWriteConnection receives it.
 ''' </summary>
 Public Overridable Function Fill(ByVal dataSet As avwNDTRequestDataSet, ByVal lngWeldID As Long, ByVal blnIsComplete As Boolean, ByVal blnIsCancelled As Boolean, ByVal lngJobID As Long) As Integer Implements IavwNDTRequestDataAdapter.Fill
  Me.Initialize()
  connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
  Me.avwNDTRequestSet = dataSet
  SetFillParameters(lngWeldID, blnIsComplete, blnIsCancelled, lngJobID)
  Me.AV8lngWeld = lngWeldID
  Me.AV9blnIsCo = blnIsComplete
  Me.AV10blnIsC = blnIsCancelled
  Me.AV11lngJob = lngJobID
  ' Recomputed here so that changes made to Order after construction take effect on this read.
  orderString = GetOrderString(Me.Order, True)
  reverseOrderString = GetOrderString(Me.Order, False)
  Try
   executePrivate(0, -1) ' startRow = 0, maxRows = -1 meaning: all rows
  Finally
   Me.Cleanup()
  End Try
  ' Returns 0 whatever number of rows was loaded; use GetRecordCount for a total.
  Return 0
 End Function

 ''' <summary>
 ''' Like the typed Fill, but passes the page bounds through; for example, startRow 20 with maxRows
 ''' 10 loads matching rows 21 to 30 in the current order.
 ''' </summary>
 Public Overridable Function FillPage(ByVal dataSet As avwNDTRequestDataSet, ByVal lngWeldID As Long, ByVal blnIsComplete As Boolean, ByVal blnIsCancelled As Boolean, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwNDTRequestDataAdapter.FillPage
  Me.Initialize()
  connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
  Me.avwNDTRequestSet = dataSet
  SetFillParameters(lngWeldID, blnIsComplete, blnIsCancelled, lngJobID)
  Me.AV8lngWeld = lngWeldID
  Me.AV9blnIsCo = blnIsComplete
  Me.AV10blnIsC = blnIsCancelled
  Me.AV11lngJob = lngJobID
  orderString = GetOrderString(Me.Order, True)
  reverseOrderString = GetOrderString(Me.Order, False)
  Try
   executePrivate(startRow, maxRows)
  Finally
   Me.Cleanup()
  End Try
  Return 0
 End Function

 ''' <summary>
 ''' It stores the values as the fill parameters.
 ''' </summary>
 Public Overridable Function GetRecordCount(ByVal lngWeldID As Long, ByVal blnIsComplete As Boolean, ByVal blnIsCancelled As Boolean, ByVal lngJobID As Long) As Integer Implements IavwNDTRequestDataAdapter.GetRecordCount
  Dim recordCount As Integer
  Try
   Me.Initialize()
   SetFillParameters(lngWeldID, blnIsComplete, blnIsCancelled, lngJobID)
   ' Applies the same filters as executePrivate but ignores Order and paging, so it gives the
   ' total that FillPage pages through. Initialize resets the filter fields, and this path does
   ' not set them again.
   recordCount = GetInternalRecordCount(lngWeldID, blnIsComplete, blnIsCancelled, lngJobID)
  Finally
   Me.Cleanup()
  End Try
  Return recordCount
 End Function

 ''' <summary>
 ''' Builds its own SELECT COUNT(*) text, gets a connection bound to the current transaction, and
 ''' returns the first column of the result, or 0 if it is DBNull.
 ''' </summary>
 Private Function GetInternalRecordCount(ByVal lngWeldID As Long, ByVal blnIsComplete As Boolean, ByVal blnIsCancelled As Boolean, ByVal lngJobID As Long) As Integer
  connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
  scmdbuf = "SELECT COUNT(*) FROM [aNDTRequest]"
  ' The flags become bit literals, so True adds "= 1" and False adds "= 0"; both flag conditions
  ' are always present.
  scmdbuf = scmdbuf + " WHERE ([NDTRequestIsComplete] = " & IIf(blnIsComplete, "1", "0") & ")"
  scmdbuf = scmdbuf + " and ([NDTRequestIsCancelled] = " & IIf(blnIsCancelled, "1", "0") & ")"
  sWhereString = ""

  ' A zero id adds no condition, so passing 0 for both ids counts across all welds and jobs.
  If lngWeldID <> 0 Then
   sWhereString = sWhereString + " and ([WeldID] = " + StringUtil.Str(lngWeldID, 12, 0) + ")"
  End If

  If lngJobID <> 0 Then
   sWhereString = sWhereString + " and ([NDTRequestJobID] = " + StringUtil.Str(lngJobID, 12, 0) + ")"
  End If

  scmdbuf = scmdbuf + sWhereString

  cmaNDTRequestSelect1 = connDefault.GetCommand(scmdbuf, False)
  ' The flag is added so that a query affecting no rows is not reported as an error by the
  ' command.
  cmaNDTRequestSelect1.ErrorMask = cmaNDTRequestSelect1.ErrorMask Or ErrorMask.IgnoreNoRowsAffected
  aNDTRequestSelect1 = cmaNDTRequestSelect1.FetchData

  ' Column 0 is read without calling Read first, so the reader is expected to be positioned on the
  ' single result row already.
  If aNDTRequestSelect1.IsDBNull(0) Then
   m_RecordCount = 0
  Else
   m_RecordCount = aNDTRequestSelect1.GetInt32(0)
  End If
  aNDTRequestSelect1.Close()
  Return m_RecordCount
 End Function

#Region "Implementation de l'interface"
 ''' <summary>
 ''' A typed set goes to the one-argument typed Fill, which reuses the parameters from an earlier
 ''' call. Any other DataSet is filled through a new typed set whose contents are then merged into
 ''' it.
 ''' </summary>
 Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwNDTRequestDataAdapter.Fill
  Me.avwNDTRequestSet = TryCast(dataSet, avwNDTRequestDataSet)
  If Not Me.avwNDTRequestSet Is Nothing Then
   Return Me.Fill(Me.avwNDTRequestSet)
  Else
   Me.avwNDTRequestSet = New avwNDTRequestDataSet
   Me.Fill(Me.avwNDTRequestSet)
   ' Merge copies the loaded tables into the caller's set; in this branch the return value is 0.
   dataSet.Merge(Me.avwNDTRequestSet)
   Return 0
  End If
 End Function

 ''' <summary>
 ''' Follows the same dispatch as the untyped Fill, passing the page bounds to the typed FillPage
 ''' overload.
 ''' </summary>
 Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements RalroLix.IavwNDTRequestDataAdapter.FillPage
  Me.avwNDTRequestSet = TryCast(dataSet, avwNDTRequestDataSet)
  If Not Me.avwNDTRequestSet Is Nothing Then
   Return Me.FillPage(Me.avwNDTRequestSet, startRow, maxRows)
  Else
   Me.avwNDTRequestSet = New avwNDTRequestDataSet
   Me.FillPage(Me.avwNDTRequestSet, startRow, maxRows)
   dataSet.Merge(Me.avwNDTRequestSet)
   Return 0
  End If
 End Function
#End Region

#Region "fill et fillpage implementation de IavwNDTRequestDataAdapter"
 Public Overridable Function Fill(ByVal dataSet As avwNDTRequestDataSet) As Integer Implements IavwNDTRequestDataAdapter.Fill
  ' This overload needs the parameter values from an earlier call, such as a typed Fill, FillPage
  ' or GetRecordCount. It parses them back from their text form. Without parameters or values it
  ' throws ArgumentException.
  If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing AndAlso Not fillDataParameters(3).Value Is Nothing Then
   ' The stored Long and Boolean values turn into text and back; for example, True becomes "True"
   ' and parses to True, and 42 becomes "42" and parses to 42.
   Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), _
   Boolean.Parse(fillDataParameters(1).Value.ToString), _
   Boolean.Parse(fillDataParameters(2).Value.ToString), _
   Long.Parse(fillDataParameters(3).Value.ToString))
  Else
   Throw New ArgumentException
  End If
  Return 0
 End Function

 ''' <summary>
 ''' Has the same precondition as the one-argument Fill: the four parameter values from an earlier
 ''' call must be present, or ArgumentException is thrown.
 ''' </summary>
 Public Overridable Function FillPage(ByVal dataSet As avwNDTRequestDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwNDTRequestDataAdapter.FillPage
  If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing AndAlso Not fillDataParameters(3).Value Is Nothing Then
   FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), _
   Boolean.Parse(fillDataParameters(1).Value.ToString), _
   Boolean.Parse(fillDataParameters(2).Value.ToString), _
   Long.Parse(fillDataParameters(3).Value.ToString), startRow, maxRows)
  Else
   Throw New ArgumentException
  End If
  Return 0
 End Function
#End Region

#Region "Fill Dynamic Parameters"
 ''' <summary>
 ''' Builds the WHERE clause from the filter fields, picks one of three SELECT forms from the page
 ''' bounds, then reads every returned record into the target set. It expects connDefault,
 ''' avwNDTRequestSet and the order strings to be set by the caller first.
 ''' </summary>
 Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
  m_WhereString = ""
  ' Example: complete True, cancelled False, weld 0 and job 7 give " WHERE
  ' (TM1.[NDTRequestIsComplete] = 1) and (TM1.[NDTRequestIsCancelled] = 0)" followed by a job
  ' condition holding the text of 7, with no weld condition.
  m_WhereString = m_WhereString & " WHERE (TM1.[NDTRequestIsComplete] = " & IIf(Me.AV9blnIsCo, "1", "0") & ")"
  m_WhereString = m_WhereString & " and (TM1.[NDTRequestIsCancelled] = " & IIf(Me.AV10blnIsC, "1", "0") & ")"
  sWhereString = ""
  If Not (Me.AV8lngWeld = 0) Then
   sWhereString = sWhereString + " and (TM1.[WeldID] = " + StringUtil.Str(Me.AV8lngWeld, 12, 0) + ")"
  End If
  If Not (Me.AV11lngJob = 0) Then
   sWhereString = sWhereString + " and (TM1.[NDTRequestJobID] = " + StringUtil.Str(Me.AV11lngJob, 12, 0) + ")"
  End If
  m_WhereString = m_WhereString + sWhereString
  sDynOrderString = ""
  sDynRevOrderString = ""
  ' The order text is copied only when Order produced something; otherwise both dynamic strings
  ' stay empty and the paged branches fall back to ordering by NDTRequestID.
  If Me.orderString.TrimEnd(CType(" ", Char())) <> "".TrimEnd(CType(" ", Char())) Then
   sDynOrderString = sDynOrderString + orderString
   sDynRevOrderString = sDynRevOrderString + reverseOrderString
  End If
  sWhereSep = ""
  If m_WhereString.TrimEnd(CType(" ", Char())) <> "".TrimEnd(CType(" ", Char())) Then
   sWhereSep = " AND "
  Else
   sWhereSep = " WHERE "
  End If
  ' A negative maxRows reads all rows. maxRows with startRow 0 uses TOP; a nonzero startRow
  ' numbers the rows and keeps a window, so startRow 20 with maxRows 10 gives BETWEEN 21 AND 30.
  If (maxRows >= 0) Then
   If startRow = 0 Then
    scmdbuf = "SELECT TOP " & maxRows.ToString() + " " & " TM1.[NDTRequestID], TM1.[NDTRequestWeldNo], TM1.[NDTRequestSpoolNo], TM1.[NDTRequestDrawing], TM1.[NDTRequestOD], TM1.[NDTRequestWT], TM1.[NDTRequestMaterial], TM1.[NDTRequestWPS], TM1.[NDTRequestWelderCode], TM1.[NDTRequestWeldPass], TM1.[NDTRequestNDTType], TM1.[NDTRequestComment], TM1.[NDTRequestIsComplete], TM1.[NDTRequestIsCancelled], TM1.[NDTRequestJobID], TM1.[WeldID], TM1.[NDTRequestVisual], TM1.[NDTRequestLocation], TM1.[NDTRequestProductionTest], TM1.[NDTRequestCode], TM1.[NDTRequestType]  FROM [aNDTRequest] TM1" & m_WhereString & CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[NDTRequestID] ", sDynOrderString), String)
   Else
    ' ROW_NUMBER requires an ORDER BY inside OVER in SQL Server, which is why NDTRequestID is
    ' supplied when Order is empty; the outer ORDER BY DK_PAGENUM keeps the page in that order.
    scmdbuf = " SELECT * FROM ( " & "SELECT  TM1.[NDTRequestID], TM1.[NDTRequestWeldNo], TM1.[NDTRequestSpoolNo], TM1.[NDTRequestDrawing], TM1.[NDTRequestOD], TM1.[NDTRequestWT], TM1.[NDTRequestMaterial], TM1.[NDTRequestWPS], TM1.[NDTRequestWelderCode], TM1.[NDTRequestWeldPass], TM1.[NDTRequestNDTType], TM1.[NDTRequestComment], TM1.[NDTRequestIsComplete], TM1.[NDTRequestIsCancelled], TM1.[NDTRequestJobID], TM1.[WeldID], TM1.[NDTRequestVisual], TM1.[NDTRequestLocation], TM1.[NDTRequestProductionTest], TM1.[NDTRequestCode], TM1.[NDTRequestType], ROW_NUMBER() OVER  ( " & CType(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[NDTRequestID] ", sDynOrderString), String) & " ) AS DK_PAGENUM   FROM [aNDTRequest] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString + " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
   End If
  Else
   ' With no page bounds, ORDER BY appears only when Order is non-empty, so without it the row
   ' order is left to the server.
   scmdbuf = "SELECT TM1.[NDTRequestID], TM1.[NDTRequestWeldNo], TM1.[NDTRequestSpoolNo], TM1.[NDTRequestDrawing], TM1.[NDTRequestOD], TM1.[NDTRequestWT], TM1.[NDTRequestMaterial], TM1.[NDTRequestWPS], TM1.[NDTRequestWelderCode], TM1.[NDTRequestWeldPass], TM1.[NDTRequestNDTType], TM1.[NDTRequestComment], TM1.[NDTRequestIsComplete], TM1.[NDTRequestIsCancelled], TM1.[NDTRequestJobID], TM1.[WeldID], TM1.[NDTRequestVisual], TM1.[NDTRequestLocation], TM1.[NDTRequestProductionTest], TM1.[NDTRequestCode], TM1.[NDTRequestType] FROM [aNDTRequest] TM1" & m_WhereString + sDynOrderString
  End If
  cmaNDTRequestSelect2 = connDefault.GetCommand(scmdbuf, False)
  cmaNDTRequestSelect2.ErrorMask = cmaNDTRequestSelect2.ErrorMask Or ErrorMask.IgnoreNoRowsAffected
  aNDTRequestSelect2 = cmaNDTRequestSelect2.FetchData
  Dim NbRows As Integer
  NbRows = 0
  ' With maxRows -1 the count never equals it, so every row is read. With maxRows 0 the loop does
  ' not run at all. The columns are read before Read is called, so the reader must already be on
  ' its first row.
  While (cmaNDTRequestSelect2.HasMoreRows AndAlso NbRows <> maxRows)
   ' Column indexes 0 to 20 follow the SELECT list order, which is also the order of the Attribute
   ' enum.
   m_NDTRequestID = dsDefault.Db.GetInt64(aNDTRequestSelect2, 0, m__NDTRequestIDIsNull)
   m_NDTRequestWeldNo = dsDefault.Db.GetString(aNDTRequestSelect2, 1, m__NDTRequestWeldNoIsNull)
   m_NDTRequestSpoolNo = dsDefault.Db.GetString(aNDTRequestSelect2, 2, m__NDTRequestSpoolNoIsNull)
   m_NDTRequestDrawing = dsDefault.Db.GetString(aNDTRequestSelect2, 3, m__NDTRequestDrawingIsNull)
   m_NDTRequestOD = dsDefault.Db.GetDecimal(aNDTRequestSelect2, 4, m__NDTRequestODIsNull)
   m_NDTRequestWT = dsDefault.Db.GetDecimal(aNDTRequestSelect2, 5, m__NDTRequestWTIsNull)
   m_NDTRequestMaterial = dsDefault.Db.GetString(aNDTRequestSelect2, 6, m__NDTRequestMaterialIsNull)
   m_NDTRequestWPS = dsDefault.Db.GetString(aNDTRequestSelect2, 7, m__NDTRequestWPSIsNull)
   m_NDTRequestWelderCode = dsDefault.Db.GetString(aNDTRequestSelect2, 8, m__NDTRequestWelderCodeIsNull)
   m_NDTRequestWeldPass = dsDefault.Db.GetString(aNDTRequestSelect2, 9, m__NDTRequestWeldPassIsNull)
   m_NDTRequestNDTType = dsDefault.Db.GetString(aNDTRequestSelect2, 10, m__NDTRequestNDTTypeIsNull)
   m_NDTRequestComment = dsDefault.Db.GetString(aNDTRequestSelect2, 11, m__NDTRequestCommentIsNull)
   m_NDTRequestIsComplete = dsDefault.Db.GetBoolean(aNDTRequestSelect2, 12, m__NDTRequestIsCompleteIsNull)
   m_NDTRequestIsCancelled = dsDefault.Db.GetBoolean(aNDTRequestSelect2, 13, m__NDTRequestIsCancelledIsNull)
   m_NDTRequestJobID = dsDefault.Db.GetInt64(aNDTRequestSelect2, 14, m__NDTRequestJobIDIsNull)
   m_WeldID = dsDefault.Db.GetInt64(aNDTRequestSelect2, 15, m__WeldIDIsNull)
   m_NDTRequestVisual = dsDefault.Db.GetDecimal(aNDTRequestSelect2, 16, m__NDTRequestVisualIsNull)
   m_NDTRequestLocation = dsDefault.Db.GetString(aNDTRequestSelect2, 17, m__NDTRequestLocationIsNull)
   m_NDTRequestProductionTest = dsDefault.Db.GetString(aNDTRequestSelect2, 18, m__NDTRequestProductionTestIsNull)
   m_NDTRequestCode = dsDefault.Db.GetString(aNDTRequestSelect2, 19, m__NDTRequestCodeIsNull)
   m_NDTRequestType = dsDefault.Db.GetString(aNDTRequestSelect2, 20, m__NDTRequestTypeIsNull)
   ' Each field is copied as DBNull when its IsNull flag is set, and otherwise as the buffered
   ' value.
   rowaNDTRequest = avwNDTRequestSet.aNDTRequest.NewaNDTRequestRow
   rowaNDTRequest("NDTRequestID") = IIf(m__NDTRequestIDIsNull, Convert.DBNull, m_NDTRequestID)
   rowaNDTRequest("NDTRequestWeldNo") = IIf(m__NDTRequestWeldNoIsNull, Convert.DBNull, m_NDTRequestWeldNo)
   rowaNDTRequest("NDTRequestSpoolNo") = IIf(m__NDTRequestSpoolNoIsNull, Convert.DBNull, m_NDTRequestSpoolNo)
   rowaNDTRequest("NDTRequestDrawing") = IIf(m__NDTRequestDrawingIsNull, Convert.DBNull, m_NDTRequestDrawing)
   rowaNDTRequest("NDTRequestOD") = IIf(m__NDTRequestODIsNull, Convert.DBNull, m_NDTRequestOD)
   rowaNDTRequest("NDTRequestWT") = IIf(m__NDTRequestWTIsNull, Convert.DBNull, m_NDTRequestWT)
   rowaNDTRequest("NDTRequestMaterial") = IIf(m__NDTRequestMaterialIsNull, Convert.DBNull, m_NDTRequestMaterial)
   rowaNDTRequest("NDTRequestWPS") = IIf(m__NDTRequestWPSIsNull, Convert.DBNull, m_NDTRequestWPS)
   rowaNDTRequest("NDTRequestWelderCode") = IIf(m__NDTRequestWelderCodeIsNull, Convert.DBNull, m_NDTRequestWelderCode)
   rowaNDTRequest("NDTRequestWeldPass") = IIf(m__NDTRequestWeldPassIsNull, Convert.DBNull, m_NDTRequestWeldPass)
   rowaNDTRequest("NDTRequestNDTType") = IIf(m__NDTRequestNDTTypeIsNull, Convert.DBNull, m_NDTRequestNDTType)
   rowaNDTRequest("NDTRequestComment") = IIf(m__NDTRequestCommentIsNull, Convert.DBNull, m_NDTRequestComment)
   rowaNDTRequest("NDTRequestIsComplete") = IIf(m__NDTRequestIsCompleteIsNull, Convert.DBNull, m_NDTRequestIsComplete)
   rowaNDTRequest("NDTRequestIsCancelled") = IIf(m__NDTRequestIsCancelledIsNull, Convert.DBNull, m_NDTRequestIsCancelled)
   rowaNDTRequest("NDTRequestJobID") = IIf(m__NDTRequestJobIDIsNull, Convert.DBNull, m_NDTRequestJobID)
   rowaNDTRequest("WeldID") = IIf(m__WeldIDIsNull, Convert.DBNull, m_WeldID)
   rowaNDTRequest("NDTRequestVisual") = IIf(m__NDTRequestVisualIsNull, Convert.DBNull, m_NDTRequestVisual)
   rowaNDTRequest("NDTRequestLocation") = IIf(m__NDTRequestLocationIsNull, Convert.DBNull, m_NDTRequestLocation)
   rowaNDTRequest("NDTRequestProductionTest") = IIf(m__NDTRequestProductionTestIsNull, Convert.DBNull, m_NDTRequestProductionTest)
   rowaNDTRequest("NDTRequestCode") = IIf(m__NDTRequestCodeIsNull, Convert.DBNull, m_NDTRequestCode)
   rowaNDTRequest("NDTRequestType") = IIf(m__NDTRequestTypeIsNull, Convert.DBNull, m_NDTRequestType)
   ' NbRows counts the rows added, so it can be compared with maxRows as the loop limit.
   AddRowAndtrequest()
   NbRows = NbRows + 1
   ' Advances the reader and records whether another row exists, which ends the loop when the
   ' result runs out.
   cmaNDTRequestSelect2.HasMoreRows = aNDTRequestSelect2.Read
  End While
  aNDTRequestSelect2.Close()
  ' Disposes the data store as soon as the rows are read, before the caller's Finally block runs.
  Me.Cleanup()
 End Sub
#End Region

#Region "Dispose the connection"
 ''' <summary>
 ''' Disposes the adapter's data store; each Fill, FillPage and GetRecordCount path ends here even
 ''' when the read throws.
 ''' </summary>
 Protected Sub Cleanup()
  dsDefault.Dispose()
 End Sub
#End Region

#Region "AddRows to the dataset"
 ''' <summary>
 ''' AcceptChanges marks the new row as Unchanged, so the loaded set holds no pending inserts.
 ''' </summary>
 Private Sub AddRowAndtrequest()
  avwNDTRequestSet.aNDTRequest.AddaNDTRequestRow(rowaNDTRequest)
  rowaNDTRequest.AcceptChanges()
 End Sub
#End Region

#Region "OrderArray"

 Private Sub Init_order_Andtrequest()
  Me.Order = New ArrayList()
 End Sub
#End Region


 ''' <summary>
 ''' Pairs an Attribute with a direction and resolves its column text once, from attributeNames by
 ''' the enum's integer value.
 ''' </summary>
 Public Class OrderAttribute

  Public OrderAttributeName As Attribute
  Public OrderAttributeAscending As Boolean
  Public OrderAttributeString As String

  Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
   Me.OrderAttributeName = orderAttributeName
   Me.OrderAttributeAscending = orderAttributeAscending
   Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
  End Sub

  ''' <summary>
  ''' Without a direction argument the item sorts ascending.
  ''' </summary>
  Sub New(ByVal orderAttributeName As Attribute)
   Me.OrderAttributeName = orderAttributeName
   Me.OrderAttributeAscending = True
   Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
  End Sub

 End Class

 ''' <summary>
 ''' The order of the members must match attributeNames and the SELECT column positions, since all
 ''' three are indexed by the same integer.
 ''' </summary>
 Public Enum Attribute
  NDTRequestID
  NDTRequestWeldNo
  NDTRequestSpoolNo
  NDTRequestDrawing
  NDTRequestOD
  NDTRequestWT
  NDTRequestMaterial
  NDTRequestWPS
  NDTRequestWelderCode
  NDTRequestWeldPass
  NDTRequestNDTType
  NDTRequestComment
  NDTRequestIsComplete
  NDTRequestIsCancelled
  NDTRequestJobID
  WeldID
  NDTRequestVisual
  NDTRequestLocation
  NDTRequestProductionTest
  NDTRequestCode
  NDTRequestType
 End Enum

 ''' <summary>
 ''' Returns the column text used in ORDER BY, for example "TM1.[WeldID]" for WeldID.
 ''' </summary>
 Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
  Return attributeNames(CType(attribute, Integer))
 End Function


 ''' <summary>
 ''' These are qualified with the TM1 alias used in every row query, so they are valid only in those
 ''' SELECT forms.
 ''' </summary>
 Private Shared attributeNames As String() = { _
   "TM1.[NDTRequestID]", "TM1.[NDTRequestWeldNo]", "TM1.[NDTRequestSpoolNo]", "TM1.[NDTRequestDrawing]", "TM1.[NDTRequestOD]", "TM1.[NDTRequestWT]", "TM1.[NDTRequestMaterial]", "TM1.[NDTRequestWPS]", "TM1.[NDTRequestWelderCode]", "TM1.[NDTRequestWeldPass]", "TM1.[NDTRequestNDTType]", "TM1.[NDTRequestComment]", "TM1.[NDTRequestIsComplete]", "TM1.[NDTRequestIsCancelled]", "TM1.[NDTRequestJobID]", "TM1.[WeldID]", "TM1.[NDTRequestVisual]", "TM1.[NDTRequestLocation]", "TM1.[NDTRequestProductionTest]", "TM1.[NDTRequestCode]", "TM1.[NDTRequestType]"}

#Region "Initialize static variables."
 ''' <summary>
 ''' Resets the filter fields, SQL buffers and every column buffer and null flag so that nothing
 ''' carries over from an earlier call, then settles which transaction the next connection uses.
 ''' </summary>
 Private Sub Initialize()
  resourceManager = Deklarit.Utils.ResourceManager.Instance
  resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
  'Initialize class variables
  AV8lngWeld = 0
  ' These filter fields are cleared here; the typed Fill and FillPage set them again afterwards
  ' from their arguments.
  AV9blnIsCo = False
  AV10blnIsC = False
  AV11lngJob = 0
  scmdbuf = ""
  sWhereString = ""
  m_RecordCount = 0
  m_WhereString = ""
  sDynOrderString = ""
  sDynRevOrderString = ""
  sWhereSep = ""
  m__NDTRequestIDIsNull = False
  m_NDTRequestID = 0
  m__NDTRequestWeldNoIsNull = False
  m_NDTRequestWeldNo = ""
  m__NDTRequestSpoolNoIsNull = False
  m_NDTRequestSpoolNo = ""
  m__NDTRequestDrawingIsNull = False
  m_NDTRequestDrawing = ""
  m__NDTRequestODIsNull = False
  m_NDTRequestOD = 0D
  m__NDTRequestWTIsNull = False
  m_NDTRequestWT = 0D
  m__NDTRequestMaterialIsNull = False
  m_NDTRequestMaterial = ""
  m__NDTRequestWPSIsNull = False
  m_NDTRequestWPS = ""
  m__NDTRequestWelderCodeIsNull = False
  m_NDTRequestWelderCode = ""
  m__NDTRequestWeldPassIsNull = False
  m_NDTRequestWeldPass = ""
  m__NDTRequestNDTTypeIsNull = False
  m_NDTRequestNDTType = ""
  m__NDTRequestCommentIsNull = False
  m_NDTRequestComment = ""
  m__NDTRequestIsCompleteIsNull = False
  m_NDTRequestIsComplete = False
  m__NDTRequestIsCancelledIsNull = False
  m_NDTRequestIsCancelled = False
  m__NDTRequestJobIDIsNull = False
  m_NDTRequestJobID = 0
  m__WeldIDIsNull = False
  m_WeldID = 0
  m__NDTRequestVisualIsNull = False
  m_NDTRequestVisual = 0D
  m__NDTRequestLocationIsNull = False
  m_NDTRequestLocation = ""
  m__NDTRequestProductionTestIsNull = False
  m_NDTRequestProductionTest = ""
  m__NDTRequestCodeIsNull = False
  m_NDTRequestCode = ""
  m__NDTRequestTypeIsNull = False
  m_NDTRequestType = ""
  ' A transaction assigned explicitly takes precedence. Otherwise the transaction stored in the
  ' thread's named data slot is used, read again on each call, and it may be Nothing.
  If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
   ' The Transaction setter clears m_TransactionFromSlot, so the flag must be set again on the
   ' next line for later calls to keep reading the slot.
   Me.Transaction = DirectCast(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
   m_TransactionFromSlot = True
  End If
 End Sub
#End Region

End Class
