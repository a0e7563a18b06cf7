' Fills the aTests table of a typed avwTestsDataSet from SQL Server. It joins aTests with
' aTestTypes and keeps the rows whose description and test-type description contain two given text
' fragments, narrowed by Filter and sorted by Order. Each Fill or FillPage runs Initialize, gets a
' connection in the current transaction, stores the fragments and rebuilds the order strings. It
' then calls executePrivate, which builds the SELECT, reads the rows and adds them, and a Finally
' block calls Cleanup. The untyped and parameterless overloads route through the typed set and the
' cached fill parameters, and GetRecordCount runs the same WHERE clause as a COUNT.
Imports Deklarit.Data
Imports System.Data.Common
Imports Deklarit.Utils

''' <summary>
''' Query text, parameters, readers, the current row and the per-column values are held in instance
''' fields that each fill or count overwrites.
''' </summary>
Public Class avwTestsDataAdapter
    Implements System.Data.IDataAdapter, IavwTestsDataAdapter

    ''' <summary>
    ''' Target set, assigned by each fill overload before executePrivate adds rows to its aTests
    ''' table.
    ''' </summary>
    Private avwTestsSet As avwTestsDataSet

#Region "Private members"
    ''' <summary>
    ''' Passed to GetReadWriteConnection; m_TransactionFromSlot records whether the value came from
    ''' the thread slot rather than from the Transaction setter.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean

    ''' <summary>
    ''' filterCondition keeps the raw Filter text, and filterString is its converted form, placed
    ''' directly after WHERE in every query.
    ''' </summary>
    Dim filterCondition As String
    Dim filterString As String
    Dim filterStringCond As String

    Dim orderString As String
    Dim reverseOrderString As String

    ''' <summary>
    ''' List of OrderAttribute items that GetOrderString turns into ORDER BY text.
    ''' </summary>
    Private orderArray As ArrayList

    ''' <summary>
    ''' Created lazily by GetFillParameters and then reused; its two values are what the
    ''' parameterless Fill and FillPage overloads run with.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowaTests As avwTestsDataSet.aTestsRow

    Dim m_RecordCount As Int32
    ''' <summary>
    ''' SQL text of the command being built; m_TopRowCount is how many rows the requested page can
    ''' still hold.
    ''' </summary>
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    Dim m_TopRowCount As Int32

    ''' <summary>
    ''' Each IsNull flag is set by the Db.Get call for its column and decides whether the row gets
    ''' DBNull or the value.
    ''' </summary>
    Private m__TestIDIsNull As Boolean
    Dim m_TestID As Int64
    Private m__TestDescriptionIsNull As Boolean
    Dim m_TestDescription As String
    Private m__TestWeldTypeIsNull As Boolean
    Dim m_TestWeldType As String
    Private m__TestTypeDescriptionIsNull As Boolean
    Dim m_TestTypeDescription As String
    Private m__TestTypeIDIsNull As Boolean
    Dim m_TestTypeID As Int64

    ''' <summary>
    ''' AV8strDesc and AV9strType keep the fragments as passed in, for executePrivate and the paging
    ''' count; the lV fields hold them padded with '%' as bound to the query.
    ''' </summary>
    Dim AV8strDesc As String
    Dim AV9strType As String
    Dim lV8strDesc As String
    Dim lV9strType As String
#End Region

    Public Sub New()
        ' The DataStore, for SQL Server through System.Data.SqlClient with the configured
        ' connection string and transaction slot name, is created here and kept in dsDefault for
        ' later fills and counts.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Call Me.Init_order_Atests()
        'Process the Order attrbute info, and modify the SortString accordingly
        Me.orderString = GetOrderString(Order, True)
        ' With the empty Order list both strings are empty, so only paged queries, which fall
        ' back to TestID, carry an ORDER BY until Order is filled.
        Me.reverseOrderString = GetOrderString(Order, False)
    End Sub

#Region "about the Where clause"
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Marks the value as set by the caller, so Initialize no longer replaces it with the
            ' thread-slot transaction.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal orderList As ArrayList)
            ' The list is held by reference, so items added to it count at the next fill, which
            ' rebuilds the order strings.
            orderArray = orderList
        End Set
    End Property

    'Orders considering implicit order only
    Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
                                                    ByVal AscendingOrder As Boolean) As String
        ' Builds ' ORDER BY ' followed by the columns of ListOrder: a column is ascending when its
        ' flag equals AscendingOrder and gets DESC otherwise, so passing False reverses every
        ' direction. Example: TestDescription ascending, then TestID descending, gives ' ORDER BY
        ' TM1.[TestDescription],  TM1.[TestID] DESC' for True and ' ORDER BY
        ' TM1.[TestDescription] DESC,  TM1.[TestID]' for False. An empty list gives an empty
        ' string, and Nothing raises NullReferenceException at Count.
        Dim sCurrentOrderString As String = ""
        Dim sPrefix As String = ""
        Dim attrOrder As OrderAttribute
        If ListOrder.Count > 0 Then
            sPrefix = " ORDER BY "
        End If
        For Each attrOrder In ListOrder
            If (attrOrder.OrderAttributeAscending = AscendingOrder) Then
                sCurrentOrderString = sCurrentOrderString & sPrefix & " " & attrOrder.OrderAttributeString
            Else
                sCurrentOrderString = sCurrentOrderString & sPrefix & " " & attrOrder.OrderAttributeString & " DESC"
            End If
            ' After the first column, later ones are joined with a comma.
            sPrefix = ", "
        Next
        Return sCurrentOrderString
    End Function

#End Region

#Region "IDataAdapter Interface"
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The getter returns Passthrough on every call, and the setter discards the value.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every call, so mappings added to it are not
            ' kept.
            Dim mappings As New DataTableMappingCollection
            Return mappings
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Returns the tables already in dataSet as they are; schemaType is not used and no schema
        ' is read from the database.
        Dim tabList(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tabList, 0)
        Return tabList
    End Function

    ''
    ''  for the moment, I have decided that the Update Data Method
    ''  is considered as an responsability of the User, not of the
    ''  Pattern
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function
#End Region

#Region "IavwTestsDataAdapter methods: OPENING"
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Created once and cached, so values set on the returned parameters persist and feed the
        ' parameterless Fill and FillPage overloads.
        If fillDataParameters Is Nothing Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim strDescriptionParam As DbParameter = factory.CreateParameter()
            strDescriptionParam.ParameterName = "strDescription"
            strDescriptionParam.DbType = DbType.AnsiString
            Dim strTypeParam As DbParameter = factory.CreateParameter()
            strTypeParam.ParameterName = "strType"
            strTypeParam.DbType = DbType.AnsiString

            fillDataParameters = New DbParameter() {strDescriptionParam, strTypeParam}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal strDescription As System.String, ByVal strType As System.String)
        If fillDataParameters Is Nothing Then
            ' Ensures the array exists before the values are written by position, 0 for
            ' description and 1 for type.
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strDescription
        fillDataParameters(1).Value = strType
    End Sub
#End Region

#Region "IavwTestsDataAdapter methods"
    Public Overridable Function Fill(ByVal dataSet As RalroLix.avwTestsDataSet, _
                                     ByVal strDescription As System.String, _
                                     ByVal strType As System.String) As Integer Implements IavwTestsDataAdapter.Fill
        ' Initialize resets the per-call fields and resolves the transaction, which must happen
        ' before the connection is requested on the next line.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwTestsSet = dataSet

        ' Also stores the fragments in the cached parameters, so a later parameterless Fill reuses
        ' them.
        SetFillParameters(strDescription, strType)
        AV8strDesc = strDescription
        AV9strType = strType

        'Process the Order attrbute info, and modify the SortString accordingly
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)

        Try
            ' startRow 0 with maxRows -1 selects the unpaged query and makes the read loop
            ' unlimited, because its row count never equals -1.
            executePrivate(0, -1)
        Finally
            ' Runs even when the query throws.
            Cleanup()
        End Try
        ' Returns 0 whatever number of rows was read.
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As RalroLix.avwTestsDataSet, _
                                        ByVal strDescription As System.String, _
                                        ByVal strType As System.String, _
                                        ByVal startRow As Integer, _
                                        ByVal maxRows As Integer) As Integer Implements IavwTestsDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwTestsSet = dataSet

        SetFillParameters(strDescription, strType)
        AV8strDesc = strDescription
        AV9strType = strType

        'Process the Order attrbute info, and modify the SortString accordingly
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)

        Try
            ' Any maxRows of 0 or more selects a paged query; executePrivate shows how startRow
            ' and maxRows are applied.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Counts with the two text filters and the Filter property, as Fill does.
    ''' </summary>
    Public Overridable Function GetRecordCount( _
                                               ByVal strDescription As System.String, _
                                               ByVal strType As System.String) As Integer Implements IavwTestsDataAdapter.GetRecordCount

        Dim recordCount As Integer
        Try
            ' Initialize clears AV8strDesc and AV9strType, so the count uses only the arguments
            ' passed here.
            Initialize()
            SetFillParameters(strDescription, strType)
            recordCount = GetInternalRecordCount(strDescription, strType)
        Finally
            Cleanup()
        End Try
        Return recordCount
    End Function

    Private Function GetInternalRecordCount(ByVal strDescription As System.String, _
                                            ByVal strType As System.String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' filterString comes straight after WHERE; when Filter was never set it is Nothing, which
        ' concatenates as empty text in Visual Basic.
        Dim whereString As String = " WHERE " & filterString & "  (TM1.[TestDescription] like '%' + @strDescription + '%') AND (T2.[TestTypeDescription] like '%' + @strType + '%')"
        scmdbuf = "SELECT COUNT(*) FROM ([aTests] TM1 INNER JOIN [aTestTypes] T2 ON T2.[TestTypeID] = TM1.[TestTypeID])" & whereString & "  "

        cmaTestsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none. Their values are then bound by
        ' position: 0 for @strDescription and 1 for @strType, the order in which they were added.
        If (cmaTestsSelect1.IDbCommand.Parameters.Count = 0) Then
            cmaTestsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 50))
            cmaTestsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.AnsiString, 50))
        End If

        ' RTrim drops trailing spaces, then the text is padded with '%' up to the 50-character
        ' parameter size; the extra '%' characters act as wildcards inside the LIKE pattern.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 50, "%")
        lV9strType = StringUtil.PadRight(StringUtil.RTrim(strType), 50, "%")
        cmaTestsSelect1.SetParameter(0, lV8strDesc)
        cmaTestsSelect1.SetParameter(1, lV9strType)
        cmaTestsSelect1.ErrorMask = cmaTestsSelect1.ErrorMask Or ErrorMask.IgnoreRowAlreadyExists

        aTestsSelect1 = cmaTestsSelect1.FetchData()

        ' A NULL count is taken as 0.
        If (aTestsSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aTestsSelect1.GetInt32(0)
        End If
        aTestsSelect1.Close()
        Return m_RecordCount
    End Function

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill,
                                                                                                 IavwTestsDataAdapter.Fill
        ' A typed set goes to the typed overload, which needs fill parameters with values. Any
        ' other DataSet gets a new typed set that is filled and then merged into it.
        avwTestsSet = TryCast(dataSet, avwTestsDataSet)

        If Not avwTestsSet Is Nothing Then
            Return Fill(avwTestsSet)
        Else
            avwTestsSet = New avwTestsDataSet
            Fill(avwTestsSet)
            dataSet.Merge(avwTestsSet)
            Return 0
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, _
                                                 ByVal startRow As System.Int32, _
                                                 ByVal maxRows As System.Int32) As Integer Implements IavwTestsDataAdapter.FillPage

        avwTestsSet = TryCast(dataSet, avwTestsDataSet)

        If Not avwTestsSet Is Nothing Then
            Return FillPage(avwTestsSet, startRow, maxRows)
        Else
            avwTestsSet = New avwTestsDataSet
            FillPage(avwTestsSet, startRow, maxRows)
            dataSet.Merge(avwTestsSet)
            Return 0
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As RalroLix.avwTestsDataSet) As Integer Implements IavwTestsDataAdapter.Fill
        ' Runs only when both cached parameter values are set, through GetFillParameters or an
        ' earlier Fill with fragments; otherwise ArgumentException is thrown.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            Fill(dataSet, _
                 fillDataParameters(0).Value.ToString(), _
                 fillDataParameters(1).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As RalroLix.avwTestsDataSet, _
                                        ByVal startRow As System.Int32, _
                                        ByVal maxRows As System.Int32) As Integer Implements IavwTestsDataAdapter.FillPage

        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            FillPage(dataSet, _
                     fillDataParameters(0).Value.ToString(), _
                     fillDataParameters(1).Value.ToString(), _
                     startRow, _
                     maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
#End Region

#Region "executePrivate"
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Uses the same fragments and filter as the count query, so the page bounds agree with the
        ' counted rows.
        m_WhereString = " WHERE " & filterString & "  (TM1.[TestDescription] like '%' + @strDescription + '%') AND (T2.[TestTypeDescription] like '%' + @strType + '%')"
        If Not (maxRows < 0) Then
            Dim pageOrder As String = Me.orderString
            ' TOP needs a defined order to give stable pages, so TestID is used when Order is
            ' empty.
            If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[TestID]"
            If startRow = 0 Then
                ' First page: TOP maxRows of the filtered, ordered rows.
                Me.scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[TestID], TM1.[TestDescription], TM1.[TestWeldType], T2.[TestTypeDescription], TM1.[TestTypeID] FROM ([aTests] TM1 INNER JOIN [aTestTypes] T2 ON T2.[TestTypeID] = TM1.[TestTypeID])" & m_WhereString & "" & pageOrder & ""
            Else
                ' m_WhereString was built above with a WHERE clause, so the separator here is AND,
                ' which appends the NOT IN condition to the existing filters.
                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Counts with the same stored fragments to learn how many rows lie past startRow.
                Dim iRecordCount As Int32 = GetInternalRecordCount(AV8strDesc, AV9strType)

                ' this is the number of records that can be obtained from iRecordCount the begining of the cursor
                m_TopRowCount = IIf(iRecordCount >= startRow + maxRows, maxRows, IIf(iRecordCount >= startRow, iRecordCount - startRow, 0))
                ' Example: with 25 matching rows, startRow 20 and maxRows 10 give m_TopRowCount 5,
                ' and 15 rows give 0, so the method returns here with nothing added. For the
                ' nested query below, startRow 20 and maxRows 10 skip the first 20 TestIDs, take
                ' the next 10 and sort those rows again.
                If m_TopRowCount = 0 Then Exit Sub

                ' Takes the first maxRows TestIDs that are not among the first startRow
                ' TestIDs, both in pageOrder order. TestID must identify one row for IN and
                ' NOT IN to select exactly that page.
                Me.scmdbuf = "SELECT TM1.[TestID], TM1.[TestDescription], TM1.[TestWeldType], T2.[TestTypeDescription], TM1.[TestTypeID] FROM ([aTests] TM1 INNER JOIN [aTestTypes] T2 ON T2.[TestTypeID] = TM1.[TestTypeID]) WHERE TM1.[TestID] IN ( SELECT TOP " & maxRows.ToString & " TM1.[TestID] " & " FROM ([aTests] TM1 INNER JOIN [aTestTypes] T2 ON T2.[TestTypeID] = TM1.[TestTypeID])" & m_WhereString & "" & sWhereSep & "TM1.[TestID] NOT IN ( SELECT TOP " & startRow.ToString & " TM1.[TestID] " & " FROM ([aTests] TM1 INNER JOIN [aTestTypes] T2 ON T2.[TestTypeID] = TM1.[TestTypeID])" & m_WhereString & "" & pageOrder & ")" & pageOrder & ")" & pageOrder & ""
            End If
        Else
            ' Unpaged: all matching rows, in Order when it is set, otherwise in the order the
            ' server returns.
            Me.scmdbuf = "SELECT TM1.[TestID], TM1.[TestDescription], TM1.[TestWeldType], T2.[TestTypeDescription], TM1.[TestTypeID] FROM ([aTests] TM1 INNER JOIN [aTestTypes] T2 ON T2.[TestTypeID] = TM1.[TestTypeID])" & m_WhereString & "" & Me.orderString & " "
        End If

        ' The same two parameters serve every variant, because @strDescription and @strType appear
        ' only inside m_WhereString, possibly several times.
        cmaTestsSelect2 = connDefault.GetCommand(scmdbuf, False)

        If cmaTestsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaTestsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 50))
            cmaTestsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.AnsiString, 50))
        End If

        ' Pads the stored AV8strDesc and AV9strType, the same text the paging count used.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(AV8strDesc), 50, "%")
        lV9strType = StringUtil.PadRight(StringUtil.RTrim(AV9strType), 50, "%")
        cmaTestsSelect2.SetParameter(0, lV8strDesc)
        cmaTestsSelect2.SetParameter(1, lV9strType)
        cmaTestsSelect2.ErrorMask = cmaTestsSelect2.ErrorMask Or ErrorMask.IgnoreRowAlreadyExists

        aTestsSelect2 = cmaTestsSelect2.FetchData()

        Dim count As Integer = 0
        ' Stops after maxRows rows or when the reader is exhausted; with maxRows -1 the count
        ' never matches, so every row is read.
        While cmaTestsSelect2.HasMoreRows And count <> maxRows
            ' Each Db.Get call returns the column value and sets the matching IsNull flag through
            ' its last argument.
            m_TestID = dsDefault.Db.GetInt64(aTestsSelect2, 0, m__TestIDIsNull)
            m_TestDescription = dsDefault.Db.GetString(aTestsSelect2, 1, m__TestDescriptionIsNull)
            m_TestWeldType = dsDefault.Db.GetString(aTestsSelect2, 2, m__TestWeldTypeIsNull)
            m_TestTypeDescription = dsDefault.Db.GetString(aTestsSelect2, 3, m__TestTypeDescriptionIsNull)
            m_TestTypeID = dsDefault.Db.GetInt64(aTestsSelect2, 4, m__TestTypeIDIsNull)
            m_TestTypeDescription = dsDefault.Db.GetString(aTestsSelect2, 3, m__TestTypeDescriptionIsNull)


            ' A new detached row of the typed table; each null flag becomes DBNull in the row.
            rowaTests = avwTestsSet.aTests.NewaTestsRow
            rowaTests.Item("TestID") = IIf(m__TestIDIsNull, Convert.DBNull, m_TestID)
            rowaTests.Item("TestDescription") = IIf(m__TestDescriptionIsNull, Convert.DBNull, m_TestDescription)
            rowaTests.Item("TestWeldType") = IIf(m__TestWeldTypeIsNull, Convert.DBNull, m_TestWeldType)
            rowaTests.Item("TestTypeDescription") = IIf(m__TestTypeDescriptionIsNull, Convert.DBNull, m_TestTypeDescription)

            Me.AddRowAtests()
            count += 1

            ' Advances the reader and records whether another row exists for the loop test.
            cmaTestsSelect2.HasMoreRows = aTestsSelect2.Read()
        End While
        aTestsSelect2.Close()

        ' Disposes the data store once the reader is closed.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Disposes dsDefault, the DataStore created in the constructor.
        dsDefault.Dispose()
    End Sub

#End Region

#Region "Private Shared AddRowsAtests"

    Private Sub AddRowAtests()
        ' AcceptChanges marks the added row Unchanged, so the DataSet does not treat filled rows
        ' as pending inserts.
        avwTestsSet.aTests.AddaTestsRow(rowaTests)
        rowaTests.AcceptChanges()
    End Sub


#End Region

    Public Property Filter() As String Implements IavwTestsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            'The views do not accept filter conditions, just filters.
            filterCondition = Value
            ' QueryHelper.AddFilterString converts the raw text into the form every query places
            ' directly after WHERE and before the LIKE conditions.
            filterString = DeKlarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Atests()
        ' Starts with an empty list, so no ORDER BY is produced until OrderAttribute items are
        ' added.
        Me.Order = New ArrayList
    End Sub

#Region "Declarations"

    'attribute ITable names
    Private Shared attributeNames As String() = {"TM1.[TestID]", "TM1.[TestDescription]", "TM1.[TestWeldType]", "T2.[TestTypeDescription]"}

    'Attribute ID
    Public Enum Attribute
        TestID
        TestDescription
        TestWeldType
        TestTypeDescription
    End Enum

    ''' <summary>
    ''' Looks up the column text by enum value; for example, Attribute.TestWeldType, value 2, gives
    ''' 'TM1.[TestWeldType]'. Enum members and array entries must therefore stay in the same order.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
#End Region

#Region "InnerClass OrderAttribute"
    ' Class OrderAttribute
    Public Class OrderAttribute
        ''' <summary>
        ''' OrderAttributeString is fixed at construction from attributeNames, so GetOrderString
        ''' uses it without another lookup.
        ''' </summary>
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, _
                       ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' The single-argument form sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

#End Region

    Dim resManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager

#Region "Private Initialize method"

    Private Sub Initialize()
        resManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        ' Clears the per-call state left by the previous fill or count.
        AV8strDesc = ""
        AV9strType = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strDesc = ""
        lV9strType = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0

        m__TestIDIsNull = False
        m_TestID = 0
        m__TestDescriptionIsNull = False
        m_TestDescription = ""
        m__TestWeldTypeIsNull = False
        m_TestWeldType = ""
        m__TestTypeDescriptionIsNull = False
        m_TestTypeDescription = ""
        m__TestTypeIDIsNull = False
        m_TestTypeID = 0

        ' When no transaction was assigned, the one in the named thread slot is used, which
        ' may be Nothing. It is read again on every call.
        If (Me.Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

#End Region


#Region "DataStore, Connection and Commands Declarations"

    ''' <summary>
    ''' Created in the constructor and disposed by Cleanup.
    ''' </summary>
    Dim dsDefault As DataStore

    ''' <summary>
    ''' Select1 holds the COUNT query and its reader, and Select2 holds the row query and its
    ''' reader.
    ''' </summary>
    Dim connDefault As ReadWriteConnection
    Dim cmaTestsSelect1 As ReadWriteCommand
    Dim aTestsSelect1 As IDataReader
    Dim cmaTestsSelect2 As ReadWriteCommand
    Dim aTestsSelect2 As IDataReader

#End Region

End Class
