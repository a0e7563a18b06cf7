Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports Deklarit.Data

''' <summary>
''' Represents a set of data commands and a database connection that are used to fill the avwTestTypesSet dataset.
''' </summary>

Public Class avwTestTypesDataAdapter
    Implements System.Data.IDataAdapter, IavwTestTypesDataAdapter

#Region " Class Member Declarations "
    Private avwTestTypesSet As avwTestTypesDataSet
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    Private fillDataParameters As System.Data.Common.DbParameter()
    Dim rowaTestTypes As avwTestTypesDataSet.aTestTypesRow
    Private m_RecordCount As Integer
    Private m_TopRowCount As Integer
    Dim m_TestTypeID As Long
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim sWhereSep As String
    Dim m__TestTypeIDIsNull As Boolean
    Dim m__TestTypeDescriptionIsNull As Boolean
    Dim AV8strType As String
    Dim lV8strType As String
    Dim m_TestTypeDescription As String
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaTestTypesSelect1 As Deklarit.Data.ReadWriteCommand
    Private aTestTypesSelect1 As System.Data.IDataReader
    Private cmaTestTypesSelect2 As Deklarit.Data.ReadWriteCommand
    Private aTestTypesSelect2 As System.Data.IDataReader
#End Region

#Region "Class Attributes Declarations"

    ''' <summary>
    ''' Indexed by the Attribute enum value, so entries must stay in the same order as the enum
    ''' members.
    ''' </summary>
    Private Shared attributeNames As String() = New String(){ _
        "TM1.[TestTypeID]", _
        "TM1.[TestTypeDescription]"}

    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        ''' <summary>
        ''' Stores the SQL column text with the enum value, so GetOrderString needs no lookup.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            ' An Attribute value outside the enum's range throws IndexOutOfRangeException here.
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        ''' <summary>
        ''' Defaults to ascending order.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

    Public Enum Attribute
        TestTypeID
        TestTypeDescription
    End Enum
#End Region

#Region " Class Construction "

    Public Sub New()
        MyBase.New()
        ' Uses the SQL Server handler with the SqlClient provider and the shared transaction slot
        ' name.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", _
                                         Configuration.ConnectionString, _
                                         DeklaritTransaction.TransactionSlotName)
        Init_order_Atesttypes()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub
#End Region

#Region " Class Property Declarations "

    '''<summary>
    ''' Gets/sets the adapter transaction.
    ''' When set, the adapter will attach to the specified transaction when an operation is executed
    ''' When not set, the adapter will attach to the current transaction.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    '''<summary>
    ''' Gets/sets the order.
    ''' When set, the adapter will order the query result
    ''' </summary>
    Public Property Order() As System.Collections.ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    '''<summary>
    ''' Returns the corresponding order string, given an array of order attributes (OrderAttribute class) and the ordering direction (True = Ascending order, False = Descending Order)
    ''' </summary>
    Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Ord As OrderAttribute
        Dim strOrder As String = ""
        Dim OrderSep As String = ""
        ' An empty list yields "", so no ORDER BY is added. A list set to Nothing through Order
        ' fails here with NullReferenceException. For [Description ascending, ID descending] with
        ' AscendingOrder True, the result is " ORDER BY  TM1.[TestTypeDescription],
        ' TM1.[TestTypeID] DESC". With False, every direction is flipped.
        If ListOrder.Count > 0 Then OrderSep = " ORDER BY "
        For Each Ord In ListOrder
            If Ord.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & OrderSep & " " & Ord.OrderAttributeString
            Else
                strOrder = strOrder & OrderSep & " " & Ord.OrderAttributeString & " DESC"
            End If
            OrderSep = ", "
        Next
        Return strOrder
    End Function

    '''<summary>
    ''' Gets or sets the action taken for a source column without a corresponding column in the dataset.
    ''' Always passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores assigned values; Passthrough is always reported.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    '''<summary>
    ''' Gets or sets the action taken when the source table is missing.
    ''' Always ignored, all the tables are defined in the dataset.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' The setter ignores assigned values; Ignore is always reported.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    '''<summary>
    ''' Returns a new, empty table mapping collection.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new collection is returned on every call, so mappings added to it are not kept.
            Dim tableMappingCollection As New System.Data.Common.DataTableMappingCollection
            Return tableMappingCollection
        End Get
    End Property

#End Region

#Region " Class Method Declarations "

    '''<summary>
    ''' Returns the tables of the target dataset.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As SchemaType) As DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Ignores schemaType and returns the tables already in the dataset. A dataset with no
        ' tables gives a zero-length array.
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' Not supported: the adapter is read-only. Throws InvalidOperationException.
    ''' </summary>
    ''' <param name="dataSet">DataSet to update</param>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, so every Update call throws.
        Throw New System.InvalidOperationException()
    End Function

#End Region

#Region " Class Fill Method Declarations "

    '''<summary>
    ''' Fill method base parameters declaration and initialization.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (Me.fillDataParameters Is Nothing) Then
            Dim dbProviderFactory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory( _
                "System.Data.SqlClient")
            Dim dbParameter1 As System.Data.Common.DbParameter = dbProviderFactory.CreateParameter()
            dbParameter1.ParameterName = "strType"
            ' AnsiString matches the type of the @strType parameter used by the queries.
            dbParameter1.DbType = System.Data.DbType.AnsiString
            Me.fillDataParameters = New System.Data.Common.DbParameter() {dbParameter1}
        End If
        Return Me.fillDataParameters
    End Function

    '''<summary>
    ''' stores Fill parameters  when the adapter is filled w/o parameters.
    ''' </summary>
    Private Sub SetFillParameters(ByVal strType As String)
        If (Me.fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        Me.fillDataParameters(0).Value = strType
    End Sub

    ''' <summary>
    ''' Fills a DataTable with SELECT command of the DataAdapter.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As avwTestTypesDataSet, ByVal strType As String) As Integer Implements IavwTestTypesDataAdapter.Fill
        Initialize()
        ' Must follow Initialize, so the connection uses the transaction Initialize may have taken
        ' from the thread slot.
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.avwTestTypesSet = dataSet
        SetFillParameters(strType)
        AV8strType = strType
        ' Rebuilt on every fill, so changes made to Order after construction take effect.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        Try
            Call executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        ' Always returns 0, not the number of rows loaded.
        Return 0
    End Function

    ''' <summary>
    ''' Fills a DataTable with SELECT command of the DataAdapter.
    ''' Starting at startRow and returning maxRows
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As avwTestTypesDataSet, ByVal strType As String, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwTestTypesDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.avwTestTypesSet = dataSet
        SetFillParameters(strType)
        AV8strType = strType
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        Try
            Call executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    '''<summary>
    ''' Returns the count of records that would be returned if the dataset were filled with the data associated with the corresponding query (Select)
    '''</summary>
    Public Overridable Function GetRecordCount(ByVal strType As String) As Integer Implements IavwTestTypesDataAdapter.GetRecordCount
        Dim RecordCount As Integer
        Try
            Initialize()
            SetFillParameters(strType)
            RecordCount = GetInternalRecordCount(strType)
        Finally
            Cleanup()
        End Try
        Return RecordCount
    End Function

    Private Function GetInternalRecordCount(ByVal strType As String) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim WhereString As String
        WhereString = " WHERE " & (Me.filterString) & "  TM1.[TestTypeDescription] like '%' + @strType + '%'"
        Me.scmdbuf = "SELECT COUNT(*) FROM [aTestTypes] TM1" & WhereString & "  "
        Me.cmaTestTypesSelect1 = connDefault.GetCommand(Me.scmdbuf, False)
        ' Adds @strType only when the command has no parameters, so a command that already carries
        ' it does not get a second one.
        If Me.cmaTestTypesSelect1.IDbCommand.Parameters.Count = 0 Then Me.cmaTestTypesSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.AnsiString, 50))
        ' Trims trailing blanks, then pads to 50 characters with "%" to match the 50-character
        ' parameter. For example, "Tensile  " becomes "Tensile" followed by 43 "%". The padding is
        ' wildcards, so the LIKE still means "contains". An empty term becomes 50 "%" and matches
        ' every non-null description.
        Me.lV8strType = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strType), 50, "%")
        Me.cmaTestTypesSelect1.SetParameter(0, Me.lV8strType)
        Me.cmaTestTypesSelect1.ErrorMask = Me.cmaTestTypesSelect1.ErrorMask Or ErrorMask.RecordNotFound
        Me.aTestTypesSelect1 = Me.cmaTestTypesSelect1.FetchData()
        If Me.aTestTypesSelect1.IsDBNull(0) Then
            Me.m_RecordCount = 0
        Else
            Me.m_RecordCount = Me.aTestTypesSelect1.GetInt32(0)
        End If
        aTestTypesSelect1.Close()
        Return Me.m_RecordCount
    End Function

    '''<summary>
    ''' Fills a DataSet with SELECT command of the DataAdapter. A DataSet of another type receives the rows by merging.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwTestTypesDataAdapter.Fill
        ' TryCast gives Nothing for any other DataSet type. Such a set is filled through a new
        ' typed dataset and receives the rows by Merge.
        Me.avwTestTypesSet = TryCast(dataSet, avwTestTypesDataSet)
        If (Not avwTestTypesSet Is Nothing) Then
            Return Fill(Me.avwTestTypesSet)
        Else
            Me.avwTestTypesSet = New avwTestTypesDataSet()
            Fill(Me.avwTestTypesSet)
            dataSet.Merge(Me.avwTestTypesSet)
            Return 0
        End If
    End Function

    '''<summary>
    ''' Fills a DataSet, starting at startRow and returning maxRows, with SELECT command of the DataAdapter. A DataSet of another type receives the rows by merging.
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwTestTypesDataAdapter.FillPage
        Me.avwTestTypesSet = TryCast(dataSet, avwTestTypesDataSet)
        If (Not avwTestTypesSet Is Nothing) Then
            Return FillPage(Me.avwTestTypesSet, startRow, maxRows)
        Else
            Me.avwTestTypesSet = New avwTestTypesDataSet()
            FillPage(Me.avwTestTypesSet, startRow, maxRows)
            dataSet.Merge(Me.avwTestTypesSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Fills the dataset using the stored Fill parameters. Throws ArgumentException when none are stored.
    ''' </summary>
    ''' <param name="dataSet">DataSet to fill</param>
    Public Overloads Overridable Function Fill(ByVal dataSet As avwTestTypesDataSet) As Integer Implements IavwTestTypesDataAdapter.Fill
        ' Needs a stored parameter from an earlier Fill, FillPage or GetRecordCount with a search
        ' term. If GetFillParameters was called but Value was never set, ArgumentException is
        ' thrown as well.
        If (Not (Me.fillDataParameters) Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing) Then
            Call Fill(dataSet, Me.fillDataParameters(0).Value.ToString())
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Fills a DataSet, starting at startRow and returning maxRows, with SELECT command of the DataAdapter.
    ''' </summary>
    ''' <param name="dataSet">DataSet to fill</param>
    ''' <param name="startRow">Starting row</param>
    ''' <param name="maxRows">Maximum number of rows to return</param>
    Public Overloads Overridable Function FillPage(ByVal dataSet As avwTestTypesDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwTestTypesDataAdapter.FillPage
        If (Not (Me.fillDataParameters) Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing) Then
            Call FillPage(dataSet, Me.fillDataParameters(0).Value.ToString(), startRow, maxRows)
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim RecordCount As Integer
        ' The description predicate is always appended, so the WHERE clause is never empty. In VB,
        ' concatenating a Nothing string gives "", so an unset Filter adds nothing.
        Me.m_WhereString = " WHERE " & (Me.filterString) & "  TM1.[TestTypeDescription] like '%' + @strType + '%'"
        ' A negative maxRows means no paging; Fill passes -1. A maxRows of 0 with startRow 0
        ' builds "TOP 0" and loads nothing.
        If Not (maxRows < 0) Then 'avw with pagesize
            Dim pageOrder As String = Me.orderString
            If pageOrder = "" Then pageOrder = " ORDER BY  TM1.[TestTypeID]"
            If (startRow = 0) Then 'first page, using SQL TOP
                Me.scmdbuf = "SELECT TOP " & (maxRows.ToString) & "  TM1.[TestTypeID], TM1.[TestTypeDescription] FROM [aTestTypes] TM1" & Me.m_WhereString & "" & (pageOrder) & ""
            Else 'sequence of TOPs
                If String.Compare(Me.m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    Me.sWhereSep = " WHERE "
                Else
                    Me.sWhereSep = " AND "
                End If
                RecordCount = Me.GetInternalRecordCount(Me.AV8strType)
                ' Clamps the page to the rows that exist. With 25 matching rows and maxRows 10,
                ' startRow 20 gives 5, startRow 10 gives 10, and startRow 30 gives 0, which
                ' returns before any row query runs.
                Me.m_TopRowCount = CInt(IIf(RecordCount >= startRow + maxRows, maxRows, IIf(RecordCount >= startRow, (RecordCount - startRow), 0)))
                If Me.m_TopRowCount = 0 Then Return
                ' Pages by nesting TOP queries. The innermost query picks the first startRow IDs,
                ' the middle one takes the next maxRows IDs not among them, and the outer one
                ' reads those rows and sorts them. For example, startRow 20 with maxRows 10 yields
                ' rows 21 to 30. All three levels use the same pageOrder, which falls back to
                ' TestTypeID when Order is empty, so the pages line up.
                Me.scmdbuf = "SELECT TM1.[TestTypeID], TM1.[TestTypeDescription] FROM [aTestTypes] TM1 WHERE TM1.[TestTypeID] IN ( SELECT TOP " & (maxRows.ToString) & " TM1.[TestTypeID]  FROM [aTestTypes] TM1" & Me.m_WhereString & "" & (Me.sWhereSep) & "TM1.[TestTypeID] NOT IN ( SELECT TOP " & (startRow.ToString) & " TM1.[TestTypeID]  FROM [aTestTypes] TM1" & (Me.m_WhereString) & "" & (pageOrder) & ")" & (pageOrder) & ")" & (pageOrder) & ""
            End If
        Else
            Me.scmdbuf = "SELECT TM1.[TestTypeID], TM1.[TestTypeDescription] FROM [aTestTypes] TM1" & Me.m_WhereString & "" & (Me.orderString) & " "
        End If
        Me.cmaTestTypesSelect2 = connDefault.GetCommand(Me.scmdbuf, False)
        If Me.cmaTestTypesSelect2.IDbCommand.Parameters.Count = 0 Then Me.cmaTestTypesSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.AnsiString, 50))
        Me.lV8strType = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(AV8strType), 50, "%")
        Me.cmaTestTypesSelect2.SetParameter(0, Me.lV8strType)
        Me.cmaTestTypesSelect2.ErrorMask = Me.cmaTestTypesSelect2.ErrorMask Or ErrorMask.RecordNotFound
        Me.aTestTypesSelect2 = Me.cmaTestTypesSelect2.FetchData()
        Dim RowNumber As Integer = 0
        ' RowNumber starts at 0 and only grows, so a maxRows of -1 is never reached and all rows
        ' are read. Otherwise reading stops after maxRows rows.
        Do While (Me.cmaTestTypesSelect2.HasMoreRows AndAlso RowNumber <> maxRows)
            Me.m_TestTypeID = Me.dsDefault.Db.GetInt64(Me.aTestTypesSelect2, 0, Me.m__TestTypeIDIsNull)
            Me.m_TestTypeDescription = Me.dsDefault.Db.GetString(Me.aTestTypesSelect2, 1, Me.m__TestTypeDescriptionIsNull)
            Me.rowaTestTypes = Me.avwTestTypesSet.aTestTypes.NewaTestTypesRow
            ' The reader's null flags decide between DBNull and the value, so the defaults set in
            ' Initialize are never stored for null columns.
            Me.rowaTestTypes.Item("TestTypeID") = IIf(Me.m__TestTypeIDIsNull, CType(DBNull.Value, Object), Me.m_TestTypeID)
            Me.rowaTestTypes.Item("TestTypeDescription") = IIf(Me.m__TestTypeDescriptionIsNull, CType(DBNull.Value, Object), Me.m_TestTypeDescription)
            Me.AddRowAtesttypes()
            RowNumber = RowNumber + 1
            Me.cmaTestTypesSelect2.HasMoreRows = Me.aTestTypesSelect2.Read
        Loop
        aTestTypesSelect2.Close()
        Cleanup()
    End Sub

#End Region

#Region " Class Support Methods "

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    ' Adds the current row to the aTestTypes table of the avwTestTypesDataSet dataset
    Private Sub AddRowAtesttypes()
        Me.avwTestTypesSet.aTestTypes.AddaTestTypesRow(Me.rowaTestTypes)
        ' Marks the loaded row Unchanged, so rows read from the database do not show up as pending
        ' inserts.
        Me.rowaTestTypes.AcceptChanges()
    End Sub


    Public Property Filter() As String Implements IavwTestTypesDataAdapter.Filter
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            ' The SQL fragment is rebuilt whenever Filter is set, and the condition is kept for
            ' the getter.
            filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property

    Private Sub Init_order_Atesttypes()
        Order = New System.Collections.ArrayList
    End Sub

    ''' <summary>
    ''' Returns the sql attribute name given the Attribute enum of class avwTestTypesDataAdapter
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As avwTestTypesDataAdapter.Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        Me.AV8strType = ""
        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.lV8strType = ""
        Me.m_RecordCount = 0
        Me.sWhereSep = ""
        Me.m_TopRowCount = 0
        Me.m__TestTypeIDIsNull = False
        Me.m_TestTypeID = 0
        Me.m__TestTypeDescriptionIsNull = False
        Me.m_TestTypeDescription = ""
        ' Takes the transaction from the thread's named data slot when none is set. A transaction
        ' taken from the slot is read again on every call.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData( _
                System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Represents a set of data commands and a database connection that are used to read data from the avwTestTypesDataSet as a forward-only stream.
''' </summary>

Public Class avwTestTypesDataReader
    Implements System.IDisposable

#Region " Class Member Declarations "
    Private daCurrentTransaction As System.Data.IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As System.Collections.ArrayList
    Dim scmdbuf As String
    Dim m_WhereString As String
    Dim m_Disposed As Boolean
    Dim m_Closed As Boolean
    Dim lV8strType As String
    Private dsDefault As Deklarit.Data.DataStore
    Private connDefault As Deklarit.Data.ReadWriteConnection
    Private cmaTestTypesSelect3 As Deklarit.Data.ReadWriteCommand
    Private aTestTypesSelect3 As System.Data.IDataReader
#End Region

#Region "Class Attributes Declarations"

    Private Shared attributeNames As String() = New String(){ _
        "TM1.[TestTypeID]", _
        "TM1.[TestTypeDescription]"}

    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub

        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CInt(Me.OrderAttributeName))
        End Sub
    End Class

    Public Enum Attribute
        TestTypeID
        TestTypeDescription
    End Enum
#End Region

#Region " Class Construction "

    Public Sub New()
        MyBase.New()
        Init_order_Atesttypes()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub
#End Region

#Region " Class Initialization "

    Private Sub init_reader()
        ' Initialize runs first, so the connection opened in Open sees the transaction from the
        ' thread slot.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        ' A new DataStore is created on every Open, because Cleanup disposes the previous one when
        ' the reader is closed.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", _
                                         Configuration.ConnectionString, _
                                         DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True
    End Sub

#End Region

#Region " Class Property Declarations "
    '''<summary>
    ''' Gets/sets the adapter transaction.
    ''' When set, the adapter will attach to the specified transaction when an operation is executed
    ''' When not set, the adapter will attach to the current transaction.
    ''' </summary>
    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property

    '''<summary>
    ''' Opens a data reader to read the avwTestTypesDataSet as a forward-only stream.
    ''' Use Close to close the reader connection.
    ''' </summary>
    Public Function Open(ByVal strType As String) As System.Data.IDataReader
        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Me.m_WhereString = " WHERE " & (Me.filterString) & "  TM1.[TestTypeDescription] like '%' + @strType + '%'"
        Me.scmdbuf = "SELECT TM1.[TestTypeID], TM1.[TestTypeDescription] FROM [aTestTypes] TM1" & Me.m_WhereString & " " & (Me.orderString) & "  "
        Me.cmaTestTypesSelect3 = connDefault.GetCommand(Me.scmdbuf, False)
        If Me.cmaTestTypesSelect3.IDbCommand.Parameters.Count = 0 Then Me.cmaTestTypesSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@strType", DbType.AnsiString, 50))
        Me.lV8strType = Deklarit.Utils.StringUtil.PadRight(Deklarit.Utils.StringUtil.RTrim(strType), 50, "%")
        Me.cmaTestTypesSelect3.SetParameter(0, Me.lV8strType)
        Me.cmaTestTypesSelect3.ErrorMask = Me.cmaTestTypesSelect3.ErrorMask Or ErrorMask.RecordNotFound
        ' The configured reader behavior applies only outside a transaction. Inside one, Default
        ' is used.
        Me.aTestTypesSelect3 = Me.cmaTestTypesSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        Return Me.aTestTypesSelect3
    End Function

    '''<summary>
    ''' Disposes the reader.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If (Not Me.m_Disposed) Then
            ' Set before closing anything, so Dispose runs at most once per Open, even if a close
            ' throws.
            m_Disposed = True
            Try
                If Not Me.aTestTypesSelect3 Is Nothing Then Me.aTestTypesSelect3.Close()
            Finally
                ' The nested Finally blocks still close the connection and dispose the store when
                ' closing the reader throws.
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    If Not dsDefault Is Nothing Then Cleanup()
                End Try
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Closes the reader.
    ''' </summary>
    Public Sub Close()
        ' Close and Dispose are the same. Because init_reader clears m_Disposed, a later Open can
        ' be closed again.
        Dispose()
    End Sub

    '''<summary>
    ''' Gets/sets the order.
    ''' When set, the adapter will order the query result
    ''' </summary>
    Public Property Order() As System.Collections.ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    '''<summary>
    ''' Returns the corresponding order string, given an array of order attributes (OrderAttribute class) and the ordering direction (True = Ascending order, False = Descending Order)
    ''' </summary>
    Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim Ord As OrderAttribute
        Dim strOrder As String = ""
        Dim OrderSep As String = ""
        If ListOrder.Count > 0 Then OrderSep = " ORDER BY "
        For Each Ord In ListOrder
            If Ord.OrderAttributeAscending = AscendingOrder Then
                strOrder = strOrder & OrderSep & " " & Ord.OrderAttributeString
            Else
                strOrder = strOrder & OrderSep & " " & Ord.OrderAttributeString & " DESC"
            End If
            OrderSep = ", "
        Next
        Return strOrder
    End Function


#End Region

#Region " Class Filter Methods "

    Public Property Filter() As String
        Get
            Return Me.filterCondition
        End Get
        Set(ByVal Value As String)
            Me.filterCondition = Value
            filterString = QueryHelper.AddFilterString(Me.filterCondition)
        End Set
    End Property
    Private Sub Init_order_Atesttypes()
        Order = New System.Collections.ArrayList
    End Sub
    ''' <summary>
    ''' Returns the sql attribute name given the Attribute enum of class avwTestTypesDataReader
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As avwTestTypesDataReader.Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function
#End Region

#Region " Class Support Methods "

    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        Me.scmdbuf = ""
        Me.m_WhereString = ""
        Me.lV8strType = ""
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData( _
                System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

#End Region

End Class
