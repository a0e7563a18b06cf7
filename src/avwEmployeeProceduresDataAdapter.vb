' Reads employee procedure rows, joined with their contact and their procedure, from SQL Server
' into the aEmployeeProcedures table of a typed avwEmployeeProceduresDataSet. Rows can be limited
' to one contact ID and to a page of rows. The fills that take a contact ID, and GetRecordCount,
' first run Initialize to reset the working fields and pick up a transaction, then open a
' connection from the shared DataStore, build the SQL text, read through executePrivate or
' GetInternalRecordCount, and finish with Cleanup. The sort comes from the Order list of
' OrderAttribute objects, which GetOrderString turns into ORDER BY text just before each fill. The
' last contact ID is kept in the fill parameter so the overloads without one can reuse it.
Option Strict Off
Option Explicit On 

Imports Deklarit.Data
Imports Deklarit.Utils.ResourceManager
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Resources
Imports System.Threading

Public Class avwEmployeeProceduresDataAdapter
    Implements System.Data.IDataAdapter, IavwEmployeeProceduresDataAdapter

    'DA level variables
    Private avwEmployeeProceduresSet As avwEmployeeProceduresDataSet
    ''' <summary>
    ''' Transaction handed to DataStore.GetReadWriteConnection; it is set either by the caller
    ''' through Transaction or by Initialize from the thread's named data slot.
    ''' </summary>
    Private daCurrentTransaction As System.Data.IDbTransaction
    ''' <summary>
    ''' True while daCurrentTransaction came from the thread slot, so Initialize refreshes it on
    ''' every call; a caller-assigned transaction is kept instead.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' Created lazily by GetFillParameters with a single Int32 entry; its Value holds the contact
    ''' ID of the last fill and feeds the overloads that take no contact ID.
    ''' </summary>
    Private fillDataParameters() As System.Data.Common.DbParameter
    Private rowaEmployeeProcedures As avwEmployeeProceduresDataSet.aEmployeeProceduresRow

    ' Method variables
    Private AV8intCont As Integer
    Private m_RecordCount As Integer
    Private m_EmployeeProcedureID As Int64
    Private m_CompanyID As Int64
    Private m_ProcedureID As Int64
    Private m_ContactID As Int64
    Private scmdbuf As String
    Private sWhereString As String
    Private m_WhereString As String
    Private sDynOrderString As String
    Private sDynRevOrderString As String
    Private sWhereSep As String

    Private m_EmployeeProcedureExpireDate As DateTime

    ''' <summary>
    ''' Null flags filled ByRef by the dsDefault.Db getters for each column read; when a flag is
    ''' True the matching row column gets DBNull instead of the value in the m_ field.
    ''' </summary>
    Private m__EmployeeProcedureIDIsNull As Boolean
    Private m__ProcedureDescriptionIsNull As Boolean
    Private m__EmployeeProcedureExpireDateIsNull As Boolean
    Private m__EmployeeProcedureIsExpiredIsNull As Boolean
    Private m_EmployeeProcedureIsExpired As Boolean
    Private m__CompanyIDIsNull As Boolean
    Private m__ProcedureIDIsNull As Boolean
    Private m__ContactIDIsNull As Boolean
    Private m_ProcedureDescription As String

    ''' <summary>
    ''' Created once in the constructor and disposed by Cleanup at the end of each fill or count.
    ''' </summary>
    Private dsDefault As DataStore
    Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
    Private connDefault As ReadWriteConnection
    Private cmaEmployeeProceduresSelect1 As Deklarit.Data.ReadWriteCommand
    Private aEmployeeProceduresSelect1 As System.Data.IDataReader
    Private cmaEmployeeProceduresSelect2 As Deklarit.Data.ReadWriteCommand
    Private aEmployeeProceduresSelect2 As System.Data.IDataReader

    ''' <summary>
    ''' Values index attributeNames directly, so each member must keep the position of its SQL
    ''' column in that array.
    ''' </summary>
    Public Enum Attribute
        EmployeeProcedureID = 0
        ProcedureDescription = 1
        EmployeeProcedureExpireDate = 2
        EmployeeProcedureIsExpired = 3
        CompanyID = 4
        ProcedureID = 5
    End Enum

    ''' <summary>
    ''' SQL column for each Attribute in enum order; the TM1, T2 and T3 aliases match the joins
    ''' built in executePrivate, so these names fit only those queries.
    ''' </summary>
    Private Shared attributeNames() As String = New String() { _
            "TM1.[EmployeeProcedureID]", _
            "T3.[ProcedureDescription]", _
            "TM1.[EmployeeProcedureExpireDate]", _
            "TM1.[EmployeeProcedureIsExpired]", _
            "T2.[CompanyID]", _
            "TM1.[ProcedureID]"}

    '-------------------------------------------------------------------------------------------------------------

    Public Class OrderAttribute

        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String

        ''' <summary>
        ''' Resolves the SQL column at construction, so an Attribute value outside 0 to 5 fails here
        ''' with an index error rather than when the query runs.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

        ''' <summary>
        ''' Same as the two-argument form with ascending order.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
        End Sub

    End Class

    '-------------------------------------------------------------------------------------------------------------

    Public Sub New()
        MyBase.New()
        ' One DataStore per adapter, using SQL Server 2005 handling, the SqlClient provider, the
        ' configured connection string and the same slot name that Initialize reads transactions
        ' from.
        dsDefault = New DataStore(New SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Starts with an empty order list, so both order strings are empty and executePrivate
        ' falls back to EmployeeProcedureID where a query needs an order.
        Me.Init_order_Aemployeeprocedures()
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
    End Sub

    Public Property Transaction() As System.Data.IDbTransaction
        Get
            Return Me.daCurrentTransaction
        End Get
        Set(ByVal Value As System.Data.IDbTransaction)
            Me.daCurrentTransaction = Value
            ' Marks the transaction as caller-owned so Initialize no longer replaces it from the
            ' thread slot.
            m_TransactionFromSlot = False
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new list does not rebuild the order strings; Fill and FillPage rebuild them from
    ''' it before running the query.
    ''' </summary>
    Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Entries whose direction equals AscendingOrder are written plain and the others get DESC, so
    ''' passing False gives the reverse sort. Example: ProcedureID ascending then
    ''' EmployeeProcedureExpireDate descending, with True, gives " ORDER BY  TM1.[ProcedureID],
    ''' TM1.[EmployeeProcedureExpireDate] DESC"; with False the DESC moves to ProcedureID. An empty
    ''' list gives an empty string, and a Nothing list throws.
    ''' </summary>
    Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim strResult As String = ""
        Dim sSep As String = ""
        If ListOrder.Count > 0 Then
            sSep = " ORDER BY "
        End If
        For Each oatr As avwEmployeeProceduresDataAdapter.OrderAttribute In ListOrder
            If (oatr.OrderAttributeAscending = AscendingOrder) Then
                strResult = strResult & sSep & " " & oatr.OrderAttributeString
            Else
                strResult = strResult & sSep & " " & oatr.OrderAttributeString & " DESC"
            End If
            sSep = ", "
        Next
        Return strResult
    End Function


    'Interface property avwEmployeeProceduresDataSet.
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
            ' not implemented; always passthrough
        End Set

    End Property

    'Interface property avwEmployeeProceduresDataSet.
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
            ' not implemented; always ignores
        End Set
    End Property

    'Interface property avwEmployeeProceduresDataSet.
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' A new empty collection on every read, so mappings added to it are not kept.
            Return New System.Data.Common.DataTableMappingCollection
        End Get
    End Property

    'Interface method avwEmployeeProceduresDataSet.
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        ' The array holds one entry per table, copied from index 0.
        Dim tables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    'Interface method avwEmployeeProceduresDataSet.
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        ' avwEmployeeProceduress cannot be updated using a general dataset; use the specific typed data set or do programmatic assignments to columns
        Throw New System.InvalidOperationException()
    End Function

    'Interface method avwEmployeeProceduresDataSet.
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' Built once and cached; later calls return the same array, so the Value set by
        ' SetFillParameters survives between fills.
        If Me.fillDataParameters Is Nothing Then

            ' Create Parameters
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            ' Only the name and DbType are set; the Value stays empty until SetFillParameters
            ' runs, and that empty Value is what the parameterless Fill and FillPage check for.
            Dim paramintContactID As System.Data.Common.DbParameter = factory.CreateParameter()
            paramintContactID.ParameterName = "intContactID"
            paramintContactID.DbType = System.Data.DbType.Int32
            Me.fillDataParameters = New System.Data.Common.DbParameter() {paramintContactID}
        End If

        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal intContactID As Integer)
        If Me.fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        ' Stores the contact ID that Fill(dataSet) and FillPage(dataSet, startRow, maxRows) read
        ' back later.
        Me.fillDataParameters(0).Value = intContactID
    End Sub

    'Fill avwEmployeeProceduresDataSet
    Public Overridable Function Fill(ByVal dataSet As RalroLix.avwEmployeeProceduresDataSet, ByVal intContactID As Integer) As Integer Implements IavwEmployeeProceduresDataAdapter.Fill
        ' Initialize must run first: it resolves the transaction used for the connection on the
        ' next line and resets AV8intCont, which is then set from intContactID.
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        avwEmployeeProceduresSet = dataSet
        SetFillParameters(intContactID)
        AV8intCont = intContactID
        ' Rebuilt here so any change to Order since construction is applied to this query.
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            ' A negative maxRows makes executePrivate run the unpaged query and read every row.
            executePrivate(0, -1)
        Finally
            Cleanup()
        End Try

        ' Returns 0 whatever the number of rows loaded; callers needing a count use
        ' GetRecordCount.
        Return 0
    End Function

    'FillPage avwEmployeeProceduresDataSet
    Public Overridable Function FillPage(ByVal dataSet As RalroLix.avwEmployeeProceduresDataSet, ByVal intContactID As Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwEmployeeProceduresDataAdapter.FillPage
        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)
        avwEmployeeProceduresSet = dataSet
        SetFillParameters(intContactID)
        AV8intCont = intContactID
        orderString = GetOrderString(Me.Order, True)
        reverseOrderString = GetOrderString(Me.Order, False)
        Try
            ' Example: startRow 20 with maxRows 10 loads rows 21 to 30 of the sorted result, while
            ' startRow 0 uses SELECT TOP instead.
            executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try

        Return 0
    End Function

    'GetRecordCount avwEmployeeProceduresDataSet
    Public Overridable Function GetRecordCount(ByVal intContactID As Integer) As Integer Implements IavwEmployeeProceduresDataAdapter.GetRecordCount
        Dim nReturnValue As Integer

        Try
            Initialize()
            SetFillParameters(intContactID)
            ' The count uses the same joins and contact filter as executePrivate but ignores Order
            ' and paging.
            nReturnValue = GetInternalRecordCount(intContactID)
        Finally
            ' Cleanup runs even when the count query throws.
            Cleanup()
        End Try

        Return nReturnValue
    End Function

    Private Function GetInternalRecordCount(ByVal intContactID As Integer) As Integer
        connDefault = dsDefault.GetReadWriteConnection(Me.daCurrentTransaction)

        ' Uses the alias T1 where executePrivate uses TM1, so attributeNames cannot be used in
        ' this query.
        scmdbuf = "SELECT COUNT(*) FROM (([aEmployeeProcedures] T1" & _
                  " INNER JOIN [xContacts] T2 ON T2.[ContactID] = T1.[ContactID])" & _
                  " INNER JOIN [aProcedures] T3 ON T3.[ProcedureID] = T1.[ProcedureID])"

        sWhereString = ""
        ' A contact ID of 0 adds no condition and counts rows for all contacts.
        If (intContactID <> 0) Then
            ' sWhereString was just cleared, so this test is false and the condition is written
            ' without a leading and.
            If (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
                ' The ID is written into the SQL text itself, not bound through the fill
                ' parameter.
                sWhereString = sWhereString & " and (T1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(intContactID, 5, 0) & ")"
            Else
                sWhereString = sWhereString & " (T1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(intContactID, 5, 0) & ")"
            End If
        End If

        If (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If


        Me.cmaEmployeeProceduresSelect1 = connDefault.GetCommand(scmdbuf, False)
        Me.cmaEmployeeProceduresSelect1.ErrorMask = Me.cmaEmployeeProceduresSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsFound

        aEmployeeProceduresSelect1 = Me.cmaEmployeeProceduresSelect1.FetchData()

        ' COUNT(*) returns one row, and a DBNull in it is treated as 0.
        If (aEmployeeProceduresSelect1.IsDBNull(0)) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aEmployeeProceduresSelect1.GetInt32(0)
        End If

        aEmployeeProceduresSelect1.Close()

        Return m_RecordCount
    End Function

    ' This method is the old obsolete interface kept for upward compatibility only.
    'Fill avwEmployeeProceduresDataSet
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwEmployeeProceduresDataAdapter.Fill

        ' A typed set is filled directly, using the contact ID stored by an earlier fill.
        avwEmployeeProceduresSet = TryCast(dataSet, avwEmployeeProceduresDataSet)

        If (Not avwEmployeeProceduresSet Is Nothing) Then
            Return Fill(avwEmployeeProceduresSet)
        Else
            ' Any other DataSet gets its rows through a fresh typed set that is filled and then
            ' merged into the caller's set with DataSet.Merge.
            avwEmployeeProceduresSet = New avwEmployeeProceduresDataSet()
            ' The typed argument selects the typed overload, which throws ArgumentException if no
            ' contact ID was stored yet.
            Fill(avwEmployeeProceduresSet)
            dataSet.Merge(avwEmployeeProceduresSet)
            Return 0
        End If
    End Function

    ' This method is the old obsolete interface kept for upward compatibility only.
    'FillPage avwEmployeeProceduresDataSet
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwEmployeeProceduresDataAdapter.FillPage
        avwEmployeeProceduresSet = TryCast(dataSet, avwEmployeeProceduresDataSet)

        If (Not avwEmployeeProceduresSet Is Nothing) Then
            ' A typed set is paged directly, using the stored contact ID; other sets go through a
            ' fresh typed set that is then merged.
            Return FillPage(avwEmployeeProceduresSet, startRow, maxRows)
        Else
            avwEmployeeProceduresSet = New avwEmployeeProceduresDataSet()
            FillPage(avwEmployeeProceduresSet, startRow, maxRows)
            dataSet.Merge(avwEmployeeProceduresSet)
            Return 0
        End If
    End Function

    'Fill avwEmployeeProceduresDataSet
    Public Overridable Function Fill(ByVal dataSet As RalroLix.avwEmployeeProceduresDataSet) As Integer Implements IavwEmployeeProceduresDataAdapter.Fill

        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            ' Filling without a contact ID reuses the value held in the stored fill parameter.
            ' ArgumentException is thrown when the parameters were never created or have no Value.
            Fill(dataSet, Int32.Parse(Me.fillDataParameters(0).Value.ToString()))
        Else
            Throw New ArgumentException()
        End If

        Return 0
    End Function

    'FillPage avwEmployeeProceduresDataSet
    Public Overridable Function FillPage(ByVal dataSet As RalroLix.avwEmployeeProceduresDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwEmployeeProceduresDataAdapter.FillPage

        ' Same rule as Fill(dataSet): the stored contact ID is parsed back from the parameter's
        ' Value, and ArgumentException follows if none was stored.
        If Not Me.fillDataParameters Is Nothing AndAlso Not Me.fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, Int32.Parse(Me.fillDataParameters(0).Value.ToString()), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If

        Return 0
    End Function


    ''' <summary>
    ''' Builds the select for the current AV8intCont, order strings and paging arguments and appends
    ''' the rows to avwEmployeeProceduresSet; connDefault, AV8intCont, the order strings and the
    ''' target set must already be set by the caller.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        Dim counter As Integer

        m_WhereString = ""
        sWhereString = ""
        ' Same contact filter as GetInternalRecordCount, written with the TM1 alias of this query.
        If (AV8intCont <> 0) Then
            If (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
                sWhereString = sWhereString & " and (TM1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(AV8intCont, 5, 0) & ")"
            Else
                sWhereString = sWhereString & " (TM1.[ContactID] = " & Deklarit.Utils.StringUtil.Str(AV8intCont, 5, 0) & ")"
            End If
        End If

        If (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If

        sDynOrderString = ""
        sDynRevOrderString = ""
        ' Order text is copied only when Order produced a non-blank string; otherwise the paged
        ' queries below supply ORDER BY TM1.[EmployeeProcedureID].
        If (String.Compare(Me.orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
            sDynOrderString = sDynOrderString & (Me.orderString)
            sDynRevOrderString = sDynRevOrderString & (Me.reverseOrderString)
        End If

        sWhereSep = ""
        If (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0) Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If
        ' Three query shapes: a negative maxRows reads everything with the caller's order only,
        ' startRow 0 uses TOP, and any later page numbers the rows with ROW_NUMBER and keeps one
        ' range.
        If (maxRows >= 0) Then
            If (startRow = 0) Then
                ' Example: maxRows 25 gives SELECT TOP 25, and maxRows 0 returns no rows.
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[EmployeeProcedureID], T3.[ProcedureDescription], TM1.[EmployeeProcedureExpireDate], TM1.[EmployeeProcedureIsExpired], T2.[CompanyID], TM1.[ProcedureID], TM1.[ContactID] " & _
                      " FROM (([aEmployeeProcedures] TM1" & _
                      " INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" & _
                      " INNER JOIN [aProcedures] T3 ON T3.[ProcedureID] = TM1.[ProcedureID])" & _
                      m_WhereString & IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[EmployeeProcedureID] ", sDynOrderString)
            Else
                ' Example: startRow 20 with maxRows 10 keeps DK_PAGENUM 21 to 30; the numbering
                ' follows the caller's order or falls back to EmployeeProcedureID, and the outer
                ' query sorts by that number.
                scmdbuf = " SELECT * FROM ( " & _
                       "SELECT " & _
                       " TM1.[EmployeeProcedureID], T3.[ProcedureDescription], TM1.[EmployeeProcedureExpireDate], TM1.[EmployeeProcedureIsExpired], T2.[CompanyID], TM1.[ProcedureID], TM1.[ContactID], " & _
                       "ROW_NUMBER() OVER  ( " & IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[EmployeeProcedureID] ", sDynOrderString) & " ) AS DK_PAGENUM  " & _
                       " FROM (([aEmployeeProcedures] TM1" & _
                      " INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" & _
                      " INNER JOIN [aProcedures] T3 ON T3.[ProcedureID] = TM1.[ProcedureID]) " & _
                      m_WhereString & _
                      " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & " AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
            End If
        Else
            ' No ORDER BY is added unless Order is set, so the row order is then left to the
            ' server.
            scmdbuf = "SELECT TM1.[EmployeeProcedureID], T3.[ProcedureDescription], TM1.[EmployeeProcedureExpireDate], TM1.[EmployeeProcedureIsExpired], T2.[CompanyID], TM1.[ProcedureID], TM1.[ContactID]" & _
                  " FROM (([aEmployeeProcedures] TM1" & _
                  " INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" & _
                  " INNER JOIN [aProcedures] T3 ON T3.[ProcedureID] = TM1.[ProcedureID])" & m_WhereString & sDynOrderString
        End If

        Me.cmaEmployeeProceduresSelect2 = connDefault.GetCommand(scmdbuf, False)
        Me.cmaEmployeeProceduresSelect2.ErrorMask = Me.cmaEmployeeProceduresSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsFound

        aEmployeeProceduresSelect2 = Me.cmaEmployeeProceduresSelect2.FetchData()

        counter = 0

        ' counter never equals a negative maxRows, so the unpaged query reads until the reader is
        ' exhausted; a positive maxRows also caps the rows taken from a page.
        While (Me.cmaEmployeeProceduresSelect2.HasMoreRows AndAlso counter <> maxRows)
            ' Columns are read by ordinal, so these indexes must follow the column order of every
            ' SELECT above.
            m_EmployeeProcedureID = dsDefault.Db.GetInt64(Me.aEmployeeProceduresSelect2, 0, m__EmployeeProcedureIDIsNull)
            m_ProcedureDescription = dsDefault.Db.GetString(Me.aEmployeeProceduresSelect2, 1, m__ProcedureDescriptionIsNull)
            m_EmployeeProcedureExpireDate = dsDefault.Db.GetDateTime(Me.aEmployeeProceduresSelect2, 2, m__EmployeeProcedureExpireDateIsNull)
            m_EmployeeProcedureIsExpired = dsDefault.Db.GetBoolean(Me.aEmployeeProceduresSelect2, 3, m__EmployeeProcedureIsExpiredIsNull)
            m_CompanyID = dsDefault.Db.GetInt64(Me.aEmployeeProceduresSelect2, 4, m__CompanyIDIsNull)
            m_ProcedureID = dsDefault.Db.GetInt64(Me.aEmployeeProceduresSelect2, 5, m__ProcedureIDIsNull)
            ' ContactID is read, but no column of the new row is set from it.
            m_ContactID = dsDefault.Db.GetInt64(Me.aEmployeeProceduresSelect2, 6, Me.m__ContactIDIsNull)


            m_CompanyID = dsDefault.Db.GetInt64(Me.aEmployeeProceduresSelect2, 4, m__CompanyIDIsNull)
            m_ProcedureDescription = dsDefault.Db.GetString(Me.aEmployeeProceduresSelect2, 1, m__ProcedureDescriptionIsNull)
            ' Each value goes in as DBNull when its null flag is set, otherwise as the value just
            ' read.
            rowaEmployeeProcedures = avwEmployeeProceduresSet.aEmployeeProcedures.NewaEmployeeProceduresRow()
            rowaEmployeeProcedures.Item("EmployeeProcedureID") = IIf(m__EmployeeProcedureIDIsNull, Convert.DBNull, m_EmployeeProcedureID)
            rowaEmployeeProcedures.Item("ProcedureDescription") = IIf(m__ProcedureDescriptionIsNull, Convert.DBNull, m_ProcedureDescription)
            rowaEmployeeProcedures.Item("EmployeeProcedureExpireDate") = IIf(m__EmployeeProcedureExpireDateIsNull, Convert.DBNull, m_EmployeeProcedureExpireDate)
            rowaEmployeeProcedures.Item("EmployeeProcedureIsExpired") = IIf(m__EmployeeProcedureIsExpiredIsNull, Convert.DBNull, m_EmployeeProcedureIsExpired)
            rowaEmployeeProcedures.Item("CompanyID") = IIf(m__CompanyIDIsNull, Convert.DBNull, m_CompanyID)
            rowaEmployeeProcedures.Item("ProcedureID") = IIf(m__ProcedureIDIsNull, Convert.DBNull, m_ProcedureID)


            AddRowAemployeeprocedures()
            counter = counter + 1
            ' Advances the reader and refreshes HasMoreRows, which ends the loop after the last
            ' row.
            Me.cmaEmployeeProceduresSelect2.HasMoreRows = aEmployeeProceduresSelect2.Read
        End While

        aEmployeeProceduresSelect2.Close()
        ' Disposes the DataStore here as well; Fill and FillPage also call Cleanup in their
        ' Finally blocks.
        Cleanup()
    End Sub

    Protected Sub Cleanup()
        ' Runs from each public fill and count call, including when the query throws.
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAemployeeprocedures()
        avwEmployeeProceduresSet.aEmployeeProcedures.AddaEmployeeProceduresRow(rowaEmployeeProcedures)
        ' Marks the row Unchanged so the loaded rows do not show as pending inserts in the
        ' dataset.
        rowaEmployeeProcedures.AcceptChanges()
    End Sub

    Private Sub Init_order_Aemployeeprocedures()
        Me.Order = New ArrayList()
    End Sub

    ''' <summary>
    ''' Returns the SQL column text for an Attribute, which carries the TM1, T2 or T3 alias of the
    ''' executePrivate queries.
    ''' </summary>
    Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(attribute)
    End Function

    ' Initialize the class's data structures.
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", _
            System.Reflection.Assembly.GetExecutingAssembly())
        ' Resets every working field so values from a previous call do not carry into the next
        ' query or row.
        AV8intCont = 0
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""
        m__EmployeeProcedureIDIsNull = False
        m_EmployeeProcedureID = 0
        m__ProcedureDescriptionIsNull = False
        m_ProcedureDescription = ""
        m__EmployeeProcedureExpireDateIsNull = False
        m_EmployeeProcedureExpireDate = Nothing
        m__EmployeeProcedureIsExpiredIsNull = False
        m_EmployeeProcedureIsExpired = False
        m__CompanyIDIsNull = False
        m_CompanyID = 0
        m__ProcedureIDIsNull = False
        m_ProcedureID = 0
        m__ContactIDIsNull = False
        m_ContactID = 0


        ' Use the current thread's active transaction, if none is set.
        If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
            ' Refetched on each call while it came from the slot, so a transaction begun on this
            ' thread after an earlier fill is picked up; an empty slot leaves Transaction as
            ' Nothing.
            Me.Transaction = DirectCast(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            ' Set after the property assignment, because that assignment itself clears the flag.
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
