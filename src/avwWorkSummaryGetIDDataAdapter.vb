' Reads aWorkSummary rows that match one job ID and one charge type ID into the typed
' avwWorkSummaryGetIDDataSet, optionally narrowed by Filter and sorted by the Order list. Each
' Fill or FillPage overload that takes IDs resets per-call state with Initialize and gets a
' connection from the DataStore built in the constructor. It then stores the IDs in the cached
' fill parameters and in AV8lngJobI/AV9lngType, rebuilds the ORDER BY text and calls
' executePrivate, which builds the SELECT, reads the rows and adds them to the data set.
' GetRecordCount runs the same WHERE clause as a COUNT(*). Overloads without IDs reuse the values
' that an earlier call left in the fill parameters.
Option Strict On
Option Explicit On 

Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Resources
Imports System.Reflection
Imports System.Threading
Imports Deklarit.Data
Imports Deklarit.Security

Public Class avwWorkSummaryGetIDDataAdapter
    Implements System.Data.IDataAdapter
    Implements IavwWorkSummaryGetIDDataAdapter

    'The resource manager and the resource manager for Tables    
    Dim resourceManager As ResourceManager
    Dim resourceManagerTables As ResourceManager
    ''' <summary>
    ''' Target set for the current fill; executePrivate and AddRowAworksummary add rows to its
    ''' aWorkSummary table, so it must be assigned before executePrivate runs.
    ''' </summary>
    Dim avwWorkSummaryGetIDSet As avwWorkSummaryGetIDDataSet
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread slot and not from the Transaction
    ''' setter, so Initialize loads it again on every call.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

    Dim filterCondition As String
    ''' <summary>
    ''' Holds the form of filterCondition returned by QueryHelper.AddFilterString; this text, not
    ''' the raw condition, is inserted into every WHERE clause.
    ''' </summary>
    Dim filterString As String
    Dim filterStringCond As String
    Dim orderString As String
    ''' <summary>
    ''' Same terms as orderString with every direction flipped, built by GetOrderString with
    ''' AscendingOrder set to False.
    ''' </summary>
    Dim reverseOrderString As String
    Dim orderArray As ArrayList
    ''' <summary>
    ''' Created lazily by GetFillParameters and kept for the adapter's lifetime; element 0 holds the
    ''' job ID and element 1 the type ID.
    ''' </summary>
    Dim fillDataParameters() As DbParameter


    'Variables for fields and procedure parameters
    'Variables that contain the fields from the table or view 'aWorkSummary'.
    Dim rowaWorkSummary As avwWorkSummaryGetIDDataSet.aWorkSummaryRow
    'Variable that contains the number of rows of a FILL with return type record count
    Dim m_RecordCount As Integer
    'Variable that contains the procedure parameter 'AV8lngJobI'.
    Dim AV8lngJobI As Long
    'Variable that contains the procedure parameter 'AV9lngType'.
    Dim AV9lngType As Long
    ''' <summary>
    ''' Column values of the current row in executePrivate; each has a matching IsNull flag below
    ''' that the Db getters set.
    ''' </summary>
    Dim m_WorkSummaryID As Long
    Dim m_ChargeTypeID As Long
    Dim m_JobID As Long
    Dim m_WorkSummaryCharge As Decimal
    'Variables for command execution
    Dim scmdbuf As String, m_WhereString As String, sWhereSep As String
    Dim m__WorkSummaryIDIsNull As Boolean
    Dim m__WorkSummaryChargeIsNull As Boolean
    Dim m__ChargeTypeIDIsNull As Boolean
    Dim m__JobIDIsNull As Boolean ' rowaWorkSummary fields null status

    ''' <summary>
    ''' Built once in the constructor and disposed by Cleanup.
    ''' </summary>
    Dim dsDefault As Deklarit.Data.DataStore
    Dim connDefault As Deklarit.Data.ReadWriteConnection
    ''' <summary>
    ''' Select1 serves the COUNT query in GetInternalRecordCount, and Select2 serves the row query
    ''' in executePrivate.
    ''' </summary>
    Dim cmaWorkSummarySelect1 As Deklarit.Data.ReadWriteCommand
    Dim aWorkSummarySelect1 As System.Data.IDataReader
    Dim cmaWorkSummarySelect2 As Deklarit.Data.ReadWriteCommand
    Dim aWorkSummarySelect2 As System.Data.IDataReader

    ' Public Definitions for order by
#Region "Constants"

    ''' <summary>
    ''' Each member's numeric value is an index into attributeNames, so the enum and that array must
    ''' stay in the same order.
    ''' </summary>
    Public Enum Attribute
        ChargeTypeID
        WorkSummaryID
        WorkSummaryCharge
    End Enum


    ''' <summary>
    ''' One ORDER BY term; its column text is copied from attributeNames when the term is
    ''' constructed.
    ''' </summary>
    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Sub New(ByVal orderAttributeName As Attribute, _
                ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub

        ''' <summary>
        ''' The single-argument form makes the term ascending.
        ''' </summary>
        Sub New(ByVal orderAttributeName As Attribute)

            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))

        End Sub

    End Class

    ''' <summary>
    ''' Column expressions indexed by Attribute; TM1 is the table alias used in every query this
    ''' class builds.
    ''' </summary>
    Private Shared attributeNames() As String = { _
        "TM1.[ChargeTypeID]", _
        "TM1.[WorkSummaryID]", _
        "TM1.[WorkSummaryCharge]"
    }

#End Region ' Constants  

    ' Constructor

    Sub New()
        ' Gives the DataStore the SQL Server 2005 handler, the SqlClient provider, the configured
        ' connection string and the thread slot name that holds the ambient transaction.
        dsDefault = New DataStore ( _
            New SqlServer2005Handler(), _
            "System.Data.SqlClient", _
            Configuration.ConnectionString, _
            DeklaritTransaction.TransactionSlotName)

        ' The default order is ChargeTypeID ascending; both order strings are built now and
        ' rebuilt on every Fill, so later changes to Order take effect.
        Init_order_Aworksummary()
        ' Generating Order String

        Me.orderString = _
            GetOrderString(Me.Order, True)
        Me.reverseOrderString = _
            GetOrderString(Me.Order, False)


    End Sub

#Region "Transaction"
    Public Property Transaction() As IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            Me.daCurrentTransaction = Value
            ' Clearing the slot flag makes Initialize keep this explicit value instead of
            ' replacing it from the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property
#End Region

#Region "Order public properties"
    ''' <summary>
    ''' Holds OrderAttribute items; GetOrderString reads the list on every Fill, so it can be edited
    ''' in place or replaced.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

#End Region

#Region "GetOrderString"

    ''' <summary>
    ''' Items whose direction equals AscendingOrder are written as they are and the rest get DESC,
    ''' so False flips every term. With one ascending ChargeTypeID item, True gives " ORDER BY
    ''' TM1.[ChargeTypeID]" and False gives " ORDER BY  TM1.[ChargeTypeID] DESC". An empty list
    ''' gives an empty string.
    ''' </summary>
    Public Shared Function GetOrderString( _
        ByVal ListOrder As ArrayList, _
        ByVal AscendingOrder As Boolean) As String

        Dim OrderString As String
        Dim OrderDelimiter As String
        Dim OrderAttributeItem As OrderAttribute

        OrderString = ""
        OrderDelimiter = ""
        If ListOrder.Count > 0 Then
            OrderDelimiter = " ORDER BY "
        End If
        For Each OrderAttributeItem In ListOrder
            If OrderAttributeItem.OrderAttributeAscending = AscendingOrder Then
                OrderString = _
                    OrderString + OrderDelimiter + " " + OrderAttributeItem.OrderAttributeString
            Else
                OrderString = _
                    OrderString + OrderDelimiter + " " + OrderAttributeItem.OrderAttributeString + " DESC"
            End If
            ' After the first term the delimiter becomes a comma, so ORDER BY appears only once.
            OrderDelimiter = ", "
        Next
        Return OrderString
    End Function

#End Region


    ''' <summary>
    ''' Always reports Passthrough; any value assigned is discarded.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' ignoring set
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' ignoring set
        End Set
    End Property

    ''' <summary>
    ''' Each read returns a new empty collection, so mappings added to it have no effect.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            Dim TMappings As New System.Data.Common.DataTableMappingCollection()
            Return TMappings
        End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in dataSet without changing their schema; schemaType is not used.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim DTArray(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(DTArray, 0)
        Return DTArray
    End Function

    ''' <summary>
    ''' This adapter only reads rows, so any Update call throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException
    End Function

    ''' <summary>
    ''' Builds the two Int64 parameters once with the SqlClient provider factory and returns the
    ''' same array afterwards; the Fill and FillPage overloads without IDs read their values back
    ''' from it.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim providerFactory As DbProviderFactory = _
                DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim param0 As DbParameter = providerFactory.CreateParameter()
            param0.ParameterName = "lngJobID"
            param0.DbType = DbType.Int64
            Dim param1 As DbParameter = providerFactory.CreateParameter()
            param1.ParameterName = "lngTypeID"
            param1.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {param0, param1}

        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters( _
        ByVal lngJobID As Int64, _
        ByVal lngTypeID As Int64)


        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngJobID
        fillDataParameters(1).Value = lngTypeID

    End Sub

#Region "Fill"

    ''' <summary>
    ''' Initialize must run first because it resets AV8lngJobI and AV9lngType to zero; the IDs are
    ''' assigned after it. The function returns 0 however many rows are loaded.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwWorkSummaryGetIDDataSet, _
        ByVal lngJobID As Int64, ByVal lngTypeID As Int64) As Integer _
            Implements IavwWorkSummaryGetIDDataAdapter.Fill
        Initialize()
        ' The connection is bound to the transaction that Initialize has just resolved.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWorkSummaryGetIDSet = dataSet
        SetFillParameters(lngJobID, lngTypeID)

        AV8lngJobI = lngJobID
        AV9lngType = lngTypeID

        ' Generating Order String

        orderString = _
             GetOrderString(Me.Order, True)
        reverseOrderString = _
             GetOrderString(Me.Order, False)

        Try
            ' startRow 0 with maxRows -1 selects every matching row, with no TOP and no row
            ' numbering.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function


    ''' <summary>
    ''' Works like Fill, but startRow is the number of rows to skip and maxRows is the page size;
    ''' startRow 20 with maxRows 10 loads rows 21 to 30 in Order.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwWorkSummaryGetIDDataSet, _
        ByVal lngJobID As Int64, ByVal lngTypeID As Int64, _
        ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
            Implements IavwWorkSummaryGetIDDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwWorkSummaryGetIDSet = dataSet
        SetFillParameters(lngJobID, lngTypeID)
        AV8lngJobI = lngJobID
        AV9lngType = lngTypeID

        ' Generating Order String

        orderString = _
             GetOrderString(Me.Order, True)
        reverseOrderString = _
             GetOrderString(Me.Order, False)

        Try
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Counts on job, type and Filter, as Fill does. Order does not affect the count.
    ''' </summary>
    Public Overridable Function GetRecordCount( _
        ByVal lngJobID As Int64, _
        ByVal lngTypeID As Int64) _
        As Integer Implements IavwWorkSummaryGetIDDataAdapter.GetRecordCount

        Dim cnt As Integer
        Try
            Initialize()
            ' This also stores the IDs in the fill parameters, so a later Fill without IDs uses
            ' them.
            SetFillParameters(lngJobID, lngTypeID)
            cnt = GetInternalRecordCount(lngJobID, lngTypeID)
        Finally
            Cleanup()
        End Try
        Return cnt
    End Function

    ''' <summary>
    ''' Runs SELECT COUNT(*) with the same WHERE text that executePrivate builds, reads the one
    ''' value, closes the reader and returns it; a null count becomes 0.
    ''' </summary>
    Private Function GetInternalRecordCount( _
        ByVal lngJobID As Int64, _
        ByVal lngTypeID As Int64) _
        As Integer

        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        Dim sWhere As String
        sWhere = _
         " WHERE " + filterString + "  (TM1.[ChargeTypeID] = @lngTypeID) AND (TM1.[JobID] = @lngJobID)"

        scmdbuf = "SELECT COUNT(*) FROM [aWorkSummary] TM1" + sWhere + "  "
        cmaWorkSummarySelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only to a command that has none and are then set by position, so
        ' index 0 must stay @lngTypeID and index 1 @lngJobID.
        If cmaWorkSummarySelect1.IDbCommand.Parameters.Count = 0 Then
            cmaWorkSummarySelect1.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@lngTypeID", System.Data.DbType.Int64))
            cmaWorkSummarySelect1.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@lngJobID", System.Data.DbType.Int64))
        End If
        cmaWorkSummarySelect1.SetParameter(0, lngTypeID)
        cmaWorkSummarySelect1.SetParameter(1, lngJobID)
        cmaWorkSummarySelect1.ErrorMask = _
              cmaWorkSummarySelect1.ErrorMask Or Deklarit.Data.ErrorMask.CursorError
        aWorkSummarySelect1 = cmaWorkSummarySelect1.FetchData()

        If (aWorkSummarySelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aWorkSummarySelect1.GetInt32(0)
        End If
        aWorkSummarySelect1.Close()
        Return m_RecordCount
    End Function


    ''' <summary>
    ''' A typed set is filled directly; any other DataSet gets a freshly filled typed set merged
    ''' into it. Both paths need IDs already stored in the fill parameters.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements IavwWorkSummaryGetIDDataAdapter.Fill, System.Data.IDataAdapter.Fill 
        avwWorkSummaryGetIDSet = TryCast(dataSet, avwWorkSummaryGetIDDataSet)

        If Not avwWorkSummaryGetIDSet Is Nothing Then
            Return Fill(avwWorkSummaryGetIDSet)
        Else
            avwWorkSummaryGetIDSet = New avwWorkSummaryGetIDDataSet()
            Fill(avwWorkSummaryGetIDSet)
            dataSet.Merge(avwWorkSummaryGetIDSet)
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Same dispatch as the untyped Fill, passing startRow and maxRows through.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, _
        ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwWorkSummaryGetIDDataAdapter.FillPage

        avwWorkSummaryGetIDSet = TryCast(dataSet, avwWorkSummaryGetIDDataSet)

        If Not avwWorkSummaryGetIDSet Is Nothing Then
            Return FillPage(avwWorkSummaryGetIDSet, startRow, maxRows)
        Else
            avwWorkSummaryGetIDSet = New avwWorkSummaryGetIDDataSet()
            FillPage(avwWorkSummaryGetIDSet, startRow, maxRows)
            dataSet.Merge(avwWorkSummaryGetIDSet)
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Needs both fill parameter values, either left by an earlier call with IDs or set through
    ''' GetFillParameters; otherwise it throws ArgumentException. Values are converted with ToString
    ''' and Int64.Parse, so a non-numeric value raises FormatException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwWorkSummaryGetIDDataSet) _
         As Integer Implements IavwWorkSummaryGetIDDataAdapter.Fill

        ' check SetFillParameters was used
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            Fill(dataSet, _
                 Int64.Parse(fillDataParameters(0).Value.ToString()), _
                 Int64.Parse(fillDataParameters(1).Value.ToString()))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    Public Overridable Function FillPage(ByVal dataSet As avwWorkSummaryGetIDDataSet, _
        ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
            Implements IavwWorkSummaryGetIDDataAdapter.FillPage

        ' check SetFillParameters was used
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            FillPage(dataSet, _
                 Int64.Parse(fillDataParameters(0).Value.ToString()), _
                 Int64.Parse(fillDataParameters(1).Value.ToString()), _
                 startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

#End Region

#Region "executePrivate"
    ''' <summary>
    ''' Picks one of three query shapes: a negative maxRows selects all rows; startRow 0 uses TOP
    ''' maxRows; otherwise ROW_NUMBER over the current order numbers the rows and keeps startRow+1
    ''' to startRow+maxRows. It reads connDefault, orderString and the AV8/AV9 fields, so a Fill
    ''' overload must set them first.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' filterString sits directly between WHERE and the fixed conditions, so the text from
        ' QueryHelper.AddFilterString has to join them; an unset filter adds nothing.
        m_WhereString = _
            " WHERE " + filterString + _
                        "  (TM1.[ChargeTypeID] = @lngTypeID) AND (TM1.[JobID] = @lngJobID)"


        If Not (maxRows < 0) Then
            If startRow = 0 Then
                scmdbuf = _
                    "SELECT TOP " + maxRows.ToString() + _
                   "  TM1.[WorkSummaryID], TM1.[WorkSummaryCharge], TM1.[ChargeTypeID], TM1.[JobID]" + _
                   "  FROM [aWorkSummary] TM1" + m_WhereString + "" + orderString + ""
            Else

                If m_WhereString.TrimEnd(" "c) = "".TrimEnd(" "c) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' DK_PAGENUM starts at 1, hence the +1: startRow 5 with maxRows 10 gives BETWEEN 6
                ' AND 15. The outer ORDER BY keeps the page in row-number order.
                scmdbuf = _
                    " SELECT * FROM ( SELECT" + "  TM1.[WorkSummaryID], TM1.[WorkSummaryCharge], TM1.[ChargeTypeID], TM1.[JobID], ROW_NUMBER() OVER " + _
                    " ( " + orderString + " ) AS DK_PAGENUM  " + _
                    " FROM [aWorkSummary] TM1 " + m_WhereString + " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + _
                    (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = _
           "SELECT TM1.[WorkSummaryID], TM1.[WorkSummaryCharge], TM1.[ChargeTypeID], TM1.[JobID]" + _
           " FROM [aWorkSummary] TM1" + m_WhereString + "" + orderString + " "
        End If

        cmaWorkSummarySelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmaWorkSummarySelect2.IDbCommand.Parameters.Count = 0 Then
            cmaWorkSummarySelect2.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@lngTypeID", System.Data.DbType.Int64))
            cmaWorkSummarySelect2.IDbCommand.Parameters.Add( _
                dsDefault.GetDbParameter("@lngJobID", System.Data.DbType.Int64))
        End If
        ' The values come from the fields that Fill set, not from the cached fill parameters.
        cmaWorkSummarySelect2.SetParameter(0, AV9lngType)
        cmaWorkSummarySelect2.SetParameter(1, AV8lngJobI)
        cmaWorkSummarySelect2.ErrorMask = _
              cmaWorkSummarySelect2.ErrorMask Or Deklarit.Data.ErrorMask.CursorError
        aWorkSummarySelect2 = cmaWorkSummarySelect2.FetchData()

        Dim nrows As Integer
        nrows = 0
        ' A negative maxRows never equals nrows, so -1 reads to the end; otherwise the loop stops
        ' after maxRows rows.
        While cmaWorkSummarySelect2.HasMoreRows AndAlso Not (nrows = maxRows)
            ' Each Db getter returns the column value and sets the matching IsNull flag for this
            ' row.
            m_WorkSummaryID = dsDefault.Db.GetInt64(aWorkSummarySelect2, 0, m__WorkSummaryIDIsNull)
            m_WorkSummaryCharge = dsDefault.Db.GetDecimal(aWorkSummarySelect2, 1, m__WorkSummaryChargeIsNull)
            m_ChargeTypeID = dsDefault.Db.GetInt64(aWorkSummarySelect2, 2, m__ChargeTypeIDIsNull)
            m_JobID = dsDefault.Db.GetInt64(aWorkSummarySelect2, 3, m__JobIDIsNull)

            ' filling the row and saving it

            rowaWorkSummary = avwWorkSummaryGetIDSet.aWorkSummary.NewaWorkSummaryRow()
            ' Only WorkSummaryID and WorkSummaryCharge are written to the row, with DBNull.Value
            ' where the null flag is set.
            rowaWorkSummary("WorkSummaryID") = _
                (IIf(m__WorkSummaryIDIsNull, DBNull.Value, m_WorkSummaryID))
            rowaWorkSummary("WorkSummaryCharge") = _
                (IIf(m__WorkSummaryChargeIsNull, DBNull.Value, m_WorkSummaryCharge))

            AddRowAworksummary()
            nrows = nrows + 1
            ' Read returns False after the last row, which ends the loop through HasMoreRows.
            cmaWorkSummarySelect2.HasMoreRows = aWorkSummarySelect2.Read()
        End While
        ' closing the select
        aWorkSummarySelect2.Close()
        Cleanup()
    End Sub
    ''' <summary>
    ''' Called at the end of executePrivate and in the Finally blocks of Fill, FillPage and
    ''' GetRecordCount.
    ''' </summary>
    Protected Sub Cleanup()
        ' dispose the data store

        dsdefault.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' AcceptChanges marks the added row Unchanged, so loaded rows do not appear as pending
    ''' inserts.
    ''' </summary>
    Private Sub AddRowAworksummary()
        'adding the row

        avwWorkSummaryGetIDSet.aWorkSummary.AddaWorkSummaryRow(rowaWorkSummary)
        rowaWorkSummary.AcceptChanges()
    End Sub

    ' Public Property Filter
#Region "Filter Management"

    ''' <summary>
    ''' Setting this stores the raw text and precomputes filterString; it applies to every later
    ''' Fill, FillPage and GetRecordCount until it is changed.
    ''' </summary>
    Public Property Filter() As String Implements IavwWorkSummaryGetIDDataAdapter.Filter

        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            Me.filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

#End Region

    ' Init_order call for each table
    Private Sub Init_order_Aworksummary()
        Me.Order = New ArrayList
        Me.Order.Add(New OrderAttribute(Attribute.ChargeTypeID, True))
    End Sub

#Region "Get Attribute Name"

    ''' <summary>
    ''' Returns the same column expression that OrderAttribute stores for this attribute.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CType(attribute, Integer))
    End Function

#End Region

#Region "Initialize"
    ''' <summary>
    ''' Runs at the start of each Fill, FillPage and GetRecordCount: it loads the resource managers,
    ''' resets the per-call fields to zero, empty or not-null, and then resolves the transaction.
    ''' </summary>
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        AV8lngJobI = CType(0, Long)
        AV9lngType = CType(0, Long)
        scmdbuf = ""

        m_WhereString = ""



        '' Inizialization rowaWorkSummary record 
        m_RecordCount = CType(0, Integer)
        sWhereSep = ""
        m__WorkSummaryIDIsNull = False

        m_WorkSummaryID = CType(0, Long)
        m__WorkSummaryChargeIsNull = False

        m_WorkSummaryCharge = CType(0, Decimal)
        m__ChargeTypeIDIsNull = False

        m_ChargeTypeID = CType(0, Long)
        m__JobIDIsNull = False

        m_JobID = CType(0, Long)

        ' An explicitly set Transaction takes precedence. Otherwise the transaction stored in the
        ' named thread slot, if any, is used, read again on each call.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType( _
                Thread.GetData(Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), _
                IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub
#End Region

End Class ' avwWorkSummaryGetIDDataAdapter
