' Reads rows of the aPartCategories table whose description matches a LIKE pattern into the typed
' avwPartCategoryCheckDataSet, either all at once or one page at a time, and counts those rows.
' Each public fill or count call first runs Initialize to reset per-call fields and pick up a
' transaction. It then gets a connection from the DataStore made in the constructor, builds SQL
' from Filter, Order and the description, runs it and calls Cleanup. The IDataAdapter members do
' little: Update throws, and the schema and mapping members do no database work. The last
' description passed is kept in the cached fill parameters so the overloads without a description
' can repeat it.
Imports System.Data.Common
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Resources
Imports System.Reflection
Imports Deklarit.Utils
Imports Deklarit.Data.Acl

Public Class avwPartCategoryCheckDataAdapter
  Implements Data.IDataAdapter
  Implements IavwPartCategoryCheckDataAdapter

  Private avwPartCategoryCheckSet As avwPartCategoryCheckDataSet
  Private daCurrentTransaction As IDbTransaction
  ''' <summary>
  ''' True when daCurrentTransaction came from the thread's named data slot rather than from the
  ''' Transaction setter; Initialize only replaces a transaction when this is set or none is held.
  ''' </summary>
  Private m_TransactionFromSlot As Boolean
  Private filterCondition As String
  ''' <summary>
  ''' SQL fragment made from filterCondition by QueryHelper.AddFilterString; every query places it
  ''' right after WHERE and before the description test, so it has to read as a prefix of that
  ''' condition.
  ''' </summary>
  Private filterString As String
  Private filterStringCond As String
  Private orderString As String
  Private reverseOrderString As String
  Private orderArray As ArrayList
  ''' <summary>
  ''' Built lazily by GetFillParameters; element 0 holds the last description, which Fill(dataSet)
  ''' and FillPage without a description reuse.
  ''' </summary>
  Private fillDataParameters As DbParameter()
  Private rowaPartCategories As avwPartCategoryCheckDataSet.aPartCategoriesRow
  Private m_RecordCount As Int32
  Private m_TopRowCount As Int32
  Private m_PartCategoryID As Int64
  Private scmdbuf As String
  Private m_WhereString As String
  Private sWhereSep As String
  Private m__PartCategoryIDIsNull As Boolean
  Private m__PartCategoryDescriptionIsNull As Boolean

  ''' <summary>
  ''' Description of the current fill; executePrivate and the paging count read it after Fill or
  ''' FillPage stores it.
  ''' </summary>
  Private AV8strDesc As String
  Private lV8strDesc As String
  Private m_PartCategoryDescription As String

  Private dsDefault As DataStore
  Private resourceManager As System.Resources.ResourceManager
  Private resourceManagerTables As System.Resources.ResourceManager
  Private connDefault As ReadWriteConnection
  Private cmaPartCategoriesSelect1 As ReadWriteCommand
  Private aPartCategoriesSelect1 As IDataReader
  Private cmaPartCategoriesSelect2 As ReadWriteCommand
  Private aPartCategoriesSelect2 As IDataReader

  ''' <summary>
  ''' Column expressions indexed by the Attribute enum; with one entry, only PartCategoryID (0) is a
  ''' valid index for OrderAttribute and GetAttributeName.
  ''' </summary>
  Private Shared attributeNames() As String = {"TM1.[PartCategoryID]"}

  Public Enum Attribute
    PartCategoryID = 0
  End Enum

  ''' <summary>
  ''' One sort key for Order; the column text is looked up in attributeNames at construction, so an
  ''' Attribute value outside the array throws IndexOutOfRangeException there.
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

  ''' <summary>
  ''' The DataStore is made once here and reused by every call; Order starts empty, so both order
  ''' strings stay empty until Order is set and a fill rebuilds them.
  ''' </summary>
  Public Sub New()

    dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Init_order_Apartcategories()
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)

  End Sub

  Public Property Transaction() As IDbTransaction
    Get
      Return daCurrentTransaction
    End Get
    Set(ByVal Value As IDbTransaction)
      ' Assigning a transaction clears the slot flag, so Initialize keeps this value instead of
      ' replacing it from the thread slot.
      daCurrentTransaction = Value
      m_TransactionFromSlot = False
    End Set
  End Property

  Public Property Order() As ArrayList
    Get
      Return orderArray
    End Get
    Set(ByVal Value As ArrayList)
      orderArray = Value
    End Set
  End Property

  ''' <summary>
  ''' Builds the ORDER BY clause from OrderAttribute items; with AscendingOrder False each key's
  ''' direction is inverted, which is how reverseOrderString is made. Example: one key
  ''' PartCategoryID with ascending False gives " ORDER BY  TM1.[PartCategoryID] DESC" for True and
  ''' " ORDER BY  TM1.[PartCategoryID]" for False; an empty list gives an empty string. Every item
  ''' must be an OrderAttribute or the loop throws InvalidCastException.
  ''' </summary>
  Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                        ByVal AscendingOrder As Boolean) As String
    Dim Retstr As String
    Dim separator As String
    Dim parts(4) As String
    Dim o As OrderAttribute

    Retstr = ""
    separator = ""
    If ListOrder.Count > 0 Then
      separator = " ORDER BY "
    End If

    For Each o In ListOrder
      If o.OrderAttributeAscending = AscendingOrder Then
        Retstr = Retstr & separator & " " & o.OrderAttributeString
      Else
        parts(0) = Retstr
        parts(1) = separator
        parts(2) = " "
        parts(3) = o.OrderAttributeString
        parts(4) = " DESC"
        Retstr = String.Concat(parts)
      End If
      ' After the first key, keys are joined by commas instead of the ORDER BY keyword.
      separator = ", "
    Next

    Return Retstr
  End Function

  ''' <summary>
  ''' Fixed at Passthrough; assigned values are ignored.
  ''' </summary>
  Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
    Get
      Return System.Data.MissingMappingAction.Passthrough
    End Get
    Set(ByVal Value As System.Data.MissingMappingAction)
    End Set
  End Property

  ''' <summary>
  ''' Fixed at Ignore; assigned values are ignored.
  ''' </summary>
  Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
    Get
      Return System.Data.MissingSchemaAction.Ignore
    End Get
    Set(ByVal Value As System.Data.MissingSchemaAction)
    End Set
  End Property

  ''' <summary>
  ''' A new empty collection on each read, so mappings added to it are not kept.
  ''' </summary>
  Public ReadOnly Property TableMappings() As ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
    Get
      Dim tableMappingsRet As DataTableMappingCollection
      tableMappingsRet = New DataTableMappingCollection
      Return tableMappingsRet
    End Get
  End Property

  ''' <summary>
  ''' Returns the tables already in the dataset without querying the database; schemaType is not
  ''' used.
  ''' </summary>
  Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema

    Dim tables(dataSet.Tables.Count - 1) As DataTable
    dataSet.Tables.CopyTo(tables, 0)
    Return tables
  End Function

  ''' <summary>
  ''' Rows cannot be written back through this adapter; any Update call throws
  ''' InvalidOperationException.
  ''' </summary>
  Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
    Throw New System.InvalidOperationException
  End Function

  Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
    If (fillDataParameters Is Nothing) Then

      Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
      Dim p_strDescription As DbParameter = factory.CreateParameter
      p_strDescription.ParameterName = "strDescription"
      p_strDescription.DbType = DbType.AnsiString

      fillDataParameters = New DbParameter() {p_strDescription}

    End If
    Return fillDataParameters
  End Function

  ''' <summary>
  ''' Stores the description in the cached parameter so a later Fill(dataSet) or FillPage without a
  ''' description repeats it.
  ''' </summary>
  Private Sub SetFillParameters(ByVal strDescription As String)

    'Retrive the DbParameters
    If (fillDataParameters Is Nothing) Then

      GetFillParameters()
    End If
    fillDataParameters(0).Value = strDescription
  End Sub

  ''' <summary>
  ''' Fills every matching row: maxRows -1 never equals the loop counter in executePrivate, so all
  ''' rows are read. Returns 0 rather than a row count.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As avwPartCategoryCheckDataSet, ByVal strDescription As String) As Integer Implements IavwPartCategoryCheckDataAdapter.Fill

    ' Initialize must run first because it clears AV8strDesc and selects the transaction that the
    ' connection request below uses.
    Initialize()
    connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

    avwPartCategoryCheckSet = dataSet
    ' setting the DbParameters
    SetFillParameters(strDescription)

    AV8strDesc = strDescription
    ' Order strings are rebuilt on each fill so changes to Order made after construction take
    ' effect.
    orderString = GetOrderString(Order, True)
    reverseOrderString = GetOrderString(Order, False)
    Try
      executePrivate(0, -1)
    Finally
      Cleanup()
    End Try
    Return 0
  End Function

  ''' <summary>
  ''' Adds up to maxRows matching rows after skipping startRow of them in Order; a startRow of 0
  ''' uses a plain TOP query.
  ''' </summary>
  Public Overridable Overloads Function FillPage(ByVal dataSet As avwPartCategoryCheckDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwPartCategoryCheckDataAdapter.FillPage

    Initialize()
    connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

    avwPartCategoryCheckSet = dataSet
    ' setting the DbParameters
    SetFillParameters(strDescription)

    AV8strDesc = strDescription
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
  ''' Counts matching rows with Filter applied; Cleanup in Finally disposes the DataStore even if
  ''' the query throws.
  ''' </summary>
  Public Overridable Overloads Function GetRecordCount(ByVal strDescription As String) As Integer Implements IavwPartCategoryCheckDataAdapter.GetRecordCount

    Try
      Initialize()
      SetFillParameters(strDescription)
      Return GetInternalRecordCount(strDescription)
    Finally
      Cleanup()
    End Try

  End Function

  ''' <summary>
  ''' Binds the pattern to the count command, adding the parameter only if the command has none yet.
  ''' It then reads the single COUNT(*) value, treating DBNull as 0, and closes the reader before
  ''' returning. The count is also stored in m_RecordCount, and connDefault is replaced;
  ''' executePrivate relies on this when it counts rows before a page query.
  ''' </summary>
  Private Function GetInternalRecordCount(ByVal strDescription As String) As Integer

    connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)
    Dim whereString As String
    ' The Filter and the description pattern apply here, as in the fill; Order does not.
    whereString = " WHERE " & filterString & "  [PartCategoryDescription] like @strDescription"
    scmdbuf = "SELECT COUNT(*) FROM [aPartCategories] TM1" & whereString & "  "
    cmaPartCategoriesSelect1 = connDefault.GetCommand(scmdbuf, False)
    If cmaPartCategoriesSelect1.IDbCommand.Parameters.Count = 0 Then
      cmaPartCategoriesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
    End If
    lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
    cmaPartCategoriesSelect1.SetParameter(0, lV8strDesc)

    cmaPartCategoriesSelect1.ErrorMask = cmaPartCategoriesSelect1.ErrorMask Or CType(1, ErrorMask)
    aPartCategoriesSelect1 = cmaPartCategoriesSelect1.FetchData()
    If aPartCategoriesSelect1.IsDBNull(0) Then
      m_RecordCount = 0
    Else
      m_RecordCount = aPartCategoriesSelect1.GetInt32(0)
    End If
    aPartCategoriesSelect1.Close()

    Return m_RecordCount

  End Function

  ''' <summary>
  ''' Generic IDataAdapter entry. A typed dataset is filled directly; any other DataSet gets a fresh
  ''' typed dataset that is filled and then merged into it. Both paths reuse the last description
  ''' and return 0.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwPartCategoryCheckDataAdapter.Fill
    avwPartCategoryCheckSet = TryCast(dataSet, avwPartCategoryCheckDataSet)
    If Not avwPartCategoryCheckSet Is Nothing Then
      Return Fill(avwPartCategoryCheckSet)
    Else
      avwPartCategoryCheckSet = New avwPartCategoryCheckDataSet
      Fill(avwPartCategoryCheckSet)
      dataSet.Merge(avwPartCategoryCheckSet)
      Return 0
    End If

  End Function

  ''' <summary>
  ''' Same dispatch as the generic Fill, but for one page of rows.
  ''' </summary>
  Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwPartCategoryCheckDataAdapter.FillPage
    avwPartCategoryCheckSet = TryCast(dataSet, avwPartCategoryCheckDataSet)
    If Not avwPartCategoryCheckSet Is Nothing Then
      Return FillPage(avwPartCategoryCheckSet, startRow, maxRows)
    Else
      avwPartCategoryCheckSet = New avwPartCategoryCheckDataSet
      FillPage(avwPartCategoryCheckSet, startRow, maxRows)
      dataSet.Merge(avwPartCategoryCheckSet)
      Return 0
    End If

  End Function

  ''' <summary>
  ''' Repeats the last description stored in the fill parameters; throws ArgumentException when none
  ''' has been set, as on a new adapter.
  ''' </summary>
  Public Overridable Overloads Function Fill(ByVal dataSet As avwPartCategoryCheckDataSet) As Integer Implements IavwPartCategoryCheckDataAdapter.Fill

    If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
      Fill(dataSet, fillDataParameters(0).Value.ToString)
    Else
      Throw New ArgumentException

    End If

    Return 0
  End Function

  Public Overridable Overloads Function FillPage(ByVal dataSet As avwPartCategoryCheckDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwPartCategoryCheckDataAdapter.FillPage

    If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing) Then
      FillPage(dataSet, fillDataParameters(0).Value.ToString, startRow, maxRows)
    Else
      Throw New ArgumentException

    End If

    Return 0
  End Function

  ''' <summary>
  ''' Expects Fill or FillPage to have set connDefault, avwPartCategoryCheckSet, AV8strDesc and the
  ''' order strings. A maxRows below 0 reads all matches, and a startRow of 0 with maxRows of 0 or
  ''' more uses TOP maxRows. Otherwise the matches are counted first and the page query is skipped
  ''' when the page would be empty.
  ''' </summary>
  Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

    m_WhereString = " WHERE " & filterString & "  TM1.[PartCategoryDescription] like @strDescription"

    If maxRows >= 0 Then
      If (startRow = 0) Then
        scmdbuf = "SELECT " & "TOP " & maxRows.ToString() & "  TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1" & m_WhereString & "" & orderString & ""
      Else
        ' Select Top can't behave if the Where String is empty
        If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
          sWhereSep = " WHERE "
        Else
          sWhereSep = " AND "
        End If
        Dim intRecordCount As Integer
        intRecordCount = GetInternalRecordCount(AV8strDesc)
        ' Rows left for this page: maxRows if the page is full, the remainder if it is partial,
        ' else 0. Example: with 25 matches, startRow 20 and maxRows 10 give 5, while startRow 30
        ' gives 0 and no row query runs.
        m_TopRowCount = CInt(IIf(intRecordCount >= startRow + maxRows, maxRows, IIf(intRecordCount >= startRow, intRecordCount - startRow, 0)))
        If m_TopRowCount = 0 Then
          Exit Sub
        End If
        ' The innermost subquery picks the first startRow IDs in Order and NOT IN drops them; the
        ' middle TOP takes the next maxRows, and the outer query sorts those rows again. Which
        ' rows count as first follows orderString, so an empty Order leaves that choice to the
        ' server.
        scmdbuf = "SELECT TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1 WHERE TM1.[PartCategoryID] IN ( SELECT TOP " & maxRows.ToString() & " TM1.[PartCategoryID] " & " FROM [aPartCategories] TM1" & m_WhereString & ""
        scmdbuf = scmdbuf & sWhereSep & "TM1.[PartCategoryID] NOT IN ( SELECT TOP " & startRow.ToString() & " TM1.[PartCategoryID] " & " FROM [aPartCategories] TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""
      End If
    Else
      scmdbuf = "SELECT TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1" & m_WhereString & "" & orderString & " "
    End If

    cmaPartCategoriesSelect2 = connDefault.GetCommand(scmdbuf, False)
    ' The guard keeps a single parameter on the command if GetCommand returns one that already has
    ' it.
    If (cmaPartCategoriesSelect2.IDbCommand.Parameters.Count = 0) Then
      cmaPartCategoriesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
    End If
    lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(AV8strDesc), 250, "%")
    cmaPartCategoriesSelect2.SetParameter(0, lV8strDesc)


    cmaPartCategoriesSelect2.ErrorMask = cmaPartCategoriesSelect2.ErrorMask Or CType(1, ErrorMask)
    aPartCategoriesSelect2 = cmaPartCategoriesSelect2.FetchData()

    Dim i As Integer
    i = 0

    ' Stops at the end of data or after maxRows rows; with maxRows -1 the counter never matches,
    ' so every row is read.
    While (cmaPartCategoriesSelect2.HasMoreRows) AndAlso (i <> maxRows)
      m_PartCategoryID = Me.dsDefault.Db.GetInt64(aPartCategoriesSelect2, 0, m__PartCategoryIDIsNull)
      m_PartCategoryDescription = Me.dsDefault.Db.GetString(aPartCategoriesSelect2, 1, m__PartCategoryDescriptionIsNull)
      rowaPartCategories = avwPartCategoryCheckSet.aPartCategories.NewaPartCategoriesRow()
      ' A null PartCategoryID is stored as DBNull rather than 0.
      rowaPartCategories("PartCategoryID") = IIf(m__PartCategoryIDIsNull, Convert.DBNull, m_PartCategoryID)
      AddRowApartcategories()

      i = i + 1

      cmaPartCategoriesSelect2.HasMoreRows = aPartCategoriesSelect2.Read()
    End While

    aPartCategoriesSelect2.Close()
    ' Disposes the DataStore here; the calling Fill or FillPage calls Cleanup again in its
    ' Finally.
    Cleanup()

  End Sub

  Protected Sub Cleanup()
    dsDefault.Dispose()
  End Sub

  ''' <summary>
  ''' AcceptChanges right after adding marks the row Unchanged, so the filled dataset reports no
  ''' pending inserts.
  ''' </summary>
  Private Sub AddRowApartcategories()
    avwPartCategoryCheckSet.aPartCategories.AddaPartCategoriesRow(rowaPartCategories)
    rowaPartCategories.AcceptChanges()
  End Sub

  ''' <summary>
  ''' A new Filter applies from the next fill or count, which rebuilds its WHERE clause from
  ''' filterString.
  ''' </summary>
  Public Property Filter() As String Implements IavwPartCategoryCheckDataAdapter.Filter
    Get
      Return filterCondition
    End Get
    Set(ByVal Value As String)
      filterCondition = Value
      filterString = QueryHelper.AddFilterString(filterCondition)
    End Set
  End Property

  Private Sub Init_order_Apartcategories()
    Order = New ArrayList
  End Sub

  ''' <summary>
  ''' Maps an Attribute value to the column expression used in the SQL.
  ''' </summary>
  Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
    Return attributeNames(attribute)
  End Function

  ''' <summary>
  ''' Resets the state held between calls. A transaction from the thread slot is taken only when
  ''' none is set explicitly, and the slot is read again on every call.
  ''' </summary>
  Private Sub Initialize()
    resourceManager = Deklarit.Utils.ResourceManager.Instance
    resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
    AV8strDesc = ""
    scmdbuf = ""
    m_WhereString = ""
    lV8strDesc = ""
    m_RecordCount = 0
    sWhereSep = ""
    m_TopRowCount = 0
    m__PartCategoryIDIsNull = False
    m_PartCategoryID = 0
    m__PartCategoryDescriptionIsNull = False
    m_PartCategoryDescription = ""

    If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
      Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
      m_TransactionFromSlot = True
    End If
  End Sub

End Class
