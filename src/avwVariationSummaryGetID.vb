' Reads rows of the aVariationsSummary table that match a job, a charge type and a variation
' number, either into a typed DataSet through a read-only data adapter or as a live data reader.
' Both classes build a SELECT whose WHERE clause joins an optional Filter to three fixed parameter
' conditions, with an ORDER BY built from the Order list, which defaults to ChargeTypeID
' ascending. In the adapter, Fill and FillPage reset state, open a connection, store the arguments
' and then call executePrivate, which picks one of three query shapes and copies each row into the
' DataSet; the parameterless overloads replay the stored arguments. In both classes the
' transaction is either set directly or taken from a thread-named data slot on each call. The
' reader's Open hands back an IDataReader whose reader, connection and data store are released
' through Close or Dispose.
Option Strict Off
Option Explicit On

''' <summary>
''' Fills the typed DataSet only; Update throws, and the mapping and schema members return fixed
''' values.
''' </summary>
Public Class avwVariationSummaryGetIDDataAdapter
	Implements System.Data.IDataAdapter, IavwVariationSummaryGetIDDataAdapter
	' fields
        Private avwVariationSummaryGetIDSet As avwVariationSummaryGetIDDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True when the current transaction came from the thread slot, so Initialize replaces it on
    ''' every call; the Transaction setter clears it.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String  'The sort order used for GetRecordCount and GetPageRowCount
	Private reverseOrderString As String  'The reversed sort order
	Private orderArray As System.Collections.ArrayList
	''' <summary>
	''' Holds the last job, type and number passed to Fill, FillPage or GetRecordCount, in that
	''' order, for the parameterless Fill and FillPage overloads to read back.
	''' </summary>
	Private fillDataParameters() As System.Data.Common.DbParameter
	'Persistent business variables

    Private m_VariationSummaryID As Long
    Private m_ChargeTypeID As Long
    Private m_JobID As Long
	
    Private m_VariationSummaryCharge As Decimal
    Private m_VariationSummaryNumber As Decimal

    Private scmdbuf As String

	Private m_WhereString As String
    Private m_RecordCount As Integer

    ' local segement fields
	Private sWhereSep As String
    ''' <summary>
    ''' Each flag is set by the matching Db.Get call for the current row and decides whether DBNull
    ''' or the value goes into the DataSet row.
    ''' </summary>
    Private m__VariationSummaryIDIsNull As Boolean
    Private m__VariationSummaryChargeIsNull As Boolean
    Private m__VariationSummaryNumberIsNull As Boolean
    Private m__ChargeTypeIDIsNull As Boolean
    Private m__JobIDIsNull As Boolean

	Private dsDefault As Deklarit.Data.DataStore
	Private resourceManager As System.Resources.ResourceManager  'class local resource manager for error handling
    'Local conditional variables for Variations Summary;  Local parameters for Variations Summary;  Local where dataitems for Variations Summary
    Private AV8lngJobI As Long
    Private AV9lngType As Long
    Private AV10lintVa As Integer


	Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
	' Declare command objects
    'Commands for Variations Summary
    Private cmaVariationsSummarySelect1 As Deklarit.Data.ReadWriteCommand
	Private aVariationsSummarySelect1 As System.Data.IDataReader
	Private cmaVariationsSummarySelect2 As Deklarit.Data.ReadWriteCommand
	Private aVariationsSummarySelect2 As System.Data.IDataReader

	Private rowaVariationsSummary As avwVariationSummaryGetIDDataSet.aVariationsSummaryRow
	''' <summary>
	''' Each value is used as an index into attributeNames, so the enum order and the array order
	''' must stay aligned.
	''' </summary>
	Public Enum Attribute
        ChargeTypeID
        VariationSummaryID
        VariationSummaryCharge
        VariationSummaryNumber
    End Enum

	''' <summary>
	''' Column text qualified with the TM1 alias that every query in this class gives the table.
	''' </summary>
	Private Shared attributeNames() As String = {"TM1.[ChargeTypeID]", "TM1.[VariationSummaryID]", "TM1.[VariationSummaryCharge]", "TM1.[VariationSummaryNumber]"}

	''' <summary>
	''' One sort key of the Order list; its column text is looked up once, when it is constructed.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' The data store is created once for the adapter's lifetime. The order strings are computed
	''' here for the default order and computed again on every Fill and FillPage.
	''' </summary>
	Public Sub New()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Avariationssummary()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            daCurrentTransaction = Value
            ' Clearing the flag makes Initialize keep this transaction instead of reading the
            ' thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' A replaced or edited list takes effect at the next Fill or FillPage, which rebuild both
    ''' order strings from it.
    ''' </summary>
    Public Property Order() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the ORDER BY text. With ChargeTypeID ascending and VariationSummaryID descending,
    ''' True gives " ORDER BY  TM1.[ChargeTypeID],  TM1.[VariationSummaryID] DESC" and False flips
    ''' every key, giving " ORDER BY  TM1.[ChargeTypeID] DESC,  TM1.[VariationSummaryID]". An empty
    ''' list gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim ordAtt As OrderAttribute
        Dim orderText, Separator As String
        orderText = ""
        Separator = ""
        If ListOrder.Count > 0 Then Separator = " ORDER BY "
        For Each ordAtt In ListOrder
            If ordAtt.OrderAttributeAscending = AscendingOrder Then
                orderText = orderText & Separator & " " & ordAtt.OrderAttributeString
            Else
                orderText = orderText & Separator & " " & ordAtt.OrderAttributeString & " DESC"
            End If
            Separator = ", "
        Next
        Return orderText
    End Function

    ''' <summary>
    ''' Fixed value; the setter discards whatever is assigned.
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
    ''' A new, empty collection is built on each access, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim dtm As New System.Data.Common.DataTableMappingCollection
            Return dtm
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in the DataSet without reading any schema; schemaType is not
    ''' used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim arrDt() As System.Data.DataTable
        ReDim arrDt(dataSet.Tables.Count - 1)
        dataSet.Tables.CopyTo(arrDt, 0)
        Return arrDt
    End Function

    ''' <summary>
    ''' The adapter is read-only, so every call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' The three parameters are created once and the same array is returned afterwards, so a caller
    ''' can set their Value before calling the parameterless Fill. Their order is job, type, number.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim dataProviderFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim lngJobIDParameter As System.Data.Common.DbParameter = dataProviderFactory.CreateParameter
            lngJobIDParameter.ParameterName = "lngJobID"
            lngJobIDParameter.DbType = DbType.Int64
            Dim lngTypeIDParameter As System.Data.Common.DbParameter = dataProviderFactory.CreateParameter
            lngTypeIDParameter.ParameterName = "lngTypeID"
            lngTypeIDParameter.DbType = DbType.Int64
            Dim lintVarNumberParameter As System.Data.Common.DbParameter = dataProviderFactory.CreateParameter
            lintVarNumberParameter.ParameterName = "lintVarNumber"
            lintVarNumberParameter.DbType = DbType.Int32
            Me.fillDataParameters = New System.Data.Common.DbParameter() {lngJobIDParameter, lngTypeIDParameter, lintVarNumberParameter}
        End If
        Return Me.fillDataParameters
    End Function
    ''' <summary>
    ''' Positions 0, 1 and 2 hold job, type and number, which differs from the type, job, number
    ''' order of the SQL command parameters.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal lintVarNumber As Integer)
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngJobID
        fillDataParameters(1).Value = lngTypeID
        fillDataParameters(2).Value = lintVarNumber
    End Sub
    ''' <summary>
    ''' Initialize must run first because it resolves the transaction used to open the connection
    ''' and zeroes the AV fields set just after. The target DataSet is kept in a field for
    ''' executePrivate to add rows to, and Cleanup runs even when the query fails. The return value
    ''' is 0 whatever number of rows was added.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As avwVariationSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal lintVarNumber As Integer) As Integer Implements IavwVariationSummaryGetIDDataAdapter.Fill
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwVariationSummaryGetIDSet = dataSet
        SetFillParameters(lngJobID, lngTypeID, lintVarNumber)
        AV8lngJobI = lngJobID
        AV9lngType = lngTypeID
        AV10lintVa = lintVarNumber
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            Me.executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Same sequence as Fill, but executePrivate receives the zero-based startRow and the page size
    ''' maxRows, for example 20 and 10 for the third page of ten.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As avwVariationSummaryGetIDDataSet, ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal lintVarNumber As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationSummaryGetIDDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwVariationSummaryGetIDSet = dataSet
        SetFillParameters(lngJobID, lngTypeID, lintVarNumber)
        AV8lngJobI = lngJobID
        AV9lngType = lngTypeID
        AV10lintVa = lintVarNumber
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        Try
            Me.executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Also stores the arguments, so a later parameterless Fill or FillPage uses these same values.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal lintVarNumber As Integer) As Integer Implements IavwVariationSummaryGetIDDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(lngJobID, lngTypeID, lintVarNumber)
            GetRecordCount = GetInternalRecordCount(lngJobID, lngTypeID, lintVarNumber)
        Finally
            Cleanup()
        End Try
    End Function
    Private Function GetInternalRecordCount(ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal lintVarNumber As Integer) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' This count applies Filter as Fill does, but not Order.
        Dim lcFilterCondition As String = " WHERE " & filterString & "  (TM1.[ChargeTypeID] = @lngTypeID) AND (TM1.[JobID] = @lngJobID) AND (TM1.[VariationSummaryNumber] = @lintVarNumber)"
        ' Produces "SELECT COUNT(*) FROM [aVariationsSummary] TM1 WHERE " followed by the filter
        ' text and the three fixed conditions.
        scmdbuf = "SELECT COUNT(*) FROM [aVariationsSummary] TM1" & lcFilterCondition & "  "

        ' Select Variations Summary
        cmaVariationsSummarySelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none. Their positions are type, job,
        ' number, which the SetParameter indices below must match.
        If cmaVariationsSummarySelect1.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTypeID", System.Data.DbType.Int64))
            cmaVariationsSummarySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", System.Data.DbType.Int64))
            cmaVariationsSummarySelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lintVarNumber", System.Data.DbType.Int32))
        End If
        cmaVariationsSummarySelect1.SetParameter(0, lngTypeID)
        cmaVariationsSummarySelect1.SetParameter(1, lngJobID)
        cmaVariationsSummarySelect1.SetParameter(2, lintVarNumber)
        cmaVariationsSummarySelect1.ErrorMask = (cmaVariationsSummarySelect1.ErrorMask Or Deklarit.Data.ErrorMask.NotFound)
        aVariationsSummarySelect1 = cmaVariationsSummarySelect1.FetchData
        'Deklarit_DBCALL:Query Count Of Variations Summary;ctx=local;dummy=yes;server=1
        If aVariationsSummarySelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aVariationsSummarySelect1.GetInt32(0)
        End If
        aVariationsSummarySelect1.Close()
        Return m_RecordCount
    End Function
    ' ===========================================================================
    ' Fill Method
    ' ---------------------------------------------------------------------------
    ' Purpose      : Implements fill based on the DataSet passed in.
    ' ---------------------------------------------------------------------------
    ' Inputs       : DataSet 
    ' Return Value : The number of rows successfully added to or refreshed in the DataSet 
    ' ===========================================================================
    Public Overridable Overloads Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwVariationSummaryGetIDDataAdapter.Fill
        ' A DataSet that is not the typed one is filled through a new typed set that is then
        ' merged into it. In both branches the stored fill parameters are used, so they must have
        ' been set first.
        avwVariationSummaryGetIDSet = TryCast(dataSet, avwVariationSummaryGetIDDataSet)
        If avwVariationSummaryGetIDSet Is Nothing Then
            avwVariationSummaryGetIDSet = New avwVariationSummaryGetIDDataSet
            Fill(avwVariationSummaryGetIDSet)
            dataSet.Merge(avwVariationSummaryGetIDSet)
            Return 0
        Else
            Return Fill(avwVariationSummaryGetIDSet)
        End If
    End Function
    Public Overridable Overloads Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationSummaryGetIDDataAdapter.FillPage
        avwVariationSummaryGetIDSet = TryCast(dataSet, avwVariationSummaryGetIDDataSet)
        If avwVariationSummaryGetIDSet Is Nothing Then
            avwVariationSummaryGetIDSet = New avwVariationSummaryGetIDDataSet
            FillPage(avwVariationSummaryGetIDSet, startRow, maxRows)
            dataSet.Merge(avwVariationSummaryGetIDSet)
            Return 0
        Else
            Return FillPage(avwVariationSummaryGetIDSet, startRow, maxRows)
        End If
    End Function

    Public Overridable Overloads Function Fill(ByVal dataSet As avwVariationSummaryGetIDDataSet) As Integer Implements IavwVariationSummaryGetIDDataAdapter.Fill
        ' The three values come from fillDataParameters in job, type, number order. Without them
        ' an ArgumentException is thrown, as it is when a value was never set.
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing AndAlso fillDataParameters(2).Value IsNot Nothing Then
            ' Values are parsed back from their text, so a non-numeric Value set through
            ' GetFillParameters makes Long.Parse or Integer.Parse throw FormatException.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString), Integer.Parse(fillDataParameters(2).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Paged counterpart of the parameterless Fill; it replays the stored job, type and number with
    ''' the given startRow and maxRows.
    ''' </summary>
    Public Overridable Overloads Function FillPage(ByVal dataSet As avwVariationSummaryGetIDDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwVariationSummaryGetIDDataAdapter.FillPage
        If fillDataParameters IsNot Nothing AndAlso fillDataParameters(0).Value IsNot Nothing AndAlso fillDataParameters(1).Value IsNot Nothing AndAlso fillDataParameters(2).Value IsNot Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString), Integer.Parse(fillDataParameters(2).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Builds one of three queries from startRow and maxRows, binds the AV fields and copies each
    ''' row read into the aVariationsSummary table of the DataSet stored by the caller.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        m_WhereString = " WHERE " & filterString & "  (TM1.[ChargeTypeID] = @lngTypeID) AND (TM1.[JobID] = @lngJobID) AND (TM1.[VariationSummaryNumber] = @lintVarNumber)"
        Dim rowCount As Integer

        ' Select cmaVariationsSummarySelect2
        If maxRows >= 0 Then
            ' The first page needs only TOP; for example startRow 0 and maxRows 10 gives SELECT
            ' TOP 10. A maxRows of 0 gives TOP 0 and the loop below adds nothing.
            If startRow = 0 Then
                ' the first page is quite easy and fast
                scmdbuf = "SELECT TOP " & maxRows.ToString & "  TM1.[VariationSummaryID], TM1.[VariationSummaryCharge], TM1.[VariationSummaryNumber], TM1.[ChargeTypeID], TM1.[JobID]  FROM [aVariationsSummary] TM1" & m_WhereString & "" & orderString & ""
            Else
                Dim lcFilterConditionTest As String = m_WhereString.TrimEnd(" "c)
                If String.Compare(lcFilterConditionTest, "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Numbers the rows in Order sequence and keeps one window; startRow 20 with
                ' maxRows 10 selects DK_PAGENUM 21 through 30. The outer ORDER BY DK_PAGENUM
                ' returns them in that same sequence.
                scmdbuf = " SELECT * FROM ( SELECT  TM1.[VariationSummaryID], TM1.[VariationSummaryCharge], TM1.[VariationSummaryNumber], TM1.[ChargeTypeID], TM1.[JobID], ROW_NUMBER() OVER  ( " & orderString & " ) AS DK_PAGENUM   FROM [aVariationsSummary] TM1 " & m_WhereString & " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString & " AND " & (startRow + maxRows).ToString & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' No limit: every matching row, sorted by the current Order.
            scmdbuf = "SELECT TM1.[VariationSummaryID], TM1.[VariationSummaryCharge], TM1.[VariationSummaryNumber], TM1.[ChargeTypeID], TM1.[JobID] FROM [aVariationsSummary] TM1" & m_WhereString & "" & orderString & " "
        End If
        cmaVariationsSummarySelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmaVariationsSummarySelect2.IDbCommand.Parameters.Count = 0 Then
            cmaVariationsSummarySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTypeID", System.Data.DbType.Int64))
            cmaVariationsSummarySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", System.Data.DbType.Int64))
            cmaVariationsSummarySelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lintVarNumber", System.Data.DbType.Int32))
        End If
        ' Bound from the AV fields set by Fill or FillPage, in the type, job, number order of the
        ' parameters added above.
        cmaVariationsSummarySelect2.SetParameter(0, AV9lngType)
        cmaVariationsSummarySelect2.SetParameter(1, AV8lngJobI)
        cmaVariationsSummarySelect2.SetParameter(2, AV10lintVa)
        cmaVariationsSummarySelect2.ErrorMask = (cmaVariationsSummarySelect2.ErrorMask Or Deklarit.Data.ErrorMask.NotFound)
        aVariationsSummarySelect2 = cmaVariationsSummarySelect2.FetchData
        rowCount = 0
        ' Stops after maxRows rows; with -1 the count never matches, so it reads to the end.
        ' Columns are read before Read() is called, so the first row is taken as current once
        ' FetchData returns.
        While (cmaVariationsSummarySelect2.HasMoreRows AndAlso rowCount <> maxRows)
            ' get the contents
            m_VariationSummaryID = dsDefault.Db.GetInt64(aVariationsSummarySelect2, 0, m__VariationSummaryIDIsNull)
            m_VariationSummaryCharge = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 1, m__VariationSummaryChargeIsNull)
            m_VariationSummaryNumber = dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 2, m__VariationSummaryNumberIsNull)
            m_ChargeTypeID = dsDefault.Db.GetInt64(aVariationsSummarySelect2, 3, m__ChargeTypeIDIsNull)
            m_JobID = dsDefault.Db.GetInt64(aVariationsSummarySelect2, 4, m__JobIDIsNull)
            'Deklarit_DBCALL:Read Variations Summary;ctx=local;dummy=yes;server=1

            ' copy into row
            rowaVariationsSummary = avwVariationSummaryGetIDSet.aVariationsSummary.NewaVariationsSummaryRow
            ' IIf evaluates both branches, which holds no risk here because both are plain values.
            rowaVariationsSummary("VariationSummaryID") = IIf(m__VariationSummaryIDIsNull, Convert.DBNull, m_VariationSummaryID)
            rowaVariationsSummary("VariationSummaryCharge") = IIf(m__VariationSummaryChargeIsNull, Convert.DBNull, m_VariationSummaryCharge)
            rowaVariationsSummary("VariationSummaryNumber") = IIf(m__VariationSummaryNumberIsNull, Convert.DBNull, m_VariationSummaryNumber)
            AddRowAvariationssummary()
            rowCount = rowCount + 1
            ' The result of Read() becomes the loop's continue condition.
            cmaVariationsSummarySelect2.HasMoreRows = (aVariationsSummarySelect2.Read())
        End While
        aVariationsSummarySelect2.Close()
        Cleanup()
    End Sub
    ''' <summary>
    ''' Releases the data store; Fill, FillPage and GetRecordCount call it in their Finally blocks.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    Private Sub AddRowAvariationssummary()
        avwVariationSummaryGetIDSet.aVariationsSummary.AddaVariationsSummaryRow(rowaVariationsSummary)
        ' Marks the new row Unchanged, so the filled table shows no pending inserts.
        rowaVariationsSummary.AcceptChanges()
    End Sub

    ''' <summary>
    ''' The raw condition is kept for the getter, while the processed text is placed right after
    ''' WHERE and ahead of the three fixed conditions in every query. A change applies to the next
    ''' query.
    ''' </summary>
    Public Property Filter() As String Implements IavwVariationSummaryGetIDDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

    ''' <summary>
    ''' Default order, one key: ChargeTypeID ascending.
    ''' </summary>
    Private Sub Init_order_Avariationssummary()
		Order = New System.Collections.ArrayList
		Order.Add(New OrderAttribute(Attribute.ChargeTypeID, True))
	End Sub

    ''' <summary>
    ''' Returns the same TM1-qualified column text that OrderAttribute uses for the given value.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        Return attributeNames(attributeValue)
    End Function

    ''' <summary>
    ''' Resets all per-call state and resolves the transaction; every public entry point calls it
    ''' before touching the connection.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly)

        'Conditional variables;Parameters;Where items
        AV8lngJobI = 0
        AV9lngType = 0
        AV10lintVa = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__VariationSummaryIDIsNull = False
        m_VariationSummaryID = 0
        m__VariationSummaryChargeIsNull = False
        m_VariationSummaryCharge = 0
        m__VariationSummaryNumberIsNull = False
        m_VariationSummaryNumber = 0
        m__ChargeTypeIDIsNull = False
        m_ChargeTypeID = 0
        m__JobIDIsNull = False
        m_JobID = 0

        ' set the transaction either directly or via the thread
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' When no transaction was set directly, the one stored in the thread's named slot is
            ' taken, again on every call.
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' The Transaction setter has just cleared the flag, so it is set again here to keep
            ' reading the slot on later calls.
            m_TransactionFromSlot = True
        End If

    End Sub

End Class

'ServerComponent Datareader for Table: aVariationsSummary
Public Class avwVariationSummaryGetIDDataReader
	Implements IDisposable
	' fields
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' Same role as in the adapter: it decides whether Initialize takes the transaction from the
    ''' thread slot again.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String  'The sort order used for GetRecordCount and GetPageRowCount
	Private reverseOrderString As String  'The reversed sort order
	Private orderArray As System.Collections.ArrayList

    Private scmdbuf As String

	Private m_WhereString As String
	''' <summary>
	''' Ensures Dispose releases the resources only once per Open; Initialize resets it when a new
	''' Open begins.
	''' </summary>
	Private m_Disposed As Boolean
	Private m_Closed As Boolean
	Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
	' Declare command objects
    'Commands for Variations Summary
    Private cmaVariationsSummarySelect3 As Deklarit.Data.ReadWriteCommand
	Private aVariationsSummarySelect3 As System.Data.IDataReader

	''' <summary>
	''' Separate copy of the adapter's enum; its values index this class's attributeNames.
	''' </summary>
	Public Enum Attribute
        ChargeTypeID
        VariationSummaryID
        VariationSummaryCharge
        VariationSummaryNumber
    End Enum

	Private Shared attributeNames() As String = {"TM1.[ChargeTypeID]", "TM1.[VariationSummaryID]", "TM1.[VariationSummaryCharge]", "TM1.[VariationSummaryNumber]"}

	''' <summary>
	''' Sort key for this reader's Order list; it is a type distinct from the adapter's
	''' OrderAttribute.
	''' </summary>
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

	' ===========================================================================
	' New
	' ---------------------------------------------------------------------------
	' Purpose      : The default constructor
	' ---------------------------------------------------------------------------
	' Inputs       : 
	' Return Value :
	' ===========================================================================
	Public Sub New()
		' Unlike the adapter, no data store is created here; init_reader creates a new one on
		' every Open.
		Init_order_Avariationssummary()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub

	' ===========================================================================
	' Init_Reader
	' ---------------------------------------------------------------------------
	' Purpose      : Initialize the reader and the datasource needed by the reader
	' ---------------------------------------------------------------------------
	' Inputs       : 
	' Return Value :
	' ===========================================================================
	Private Sub init_reader()
		' A previous Open's reader, connection and store are released before new ones are made, so
		' Open can be called again on the same object.
		If dsDefault IsNot Nothing Then Dispose()
		Initialize()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
		' The new store replaces the one the previous Dispose released.
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		m_Disposed = False
		m_Closed = True
	End Sub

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
	''' Rows are not buffered: the returned reader streams from the connection opened here, which
	''' stays open until Close or Dispose. Filter and Order are read at this call.
	''' </summary>
	Public Function Open(ByVal lngJobID As Long, ByVal lngTypeID As Long, ByVal lintVarNumber As Integer) As System.Data.IDataReader
		init_reader()
		m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		m_WhereString = " WHERE " & filterString & "  (TM1.[ChargeTypeID] = @lngTypeID) AND (TM1.[JobID] = @lngJobID) AND (TM1.[VariationSummaryNumber] = @lintVarNumber)"

		' Select Variations_Summary
		scmdbuf = "SELECT TM1.[VariationSummaryID], TM1.[VariationSummaryCharge], TM1.[VariationSummaryNumber], TM1.[ChargeTypeID], TM1.[JobID] FROM [aVariationsSummary] TM1" & m_WhereString & " " & orderString & "  "
		cmaVariationsSummarySelect3 = connDefault.GetCommand(scmdbuf, False)
		' Positions are type, job, number, matching the SetParameter indices below.
		If cmaVariationsSummarySelect3.IDbCommand.Parameters.Count = 0 Then
			cmaVariationsSummarySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTypeID", System.Data.DbType.Int64))
			cmaVariationsSummarySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", System.Data.DbType.Int64))
			cmaVariationsSummarySelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lintVarNumber", System.Data.DbType.Int32))
		End If
		cmaVariationsSummarySelect3.SetParameter(0, lngTypeID)
		cmaVariationsSummarySelect3.SetParameter(1, lngJobID)
		cmaVariationsSummarySelect3.SetParameter(2, lintVarNumber)
		cmaVariationsSummarySelect3.ErrorMask = (cmaVariationsSummarySelect3.ErrorMask Or Deklarit.Data.ErrorMask.NotFound)
		' Without a transaction the configured reader behavior is used; inside a transaction the
		' default behavior is used.
		aVariationsSummarySelect3 = cmaVariationsSummarySelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, System.Data.CommandBehavior.Default))

		Return aVariationsSummarySelect3
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
        ' Do this only if you have not disposed the reader previously,
        ' otherwise we get an error
        If Not m_Disposed Then
            ' The flag is set before any closing, so if a close step throws, later calls to
            ' Dispose do nothing.
            m_Disposed = True
            Try
                ' Close the reader
                If aVariationsSummarySelect3 IsNot Nothing Then aVariationsSummarySelect3.Close()
            Finally
                ' This will be executed even if we get a problem closing the reader
                Try
                    ' Close the default connection (so close command and release to transaction pool)
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    ' This will be executed even if we get a problem closing the connection
                    ' Release data store
                    If dsDefault IsNot Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

	''' <summary>
	''' Close and Dispose do the same work.
	''' </summary>
	Public Sub Close()
		Dispose()
	End Sub

	Public Property Order() As System.Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

	''' <summary>
	''' Same output as the adapter's GetOrderString, computed over this class's OrderAttribute
	''' items.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim ordAtt As OrderAttribute
		Dim orderText, Separator As String
		orderText = ""
		Separator = ""
		If ListOrder.Count > 0 Then Separator = " ORDER BY "
		For Each ordAtt In ListOrder
			If ordAtt.OrderAttributeAscending = AscendingOrder Then
				orderText = orderText & Separator & " " & ordAtt.OrderAttributeString
			Else
				orderText = orderText & Separator & " " & ordAtt.OrderAttributeString & " DESC"
			End If
			Separator = ", "
		Next
		Return orderText
	End Function

	''' <summary>
	''' Applied at the next Open, where the processed text follows WHERE ahead of the three fixed
	''' conditions.
	''' </summary>
	Public Property Filter() As String
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property

	''' <summary>
	''' Default order, one key: ChargeTypeID ascending.
	''' </summary>
	Private Sub Init_order_Avariationssummary()
		Order = New System.Collections.ArrayList
		Order.Add(New OrderAttribute(Attribute.ChargeTypeID, True))
	End Sub

    ''' <summary>
    ''' Returns the TM1-qualified column text for an Attribute value of this class.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        Return attributeNames(attributeValue)
    End Function

    ''' <summary>
    ''' Called only by Dispose, and only when a data store exists.
    ''' </summary>
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ''' <summary>
    ''' Resets the query text and state flags and resolves the transaction; init_reader then sets
    ''' m_Closed to True, and Open sets it back to False.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""
        ' set the transaction either directly or via the thread
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName))
            ' The setter has just cleared the flag, so it is set again here to keep taking the
            ' slot's transaction on the next Open.
            m_TransactionFromSlot = True
        End If
    End Sub

End Class
