' Loads rows of the aLocations table whose LocationDescription starts with a given description.
' The rows go either into a typed avwLocationsDataSet through an adapter or out as a forward-only
' IDataReader. The adapter's Fill and FillPage overloads all lead to executePrivate, which builds
' the SELECT from Filter, Order and optional paging, binds the single @strDescription parameter
' and copies each row into the dataset; GetRecordCount runs the matching COUNT(*). Each public
' entry point first calls Initialize, which resets per-call state and picks up a transaction from
' the thread's named slot, and ends by disposing the DataStore in Cleanup. The reader class builds
' the same query in Open and hands the live reader to the caller, who must Close or Dispose it to
' release the reader and connection.
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports System.Threading

Imports Deklarit.Data

Imports Deklarit.Utils

''' <summary>
''' Read-only adapter: it fetches rows, but Update always throws. The typed dataset, connection,
''' commands and readers for one fill are kept in fields, not locals.
''' </summary>
Public Class avwLocationsDataAdapter
    Implements System.Data.IDataAdapter, IavwLocationsDataAdapter

    ' The typed dataset to be used by this DataAdapter
    Private avwLocationsSet As avwLocationsDataSet

    ' Current (optional) transaction
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot in Initialize rather than from the
    ''' Transaction setter.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ' Master table query filter condition (in SQL string format).
    Private filterCondition As String
    ''' <summary>
    ''' SQL fragment made by QueryHelper.AddFilterString from Filter and placed right after WHERE.
    ''' It is Nothing until Filter is set, which VB string concatenation treats as empty.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' ORDER BY clause built from Order by GetOrderString; it is empty while Order has no entries.
    ''' </summary>
    Private orderString As String
    ''' <summary>
    ''' The same clause with every entry's direction inverted.
    ''' </summary>
    Private reverseOrderString As String

    ' Array of attributes defining the order for this query
    Private orderArray As ArrayList

    ' Data parameters passed to Fill
    Private fillDataParameters As System.Data.Common.DbParameter()

    ' Data rows added to typed dataset
    Private rowaLocations As avwLocationsDataSet.aLocationsRow

    ''' <summary>
    ''' Joins the OrderAttribute entries into one ORDER BY clause, adding DESC to any entry whose
    ''' ascending flag differs from AscendingOrder. Example: LocationDescription ascending then
    ''' LocationID descending gives " ORDER BY  TM1.[LocationDescription],  TM1.[LocationID] DESC"
    ''' for True, and the inverse directions for False. An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim o As OrderAttribute
        Dim OrderString As String = ""
        Dim sSep As String = ""

        If ListOrder.Count > 0 Then sSep = " ORDER BY "

        For Each o In ListOrder
            If o.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & sSep & " " & o.OrderAttributeString
            Else

                'change the sign of the order
                OrderString = OrderString + sSep + " " + o.OrderAttributeString + " DESC"
            End If
            ' Every entry after the first is preceded by a comma instead of ORDER BY.
            sSep = ", "
        Next

        Return OrderString

    End Function
''' <summary>
''' Result of the last COUNT(*) query.
''' </summary>
Private m_RecordCount As Integer
''' <summary>
''' Rows available for the requested page, set in executePrivate and used there only to stop early
''' when it is zero.
''' </summary>
Private m_TopRowCount As Integer
Private m_LocationID As Long
''' <summary>
''' SQL text of the command currently being built.
''' </summary>
Private scmdbuf As String
Private m_WhereString As String
Private sWhereSep As String
''' <summary>
''' The null flags are set by the Db getters while reading a row and decide whether the row gets
''' DBNull instead of the value.
''' </summary>
Private m__LocationIDIsNull As Boolean
Private m__LocationDescriptionIsNull As Boolean
''' <summary>
''' Description used by executePrivate; set by Fill/FillPage after Initialize has cleared it.
''' </summary>
Private AV8strDesc As String
Private lV8strDesc As String

Private m_LocationDescription As String


    ''' <summary>
    ''' Data store for the configured SQL Server connection, created once in the constructor and
    ''' disposed by Cleanup after each fill or count.
    ''' </summary>
    Private dsDefault As DataStore

Private resourceManager As System.Resources.ResourceManager
Private resourceManagerTables As System.Resources.ResourceManager
Private connDefault As ReadWriteConnection

''' <summary>
''' Command and reader for the COUNT(*) query in GetInternalRecordCount.
''' </summary>
Private cmaLocationsSelect1 As ReadWriteCommand
Private aLocationsSelect1 As IDataReader

''' <summary>
''' Command and reader for the row query in executePrivate.
''' </summary>
Private cmaLocationsSelect2 As ReadWriteCommand
Private aLocationsSelect2 As IDataReader

    ''' <summary>
    ''' Order starts as an empty list, so both order strings are empty until Order is replaced and a
    ''' fill recomputes them.
    ''' </summary>
    Sub New()

    	    dsDefault = New Deklarit.Data.DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	    Init_order_Alocations()
	
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ' Current (optional) transaction
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get

        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicit assignment clears the slot flag, so Initialize keeps this transaction
            ' instead of reading the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' GetOrderString reads this list at the start of each fill, so changes apply to the next fill.
    ''' Every item must be an OrderAttribute, because the For Each loop casts each one.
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
    ''' The setter discards its value; the getter reports Passthrough every time.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The setter discards its value; the getter reports Ignore every time.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each read, so mappings added to it are not
            ' kept.
            Dim mappings As New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

#Region " Fill functions - DataSet usage "


    ''' <summary>
    ''' Returns the dataset's existing tables; schemaType is ignored and nothing is read from the
    ''' database.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim dataTables(dataSet.Tables.Count - 1) As DataTable

        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables

    End Function

    ''' <summary>
    ''' Writing back is not supported; every call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException()
    End Function

    ' Return the data parameters
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' The array holds one parameter, strDescription, created through the SqlClient provider
        ' factory on first use. It carries the description between Fill overloads and is separate
        ' from the parameter bound to the SQL commands.
        If fillDataParameters Is Nothing Then

            ' Create the data parameters necessary to fill the typed dataset
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim param_strDescription As System.Data.Common.DbParameter = factory.CreateParameter() ' This is highly provider dependant
            param_strDescription.ParameterName = "strDescription"
            param_strDescription.DbType = DbType.AnsiString
            fillDataParameters = New DbParameter() {param_strDescription}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strDescription As String)

        ' The parameter array is created on first use, and every call stores its description, so
        ' the overloads without a description reuse the last one given.
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strDescription

    End Sub

    ' Fills the dataSet with the data fetched from the DataReader
    Public Overridable Function Fill(ByVal dataSet As avwLocationsDataSet, ByVal strDescription As String) As Integer Implements IavwLocationsDataAdapter.Fill

   	    ' Initialize must run first: it resets per-call fields and sets the transaction that
   	    ' GetReadWriteConnection then uses.
   	    Initialize()
	
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwLocationsSet = dataSet

        SetFillParameters(strDescription)
    ' executePrivate binds AV8strDesc, so it is set only after Initialize has cleared it.
    AV8strDesc = strDescription

        ' Recomputed on each call so that changes to Order since construction are used.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try

            ' startRow 0 with maxRows -1 selects the unpaged branch, which reads every matching
            ' row.
            executePrivate(0, -1)

            ' Returns 0 whatever the number of rows loaded.
            Return 0
        Finally
            ' Release the resources acquired during the fill
            Cleanup()
        End Try

    End Function

    ' Fills the dataSet with the data fetched from the DataReader
    Public Overridable Function FillPage(ByVal dataSet As avwLocationsDataSet, ByVal strDescription As String, _
    ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwLocationsDataAdapter.FillPage

   	    Initialize()
	
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwLocationsSet = dataSet

        SetFillParameters(strDescription)
        AV8strDesc = strDescription

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try

            ' Skips startRow rows and loads at most maxRows; a negative maxRows behaves like Fill.
            executePrivate(startRow, maxRows)

            Return 0
        Finally
            ' Release the resources acquired during the fill
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Counts the rows an unpaged Fill would load for this description and the current Filter.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strDescription As String) As Integer Implements IavwLocationsDataAdapter.GetRecordCount


        Try
            Initialize()

            ' Set the data parameters
            SetFillParameters(strDescription)

            ' Execute the query and return the record count

            Return GetInternalRecordCount(strDescription)
        Finally
            ' Release the resources acquired during the fill
            Cleanup()
        End Try


    End Function


    ''' <summary>
    ''' executePrivate also calls this in the middle of a paged fill. It takes the connection itself
    ''' and uses its own command fields, leaving the row command untouched.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strDescription As String) As Integer


        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The count applies Filter and the description test, as Fill does.
        Dim whereString As String = " WHERE " & filterString & "  TM1.[LocationDescription] like @strDescription + '%'"

        ' The result is one row with one column, read below at index 0.
        scmdbuf = "SELECT COUNT(*) FROM [aLocations] TM1" + whereString + "  "

        cmaLocationsSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' The parameter is added only when the command has none, so @strDescription is never added
        ' twice to one command.
        If (cmaLocationsSelect1.IDbCommand.Parameters.Count = 0) Then
             cmaLocationsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If

        ' The trimmed description goes through StringUtil.PadRight with length 250 and '%',
        ' matching the 250-size AnsiString parameter; the LIKE then matches descriptions that
        ' begin with it.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaLocationsSelect1.SetParameter(0, lV8strDesc)
        cmaLocationsSelect1.ErrorMask = cmaLocationsSelect1.ErrorMask Or ErrorMask.AllowNoRows
        aLocationsSelect1 = cmaLocationsSelect1.FetchData

        ' A NULL count is reported as 0.
        If (aLocationsSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aLocationsSelect1.GetInt32(0)
        End If

        aLocationsSelect1.Close()

        Return m_RecordCount

    End Function

    ' Fills the dataSet with the data fetched from the DataReader
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, _
           IavwLocationsDataAdapter.Fill

        ' A typed dataset is filled directly. Any other DataSet gets a temporary typed dataset
        ' that is filled and merged in. Both paths reuse the description stored by the last call
        ' that supplied one.
        avwLocationsSet = TryCast(dataSet, avwLocationsDataSet)

        If (Not (avwLocationsSet) Is Nothing) Then

            Return Fill(avwLocationsSet)

        Else
            avwLocationsSet = New avwLocationsDataSet
            Fill(avwLocationsSet)
            dataSet.Merge(avwLocationsSet)
            Return 0
        End If

    End Function
    ' Fills the dataSet with the data fetched from the DataReader
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, _
           ByVal maxRows As Integer) As Integer Implements IavwLocationsDataAdapter.FillPage

        ' Same dispatch as Fill(DataSet), with paging passed through; the merge path returns 0.
        avwLocationsSet = TryCast(dataSet, avwLocationsDataSet)

        If (Not (avwLocationsSet) Is Nothing) Then

            Return FillPage(avwLocationsSet, startRow, maxRows)

        Else
            avwLocationsSet = New avwLocationsDataSet
            FillPage(avwLocationsSet, startRow, maxRows)
            dataSet.Merge(avwLocationsSet)
            Return 0
        End If

    End Function
    ' Fills the dataSet with the data fetched from the DataReader
    Public Overridable Function Fill(ByVal dataSet As avwLocationsDataSet) As Integer Implements IavwLocationsDataAdapter.Fill

        ' Uses the description stored by an earlier call; if none was ever stored, throws
        ' ArgumentException.
        If (Not (fillDataParameters) Is Nothing AndAlso Not (fillDataParameters(0).Value) Is Nothing) Then

            Fill(dataSet, fillDataParameters(0).Value.ToString())

        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function
    ' Fills the dataSet with the data fetched from the DataReader
    Public Overridable Function FillPage(ByVal dataSet As avwLocationsDataSet, ByVal startRow As Integer, _
           ByVal maxRows As Integer) As Integer Implements IavwLocationsDataAdapter.FillPage

        If (Not (fillDataParameters) Is Nothing AndAlso Not (fillDataParameters(0).Value) Is Nothing) Then

            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)

        Else
            Throw New System.ArgumentException
        End If
        Return 0
    End Function

''' <summary>
''' Builds one of three SELECTs: unpaged when maxRows is negative, TOP maxRows when startRow is 0,
''' and a nested NOT IN query for later pages. It then copies the rows into avwLocationsSet. Callers
''' must set connDefault, avwLocationsSet, AV8strDesc and the order strings first.
''' </summary>
Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
    ' filterString sits directly before the description test, so with Filter unset the clause is
    ' just the LIKE test.
    m_WhereString=" WHERE " & filterString & "  TM1.[LocationDescription] like @strDescription + '%'"
    If maxRows >= 0 Then
        Dim pageOrder As String = orderString
        ' TOP needs a fixed order to make pages consistent, so LocationID is used when Order is
        ' empty.
        If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[LocationID]"
        If startRow = 0 Then


            ' First page: TOP maxRows; with maxRows 0 the query returns nothing and the loop below
            ' never runs.
            scmdbuf = "SELECT TOP " & maxRows.ToString() &  "  TM1.[LocationID], TM1.[LocationDescription] FROM [aLocations] TM1" & m_WhereString & "" & pageOrder & ""

        Else
            Dim rowCount As Integer
            ' m_WhereString always begins with WHERE here, so the test is false and AND is chosen.
            If m_WhereString.TrimEnd(" ".ToCharArray()) = "".TrimEnd(" ".ToCharArray()) Then
                sWhereSep = " WHERE "
            Else
                sWhereSep = " AND "
            End If

            ' The count runs its own query on the same connection before the page query is built.
            rowCount = GetInternalRecordCount(AV8strDesc)
            ' Gives maxRows for a full page, the remainder for a partial one, and 0 past the end.
            ' Example: 25 matching rows, startRow 20 and maxRows 10 give 5; startRow 30 gives 0.
            m_TopRowCount = CType(IIf(rowCount >= startRow + maxRows, maxRows, IIf(rowCount >= startRow, rowCount - startRow, 0)), Integer)
            ' A zero count returns early and skips the Cleanup below; the callers' Finally still
            ' runs Cleanup. Otherwise the next statement keeps the IDs among the first
            ' startRow+maxRows rows by pageOrder that are not among the first startRow. For
            ' example, startRow 20 and maxRows 10 keep the 21st to 30th rows, and the outer query
            ' orders them by pageOrder.
            If m_TopRowCount = 0 Then Exit Sub
            ' Paged fetch with order
            scmdbuf = "SELECT TM1.[LocationID], TM1.[LocationDescription] FROM [aLocations] TM1 WHERE TM1.[LocationID] IN ( SELECT TOP " & maxRows.ToString() &  " TM1.[LocationID]  FROM [aLocations] TM1" & m_WhereString & "" & sWhereSep & "TM1.[LocationID] NOT IN ( SELECT TOP " & startRow.ToString() &  " TM1.[LocationID]  FROM [aLocations] TM1" & m_WhereString & "" & pageOrder & ")" & pageOrder & ")" & pageOrder & ""


        End If

    Else

        ' Unpaged: no TOP, and orderString may be empty, leaving the row order to the database.
        scmdbuf = "SELECT TM1.[LocationID], TM1.[LocationDescription] FROM [aLocations] TM1" & m_WhereString & "" & orderString & " "

    End If


        cmaLocationsSelect2 = connDefault.GetCommand(scmdbuf, False)

        If (cmaLocationsSelect2.IDbCommand.Parameters.Count = 0) Then
             cmaLocationsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If

        ' Bound exactly as in GetInternalRecordCount, so the count and the page query match the
        ' same rows.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(AV8strDesc), 250, "%")
        cmaLocationsSelect2.SetParameter(0, lV8strDesc)
        cmaLocationsSelect2.ErrorMask = cmaLocationsSelect2.ErrorMask Or ErrorMask.AllowNoRows
        aLocationsSelect2 = cmaLocationsSelect2.FetchData

    Dim counter As Integer = 0
    ' counter never equals a negative maxRows, so the unpaged branch reads to the end; for pages
    ' it caps the rows at maxRows.
    Do While cmaLocationsSelect2.HasMoreRows AndAlso counter <> maxRows
            m_LocationID = dsDefault.Db.GetInt64(aLocationsSelect2, 0, m__LocationIDIsNull)
            m_LocationDescription = dsDefault.Db.GetString(aLocationsSelect2, 1, m__LocationDescriptionIsNull)
            rowaLocations  = avwLocationsSet.aLocations.NewaLocationsRow

            rowaLocations("LocationID") = IIf(m__LocationIDIsNull, CType(DBNull.Value, Object), m_LocationID)
            rowaLocations("LocationDescription") = IIf(m__LocationDescriptionIsNull, CType(DBNull.Value, Object), m_LocationDescription)

            AddRowAlocations()

            counter += 1

            ' Read advances HasMoreRows and ends the loop after the last row.
            cmaLocationsSelect2.HasMoreRows = aLocationsSelect2.Read()
    Loop

    aLocationsSelect2.Close()
    ' Disposes the data store here; the callers' Finally disposes it again.
    Cleanup()

End Sub


    ''' <summary>
    ''' Disposes dsDefault, the same DataStore instance the constructor created and the next fill
    ''' uses.
    ''' </summary>
    Protected Sub Cleanup()

        dsDefault.Dispose()

    End Sub

    ' Add a new row to the typed dataset 
    Private Sub AddRowAlocations()


        avwLocationsSet.aLocations.AddaLocationsRow(rowaLocations)


        ' AcceptChanges marks the fetched row Unchanged, so the dataset's change tracking does not
        ' report loaded rows as Added.
        rowaLocations.AcceptChanges()


    End Sub



    ' Master table query filter property.
    Public Property Filter() As String Implements IavwLocationsDataAdapter.Filter
     Get
        Return filterCondition
     End Get
     Set(ByVal Value As String)
        filterCondition = Value
        ' The SQL fragment is derived once, on assignment, and used by every later query.
        filterString = QueryHelper.AddFilterString(filterCondition)
     End Set
    End Property

#End Region

#Region " Order by attributes "

Private Sub Init_order_Alocations()
' Replaces Order with a new empty list, dropping any earlier entries.
Order = New ArrayList
End Sub

    ''' <summary>
    ''' One column and direction for Order. The SQL text is looked up in attributeNames in the
    ''' constructor, so it stays fixed even if OrderAttributeName is changed later.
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

        ''' <summary>
        ''' Defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

    ' SQL strings for the attributes

    Private Shared attributeNames() As String = { _
    "TM1.[LocationID]", _
    "TM1.[LocationDescription]"}

    ' This enum is used when specifying the order for the fetch 
    Public Enum Attribute
    ''' <summary>
    ''' Enum values are indexes into attributeNames, so each new member needs an entry at the same
    ''' position.
    ''' </summary>
    LocationID = 0
    LocationDescription = 1
End Enum
''' <summary>
''' Returns the qualified SQL column for an attribute; a value outside 0 to 1 throws
''' IndexOutOfRangeException.
''' </summary>
Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    Return attributeNames(attribute)
End Function

#End Region

#Region " Initialization and Cleanup "

    ''' <summary>
    ''' Resets every per-call field so that values from an earlier fill do not reach the next query.
    ''' </summary>
    Private Sub Initialize()

    resourceManager = Deklarit.Utils.ResourceManager.Instance
    ' A new ResourceManager for "Tables" in this assembly is created on each call.
    resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
    AV8strDesc = ""
    scmdbuf = ""
    m_WhereString = ""
    lV8strDesc = ""
    m_RecordCount = 0
    sWhereSep = ""
    m_TopRowCount = 0
    m__LocationIDIsNull = False
    m_LocationID = 0
    m__LocationDescriptionIsNull = False
    m_LocationDescription = ""
        ' Get the transaction
        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            ' The transaction is read from the thread's named slot only when none was set, so an
            ' explicitly assigned Transaction takes precedence. The slot is read again on each call.
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Must follow the assignment above, because the Transaction setter clears this flag;
            ' setting it again marks the transaction as supplied by the slot.
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region


End Class

' Data reader class

Public Class avwLocationsDataReader   
    Implements IDisposable

    ' Current (optional) transaction
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread slot in Initialize rather than from the
    ''' setter.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ' Master table query filter condition (in SQL string format).
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String

    ' Array of attributes defining the order for this query
    Private orderArray As ArrayList

Private scmdbuf As String
Private m_WhereString As String
''' <summary>
''' Lets Dispose do its work once per Open; Initialize and init_reader reset it.
''' </summary>
Private m_Disposed As Boolean
Private m_Closed As Boolean
Private lV8strDesc As String


    ''' <summary>
    ''' Created anew by each Open in init_reader and disposed by Cleanup through Dispose.
    ''' </summary>
    Private dsDefault As DataStore

Private connDefault As ReadWriteConnection

Private cmaLocationsSelect3 As ReadWriteCommand
Private aLocationsSelect3 As IDataReader

    ''' <summary>
    ''' No data store is created here; Open creates it. A Dispose before any Open therefore finds
    ''' only empty fields.
    ''' </summary>
    Sub New()

    ' This component does not require DataStore/DataReader initialization

    Init_order_Alocations()
	
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Runs at the start of each Open. It releases the previous data store, reader and connection,
    ''' resets state, recomputes the order strings from Order and creates a fresh DataStore.
    ''' </summary>
    Private Sub init_reader()

	    ' Dispose does nothing if the caller already disposed the earlier reader, because
	    ' m_Disposed is then true.
	    If (Not (dsDefault) Is Nothing) Then Dispose()
	    Initialize()

	    orderString = GetOrderString(Order, True)
	    reverseOrderString = GetOrderString(Order, False)
	
        dsDefault = New Deklarit.Data.DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

	' Cleared after the fresh store exists, so the next Dispose releases it.
	m_Disposed = False
	m_Closed = True

    End Sub

    ' Current (optional) transaction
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
''' Returns a live reader over the aLocations rows whose description starts with strDescription,
''' filtered and ordered like the adapter's unpaged fill. The caller uses it until Close or Dispose
''' on this object.
''' </summary>
Public Function Open(ByVal strDescription As String) As IDataReader

init_reader()
m_Closed = False
connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
m_WhereString=" WHERE " & filterString & "  TM1.[LocationDescription] like @strDescription + '%'"

    scmdbuf = "SELECT TM1.[LocationID], TM1.[LocationDescription] FROM [aLocations] TM1" & m_WhereString & " " & orderString & "  "

cmaLocationsSelect3 = connDefault.GetCommand(scmdbuf, False)
If (cmaLocationsSelect3.IDbCommand.Parameters.Count = 0) Then
     cmaLocationsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
End If
' Bound as in the adapter, so the reader returns the same rows as an unpaged Fill.
lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
cmaLocationsSelect3.SetParameter(0, lV8strDesc)
cmaLocationsSelect3.ErrorMask = cmaLocationsSelect3.ErrorMask Or ErrorMask.AllowNoRows
' Without a transaction, Configuration.ReaderCommandBehavior is used; inside one,
' CommandBehavior.Default is used.
aLocationsSelect3 = cmaLocationsSelect3.ExecuteReader(CType(IIf((daCurrentTransaction Is Nothing), Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))

return aLocationsSelect3

End Function

    ' Close the reader and release the database connection
    Public Sub Dispose() Implements IDisposable.Dispose
	 	' The nested Try/Finally blocks make the connection close and Cleanup still run when
	 	' closing the reader throws.
	 	If (Not Me.m_Disposed) Then

		 	' Mark this object as being Disposed
			Me.m_Disposed = True
		 
			Try
				' Can throw if the user tries to Close us after the call to Dispose
				If (Not (Me.aLocationsSelect3) Is Nothing) Then Me.aLocationsSelect3.Close()
			Finally
                Try
                    If (Not (connDefault) Is Nothing) Then connDefault.Close()
                Finally
                    
			        Me.Cleanup()
                    
                End Try
            End Try
	 	End If
    End Sub

    ''' <summary>
    ''' Close and Dispose are the same operation.
    ''' </summary>
    Public Sub Close()
		Me.Dispose()
    End Sub


    ' Data order property
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ' Return the SQL string in normal or reverse order

    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        ' Builds the clause as the adapter's GetOrderString does: entries whose direction differs
        ' from AscendingOrder get DESC, and an empty list gives "".
        Dim o As OrderAttribute
        Dim OrderString As String = ""
        Dim sSep As String = ""

        If ListOrder.Count > 0 Then sSep = " ORDER BY "

        For Each o In ListOrder
            If o.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & sSep & " " & o.OrderAttributeString
            Else

                'change the sign of the order
                OrderString = OrderString + sSep + " " + o.OrderAttributeString + " DESC"
            End If
            sSep = ", "
        Next

        Return OrderString

    End Function

    ' Master table query filter property.

    Public Property Filter() As String
     Get
        Return filterCondition
     End Get
     Set(ByVal Value As String)
        filterCondition = Value
        ' Derived on assignment; Open places it right after WHERE.
        filterString = QueryHelper.AddFilterString(filterCondition)
     End Set
    End Property


#Region " Order by attributes "

Private Sub Init_order_Alocations()

    ' Starts Order empty, so orderString is empty and rows come in database order until Order is
    ' set.
    Order = New ArrayList()

End Sub

    ''' <summary>
    ''' Same role as the adapter's OrderAttribute, but it indexes this class's attributeNames.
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

    ' SQL strings for the attributes

    Private Shared attributeNames() As String = { _
    "TM1.[LocationID]", _
    "TM1.[LocationDescription]"}

    ' This enum is used when specifying the order for the fetch 
    Public Enum Attribute
    ''' <summary>
    ''' Enum values index attributeNames, so both must change together.
    ''' </summary>
    LocationID = 0
    LocationDescription = 1
End Enum
Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    Return attributeNames(attribute)
End Function

#End Region

#Region " Initialization and Cleanup "

    ''' <summary>
    ''' Guarded because Dispose can run before any Open has created a data store.
    ''' </summary>
    Protected Sub Cleanup()
        If (Not (dsDefault) Is Nothing) Then dsDefault.Dispose()

    End Sub

    ''' <summary>
    ''' Runs before init_reader creates the DataStore, so Open passes the transaction resolved here
    ''' to GetReadWriteConnection.
    ''' </summary>
    Private Sub Initialize()

    m_Disposed = False
    m_Closed = False
    scmdbuf = ""
    m_WhereString = ""
    lV8strDesc = ""
        ' Get the Transaction, again from the slot on each Open when it came from there
        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Set after the setter call, which clears it, so the next Open reads the slot again.
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region


End Class

' end of class
