' Reads rows of the aQuotes table into the aQuotes table of an avwQuoteCategoriesDataSet, filtered
' by job section, group and section, and can also count the matching rows. Each filtered fill
' first resets state through Initialize, then stores the three filter values both in the fill
' parameter array and in private fields, and rebuilds the ORDER BY text from the Order list. It
' then calls executePrivate, which builds the SELECT text, reads each record into member fields
' and adds one DataSet row per record. A filter value of zero leaves that column unfiltered. Fill
' overloads without filter values reuse whatever the parameter array last held.
Imports System.Data.Common
Imports System.Resources

Imports Deklarit.Data
Imports Deklarit.Utils
Imports RalroLix.DeklaritTransaction

''' <summary>
''' Read-only adapter: Update throws, and the other IDataAdapter members either return fixed values
''' or return data without storing it.
''' </summary>
Public Class avwQuoteCategoriesDataAdapter
    Implements System.Data.IDataAdapter
    Implements IavwQuoteCategoriesDataAdapter

#Region "Attribute enumerations"
	''' <summary>
	''' Each member's integer value is used as an index into attributeNames, so the member order
	''' must match that array's order; for example QuoteSectionID is 11 and maps to
	''' "TM1.[QuoteSectionID]".
	''' </summary>
	Public Enum Attribute
		QuoteID
		QuoteOrder
		QuoteDescription
		QuoteOperation
		QuoteRate
		QuoteUnit
		QuoteExt
		QuoteExtValue
		QuoteSubbie
		QuoteERW
		QuoteLabour
		QuoteSectionID
		QuoteGroup
	End Enum


	''' <summary>
	''' One sort key for the Order list; GetOrderString joins the keys in list order.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' The column text is resolved once here, so changing OrderAttributeName later does not
            ' update OrderAttributeString.
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

		''' <summary>
		''' Same as the two-argument constructor with ascending set to True.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

	End Class

	''' <summary>
	''' Column expressions carry the TM1 alias that executePrivate gives to [aQuotes], so they only
	''' fit inside that query.
	''' </summary>
	Private Shared attributeNames() As String = New String() {"TM1." & "[QuoteID]", "TM1." & "[QuoteOrder]", "TM1." & "[QuoteDescription]", "TM1." & "[QuoteOperation]", "TM1." & "[QuoteRate]", "TM1." & "[QuoteUnit]", "TM1." & "[QuoteExt]", "TM1." & "[QuoteExtValue]", "TM1." & "[QuoteSubbie]", "TM1." & "[QuoteERW]", "TM1." & "[QuoteLabour]", "TM1." & "[QuoteSectionID]", "TM1." & "[QuoteGroup]"}


#End Region

#Region "Class Member Declarations"
    ''' <summary>
    ''' Target set for the current fill; each Fill or FillPage replaces it.
    ''' </summary>
    Private avwQuoteCategoriesSet As avwQuoteCategoriesDataSet
	''' <summary>
	''' When m_TransactionFromSlot is True, Initialize reloads this transaction from the thread's
	''' named data slot on every call.
	''' </summary>
	Private daCurrentTransaction As IDbTransaction
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
    ''' <summary>
    ''' Both order strings are built in the constructor and rebuilt at the start of each filtered
    ''' Fill and FillPage.
    ''' </summary>
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList


    ''' <summary>
    ''' Three parameters in a fixed order: job section, group, section; SetFillParameters and the
    ''' parameterless fills depend on these positions.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    Private rowaQuotes As avwQuoteCategoriesDataSet.aQuotesRow
    Private m_RecordCount As Integer
    ''' <summary>
    ''' AV8lngJobS, AV9lngGrou and AV10lngSec hold the filters that executePrivate reads; zero means
    ''' no filter on that column.
    ''' </summary>
    Private AV8lngJobS As Long
    Private AV10lngSec As Long
    ''' <summary>
    ''' The m_ column fields are buffers that are overwritten for each record read; the matching
    ''' IsNull flags are set by the Db getters.
    ''' </summary>
    Private m_QuoteID As Long
    Private m_QuoteSectionID As Long
    Private m_JobSectionID As Long
    Private AV9lngGrou As Decimal
    Private m_QuoteOrder As Decimal
    Private m_QuoteRate As Decimal
    Private m_QuoteUnit As Decimal
    Private m_QuoteExt As Decimal
    Private m_QuoteExtValue As Decimal
    Private m_QuoteSubbie As Decimal
    Private m_QuoteERW As Decimal
    Private m_QuoteLabour As Decimal
    Private m_QuoteGroup As Decimal
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String
    Private m__QuoteIDIsNull As Boolean
    Private m__QuoteOrderIsNull As Boolean
    Private m__QuoteDescriptionIsNull As Boolean
    Private m__QuoteOperationIsNull As Boolean
    Private m__QuoteRateIsNull As Boolean
    Private m__QuoteUnitIsNull As Boolean
    Private m__QuoteExtIsNull As Boolean
    Private m__QuoteExtValueIsNull As Boolean
    Private m__QuoteSubbieIsNull As Boolean
    Private m__QuoteERWIsNull As Boolean
    Private m__QuoteLabourIsNull As Boolean
    Private m__QuoteSectionIDIsNull As Boolean
    Private m__QuoteGroupIsNull As Boolean
    Private m__JobSectionIDIsNull As Boolean
    Private m_QuoteDescription As String
    Private m_QuoteOperation As String
	Private dsDefault As DataStore
    Private m_ResourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    ''' <summary>
    ''' The Select1 command and reader run the COUNT query; the Select2 pair run the row query.
    ''' </summary>
    Private cmaQuotesSelect1 As ReadWriteCommand
	Private aQuotesSelect1 As IDataReader
    Private cmaQuotesSelect2 As ReadWriteCommand
	Private aQuotesSelect2 As IDataReader
#End Region

#Region "Constructor & Destructor"
Public Sub New()
    MyBase.New()
        ' The data store is created once per adapter, for SQL Server, using
        ' Configuration.ConnectionString and TransactionSlotName; every fill and count takes its
        ' connection from it.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, TransactionSlotName)

        ' Default sort is QuoteSectionID then QuoteOrder, giving orderString " ORDER BY
        ' TM1.[QuoteSectionID],  TM1.[QuoteOrder]".
        Init_order_Aquotes()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

End Sub

#End Region

#Region "Shared order-by methods"
    ''' <summary>
    ''' Assigning a transaction clears the slot flag, so Initialize keeps the caller's transaction
    ''' instead of reading the thread slot.
    ''' </summary>
    Public Property Transaction() As IDbTransaction
		Get
			Return Me.daCurrentTransaction
		End Get
		Set(ByVal Value As IDbTransaction)
			Me.daCurrentTransaction = Value
			Me.m_TransactionFromSlot = False
		End Set
	End Property

	''' <summary>
	''' Changes to this list take effect on the next filtered Fill or FillPage, which rebuild the
	''' order strings; GetRecordCount does not use the order.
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
	''' With AscendingOrder True, each key keeps its own direction. With False, the directions flip:
	''' ascending keys get " DESC" and descending keys get none. For the default list and False this
	''' gives " ORDER BY  TM1.[QuoteSectionID] DESC,  TM1.[QuoteOrder] DESC". An empty list returns
	''' "".
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderAttr As OrderAttribute
        Dim OrderText As String = ""
        Dim NextSeparator As String = ""
        If ListOrder.Count > 0 Then
            NextSeparator = " ORDER BY "
        End If
        For Each OrderAttr In ListOrder
            If OrderAttr.OrderAttributeAscending = AscendingOrder Then OrderText = OrderText & NextSeparator & " " & OrderAttr.OrderAttributeString Else OrderText = OrderText & NextSeparator & " " & OrderAttr.OrderAttributeString & " DESC"

            ' Every key after the first is joined with a comma instead of the ORDER BY keyword.
            NextSeparator = ", "
        Next
        Return OrderText
    End Function
#End Region

#Region "Implementation of IDataAdapter"
    ''' <summary>
    ''' Always reports Passthrough; the setter discards the value.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore; the setter discards the value.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new empty collection is returned on every get, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            Return New DataTableMappingCollection()
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the DataSet without reading any schema; schemaType is ignored,
    ''' and a DataSet with no tables gives a zero-length array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim cTables() As DataTable : ReDim cTables(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(cTables, 0)
        Return cTables
    End Function

    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException
    End Function
#End Region

#Region "Implementation of IavwQuoteCategoriesDataAdapter"
	''' <summary>
	''' The array is created once through the SqlClient provider factory, and the same instance is
	''' returned afterwards. Callers can set each Value on it to drive the parameterless Fill and
	''' FillPage. Group uses DbType.Currency to carry the Decimal filter.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dbProvFact As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim sqlparamJobSectionID As DbParameter = dbProvFact.CreateParameter()
            sqlparamJobSectionID.ParameterName = "lngJobSectionID"
            sqlparamJobSectionID.DbType = DbType.Int64
            Dim paramGroup As DbParameter = dbProvFact.CreateParameter()
            paramGroup.ParameterName = "lngGroup"
            paramGroup.DbType = DbType.Currency
            Dim sqlparamSectionID As DbParameter = dbProvFact.CreateParameter()
            sqlparamSectionID.ParameterName = "lngSectionID"
            sqlparamSectionID.DbType = DbType.Int64
            fillDataParameters = New DbParameter() {sqlparamJobSectionID, paramGroup, sqlparamSectionID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The parameter array is created when it does not exist yet. Every call stores its values
    ''' in it, replacing the earlier ones.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngJobSectionID As Long, ByVal lngGroup As Decimal, ByVal lngSectionID As Long)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngJobSectionID
        fillDataParameters(1).Value = lngGroup
        fillDataParameters(2).Value = lngSectionID
    End Sub

#Region "Implementation of the Fill Methods"
	''' <summary>
	''' Initialize runs first because it zeroes the filter fields and picks the transaction. The
	''' connection and the filter fields are therefore set after it.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As avwQuoteCategoriesDataSet, ByVal lngJobSectionID As Long, ByVal lngGroup As Decimal, ByVal lngSectionID As Long) As Integer Implements IavwQuoteCategoriesDataAdapter.Fill
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
	    avwQuoteCategoriesSet = dataSet
        SetFillParameters(lngJobSectionID, lngGroup, lngSectionID)
		AV8lngJobS = lngJobSectionID
		AV9lngGrou = lngGroup
		AV10lngSec = lngSectionID

        ' Rebuilt here so that changes made to Order since the last call apply to this query.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        ' Passing -1 as maxRows selects every matching row. The Finally block disposes the data
        ' store even when the query throws.
        Try
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Reads only one page: startRow rows are skipped and at most maxRows rows are added. For
    ''' example, startRow 20 and maxRows 10 adds rows 21 to 30 of the sorted result.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwQuoteCategoriesDataSet, ByVal lngJobSectionID As Long, ByVal lngGroup As Decimal, ByVal lngSectionID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteCategoriesDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
	    avwQuoteCategoriesSet = dataSet
        SetFillParameters(lngJobSectionID, lngGroup, lngSectionID)
		AV8lngJobS = lngJobSectionID
		AV9lngGrou = lngGroup
		AV10lngSec = lngSectionID

        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Also stores the filters in the parameter array, so a later parameterless Fill uses the same
    ''' filter values.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngJobSectionID As Long, ByVal lngGroup As Decimal, ByVal lngSectionID As Long) As Integer Implements IavwQuoteCategoriesDataAdapter.GetRecordCount
	    Dim RecCount As Integer
        Try
            Initialize()
            SetFillParameters(lngJobSectionID, lngGroup, lngSectionID)
            RecCount = GetInternalRecordCount(lngJobSectionID, lngGroup, lngSectionID)
        Finally
            Cleanup()
        End Try
        Return RecCount
    End Function

    ''' <summary>
    ''' Applies the same zero-means-unfiltered rules as executePrivate, without the TM1 alias. For
    ''' example, lngJobSectionID 5, lngGroup 0 and lngSectionID 7 give one condition on
    ''' [JobSectionID] and one on [QuoteSectionID], joined with "and", and no condition on
    ''' [QuoteGroup].
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal lngJobSectionID As Long, ByVal lngGroup As Decimal, ByVal lngSectionID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        scmdbuf = "SELECT COUNT(*) FROM [aQuotes]"
        sWhereString = ""
        If lngJobSectionID <> 0 Then
            ' The first condition added has no leading "and"; each later one is joined with " and
            ' ".
            If ("").TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
                sWhereString = sWhereString & " and (" & "[JobSectionID]" & " = " & StringUtil.Str(lngJobSectionID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (" & "[JobSectionID]" & " = " & StringUtil.Str(lngJobSectionID, 12, 0) & ")"
            End If
        End If
        If lngGroup <> 0 Then
            If ("").TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
                ' The group value is formatted by StringUtil.Str with two decimals, while both ID
                ' filters use none.
                sWhereString = sWhereString & " and (" & "[QuoteGroup]" & " = " & StringUtil.Str(lngGroup, 11, 2) & ")"
            Else
                sWhereString = sWhereString & " (" & "[QuoteGroup]" & " = " & StringUtil.Str(lngGroup, 11, 2) & ")"
            End If
        End If
        If lngSectionID <> 0 Then
            If ("").TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
                sWhereString = sWhereString & " and (" & "[QuoteSectionID]" & " = " & StringUtil.Str(lngSectionID, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (" & "[QuoteSectionID]" & " = " & StringUtil.Str(lngSectionID, 12, 0) & ")"
            End If
        End If
        ' WHERE is only added when at least one filter was non-zero; otherwise every row is
        ' counted.
        If ("").TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        cmaQuotesSelect1 = connDefault.GetCommand(scmdbuf, False)
		cmaQuotesSelect1.ErrorMask = cmaQuotesSelect1.ErrorMask Or Deklarit.Data.ErrorMask.IgnoreNoRowsAffected
		aQuotesSelect1 = cmaQuotesSelect1.FetchData()
        ' A null COUNT result is reported as 0. The result is also kept in m_RecordCount.
        If aQuotesSelect1.IsDBNull(0) Then m_RecordCount = 0 Else m_RecordCount = aQuotesSelect1.GetInt32(0)
        aQuotesSelect1.Close()
        Return m_RecordCount
    End Function
#End Region

#Region "Implementation of IavwQuoteCategoriesDataAdapter interface Fill Methods"
    ''' <summary>
    ''' A typed set is filled directly. Any other DataSet gets a temporary typed set that is filled
    ''' and then merged into it, and this path returns 0.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwQuoteCategoriesDataAdapter.Fill
        avwQuoteCategoriesSet = TryCast(dataSet, avwQuoteCategoriesDataSet)
        If avwQuoteCategoriesSet IsNot Nothing Then
            Return Fill(avwQuoteCategoriesSet)
        Else
            avwQuoteCategoriesSet = New avwQuoteCategoriesDataSet
            Fill(avwQuoteCategoriesSet)
            dataSet.Merge(avwQuoteCategoriesSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Paged counterpart of the untyped Fill, with the same merge behaviour.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteCategoriesDataAdapter.FillPage
        avwQuoteCategoriesSet = TryCast(dataSet, avwQuoteCategoriesDataSet)
        If avwQuoteCategoriesSet IsNot Nothing Then
            Return FillPage(avwQuoteCategoriesSet, startRow, maxRows)
        Else
            avwQuoteCategoriesSet = New avwQuoteCategoriesDataSet
            FillPage(avwQuoteCategoriesSet, startRow, maxRows)
            dataSet.Merge(avwQuoteCategoriesSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Filter values are read back from the parameter array through ToString and Parse.
    ''' ArgumentException is thrown when the array was never created or any Value is Nothing.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwQuoteCategoriesDataSet) As Integer Implements IavwQuoteCategoriesDataAdapter.Fill
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing AndAlso fillDataParameters(2).Value IsNot Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Decimal.Parse(fillDataParameters(1).Value.ToString), Long.Parse(fillDataParameters(2).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Paged form of the parameterless fill; it has the same parameter requirements.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwQuoteCategoriesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteCategoriesDataAdapter.FillPage
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing AndAlso fillDataParameters(2).Value IsNot Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Decimal.Parse(fillDataParameters(1).Value.ToString), Long.Parse(fillDataParameters(2).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

#End Region

#End Region

#Region "private implementations"
	''' <summary>
	''' Depends on state set by the caller: connDefault, avwQuoteCategoriesSet, the AV filter fields
	''' and orderString. Called directly, without Fill or FillPage, these may be stale.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		m_WhereString = ""
        sWhereString = ""
        ' Same filter building as GetInternalRecordCount, but prefixed with TM1 to match the row
        ' query's alias.
        If AV8lngJobS <> 0 Then
            If ("").TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
                sWhereString = sWhereString & " and (" & "TM1.[JobSectionID]" & " = " & StringUtil.Str(AV8lngJobS, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (" & "TM1.[JobSectionID]" & " = " & StringUtil.Str(AV8lngJobS, 12, 0) & ")"
            End If
        End If
        If AV9lngGrou <> 0 Then
            If ("").TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
                sWhereString = sWhereString & " and (" & "TM1.[QuoteGroup]" & " = " & StringUtil.Str(AV9lngGrou, 11, 2) & ")"
            Else
                sWhereString = sWhereString & " (" & "TM1.[QuoteGroup]" & " = " & StringUtil.Str(AV9lngGrou, 11, 2) & ")"
            End If
        End If
        If AV10lngSec <> 0 Then
            If ("").TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
                sWhereString = sWhereString & " and (" & "TM1.[QuoteSectionID]" & " = " & StringUtil.Str(AV10lngSec, 12, 0) & ")"
            Else
                sWhereString = sWhereString & " (" & "TM1.[QuoteSectionID]" & " = " & StringUtil.Str(AV10lngSec, 12, 0) & ")"
            End If
        End If
        ' With all three filters zero, m_WhereString stays empty and every row of [aQuotes] is
        ' read.
        If ("").TrimEnd(" "c) <> sWhereString.TrimEnd(" "c) Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If

        sDynOrderString = ""
        sDynRevOrderString = ""
        ' The dynamic order is used only when the Order list produced text.
        If orderString.TrimEnd(" "c) <> "".TrimEnd(" "c) Then
			sDynOrderString &= orderString
			sDynRevOrderString &= reverseOrderString
        End If

        sWhereSep = ""
        If m_WhereString.TrimEnd(" "c) <> "".TrimEnd(" "c) Then sWhereSep = " AND " Else sWhereSep = " WHERE "

        ' maxRows 0 or more means a page: startRow 0 uses TOP, and any other start uses
        ' ROW_NUMBER. When Order is empty, both forms fall back to ORDER BY TM1.[QuoteID].
        If maxRows >= 0 Then
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " & maxRows.ToString() & "  TM1.[QuoteID], TM1.[QuoteOrder], TM1.[QuoteDescription], TM1.[QuoteOperation], TM1.[QuoteRate], TM1.[QuoteUnit], TM1.[QuoteExt], TM1.[QuoteExtValue], TM1.[QuoteSubbie], TM1.[QuoteERW], TM1.[QuoteLabour], TM1.[QuoteSectionID], TM1.[QuoteGroup], TM1.[JobSectionID]  FROM [aQuotes] TM1" & m_WhereString & CStr(IIf(sDynOrderString.Length() = 0, " ORDER BY TM1.[QuoteID] ", sDynOrderString))
            Else
                ' ROW_NUMBER numbers the filtered rows from 1, so startRow 20 and maxRows 10 keep
                ' DK_PAGENUM 21 through 30, returned in that order.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[QuoteID], TM1.[QuoteOrder], TM1.[QuoteDescription], TM1.[QuoteOperation], TM1.[QuoteRate], TM1.[QuoteUnit], TM1.[QuoteExt], TM1.[QuoteExtValue], TM1.[QuoteSubbie], TM1.[QuoteERW], TM1.[QuoteLabour], TM1.[QuoteSectionID], TM1.[QuoteGroup], TM1.[JobSectionID], ROW_NUMBER() OVER  ( " & CStr(IIf(sDynOrderString.Length() = 0, " ORDER BY TM1.[QuoteID] ", sDynOrderString)) & " ) AS DK_PAGENUM   FROM [aQuotes] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' Unpaged query from Fill (maxRows -1). It uses the Order text only and adds no
            ' QuoteID fallback.
            scmdbuf = "SELECT TM1.[QuoteID], TM1.[QuoteOrder], TM1.[QuoteDescription], TM1.[QuoteOperation], TM1.[QuoteRate], TM1.[QuoteUnit], TM1.[QuoteExt], TM1.[QuoteExtValue], TM1.[QuoteSubbie], TM1.[QuoteERW], TM1.[QuoteLabour], TM1.[QuoteSectionID], TM1.[QuoteGroup], TM1.[JobSectionID] FROM [aQuotes] TM1" & m_WhereString & sDynOrderString
        End If
        cmaQuotesSelect2 = connDefault.GetCommand(scmdbuf, False)
		cmaQuotesSelect2.ErrorMask = cmaQuotesSelect2.ErrorMask Or Deklarit.Data.ErrorMask.IgnoreNoRowsAffected
		aQuotesSelect2 = cmaQuotesSelect2.FetchData()
        Dim rowCount As Integer = 0
        ' With maxRows -1, rowCount never equals it, so every row is read. With maxRows 0, the
        ' loop ends before reading anything.
        While (cmaQuotesSelect2.HasMoreRows AndAlso rowCount <> maxRows)
            ' Ordinals 0 to 13 follow the SELECT column list, so changing that list means changing
            ' these indices. JobSectionID is read but is not copied into the row.
            m_QuoteID = dsDefault.Db.GetInt64(aQuotesSelect2, 0, m__QuoteIDIsNull)
            m_QuoteOrder = dsDefault.Db.GetDecimal(aQuotesSelect2, 1, m__QuoteOrderIsNull)
            m_QuoteDescription = dsDefault.Db.GetString(aQuotesSelect2, 2, m__QuoteDescriptionIsNull)
            m_QuoteOperation = dsDefault.Db.GetString(aQuotesSelect2, 3, m__QuoteOperationIsNull)
            m_QuoteRate = dsDefault.Db.GetDecimal(aQuotesSelect2, 4, m__QuoteRateIsNull)
            m_QuoteUnit = dsDefault.Db.GetDecimal(aQuotesSelect2, 5, m__QuoteUnitIsNull)
            m_QuoteExt = dsDefault.Db.GetDecimal(aQuotesSelect2, 6, m__QuoteExtIsNull)
            m_QuoteExtValue = dsDefault.Db.GetDecimal(aQuotesSelect2, 7, m__QuoteExtValueIsNull)
            m_QuoteSubbie = dsDefault.Db.GetDecimal(aQuotesSelect2, 8, m__QuoteSubbieIsNull)
            m_QuoteERW = dsDefault.Db.GetDecimal(aQuotesSelect2, 9, m__QuoteERWIsNull)
            m_QuoteLabour = dsDefault.Db.GetDecimal(aQuotesSelect2, 10, m__QuoteLabourIsNull)
            m_QuoteSectionID = dsDefault.Db.GetInt64(aQuotesSelect2, 11, m__QuoteSectionIDIsNull)
            m_QuoteGroup = dsDefault.Db.GetDecimal(aQuotesSelect2, 12, m__QuoteGroupIsNull)
            m_JobSectionID = dsDefault.Db.GetInt64(aQuotesSelect2, 13, m__JobSectionIDIsNull)
            rowaQuotes = avwQuoteCategoriesSet.aQuotes.NewaQuotesRow()
            ' Columns whose null flag is set receive DBNull instead of the buffered default value.
            rowaQuotes("QuoteID") = IIf(m__QuoteIDIsNull, Convert.DBNull, m_QuoteID)
            rowaQuotes("QuoteOrder") = IIf(m__QuoteOrderIsNull, Convert.DBNull, m_QuoteOrder)
            rowaQuotes("QuoteDescription") = IIf(m__QuoteDescriptionIsNull, Convert.DBNull, m_QuoteDescription)
            rowaQuotes("QuoteOperation") = IIf(m__QuoteOperationIsNull, Convert.DBNull, m_QuoteOperation)
            rowaQuotes("QuoteRate") = IIf(m__QuoteRateIsNull, Convert.DBNull, m_QuoteRate)
            rowaQuotes("QuoteUnit") = IIf(m__QuoteUnitIsNull, Convert.DBNull, m_QuoteUnit)
            rowaQuotes("QuoteExt") = IIf(m__QuoteExtIsNull, Convert.DBNull, m_QuoteExt)
            rowaQuotes("QuoteExtValue") = IIf(m__QuoteExtValueIsNull, Convert.DBNull, m_QuoteExtValue)
            rowaQuotes("QuoteSubbie") = IIf(m__QuoteSubbieIsNull, Convert.DBNull, m_QuoteSubbie)
            rowaQuotes("QuoteERW") = IIf(m__QuoteERWIsNull, Convert.DBNull, m_QuoteERW)
            rowaQuotes("QuoteLabour") = IIf(m__QuoteLabourIsNull, Convert.DBNull, m_QuoteLabour)
            rowaQuotes("QuoteSectionID") = IIf(m__QuoteSectionIDIsNull, Convert.DBNull, m_QuoteSectionID)
            rowaQuotes("QuoteGroup") = IIf(m__QuoteGroupIsNull, Convert.DBNull, m_QuoteGroup)
            ' The row is added before advancing the reader, and Read's result decides whether the
            ' loop continues.
            AddRowAquotes()
            rowCount += 1
            cmaQuotesSelect2.HasMoreRows = aQuotesSelect2.Read
        End While
        aQuotesSelect2.Close()
		' The data store is disposed here, and again by the Finally block in Fill and FillPage.
		Cleanup()
    End Sub

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

	''' <summary>
	''' AcceptChanges marks each added row as unchanged, so the filled set shows no pending inserts.
	''' </summary>
	Private Sub AddRowAquotes()
        avwQuoteCategoriesSet.aQuotes.AddaQuotesRow(rowaQuotes)
        rowaQuotes.AcceptChanges()
	End Sub

	''' <summary>
	''' Builds the default sort used until a caller replaces Order.
	''' </summary>
	Private Sub Init_order_Aquotes()
        Order = New ArrayList
	    Order.Add(New OrderAttribute(Attribute.QuoteSectionID, True))
	    Order.Add(New OrderAttribute(Attribute.QuoteOrder, True))
    End Sub

    ''' <summary>
    ''' Gives the TM1-qualified column text for an Attribute, the same text an OrderAttribute would
    ''' hold.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ''' <summary>
    ''' Clears all per-call state so values from a previous fill or count cannot leak into this one.
    ''' </summary>
    Private Sub Initialize()
        m_ResourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)
        AV8lngJobS = 0
        AV9lngGrou = 0
        AV10lngSec = 0
	    scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__QuoteIDIsNull = False
	    m_QuoteID = 0
        m__QuoteOrderIsNull = False
	    m_QuoteOrder = 0
        m__QuoteDescriptionIsNull = False
	    m_QuoteDescription = ""
        m__QuoteOperationIsNull = False
	    m_QuoteOperation = ""
        m__QuoteRateIsNull = False
	    m_QuoteRate = 0
        m__QuoteUnitIsNull = False
	    m_QuoteUnit = 0
        m__QuoteExtIsNull = False
	    m_QuoteExt = 0
        m__QuoteExtValueIsNull = False
	    m_QuoteExtValue = 0
        m__QuoteSubbieIsNull = False
	    m_QuoteSubbie = 0
        m__QuoteERWIsNull = False
	    m_QuoteERW = 0
        m__QuoteLabourIsNull = False
	    m_QuoteLabour = 0
        m__QuoteSectionIDIsNull = False
	    m_QuoteSectionID = 0
        m__QuoteGroupIsNull = False
	    m_QuoteGroup = 0
        m__JobSectionIDIsNull = False
	    m_JobSectionID = 0

        ' When no transaction is set, or the current one came from the slot, the transaction is
        ' read again from the thread's named slot. The assignment through the property clears
        ' m_TransactionFromSlot, so the next line sets it back to True.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

#End Region
End Class
