' Loads rows of the aQuoteSections table whose QuoteSectionDescription contains a given text into
' an avwQuoteSectionsDataSet. It loads either all matches or one page given by a start row and a
' row limit. Fill and FillPage reset per-call state, take a connection under the current
' transaction, store the description in the shared fill parameter and in a field, rebuild the
' ORDER BY text from Order, and then run executePrivate, which builds the SQL and adds each row to
' the typed table. GetRecordCount runs the same condition as a COUNT. Update throws, and mapping
' settings are ignored.
Option Explicit On 
Option Strict On

Imports System.Resources
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Configuration

Imports Deklarit.Data
Imports Deklarit.Utils

Imports Microsoft.Practices.EnterpriseLibrary.Common.Configuration
Imports Deklarit.EnterpriseLibrary.Security.Configuration

''' <summary>
''' Keeps one data store for its lifetime and holds per-call query state in instance fields, which
''' each public call resets through Initialize.
''' </summary>
Public Class avwQuoteSectionsDataAdapter
    Implements IDataAdapter, IavwQuoteSectionsDataAdapter

    ''' <summary>
    ''' Example: an Order list of QuoteSectionID ascending then QuoteSectionCode descending gives "
    ''' ORDER BY  TM1.[QuoteSectionID],  TM1.[QuoteSectionCode] DESC" when AscendingOrder is True.
    ''' With False the suffixes swap, giving " ORDER BY  TM1.[QuoteSectionID] DESC,
    ''' TM1.[QuoteSectionCode]". An empty list gives an empty string, so no ORDER BY is added. A
    ''' Nothing list throws NullReferenceException, and every item must be an OrderAttribute.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Order As OrderAttribute
        Dim OrderString As String = ""
        Dim OrderSeparator As String = ""
        If (ListOrder.Count > 0) Then
            OrderSeparator = " ORDER BY "
        End If
        For Each Order In ListOrder
            If Order.OrderAttributeAscending = AscendingOrder Then
                OrderString = OrderString & OrderSeparator & " " & Order.OrderAttributeString
            Else
                OrderString = OrderString & OrderSeparator & " " & Order.OrderAttributeString & " DESC"
            End If
            ' After the first item the separator becomes a comma, so ORDER BY appears only once.
            OrderSeparator = ", "
        Next
        Return OrderString
    End Function

    ''' <summary>
    ''' The getter always reports Passthrough and the setter discards the value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so mappings added to it are lost and have
    ''' no effect on filling.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Builds no schema: it returns the tables already in dataSet in collection order and ignores
    ''' schemaType. An empty data set gives a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Saving changes is not supported, so every call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException
    End Function

    ''' <summary>
    ''' Target of the current fill; executePrivate adds its rows to this set's aQuoteSections table.
    ''' </summary>
    Private avwQuoteSectionsSet As avwQuoteSectionsDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot rather than from the
    ''' Transaction setter.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' Setting a value, even Nothing, clears the slot flag, so Initialize keeps a non-Nothing value
    ''' set here instead of replacing it from the thread slot.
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
    ''' Raw text last given to Filter; filterString holds the form built from it that goes into
    ''' WHERE clauses.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    ''' <summary>
    ''' Ascending ORDER BY text, rebuilt from Order in the constructor and at the start of each Fill
    ''' and FillPage.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    ''' <summary>
    ''' Single-element array shared by GetFillParameters and SetFillParameters. Its Value is the
    ''' description that the description-less Fill and FillPage overloads reuse.
    ''' </summary>
    Private fillDataParameters() As DbParameter

    ''' <summary>
    ''' Creates the array lazily, with one AnsiString parameter named strDescription from the
    ''' SqlClient factory. Every later call returns that same array, so a value set on it is seen by
    ''' the Fill overloads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbProviderFactory As DbProviderFactory

            dbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim pmtstrDesc As DbParameter
            pmtstrDesc = dbProviderFactory.CreateParameter()
            pmtstrDesc.ParameterName = "strDescription"
            pmtstrDesc.DbType = DbType.AnsiString


            fillDataParameters = New DbParameter() {pmtstrDesc}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The array is created on first use, and each call stores the given description in it.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strDescription As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strDescription
    End Sub

    ''' <summary>
    ''' Initialize clears AV8strDesc and rebinds Transaction, so the connection is taken after it
    ''' and the description is stored after it. Order changes made since the last call take effect
    ''' here, and the result is 0 rather than a row count.
    ''' </summary>
    Public Overridable Function Fill(dataSet As avwQuoteSectionsDataSet, strDescription As String) As Integer Implements IavwQuoteSectionsDataAdapter.Fill
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwQuoteSectionsSet = dataSet
        SetFillParameters(strDescription)
        AV8strDesc = strDescription
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            ' startRow 0 with maxRows -1 selects the unpaged query, which reads every matching
            ' row.
            executePrivate(0, -1)
        Finally
            ' Cleanup runs even when the query throws.
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Follows the same sequence as Fill, but executePrivate skips startRow rows and reads at most
    ''' maxRows. A negative maxRows reads all rows as Fill does.
    ''' </summary>
    Public Overridable Function FillPage(dataSet As avwQuoteSectionsDataSet, strDescription As String, startRow As Integer, maxRows As Integer) As Integer Implements IavwQuoteSectionsDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwQuoteSectionsSet = dataSet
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
    ''' Counts with the same description and Filter condition as the fills, but Order is not used.
    ''' Cleanup runs whether or not the count throws.
    ''' </summary>
    Public Overridable Function GetRecordCount(strDescription As String) As Integer Implements IavwQuoteSectionsDataAdapter.GetRecordCount
        Try
            Initialize()
            ' Also stores the description, so later description-less fills reuse it.
            SetFillParameters(strDescription)
            Return GetInternalRecordCount(strDescription)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Built once in the constructor; each call takes its connection from it.
    ''' </summary>
    Private dsDefault As DataStore
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' Carries the description from Fill or FillPage to executePrivate and to the count used for
    ''' paging. Initialize resets it to empty.
    ''' </summary>
    Private AV8strDesc As String
    Private lV8strDesc As String
    Private cmaQuoteSectionsSelect1 As ReadWriteCommand
    Private aQuoteSectionsSelect1 As IDataReader
    Private m_RecordCount As Integer

    ''' <summary>
    ''' Counts rows matching Filter and the description, as the fill does.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strDescription As String) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim WhereClause As String = ""
        ' The Filter text sits between WHERE and the description test, and no separator is added
        ' here. If Filter was never set, filterString is Nothing, which VB concatenates as an
        ' empty string.
        WhereClause = " WHERE " & filterString & " " & " [QuoteSectionDescription] like '%' + @strDescription + '%'"
        scmdbuf = "SELECT COUNT(*) FROM [aQuoteSections] TM1" & WhereClause & "  "
        cmaQuoteSectionsSelect1 = connDefault.GetCommand(scmdbuf, False)

        ' GetCommand may hand back a command that already holds the parameter, so the parameter is
        ' added only when none is present.
        If cmaQuoteSectionsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaQuoteSectionsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", System.Data.DbType.AnsiString, 250))
        End If
        ' The right-trimmed description is padded with '%' up to 250 characters. For "Roof" the
        ' parameter is "Roof" followed by 246 '%' signs, and inside LIKE '%' + @strDescription +
        ' '%' the extra wildcards match anything, so the test is a contains match. An empty
        ' description becomes 250 '%' signs and matches every row with a non-null description.
        lV8strDesc = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strDescription), 250, "%")
        cmaQuoteSectionsSelect1.SetParameter(0, lV8strDesc)


        ' ORing in the flag keeps any error mask bits already set on the command.
        cmaQuoteSectionsSelect1.ErrorMask = cmaQuoteSectionsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateRowIgnore

        aQuoteSectionsSelect1 = cmaQuoteSectionsSelect1.FetchData()
        ' Column 0 is read with no Read call first, so FetchData is expected to leave the reader
        ' on the single result row. A NULL count is taken as 0.
        If aQuoteSectionsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aQuoteSectionsSelect1.GetInt32(0)
        End If
        ' The reader is closed before returning, because when paging, executePrivate issues its
        ' own select right after this count.
        aQuoteSectionsSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' Scratch fields for building the select and for the current row's values and null flags.
    ''' Initialize resets the string, count, value and flag fields among them.
    ''' </summary>
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    Dim m_TopRowCount As Integer
    Dim m__QuoteSectionIDIsNull As Boolean
    Dim m_QuoteSectionID As Int64
    Dim m__QuoteSectionDescriptionIsNull As Boolean
    Dim m_QuoteSectionDescription As String
    Dim m__QuoteSectionCodeIsNull As Boolean
    Dim m_QuoteSectionCode As String
    Dim cmaQuoteSectionsSelect2 As ReadWriteCommand
    Dim rowaQuoteSections As avwQuoteSectionsDataSet.aQuoteSectionsRow
    Dim aQuoteSectionsSelect2 As IDataReader

    ''' <summary>
    ''' The typed overload it calls needs a description already stored.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwQuoteSectionsDataAdapter.Fill
        ' A plain DataSet is filled through a new typed set, which is then merged into the
        ' caller's set. A typed set is filled directly.
        avwQuoteSectionsSet = TryCast(dataSet, avwQuoteSectionsDataSet)
        If avwQuoteSectionsSet Is Nothing Then
            avwQuoteSectionsSet = New avwQuoteSectionsDataSet
            ' avwQuoteSectionsSet is declared with the typed class, so this call binds to the
            ' typed overload rather than back to this one.
            Fill(avwQuoteSectionsSet)
            dataSet.Merge(avwQuoteSectionsSet)
            Return 0
        Else
            Return Fill(avwQuoteSectionsSet)
        End If
    End Function

    ''' <summary>
    ''' Paging counterpart of the untyped Fill; a plain DataSet receives the page by Merge.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteSectionsDataAdapter.FillPage
        avwQuoteSectionsSet = TryCast(dataSet, avwQuoteSectionsDataSet)
        If avwQuoteSectionsSet Is Nothing Then
            avwQuoteSectionsSet = New avwQuoteSectionsDataSet
            FillPage(avwQuoteSectionsSet, startRow, maxRows)
            dataSet.Merge(avwQuoteSectionsSet)
            Return 0
        Else
            Return FillPage(avwQuoteSectionsSet, startRow, maxRows)
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As avwQuoteSectionsDataSet) As Integer Implements IavwQuoteSectionsDataAdapter.Fill
        ' This reuses the description held in the fill parameter. With no parameter array yet it
        ' throws ArgumentException, as it does with an array whose Value was never set.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, fillDataParameters(0).Value.ToString())

        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwQuoteSectionsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteSectionsDataAdapter.FillPage
        ' Like the typed Fill, this throws ArgumentException until a description has been stored
        ' in the fill parameter.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)

        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Expects connDefault, AV8strDesc, orderString and avwQuoteSectionsSet to have been set by
    ''' Fill or FillPage. A negative maxRows gives the unpaged query, startRow 0 gives a plain TOP
    ''' query, and a positive startRow gives a nested query that skips rows.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " & filterString & " " & " TM1.[QuoteSectionDescription] like '%' + @strDescription + '%'"
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' With maxRows 0 this is TOP 0, and the read loop stops before adding anything.
                scmdbuf = "SELECT TOP " & maxRows.ToString & " " & " TM1.[QuoteSectionID], TM1.[QuoteSectionDescription], TM1.[QuoteSectionCode] FROM [aQuoteSections]" & " TM1" & m_WhereString & "" & orderString & ""

            Else
                ' Start / Max Record Count.  See if WHERE clause / ORDER BY are blank
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Use this to see if we have enough records to satisfy this query.  This will help
                ' make any combobox filtering go faster
                m_RecordCount = GetInternalRecordCount(AV8strDesc)
                ' Make sure there are enough records.
                m_TopRowCount = CInt(IIf(m_RecordCount >= startRow + maxRows, maxRows, IIf(m_RecordCount >= startRow, m_RecordCount - startRow, 0)))
                ' If there are no records return Nothing
                If m_TopRowCount = 0 Then
                    ' With 25 matching rows, startRow 20 and maxRows 10, m_TopRowCount is 5. With
                    ' 15 rows it is 0, so nothing is queried and the data set is left untouched.
                    Return
                End If
                ' The innermost select takes the IDs of the first startRow rows in orderString
                ' order. The middle select takes the next maxRows IDs not among them, and the
                ' outer select fetches the three columns for those IDs and sorts them again. With
                ' startRow 20 and maxRows 10, rows 21 to 30 of the ordered matches come back. Each
                ' level repeats m_WhereString, so all three share the one @strDescription
                ' parameter.
                scmdbuf = "SELECT TM1.[QuoteSectionID], TM1.[QuoteSectionDescription], TM1.[QuoteSectionCode] " & "FROM [aQuoteSections]" & " TM1" & " WHERE TM1.[QuoteSectionID] IN ( " & "SELECT TOP " & maxRows.ToString & " TM1.[QuoteSectionID] " & " FROM [aQuoteSections]" & " TM1" & m_WhereString & "" & sWhereSep & "TM1.[QuoteSectionID] NOT IN ( " & "SELECT TOP " & startRow.ToString & " TM1.[QuoteSectionID] " & " FROM [aQuoteSections]" & " TM1" & m_WhereString & "" & orderString & ")" & orderString & ")" & orderString & ""

            End If
        Else
            ' Negative maxRows: every matching row, in orderString order.
            scmdbuf = "SELECT TM1.[QuoteSectionID], TM1.[QuoteSectionDescription], TM1.[QuoteSectionCode] " & "FROM [aQuoteSections]" & " TM1" & m_WhereString & "" & orderString & " "
        End If
        cmaQuoteSectionsSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmaQuoteSectionsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaQuoteSectionsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", System.Data.DbType.AnsiString, 250))
        End If
        ' Built from AV8strDesc exactly as in GetInternalRecordCount, so the count and the rows
        ' use the same pattern.
        lV8strDesc = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strDesc), 250, "%")
        cmaQuoteSectionsSelect2.SetParameter(0, lV8strDesc)


        cmaQuoteSectionsSelect2.ErrorMask = cmaQuoteSectionsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.DuplicateRowIgnore

        Dim I As Integer
        aQuoteSectionsSelect2 = cmaQuoteSectionsSelect2.FetchData()
        While cmaQuoteSectionsSelect2.HasMoreRows AndAlso I <> maxRows
            m_QuoteSectionID = dsDefault.Db.GetInt64(aQuoteSectionsSelect2, 0, m__QuoteSectionIDIsNull)
            m_QuoteSectionDescription = dsDefault.Db.GetString(aQuoteSectionsSelect2, 1, m__QuoteSectionDescriptionIsNull)
            m_QuoteSectionCode = dsDefault.Db.GetString(aQuoteSectionsSelect2, 2, m__QuoteSectionCodeIsNull)
            rowaQuoteSections = avwQuoteSectionsSet.aQuoteSections.NewaQuoteSectionsRow
            ' Each Db getter reports NULL through its flag, and a NULL column is stored as DBNull
            ' rather than as the default left in the field.
            rowaQuoteSections("QuoteSectionID") = IIf(m__QuoteSectionIDIsNull, System.Convert.DBNull, m_QuoteSectionID)
            rowaQuoteSections("QuoteSectionDescription") = IIf(m__QuoteSectionDescriptionIsNull, System.Convert.DBNull, m_QuoteSectionDescription)
            rowaQuoteSections("QuoteSectionCode") = IIf(m__QuoteSectionCodeIsNull, System.Convert.DBNull, m_QuoteSectionCode)
            AddRowAquotesections()
            I = I + 1
            cmaQuoteSectionsSelect2.HasMoreRows = aQuoteSectionsSelect2.Read()
        End While
        aQuoteSectionsSelect2.Close()

        ' The early return for an empty page skips this call, but Fill and FillPage still run
        ' Cleanup in their Finally blocks.
        Cleanup()
    End Sub

    ''' <summary>
    ''' Disposes the data store created in the constructor. It is called after the query by
    ''' executePrivate and again by the public fill and count methods.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    Private Sub AddRowAquotesections()
        avwQuoteSectionsSet.aQuoteSections.AddaQuoteSectionsRow(rowaQuoteSections)
        ' AcceptChanges leaves each loaded row Unchanged rather than Added, so the data set does
        ' not report it as a pending insert.
        rowaQuoteSections.AcceptChanges()
    End Sub

    Public Property Filter() As String Implements IavwQuoteSectionsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal filterStr As String)
            filterCondition = filterStr ' Save it, in case we reference it later
            ' The raw text is kept for the getter. QueryHelper.AddFilterString builds the form
            ' that is inserted into WHERE clauses from the next fill or count on.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Aquotesections()
        ' An empty list yields empty order strings, so queries carry no ORDER BY until items are
        ' added.
        Order = New ArrayList
    End Sub
    ''' <summary>
    ''' Holds OrderAttribute items that GetOrderString reads at the start of each Fill and FillPage.
    ''' It must not be set to Nothing, because GetOrderString reads its Count.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal orderEx As ArrayList)
            orderArray = orderEx
        End Set
    End Property

    ''' <summary>
    ''' Builds the single data store with the SQL Server 2005 handler, the SqlClient provider, the
    ''' configured connection string and the transaction slot name. It then starts with an empty
    ''' Order.
    ''' </summary>
    Sub New()
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Aquotesections()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    ''' <summary>
    ''' Pairs a column with a sort direction and resolves the column's SQL text from attributeNames
    ''' when constructed. An Attribute value outside 0 to 2 throws IndexOutOfRangeException.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
        ''' <summary>
        ''' The one-argument form defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class


    ''' <summary>
    ''' Indexed by the Attribute enum values, so the two must stay in the same order.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[QuoteSectionID]", "TM1.[QuoteSectionDescription]", "TM1.[QuoteSectionCode]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

    Public Enum Attribute
        QuoteSectionID = 0
        QuoteSectionDescription = 1
        QuoteSectionCode = 2
    End Enum


    ''' <summary>
    ''' Resets the per-call scratch fields and refreshes the transaction. It runs at the start of
    ''' every Fill, FillPage and GetRecordCount, before any connection is taken.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8strDesc = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strDesc = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__QuoteSectionIDIsNull = False
        m_QuoteSectionID = 0
        m__QuoteSectionDescriptionIsNull = False
        m_QuoteSectionDescription = ""
        m__QuoteSectionCodeIsNull = False
        m_QuoteSectionCode = ""
        ' The thread's transaction is taken only when none is set explicitly, and it is read
        ' again on every call.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
