' Reads job rows from the aJobs table, joined to their company and status names, into the aJobs
' table of an avwJobsDataSet, and counts the same rows. Fill, FillPage and GetRecordCount each
' call Initialize to reset per-call fields and pick a transaction, then store the three filter
' values. The SQL text is built from the Filter condition, three predicates on job number,
' description and status, and the ORDER BY strings derived from Order. executePrivate runs the
' select and copies each reader row into a new typed row. Overloads without filter arguments reuse
' the last stored values, and Update throws, so rows are only read.
Imports System.Resources
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Threading

Public Class avwJobsDataAdapter
    Implements System.Data.IDataAdapter
    Implements RalroLix.IavwJobsDataAdapter


    ''' <summary>
    ''' Target of the current fill. Each Fill or FillPage assigns it before executePrivate runs, and
    ''' AddRowAjobs adds rows to its aJobs table.
    ''' </summary>
    Dim aJobsSet As avwJobsDataSet
    ''' <summary>
    ''' Each value is used as an index into attributeNames, so the enum order must match that array.
    ''' For example, CompanyName = 5 selects "T2.[CompanyName]".
    ''' </summary>
    Public Enum Attribute
        JobID = 0
        JobNumber = 1
        JobRevision = 2
        JobDescription = 3
        JobDate = 4
        CompanyName = 5
        StatusName = 6
    End Enum

    ''' <summary>
    ''' Holds one ORDER BY entry. The SQL column text is looked up once, at construction, so an
    ''' Attribute value outside 0..6 fails here with an index error rather than later in the query.
    ''' </summary>
    Public Class OrderAttribute
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub
        ''' <summary>
        ''' With no direction given, the entry sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
    End Class

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot. Initialize then reads the slot
    ''' again on the next call. Setting Transaction directly clears this flag, so an explicit
    ''' transaction is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Public Property Transaction() As Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As Data.IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Private fillDataParameters As Common.DbParameter()

    ' contains all attribute names for the tables used in this DA
    Private Shared attributeNames() As String = {"TM1.[JobID]", _
                                                  "TM1.[JobNumber]", _
                                                  "TM1.[JobRevision]", _
                                                  "TM1.[JobDescription]", _
                                                  "TM1.[JobDate]", _
                                                  "T2.[CompanyName]", _
                                                  "T3.[StatusName]"}
    ''' <summary>
    ''' The DataStore is created once per adapter and reused by every fill and count. The order
    ''' strings are computed here for the default order and computed again on each fill.
    ''' </summary>
    Public Sub New()

        ' make the ADO.NET connection
        dsDefault = New DataStore(New SqlServer2005Handler, _
                                  "System.Data.SqlClient", _
                                  Configuration.ConnectionString, _
                                  DeklaritTransaction.TransactionSlotName)

        Init_order_Ajobs()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)

    End Sub

    ''' <summary>
    ''' AscendingOrder sets which direction is written without DESC. An entry whose flag equals it
    ''' gets no suffix, and any other entry gets DESC. For the default list (JobNumber, ascending
    ''' False), True gives " ORDER BY  TM1.[JobNumber] DESC" and False gives " ORDER BY
    ''' TM1.[JobNumber]".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim orderString As String = ""
        Dim strSeparator As String = ""

        ' An empty list returns "", so the query has no ORDER BY at all.
        If ListOrder.Count > 0 Then
            strSeparator = " ORDER BY "
        End If
        Dim attrOrder As OrderAttribute
        For Each attrOrder In ListOrder
            If attrOrder.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & strSeparator & " " & attrOrder.OrderAttributeString
            Else
                orderString = orderString & strSeparator & " " & attrOrder.OrderAttributeString & " DESC"
            End If
            ' After the first entry, later entries are joined with commas. For example, two
            ' entries give " ORDER BY  A,  B".
            strSeparator = ", "
        Next
        Return orderString

    End Function

    ''' <summary>
    ''' The getter always reports Passthrough, and the setter discards its value.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' The getter always reports Ignore, and the setter discards its value.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on each read, so any mapping added to it is lost.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As New System.Data.Common.DataTableMappingCollection
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' No schema is loaded. The tables already in the data set are copied into an array and
    ''' returned unchanged.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim aTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(aTables, 0)
        Return aTables
    End Function

    ''' <summary>
    ''' Writing back is not supported, and every call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' The three parameter objects are built once and cached. Their order (job number, description,
    ''' status) is fixed, because SetFillParameters and the argument-less Fill and FillPage
    ''' overloads read them by index 0, 1 and 2.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then

            Dim factory As Common.DbProviderFactory = Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param0 As Common.DbParameter = factory.CreateParameter
            param0.ParameterName = "strJobNumber"
            param0.DbType = DbType.AnsiString
            Dim param1 As Common.DbParameter = factory.CreateParameter
            param1.ParameterName = "strDescription"
            param1.DbType = DbType.AnsiString
            Dim param2 As Common.DbParameter = factory.CreateParameter
            param2.ParameterName = "lngStatusID"
            param2.DbType = DbType.Int64
            Me.fillDataParameters = New Common.DbParameter() {param0, param1, param2}

        End If

        Return Me.fillDataParameters

    End Function


    ''' <summary>
    ''' The parameter objects are created on the first call. Every call stores the values it is
    ''' given, so the stored values are always those of the last call.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strJobNumber As String, ByVal strDescription As String, ByVal lngStatusID As Long)
        If Me.fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = strJobNumber
        fillDataParameters(1).Value = strDescription
        fillDataParameters(2).Value = lngStatusID
    End Sub

    ''' <summary>
    ''' Returns 0 whatever the number of rows loaded.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwJobsDataSet, ByVal strJobNumber As String, ByVal strDescription As String, ByVal lngStatusID As Long) As Integer Implements IavwJobsDataAdapter.Fill
        ' Initialize must run before the AV fields are assigned, because it resets them to empty
        ' values.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet
        Me.SetFillParameters(strJobNumber, strDescription, lngStatusID)
        Me.AV8strJobN = strJobNumber
        Me.AV9strDesc = strDescription
        Me.AV10lngSta = lngStatusID

        ' The order strings are rebuilt here, so changes made to Order after construction take
        ' effect on this call.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        Try
            ' A negative maxRows selects the branch of executePrivate that has no TOP or paging,
            ' so every matching row is loaded.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Loads rows startRow+1 through startRow+maxRows of the ordered result. Like Fill, it returns
    ''' 0.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwJobsDataSet, ByVal strJobNumber As String, ByVal strDescription As String, ByVal lngStatusID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobsDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.aJobsSet = dataSet
        Me.SetFillParameters(strJobNumber, strDescription, lngStatusID)
        Me.AV8strJobN = strJobNumber
        Me.AV9strDesc = strDescription
        Me.AV10lngSta = lngStatusID

        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Uses the same joins and WHERE clause as Fill, but passes the arguments straight to the count
    ''' query instead of through the AV fields. It does not touch aJobsSet.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal strJobNumber As String, ByVal strDescription As String, ByVal lngStatusID As Long) As Integer Implements IavwJobsDataAdapter.GetRecordCount
        Try
            Initialize()
            Me.SetFillParameters(strJobNumber, strDescription, lngStatusID)
            Return GetInternalRecordCount(strJobNumber, strDescription, lngStatusID)
        Finally
            Me.Cleanup()
        End Try

    End Function

    Private Function GetInternalRecordCount(ByVal strJobNumber As String, ByVal strDescription As String, ByVal lngStatusID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' StatusID must be strictly less than lngStatusID, so a job whose status equals the
        ' argument is excluded. The Filter property is applied in this count as in Fill, with the
        ' three arguments.
        Dim m_WhereString As String = " WHERE " + filterString + "  (TM1.[JobNumber] like '%' + @strJobNumber + '%') AND (TM1.[JobDescription] like '%' + @strDescription + '%') AND (TM1.[StatusID] < @lngStatusID)"
        ' Inner joins leave out any job without a matching company or status row, in the count as
        ' in the fill.
        scmdbuf = "SELECT COUNT(*) " + "FROM (([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xStatus] T3 ON T3.[StatusID] = TM1.[StatusID])" + m_WhereString + "  "
        cmaJobsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them is not given duplicates.
        If (cmaJobsSelect1.IDbCommand.Parameters.Count = 0) Then
            cmaJobsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strJobNumber", System.Data.DbType.AnsiString, 250))
            cmaJobsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", System.Data.DbType.AnsiString, 250))
            cmaJobsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngStatusID", System.Data.DbType.Int64))
        End If
        ' Trailing spaces are trimmed, then the value is padded with '%' to 250 characters. For
        ' example, "AB" becomes "AB" followed by 248 '%', and LIKE '%' + that + '%' then matches
        ' any value containing "AB". An empty argument matches every non-null value.
        lV8strJobN = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strJobNumber), 250, "%")
        Me.lV9strDesc = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strDescription), 250, "%")
        cmaJobsSelect1.SetParameter(0, Me.lV8strJobN)
        cmaJobsSelect1.SetParameter(1, Me.lV9strDesc)
        cmaJobsSelect1.SetParameter(2, lngStatusID)
        ' ORs in the DontRaiseException flag and keeps any flags already set.
        cmaJobsSelect1.ErrorMask = cmaJobsSelect1.ErrorMask Or ErrorMask.DontRaiseException
        aJobsSelect1 = cmaJobsSelect1.FetchData
        ' A NULL count is reported as 0.
        If aJobsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aJobsSelect1.GetInt32(0)
        End If
        aJobsSelect1.Close()
        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a temporary avwJobsDataSet that is
    ''' filled and then merged in, and 0 is returned.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwJobsDataAdapter.Fill
        Me.aJobsSet = TryCast(dataSet, avwJobsDataSet)
        If Not Me.aJobsSet Is Nothing Then
            Return Fill(Me.aJobsSet)
        Else
            Me.aJobsSet = New avwJobsDataSet
            Fill(Me.aJobsSet)
            dataSet.Merge(Me.aJobsSet)
            Return 0
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobsDataAdapter.FillPage
        ' Same routing as the untyped Fill, but with paging passed through.
        Me.aJobsSet = TryCast(dataSet, avwJobsDataSet)
        If Not Me.aJobsSet Is Nothing Then
            Return FillPage(Me.aJobsSet, startRow, maxRows)
        Else
            Me.aJobsSet = New avwJobsDataSet
            FillPage(Me.aJobsSet, startRow, maxRows)
            dataSet.Merge(Me.aJobsSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Without filter arguments, the values stored in fillDataParameters are reused. If they were
    ''' never created or hold no values, an ArgumentException is thrown.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwJobsDataSet) As Integer Implements IavwJobsDataAdapter.Fill
        ' The stored values round-trip through ToString. Status is parsed back with Long.Parse, so
        ' a stored value that does not parse as a Long throws here.
        If Not Me.fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            Fill(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, Long.Parse(fillDataParameters(2).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwJobsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobsDataAdapter.FillPage
        If Not Me.fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            FillPage(dataSet, fillDataParameters(0).Value.ToString, fillDataParameters(1).Value.ToString, Long.Parse(fillDataParameters(2).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Expects connDefault, aJobsSet, the AV fields and the order strings to be set already by Fill
    ''' or FillPage. The filterString text goes right after WHERE, before the first predicate.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " + filterString + "  (TM1.[JobNumber] like '%' + @strJobNumber + '%') AND (TM1.[JobDescription] like '%' + @strDescription + '%') AND (TM1.[StatusID] < @lngStatusID)"
        Dim Count As Integer
        ' There are three query shapes. maxRows < 0 selects all rows; startRow = 0 uses TOP
        ' maxRows; any other startRow pages with ROW_NUMBER.
        If maxRows >= 0 Then
            If startRow = 0 Then
                ' For example, maxRows = 10 gives "SELECT TOP 10 ...". TOP 0 returns nothing, and
                ' the loop below also stops at once, since Count starts equal to 0.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], TM1.[JobDescription], TM1.[JobDate], T2.[CompanyName], T3.[StatusName], TM1.[CompanyID], TM1.[StatusID]" + "  FROM (([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xStatus] T3 ON T3.[StatusID] = TM1.[StatusID])" + m_WhereString + "" + orderString + ""
            Else
                ' m_WhereString was just given a WHERE prefix, so this comparison is nonzero and
                ' sWhereSep becomes " AND ".
                If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, Globalization.CultureInfo.CurrentCulture) = 0 Then
                    Me.sWhereSep = " WHERE "
                Else
                    Me.sWhereSep = " AND "
                End If
                ' orderString already starts with " ORDER BY ", so it forms the OVER clause. For
                ' example, startRow = 20 and maxRows = 10 give DK_PAGENUM BETWEEN 21 AND 30,
                ' sorted by that number.
                scmdbuf = " SELECT * FROM ( " + _
                    "SELECT  " + _
                    "TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], TM1.[JobDescription], TM1.[JobDate], T2.[CompanyName], T3.[StatusName], TM1.[CompanyID], TM1.[StatusID], ROW_NUMBER() OVER  ( " + _
                    orderString + " ) AS DK_PAGENUM " + _
                    "  FROM (([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xStatus] T3 ON T3.[StatusID] = TM1.[StatusID]) " + _
                    m_WhereString + " " + _
                    ") AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            ' There is no row limit. With maxRows = -1, the loop condition Count <> maxRows never
            ' stops the read early.
            scmdbuf = "SELECT TM1.[JobID], TM1.[JobNumber], TM1.[JobRevision], TM1.[JobDescription], TM1.[JobDate], T2.[CompanyName], T3.[StatusName], TM1.[CompanyID], TM1.[StatusID]" + " FROM (([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) INNER JOIN [xStatus] T3 ON T3.[StatusID] = TM1.[StatusID])" + m_WhereString + "" + orderString + " "
        End If
        cmaJobsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmaJobsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaJobsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strJobNumber", DbType.AnsiString, 250))
            cmaJobsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDescription", DbType.AnsiString, 250))
            cmaJobsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngStatusID", DbType.Int64))
        End If
        ' Pads with '%' as in GetInternalRecordCount, but from the AV fields copied by the calling
        ' Fill.
        lV8strJobN = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strJobN), 250, "%")
        lV9strDesc = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV9strDesc), 250, "%")
        cmaJobsSelect2.SetParameter(0, lV8strJobN)
        cmaJobsSelect2.SetParameter(1, lV9strDesc)
        cmaJobsSelect2.SetParameter(2, AV10lngSta)
        cmaJobsSelect2.ErrorMask = cmaJobsSelect2.ErrorMask Or ErrorMask.DontRaiseException
        aJobsSelect2 = cmaJobsSelect2.FetchData
        Count = 0
        ' Stops when the reader runs out or after maxRows rows. HasMoreRows is refreshed from Read
        ' at the bottom of each pass.
        While cmaJobsSelect2.HasMoreRows AndAlso Count <> maxRows
            ' Each getter sets the matching IsNull flag, which the assignments below use to write
            ' DBNull instead of the default value.
            m_JobID = dsDefault.Db.GetInt64(Me.aJobsSelect2, 0, m__JobIDIsNull)
            m_JobNumber = dsDefault.Db.GetString(Me.aJobsSelect2, 1, m__JobNumberIsNull)
            m_JobRevision = dsDefault.Db.GetString(Me.aJobsSelect2, 2, m__JobRevisionIsNull)
            m_JobDescription = dsDefault.Db.GetString(Me.aJobsSelect2, 3, m__JobDescriptionIsNull)
            m_JobDate = dsDefault.Db.GetDateTime(Me.aJobsSelect2, 4, m__JobDateIsNull)
            m_CompanyName = dsDefault.Db.GetString(Me.aJobsSelect2, 5, m__CompanyNameIsNull)
            m_StatusName = dsDefault.Db.GetString(Me.aJobsSelect2, 6, m__StatusNameIsNull)
            m_CompanyID = dsDefault.Db.GetInt64(Me.aJobsSelect2, 7, m__CompanyIDIsNull)
            m_StatusID = dsDefault.Db.GetInt64(Me.aJobsSelect2, 8, m__StatusIDIsNull)

            m_CompanyName = dsDefault.Db.GetString(Me.aJobsSelect2, 5, m__CompanyNameIsNull)
            m_StatusName = dsDefault.Db.GetString(Me.aJobsSelect2, 6, m__StatusNameIsNull)

            ' Only seven columns are copied to the row. CompanyID and StatusID are read from the
            ' reader but not stored.
            rowaJobs = Me.aJobsSet.aJobs.NewaJobsRow()

            rowaJobs.Item("JobID") = IIf(m__JobIDIsNull, System.Convert.DBNull, m_JobID)
            rowaJobs.Item("JobNumber") = IIf(m__JobNumberIsNull, System.Convert.DBNull, m_JobNumber)
            rowaJobs.Item("JobRevision") = IIf(m__JobRevisionIsNull, System.Convert.DBNull, m_JobRevision)
            rowaJobs.Item("JobDescription") = IIf(m__JobDescriptionIsNull, System.Convert.DBNull, m_JobDescription)
            rowaJobs.Item("JobDate") = IIf(m__JobDateIsNull, System.Convert.DBNull, m_JobDate)
            rowaJobs.Item("CompanyName") = IIf(m__CompanyNameIsNull, System.Convert.DBNull, m_CompanyName)
            rowaJobs.Item("StatusName") = IIf(m__StatusNameIsNull, System.Convert.DBNull, m_StatusName)

            ' The row is added and marked unchanged before Count is incremented, so Count equals
            ' the rows added.
            Me.AddRowAjobs()
            Count = Count + 1
            cmaJobsSelect2.HasMoreRows = aJobsSelect2.Read
        End While
        ' Closing the reader before Cleanup finishes the read before the DataStore is disposed.
        aJobsSelect2.Close()
        Me.Cleanup()
    End Sub


    ''' <summary>
    ''' Disposes dsDefault, which ends each fill and count. The same dsDefault instance is used
    ''' again on the next call.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Dim rowaJobs As avwJobsDataSet.aJobsRow

    ''' <summary>
    ''' AcceptChanges after adding leaves loaded rows in the Unchanged state, so they do not appear
    ''' as pending inserts.
    ''' </summary>
    Private Sub AddRowAjobs()
        '//Add new row
        Me.aJobsSet.aJobs.AddaJobsRow(rowaJobs)


        '//Accept row changes

        Me.rowaJobs.AcceptChanges()

    End Sub

    ''' <summary>
    ''' The raw condition is kept for the getter, while the value from QueryHelper.AddFilterString
    ''' is concatenated into the SQL as is, between WHERE and the first LIKE. When Filter was never
    ''' set, filterString is Nothing and adds no text.
    ''' </summary>
    Public Property Filter() As String Implements IavwJobsDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the live list, so adding entries to it changes the order used by the next
    ''' Fill or FillPage.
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
    ''' The default order is job number, descending.
    ''' </summary>
    Private Sub Init_order_Ajobs()
        Order = New ArrayList
        Order.Add(New OrderAttribute(Attribute.JobNumber, False))
    End Sub

    Private m_RecordCount As Integer
    Private AV10lngSta As Long

    Private m_JobID As Long

    Private m_CompanyID As Long
    Private m_StatusID As Long

    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    Private m_JobDate As Date

    Private m__JobIDIsNull As Boolean
    Private m__JobNumberIsNull As Boolean
    Private m__JobRevisionIsNull As Boolean
    Private m__JobDescriptionIsNull As Boolean
    Private m__JobDateIsNull As Boolean
    Private m__CompanyNameIsNull As Boolean
    Private m__StatusNameIsNull As Boolean

    Private m__CompanyIDIsNull As Boolean
    Private m__StatusIDIsNull As Boolean

    Private AV8strJobN As String
    Private AV9strDesc As String

    Private lV8strJobN As String

    Private lV9strDesc As String

    ''' <summary>
    ''' Uses the same lookup as OrderAttribute, so an out-of-range value throws.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    Private m_JobNumber As String
    Private m_JobRevision As String
    Private m_JobDescription As String

    Private m_CompanyName As String
    Private m_StatusName As String


    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection


    Private cmaJobsSelect1 As ReadWriteCommand

    Private aJobsSelect1 As IDataReader

    Private cmaJobsSelect2 As ReadWriteCommand

    Private aJobsSelect2 As IDataReader

    ''' <summary>
    ''' Runs at the start of every fill and count. The resource managers are created again on each
    ''' call.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance

        resourceManagerTables = New System.Resources.ResourceManager("Tables", Reflection.Assembly.GetExecutingAssembly)

        AV8strJobN = ""
        AV9strDesc = ""
        ' Nothing assigned to a Long gives 0.
        AV10lngSta = Nothing
        scmdbuf = ""
        m_WhereString = ""
        lV8strJobN = ""
        lV9strDesc = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__JobIDIsNull = False
        m_JobID = 0
        m__JobNumberIsNull = False
        m_JobNumber = ""
        m__JobRevisionIsNull = False
        m_JobRevision = ""
        m__JobDescriptionIsNull = False
        m_JobDescription = ""
        m__JobDateIsNull = False
        m_JobDate = Nothing
        m__CompanyNameIsNull = False
        m_CompanyName = ""
        m__StatusNameIsNull = False
        m_StatusName = ""
        m__CompanyIDIsNull = False
        m_CompanyID = 0
        m__StatusIDIsNull = False
        m_StatusID = 0

        ' A transaction set explicitly is kept. Otherwise the one stored in the thread's DeKlarit
        ' slot is used, read again on each call, which may be Nothing.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Assigning through the property clears m_TransactionFromSlot. The next line must
            ' therefore set it back to True, or the slot would not be read again on later calls.
            Transaction = Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
