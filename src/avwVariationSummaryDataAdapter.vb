' Reads variation summary rows, joined with their charge type, for one job and variation number,
' and loads them into the aVariationsSummary table of a typed dataset; it never writes back. The
' filtered Fill and FillPage overloads first reset per-call state and bind a connection to the
' current transaction, then store the filter values and rebuild the sort text from the Order list.
' executePrivate then builds the SQL for a full read, a TOP read or a ROW_NUMBER page, and copies
' each reader row into a new dataset row. GetRecordCount runs a COUNT query with the same filters.
' The parameterless Fill overloads replay the filter values last stored by SetFillParameters or
' written into GetFillParameters, so one of those must come first.
Imports System.Configuration
Imports Deklarit.Data
Imports System.Data.SqlClient
Imports DeKlarit.DeKlaritAttributes
Imports System.Data.Common

Imports Deklarit.Transaction


Imports System.Runtime.Remoting.Contexts
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports Deklarit.Data.Attributes


''' <summary>
''' Implementing IDataAdapter lets generic callers use Fill(DataSet), while the typed interface adds
''' the job and variation filters and paging.
''' </summary>
Public Class avwVariationSummaryDataAdapter
    Implements IDataAdapter
    Implements IavwVariationSummaryDataAdapter


    ''' <summary>
    ''' Target of the fill in progress; each Fill or FillPage sets it before executePrivate adds
    ''' rows to its aVariationsSummary table.
    ''' </summary>
    Private avwVariationSummarySet As avwVariationSummaryDataSet

    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True while daCurrentTransaction was copied from the thread slot; because the Transaction
    ''' setter clears this flag, Initialize must set it after assigning.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    ''' <summary>
    ''' When left as Nothing, Initialize fills this from the thread's DeKlarit transaction slot,
    ''' again on every call. Once set by the caller, it stays for every later call on this instance.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Each member's integer value indexes attributeNames, so a new member needs its column text at
    ''' the same position there.
    ''' </summary>
    Public Enum Attribute
        VariationSummaryID
        ChargeTypeDescription
        ChargeTypeRate
        VariationSummaryCharge
        VariationSummaryQuantity
        VariationSummaryQuoted
        VariationSummaryVariance
        VariationSummaryTotal
        VariationSummaryVarianceTotal
    End Enum


    ''' <summary>
    ''' One sort key for the Order list; the column text is resolved once, when it is constructed.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The text uses the TM1 and T2 aliases, which exist only in the queries built by
            ' executePrivate.
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        ''' <summary>
        ''' With no direction given, the key sorts ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

    End Class

    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' Backing list for Order; it is read on every Fill and FillPage, so keys added after
    ''' construction still take effect.
    ''' </summary>
    Private orderArray As ArrayList

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds an ORDER BY clause from the keys in list order, or an empty string for an empty list;
    ''' a Nothing list fails at ListOrder.Count. For keys (ChargeTypeRate, descending) and
    ''' (VariationSummaryID, ascending), passing True gives " ORDER BY  T2.[ChargeTypeRate] DESC,
    ''' TM1.[VariationSummaryID]", and passing False gives " ORDER BY  T2.[ChargeTypeRate],
    ''' TM1.[VariationSummaryID] DESC".
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String

        Dim s As String = ""
        Dim sComma As String = ""
        If ListOrder.Count > 0 Then
            sComma = " ORDER BY "
        End If

        For Each p As OrderAttribute In ListOrder

            ' A key whose direction equals AscendingOrder gets no keyword and SQL's default
            ' ascending sort, so passing False flips every key.
            If p.OrderAttributeAscending = AscendingOrder Then
                s &= sComma & " " & p.OrderAttributeString
            Else
                s &= sComma & " " & p.OrderAttributeString & " DESC"
            End If

            ' From the second key onward the separator is a comma instead of ORDER BY.
            sComma = ", "

        Next

        Return s

    End Function

    ''' <summary>
    ''' The setter discards its value, so the getter always reports Passthrough; MissingSchemaAction
    ''' below works the same way with Ignore.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new, empty collection is returned on each read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim mappings As System.Data.Common.DataTableMappingCollection = New System.Data.Common.DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Created lazily by GetFillParameters; index 0 holds the job ID and index 1 the variation
    ''' number.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    ''' <summary>
    ''' Row under construction in executePrivate, filled column by column before
    ''' AddRowAvariationssummary adds it.
    ''' </summary>
    Private rowaVariationsSummary As avwVariationSummaryDataSet.aVariationsSummaryRow
    ''' <summary>
    ''' Variation number filter read by executePrivate; zero means no filter. Initialize zeroes it,
    ''' so Fill assigns it after Initialize.
    ''' </summary>
    Private AV9intVari As Int32
    ''' <summary>
    ''' Result of the last COUNT query.
    ''' </summary>
    Private m_RecordCount As Integer
    ''' <summary>
    ''' Job ID filter read by executePrivate; zero means no filter, and Initialize zeroes it as
    ''' well.
    ''' </summary>
    Private AV8lngJobI As Int64
    ''' <summary>
    ''' Per-row buffers that hold one reader row's values before they are copied into
    ''' rowaVariationsSummary.
    ''' </summary>
    Dim m_VariationSummaryID As Int64
    Dim m_ChargeTypeID As Int64
    Dim m_JobID As Int64
    Dim m_ChargeTypeRate As Decimal
    Dim m_VariationSummaryCharge As Decimal
    Dim m_VariationSummaryQuantity As Decimal
    Dim m_VariationSummaryQuoted As Decimal
    Dim m_VariationSummaryVariance As Decimal
    Dim m_VariationSummaryTotal As Decimal
    Dim m_VariationSummaryVarianceTotal As Decimal
    Dim m_VariationSummaryNumber As Decimal
    Dim scmdbuf As String
    Dim sWhereString As String
    Dim m_WhereString As String
    Dim sDynOrderString As String
    Dim sDynRevOrderString As String
    Dim sWhereSep As String
    ''' <summary>
    ''' The Db getters in executePrivate set these flags, and a set flag makes the matching row
    ''' column DBNull instead of the buffer value.
    ''' </summary>
    Dim m__VariationSummaryIDIsNull As Boolean
    Dim m__ChargeTypeDescriptionIsNull As Boolean
    Dim m__ChargeTypeRateIsNull As Boolean
    Dim m__VariationSummaryChargeIsNull As Boolean
    Dim m__VariationSummaryQuantityIsNull As Boolean
    Dim m__VariationSummaryQuotedIsNull As Boolean
    Dim m__VariationSummaryVarianceIsNull As Boolean
    Dim m__VariationSummaryTotalIsNull As Boolean
    Dim m__VariationSummaryVarianceTotalIsNull As Boolean
    Dim m__ChargeTypeIDIsNull As Boolean
    Dim m__VariationSummaryNumberIsNull As Boolean
    Dim m__JobIDIsNull As Boolean
    Dim m_ChargeTypeDescription As String

    ''' <summary>
    ''' Column expressions indexed by the Attribute enum; GetOrderString and GetAttributeName read
    ''' them by position.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[VariationSummaryID]", "T2.[ChargeTypeDescription]", "T2.[ChargeTypeRate]", "TM1.[VariationSummaryCharge]", _
        "TM1.[VariationSummaryQuantity]", "TM1.[VariationSummaryQuoted]", "TM1.[VariationSummaryVariance]", "TM1.[VariationSummaryTotal]", _
        "TM1.[VariationSummaryVarianceTotal]"}
    ''' <summary>
    ''' Data store built from Configuration.ConnectionString and the DeKlarit transaction slot name;
    ''' Cleanup disposes it after each call.
    ''' </summary>
    Dim dsDefault As New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager


    Dim connDefault As DeKlarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Command and reader for the COUNT query; the Select2 pair below reads the data rows.
    ''' </summary>
    Dim cmaVariationsSummarySelect1 As DeKlarit.Data.ReadWriteCommand
    Dim aVariationsSummarySelect1 As System.Data.IDataReader
    Dim cmaVariationsSummarySelect2 As DeKlarit.Data.ReadWriteCommand
    Dim aVariationsSummarySelect2 As System.Data.IDataReader

    ''' <summary>
    ''' Starts with an empty Order list, which produces empty sort strings; Fill and FillPage
    ''' rebuild these strings anyway.
    ''' </summary>
    Public Sub New()
        ' Delegate init to a unique call to Init
        Me.Init_order_Avariationssummary()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

    End Sub

    ''' <summary>
    ''' Adds no schema and ignores schemaType; it returns the tables already in dataSet as an array,
    ''' which is empty when dataSet has no tables.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

        Dim tables As System.Data.DataTable() = New System.Data.DataTable(dataSet.Tables.Count - 1) {}

        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' The adapter is read-only; any Update call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' This component does not perform updates
        ' and provides no implementation for this method
        Throw New System.InvalidOperationException
    End Function

    ''' <summary>
    ''' Creates both parameters once through the SqlClient factory and returns the same array
    ''' afterwards. Their values stay Nothing until SetFillParameters or the caller sets them, and
    ''' they are not attached to any command; they only carry the filters for the parameterless Fill
    ''' overloads.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If Me.fillDataParameters Is Nothing Then
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim parameter As System.Data.Common.DbParameter

            parameter = factory.CreateParameter()
            parameter.ParameterName = "lngJobID"
            parameter.DbType = System.Data.DbType.Int64

            Dim parameter1 As System.Data.Common.DbParameter

            parameter1 = factory.CreateParameter()
            parameter1.ParameterName = "intVariationNumber"
            parameter1.DbType = System.Data.DbType.Int32

            Me.fillDataParameters = New System.Data.Common.DbParameter(1) {}

            Me.fillDataParameters(0) = parameter
            Me.fillDataParameters(1) = parameter1
        End If
        Return Me.fillDataParameters
    End Function
    ''' <summary>
    ''' Stores the filters so that a later parameterless Fill or FillPage repeats the same query.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngJobID As Int64, ByVal intVariationNumber As Int32)
        If Me.fillDataParameters Is Nothing Then
            Me.GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = lngJobID
        Me.fillDataParameters(1).Value = intVariationNumber
    End Sub

    ''' <summary>
    ''' The order of steps matters: Initialize zeroes AV8lngJobI and AV9intVari and picks the
    ''' transaction, so the filters are assigned after it, and the connection is taken after it so
    ''' that it uses that transaction.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwVariationSummaryDataSet, ByVal lngJobID As Int64, ByVal intVariationNumber As Int32) As Integer Implements IavwVariationSummaryDataAdapter.Fill
        Me.Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.avwVariationSummarySet = dataSet
        SetFillParameters(lngJobID, intVariationNumber)
        AV8lngJobI = lngJobID
        AV9intVari = intVariationNumber

        ' Rebuilt on each call so that changes made to Order since construction are applied.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            ' startRow 0 with maxRows -1 selects the unpaged branch in executePrivate and reads
            ' every matching row.
            Me.executePrivate(0, -1)

        Finally
            ' Finally runs Cleanup even when the query or row loading throws.
            Me.Cleanup()
        End Try




        ' Returns 0 whatever the number of rows loaded.
        Return 0

    End Function

    ''' <summary>
    ''' startRow is the zero-based number of matching rows to skip, and maxRows is the page size.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwVariationSummaryDataSet, ByVal lngJobID As Int64, ByVal intVariationNumber As Int32, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationSummaryDataAdapter.FillPage
        Me.Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.avwVariationSummarySet = dataSet
        SetFillParameters(lngJobID, intVariationNumber)
        AV8lngJobI = lngJobID
        AV9intVari = intVariationNumber

        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)

        Try
            Me.executePrivate(startRow, maxRows)

        Finally
            Me.Cleanup()
        End Try




        Return 0

    End Function

    ''' <summary>
    ''' The filters come straight from the arguments.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngJobID As Int64, ByVal intVariationNumber As Int32) As Integer Implements IavwVariationSummaryDataAdapter.GetRecordCount
        ' Also stores the filters through SetFillParameters, so a parameterless Fill afterwards
        ' reads the rows just counted.
        Try
            Me.Initialize()
            SetFillParameters(lngJobID, intVariationNumber)
            Return Me.GetInternalRecordCount(lngJobID, intVariationNumber)
        Finally
            Me.Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Counts the rows matching the same job and variation filters as executePrivate, without
    ''' applying Order.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal lngJobID As Int64, ByVal intVariationNumber As Int32) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' The alias here is T1, not TM1, so attributeNames expressions cannot be added to this
        ' query.
        scmdbuf = "SELECT COUNT(*) FROM ([aVariationsSummary] T1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = T1.[ChargeTypeID])"
        sWhereString = ""
        ' A zero job ID adds no condition, so lngJobID = 0 with intVariationNumber = 0 counts
        ' every row of the join.
        If (lngJobID <> 0) Then
            ' Both sides trim trailing spaces, so this checks whether any condition has been added
            ' yet and decides between no prefix and " and ".
            If ("".TrimEnd(CType(" ", Char())) = sWhereString.TrimEnd(CType(" ", Char()))) Then
                ' The value is written into the SQL text as formatted by StringUtil.Str; no
                ' parameter object is bound to the command.
                sWhereString = sWhereString & " (T1.[JobID] = " & Deklarit.Utils.StringUtil.Str(lngJobID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and (T1.[JobID] = " & Deklarit.Utils.StringUtil.Str(lngJobID, 12, 0) & ")"
            End If
        End If
        If (intVariationNumber <> 0) Then
            If ("".TrimEnd(CType(" ", Char())) = sWhereString.TrimEnd(CType(" ", Char()))) Then
                sWhereString = sWhereString & " (T1.[VariationSummaryNumber] = " & Deklarit.Utils.StringUtil.Str(intVariationNumber, 5, 0) & ")"
            Else
                sWhereString = sWhereString & " and (T1.[VariationSummaryNumber] = " & Deklarit.Utils.StringUtil.Str(intVariationNumber, 5, 0) & ")"
            End If
        End If
        ' WHERE is added only when at least one filter is non-zero; for job 42 and variation 0 the
        ' clause holds only the JobID condition.
        If ("".TrimEnd(CType(" ", Char())) <> sWhereString.TrimEnd(CType(" ", Char()))) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If

        cmaVariationsSummarySelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaVariationsSummarySelect1.ErrorMask = cmaVariationsSummarySelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsAffected
        aVariationsSummarySelect1 = cmaVariationsSummarySelect1.FetchData
        ' A NULL in the count column is taken as 0.
        If aVariationsSummarySelect1.IsDBNull(0) Then
            ' No record returned.
            m_RecordCount = 0
        Else
            m_RecordCount = aVariationsSummarySelect1.GetInt32(0)
        End If
        ' Only the reader is closed here; GetRecordCount's Finally disposes the data store through
        ' Cleanup.
        aVariationsSummarySelect1.Close()
        Return m_RecordCount

    End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other DataSet receives a freshly filled typed
    ''' dataset through Merge, and this path returns 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwVariationSummaryDataAdapter.Fill

        Me.avwVariationSummarySet = TryCast(dataSet, avwVariationSummaryDataSet)

        If Not (Me.avwVariationSummarySet Is Nothing) Then
            Return Me.Fill(Me.avwVariationSummarySet)
        Else
            Me.avwVariationSummarySet = New avwVariationSummaryDataSet()

            Me.Fill(Me.avwVariationSummarySet)
            dataSet.Merge(Me.avwVariationSummarySet)
            Return 0
        End If

    End Function
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationSummaryDataAdapter.FillPage

        Me.avwVariationSummarySet = TryCast(dataSet, avwVariationSummaryDataSet)

        If Not (Me.avwVariationSummarySet Is Nothing) Then
            Return Me.FillPage(Me.avwVariationSummarySet, startRow, maxRows)
        Else
            Me.avwVariationSummarySet = New avwVariationSummaryDataSet()

            Me.FillPage(Me.avwVariationSummarySet, startRow, maxRows)
            dataSet.Merge(Me.avwVariationSummarySet)
            Return 0
        End If

    End Function

    Public Overridable Function Fill(ByVal dataSet As avwVariationSummaryDataSet) As Integer Implements IavwVariationSummaryDataAdapter.Fill
        ' Both stored parameter values must be non-Nothing, otherwise ArgumentException is thrown
        ' before any query runs.
        If Not (Me.fillDataParameters Is Nothing) AndAlso Not Me.fillDataParameters(0).Value Is Nothing AndAlso Not Me.fillDataParameters(1).Value Is Nothing Then
            ' The values go through ToString and Parse, so a value set as a string or a number
            ' works as long as it parses as Int64 or Int32.
            Me.Fill(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString()), Int32.Parse(Me.fillDataParameters(1).Value.ToString()))
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwVariationSummaryDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationSummaryDataAdapter.FillPage
        If Not (Me.fillDataParameters Is Nothing) AndAlso Not Me.fillDataParameters(0).Value Is Nothing AndAlso Not Me.fillDataParameters(1).Value Is Nothing Then
            Me.FillPage(dataSet, Int64.Parse(Me.fillDataParameters(0).Value.ToString()), Int32.Parse(Me.fillDataParameters(1).Value.ToString()), startRow, maxRows)
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Builds the SELECT from the filter fields and orderString, then loads every fetched row, up
    ''' to maxRows, into the target table. maxRows below zero means no limit.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = ""
        sWhereString = ""
        ' Same filter rules as GetInternalRecordCount, but with the TM1 alias used by the column
        ' list and attributeNames.
        If (AV8lngJobI <> 0) Then
            If ("".TrimEnd(CType(" ", Char())) = sWhereString.TrimEnd(CType(" ", Char()))) Then
                sWhereString = sWhereString & " (TM1.[JobID] = " & Deklarit.Utils.StringUtil.Str(AV8lngJobI, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[JobID] = " & Deklarit.Utils.StringUtil.Str(AV8lngJobI, 12, 0) & ")"
            End If
        End If
        If (AV9intVari <> 0) Then
            If ("".TrimEnd(CType(" ", Char())) = sWhereString.TrimEnd(CType(" ", Char()))) Then
                sWhereString = sWhereString & " (TM1.[VariationSummaryNumber] = " & Deklarit.Utils.StringUtil.Str(AV9intVari, 5, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[VariationSummaryNumber] = " & Deklarit.Utils.StringUtil.Str(AV9intVari, 5, 0) & ")"
            End If
        End If
        If ("".TrimEnd(CType(" ", Char())) <> sWhereString.TrimEnd(CType(" ", Char()))) Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If
        sDynOrderString = ""
        sDynRevOrderString = ""
        ' Only the forward order is placed in the queries below.
        If (orderString.TrimEnd(CType(" ", Char())) <> "".TrimEnd(CType(" ", Char()))) Then
            sDynOrderString = sDynOrderString & orderString
            sDynRevOrderString = sDynRevOrderString & reverseOrderString
        End If
        sWhereSep = ""
        If (m_WhereString.TrimEnd(CType(" ", Char())) <> "".TrimEnd(CType(" ", Char()))) Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If
        ' maxRows >= 0 selects TOP when startRow is 0 and a ROW_NUMBER window otherwise; both fall
        ' back to ordering by VariationSummaryID when Order is empty, so pages stay deterministic.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                ' For startRow 0 and maxRows 10 this reads "SELECT TOP 10" with the filters and
                ' order; maxRows 0 gives TOP 0 and no rows.
                scmdbuf = "SELECT TOP " & maxRows.ToString() & " " _
                    & " TM1.[VariationSummaryID], T2.[ChargeTypeDescription], T2.[ChargeTypeRate], TM1.[VariationSummaryCharge], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[ChargeTypeID], TM1.[VariationSummaryNumber], TM1.[JobID]  FROM ([aVariationsSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" & m_WhereString & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[VariationSummaryID] ", sDynOrderString))
            Else
                ' For startRow 20 and maxRows 10 the rows are numbered in sort order and
                ' DK_PAGENUM BETWEEN 21 AND 30 keeps the third page of ten.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[VariationSummaryID], T2.[ChargeTypeDescription], T2.[ChargeTypeRate], TM1.[VariationSummaryCharge], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[ChargeTypeID], TM1.[VariationSummaryNumber], TM1.[JobID], ROW_NUMBER() OVER  ( " _
                    & CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[VariationSummaryID] ", sDynOrderString)) _
                    & " ) AS DK_PAGENUM   FROM ([aVariationsSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID]) " _
                    & m_WhereString _
                    & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " _
                    & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"

            End If

        Else
            ' With an empty Order list this query has no ORDER BY, so the row order is left to the
            ' server.
            scmdbuf = "SELECT TM1.[VariationSummaryID], T2.[ChargeTypeDescription], T2.[ChargeTypeRate], TM1.[VariationSummaryCharge], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[ChargeTypeID], TM1.[VariationSummaryNumber], TM1.[JobID] FROM ([aVariationsSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" & m_WhereString & sDynOrderString
        End If


        cmaVariationsSummarySelect2 = connDefault.GetCommand(scmdbuf, False)
        cmaVariationsSummarySelect2.ErrorMask = cmaVariationsSummarySelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsAffected
        aVariationsSummarySelect2 = cmaVariationsSummarySelect2.FetchData
        Dim idx As Integer = 0
        ' idx counts loaded rows. With maxRows -1, idx starting at 0 never equals it, so every row
        ' is read. With maxRows 0, the loop does not run. The current row is read before Read()
        ' advances, so the loop relies on FetchData having positioned the reader on the first row
        ' and set HasMoreRows.
        Do While (cmaVariationsSummarySelect2.HasMoreRows AndAlso idx <> maxRows)

            ' Columns are read by position in the SELECT list order: nine displayed columns, then
            ' ChargeTypeID, VariationSummaryNumber and JobID.
            m_VariationSummaryID = dsDefault.Db.GetInt64(aVariationsSummarySelect2, 0, m__VariationSummaryIDIsNull)
            m_ChargeTypeDescription = dsDefault.Db.GetString(aVariationsSummarySelect2, 1, m__ChargeTypeDescriptionIsNull)
            m_ChargeTypeRate = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 2, m__ChargeTypeRateIsNull)
            m_VariationSummaryCharge = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 3, m__VariationSummaryChargeIsNull)
            m_VariationSummaryQuantity = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 4, m__VariationSummaryQuantityIsNull)
            m_VariationSummaryQuoted = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 5, m__VariationSummaryQuotedIsNull)
            m_VariationSummaryVariance = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 6, m__VariationSummaryVarianceIsNull)
            m_VariationSummaryTotal = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 7, m__VariationSummaryTotalIsNull)
            m_VariationSummaryVarianceTotal = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 8, m__VariationSummaryVarianceTotalIsNull)
            m_ChargeTypeID = dsDefault.Db.GetInt64(aVariationsSummarySelect2, 9, m__ChargeTypeIDIsNull)
            m_VariationSummaryNumber = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 10, m__VariationSummaryNumberIsNull)
            m_JobID = dsDefault.Db.GetInt64(aVariationsSummarySelect2, 11, m__JobIDIsNull)
            m_ChargeTypeDescription = dsDefault.Db.GetString(aVariationsSummarySelect2, 1, m__ChargeTypeDescriptionIsNull)
            m_ChargeTypeRate = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 2, m__ChargeTypeRateIsNull)
            ' The new row receives only the nine columns that Attribute names; a NULL column
            ' becomes DBNull through its flag.
            rowaVariationsSummary = avwVariationSummarySet.aVariationsSummary.NewaVariationsSummaryRow()
            rowaVariationsSummary("VariationSummaryID") = IIf(m__VariationSummaryIDIsNull, System.Convert.DBNull, m_VariationSummaryID)
            rowaVariationsSummary("ChargeTypeDescription") = IIf(m__ChargeTypeDescriptionIsNull, System.Convert.DBNull, m_ChargeTypeDescription)
            rowaVariationsSummary("ChargeTypeRate") = IIf(m__ChargeTypeRateIsNull, System.Convert.DBNull, m_ChargeTypeRate)
            rowaVariationsSummary("VariationSummaryCharge") = IIf(m__VariationSummaryChargeIsNull, System.Convert.DBNull, m_VariationSummaryCharge)
            rowaVariationsSummary("VariationSummaryQuantity") = IIf(m__VariationSummaryQuantityIsNull, System.Convert.DBNull, m_VariationSummaryQuantity)
            rowaVariationsSummary("VariationSummaryQuoted") = IIf(m__VariationSummaryQuotedIsNull, System.Convert.DBNull, m_VariationSummaryQuoted)
            rowaVariationsSummary("VariationSummaryVariance") = IIf(m__VariationSummaryVarianceIsNull, System.Convert.DBNull, m_VariationSummaryVariance)
            rowaVariationsSummary("VariationSummaryTotal") = IIf(m__VariationSummaryTotalIsNull, System.Convert.DBNull, m_VariationSummaryTotal)
            rowaVariationsSummary("VariationSummaryVarianceTotal") = IIf(m__VariationSummaryVarianceTotalIsNull, System.Convert.DBNull, m_VariationSummaryVarianceTotal)
            AddRowAvariationssummary()
            idx = idx + 1
            ' Read() returns False after the last row, which ends the loop.
            cmaVariationsSummarySelect2.HasMoreRows = aVariationsSummarySelect2.Read()
        Loop
        aVariationsSummarySelect2.Close()
        ' Cleanup runs here and again in the Finally of the calling Fill or FillPage.
        Cleanup()
    End Sub
    Protected Sub Cleanup()
        ' Disposes the shared data store that supplies connDefault.
        dsDefault.Dispose()
    End Sub
    Private Sub AddRowAvariationssummary()
        avwVariationSummarySet.aVariationsSummary.AddaVariationsSummaryRow(rowaVariationsSummary)
        ' AcceptChanges leaves each loaded row Unchanged rather than Added, so the table does not
        ' report pending inserts.
        rowaVariationsSummary.AcceptChanges()
    End Sub
    Private Sub Init_order_Avariationssummary()
        Order = New ArrayList()
    End Sub
    ''' <summary>
    ''' Returns the TM1- or T2-aliased column text for a sort key, taken by the enum's position in
    ''' attributeNames.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

    ''' <summary>
    ''' Resets all per-call fields and per-row buffers to zero, empty or not-null, so values from an
    ''' earlier call cannot leak into the next query. It must run before the filter fields are
    ''' assigned.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = DeKlarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8lngJobI = 0
        AV9intVari = 0
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__VariationSummaryIDIsNull = False
        m_VariationSummaryID = 0
        m__ChargeTypeDescriptionIsNull = False
        m_ChargeTypeDescription = ""
        m__ChargeTypeRateIsNull = False
        m_ChargeTypeRate = 0
        m__VariationSummaryChargeIsNull = False
        m_VariationSummaryCharge = 0
        m__VariationSummaryQuantityIsNull = False
        m_VariationSummaryQuantity = 0
        m__VariationSummaryQuotedIsNull = False
        m_VariationSummaryQuoted = 0
        m__VariationSummaryVarianceIsNull = False
        m_VariationSummaryVariance = 0
        m__VariationSummaryTotalIsNull = False
        m_VariationSummaryTotal = 0
        m__VariationSummaryVarianceTotalIsNull = False
        m_VariationSummaryVarianceTotal = 0
        m__ChargeTypeIDIsNull = False
        m_ChargeTypeID = 0
        m__VariationSummaryNumberIsNull = False
        m_VariationSummaryNumber = 0
        m__JobIDIsNull = False
        m_JobID = 0
        ' Re-reads the thread slot when no transaction was ever set or the current one came from
        ' the slot; a transaction the caller set through the property is kept.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
