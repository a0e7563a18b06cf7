' Reads the rows of [aWelds] for one spool whose WeldNumber starts with a given prefix, using SQL
' Server through the Deklarit data store. avwWeldIDDataAdapter copies the rows into the aWelds
' table of an avwWeldIDDataSet, either all at once or one page at a time, and can also count them.
' avwWeldIDDataReader runs the same unpaged query and hands the caller a live IDataReader. Both
' build their SQL the same way: a fixed WHERE on @lngSpoolID and @strWeldNumber, an optional
' Filter text and an ORDER BY made from the Order list. Both take the transaction from a named
' thread slot unless one is assigned.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Deklarit.Data
Imports Deklarit.Utils
Imports Deklarit.Data.ReferenceCursor
Imports Deklarit
Imports System.Resources
Imports System.Reflection

''' <summary>
''' A read-only IDataAdapter. Each Fill or FillPage takes a connection from dsDefault, runs one
''' SELECT and adds the rows to the dataset it was given. The last spool and prefix arguments are
''' kept in fillDataParameters so the overloads without those arguments can repeat the query.
''' </summary>
Public Class avwWeldIDDataAdapter
	Implements System.Data.IDataAdapter, IavwWeldIDDataAdapter
	
	''' <summary>
	''' The target dataset of the fill in progress. executePrivate and AddRowAwelds write into it.
	''' </summary>
	Private avwWeldIDSet As avwWeldIDDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when Transaction came from the thread slot, so Initialize replaces it on every call.
    ''' The Transaction setter clears it.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
  Private orderString    As String
    Private reverseOrderString    As String
    Private orderArray      As ArrayList
    Private fillDataParameters As System.Data.Common.DbParameter()
  	Private rowaWelds As avwWeldIDDataSet.aWeldsRow

	Private m_RecordCount As Integer
	''' <summary>
	''' Fill and FillPage copy the spool and prefix into this field and AV9strWeld after Initialize
	''' has reset both. executePrivate reads these fields, not its own arguments.
	''' </summary>
	Private AV8lngSpoo As System.Int64
    Private m_WeldID As Int64
    Private m_SpoolID As Int64
  Private scmdbuf     As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__WeldIDIsNull As Boolean
    Private m__WeldNumberIsNull As Boolean
    Private m__SpoolIDIsNull As Boolean
	Private AV9strWeld As System.String
	Private lV9strWeld As String
  Private m_WeldNumber     As String

    ''' <summary>
    ''' Built once for each adapter instance from the configured connection string and the
    ''' transaction slot name. Cleanup disposes it at the end of each fill or count.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaWeldsSelect1 As Deklarit.Data.ReadWriteCommand

    Private aWeldsSelect1 As System.Data.IDataReader

    Private cmaWeldsSelect2 As Deklarit.Data.ReadWriteCommand

    Private aWeldsSelect2 As System.Data.IDataReader
   ''' <summary>
   ''' Sets up the default order, SpoolID then WeldID ascending, and caches both order strings.
   ''' Fill and FillPage rebuild them, so later changes to Order take effect there.
   ''' </summary>
   Public Sub New()
        Init_order_Awelds()
        orderString = GetOrderString(Me.Order(), True)
        reverseOrderString = GetOrderString(Me.Order(), False)
    End Sub

    ''' <summary>
    ''' Indexed by the Attribute enum value, so the entries must stay in the enum's order; for
    ''' example, Attribute.WeldID (1) gives "TM1.[WeldID]".
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[SpoolID]" _
                                             , "TM1.[WeldID]" _
                                             , "TM1.[WeldNumber]" _
                                             }

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal value As IDbTransaction)
            ' An explicit assignment stops Initialize from overwriting the transaction with the
            ' slot value. Assigning Nothing makes Initialize fall back to the slot again.
            daCurrentTransaction = value
            m_TransactionFromSlot = False
        End Set
    End Property


    ''' <summary>
    ''' Builds the ORDER BY text from the order list. Items whose direction matches AscendingOrder
    ''' are written plainly and the others get DESC. The default list gives " ORDER BY
    ''' TM1.[SpoolID],  TM1.[WeldID]" for True and the same text with " DESC" after each key for
    ''' False. An empty list gives "".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
    	Dim attributeItem As avwWeldIDDataAdapter.OrderAttribute
        Dim orderString As String    = ""
        Dim orderBy As String    = ""
        If ListOrder.Count > 0 Then
          orderBy = " ORDER BY "
        End If
        For Each attributeItem In ListOrder
          If attributeItem.OrderAttributeAscending = AscendingOrder Then
            orderString = orderString & orderBy & " " & attributeItem.OrderAttributeString
          Else
            orderString = orderString & orderBy & " " & attributeItem.OrderAttributeString & " DESC"
          End If
          orderBy = ", "
        Next
        Return orderString
    End Function


    ''' <summary>
    ''' Always Passthrough; the setter discards the value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' Returns a new, empty collection on every read, so mappings added to it are not kept and play
    ''' no part in filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection()

            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the dataset and reads no schema from the database; schemaType
    ''' is ignored.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' The adapter only reads: Update always throws InvalidOperationException.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

  ''' <summary>
  ''' Creates the two parameters once through the SqlClient provider factory and returns the same
  ''' array after that. They hold the last spool and prefix values; the SQL commands get parameters
  ''' of their own.
  ''' </summary>
  Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
    If fillDataParameters Is Nothing Then
       Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
           
           Dim lngSpoolIDParameter As System.Data.Common.DbParameter = factory.CreateParameter()
           lngSpoolIDParameter.ParameterName = "lngSpoolID"
           lngSpoolIDParameter.DbType = DbType.Int64
           
           Dim strWeldNumberParameter As System.Data.Common.DbParameter = factory.CreateParameter()
           strWeldNumberParameter.ParameterName = "strWeldNumber"
           strWeldNumberParameter.DbType = DbType.AnsiString
       Me.fillDataParameters = New System.Data.Common.DbParameter() {lngSpoolIDParameter, strWeldNumberParameter}
    End If
    Return Me.fillDataParameters
  End Function

   
  ''' <summary>
  ''' Storing the values here lets Fill(dataSet) and FillPage(dataSet, startRow, maxRows) repeat the
  ''' query later.
  ''' </summary>
  Private Sub SetFillParameters(ByVal lngSpoolID As System.Int64, ByVal strWeldNumber As System.String)
    If fillDataParameters Is Nothing Then
        GetFillParameters()
    End If
    fillDataParameters(0).Value = lngSpoolID
    fillDataParameters(1).Value = strWeldNumber
  End Sub

  ''' <summary>
  ''' The steps must run in this order. Initialize clears the per-call fields and resolves the
  ''' transaction, the connection is then taken for that transaction, and only then are the
  ''' arguments stored. Storing them before Initialize would reset them to 0 and "". The order
  ''' strings are rebuilt so that edits to Order apply. Passing maxRows -1 reads every matching row.
  ''' The return value is always 0, not a row count.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As avwWeldIDDataSet, ByVal lngSpoolID As System.Int64, ByVal strWeldNumber As System.String) As Integer Implements IavwWeldIDDataAdapter.Fill
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwWeldIDSet = dataSet
		Me.SetFillParameters(lngSpoolID, strWeldNumber)
		AV8lngSpoo = lngSpoolID
       AV9strWeld = strWeldNumber
       orderString = GetOrderString(Me.Order(), True)
       reverseOrderString = GetOrderString(Me.Order(), False)
     	Try
          executePrivate(0, -1)
     	Finally
          Cleanup()
        End Try
		Return 0
  End Function

  ''' <summary>
  ''' Runs the same sequence as Fill but passes the paging arguments on. For example, startRow 20
  ''' and maxRows 10 load matching rows 21 to 30 in the current order.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As avwWeldIDDataSet, ByVal lngSpoolID As System.Int64, ByVal strWeldNumber As System.String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwWeldIDSet = dataSet
        Me.SetFillParameters(lngSpoolID, strWeldNumber)
        AV8lngSpoo = lngSpoolID
        AV9strWeld = strWeldNumber
        orderString = GetOrderString(Me.Order(), True)
        reverseOrderString = GetOrderString(Me.Order(), False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

  ''' <summary>
  ''' Uses the same WHERE as Fill and ignores Order. The arguments are stored for later
  ''' argument-less fills, just as Fill stores them.
  ''' </summary>
  Public Overridable Function GetRecordCount(ByVal lngSpoolID As System.Int64, ByVal strWeldNumber As System.String) As Integer Implements IavwWeldIDDataAdapter.GetRecordCount
    Dim recordCount As Integer
    Try
        Initialize()
        SetFillParameters(lngSpoolID, strWeldNumber)
        recordCount = GetInternalRecordCount(lngSpoolID, strWeldNumber)
    Finally
        Cleanup()
    End Try
    Return recordCount
  End Function

  Private Function GetInternalRecordCount(ByVal lngSpoolID As System.Int64, ByVal strWeldNumber As System.String) As Integer
    connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
    ' filterString, produced by the Filter setter, goes between WHERE and the fixed conditions.
    ' When no filter has been set it is Nothing, which concatenates as an empty string.
    Dim sWhereCondCount    As String = " WHERE " & Me.filterString & "  (TM1.[SpoolID] = @lngSpoolID) AND (TM1.[WeldNumber] like @strWeldNumber)"
      scmdbuf = "SELECT COUNT(*) FROM [aWelds] TM1" + sWhereCondCount + "  "
      cmaWeldsSelect1 = connDefault.GetCommand(scmdbuf, False)
    ' Parameters are added only when the command has none. This way a command that comes back with
    ' its parameters already in place does not get a second set.
    If cmaWeldsSelect1.IDbCommand.Parameters.Count = 0 Then
      cmaWeldsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSpoolID", DbType.Int64))
      cmaWeldsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strWeldNumber", DbType.AnsiString, 250))	
    End If
    ' Turns the prefix into a LIKE pattern by trimming trailing spaces and padding with % to 250
    ' characters. For example, "W1 " becomes "W1" followed by 248 % signs, which matches every
    ' weld number that starts with W1. An empty prefix matches any non-null weld number.
    lV9strWeld = StringUtil.PadRight(StringUtil.RTrim(strWeldNumber), 250, "%")
      cmaWeldsSelect1.SetParameter(0, lngSpoolID)
      cmaWeldsSelect1.SetParameter(1, lV9strWeld)
      ' The Or keeps the mask bits already set and adds NotFoundNoError.
      cmaWeldsSelect1.ErrorMask = cmaWeldsSelect1.ErrorMask Or ErrorMask.NotFoundNoError
    aWeldsSelect1 = cmaWeldsSelect1.FetchData()
    
  ' A null first column is counted as zero records.
  If aWeldsSelect1.IsDBNull(0)	 Then
    m_RecordCount = 0
  Else
        m_RecordCount = aWeldsSelect1.GetInt32(0)
  End If
  aWeldsSelect1.Close()
		Return m_RecordCount
    End Function

  ''' <summary>
  ''' A typed dataset is filled directly. Any other DataSet gets a temporary typed set that is
  ''' filled and then merged into it. Both paths use the stored parameters, so a call with spool and
  ''' prefix arguments must come first, or ArgumentException is thrown.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwWeldIDDataAdapter.Fill
    avwWeldIDSet = TryCast(dataSet, avwWeldIDDataSet)
    If Not avwWeldIDSet Is Nothing Then
       Return Fill(avwWeldIDSet)
    Else
       avwWeldIDSet = New avwWeldIDDataSet()
       Fill(avwWeldIDSet)
       dataSet.Merge(avwWeldIDSet)
       Return 0
    End If
  End Function

  ''' <summary>
  ''' Routes the call the same way as Fill(DataSet), but for a single page.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldIDDataAdapter.FillPage
    avwWeldIDSet = TryCast(dataSet, avwWeldIDDataSet)
    If Not avwWeldIDSet Is Nothing Then
      Return FillPage(avwWeldIDSet, startRow, maxRows)
    Else
      avwWeldIDSet = New avwWeldIDDataSet()
      FillPage(avwWeldIDSet, startRow, maxRows)
      dataSet.Merge(avwWeldIDSet)
      Return 0
    End If
  End Function


  ''' <summary>
  ''' Reuses the values set by the last call with explicit spool and prefix arguments. With none
  ''' stored it throws ArgumentException.
  ''' </summary>
  Public Overridable Function Fill(ByVal dataSet As avwWeldIDDataSet) As Integer Implements IavwWeldIDDataAdapter.Fill
    ' The stored Int64 makes a round trip: it is turned into text and parsed back with Long.Parse.
    If Not Me.fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
        Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), fillDataParameters(1).Value.ToString())
    Else
    Throw New ArgumentException()
    End If
    Return 0
  End Function

  ''' <summary>
  ''' Throws ArgumentException in the same case as the argument-less Fill, when no values have been
  ''' stored yet.
  ''' </summary>
  Public Overridable Function FillPage(ByVal dataSet As avwWeldIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWeldIDDataAdapter.FillPage
    If Not Me.fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
        FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), fillDataParameters(1).Value.ToString(), startRow, maxRows)
    Else
        Throw New ArgumentException()
    End If
    Return 0
  End Function

    ''' <summary>
    ''' Picks one of three SQL shapes from the paging arguments, fetches the rows and copies each
    ''' one into aWelds. It stops when the rows run out or maxRows rows have been added.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Me.m_WhereString = " WHERE " & Me.filterString & "  (TM1.[SpoolID] = @lngSpoolID) AND (TM1.[WeldNumber] like @strWeldNumber)"
        ' A negative maxRows, such as Fill's -1, gives the plain query with no row limit.
        If maxRows >= 0 Then
            ' The first page uses TOP with the ORDER BY; for example, maxRows 10 gives SELECT TOP
            ' 10.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[WeldID], TM1.[WeldNumber], TM1.[SpoolID] " _
                        & " FROM [aWelds] TM1" + m_WhereString & "" + orderString & ""
            Else

                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Later pages number the rows with ROW_NUMBER over the same ORDER BY text, which
                ' fits the OVER clause because it starts with ORDER BY. Only numbers startRow+1
                ' through startRow+maxRows are kept, sorted by that number; for example, startRow
                ' 20 and maxRows 10 give BETWEEN 21 AND 30.
                Me.scmdbuf = " SELECT * FROM ( SELECT  TM1.[WeldID], TM1.[WeldNumber], TM1.[SpoolID], ROW_NUMBER() OVER " _
                & " ( " + Me.orderString + " ) AS DK_PAGENUM " _
                & "  FROM [aWelds] TM1 " + m_WhereString _
                & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT TM1.[WeldID], TM1.[WeldNumber], TM1.[SpoolID] FROM [aWelds] TM1" + m_WhereString + "" + orderString + " "
        End If

        cmaWeldsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmaWeldsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaWeldsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSpoolID", DbType.Int64))
            cmaWeldsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strWeldNumber", DbType.AnsiString, 250))
        End If
        ' Builds the same LIKE pattern as the count query, from the stored prefix.
        lV9strWeld = StringUtil.PadRight(StringUtil.RTrim(AV9strWeld), 250, "%")
        cmaWeldsSelect2.SetParameter(0, AV8lngSpoo)
        cmaWeldsSelect2.SetParameter(1, lV9strWeld)
        cmaWeldsSelect2.ErrorMask = cmaWeldsSelect2.ErrorMask Or ErrorMask.NotFoundNoError
        aWeldsSelect2 = cmaWeldsSelect2.FetchData()

        Dim pageRecord As Integer = 0


        ' Column values are read before any Read call, so the row FetchData is positioned on is
        ' the first one copied. Each pass then advances with Read and stores the result in
        ' HasMoreRows. With maxRows -1, pageRecord never equals maxRows, so only HasMoreRows ends
        ' the loop; maxRows 0 adds no rows.
        Do While cmaWeldsSelect2.HasMoreRows AndAlso pageRecord <> maxRows

            ' The last argument reports a database null, and the IIf calls below then write DBNull
            ' into the row.
            m_WeldID = dsDefault.Db.GetInt64(aWeldsSelect2, 0, m__WeldIDIsNull)
            m_WeldNumber = dsDefault.Db.GetString(aWeldsSelect2, 1, m__WeldNumberIsNull)
            m_SpoolID = dsDefault.Db.GetInt64(aWeldsSelect2, 2, m__SpoolIDIsNull)
            rowaWelds = avwWeldIDSet.aWelds.NewaWeldsRow()
            rowaWelds.Item("WeldID") = IIf(m__WeldIDIsNull, Convert.DBNull, m_WeldID)
            rowaWelds.Item("WeldNumber") = IIf(m__WeldNumberIsNull, Convert.DBNull, m_WeldNumber)
            AddRowAwelds()

            pageRecord = pageRecord + 1
            cmaWeldsSelect2.HasMoreRows = aWeldsSelect2.Read()
        Loop
        aWeldsSelect2.Close()
        Cleanup()
    End Sub

  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub

  Private Sub AddRowAwelds() 
    avwWeldIDSet.aWelds.AddaWeldsRow(rowaWelds)
    ' AcceptChanges marks each loaded row Unchanged, so the dataset does not list it as a pending
    ' insert.
    rowaWelds.AcceptChanges() 
  End Sub

  ''' <summary>
  ''' The getter returns the raw condition. The queries use the text processed by QueryHelper, which
  ''' takes effect on the next Fill, FillPage or GetRecordCount.
  ''' </summary>
  Public Property Filter() As String Implements IavwWeldIDDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
	    End Set
	End Property


  ''' <summary>
  ''' A list of OrderAttribute items. GetOrderString reads it on each Fill and FillPage, so
  ''' replacing or editing it changes the ORDER BY of the next fill.
  ''' </summary>
  Public Property Order() As ArrayList
      Get
          Return orderArray
      End Get
      Set(ByVal Value As ArrayList)
          orderArray = Value
      End Set
  End Property

    Private Sub Init_order_Awelds()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.SpoolID, True)) 
        Order.Add(New OrderAttribute(Attribute.WeldID, True))
 End Sub

  ''' <summary>
  ''' Maps an enum value to its column expression through attributeNames.
  ''' </summary>
  Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
    Return attributeNames(attributeValue)
  End Function

  ''' <summary>
  ''' Resets the per-call fields so values from an earlier fill or count are never reused. It also
  ''' loads the resource managers again.
  ''' </summary>
  Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", Assembly.GetExecutingAssembly())
    AV8lngSpoo = 0
      AV9strWeld = ""
        scmdbuf = ""
        m_WhereString = ""
    lV9strWeld = ""

    m_RecordCount = 0
    sWhereSep = ""
    m__WeldIDIsNull = False
    m_WeldID = 0
        m__WeldNumberIsNull = False
        m_WeldNumber = ""
        m__SpoolIDIsNull = False
    m_SpoolID = 0
    ' With no explicit transaction, the one stored in the thread's named data slot is used, read
    ' again on every call, so calls join the caller's current ambient transaction.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
        Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        m_TransactionFromSlot = True
    End If
  End Sub

  ''' <summary>
  ''' One sort key. Its column text is looked up once, in the constructor. GetOrderString compares
  ''' its direction with the AscendingOrder flag it is given.
  ''' </summary>
  Public Class OrderAttribute
    Public OrderAttributeName   As Attribute
    Public OrderAttributeAscending   As Boolean
    Public OrderAttributeString  As String
    
    Public Sub New(ByVal attributeName As Attribute, ByVal attributeAscending As Boolean)
        Me.OrderAttributeName = attributeName
        Me.OrderAttributeAscending = attributeAscending
        OrderAttributeString = avwWeldIDDataAdapter.attributeNames(OrderAttributeName)
    End Sub

    ''' <summary>
    ''' With only a column given, the key sorts ascending.
    ''' </summary>
    Public Sub New(ByVal attributeName As Attribute)
        Me.OrderAttributeName = attributeName
        Me.OrderAttributeAscending = True
        OrderAttributeString = avwWeldIDDataAdapter.attributeNames(OrderAttributeName)
    End Sub
  End Class

  ''' <summary>
  ''' The values 0, 1 and 2 index attributeNames.
  ''' </summary>
  Public Enum Attribute As Integer
    SpoolID
    WeldID
    WeldNumber
  End Enum
  
End Class


''' <summary>
''' A forward-only counterpart to the adapter. Open runs the unpaged query and returns the live
''' reader. The caller reads it and then calls Close or Dispose, which close the reader and the
''' connection and dispose the store.
''' </summary>
Public Class avwWeldIDDataReader
	Implements IDisposable
	
  Private daCurrentTransaction As IDbTransaction
  Private m_TransactionFromSlot As Boolean
  Private filterCondition As String
  Private filterString As String
  Private filterStringCond As String
  Private orderString    As String
  Private reverseOrderString    As String
  Private orderArray      As ArrayList
  Private scmdbuf     As String
  Private m_WhereString As String
  Private m_Disposed   As Boolean
  Private m_Closed   As Boolean
  
	Private lV9strWeld As String
	
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaWeldsSelect3 As Deklarit.Data.ReadWriteCommand

    Private aWeldsSelect3 As System.Data.IDataReader
   Public Sub New()
     Init_order_Awelds()
     orderString = GetOrderString(Me.Order(), True)
     reverseOrderString = GetOrderString(Me.Order(), False)
    End Sub

    Private Shared attributeNames() As String = New String() {"TM1.[SpoolID]" _
                                             , "TM1.[WeldID]" _
                                             , "TM1.[WeldNumber]" _
                                             }

    ''' <summary>
    ''' Disposes any store left from an earlier Open and then creates a new one, so each Open works
    ''' on its own store. The order strings are rebuilt here so that Order changes apply.
    ''' </summary>
    Private Sub init_reader()
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Me.Order(), True)
        reverseOrderString = GetOrderString(Me.Order(), False)
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
	End Sub

  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal value As IDbTransaction)
      daCurrentTransaction = value
      m_TransactionFromSlot = False
    End Set
  End Property


     ''' <summary>
     ''' Filter and Order must be set before Open, because the SQL is built from them here. The
     ''' spool and prefix are bound directly as parameters.
     ''' </summary>
     Public Function Open(ByVal lngSpoolID As System.Int64, ByVal strWeldNumber As System.String) As IDataReader 
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.m_WhereString = " WHERE " & Me.filterString & "  (TM1.[SpoolID] = @lngSpoolID) AND (TM1.[WeldNumber] like @strWeldNumber)"
        Me.scmdbuf = "SELECT TM1.[WeldID], TM1.[WeldNumber], TM1.[SpoolID] FROM [aWelds] TM1" + m_WhereString + " " + orderString + "  "
        cmaWeldsSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmaWeldsSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaWeldsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSpoolID", DbType.Int64))
            cmaWeldsSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strWeldNumber", DbType.AnsiString, 250))
        End If
        lV9strWeld = StringUtil.PadRight(StringUtil.RTrim(strWeldNumber), 250, "%")
        cmaWeldsSelect3.SetParameter(0, lngSpoolID)
        cmaWeldsSelect3.SetParameter(1, lV9strWeld)
        cmaWeldsSelect3.ErrorMask = cmaWeldsSelect3.ErrorMask Or ErrorMask.NotFoundNoError
        ' Without a transaction the reader uses the configured ReaderCommandBehavior; inside a
        ' transaction it uses CommandBehavior.Default.
        aWeldsSelect3 = cmaWeldsSelect3.ExecuteReader(CInt(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default)))

        ' The returned reader stays open on connDefault and can be read until Close or Dispose is
        ' called.
        Return aWeldsSelect3
    End Function

    ''' <summary>
    ''' m_Disposed is set first so repeated Dispose or Close calls do nothing. The nested Finally
    ''' blocks make sure the connection is closed and the store disposed even if closing the reader
    ''' throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    If Not m_Disposed Then
      m_Disposed = True
      Try
        If Not aWeldsSelect3 Is Nothing Then aWeldsSelect3.Close()
      Finally
        Try
          If Not connDefault Is Nothing Then connDefault.Close()
        Finally
          If Not dsDefault Is Nothing Then Cleanup()
        End Try
      End Try
    End If
  End Sub

  Public Sub Close()
    Dispose()
  End Sub

  ''' <summary>
  ''' init_reader reads this list at each Open to build the ORDER BY.
  ''' </summary>
  Public Property Order() As ArrayList 
    Get
      Return orderArray
    End Get
    Set(ByVal Value As ArrayList)
      orderArray = Value
    End Set
  End Property
  
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
  	Dim attributeItem As avwWeldIDDataReader.OrderAttribute
      Dim orderString As String    = ""
      Dim orderBy As String    = ""
      If ListOrder.Count > 0 Then
        orderBy = " ORDER BY "
      End If
      For Each attributeItem In ListOrder
        If attributeItem.OrderAttributeAscending = AscendingOrder Then
          orderString = orderString & orderBy & " " & attributeItem.OrderAttributeString
        Else
          orderString = orderString & orderBy & " " & attributeItem.OrderAttributeString & " DESC"
        End If
        orderBy = ", "
      Next
      Return orderString
  End Function

  ''' <summary>
  ''' The processed filter text takes effect at the next Open.
  ''' </summary>
  Public Property Filter() As String 
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
	  End Set
	End Property

  Private Sub Init_order_Awelds()
    Order = New ArrayList()
    Order.Add(New OrderAttribute(Attribute.SpoolID, True)) 
    Order.Add(New OrderAttribute(Attribute.WeldID, True))
  End Sub

  Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
    Return attributeNames(attributeValue)
  End Function

  ''' <summary>
  ''' Disposes the store of the current Open. Dispose calls it last, after the reader and the
  ''' connection.
  ''' </summary>
  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub

  ''' <summary>
  ''' Clears m_Disposed so that a reader that has been closed can be opened and disposed again.
  ''' </summary>
  Private Sub Initialize()
    m_Disposed = False
    m_Closed = False
      scmdbuf = ""
      m_WhereString = ""
    lV9strWeld = ""

    ' Picks up the ambient transaction from the thread's named data slot when none was assigned,
    ' again on every Open.
    If Transaction Is Nothing OrElse m_TransactionFromSlot Then
        Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
        m_TransactionFromSlot = True
    End If
  End Sub

  ''' <summary>
  ''' The same sort key as the adapter's, but its column text comes from this class's
  ''' attributeNames.
  ''' </summary>
  Public Class OrderAttribute
    Public OrderAttributeName   As Attribute
    Public OrderAttributeAscending   As Boolean
    Public OrderAttributeString  As String
    
    Public Sub New(ByVal attributeName As Attribute, ByVal attributeAscending As Boolean)
        Me.OrderAttributeName = attributeName
        Me.OrderAttributeAscending = attributeAscending
        OrderAttributeString = avwWeldIDDataReader.attributeNames(OrderAttributeName)
    End Sub

    Public Sub New(ByVal attributeName As Attribute)
        Me.OrderAttributeName = attributeName
        Me.OrderAttributeAscending = True
        OrderAttributeString = avwWeldIDDataReader.attributeNames(OrderAttributeName)
      
    End Sub
  End Class

  ''' <summary>
  ''' The values 0, 1 and 2 index this class's attributeNames.
  ''' </summary>
  Public Enum Attribute As Integer
    SpoolID
    WeldID
    WeldNumber
  End Enum

End Class
