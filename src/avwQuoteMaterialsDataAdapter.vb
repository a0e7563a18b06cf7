' Fills the aQuoteMaterials table of a typed dataset with quote material rows joined to their part
' numbers, either for one job section or for all of them, and either whole or one page at a time.
' Each keyed fill or count first runs Initialize, then stores the section id in the fill parameter
' and builds SQL text with the id and the sort clause written into it. The rows are read into
' per-column fields, copied into new typed rows, and the data store is disposed in Cleanup. The
' untyped overloads and the overloads without an id pass through to the keyed ones, taking the id
' from the stored fill parameter. The sort comes from the Order list through GetOrderString, and
' updates are refused.
Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.Common
' Class avwQuoteMaterialsDataAdapter
'
''' <summary>
''' Read-only adapter that fills the aQuoteMaterials table of avwQuoteMaterialsDataSet with
''' quote material lines joined to their part numbers, for one job section or all of them, whole
''' or one page at a time.
''' </summary>
Public Class avwQuoteMaterialsDataAdapter
    Implements IDataAdapter, IavwQuoteMaterialsDataAdapter
    ' Fill function
    Public Overridable Overloads Function Fill(ByVal dataSet As avwQuoteMaterialsDataSet, ByVal lngJobSectionID As Long) As Integer Implements IavwQuoteMaterialsDataAdapter.Fill

        ' Initialize has to run first because it zeroes AV8lngJobS and the row buffers and
        ' resolves the transaction that the next line uses to get the connection.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwQuoteMaterialsSet = dataSet
        SetFillParameters(lngJobSectionID)

        ' This is set after Initialize, which resets it to 0. executePrivate reads the section id
        ' from this field, and 0 means no section filter.
        AV8lngJobS = lngJobSectionID
        ' The order strings are rebuilt on every call, so a change to Order after construction
        ' takes effect. With the default Order the ascending pass yields " ORDER BY
        ' TM1.[QuoteMaterialID] DESC".
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' startRow 0 with maxRows -1 selects the unpaged query. The read loop never meets its
            ' row limit because n counts up from 0.
            Me.executePrivate(0, -1)
        Finally
            ' Runs even when the query throws, so the data store is disposed either way.
            Cleanup()
        End Try
        ' Returns 0 whatever number of rows was added. GetRecordCount gives the count.
        Return 0

    End Function
    ' End of function Fill 

    ' Paginated Fill function
    Public Overridable Overloads Function FillPage(ByVal dataSet As avwQuoteMaterialsDataSet, ByVal lngJobSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteMaterialsDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwQuoteMaterialsSet = dataSet
        SetFillParameters(lngJobSectionID)

        AV8lngJobS = lngJobSectionID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' For example, startRow 0 with maxRows 10 reads the first 10 rows through TOP.
            ' startRow 20 with maxRows 10 reads rows 21 to 30 through ROW_NUMBER.
            Me.executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ' End of Paginated function Fill 

    ' GetRecordCount function
    Public Overridable Overloads Function GetRecordCount(ByVal lngJobSectionID As Long) As Integer Implements IavwQuoteMaterialsDataAdapter.GetRecordCount
        Dim recordCount As Integer

        Try
            ' Initialize runs inside the Try here, so Cleanup still runs if it fails. The
            ' connection is taken later, inside GetInternalRecordCount.
            Initialize()
            SetFillParameters(lngJobSectionID)
            ' DK.NET 2 Deklarit Compatibility
            recordCount = Me.GetInternalRecordCount(lngJobSectionID)
        Finally
            Cleanup()
        End Try

        Return recordCount
    End Function
    ''' <summary>
    ''' Counts over the same join and section filter that executePrivate uses, under alias T1
    ''' instead of TM1. The result is the number of rows a whole Fill with the same id would read.
    ''' </summary>
    Private Overloads Function GetInternalRecordCount(ByVal lngJobSectionID As Long) As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT COUNT(*) FROM ([aQuoteMaterials] T1 INNER JOIN [aParts] T2 ON T2.[PartID] = T1.[PartID])"
        sWhereString = ""
        ' Zero means all sections, so no WHERE clause is added.
        If (lngJobSectionID <> 0) Then
            ' sWhereString was just cleared, so the Else branch runs and the condition goes in
            ' without a leading "and". The id is written into the SQL as text through the
            ' library's Str with width 12 and no decimals, not passed as a parameter.
            If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
                sWhereString = sWhereString & " and (T1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CDec(lngJobSectionID), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (T1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CDec(lngJobSectionID), 12, 0) & ")"
            End If
        End If
        ' WHERE is added only when a condition was built. For example, id 42 gives " WHERE
        ' (T1.[JobSectionID] = " followed by the formatted 42 and ")".
        If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        cmaQuoteMaterialsSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaQuoteMaterialsSelect1.ErrorMask = cmaQuoteMaterialsSelect1.ErrorMask Or _
                 Deklarit.Data.ErrorMask.NotFound
        aQuoteMaterialsSelect1 = cmaQuoteMaterialsSelect1.FetchData()

        ' Column 0 of the reader returned by FetchData is read with no Read call in this method. A
        ' DBNull count becomes 0, and the reader is closed before returning.
        If aQuoteMaterialsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aQuoteMaterialsSelect1.GetInt32(0)
        End If
        aQuoteMaterialsSelect1.Close()

        Return m_RecordCount
    End Function

    ' End of function GetRecordCount 
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwQuoteMaterialsDataAdapter.Fill
        avwQuoteMaterialsSet = TryCast(dataSet, avwQuoteMaterialsDataSet)
        If Not (avwQuoteMaterialsSet Is Nothing) Then
            ' Goes through the overload without an id. That overload needs the fill parameter's
            ' Value set beforehand, either by an earlier keyed call or by the caller through
            ' GetFillParameters.
            Return Fill(avwQuoteMaterialsSet)
        End If
        ' Untyped case: a new typed set is filled, then merged into the caller's DataSet, so
        ' aQuoteMaterials reaches the caller's tables through Merge.
        avwQuoteMaterialsSet = New avwQuoteMaterialsDataSet()
        Fill(avwQuoteMaterialsSet)
        dataSet.Merge(avwQuoteMaterialsSet)
        Return 0
    End Function
    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteMaterialsDataAdapter.FillPage
        avwQuoteMaterialsSet = TryCast(dataSet, avwQuoteMaterialsDataSet)
        If Not (avwQuoteMaterialsSet Is Nothing) Then
            Return FillPage(avwQuoteMaterialsSet, startRow, maxRows)
        End If

        avwQuoteMaterialsSet = New avwQuoteMaterialsDataSet()

        FillPage(avwQuoteMaterialsSet, startRow, maxRows)
        dataSet.Merge(avwQuoteMaterialsSet)

        Return 0
    End Function
    Public Overridable Overloads Function Fill(ByVal dataSet As avwQuoteMaterialsDataSet) As Integer Implements IavwQuoteMaterialsDataAdapter.Fill
        ' DK.NET 2 Deklarit Compatibility Begin 
        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' The section id comes from the stored fill parameter, whose Value must hold a
            ' whole number. An unset Value throws ArgumentException, and other text fails in
            ' Long.Parse.
            Me.Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If
        ' DK.NET 2 Deklarit Compatibility End 
        Return 0
    End Function
    Public Overridable Overloads Function FillPage(ByVal dataSet As avwQuoteMaterialsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteMaterialsDataAdapter.FillPage

        ' DK.NET 2 Deklarit Compatibility Begin 
        If Not (fillDataParameters Is Nothing) AndAlso Not fillDataParameters(0).Value Is Nothing Then
            ' Same lookup as in Fill: the last stored id is parsed back from its string form.
            Me.FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        ' DK.NET 2 Deklarit Compatibility End 
        Return 0
    End Function
    ''' <summary>
    ''' Target set of the current fill. Each row read is appended to its aQuoteMaterials table.
    ''' </summary>
    Private avwQuoteMaterialsSet As avwQuoteMaterialsDataSet
    ''' <summary>
    ''' Transaction used to get the connection. It is either set through the Transaction property or
    ''' taken from the thread slot in Initialize.
    ''' </summary>
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot. In that case Initialize reads the
    ''' slot again on the next call instead of keeping the earlier value.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Dim filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' One-element array holding the section id. GetFillParameters creates it on first use.
    ''' </summary>
    Private fillDataParameters As DbParameter()
    Private rowaQuoteMaterials As avwQuoteMaterialsDataSet.aQuoteMaterialsRow

    ''' <summary>
    ''' Builds the SELECT from AV8lngJobS, orderString, startRow and maxRows. Each record is read
    ''' into the m_ fields and their IsNull flags, then added as one typed row. A maxRows below 0
    ''' means no limit.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        Dim n As Integer
        m_WhereString = ""
        sWhereString = ""
        ' Same filter rule as the count query, but on alias TM1.
        If Not (AV8lngJobS = 0) Then
            If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
                sWhereString = sWhereString & " and (TM1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CDec(AV8lngJobS), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[JobSectionID] = " & Deklarit.Utils.StringUtil.Str(CDec(AV8lngJobS), 12, 0) & ")"
            End If
        End If
        If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If

        sDynOrderString = ""
        sDynRevOrderString = ""
        ' An empty orderString leaves sDynOrderString empty. The unpaged query then has no ORDER
        ' BY, while both paged forms fall back to ORDER BY TM1.[QuoteMaterialID].
        If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If

        sWhereSep = ""

        If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
            sWhereSep = " AND "

        Else

            sWhereSep = " WHERE "

        End If
        If (maxRows >= 0) Then
            ' The first page uses TOP. For example, maxRows 10 gives "SELECT TOP 10
            ' TM1.[QuoteMaterialID], ...".
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[QuoteMaterialID], T2.[PartNumber], TM1.[QuoteMaterialUnit], TM1.[QuoteMaterialUnitCost], TM1.[QuoteMaterialMarkup], TM1.[QuoteMaterialTotalCost], TM1.[QuoteMaterialSqm], TM1.[QuoteMaterialTotalSqm], TM1.[QuoteMaterialNotes], TM1.[PartID], TM1.[JobSectionID]  FROM ([aQuoteMaterials] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])" & m_WhereString & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[QuoteMaterialID] ", sDynOrderString))
            Else
                ' Later pages number the filtered, sorted rows with ROW_NUMBER and keep DK_PAGENUM
                ' from startRow+1 to startRow+maxRows, returned in page order. For example,
                ' startRow 20 with maxRows 10 keeps rows 21 to 30.
                scmdbuf = " SELECT * FROM ( " & _
                "SELECT  TM1.[QuoteMaterialID], T2.[PartNumber], TM1.[QuoteMaterialUnit], TM1.[QuoteMaterialUnitCost], TM1.[QuoteMaterialMarkup], TM1.[QuoteMaterialTotalCost], TM1.[QuoteMaterialSqm], TM1.[QuoteMaterialTotalSqm], TM1.[QuoteMaterialNotes], TM1.[PartID], TM1.[JobSectionID], " & _
                "ROW_NUMBER() OVER " & _
                " ( " & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[QuoteMaterialID] ", sDynOrderString)) & " ) AS DK_PAGENUM  " & _
                " FROM ([aQuoteMaterials] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID]) " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

            End If
        Else
            ' Unpaged form: every matching row, sorted only when sDynOrderString is set.
            scmdbuf = "SELECT TM1.[QuoteMaterialID], T2.[PartNumber], TM1.[QuoteMaterialUnit], TM1.[QuoteMaterialUnitCost], TM1.[QuoteMaterialMarkup], TM1.[QuoteMaterialTotalCost], TM1.[QuoteMaterialSqm], TM1.[QuoteMaterialTotalSqm], TM1.[QuoteMaterialNotes], TM1.[PartID], TM1.[JobSectionID] FROM ([aQuoteMaterials] TM1 INNER JOIN [aParts] T2 ON T2.[PartID] = TM1.[PartID])" & m_WhereString & sDynOrderString
        End If
        cmaQuoteMaterialsSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmaQuoteMaterialsSelect2.ErrorMask = cmaQuoteMaterialsSelect2.ErrorMask Or _
                 Deklarit.Data.ErrorMask.NotFound
        aQuoteMaterialsSelect2 = cmaQuoteMaterialsSelect2.FetchData()
        n = 0
        ' n caps the rows read at maxRows. With maxRows -1, n never equals it, so the loop ends
        ' only when no rows remain. maxRows 0 reads nothing.
        While (Me.cmaQuoteMaterialsSelect2.HasMoreRows AndAlso (n <> maxRows))
            ' The IsNull flag given with each read is tested when the row is built, so that DBNull
            ' is stored in place of the buffered value.
            m_QuoteMaterialID = dsDefault.Db.GetInt64(aQuoteMaterialsSelect2, 0, m__QuoteMaterialIDIsNull)
            m_PartNumber = dsDefault.Db.GetString(aQuoteMaterialsSelect2, 1, m__PartNumberIsNull)
            m_QuoteMaterialUnit = dsDefault.Db.GetDecimal(aQuoteMaterialsSelect2, 2, m__QuoteMaterialUnitIsNull)
            m_QuoteMaterialUnitCost = dsDefault.Db.GetDecimal(aQuoteMaterialsSelect2, 3, m__QuoteMaterialUnitCostIsNull)
            m_QuoteMaterialMarkup = dsDefault.Db.GetDecimal(aQuoteMaterialsSelect2, 4, m__QuoteMaterialMarkupIsNull)
            m_QuoteMaterialTotalCost = dsDefault.Db.GetDecimal(aQuoteMaterialsSelect2, 5, m__QuoteMaterialTotalCostIsNull)
            m_QuoteMaterialSqm = dsDefault.Db.GetDecimal(aQuoteMaterialsSelect2, 6, m__QuoteMaterialSqmIsNull)
            m_QuoteMaterialTotalSqm = dsDefault.Db.GetDecimal(aQuoteMaterialsSelect2, 7, m__QuoteMaterialTotalSqmIsNull)
            m_QuoteMaterialNotes = dsDefault.Db.GetString(aQuoteMaterialsSelect2, 8, m__QuoteMaterialNotesIsNull)
            m_PartID = dsDefault.Db.GetInt64(aQuoteMaterialsSelect2, 9, m__PartIDIsNull)
            m_JobSectionID = dsDefault.Db.GetInt64(aQuoteMaterialsSelect2, 10, m__JobSectionIDIsNull)
            m_PartNumber = dsDefault.Db.GetString(aQuoteMaterialsSelect2, 1, m__PartNumberIsNull)

            ' The new typed row is not in the table until AddRowAquotematerials adds it.
            Me.rowaQuoteMaterials = avwQuoteMaterialsSet.aQuoteMaterials.NewaQuoteMaterialsRow()


            Me.rowaQuoteMaterials("QuoteMaterialID") = IIf(m__QuoteMaterialIDIsNull, Convert.DBNull, m_QuoteMaterialID)
            Me.rowaQuoteMaterials("PartNumber") = IIf(m__PartNumberIsNull, Convert.DBNull, m_PartNumber)
            Me.rowaQuoteMaterials("QuoteMaterialUnit") = IIf(m__QuoteMaterialUnitIsNull, Convert.DBNull, m_QuoteMaterialUnit)
            Me.rowaQuoteMaterials("QuoteMaterialUnitCost") = IIf(m__QuoteMaterialUnitCostIsNull, Convert.DBNull, m_QuoteMaterialUnitCost)
            Me.rowaQuoteMaterials("QuoteMaterialMarkup") = IIf(m__QuoteMaterialMarkupIsNull, Convert.DBNull, m_QuoteMaterialMarkup)
            Me.rowaQuoteMaterials("QuoteMaterialTotalCost") = IIf(m__QuoteMaterialTotalCostIsNull, Convert.DBNull, m_QuoteMaterialTotalCost)
            Me.rowaQuoteMaterials("QuoteMaterialSqm") = IIf(m__QuoteMaterialSqmIsNull, Convert.DBNull, m_QuoteMaterialSqm)
            Me.rowaQuoteMaterials("QuoteMaterialTotalSqm") = IIf(m__QuoteMaterialTotalSqmIsNull, Convert.DBNull, m_QuoteMaterialTotalSqm)
            Me.rowaQuoteMaterials("QuoteMaterialNotes") = IIf(m__QuoteMaterialNotesIsNull, Convert.DBNull, m_QuoteMaterialNotes)
            Me.rowaQuoteMaterials("PartID") = IIf(m__PartIDIsNull, Convert.DBNull, m_PartID)
            AddRowAquotematerials()
            n = n + 1
            ' Advances the reader and stores whether a row was read, which the loop condition
            ' checks next.
            cmaQuoteMaterialsSelect2.HasMoreRows = aQuoteMaterialsSelect2.Read()
        End While
        ' The reader is closed before Cleanup disposes the data store.
        aQuoteMaterialsSelect2.Close()
        Cleanup()
    End Sub

    Private scmdbuf As String
    Private sWhereString As String
    Private m_RecordCount As Integer
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    Private m__QuoteMaterialIDIsNull As Boolean
    Private m__PartNumberIsNull As Boolean
    Private m__QuoteMaterialUnitIsNull As Boolean
    Private m__QuoteMaterialUnitCostIsNull As Boolean
    Private m__QuoteMaterialMarkupIsNull As Boolean
    Private m__QuoteMaterialTotalCostIsNull As Boolean
    Private m__QuoteMaterialSqmIsNull As Boolean
    Private m__QuoteMaterialTotalSqmIsNull As Boolean
    Private m__QuoteMaterialNotesIsNull As Boolean
    Private m__PartIDIsNull As Boolean
    Private m__JobSectionIDIsNull As Boolean

    Private m_QuoteMaterialID As Long
    Private m_PartNumber As String
    Private m_QuoteMaterialUnit As Decimal
    Private m_QuoteMaterialUnitCost As Decimal
    Private m_QuoteMaterialMarkup As Decimal
    Private m_QuoteMaterialTotalCost As Decimal
    Private m_QuoteMaterialSqm As Decimal
    Private m_QuoteMaterialTotalSqm As Decimal
    Private m_QuoteMaterialNotes As String
    Private m_PartID As Long
    Private m_JobSectionID As Long

    ''' <summary>
    ''' Section id of the current fill, copied from the argument after Initialize. A value of 0
    ''' selects every section.
    ''' </summary>
    Private AV8lngJobS As Long

    ''' <summary>
    ''' Created once in the constructor from the SQL Server handler, the SqlClient provider, the
    ''' configured connection string and the transaction slot name. Cleanup disposes it after each
    ''' operation.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaQuoteMaterialsSelect1 As Deklarit.Data.ReadWriteCommand
    Private aQuoteMaterialsSelect1 As IDataReader
    Private cmaQuoteMaterialsSelect2 As Deklarit.Data.ReadWriteCommand
    Private aQuoteMaterialsSelect2 As IDataReader

    ''' <summary>
    ''' One sort key: the column, its direction, and the SQL column text looked up in attributeNames
    ''' by the enum value.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        ' DK.NET 2 Deklarit Compatibility
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' attributeNames is indexed by the enum's integer value, so the enum and the array
            ' must stay in the same order.
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            ' The one-argument form sorts ascending.
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(orderAttributeName)
        End Sub

        ' End of DK.NET 2 Deklarit Compatibility
    End Class

    ''' <summary>
    ''' The sortable columns. Each value is an index into attributeNames, so a new column goes into
    ''' both at the matching position.
    ''' </summary>
    Enum Attribute As Integer
        QuoteMaterialID
        PartNumber
        QuoteMaterialUnit
        QuoteMaterialUnitCost
        QuoteMaterialMarkup
        QuoteMaterialTotalCost
        QuoteMaterialSqm
        QuoteMaterialTotalSqm
        QuoteMaterialNotes
        PartID
    End Enum

    ''' <summary>
    ''' SQL text for each Attribute, written with the aliases of executePrivate's query: TM1 for
    ''' quote materials and T2 for parts.
    ''' </summary>
    Private Shared attributeNames As String() = New String() { _
            "TM1.[QuoteMaterialID]", _
            "T2.[PartNumber]", _
            "TM1.[QuoteMaterialUnit]", _
            "TM1.[QuoteMaterialUnitCost]", _
            "TM1.[QuoteMaterialMarkup]", _
            "TM1.[QuoteMaterialTotalCost]", _
            "TM1.[QuoteMaterialSqm]", _
            "TM1.[QuoteMaterialTotalSqm]", _
            "TM1.[QuoteMaterialNotes]", _
            "TM1.[PartID]" }

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function
    Public Sub New()
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' The default Order is QuoteMaterialID with ascending False. GetOrderString(Order, True)
        ' therefore sorts by highest id first, and the reverse string sorts by lowest id first.
        Init_order_Aquotematerials()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub

    Private Sub AddRowAquotematerials()
        avwQuoteMaterialsSet.aQuoteMaterials.AddaQuoteMaterialsRow(rowaQuoteMaterials)
        ' Marks the row Unchanged, so filled rows are not treated as pending inserts by GetChanges
        ' or an update pass.
        rowaQuoteMaterials.AcceptChanges()
    End Sub

    Protected Sub Cleanup()
        ' Disposes the data store at the end of every fill and count.
        dsDefault.Dispose()
    End Sub

    Private Sub Init_order_Aquotematerials()
        Order = New ArrayList()
        Order.Add(New OrderAttribute(Attribute.QuoteMaterialID, False))
    End Sub
    ' DK.NET 2 Deklarit Compatibility
    ' Transaction property
    Public Property Transaction() As IDbTransaction
        Get
            Transaction = daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            ' An explicit value clears the slot flag, so Initialize keeps it rather than reading
            ' the thread slot again. Setting Nothing lets the slot be used again.
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
    ' End of Transaction property
    ' Order property
    Public Property Order() As ArrayList
        Get
            ' The same ArrayList instance is returned. Editing it changes the order of the next
            ' Fill, because the order strings are rebuilt then.
            Order = orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            ' These are fixed values, and the setters ignore whatever is assigned.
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
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on each call, so mappings added to it are not
            ' kept.
            Dim mappings As DataTableMappingCollection = New DataTableMappingCollection()
            Return mappings
        End Get
    End Property
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements IDataAdapter.FillSchema
        ' Returns the tables already in the dataset. schemaType is not used and nothing is read
        ' from the database.
        Dim result(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(result, 0)
        Return result
    End Function
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' The adapter is read-only, so any update attempt throws.
        Throw New InvalidOperationException()
    End Function
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            ' The parameter is made through the SqlClient provider factory as an Int64 named
            ' lngJobSectionID. It has no Value until SetFillParameters or the caller sets one.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param1 As DbParameter = factory.CreateParameter()
            param1.ParameterName = "lngJobSectionID"
            param1.DbType = DbType.Int64
            fillDataParameters = New DbParameter(0) {param1}
        End If
        ' The same array is returned each time, so a Value the caller sets on it feeds the Fill
        ' and FillPage overloads that take no id.
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The parameter array is created on the first call. Every keyed call writes its id, so the
    ''' overloads without an id use the latest id given.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngJobSectionID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngJobSectionID
    End Sub
    ''' <summary>
    ''' Turns a list of OrderAttribute into an ORDER BY clause. An item whose direction equals
    ''' AscendingOrder is written plain and the rest get DESC, so passing False flips every
    ''' direction. For example, [QuoteMaterialID descending, PartNumber ascending] with True gives "
    ''' ORDER BY  TM1.[QuoteMaterialID] DESC,  T2.[PartNumber]". An empty list gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim elem As OrderAttribute
        Dim strOrder As String
        Dim Sep As String
        strOrder = ""
        Sep = ""
        If ListOrder.Count > 0 Then
            Sep = " ORDER BY "
        End If
        For Each elem In ListOrder
            If elem.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & Sep & " " & elem.OrderAttributeString
            Else
                strOrder = strOrder & Sep & " " & elem.OrderAttributeString & " DESC"
            End If
            Sep = ", "
        Next
        Return strOrder
    End Function

    ''' <summary>
    ''' Resets the per-call state before every fill and count. AV8lngJobS and every row buffer go
    ''' back to 0 or empty, the null flags are cleared, and the transaction is resolved.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = _
         New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8lngJobS = 0
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__QuoteMaterialIDIsNull = False
        m_QuoteMaterialID = 0
        m__PartNumberIsNull = False
        m_PartNumber = ""
        m__QuoteMaterialUnitIsNull = False
        m_QuoteMaterialUnit = 0
        m__QuoteMaterialUnitCostIsNull = False
        m_QuoteMaterialUnitCost = 0
        m__QuoteMaterialMarkupIsNull = False
        m_QuoteMaterialMarkup = 0
        m__QuoteMaterialTotalCostIsNull = False
        m_QuoteMaterialTotalCost = 0
        m__QuoteMaterialSqmIsNull = False
        m_QuoteMaterialSqm = 0
        m__QuoteMaterialTotalSqmIsNull = False
        m_QuoteMaterialTotalSqm = 0
        m__QuoteMaterialNotesIsNull = False
        m_QuoteMaterialNotes = ""
        m__PartIDIsNull = False
        m_PartID = 0
        m__JobSectionIDIsNull = False
        m_JobSectionID = 0
        ' An explicitly set Transaction takes precedence. Otherwise the one in the thread's
        ' named data slot is used, read again on every call.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
