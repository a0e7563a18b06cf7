' Loads rows of the aProcedures table whose ProcedureDescription contains a given text into an
' avwProceduresDataSet, either all at once or one page at a time, and can also count the matching
' rows. Each typed fill first resets state through Initialize and opens a connection from the
' DataStore. It then stores the description in the fill parameter and in AV8strDesc, and rebuilds
' the ORDER BY text from Order. executePrivate then builds the SQL and copies each row, and
' Cleanup disposes the DataStore afterwards. Filter adds an extra SQL condition to both the count
' and the select; Update throws, and the mapping and schema members return fixed values.
Option Strict Off
Option Explicit On 

Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Deklarit.Data
Imports Deklarit.Utils

Public Class avwProceduresDataAdapter
    Implements IDataAdapter, IavwProceduresDataAdapter
    ''' <summary>
    ''' Target typed data set of the current fill; executePrivate and AddRowAprocedures append rows
    ''' to its aProcedures table.
    ''' </summary>
    Private avwProceduresSet As avwProceduresDataSet

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread's named data slot rather than set
    ''' by a caller, so Initialize may replace it on the next call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Private filterCondition As String
    ''' <summary>
    ''' SQL text produced from filterCondition by the Filter setter; it is placed right after WHERE,
    ''' ahead of the description condition, in both the count and the select.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

    'begin Order
    Public Class OrderAttribute
        ''' <summary>
        ''' One sort key: the column, its direction and the qualified SQL column text, which is
        ''' looked up once from attributeNames when the key is built.
        ''' </summary>
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            OrderAttributeName = attributeName
            OrderAttributeAscending = ascending
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub

        Public Sub New(ByVal attributeName As Attribute)
            OrderAttributeName = attributeName
            OrderAttributeAscending = True
            OrderAttributeString = attributeNames(OrderAttributeName)
        End Sub
    End Class

    ''' <summary>
    ''' Values index into attributeNames, so the enum order and the array order must stay the same.
    ''' </summary>
    Public Enum Attribute
        ProcedureID = 0
        ProcedureDescription = 1
    End Enum
    Private Shared attributeNames() As String = {"TM1.[ProcedureID]", "TM1.[ProcedureDescription]"}
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList

    Public Sub New()
        MyBase.New()
        Init_order_Aprocedures()
        ' Order is empty after Init_order_Aprocedures, so both strings start empty; Fill and
        ' FillPage rebuild them from Order on each call.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' An explicitly set transaction clears the slot flag, so Initialize keeps it instead
            ' of reading the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' List of OrderAttribute items read when each fill builds its ORDER BY; items of any other
    ''' type fail the cast in GetOrderString's loop.
    ''' </summary>
    Public Property [Order]() As ArrayList
        Get
            [Order] = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
 
    ''' <summary>
    ''' Keys whose direction equals AscendingOrder are emitted plain and the others get DESC, so
    ''' passing False reverses every key. Example: [Description asc, ID desc] gives " ORDER BY
    ''' TM1.[ProcedureDescription],  TM1.[ProcedureID] DESC" for True and " ORDER BY
    ''' TM1.[ProcedureDescription] DESC,  TM1.[ProcedureID]" for False; an empty list gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim sResultOrderString As String = ""
        Dim sSep As String = ""
        Dim oneOrder As OrderAttribute

        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If

        For Each oneOrder In ListOrder
            If oneOrder.OrderAttributeAscending = AscendingOrder Then
                sResultOrderString = sResultOrderString & sSep & " " & oneOrder.OrderAttributeString
            Else
                sResultOrderString = sResultOrderString & sSep & " " & oneOrder.OrderAttributeString & " DESC"
            End If
            sSep = ", "
        Next

        Return sResultOrderString

    End Function

    ''' <summary>
    ''' Fixed at Passthrough; assignments are discarded.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            'Ignore
        End Set
    End Property

    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            'Ignore
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is returned on every read, so mappings added by a caller are not
    ''' kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Dim mappings As DataTableMappingCollection
            mappings = New DataTableMappingCollection
            'Since we are only filling a single table, ignore the generated table
            'name mappings as they are useless.
            TableMappings = mappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in dataSet without adding any schema; schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dt(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dt, 0)
        FillSchema = dt
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' The adapter only reads, so any update request fails with InvalidOperationException.
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Cached one-element parameter array holding the description; its Value is what the Fill and
    ''' FillPage overloads without a description use.
    ''' </summary>
    Dim fillDataParameters() As DbParameter

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        ' Created once per adapter; later calls return the same array, so a Value a caller sets on
        ' it persists.
        If fillDataParameters Is Nothing Then
            Dim providerFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            ' create the parameter objects
            Dim parameterstrDescription As DbParameter = providerFactory.CreateParameter
            ' parameterstrDescription
            parameterstrDescription.ParameterName = "strDescription"
            parameterstrDescription.DbType = DbType.AnsiString
            ' application fill arguments.
            fillDataParameters = New DbParameter() {parameterstrDescription}
        End If

        Return fillDataParameters
    End Function

    ''' <summary>
    ''' Stores the description in the cached parameter, so a later Fill or FillPage without a
    ''' description reuses this one.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strDescription As String)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        ' set the new parameters for filling.
        fillDataParameters(0).Value = strDescription
    End Sub

    ''' <summary>
    ''' Loads all matching rows. executePrivate gets maxRows -1, which selects without TOP and lets
    ''' the read loop run until the reader is exhausted. Always returns 0 rather than a row count.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwProceduresDataSet, ByVal strDescription As String) As Integer Implements IavwProceduresDataAdapter.Fill
        ' Dispatch the data set and data adapter specific method.
        Call Initialize()

        ' make a readwrite connection.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' set the result table.
        avwProceduresSet = dataSet

        SetFillParameters(strDescription)
        ' Must follow Initialize, which clears AV8strDesc; executePrivate and the paging count
        ' read the description from this field.
        AV8strDesc = strDescription

        ' Rebuilt here so changes made to Order after construction apply to this fill.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            Call executePrivate(0, -1)
        Finally
            ' Disposes the DataStore even if the query throws.
            Call Cleanup()
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Same sequence as Fill, but startRow is the number of leading matching rows, in Order, to
    ''' skip and maxRows caps the page size.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwProceduresDataSet, ByVal strDescription As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwProceduresDataAdapter.FillPage
        ' Dispatch the data set and data adapter specific method.
        Call Initialize()

        ' make a readwrite connection.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' set the result table.
        avwProceduresSet = dataSet

        SetFillParameters(strDescription)
        AV8strDesc = strDescription

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            Call executePrivate(startRow, maxRows)
        Finally
            Call Cleanup()
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Counts rows matching Filter and the description; GetInternalRecordCount opens the connection
    ''' itself.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strDescription As String) As Integer Implements IavwProceduresDataAdapter.GetRecordCount
        Dim recordCount As Integer
        Try
            Call Initialize()
            Call SetFillParameters(strDescription)
            recordCount = GetInternalRecordCount(strDescription)
        Finally
            Call Cleanup()
        End Try
        Return recordCount
    End Function

    ''' <summary>
    ''' Data store created once with the adapter; every fill and count disposes it through Cleanup
    ''' when done.
    ''' </summary>
    Private dsDefault As DataStore = New DataStore(New Deklarit.Data.SqlServer2005Handler, _
                    "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As Resources.ResourceManager
    Private resourceManagerTables As Resources.ResourceManager

    Private connDefault As ReadWriteConnection
    Private cmaProceduresSelect1 As ReadWriteCommand
    Private aProceduresSelect1 As IDataReader
    Private cmaProceduresSelect2 As ReadWriteCommand
    Private aProceduresSelect2 As IDataReader

    Private AV8strDesc As String
    Private scmdbuf As String
    Private m_WhereString As String
    Private lV8strDesc As String
    Private m_RecordCount As Integer
    Private sWhereSep As String
    Private m_TopRowCount As Integer

    ''' <summary>
    ''' Null flags set by the Db getters for the current row; they decide whether a column receives
    ''' DBNull or the read value.
    ''' </summary>
    Private m__ProcedureIDIsNull As Boolean
    Private m_ProcedureID As Long
    Private rowaProcedures As avwProceduresDataSet.aProceduresRow
    Private m__ProcedureDescriptionIsNull As Boolean
    Private m_ProcedureDescription As String

    ''' <summary>
    ''' The count applies Filter and the description match, as executePrivate does.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal strDescription As String) As Integer
        ' Opens its own connection, so it works both standalone from GetRecordCount and inside
        ' executePrivate for paging.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim sWhere As String
        ' Uses the same Filter text and LIKE test as the select, so the count agrees with what a
        ' full Fill returns.
        sWhere = " WHERE " & filterString & "  [ProcedureDescription] like '%' + @strDescription + '%'"
        scmdbuf = "SELECT COUNT(*) FROM [aProcedures] TM1" & sWhere & "  "
        cmaProceduresSelect1 = connDefault.GetCommand(scmdbuf, False)
        If (cmaProceduresSelect1.IDbCommand.Parameters.Count = 0) Then
            cmaProceduresSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If
        ' The description is right-trimmed and padded with '%' to the 250-character parameter
        ' size, and the extra '%' characters match any text inside the LIKE pattern; for example,
        ' "knee " becomes "knee" followed by 246 '%'.
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(strDescription), 250, "%")
        cmaProceduresSelect1.SetParameter(0, lV8strDesc)
        cmaProceduresSelect1.ErrorMask = cmaProceduresSelect1.ErrorMask Or ErrorMask.SingleRowNotFound
        aProceduresSelect1 = cmaProceduresSelect1.FetchData()
        ' A NULL count is read as 0.
        If (aProceduresSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aProceduresSelect1.GetInt32(0)
        End If
        aProceduresSelect1.Close()
        Return m_RecordCount
    End Function

    ''' <summary>
    ''' A typed set is filled directly; any other DataSet gets a temporary typed set that is filled
    ''' and then merged into it. Both paths need a description already stored in the fill parameter.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwProceduresDataAdapter.Fill
        avwProceduresSet = TryCast(dataSet, avwProceduresDataSet)

        If Not (avwProceduresSet Is Nothing) Then
            Return Fill(avwProceduresSet)
        Else
            avwProceduresSet = New avwProceduresDataSet()
            Fill(avwProceduresSet)

            ' Merge dataSet-produced dataaset into resultset.
            dataSet.Merge(avwProceduresSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same typed-or-merge dispatch as Fill(DataSet), but for one page.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwProceduresDataAdapter.FillPage
        avwProceduresSet = TryCast(dataSet, avwProceduresDataSet)

        If Not (avwProceduresSet Is Nothing) Then
            Return FillPage(avwProceduresSet, startRow, maxRows)
        Else
            avwProceduresSet = New avwProceduresDataSet()
            FillPage(avwProceduresSet, startRow, maxRows)

            ' Merge dataSet-produced dataaset into resultset.
            dataSet.Merge(avwProceduresSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Reuses the description held in the cached fill parameter; throws ArgumentException when
    ''' GetFillParameters was never called or its Value is still Nothing.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwProceduresDataSet) As Integer Implements IavwProceduresDataAdapter.Fill
        ' Dispatch the simple fill method.
        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, fillDataParameters(0).Value.ToString())
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwProceduresDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwProceduresDataAdapter.FillPage
        ' Dispatch the simple fill method.
        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Chooses one of three queries. maxRows below 0 selects every match, startRow 0 uses TOP
    ''' maxRows, and any other startRow uses nested TOP and NOT IN subqueries on ProcedureID. Each
    ''' returned row is then copied into avwProceduresSet.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' dispatch the data load through the default connection instance.
        m_WhereString = " WHERE " & filterString & "  TM1.[ProcedureDescription] like '%' + @strDescription + '%'"
        If (maxRows < 0) Then
            scmdbuf = "SELECT TM1.[ProcedureID], TM1.[ProcedureDescription]" & _
                        " FROM [aProcedures] TM1" & m_WhereString & "" & orderString & " "
        Else
            If (startRow = 0) Then
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  " & _
                            "TM1.[ProcedureID], TM1.[ProcedureDescription] " & _
                            "FROM [aProcedures] TM1" & m_WhereString & _
                            "" & orderString & ""
            Else
                ' Paging with an offset: first check how many matching rows remain after startRow.
                Dim recordCount As Integer
                ' m_WhereString was set just above and is never empty here, so the separator
                ' becomes AND.
                If (m_WhereString.TrimEnd(" ") = "".TrimEnd(" ")) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                recordCount = GetInternalRecordCount(AV8strDesc)
                ' Rows left for this page: maxRows if a full page exists, otherwise the remainder,
                ' otherwise 0. Example: 25 matches, startRow 20, maxRows 10 gives 5, while 15
                ' matches gives 0 and the method returns without querying. Only the zero case is
                ' used; the SQL still asks for TOP maxRows.
                m_TopRowCount = CType(IIf(recordCount >= startRow + maxRows, maxRows, IIf(recordCount >= startRow, recordCount - startRow, 0)), Integer)
                If (m_TopRowCount = 0) Then
                    Exit Sub
                End If
                ' The innermost query takes the first startRow IDs in order, the middle one takes
                ' the next maxRows IDs not among them, and the outer query loads those rows
                ' sorted. Example: startRow 20, maxRows 10 returns the 21st to 30th matching rows.
                ' ProcedureID must be unique for the IN and NOT IN sets to pick out exact rows.
                scmdbuf = "SELECT TM1.[ProcedureID], TM1.[ProcedureDescription] " & _
                            "FROM [aProcedures] TM1 " & _
                            "WHERE TM1.[ProcedureID] IN (" & _
                            " SELECT TOP " & maxRows.ToString & " TM1.[ProcedureID] " & _
                            " FROM [aProcedures] TM1" & m_WhereString & _
                            "" & sWhereSep & "TM1.[ProcedureID] NOT IN (" & _
                            " SELECT TOP " & startRow.ToString & " TM1.[ProcedureID] " & _
                            " FROM [aProcedures] TM1" & m_WhereString & _
                            "" & orderString & ")" & orderString & ")" & orderString & ""
            End If
        End If

        cmaProceduresSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' Tell the default data store to convert the parameter values into a
        ' format suitable for sending to the database.

        If (cmaProceduresSelect2.IDbCommand.Parameters.Count = 0) Then
            ' Adds the single @strDescription parameter only when the command has none, so it is
            ' never added twice.
            cmaProceduresSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
        End If
        lV8strDesc = StringUtil.PadRight(StringUtil.RTrim(AV8strDesc), 250, "%")
        cmaProceduresSelect2.SetParameter(0, lV8strDesc)

        cmaProceduresSelect2.ErrorMask = cmaProceduresSelect2.ErrorMask Or ErrorMask.SingleRowNotFound

        ' For each row in the result, copy data from the data store into
        ' the DataSet.
        aProceduresSelect2 = cmaProceduresSelect2.FetchData()
        Dim rowcount As Integer = 0
        ' With maxRows -1, rowcount never equals it, so all rows are read; otherwise the loop
        ' stops after maxRows rows. The reader is advanced only after the current row has been
        ' copied.
        While ((cmaProceduresSelect2.HasMoreRows = True) AndAlso (rowcount <> maxRows))

            ' Transfer the data into loaded persistent attributes.
            m_ProcedureID = dsDefault.Db.GetInt64(aProceduresSelect2, 0, m__ProcedureIDIsNull)
            m_ProcedureDescription = dsDefault.Db.GetString(aProceduresSelect2, 1, m__ProcedureDescriptionIsNull)

            rowaProcedures = avwProceduresSet.aProcedures.NewaProceduresRow()

            rowaProcedures.Item("ProcedureID") = IIf(m__ProcedureIDIsNull, Convert.DBNull, m_ProcedureID)
            rowaProcedures.Item("ProcedureDescription") = IIf(m__ProcedureDescriptionIsNull, Convert.DBNull, m_ProcedureDescription)

            Call AddRowAprocedures()
            rowcount = rowcount + 1
            cmaProceduresSelect2.HasMoreRows = aProceduresSelect2.Read()
        End While
        ' Close the cursor.
        aProceduresSelect2.Close()
        Call Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Dispose the data store.
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' AcceptChanges leaves each new row Unchanged, so the loaded set shows no pending inserts.
    ''' </summary>
    Private Sub AddRowAprocedures()
        ' Add the row to the dataset.
        avwProceduresSet.aProcedures.AddaProceduresRow(rowaProcedures)

        ' Acceptchanges to the row.
        rowaProcedures.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Keeps the raw condition for the getter and the converted text used in SQL; the next fill or
    ''' count picks it up.
    ''' </summary>
    Public Property Filter() As String Implements IavwProceduresDataAdapter.Filter
        Get
            Filter = filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    Private Sub Init_order_Aprocedures()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Resets the per-call state before each fill or count and chooses the transaction to use.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8strDesc = ""
        scmdbuf = ""
        m_WhereString = ""
        lV8strDesc = ""
        m_RecordCount = 0
        sWhereSep = ""
        m_TopRowCount = 0
        m__ProcedureIDIsNull = False
        m_ProcedureID = 0
        m__ProcedureDescriptionIsNull = False
        m_ProcedureDescription = ""
        ' Takes the transaction from the thread's named slot when none is set or the current one
        ' came from the slot, so slot changes are picked up on each call.
        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' Must come after the assignment, because the Transaction setter clears this flag.
            m_TransactionFromSlot = True
        End If

    End Sub

End Class ' avwProceduresDataAdapter
