Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Deklarit.Data
Imports Microsoft.Practices.EnterpriseLibrary
Imports Microsoft.Practices.EnterpriseLibrary.Common
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection
Imports Microsoft.Practices.EnterpriseLibrary.PolicyInjection.CallHandlers
Imports Deklarit.EnterpriseLibrary.Security
Imports Deklarit.EnterpriseLibrary.Aop

''' <summary>
''' The avwOrderSuppliersDataAdapter is a dataadapter class for 
''' the OrderSuppliers view</summary>
Public Class avwOrderSuppliersDataAdapter
    Implements IDataAdapter, IavwOrderSuppliersDataAdapter

    ' set of generated object that contains all retrieved rows
    Dim avwOrderSuppliersSet As avwOrderSuppliersDataSet

    Private daCurrentTransaction As IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    Dim fillDataParameters() As DbParameter
    Dim rowaOrderSuppliers As avwOrderSuppliersDataSet.aOrderSuppliersRow
    Private m_RecordCount As Integer

    Private AV8lngOrde As Long ''{2}lngOrderID numeric  12)
    Private AV9lngSupp As Long ''{2}lngSupplierID numeric  12)
    Private m_OrderSuppliersID As Long ''{2}cOrderSuppliersID numeric  12)
    Private m_OrderSuppliersSupplierID As Long ''{2}cOrderSuppliersSupplierID numeric  12)
    Private m_OrderID As Long ''{2}cOrderSuppliersOrderID numeric  12)

    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String
    Private m__OrderSuppliersIDIsNull As Boolean
    Private m__OrderSuppliersSupplierIDIsNull As Boolean
    Private m__OrderIDIsNull As Boolean

    Private dsDefault As DataStore
    Dim resourceManager As System.Resources.ResourceManager
    Dim resourceManagerTables As System.Resources.ResourceManager
    Dim connDefault As ReadWriteConnection

    Dim cmaOrderSuppliersSelect1 As ReadWriteCommand
    Dim aOrderSuppliersSelect1 As IDataReader

    Dim cmaOrderSuppliersSelect2 As ReadWriteCommand
    Dim aOrderSuppliersSelect2 As IDataReader

    ''' <summary>Constructor of the data adapter class</summary>
    Public Sub New()
        MyBase.New()
        ' The store gets the same transaction slot name that Initialize reads from the current
        ' thread. One store serves every call this adapter makes.
        dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", RalroLix.Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' The default order is OrderID ascending. Fill and FillPage rebuild both order strings
        ' from Order, so changes to Order made after construction take effect on the next fill.
        Init_order_Aordersuppliers()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
    End Sub
    ''' <summary>Current transaction</summary>
    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            m_TransactionFromSlot = False
        End Set
    End Property
    ''' <summary>Order of the returned rows</summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Constructs the ORDER BY clause of the SQL statement used 
    ''' to retrieve the rows for the avwOrderSuppliersDataAdapter object
    ''' </summary>
    ''' <param name="ListOrder">an array defining the attributes 
    ''' and order direction to be used to order the rows</param>
    ''' <param name="AscendingOrder"> direction of the ordering 
    ''' for the specific query call (simple order or reverse)</param>
    ''' <returns>A string containing the ORDER BY clause. Can return an empty
    ''' string if no ordering is defined</returns>
    ''' <remarks>
    ''' It uses the attributeNames array to decode the string name 
    ''' of the object attribute.
    ''' </remarks>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        ' Example: a single ascending OrderID attribute gives " ORDER BY  TM1.[OrderID]" when
        ' AscendingOrder is True and " ORDER BY  TM1.[OrderID] DESC" when it is False. An empty
        ' list gives "", and a Nothing list throws on Count.
        Dim strOrder As String = ""
        Dim strSep As String = ""
        If (ListOrder.Count > 0) Then
            strSep = " ORDER BY "
        End If

        ' Every item must be an OrderAttribute, or the loop fails with an invalid cast.
        For Each ordAttribute As OrderAttribute In ListOrder
            ' An attribute whose direction differs from AscendingOrder gets DESC. Passing False
            ' therefore flips every attribute and yields the exact reverse order.
            If (ordAttribute.OrderAttributeAscending = AscendingOrder) Then
                strOrder += strSep + " " + ordAttribute.OrderAttributeString
            Else
                strOrder += strSep + " " + ordAttribute.OrderAttributeString + " DESC"
            End If
            ' Only the first attribute is preceded by ORDER BY. Later ones are joined with a
            ' comma.
            strSep = ", "
        Next

        Return strOrder
    End Function

    ''' <summary>
    ''' The setter ignores its value, so this always reads back as Passthrough.
    ''' </summary>
    Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
        Get
            Return MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As MissingMappingAction)
            ' only MissingMappingAction.Passthrough is supported
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value, so this always reads back as Ignore.
    ''' </summary>
    Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
        Get
            Return MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As MissingSchemaAction)
            ' only MissingSchemaAction.Ignore is supported
        End Set
    End Property

    Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
        Get
            ' A new empty collection is returned on every call, so mappings added to it are not
            ' kept.
            Return New DataTableMappingCollection()
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function


    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        ' This adapter only reads rows, and any call to Update throws.
        Throw New InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        'refer to SCMA.vb.xml\ExtractDataobjectInfo\MetaData\DataAreaExpList
        If (fillDataParameters Is Nothing) Then
            Dim providerFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")

            Dim paramlngOrderID As DbParameter = providerFactory.CreateParameter
            paramlngOrderID.ParameterName = "lngOrderID"
            paramlngOrderID.DbType = Data.DbType.Int64
            'refer to SCMA.vb.xml\ExtractDataobjectInfo\MetaData\DataAreaExpList
            Dim paramlngSupplierID As DbParameter = providerFactory.CreateParameter
            paramlngSupplierID.ParameterName = "lngSupplierID"
            paramlngSupplierID.DbType = Data.DbType.Int64

            fillDataParameters = New DbParameter() {paramlngOrderID, paramlngSupplierID}
        End If
        Return fillDataParameters
    End Function

    ''' <summary>
    ''' The array is created on the first call. Every call stores its values, replacing the
    ''' earlier ones.
    ''' </summary>
    Private Sub SetFillParameters(ByVal lngOrderID As Long, ByVal lngSupplierID As Long)
        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If

        fillDataParameters(0).Value = lngOrderID
        fillDataParameters(1).Value = lngSupplierID
    End Sub

    '''<summary>Fills the dataset with the requested attributes of the 
    ''' OrderSuppliers view rows matched by the filterCondition
    ''' filter condition.</summary>
    Public Overridable Function Fill(ByVal dataSet As avwOrderSuppliersDataSet, ByVal lngOrderID As Long, ByVal lngSupplierID As Long) As Integer Implements IavwOrderSuppliersDataAdapter.Fill
        ' Initialize clears the key fields and scratch state before each fill. It also takes the
        ' thread's transaction when none has been set.
        Initialize()
        ' Get the default connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwOrderSuppliersSet = dataSet

        SetFillParameters(lngOrderID, lngSupplierID)

        ' executePrivate binds these fields, not the method arguments, so they must be set before
        ' it runs.
        AV8lngOrde = lngOrderID
        AV9lngSupp = lngSupplierID
        orderString = avwOrderSuppliersDataAdapter.GetOrderString(Me.Order, True)
        reverseOrderString = avwOrderSuppliersDataAdapter.GetOrderString(Me.Order, False)

        Try
            ' A maxRows of -1 means no limit: no TOP clause is added, and the read loop's count
            ' never equals -1.
            executePrivate(0, -1)
        Finally
            ' The store is disposed even when the query throws.
            Cleanup()
        End Try

        ' The return value is always 0, not the number of rows loaded.
        Return 0
    End Function



    '''<summary>Fills the dataset with the requested attributes of the 
    ''' OrderSuppliers view rows matched by the filterCondition
    ''' filter condition. The number of rows returned by this method 
    ''' is maxRows</summary>
    Public Overridable Function FillPage(ByVal dataSet As avwOrderSuppliersDataSet, ByVal lngOrderID As Long, ByVal lngSupplierID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrderSuppliersDataAdapter.FillPage
        Initialize()
        ' Get the default connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwOrderSuppliersSet = dataSet

        SetFillParameters(lngOrderID, lngSupplierID)

        AV8lngOrde = lngOrderID
        AV9lngSupp = lngSupplierID
        orderString = avwOrderSuppliersDataAdapter.GetOrderString(Me.Order, True)
        reverseOrderString = avwOrderSuppliersDataAdapter.GetOrderString(Me.Order, False)

        Try
            ' startRow counts from 0. A startRow of 0 uses TOP, and anything higher uses the
            ' ROW_NUMBER window.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()

        End Try

        Return 0
    End Function


    Public Overridable Function GetRecordCount(ByVal lngOrderID As Long, ByVal lngSupplierID As Long) As Integer Implements IavwOrderSuppliersDataAdapter.GetRecordCount
        Dim count As Integer

        Try
            Initialize()
            SetFillParameters(lngOrderID, lngSupplierID)

            count = GetInternalRecordCount(lngOrderID, lngSupplierID)
        Finally
            Cleanup()
        End Try

        Return count
    End Function
    Private Function GetInternalRecordCount(ByVal lngOrderID As Long, ByVal lngSupplierID As Long) As Integer
        ' Get the default connection
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        Dim whereString As String
        ' The count uses the two key conditions and Filter, as the fill does. It ignores Order.
        whereString = " WHERE " + Me.filterString + "  ([OrderID] = @lngOrderID) AND ([OrderSuppliersSupplierID] = @lngSupplierID)"

        scmdbuf = "SELECT COUNT(*) FROM [aOrderSuppliers] TM1" + whereString + "  "
        cmaOrderSuppliersSelect1 = connDefault.GetCommand(scmdbuf, False)


        ' Parameters are added only when the command has none. A command that already carries them
        ' is just rebound by position 0 and 1.
        If cmaOrderSuppliersSelect1.IDbCommand.Parameters.Count = 0 Then
            'place parameter @lngOrderID definitive value
            cmaOrderSuppliersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngOrderID", DbType.Int64))
            
            'place parameter @lngSupplierID definitive value
            cmaOrderSuppliersSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSupplierID", DbType.Int64))

        End If

        cmaOrderSuppliersSelect1.SetParameter(0, lngOrderID) 'Bind @lngOrderID variable value into SQL statement
        cmaOrderSuppliersSelect1.SetParameter(1, lngSupplierID) 'Bind @lngSupplierID variable value into SQL statement
        cmaOrderSuppliersSelect1.ErrorMask = cmaOrderSuppliersSelect1.ErrorMask Or ErrorMask.BreakOnEmptyDataSet
        aOrderSuppliersSelect1 = cmaOrderSuppliersSelect1.FetchData

        ' A null count is read as 0.
        If aOrderSuppliersSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aOrderSuppliersSelect1.GetInt32(0)
        End If
        aOrderSuppliersSelect1.Close()
        Return m_RecordCount
    End Function

    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwOrderSuppliersDataAdapter.Fill
        ' A typed dataset is filled directly. Any other DataSet is filled through a new typed set
        ' and then merged, and that path returns 0.
        avwOrderSuppliersSet = TryCast(dataSet, avwOrderSuppliersDataSet)
        If (Not (avwOrderSuppliersSet) Is Nothing) Then
            Return Fill(avwOrderSuppliersSet)
        Else
            avwOrderSuppliersSet = New avwOrderSuppliersDataSet
            Fill(avwOrderSuppliersSet)

            dataSet.Merge(avwOrderSuppliersSet)
            Return 0
        End If
    End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrderSuppliersDataAdapter.FillPage
        avwOrderSuppliersSet = TryCast(dataSet, avwOrderSuppliersDataSet)
        If (Not (avwOrderSuppliersSet) Is Nothing) Then
            Return FillPage(avwOrderSuppliersSet, startRow, maxRows)
        Else
            avwOrderSuppliersSet = New avwOrderSuppliersDataSet
            FillPage(avwOrderSuppliersSet, startRow, maxRows)
            dataSet.Merge(avwOrderSuppliersSet)
            Return 0
        End If
    End Function

    ''' <summary>Fills the dataset with the requested attributes of the 
    ''' OrderSuppliers view rows matched by the filterCondition
    ''' filter condition.</summary>
    Public Overridable Function Fill(ByVal dataSet As avwOrderSuppliersDataSet) As Integer Implements IavwOrderSuppliersDataAdapter.Fill
        ' Parameter values from an earlier keyed fill are reused. Without any parameter array this
        ' throws ArgumentException, as does an array created by GetFillParameters alone, which has
        ' no values.
        If (Not (fillDataParameters) Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing) Then
            Fill(dataSet, _
                    Int64.Parse(fillDataParameters(0).Value.ToString), Int64.Parse(fillDataParameters(1).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function
    '''<summary>Fills the dataset with the requested attributes of the 
    ''' OrderSuppliers view rows matched by the filterCondition
    ''' filter condition. The number of rows returned by this method 
    ''' is maxRows</summary>
    Public Overridable Function FillPage(ByVal dataSet As avwOrderSuppliersDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwOrderSuppliersDataAdapter.FillPage
        ' The same stored-value rule applies as in the parameterless Fill.
        If (Not (fillDataParameters) Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing) Then
            FillPage(dataSet, _
                Int64.Parse(fillDataParameters(0).Value.ToString), Int64.Parse(fillDataParameters(1).Value.ToString), _
                startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function


    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Filter text is placed directly before the key conditions. No separator is added here, so
        ' the joining text must come from what AddFilterString returns.
        m_WhereString = " WHERE " + Me.filterString + "  (TM1.[OrderID] = @lngOrderID) AND (TM1.[OrderSuppliersSupplierID] = @lngSupplierID)"
        Dim count As Integer

        ' Three query shapes exist. A negative maxRows reads all rows. A startRow of 0 reads TOP
        ' maxRows rows. Any other startRow reads a numbered window.
        If (maxRows >= 0) Then
            ' Adding the TOP clause if applicable
            If (startRow = 0) Then
                ' A maxRows of 0 gives TOP 0, so no rows are returned.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + _
  "  TM1.[OrderSuppliersID], TM1.[OrderSuppliersSupplierID], TM1.[OrderID]  FROM [aOrderSuppliers] TM1" + _
  m_WhereString + "" + orderString + ""
            Else
                '--------------------------------------
                ' If we return a part of the recordset (i.e. startrow > 0),
                ' we have to add a ROW_NUMBER() clause in the SELECT statement.
                ' This clause cannot be included in the WHERE statement (SQL server
                ' won't consider it as a WHERE clause but as a projection attribute and
                ' sometimes complains about invalid column name "DK_PAGENUM" when
                ' parsing the query). We then have to build a derived table (inner table
                ' here) to create a new column that provides ROW_NUMBER() values in the form of
                ' numbers from 1 to (total rows) and finally we filter those rows on the right
                ' DK_PAGENUM values in the outer table.
                '--------------------------------------

                ' We include the ORDER BY clause in the OVER clause of the ROW_NUMBER()
                ' expression

                '--------------------------------------

                ' Choose correct separator, WHERE or AND
                If (m_WhereString.TrimEnd(CChar(" ")) = "".TrimEnd(CChar(" "))) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                '--------------------------------------

                scmdbuf = " SELECT * FROM " + _
                    "( SELECT  TM1.[OrderSuppliersID], TM1.[OrderSuppliersSupplierID], TM1.[OrderID], ROW_NUMBER() OVER " + _
                    " ( " + orderString + " ) AS DK_PAGENUM  " + _
                    " FROM [aOrderSuppliers] TM1 " + _
                    m_WhereString + " ) AS DK_PAGE" + _
                    " WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            scmdbuf = "SELECT TM1.[OrderSuppliersID], TM1.[OrderSuppliersSupplierID], TM1.[OrderID] FROM [aOrderSuppliers] TM1" + m_WhereString + "" + orderString + " "
        End If


        cmaOrderSuppliersSelect2 = connDefault.GetCommand(scmdbuf, False)


        If cmaOrderSuppliersSelect2.IDbCommand.Parameters.Count = 0 Then
            'place parameter @lngOrderID definitive value
            cmaOrderSuppliersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngOrderID", DbType.Int64))

            'place parameter @lngSupplierID definitive value
            cmaOrderSuppliersSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSupplierID", DbType.Int64))

        End If

        cmaOrderSuppliersSelect2.SetParameter(0, AV8lngOrde) 'Bind @lngOrderID variable value into SQL statement
        cmaOrderSuppliersSelect2.SetParameter(1, AV9lngSupp) 'Bind @lngSupplierID variable value into SQL statement
        cmaOrderSuppliersSelect2.ErrorMask = cmaOrderSuppliersSelect2.ErrorMask Or ErrorMask.BreakOnEmptyDataSet
        aOrderSuppliersSelect2 = cmaOrderSuppliersSelect2.FetchData
        count = 0
        ' The loop stops after maxRows rows even if the reader has more. With -1 it runs until the
        ' rows run out.
        While (cmaOrderSuppliersSelect2.HasMoreRows AndAlso count <> maxRows)
            ' Each read also sets that column's null flag, which decides below whether the row
            ' gets DBNull or the value.
            m_OrderSuppliersID = dsDefault.Db.GetInt64(aOrderSuppliersSelect2, 0, Me.m__OrderSuppliersIDIsNull)
            m_OrderSuppliersSupplierID = dsDefault.Db.GetInt64(aOrderSuppliersSelect2, 1, Me.m__OrderSuppliersSupplierIDIsNull)
            m_OrderID = dsDefault.Db.GetInt64(aOrderSuppliersSelect2, 2, Me.m__OrderIDIsNull)
            Me.rowaOrderSuppliers = avwOrderSuppliersSet.aOrderSuppliers.NewaOrderSuppliersRow
            ' IIf evaluates both branches. That is harmless here because both are plain values.
            Me.rowaOrderSuppliers("OrderSuppliersID") = IIf(Me.m__OrderSuppliersIDIsNull, System.Convert.DBNull, m_OrderSuppliersID)
            Me.rowaOrderSuppliers("OrderSuppliersSupplierID") = IIf(Me.m__OrderSuppliersSupplierIDIsNull, System.Convert.DBNull, m_OrderSuppliersSupplierID)
            Me.rowaOrderSuppliers("OrderID") = IIf(Me.m__OrderIDIsNull, System.Convert.DBNull, m_OrderID)

            AddRowAordersuppliers()
            count = count + 1

            ' The reader advances only after the current row has been added.
            cmaOrderSuppliersSelect2.HasMoreRows = aOrderSuppliersSelect2.Read
        End While
        aOrderSuppliersSelect2.Close()
        Cleanup()

    End Sub


    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAordersuppliers()
        avwOrderSuppliersSet.aOrderSuppliers.AddaOrderSuppliersRow(Me.rowaOrderSuppliers)
        ' Loaded rows are marked Unchanged rather than Added, so the dataset does not treat them
        ' as new rows.
        Me.rowaOrderSuppliers.AcceptChanges()
    End Sub
    Public Property Filter() As String Implements IavwOrderSuppliersDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' Initialize does not clear the filter, so it applies to every later fill until it is
            ' set again.
            filterString = Deklarit.Data.QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property


    Private Sub Init_order_Aordersuppliers()
        Me.Order = New ArrayList
        Me.Order.Add(New avwOrderSuppliersDataAdapter.OrderAttribute(Attribute.OrderID, True))
    End Sub

    ''' <summary>
    ''' Entries are indexed by CInt of Attribute, so their order must match the enum values 0, 1 and
    ''' 2.
    ''' </summary>
    Private Shared attributeNames() As String = New String() {"TM1.[OrderSuppliersID]", "TM1.[OrderSuppliersSupplierID]", "TM1.[OrderID]"}

    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function


    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8lngOrde = 0
        AV9lngSupp = 0
        scmdbuf = ""
        m_WhereString = ""
        m_RecordCount = 0
        sWhereSep = ""
        m__OrderSuppliersIDIsNull = False
        'refer to SCMA.vb.xml\ExtractDataobjectInfo\MetaData\SetNullFromEmptyList 
        m_OrderSuppliersID = 0
        m__OrderSuppliersSupplierIDIsNull = False
        'refer to SCMA.vb.xml\ExtractDataobjectInfo\MetaData\SetNullFromEmptyList 
        m_OrderSuppliersSupplierID = 0
        m__OrderIDIsNull = False
        'refer to SCMA.vb.xml\ExtractDataobjectInfo\MetaData\SetNullFromEmptyList 
        m_OrderID = 0
        If (Transaction Is Nothing OrElse m_TransactionFromSlot) Then
            ' A transaction found in the thread slot is not kept: later calls on this adapter read
            ' the slot again.
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' This holds one ORDER BY entry. The column text is resolved once, when the entry is
    ''' constructed.
    ''' </summary>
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


    ''' <summary>
    ''' The numeric values index attributeNames and must stay 0 to 2 in the same order.
    ''' </summary>
    Public Enum Attribute
        '''<remarks>
        '''Specific identifier of each supplier for this order
        '''</remarks> 
        OrderSuppliersID = 0
        '''<remarks>
        '''supplier id selected for this order
        '''</remarks> 
        OrderSuppliersSupplierID = 1
        '''<remarks>
        '''Order identifier for each supplier
        '''</remarks> 
        OrderID = 2
    End Enum


End Class
