' Reads rows of the aSpoolTests table for one SpoolID and TestID pair into the typed
' avwSpoolTestsDataSet, exposing the read side of IDataAdapter, while Update always throws. Each
' Fill, FillPage or GetRecordCount call first runs Initialize, which resets the per-call fields
' and resolves the transaction. It then gets a connection from the data store, builds SQL from the
' Filter text and the ORDER BY strings derived from Order, and copies the reader's rows into the
' set. Keys travel both as arguments and through the fill parameter array, which lets the
' parameterless Fill overloads reuse the last keys given. Cleanup disposes the data store when
' each call ends.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports System.Text
Imports Deklarit.Utils
Imports Deklarit.Data

Public Class avwSpoolTestsDataAdapter
    Implements System.Data.IDataAdapter, _
               IavwSpoolTestsDataAdapter

    ''' <summary>
    ''' Target set of the current fill; the row loop in executePrivate adds its rows to this set's
    ''' aSpoolTests table.
    ''' </summary>
    Private avwSpoolTestsSet As avwSpoolTestsDataSet

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction was taken from the thread's named data slot rather than
    ''' assigned through Transaction; Initialize uses it to decide whether to read the slot again.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

#Region "Interface IDataAdapter"

    Public Property Transaction() As IDbTransaction
        Get
            Return daCurrentTransaction
        End Get
        Set(ByVal Value As IDbTransaction)
            daCurrentTransaction = Value
            ' Assigning marks the transaction as explicit, so Initialize keeps it instead of
            ' replacing it from the thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

#End Region


    ' search conditions

    Private filterCondition As String
    ''' <summary>
    ''' Filter text after QueryHelper.AddFilterString; it is spliced directly between WHERE and the
    ''' key conditions, and while Filter was never set it is Nothing and adds no text.
    ''' </summary>
    Private filterString As String
    Private filterStringCond As String

    ' order strings

    Private orderString As String
    Private reverseOrderString As String

    ''' <summary>
    ''' List of OrderAttribute objects; the ORDER BY strings are rebuilt from it at the start of
    ''' each Fill and FillPage, so changes made through Order after construction take effect on the
    ''' next fill.
    ''' </summary>
    Private orderArray As ArrayList


#Region "Order"

    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property


#End Region

#Region "Constructor"


    Public Sub New()
        MyBase.New()

        ' The data store is created once here with the SQL Server 2005 handler and the configured
        ' connection string; every later call gets its connection from it.
        dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        ' Order must be populated before the two order strings are built from it just below.
        Init_order_Aspooltests()

        ' Initialize private order strings.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

#End Region

#Region "Generated methods"

    ' ------------------------------------------------------
    ' GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As boolean) : string 
    ' Gets a string representing the list of attributes to be used in an ORDER BY
    ' construct, with ascending or descending order. 
    ' --------------------------- 
    Public Overloads Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim StrOrd As String = ""
        Dim strPrefix As String = ""
        ' With no attributes the prefix stays empty and the loop does not run, so the result is an
        ' empty string and callers append nothing.
        If (ListOrder.Count > 0) Then
            strPrefix = " ORDER BY "
        End If
        For Each orderAttr As avwSpoolTestsDataAdapter.OrderAttribute In ListOrder
            ' An entry keeps its own direction when its flag equals AscendingOrder and gets DESC
            ' otherwise, so False inverts every entry. With the default order, True gives " ORDER
            ' BY  TM1.[TestID],  TM1.[SpoolTestID]" and False gives the same list with DESC after
            ' each column.
            If (orderAttr.OrderAttributeAscending = AscendingOrder) Then
                StrOrd = StrOrd & _
                         strPrefix & _
                         " " & _
                         orderAttr.OrderAttributeString
            Else
                StrOrd = StrOrd & _
                         strPrefix & _
                         " " & _
                         orderAttr.OrderAttributeString & _
                         " DESC"
            End If
            ' After the first entry the separator becomes a comma, so ORDER BY appears only once.
            strPrefix = ", "
        Next
        Return StrOrd
    End Function

#End Region

#Region "Interface IDataAdapter"

    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            ' The setter ignores its value; mapping is always reported as Passthrough.
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            ' The setter ignores its value; schema handling is always reported as Ignore.
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    ''' <summary>
    ''' A new collection is returned on each read, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' In this implementation of the IDataAdapter interface, an
            ' "empty system table" is returned.
            Return New System.Data.Common.DataTableMappingCollection()
        End Get
    End Property

    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' Minimal implementation of the IDataAdapter.FillSchema method (just
        ' returns the data set's tables)
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        ' The schemaType argument is not used and the database is not queried; an empty data set
        ' yields a zero-length array.
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' The adapter only reads, so any Update call throws InvalidOperationException.
        Throw New System.InvalidOperationException()
    End Function

#End Region

#Region "IDataAdapter-implicit"

    ' fillDataParameters variable is used to hold the parameters set by the last
    ' call to SetFillParameters().
    Private fillDataParameters() As System.Data.Common.DbParameter
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (Me.fillDataParameters Is Nothing) Then
            ' The array is built lazily with the SqlClient provider factory, and GetFactory throws
            ' if that provider is not registered. These parameters only carry key values for the
            ' parameterless Fill overloads and are not attached to any command.
            Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim paramlngSpoolID As System.Data.Common.DbParameter = factory.CreateParameter()
            paramlngSpoolID.ParameterName = "lngSpoolID"
            paramlngSpoolID.DbType = System.Data.DbType.Int64
            Dim paramlngTestID As System.Data.Common.DbParameter = factory.CreateParameter()
            paramlngTestID.ParameterName = "lngTestID"
            paramlngTestID.DbType = System.Data.DbType.Int64
            ' Order here is SpoolID then TestID, which the parameterless Fill and FillPage read
            ' back as indexes 0 and 1; the SQL commands bind them in the opposite order.
            Me.fillDataParameters = New System.Data.Common.DbParameter() {paramlngSpoolID, paramlngTestID}
        End If
        Return Me.fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal lngSpoolID As Int64, ByVal lngTestID As Int64)
        ' The array is created on the first call; every call stores its keys.
        If (Me.fillDataParameters Is Nothing) Then
            Me.GetFillParameters()
        End If
        ' Index 0 holds the spool key and index 1 the test key, matching the layout built in
        ' GetFillParameters.
        Me.fillDataParameters(0).Value = lngSpoolID
        Me.fillDataParameters(1).Value = lngTestID
    End Sub

    Public Overridable Overloads Function Fill(ByVal dataSet As avwSpoolTestsDataSet, ByVal lngSpoolID As Int64, ByVal lngTestID As Int64) As Integer Implements IavwSpoolTestsDataAdapter.Fill
        ' Initialize must run first: it zeroes the key fields and resolves the transaction that
        ' GetReadWriteConnection receives on the next line.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwSpoolTestsSet = dataSet

        Me.SetFillParameters(lngSpoolID, lngTestID)
        ' The keys are copied only after Initialize, which would otherwise reset them to zero;
        ' executePrivate binds these fields, not the method arguments.
        AV8lngSpoo = lngSpoolID
        AV9lngTest = lngTestID

        ' Initialize private order strings.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        ' ------ start loop for all rows in the table
        Try
            ' Start row 0 with max rows -1 selects the unpaged query and lets the row loop run
            ' until the reader is exhausted.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try
        ' The result is always 0, not the number of rows added.
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As avwSpoolTestsDataSet, ByVal lngSpoolID As Int64, ByVal lngTestID As Int64, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwSpoolTestsDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        avwSpoolTestsSet = dataSet

        Me.SetFillParameters(lngSpoolID, lngTestID)
        AV8lngSpoo = lngSpoolID
        AV9lngTest = lngTestID

        ' Initialize private order strings.
        Me.orderString = GetOrderString(Me.Order, True)
        Me.reverseOrderString = GetOrderString(Me.Order, False)
        ' ------ start loop for all rows in the table
        Try
            ' For example startRow 20 and maxRows 10 return rows 21 to 30 of the ordered result; a
            ' negative maxRows falls back to the unpaged query.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0
    End Function

    Public Overridable Overloads Function GetRecordCount(ByVal lngSpoolID As Int64, ByVal lngTestID As Int64) As Integer Implements IavwSpoolTestsDataAdapter.GetRecordCount
        Try
            Initialize()
            Me.SetFillParameters(lngSpoolID, lngTestID)
            ' Cleanup in the Finally block runs even when the count query throws.
            Return GetInternalRecordCount(lngSpoolID, lngTestID)
        Finally
            Cleanup()
        End Try
    End Function

    Private Function GetInternalRecordCount(ByVal lngSpoolID As Int64, ByVal lngTestID As Int64) As Integer
        Dim strWhereString As String
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)


        ' The same conditions as the fill query, Filter included.
        strWhereString = " WHERE " + Me.filterString + "  (TM1.[TestID] = @lngTestID) AND (TM1.[SpoolID] = @lngSpoolID)"
        ' Only the count is selected, so Order has no effect here, while Filter does.
        scmdbuf = "SELECT COUNT(*) FROM [aSpoolTests] TM1" + strWhereString + "  "

        cmaSpoolTestsSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Parameters are added only when the command has none, so a command that already carries
        ' them just gets new values; their order, TestID then SpoolID, must match the indexes
        ' passed to SetParameter.
        If cmaSpoolTestsSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolTestsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTestID", DbType.Int64))
            cmaSpoolTestsSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSpoolID", DbType.Int64))
        End If

        ' fill parameters
        cmaSpoolTestsSelect1.SetParameter(0, lngTestID)
        cmaSpoolTestsSelect1.SetParameter(1, lngSpoolID)

        cmaSpoolTestsSelect1.ErrorMask = cmaSpoolTestsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.IgnoreDuplicated
        ' Executes SQL statement
        aSpoolTestsSelect1 = cmaSpoolTestsSelect1.FetchData()

        ' Copies data from DbAdapter cursor to Record Buffer
        If aSpoolTestsSelect1.IsDBNull(0) Then
            ' A NULL count is read as 0.
            m_RecordCount = 0
        Else
            m_RecordCount = aSpoolTestsSelect1.GetInt32(0)
        End If

        ' Closes cursor (ask the DB Layer for closing the object returned by FetchData method)
        aSpoolTestsSelect1.Close()

        ' The count also stays in m_RecordCount until the next Initialize resets it.
        Return m_RecordCount

    End Function

#End Region

#Region "Interface IIavwSpoolTestsDataAdapter"
    Public Overridable Overloads Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwSpoolTestsDataAdapter.Fill
        ' A typed set is filled directly; any other DataSet gets a fresh typed set that is filled
        ' and then merged into it, so the caller's own set receives the rows.
        avwSpoolTestsSet = TryCast(dataSet, avwSpoolTestsDataSet)
        If (Not avwSpoolTestsSet Is Nothing) Then
            ' Keys come from the fill parameter array, so an earlier keyed call or
            ' GetFillParameters must have set both values.
            Return Fill(avwSpoolTestsSet)
        End If

        avwSpoolTestsSet = New avwSpoolTestsDataSet()

        ' Calls FillSet
        Fill(avwSpoolTestsSet)

        ' Merges resulting DataSet with DataSet argument
        dataSet.Merge(avwSpoolTestsSet)

        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwSpoolTestsDataAdapter.FillPage
        ' Same routing as Fill(DataSet), with the paging arguments passed through unchanged.
        avwSpoolTestsSet = TryCast(dataSet, avwSpoolTestsDataSet)
        If (Not avwSpoolTestsSet Is Nothing) Then
            Return FillPage(avwSpoolTestsSet, startRow, maxRows)
        End If

        avwSpoolTestsSet = New avwSpoolTestsDataSet()

        ' Calls FillSet
        FillPage(avwSpoolTestsSet, startRow, maxRows)

        ' Merges resulting DataSet with DataSet argument
        dataSet.Merge(avwSpoolTestsSet)

        Return 0
    End Function

    ''' <summary>
    ''' Keys come from the fill parameter array, so SetFillParameters or GetFillParameters must have
    ''' run with both values set. Without the array or its values this throws an ArgumentException.
    ''' </summary>
    Public Overridable Overloads Function Fill(ByVal dataSet As avwSpoolTestsDataSet) As Integer Implements IavwSpoolTestsDataAdapter.Fill
        If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing) Then
            ' Values are read back through ToString and Long.Parse, so a value placed through
            ' GetFillParameters must be text or a number that parses as Int64, or parsing throws.
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString))
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

    Public Overridable Overloads Function FillPage(ByVal dataSet As avwSpoolTestsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwSpoolTestsDataAdapter.FillPage
        If (Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing) Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString), startRow, maxRows)
        Else
            Throw New System.ArgumentException()
        End If
        Return 0
    End Function

#End Region

    ''' <summary>
    ''' Created in the constructor and disposed by Cleanup after each fill or count call.
    ''' </summary>
    Private dsDefault As Deklarit.Data.DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As Deklarit.Data.ReadWriteConnection


    ' variables used for Fill Method  
    Private AV8lngSpoo As Long
    ''' <summary>
    ''' Key values bound by executePrivate; Fill and FillPage set them after Initialize has zeroed
    ''' them.
    ''' </summary>
    Private AV9lngTest As Long

    Private rowaSpoolTests As avwSpoolTestsDataSet.aSpoolTestsRow
    Private m_SpoolTestID As Long
    Private m_SpoolID As Long
    Private m_TestID As Long
    ''' <summary>
    ''' Null flags set by Db.GetInt64 for the matching value fields; a true flag stores DBNull in
    ''' the row instead of the value.
    ''' </summary>
    Private m__SpoolTestIDIsNull As Boolean
    Private m__SpoolIDIsNull As Boolean
    Private m__TestIDIsNull As Boolean
    ''' <summary>
    ''' SQL text of the command being built; it stays between calls until Initialize clears it.
    ''' </summary>
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    ' variables used for GetRecordCount Method  
    Private m_RecordCount As Integer

    ' cursor definitions

    Private cmaSpoolTestsSelect1 As Deklarit.Data.ReadWriteCommand
    Private aSpoolTestsSelect1 As IDataReader
    Private cmaSpoolTestsSelect2 As Deklarit.Data.ReadWriteCommand
    Private aSpoolTestsSelect2 As IDataReader


#Region "ResultSetcodes"

    'Executes SQL statement for each row in the ResultSet
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim nRow As Integer

        ' The key conditions are always appended, so the WHERE clause is never empty whatever
        ' Filter holds.
        m_WhereString = " WHERE " + Me.filterString + "  (TM1.[TestID] = @lngTestID) AND (TM1.[SpoolID] = @lngSpoolID)"
        ' Builds SQL statement
        ' Pagination using SQL Server 2005 (ANSI)
        If (maxRows >= 0) Then
            ' A first page uses TOP and later pages number rows with ROW_NUMBER; for startRow 0
            ' and maxRows 10 the query is SELECT TOP 10 with orderString appended.
            If (startRow = 0) Then
                ' The SELECT TOP statement will be used 
                scmdbuf = "SELECT TOP " + maxRows.ToString() + _
                                      "  TM1.[SpoolTestID], TM1.[SpoolID], TM1.[TestID]" + _
                                      "  FROM [aSpoolTests] TM1" + _
                                             m_WhereString + _
                                      "" + _
                                      Me.orderString + _
                                      ""
            Else
                ' ROW_NUMBER() OVER statement will be used
                ' The sWhereSep variable is set to ' WHERE ' when the where string is empty,
                ' and to ' AND ' otherwise
                If (String.Compare(m_WhereString.TrimEnd(CType(" ", Char())), CType("", String).TrimEnd(CType(" ", Char())), False, System.Globalization.CultureInfo.CurrentCulture) = 0) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' Rows are numbered in orderString's order, and ROW_NUMBER OVER needs that ORDER
                ' BY, so Order must not be empty here. For startRow 20 and maxRows 10 the outer
                ' query keeps DK_PAGENUM 21 to 30, and its own ORDER BY keeps page order.
                scmdbuf = " SELECT * FROM ( SELECT " + _
                                             " TM1.[SpoolTestID], TM1.[SpoolID], TM1.[TestID], ROW_NUMBER() OVER " + _
                                             " ( " + _
                                             Me.orderString + _
                                             " ) AS DK_PAGENUM  " + _
                                             " FROM [aSpoolTests] TM1 " + _
                                             m_WhereString + _
                                             " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + _
                                             (startRow + 1).ToString + _
                                             " AND " + _
                                             (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            'No pagination. Original select statement
            scmdbuf = "SELECT" + _
                " TM1.[SpoolTestID], TM1.[SpoolID], TM1.[TestID]" + _
                " FROM [aSpoolTests] TM1" + _
                        m_WhereString + _
                        "" + _
                        Me.orderString + _
                        " "
        End If
        ' Parameters are added only to a command without any, in TestID then SpoolID order,
        ' matching the SetParameter indexes below.
        cmaSpoolTestsSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmaSpoolTestsSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaSpoolTestsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngTestID", DbType.Int64))
            cmaSpoolTestsSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngSpoolID", DbType.Int64))
        End If

        ' fill parameters
        cmaSpoolTestsSelect2.SetParameter(0, AV9lngTest)
        cmaSpoolTestsSelect2.SetParameter(1, AV8lngSpoo)

        ' Executes SQL statement
        cmaSpoolTestsSelect2.ErrorMask = cmaSpoolTestsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.IgnoreDuplicated
        aSpoolTestsSelect2 = cmaSpoolTestsSelect2.FetchData()
        ' Copies data from DbAdapter cursor to ResultSet cursor
        nRow = 0
        ' The loop stops when the reader runs out or nRow reaches maxRows; with maxRows -1 nRow
        ' never equals it, so every row is read, and with 0 no row is read.
        While cmaSpoolTestsSelect2.HasMoreRows And (nRow <> maxRows)
            ' Copy the field in the cursor aSpoolTests to the 
            ' attributes of the record buffer
            m_SpoolTestID = dsDefault.Db.GetInt64(aSpoolTestsSelect2,0,m__SpoolTestIDIsNull)
            m_SpoolID = dsDefault.Db.GetInt64(aSpoolTestsSelect2,1,m__SpoolIDIsNull)
            m_TestID = dsDefault.Db.GetInt64(aSpoolTestsSelect2,2,m__TestIDIsNull)
            ' A new row is created for each reader row, filled column by column, then added.
            rowaSpoolTests = avwSpoolTestsSet.aSpoolTests.NewaSpoolTestsRow()

            ' Converts DbNull field objects to DBNull.Value
            rowaSpoolTests("SpoolTestID") = IIf(m__SpoolTestIDIsNull, System.Convert.DBNull, m_SpoolTestID)

            ' Converts DbNull field objects to DBNull.Value
            rowaSpoolTests("SpoolID") = IIf(m__SpoolIDIsNull, System.Convert.DBNull, m_SpoolID)

            ' Converts DbNull field objects to DBNull.Value
            rowaSpoolTests("TestID") = IIf(m__TestIDIsNull, System.Convert.DBNull, m_TestID)

            ' Adds row to DataTable
            AddRowAspooltests()
            nRow += 1
            ' Read advances the reader, and its result becomes the loop condition for the next
            ' pass.
            cmaSpoolTestsSelect2.HasMoreRows = aSpoolTestsSelect2.Read()
        End While

        ' Closes cursor (ask the DB Layer for closing the object returned by FetchData method)
        aSpoolTestsSelect2.Close()
        ' Cleanup disposes the data store here; Fill and FillPage call it again in their Finally
        ' blocks.
        Cleanup()

    End Sub


#End Region

#Region "InternalCodes"
    Protected Sub Cleanup()
        ' Disposes the data store that the constructor created and that all fill and count calls
        ' share.
        dsDefault.Dispose()
    End Sub


    ' ------------------------------------------------------
    ' AddRowAspooltests - Add row to DataTable
    ' ------------------------------------------------------
    Private Sub AddRowAspooltests()
        ' Adds row to DataTable
        avwSpoolTestsSet.aSpoolTests.AddaSpoolTestsRow(rowaSpoolTests)
        ' Signals that the data has already been saved
        rowaSpoolTests.AcceptChanges()
    End Sub

#Region "Filter"

    Public Property Filter() As String Implements IavwSpoolTestsDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            ' The queries splice the converted text after WHERE, while the getter returns the raw
            ' condition.
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property

#End Region

#Region "Order aspooltests"

    ' ------------------------------------------------------
    'Init_order_Aspooltests
    '
    '
    ' ------------------------------------------------------
    Private Sub Init_order_Aspooltests()
        ' Replaces any previous order list with the default one.
        Order = New ArrayList()
        ' Default sort is TestID ascending, then SpoolTestID ascending.
        Order.Add(New OrderAttribute(Attribute.TestID, True))
        Order.Add(New OrderAttribute(Attribute.SpoolTestID, True))
    End Sub

#End Region

#Region "EnumAttributeNames"

    ''' <summary>
    ''' Enum values serve as indexes into attributeNames, so the two must stay in the same order.
    ''' </summary>
    Public Enum Attribute
        SpoolTestID
        SpoolID
        TestID
    End Enum

    Private Shared attributeNames() As String = New String() { _
        "TM1.[SpoolTestID]", _
        "TM1.[SpoolID]", _
        "TM1.[TestID]" _
    }

#End Region

#Region "GetAttributeName"

    Public Shared Function GetAttributeName(ByVal attribute As avwSpoolTestsDataAdapter.Attribute) As String
        ' Indexes attributeNames by the enum's numeric value; a value outside the enum throws
        ' IndexOutOfRangeException.
        Return attributeNames(attribute)
    End Function

#End Region



#End Region

#Region "Inicializar"
    ''' <summary>
    ''' One ORDER BY entry holding a column and its direction; the column text is resolved from
    ''' attributeNames in the constructor, so later changes to OrderAttributeName do not update it.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Defaults the entry to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub
    End Class

    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance()
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

        ' Per-call state is reset here, which is why the fill methods assign their keys only after
        ' calling Initialize.
        AV8lngSpoo = 0
        AV9lngTest = 0
        scmdbuf = ""

        m_WhereString = ""

        m_RecordCount = 0


        sWhereSep = ""


        m__SpoolTestIDIsNull = False

        m_SpoolTestID = 0

        m__SpoolIDIsNull = False

        m_SpoolID = 0

        m__TestIDIsNull = False

        m_TestID = 0

        ' An explicitly set transaction wins. Otherwise the one stored in the thread's named data
        ' slot is used, which may be Nothing; it is read again on every call.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub
#End Region

End Class
