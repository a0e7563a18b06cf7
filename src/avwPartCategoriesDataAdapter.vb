' Reads rows of the aPartCategories table whose description contains a given text into an
' avwPartCategoriesDataSet, either all at once or one page at a time, and counts those rows. Each
' public fill resets per-call state in Initialize and takes a connection from the DataStore built
' in the constructor. It then builds the SELECT from the Filter text, the LIKE test and the ORDER
' BY made from Order, and hands off to executePrivate, which adds one row per record; Cleanup then
' disposes the DataStore. The last description given is kept in fillDataParameters so that the
' overloads without one can repeat the search. The IDataAdapter members only fill; Update always
' throws.
Option Explicit On

Imports Deklarit.Data
Imports Deklarit.Gui
Imports System.Collections
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports System.Resources
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Utils
Imports DeKlaritType

Public Class avwPartCategoriesDataAdapter
    Implements IDataAdapter, IavwPartCategoriesDataAdapter

    ''' <summary>
    ''' The typed DataSet being filled; each Fill or FillPage sets it before executePrivate adds
    ''' rows to it.
    ''' </summary>
    Private avwPartCategoriesSet As avwPartCategoriesDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot rather than the
    ''' Transaction setter, so Initialize knows it may read the slot again.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' Filter text as the caller gave it; filterString holds the form that is spliced into the
    ''' WHERE clause.
    ''' </summary>
    Private filterCondition As String

    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String

    Public Sub New()
        ' The DataStore is made once here, but Cleanup disposes it at the end of every fill and
        ' count.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Apartcategories()

        ' Order is still empty at this point, so both strings start empty; each fill rebuilds them
        ' from the current Order.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Setting this pins the transaction: the flag is cleared so Initialize no longer replaces it
    ''' from the thread slot.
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
    ''' A list of OrderAttribute items that GetOrderString reads on every fill; the first item is
    ''' the primary sort key.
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
#Region "Utilities"
    Private orderArray As ArrayList
    ''' <summary>
    ''' Built once by GetFillParameters; slot 0 holds the last description, which the Fill and
    ''' FillPage overloads without a description reuse.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    Private rowaPartCategories As avwPartCategoriesDataSet.aPartCategoriesRow
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Rows available for the requested page; it is set only on the paged path of executePrivate,
    ''' to decide whether any query runs.
    ''' </summary>
    Private m_TopRowCount As Integer
    Private m__PartCategoryIDIsNull As Boolean
    Private m__PartCategoryDescriptionIsNull As Boolean

#End Region
    ''' <summary>
    ''' One sort key: the column, its direction, and the column text taken from attributeNames by
    ''' the enum value.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As avwPartCategoriesDataAdapter.Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As avwPartCategoriesDataAdapter.Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The enum value indexes attributeNames, so each Attribute member needs an entry at
            ' the same position.
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As avwPartCategoriesDataAdapter.Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Builds an ORDER BY clause from the list, or an empty string when the list is empty, and with
    ''' AscendingOrder False every key's direction is flipped. Example: keys Description ascending
    ''' and ID descending give " ORDER BY  TM1.[PartCategoryDescription],  TM1.[PartCategoryID]
    ''' DESC" for True, and for False the DESC moves to the description key. Each item must be this
    ''' class's OrderAttribute, or the For Each cast throws.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderAttribute As avwPartCategoriesDataAdapter.OrderAttribute
        Dim checkedOrderString As String = ""
        Dim orderSeparator As String = ""

        If ListOrder.Count > 0 Then
            orderSeparator = " ORDER BY "
        End If

        For Each orderAttribute In ListOrder
            If orderAttribute.OrderAttributeAscending = AscendingOrder Then
                checkedOrderString = checkedOrderString & orderSeparator & " " & orderAttribute.OrderAttributeString
            Else
                checkedOrderString = checkedOrderString & orderSeparator & " " & orderAttribute.OrderAttributeString & " DESC"
            End If

            ' Every key after the first is joined with a comma instead of ORDER BY.
            orderSeparator = ", "
        Next orderAttribute

        Return checkedOrderString
    End Function

#Region "IDataAdapter implementation"
    ''' <summary>
    ''' Fixed value; the setter discards whatever is assigned, as it does for MissingSchemaAction.
    ''' </summary>
    Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get

        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get

        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each call, so mappings added to it are lost.
    ''' </summary>
    ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' Don't support table mappings
            Dim tableMappingsCollection As ITableMappingCollection = New DataTableMappingCollection
            Return tableMappingsCollection
        End Get
    End Property

    ''' <summary>
    ''' Does not query the database: returns the tables the DataSet already holds, or a zero-length
    ''' array when it has none; schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        ' Create an array of dataTables to return
        Dim dataTables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}

        ' Copy the DataTables from the dataSet to the array we just created
        dataSet.Tables.CopyTo(dataTables, 0)

        Return dataTables
    End Function

    ' Throw an exception if the user calls Update, since this
    '  adapter is only used to fill logical views
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Only initialize once
        If fillDataParameters Is Nothing Then
            ' Only the parameter holder is made here; SetFillParameters sets its value later, and
            ' the queries add their own @strDescription parameter.
            Dim dbProviderFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim strDescriptionParam As DbParameter = dbProviderFactory.CreateParameter()
            strDescriptionParam.ParameterName = "strDescription"
            strDescriptionParam.DbType = DbType.AnsiString

            fillDataParameters = New DbParameter() {strDescriptionParam}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Keeps the description for the overloads that take none; the query itself reads AV8strDesc or
    ''' the argument.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strDescription As String)
        ' Get the parameters if they don't already exist
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If

        ' Set the values of the parameters
        fillDataParameters(0).Value = strDescription
    End Sub
#End Region
#Region "Explicit logical view adapter fills"
    Public Overridable Function Fill(ByVal dataSet As avwPartCategoriesDataSet, ByVal strDescription As String) As Integer Implements IavwPartCategoriesDataAdapter.Fill
        ' Initialize adapter variables
        Initialize()
        ' Find the connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Keep track of the DataSet to fill
        avwPartCategoriesSet = dataSet

        ' Store the parameters
        Me.SetFillParameters(strDescription)
        ' Assigned after Initialize, which clears it; executePrivate reads the description from
        ' this field.
        AV8strDesc = strDescription

        ' Rebuilt on each fill so that changes made to Order since construction or the last fill
        ' take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        ' A startRow of 0 with maxRows -1 selects every matching row in one query.
        Try
            ' Fill the DataSet - using no paging
            executePrivate(0, -1)

        Finally
            ' Clean up the adapter variables
            Cleanup()
        End Try

        ' Return value is unused
        Return 0
    End Function

    ''' <summary>
    ''' Same sequence as Fill, but executePrivate returns at most maxRows rows, starting after the
    ''' first startRow matches in Order.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwPartCategoriesDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwPartCategoriesDataAdapter.FillPage
        ' Initialize adapter variables
        Initialize()
        ' Establish the existing Connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Keep track of the DataSet to fill
        avwPartCategoriesSet = dataSet

        ' Store the parameters
        Me.SetFillParameters(strDescription)
        AV8strDesc = strDescription

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            executePrivate(startRow, maxRows) ' Fill the DataSet - using paging

        Finally
            ' Clean up the adapter variables
            Cleanup()
        End Try

        ' Return value is unused
        Return 0
    End Function

    ''' <summary>
    ''' Runs its own count query, then disposes the DataStore through Cleanup.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strDescription As String) As Integer Implements IavwPartCategoriesDataAdapter.GetRecordCount
        Try
            ' Initialize also re-reads the thread-slot transaction, which GetInternalRecordCount
            ' passes to the connection.
            Initialize()
            Me.SetFillParameters(strDescription)
            Return GetInternalRecordCount(strDescription)
        Finally
            Cleanup()
        End Try

    End Function

    ''' <summary>
    ''' Also called by executePrivate for paging; it opens and closes its own reader on
    ''' cmaPartCategoriesSelect1 before the page query runs, and stores the result in m_RecordCount.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strDescription As String) As Integer
        ' Establish the existing Connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' The Filter text and the description test are applied, as in executePrivate.
        Dim m_WhereString As String = " WHERE " + filterString + "  [PartCategoryDescription] like '%' + @strDescription + '%'"

        ' Uses the same Filter and description test as the row query, but no ORDER BY.
        scmdbuf = "SELECT COUNT(*) FROM [aPartCategories] TM1" + m_WhereString + "  "

        cmaPartCategoriesSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Adds the parameter only when the command has none, so a command handed back with its
        ' parameter already in place is not given a second one.
        If cmaPartCategoriesSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaPartCategoriesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If
        ' Trailing spaces are removed and the text is padded to the 250-character parameter size
        ' with '%'. Example: "Bolt " becomes "Bolt" followed by 246 '%', which inside '%' +
        ' @strDescription + '%' still matches any description containing "Bolt".
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaPartCategoriesSelect1.SetParameter(0, lV8strDesc)

        cmaPartCategoriesSelect1.ErrorMask = cmaPartCategoriesSelect1.ErrorMask Or ErrorMask.NoRecord

        ' Open the DataReader
        aPartCategoriesSelect1 = cmaPartCategoriesSelect1.FetchData()
        ' A NULL count reads as 0.
        If aPartCategoriesSelect1.IsDBNull(0) Then
            m_RecordCount = 0

        Else
            m_RecordCount = aPartCategoriesSelect1.GetInt32(0)

        End If

        aPartCategoriesSelect1.Close()

        ' Return the record count
        Return m_RecordCount

    End Function

#End Region
#Region "Implicit logical view adapter fills (where the DataSet is cast to the logical view DataSet type)"
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwPartCategoriesDataAdapter.Fill

        ' Assigned before the type test; in the Else branch it is replaced by a fresh typed set.
        avwPartCategoriesSet = TryCast(dataSet, avwPartCategoriesDataSet)

        ' Goes through the typed Fill that takes no description, which throws ArgumentException
        ' unless an earlier call on this adapter stored one.
        If Not avwPartCategoriesSet Is Nothing Then ' If it's the right type, call the appropriate method
            Return Fill(Me.avwPartCategoriesSet)

        Else
            ' Otherwise, create a new logical view DataSet, loaded
            avwPartCategoriesSet = New avwPartCategoriesDataSet
            ' Rows are loaded into a private typed set and then merged, so the caller's DataSet
            ' receives the aPartCategories table and its rows.
            Me.Fill(avwPartCategoriesSet)

            ' Now merge the one that was passed in
            dataSet.Merge(avwPartCategoriesSet)

            Return 0
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwPartCategoriesDataAdapter.FillPage
        avwPartCategoriesSet = TryCast(dataSet, avwPartCategoriesDataSet)

        If Not avwPartCategoriesSet Is Nothing Then ' If it's the right type, call the appropriate method
            Return Me.FillPage(Me.avwPartCategoriesSet, startRow, maxRows)

        Else
            ' Otherwise, create a new logical view DataSet, loaded
            avwPartCategoriesSet = New avwPartCategoriesDataSet
            Me.FillPage(avwPartCategoriesSet, startRow, maxRows)

            ' Now merge the one that was passed in
            dataSet.Merge(avwPartCategoriesSet)

            Return 0
        End If
    End Function

    ''' <summary>
    ''' Repeats the last search: any earlier Fill, FillPage or GetRecordCount that took a
    ''' description sets fillDataParameters(0).
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwPartCategoriesDataSet) As Integer Implements IavwPartCategoriesDataAdapter.Fill
        ' If the fillDataParameters array is currently set, then
        ' call the public single parameter Fill version
        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            Me.Fill(dataSet, Me.fillDataParameters(0).Value.ToString)
        Else
            Throw New ArgumentException
        End If

        ' Return value is unused (internal use only)
        Return 0
    End Function

    ''' <summary>
    ''' Paged counterpart that reuses the stored description in the same way.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwPartCategoriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwPartCategoriesDataAdapter.FillPage
        ' If the fillDataParameters array is currently set, then
        ' call the public single parameter Fill version
        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            Me.FillPage(dataSet, Me.fillDataParameters(0).Value.ToString, startRow, maxRows)
        Else
            Throw New ArgumentException
        End If

        ' Return value is unused (internal use only)
        Return 0
    End Function
#End Region
#Region "private fill of a logical view"
    ''' <summary>
    ''' Builds and runs the row query, then adds each record to avwPartCategoriesSet. It needs
    ''' connDefault, AV8strDesc and orderString already set by Fill or FillPage; a maxRows below 0
    ''' means no paging.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' The Filter text sits between WHERE and the description test; when Filter was never set,
        ' filterString is Nothing and adds nothing.
        m_WhereString = " WHERE " + filterString + "  TM1.[PartCategoryDescription] like '%' + @strDescription + '%'"

        ' Build the SQL query based on the startRow and MaxRows
        If maxRows >= 0 Then
            ' The first page needs no count: TOP maxRows of the ordered matches is enough.
            If startRow = 0 Then
                ' Only use Top
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString + "  TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1" + m_WhereString + "" + orderString + ""
            Else
                ' Use this with Top and Not In
                Dim m_RecordCount As Integer

                ' m_WhereString always starts with " WHERE " at this point, so the separator comes
                ' out as " AND ".
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                m_RecordCount = GetInternalRecordCount(AV8strDesc)

                ' Rows available for this page: maxRows if the matches reach past the page, the
                ' remainder if the page is partly filled, otherwise 0. Example: 25 matches with
                ' startRow 20 and maxRows 10 give 5; with 15 matches the result is 0 and no query
                ' runs.
                m_TopRowCount = CInt(IIf(m_RecordCount >= startRow + maxRows, maxRows, IIf(m_RecordCount >= startRow, m_RecordCount - startRow, 0)))
                If m_TopRowCount = 0 Then
                    ' Nothing to fetch
                    Return
                End If
                ' The innermost query takes the first startRow IDs in Order, the middle one takes
                ' the next maxRows IDs not among them, and the outer one reads those rows and
                ' sorts them again. Example: startRow 20 and maxRows 10 return matches 21 to 30.
                Me.scmdbuf = "SELECT TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1 WHERE TM1.[PartCategoryID] IN " & _
                             "( SELECT TOP " + maxRows.ToString + " TM1.[PartCategoryID] " & _
                             " FROM [aPartCategories] TM1" + m_WhereString + "" + sWhereSep + "TM1.[PartCategoryID] NOT IN " & _
                             "( SELECT TOP " + startRow.ToString + " TM1.[PartCategoryID] " & _
                             " FROM [aPartCategories] TM1" + m_WhereString + "" + orderString + ")" + orderString + ")" + orderString + ""
            End If
        Else
            ' Unpaged: all matching rows, in Order.
            Me.scmdbuf = "SELECT TM1.[PartCategoryID], TM1.[PartCategoryDescription] FROM [aPartCategories] TM1" + m_WhereString + "" + orderString + " "
        End If
        ' Find the command
        cmaPartCategoriesSelect2 = connDefault.GetCommand(Me.scmdbuf, False)

        If cmaPartCategoriesSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaPartCategoriesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If
        ' Same padding as in GetInternalRecordCount, applied to the stored AV8strDesc.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(AV8strDesc), 250, "%")
        cmaPartCategoriesSelect2.SetParameter(0, lV8strDesc)

        cmaPartCategoriesSelect2.ErrorMask = cmaPartCategoriesSelect2.ErrorMask Or ErrorMask.NoRecord

        ' Open the DataReader
        aPartCategoriesSelect2 = cmaPartCategoriesSelect2.FetchData()
        Dim iLoop As Integer = 0

        ' With maxRows -1, iLoop never equals it, so the loop reads until no rows remain;
        ' otherwise it stops after maxRows rows.
        While cmaPartCategoriesSelect2.HasMoreRows AndAlso iLoop <> maxRows
            ' The IsNull flag filled by each read decides whether the column gets DBNull.
            m_PartCategoryID = dsDefault.Db.GetInt64(aPartCategoriesSelect2, 0, m__PartCategoryIDIsNull)
            m_PartCategoryDescription = dsDefault.Db.GetString(aPartCategoriesSelect2, 1, m__PartCategoryDescriptionIsNull)

            rowaPartCategories = avwPartCategoriesSet.aPartCategories.NewaPartCategoriesRow()
            rowaPartCategories("PartCategoryID") = IIf(m__PartCategoryIDIsNull, DBNull.Value, m_PartCategoryID)
            rowaPartCategories("PartCategoryDescription") = IIf(m__PartCategoryDescriptionIsNull, DBNull.Value, m_PartCategoryDescription)

            AddRowApartcategories()
            iLoop = iLoop + 1
            ' Fetch the next record if it exists
            cmaPartCategoriesSelect2.HasMoreRows = aPartCategoriesSelect2.Read()

        End While
        ' Close the DataReader
        aPartCategoriesSelect2.Close()
        Cleanup()

    End Sub

#End Region
    ''' <summary>
    ''' Disposes the DataStore built in the constructor; it is called at the end of every fill and
    ''' count.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' AcceptChanges marks the new row Unchanged, so loaded rows do not show as pending inserts.
    ''' </summary>
    Private Sub AddRowApartcategories()
        avwPartCategoriesSet.aPartCategories.AddaPartCategoriesRow(rowaPartCategories)
        rowaPartCategories.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The raw condition is kept for the getter; every query places the QueryHelper.AddFilterString
    ''' result after WHERE.
    ''' </summary>
    Public Property Filter As String Implements IavwPartCategoriesDataAdapter.Filter
        Get
            Return filterCondition
        End Get

        Set(ByVal filterCondition As String)
            Me.filterCondition = filterCondition
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Apartcategories()
        Me.Order = New ArrayList
    End Sub
#Region "Deklarit attribute handlers"
    ''' <summary>
    ''' Column text for each Attribute value, in enum order; OrderAttribute and GetAttributeName
    ''' share it.
    ''' </summary>
    Private Shared attributeNames As String() = _
        New String() {"TM1.[PartCategoryID]", _
                       "TM1.[PartCategoryDescription]"}

    Public Shared Function GetAttributeName(ByVal attribute As avwPartCategoriesDataAdapter.Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    Public Enum Attribute
        PartCategoryID = 0
        PartCategoryDescription = 1
    End Enum

#End Region
#Region "Instance variables"
    ' Database information
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    ' Adapter information
    Private AV8strDesc As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private lV8strDesc As String
    Private sWhereSep As String
    Private m_PartCategoryID As Long
    Private m_PartCategoryDescription As String

#End Region
#Region "Inititialization"

    ''' <summary>
    ''' Resets the per-call fields and resolves the transaction; it runs at the start of every fill
    ''' and count.
    ''' </summary>
    Private Sub Initialize()
        ' Initialize the instance variables
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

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

        ' If the transaction handle isn't set explicitly, try getting it from
        ' the TransactionHolder
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' A transaction found here is not kept: later fills on this adapter read the slot
            ' again.
            Me.Transaction = CType(Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            ' Set after the assignment, because the Transaction setter clears the flag.
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region

#Region " Unmapped Setters and Getters "
    ''' <summary>
    ''' Connection and commands for the current call: Select1 serves the count and Select2 the row
    ''' query.
    ''' </summary>
    Private connDefault As ReadWriteConnection
    Private cmaPartCategoriesSelect1 As ReadWriteCommand
    Private aPartCategoriesSelect1 As IDataReader
    Private cmaPartCategoriesSelect2 As ReadWriteCommand
    Private aPartCategoriesSelect2 As IDataReader

#End Region
End Class
