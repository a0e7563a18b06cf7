' Reads rows from [aSpools] for one JobID into a typed avwSpoolsDataSet, matching SpoolNumber and
' SpoolDrawing by substring, with an optional filter, a sort order and optional paging. Each Fill,
' FillPage or GetRecordCount call with search values first runs Initialize to reset per-call
' fields and pick up a transaction. It then stores the search values through SetFillParameters and
' builds and runs the SQL. executePrivate assembles the SELECT from filterString, orderString and
' the paging arguments, then copies each reader row into a new, accepted aSpools row. The
' parameterless Fill and FillPage overloads replay the values stored by the latest call, and
' Cleanup disposes dsDefault when each call ends.
Option Strict On
Imports System.Data.Common
Imports Deklarit.Data
Imports Deklarit.Utils


''' <summary>
''' Implements the reading half of IDataAdapter: Update throws and the mapping properties return
''' fixed values, so rows can be filled but never written back through this adapter.
''' </summary>
Public Class avwSpoolsDataAdapter
    Implements System.Data.IDataAdapter, IavwSpoolsDataAdapter


    Private avwSpoolsSet As avwSpoolsDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread data slot rather than set through
    ''' Transaction; Initialize then re-reads the slot on every call, while a transaction set
    ''' explicitly is kept.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' filterCondition keeps the raw Filter text; filterString is the form returned by QueryHelper
    ''' that is spliced into both WHERE clauses.
    ''' </summary>
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Holds the last search values so the parameterless Fill and FillPage can repeat them; this
    ''' array is never bound to a command.
    ''' </summary>
    Private fillDataParameters As DbParameter()

    Private rowaSpools As avwSpoolsDataSet.aSpoolsRow

    Private m_RecordCount As Integer

    ''' <summary>
    ''' The job, number and drawing search values that executePrivate binds; Fill and FillPage set
    ''' them after Initialize has reset them.
    ''' </summary>
    Dim AV8lngJobI As Long
    Dim m_SpoolID As Long
    Dim m_SpoolStatusID As Long
    Dim m_JobID As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    Dim m_SpoolDate As Date
    ''' <summary>
    ''' Each flag records whether the matching column read in executePrivate was NULL, so the row
    ''' receives DBNull instead of the default value.
    ''' </summary>
    Dim m__SpoolIDIsNull As Boolean
    Dim m__SpoolDrawingIsNull As Boolean
    Dim m__SpoolNumberIsNull As Boolean
    Dim m__SpoolDateIsNull As Boolean
    Dim m__SpoolRevisionIsNull As Boolean
    Dim m__SpoolStatusIDIsNull As Boolean
    Dim m__JobIDIsNull As Boolean


    Dim AV9strNumb As String
    Dim AV10strDra As String
    ''' <summary>
    ''' Trimmed search text padded with '%' to the 250-character parameter size before binding.
    ''' </summary>
    Dim lV9strNumb As String
    Dim lV10strDra As String
    Dim m_SpoolDrawing As String
    Dim m_SpoolNumber As String
    Dim m_SpoolRevision As String
    Dim dsDefault As DataStore

    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

    Private cmaSpoolsSelect1 As ReadWriteCommand
    Private aSpoolsSelect1 As IDataReader

    Private cmaSpoolsSelect2 As ReadWriteCommand
    Private aSpoolsSelect2 As IDataReader

    ''' <summary>
    ''' The array index must follow the Attribute enum order, because OrderAttribute and
    ''' GetAttributeName look names up by the enum's integer value (JobID = 0 gives "TM1.[JobID]").
    ''' </summary>
    Private Shared attributeNames As String() = New String(6) {"TM1.[JobID]", "TM1.[SpoolID]", "TM1.[SpoolDrawing]", "TM1.[SpoolNumber]", "TM1.[SpoolDate]", "TM1.[SpoolRevision]", "TM1.[SpoolStatusID]"}

    Public Sub New()
        MyBase.New()
        ' The DataStore uses the SQL Server 2005 handler, the configured connection string and the
        ' name of the thread slot that holds any ambient transaction.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        Init_order_Aspools()
        ' The constructor builds the order strings from the default order; Fill and FillPage
        ' rebuild them, so Order changes made later still take effect.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub


    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal AData As IDbTransaction)
            daCurrentTransaction = AData
            ' Clearing the flag makes an explicitly assigned transaction stick, so Initialize will
            ' not replace it with the slot's value.
            m_TransactionFromSlot = False
        End Set
    End Property

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal AData As ArrayList)
            orderArray = AData
        End Set
    End Property

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The SQL column text is captured at construction, so the attribute name and its
            ' column string stay paired.
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Integer))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' The members are listed in the same order as attributeNames, which the lookups rely on.
    ''' </summary>
    Enum Attribute
        JobID
        SpoolID
        SpoolDrawing
        SpoolNumber
        SpoolDate
        SpoolRevision
        SpoolStatusID
    End Enum


    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, _
            ByVal AscendingOrder As Boolean) As String
        Dim orderAttr As OrderAttribute
        Dim orderString, comma As String

        orderString = ""
        comma = ""

        ' An empty list returns "", so no ORDER BY clause is emitted; otherwise the first item is
        ' prefixed with " ORDER BY " and each later one with ", ".
        If ListOrder.Count > 0 Then comma = " ORDER BY "

        For Each orderAttr In ListOrder
            ' Items whose flag equals AscendingOrder are left plain and the others get DESC. With
            ' the default JobID and SpoolID ascending, True gives " ORDER BY  TM1.[JobID],
            ' TM1.[SpoolID]" and False adds DESC to both.
            If orderAttr.OrderAttributeAscending = AscendingOrder Then
                orderString = orderString & comma & " " & orderAttr.OrderAttributeString
            Else
                orderString = orderString & comma & " " & orderAttr.OrderAttributeString & " DESC"
            End If
            comma = ", "
        Next
        Return orderString

    End Function

    ' This property is not implemented, so just returns System.Data.MissingMappingAction.Passthrough
    ' always.
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ' This property is not implemented, so just returns System.Data.MissingSchemaAction.Ignore
    ' always.
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ' This property is not implemented so an empty TableMappingCollection is returned
    ' always
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection()

        End Get
    End Property

    ' Returns the tables of the DataSet
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Only the tables already in the DataSet are returned; schemaType is ignored and no schema
        ' is added.
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ' This is not implemented so it just throws an exception
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException()
    End Function


    ' Returns the parameters that were passed to the Fill or FillPage methods
    Public Overridable Function GetFillParameters() As IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' These parameters are named without '@' and are separate from the '@' parameters that the
        ' commands create for the SQL.
        If fillDataParameters Is Nothing Then
            ' Creating our own parameterArray because we don't have any from a dynamically
            ' generated SQL query
            Dim objProviderFactory As DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim aParameter As DbParameter = objProviderFactory.CreateParameter()
            aParameter.ParameterName = "lngJobID"
            aParameter.DbType = DbType.Int64
            Dim bParameter As DbParameter = objProviderFactory.CreateParameter()
            bParameter.ParameterName = "strNumber"
            bParameter.DbType = DbType.AnsiString
            Dim cParameter As DbParameter = objProviderFactory.CreateParameter()
            cParameter.ParameterName = "strDrawing"
            cParameter.DbType = DbType.AnsiString
            fillDataParameters = New DbParameter() {aParameter, bParameter, cParameter}

        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The parameter array is created on the first call. Each call stores its values, and the
    ''' parameterless Fill and FillPage reuse those from the most recent call.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngJobID As Long, ByVal strNumber As String, ByVal strDrawing As String)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Values are written by position: 0 is the job, 1 the number and 2 the drawing, which is
        ' the order the parameterless overloads read back.
        fillDataParameters(0).Value = lngJobID
        fillDataParameters(1).Value = strNumber
        fillDataParameters(2).Value = strDrawing
    End Sub

    ' Entry function that gets called by the wrapper routine
    Public Overridable Function Fill(ByVal dataSet As avwSpoolsDataSet, ByVal lngJobID As Long, ByVal strNumber As String, ByVal strDrawing As String) As Integer Implements IavwSpoolsDataAdapter.Fill
        Initialize()
        ' The connection is taken for the current transaction, which Initialize has just resolved
        ' from the property or the thread slot.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwSpoolsSet = dataSet

        SetFillParameters(lngJobID, strNumber, strDrawing)

        AV8lngJobI = lngJobID

        AV9strNumb = strNumber

        AV10strDra = strDrawing

        ' Generates the order string, based on the ArrayList Order
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' A maxRows of -1 makes executePrivate build an unpaged query and read every row,
            ' since the loop counter never equals -1.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

    End Function

    ' If the maximum size of the DataSet is limited this function can be used to
    ' get a page of data.
    Public Overridable Function FillPage(ByVal dataSet As avwSpoolsDataSet, ByVal lngJobID As Long, ByVal strNumber As String, ByVal strDrawing As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwSpoolsDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwSpoolsSet = dataSet

        SetFillParameters(lngJobID, strNumber, strDrawing)

        AV8lngJobI = lngJobID

        AV9strNumb = strNumber

        AV10strDra = strDrawing

        ' Generates the order string, based on the ArrayList Order
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' startRow is zero-based: startRow 20 with maxRows 10 requests the rows numbered 21 to
            ' 30.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

    End Function
    Public Overridable Function GetRecordCount(ByVal lngJobID As Long, ByVal strNumber As String, ByVal strDrawing As String) As Integer Implements IavwSpoolsDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(lngJobID, strNumber, strDrawing)
            ' The count is run with the arguments directly; the AV fields are not used here.
            GetRecordCount = GetInternalRecordCount(lngJobID, strNumber, strDrawing)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal lngJobID As Long, ByVal strNumber As String, ByVal strDrawing As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        ' The count uses the Filter string and the job and two partial-match conditions, as the
        ' fill does.
        Dim whereString As String = " WHERE " & filterString & "  ([JobID] = @lngJobID) AND ([SpoolNumber] like '%' + @strNumber + '%') AND ([SpoolDrawing] like '%' + @strDrawing + '%')"

        scmdbuf = "SELECT COUNT(*) FROM [aSpools] TM1" + whereString + "  "
        cmaSpoolsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them keeps them and just receives new values by position below.
        If cmaSpoolsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
            cmaSpoolsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
            cmaSpoolsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDrawing", DbType.AnsiString, 250))
        End If

        ' Trailing spaces are trimmed and the text is padded to 250 characters with '%'. As '%' is
        ' a LIKE wildcard, "A12" becomes "A12" followed by 247 '%' and still matches any value
        ' containing A12.
        lV9strNumb = StringUtil.PadRight(StringUtil.RTrim(strNumber), 250, "%")

        lV10strDra = StringUtil.PadRight(StringUtil.RTrim(strDrawing), 250, "%")

        cmaSpoolsSelect1.SetParameter(0, lngJobID)
        cmaSpoolsSelect1.SetParameter(1, lV9strNumb)
        cmaSpoolsSelect1.SetParameter(2, lV10strDra)

        cmaSpoolsSelect1.ErrorMask = cmaSpoolsSelect1.ErrorMask Or ErrorMask.NoDataMask

        aSpoolsSelect1 = cmaSpoolsSelect1.FetchData
        ' A NULL in the count column is reported as zero records.
        If aSpoolsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aSpoolsSelect1.GetInt32(0)
        End If

        aSpoolsSelect1.Close()

        Return m_RecordCount

    End Function

    ' Calls the Fill method with the parameters of the previous call.
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwSpoolsDataAdapter.Fill
        ' A plain DataSet is filled through a new typed set and merged in, and this path returns 0
        ' rather than a row count.
        avwSpoolsSet = TryCast(dataSet, avwSpoolsDataSet)
        If avwSpoolsSet IsNot Nothing Then
            Return Fill(avwSpoolsSet)
        Else
            avwSpoolsSet = New avwSpoolsDataSet()
            Fill(avwSpoolsSet)
            dataSet.Merge(avwSpoolsSet)
            Return 0
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwSpoolsDataAdapter.FillPage
        avwSpoolsSet = TryCast(dataSet, avwSpoolsDataSet)
        If avwSpoolsSet IsNot Nothing Then
            Return FillPage(avwSpoolsSet, startRow, maxRows)
        Else
            avwSpoolsSet = New avwSpoolsDataSet()
            FillPage(avwSpoolsSet, startRow, maxRows)
            dataSet.Merge(avwSpoolsSet)
            Return 0
        End If
    End Function

    Public Overridable Function Fill(ByVal dataSet As avwSpoolsDataSet) As Integer Implements IavwSpoolsDataAdapter.Fill
        ' Make sure the parameters are set
        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString())
        Else
            Throw New ArgumentException()
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwSpoolsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwSpoolsDataAdapter.FillPage
        ' Make sure the parameters are set
        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing AndAlso Not fillDataParameters(2).Value Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), fillDataParameters(1).Value.ToString(), fillDataParameters(2).Value.ToString(), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim iCount As Integer

        ' Build the Query String

        m_WhereString = " WHERE " & filterString & "  (TM1.[JobID] = @lngJobID) AND (TM1.[SpoolNumber] like '%' + @strNumber + '%') AND (TM1.[SpoolDrawing] like '%' + @strDrawing + '%')"
        ' Three query shapes: a negative maxRows reads everything; startRow 0 uses TOP maxRows;
        ' any other start numbers the rows with ROW_NUMBER and keeps the window startRow+1 to
        ' startRow+maxRows.
        If Not maxRows < 0 Then
            ' Handles paging
            If startRow = 0 Then
                ' With startRow 0 and maxRows 10 this becomes "SELECT TOP 10", ordered by
                ' orderString.
                scmdbuf = "SELECT TOP " + maxRows.ToString + " " + " TM1.[SpoolID], TM1.[SpoolDrawing], TM1.[SpoolNumber], TM1.[SpoolDate], TM1.[SpoolRevision], TM1.[SpoolStatusID], TM1.[JobID] " & " FROM [aSpools] TM1" + m_WhereString + "" + orderString + ""

            Else
                If m_WhereString.TrimEnd(" ".ToCharArray()) = "".TrimEnd(" ".ToCharArray()) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If

                ' ROW_NUMBER's OVER clause takes orderString, so page boundaries follow the Order
                ' list, and the outer ORDER BY DK_PAGENUM keeps that order in the result.
                scmdbuf = " SELECT * FROM" & _
                    " ( SELECT " & _
                    " TM1.[SpoolID], TM1.[SpoolDrawing], TM1.[SpoolNumber], TM1.[SpoolDate], TM1.[SpoolRevision], TM1.[SpoolStatusID], TM1.[JobID]," & _
                    " ROW_NUMBER() OVER " & _
                    " ( " & orderString & _
                    " ) AS DK_PAGENUM  " & _
                    " FROM [aSpools] TM1 " + m_WhereString & _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' Every shape selects the same seven columns in the same order, which the reader
            ' indexes below rely on.
            scmdbuf = "SELECT TM1.[SpoolID], TM1.[SpoolDrawing], TM1.[SpoolNumber], TM1.[SpoolDate], TM1.[SpoolRevision], TM1.[SpoolStatusID], TM1.[JobID]" & _
                      " FROM [aSpools] TM1" + m_WhereString + "" + orderString + " "
        End If
        cmaSpoolsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmaSpoolsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
            cmaSpoolsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strNumber", DbType.AnsiString, 250))
            cmaSpoolsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strDrawing", DbType.AnsiString, 250))
        End If
        lV9strNumb = StringUtil.PadRight(StringUtil.RTrim(AV9strNumb), 250, "%")
        lV10strDra = StringUtil.PadRight(StringUtil.RTrim(AV10strDra), 250, "%")
        ' The values come from the AV fields set by Fill or FillPage, padded the same way as in
        ' the count query so both select the same rows.
        cmaSpoolsSelect2.SetParameter(0, AV8lngJobI)
        cmaSpoolsSelect2.SetParameter(1, lV9strNumb)
        cmaSpoolsSelect2.SetParameter(2, lV10strDra)
        cmaSpoolsSelect2.ErrorMask = cmaSpoolsSelect2.ErrorMask Or ErrorMask.NoDataMask

        aSpoolsSelect2 = cmaSpoolsSelect2.FetchData

        iCount = 0
        ' Reading starts on the first row of the reader returned by FetchData, and each pass
        ' advances with Read and stores the result in HasMoreRows. The iCount test also stops at
        ' maxRows when paging is requested.
        Do While cmaSpoolsSelect2.HasMoreRows AndAlso Not iCount = maxRows


            ' The indexes follow the select list (SpoolID first, JobID last), not the
            ' attributeNames order.
            m_SpoolID = dsDefault.Db.GetInt64(aSpoolsSelect2, 0, m__SpoolIDIsNull)

            m_SpoolDrawing = dsDefault.Db.GetString(aSpoolsSelect2, 1, m__SpoolDrawingIsNull)

            m_SpoolNumber = dsDefault.Db.GetString(aSpoolsSelect2, 2, m__SpoolNumberIsNull)

            m_SpoolDate = dsDefault.Db.GetDateTime(aSpoolsSelect2, 3, m__SpoolDateIsNull)

            m_SpoolRevision = dsDefault.Db.GetString(aSpoolsSelect2, 4, m__SpoolRevisionIsNull)

            m_SpoolStatusID = dsDefault.Db.GetInt64(aSpoolsSelect2, 5, m__SpoolStatusIDIsNull)

            m_JobID = dsDefault.Db.GetInt64(aSpoolsSelect2, 6, m__JobIDIsNull)


            rowaSpools = avwSpoolsSet.aSpools.NewaSpoolsRow

            ' IIf evaluates both branches, which is harmless here because the values are already
            ' read into fields.
            rowaSpools("SpoolID") = IIf(m__SpoolIDIsNull, Convert.DBNull, m_SpoolID)

            rowaSpools("SpoolDrawing") = IIf(m__SpoolDrawingIsNull, Convert.DBNull, m_SpoolDrawing)

            rowaSpools("SpoolNumber") = IIf(m__SpoolNumberIsNull, Convert.DBNull, m_SpoolNumber)

            rowaSpools("SpoolDate") = IIf(m__SpoolDateIsNull, Convert.DBNull, m_SpoolDate)

            rowaSpools("SpoolRevision") = IIf(m__SpoolRevisionIsNull, Convert.DBNull, m_SpoolRevision)

            rowaSpools("SpoolStatusID") = IIf(m__SpoolStatusIDIsNull, Convert.DBNull, m_SpoolStatusID)

            AddRowAspools()

            iCount = iCount + 1
            cmaSpoolsSelect2.HasMoreRows = aSpoolsSelect2.Read()
        Loop

        aSpoolsSelect2.Close()
        ' dsDefault is disposed here as well as in the caller's Finally block, so it is released
        ' on every path out of Fill and FillPage.
        Cleanup()

    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAspools()
        avwSpoolsSet.aSpools.AddaSpoolsRow(rowaSpools)
        ' Accepting the row marks it unchanged, so the fetched rows do not appear as pending
        ' inserts in the DataSet.
        rowaSpools.AcceptChanges()

    End Sub

    Public Property Filter() As String Implements IavwSpoolsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Setting Filter recomputes filterString at once. Both queries place it directly after
            ' WHERE and before the job condition, and an unset Filter adds no text because VB
            ' concatenates Nothing as an empty string.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' The default sort is JobID ascending, then SpoolID ascending, which the constructor turns
    ''' into the initial order strings.
    ''' </summary>
    Private Sub Init_order_Aspools()
        ' The default sort is JobID ascending, then SpoolID ascending, and replaces any previous
        ' Order list.
        Order = New System.Collections.ArrayList()
        Order.Add(New OrderAttribute(Attribute.JobID, True))
        Order.Add(New OrderAttribute(Attribute.SpoolID, True))
    End Sub

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)


        ' Every per-call field is reset so that values from a previous call cannot leak into this
        ' one. Filter, Order and the stored fill parameters are not reset.
        AV8lngJobI = 0
        AV9strNumb = ""
        AV10strDra = ""
        scmdbuf = ""
        m_WhereString = ""
        lV9strNumb = ""
        lV10strDra = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__SpoolIDIsNull = False
        m_SpoolID = 0
        m__SpoolDrawingIsNull = False
        m_SpoolDrawing = ""
        m__SpoolNumberIsNull = False
        m_SpoolNumber = ""
        m__SpoolDateIsNull = False
        m_SpoolDate = CType(Nothing, System.DateTime)
        m__SpoolRevisionIsNull = False
        m_SpoolRevision = ""
        m__SpoolStatusIDIsNull = False
        m_SpoolStatusID = 0
        m__JobIDIsNull = False
        m_JobID = 0


        ' Assigning through the Transaction property clears m_TransactionFromSlot, so the flag
        ' must be set to True afterwards for the next call to read the slot again.
        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub


End Class
