' Reads the contacts linked to one user by joining aContactUserLnk to xContacts on ContactID and
' testing TM1.[UserID], either into a typed avwContactUserDataSet or through a live IDataReader.
' avwContactUserDataAdapter builds the SELECT from an optional Filter text and an Order list of
' OrderAttribute entries, runs it through a DataStore connection, and copies each fetched record
' into a new aContactUserLnk row; it can also count matches and page with TOP or ROW_NUMBER.
' avwContactUserDataReader builds the same query and returns the open reader, which stays open
' until Close or Dispose. Both classes take the ambient transaction from a named thread data slot
' unless one was assigned through Transaction. Each fill or open rebuilds its order strings from
' Order, so changes to Order apply to the next call.
Option Strict Off

Imports System.Text
Imports System.Data.SqlTypes
Imports System.Data.Common
Imports Microsoft.VisualBasic.DateAndTime
Imports Deklarit.Data
Imports Deklarit.Utils

''' <summary>
''' Read-only adapter whose query text, user id and current record values sit in instance fields
''' that each fill overwrites.
''' </summary>
Public Class avwContactUserDataAdapter

	Implements System.Data.IDataAdapter, IavwContactUserDataAdapter

	' Members of the avwContactUserDataAdapter class.

	#Region "Simple member declarations."

	''' <summary>
	''' Target of the current fill; the Fill and FillPage overloads set it before executePrivate
	''' adds rows to its aContactUserLnk table.
	''' </summary>
	Private avwContactUserSet As avwContactUserDataSet

	#End Region

	#Region "Transaction"

	Private daCurrentTransaction As System.Data.IDbTransaction
	''' <summary>
	''' True when daCurrentTransaction was taken from the thread data slot by Initialize rather than
	''' assigned by a caller; while True, each Initialize fetches the slot again.
	''' </summary>
	Private m_TransactionFromSlot As Boolean

	Property Transaction() As System.Data.IDbTransaction

		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			' Assigning a transaction clears the flag, so Initialize keeps the caller's
			' transaction instead of replacing it from the slot.
			m_TransactionFromSlot = False
		End Set

	End Property

	#End Region

	#Region "Order implementation"

	''' <summary>
	''' List of OrderAttribute entries; the constructor seeds it with UserID ascending and each fill
	''' turns it into orderString and reverseOrderString.
	''' </summary>
	Private orderArray As System.Collections.ArrayList

	Public Property [Order]() As System.Collections.ArrayList
		Get
			Return orderArray
		End Get
		Set(ByVal Value As System.Collections.ArrayList)
			orderArray = Value
		End Set
	End Property

    ''' <summary>
    ''' Entries whose direction matches AscendingOrder are written plain and the rest get DESC, so
    ''' passing False flips every entry. With the default list (UserID ascending), True gives "
    ''' ORDER BY  TM1.[UserID]" and False gives " ORDER BY  TM1.[UserID] DESC"; an empty list gives
    ''' an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim ResultString As String = ""
		Dim sSep As String = ""
		If (ListOrder.Count > 0) Then
			sSep = " ORDER BY "
		End If
        For Each oAttribute As avwContactUserDataAdapter.OrderAttribute In ListOrder
            If (oAttribute.OrderAttributeAscending = AscendingOrder) Then
                ResultString += sSep + " " + oAttribute.OrderAttributeString
            Else
                ResultString += sSep + " " + oAttribute.OrderAttributeString + " DESC"
			End If
			' After the first entry the separator becomes a comma, e.g. LastName ascending then
			' FirstName descending with True yields " ORDER BY  T2.[ContactLastName],
			' T2.[ContactFirstName] DESC".
			sSep = ", "
		Next
		Return ResultString
	End Function

	#End Region

    ''' <summary>
    ''' Always reports Passthrough and ignores assignments; MissingSchemaAction below behaves the
    ''' same way with Ignore.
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
    ''' Each read returns a new, empty collection, so mappings added to it are not kept.
    ''' </summary>
    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As New DataTableMappingCollection
			Return mappings
		End Get
    End Property

    ''' <summary>
    ''' Returns the tables already in dataSet as an array, in their collection order; nothing is
    ''' added to the DataSet.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
    End Function

    ''' <summary>
    ''' Always throws, so this adapter only reads.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New System.InvalidOperationException

    End Function

	#Region "Private Members for fill"

    ''' <summary>
    ''' Lazily built one-element array holding the user-id parameter; its Value is the id of the
    ''' last Fill, FillPage or GetRecordCount, which the parameterless overloads read back.
    ''' </summary>
    Private fillDataParameters() As DbParameter
    ''' <summary>
    ''' Row being built for the current record in executePrivate before AddRowAcontactuserlnk adds
    ''' it.
    ''' </summary>
    Private rowaContactUserLnk As avwContactUserDataSet.aContactUserLnkRow

	#End Region

    ''' <summary>
    ''' Creates the single Int64 parameter named lngUserID through the SqlClient provider factory on
    ''' the first call and returns the cached array afterwards, so a Value set later stays in place.
    ''' </summary>
    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        If (fillDataParameters Is Nothing) Then
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim oParm As DbParameter
            oParm = factory.CreateParameter
            oParm.ParameterName = "lngUserID"
            oParm.DbType = DbType.Int64
            fillDataParameters = New System.Data.Common.DbParameter() {oParm}
        End If
        Return fillDataParameters
    End Function

    Private Sub SetFillParameters(ByVal lngUserID As Long)

        If (fillDataParameters Is Nothing) Then
            GetFillParameters()
        End If
        ' Stores the id in slot 0 so later parameterless Fill or FillPage calls can reuse it.
        fillDataParameters(0).Value = lngUserID

    End Sub
    Public Overloads Overridable Function Fill(ByVal dataSet As avwContactUserDataSet, ByVal lngUserID As Long) As Integer Implements IavwContactUserDataAdapter.Fill
        ' Initialize must run first: it resets the per-fill fields and may pick up the thread-slot
        ' transaction that the connection is then opened with.
        Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwContactUserSet = dataSet
		SetFillParameters(lngUserID)
		' executePrivate binds AV8lngUser, not the fill parameter, to @lngUserID.
		AV8lngUser = lngUserID
        ' Order strings are rebuilt on every call, so edits to Order after construction take
        ' effect here.
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
		Try
			' startRow 0 and maxRows -1 select the unpaged query and read every row.
			executePrivate(0, -1)
		Finally
			' Runs even when executePrivate throws, disposing dsDefault.
			Cleanup()
		End Try

		' Returns 0 whatever number of rows was added.
		Return 0

	End Function

	''' <summary>
	''' Same steps as Fill but passes the page window: startRow is zero-based and maxRows is the
	''' page size.
	''' </summary>
	Public Overloads Overridable Function FillPage(ByVal dataSet As avwContactUserDataSet, ByVal lngUserID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwContactUserDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		avwContactUserSet = dataSet
		SetFillParameters(lngUserID)
		AV8lngUser = lngUserID
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try
		Return 0
	End Function

	''' <summary>
	''' The count uses the same Filter and user condition as Fill.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal lngUserID As Long) As Integer Implements IavwContactUserDataAdapter.GetRecordCount
		Dim nRecordCount As Integer
		Try
			Initialize()
			' Also records the id in the fill parameter, so a following parameterless Fill targets
			' this user.
			SetFillParameters(lngUserID)
			nRecordCount = GetInternalRecordCount(lngUserID)
		Finally
			Cleanup()
		End Try
		Return nRecordCount
	End Function

	''' <summary>
	''' Counts rows with the same join and WHERE text as executePrivate, filterString included, but
	''' without ORDER BY; a NULL count is reported as 0.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal lngUserID As Long) As Integer

		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
		' filterString is placed verbatim between WHERE and the user-id test; if Filter was never
		' set it is Nothing, which VB string concatenation treats as empty.
		Dim sWhereCount As String = " WHERE " + filterString + "  TM1.[UserID] = @lngUserID"
		scmdbuf = "SELECT COUNT(*) FROM ([aContactUserLnk] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" + sWhereCount + "  "
        cmaContactUserLnkSelect1 = connDefault.GetCommand(scmdbuf, False)
        ' Adds @lngUserID only when the command has no parameters yet, so a command that already
        ' carries it is not given a second one.
        If cmaContactUserLnkSelect1.IDbCommand.Parameters.Count = 0 Then
            cmaContactUserLnkSelect1.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngUserID", DbType.Int64))
        End If
		cmaContactUserLnkSelect1.SetParameter(0, lngUserID)
		cmaContactUserLnkSelect1.ErrorMask = cmaContactUserLnkSelect1.ErrorMask Or ErrorMask.NoDataFound
        aContactUserLnkSelect1 = cmaContactUserLnkSelect1.FetchData()
		If aContactUserLnkSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aContactUserLnkSelect1.GetInt32(0)
		End If
		' The reader is closed before returning; the count is also left in m_RecordCount.
		aContactUserLnkSelect1.Close()
		Return m_RecordCount

    End Function

    ''' <summary>
    ''' Typed sets are filled directly; any other DataSet gets a fresh avwContactUserDataSet whose
    ''' tables are then merged into it. Both paths reuse the id stored in the fill parameter and
    ''' throw ArgumentException if none was set.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwContactUserDataAdapter.Fill
        avwContactUserSet = TryCast(dataSet, avwContactUserDataSet)
        If Not avwContactUserSet Is Nothing Then  ' typed DataSet is used
            Return Fill(avwContactUserSet)
        Else
            avwContactUserSet = New avwContactUserDataSet
            Fill(avwContactUserSet)
            ' Merge copies the filled typed tables into the caller's set; this branch also returns
            ' 0.
            dataSet.Merge(avwContactUserSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Untyped counterpart of the paged fill, following the same typed-or-merge rule as
    ''' Fill(DataSet).
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwContactUserDataAdapter.FillPage
        avwContactUserSet = TryCast(dataSet, avwContactUserDataSet)
        If Not avwContactUserSet Is Nothing Then  ' typed DataSet is used
            Return FillPage(avwContactUserSet, startRow, maxRows)
        Else
            avwContactUserSet = New avwContactUserDataSet
            FillPage(avwContactUserSet, startRow, maxRows)
            dataSet.Merge(avwContactUserSet)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Reuses the user id held in the fill parameter. It throws ArgumentException when no
    ''' parameters exist yet or their Value was never set. The Value's text is parsed as a Long.
    ''' </summary>
    Public Overloads Overridable Function Fill(ByVal dataSet As avwContactUserDataSet) As Integer Implements IavwContactUserDataAdapter.Fill
        If Not Me.fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
        Else
            Throw New ArgumentException
        End If
        Return 0

    End Function

    ''' <summary>
    ''' Paged form of the parameterless Fill: it needs the id left in the fill parameter by an
    ''' earlier call and throws ArgumentException otherwise.
    ''' </summary>
    Public Overloads Overridable Function FillPage(ByVal dataSet As avwContactUserDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwContactUserDataAdapter.FillPage
        If Not Me.fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Chooses among three queries by maxRows and startRow, reads up to maxRows records and copies
    ''' each into a new aContactUserLnk row. A negative maxRows means no limit: the plain query runs
    ''' and the loop's i &lt;&gt; maxRows test never stops it early. It ends by calling Cleanup.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' if this page is the first page, then execute a TOP query 
        ' otherwise, execute a ROW_NUMBER() query
        m_WhereString = " WHERE " + filterString + "  TM1.[UserID] = @lngUserID"
        If maxRows >= 0 Then
            ' First page example: startRow 0 and maxRows 10 give SELECT TOP 10 with the ORDER BY
            ' appended.
            If startRow = 0 Then
                scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[ContactUserID], TM1.[ContactID], T2.[ContactFirstName], T2.[ContactLastName], T2.[ContactEmail], T2.[ContactPhone1], T2.[ContactFax], T2.[ContactPosition], TM1.[UserID]  FROM ([aContactUserLnk] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" + m_WhereString + "" + orderString + ""
            Else
                ' this is not the first page, we need to verify if there is a filter already 
                ' with which to join with the new filter string
                ' we have: m_WhereString !!!!! DO NOT MOFDIFY IT 
                ' instead use a copy of it
                If String.Compare(m_WhereString.TrimEnd(" "c), String.Empty.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                    sWhereSep = " WHERE "
                Else
                    ' m_WhereString always begins with " WHERE " here, so the comparison above is
                    ' nonzero and this branch is the one taken.
                    sWhereSep = " AND "
                End If
                ' Later pages number rows with ROW_NUMBER over the same order and keep a window:
                ' startRow 20 and maxRows 10 give DK_PAGENUM BETWEEN 21 AND 30, returned in
                ' numbering order.
                scmdbuf = " SELECT * FROM ( " + _
                    "SELECT " + " TM1.[ContactUserID], TM1.[ContactID], T2.[ContactFirstName], T2.[ContactLastName], T2.[ContactEmail], T2.[ContactPhone1], T2.[ContactFax], T2.[ContactPosition], TM1.[UserID]" + _
                    ", ROW_NUMBER() OVER " + _
                    " ( " + orderString + " ) AS DK_PAGENUM " + _
                    "  FROM ([aContactUserLnk] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID]) " + m_WhereString + _
                    " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
            End If
        Else
            ' Negative maxRows: the unpaged query with filter and order.
            scmdbuf = "SELECT TM1.[ContactUserID], TM1.[ContactID], T2.[ContactFirstName], T2.[ContactLastName], T2.[ContactEmail], T2.[ContactPhone1], T2.[ContactFax], T2.[ContactPosition], TM1.[UserID] FROM ([aContactUserLnk] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" + m_WhereString + "" + orderString + " "
        End If
        cmaContactUserLnkSelect2 = connDefault.GetCommand(scmdbuf, False)
        If cmaContactUserLnkSelect2.IDbCommand.Parameters.Count = 0 Then
            cmaContactUserLnkSelect2.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngUserID", DbType.Int64))
        End If
        ' Binds the id saved by the calling Fill or FillPage.
        cmaContactUserLnkSelect2.SetParameter(0, AV8lngUser)
        cmaContactUserLnkSelect2.ErrorMask = cmaContactUserLnkSelect2.ErrorMask Or ErrorMask.NoDataFound
        aContactUserLnkSelect2 = cmaContactUserLnkSelect2.FetchData()
        Dim i As Integer
        i = 0
        ' HasMoreRows reflects the first row from FetchData; i counts rows added, so the loop
        ' stops at maxRows, or at the end of the data when maxRows is -1.
        While cmaContactUserLnkSelect2.HasMoreRows And i <> maxRows

            ' Ordinals follow the SELECT list (0 is ContactUserID); each Get call also sets the
            ' matching IsNull flag used below.
            m_ContactID = dsDefault.Db.GetInt64(aContactUserLnkSelect2, 1, m__ContactIDIsNull)
            m_ContactFirstName = dsDefault.Db.GetString(aContactUserLnkSelect2, 2, m__ContactFirstNameIsNull)
            m_ContactLastName = dsDefault.Db.GetString(aContactUserLnkSelect2, 3, m__ContactLastNameIsNull)
            m_ContactEmail = dsDefault.Db.GetString(aContactUserLnkSelect2, 4, m__ContactEmailIsNull)
            m_ContactPhone1 = dsDefault.Db.GetString(aContactUserLnkSelect2, 5, m__ContactPhone1IsNull)
            m_ContactFax = dsDefault.Db.GetString(aContactUserLnkSelect2, 6, m__ContactFaxIsNull)
            m_ContactPosition = dsDefault.Db.GetString(aContactUserLnkSelect2, 7, m__ContactPositionIsNull)
            m_UserID = dsDefault.Db.GetInt64(aContactUserLnkSelect2, 8, m__UserIDIsNull)
            m_ContactFirstName = dsDefault.Db.GetString(aContactUserLnkSelect2, 2, m__ContactFirstNameIsNull)
            m_ContactLastName = dsDefault.Db.GetString(aContactUserLnkSelect2, 3, m__ContactLastNameIsNull)
            m_ContactEmail = dsDefault.Db.GetString(aContactUserLnkSelect2, 4, m__ContactEmailIsNull)
            m_ContactPhone1 = dsDefault.Db.GetString(aContactUserLnkSelect2, 5, m__ContactPhone1IsNull)
            m_ContactFax = dsDefault.Db.GetString(aContactUserLnkSelect2, 6, m__ContactFaxIsNull)
            m_ContactPosition = dsDefault.Db.GetString(aContactUserLnkSelect2, 7, m__ContactPositionIsNull)

            rowaContactUserLnk = avwContactUserSet.aContactUserLnk.NewaContactUserLnkRow()
            ' A NULL column is stored as DBNull, otherwise the value read above; the row is filled
            ' by column name.
            rowaContactUserLnk("ContactID") = IIf(m__ContactIDIsNull, System.Convert.DBNull, m_ContactID)
            rowaContactUserLnk("ContactFirstName") = IIf(m__ContactFirstNameIsNull, System.Convert.DBNull, m_ContactFirstName)
            rowaContactUserLnk("ContactLastName") = IIf(m__ContactLastNameIsNull, System.Convert.DBNull, m_ContactLastName)
            rowaContactUserLnk("ContactEmail") = IIf(m__ContactEmailIsNull, System.Convert.DBNull, m_ContactEmail)
            rowaContactUserLnk("ContactPhone1") = IIf(m__ContactPhone1IsNull, System.Convert.DBNull, m_ContactPhone1)
            rowaContactUserLnk("ContactFax") = IIf(m__ContactFaxIsNull, System.Convert.DBNull, m_ContactFax)
            rowaContactUserLnk("ContactPosition") = IIf(m__ContactPositionIsNull, System.Convert.DBNull, m_ContactPosition)
            AddRowAcontactuserlnk()
            i = i + 1
            ' Advances the reader; False ends the loop after the last row.
            cmaContactUserLnkSelect2.HasMoreRows = aContactUserLnkSelect2.Read()
        End While
        aContactUserLnkSelect2.Close()
        ' Disposes dsDefault here as well as in the caller's Finally block.
        Cleanup()
    End Sub

	#Region "Initialization"

	Private resourceManager As System.Resources.ResourceManager
    Private resourceManagerTables As System.Resources.ResourceManager
	#End Region

	#Region "Parameters"

    ''' <summary>
    ''' One DataStore per instance, built at construction with the SqlServer2005Handler, the
    ''' configured connection string and the transaction slot name; Cleanup disposes it after each
    ''' fill.
    ''' </summary>
    Private dsDefault As New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
	Private connDefault As ReadWriteConnection
	Private cmaContactUserLnkSelect1 As ReadWriteCommand
    Private aContactUserLnkSelect1 As System.Data.IDataReader
    Private cmaContactUserLnkSelect2 As ReadWriteCommand
    Private aContactUserLnkSelect2 As System.Data.IDataReader
    ''' <summary>
    ''' Column text for each Attribute value, indexed by the enum's integer value, so its order must
    ''' match the Attribute enum: UserID (0) maps to TM1.[UserID] and ContactPosition (7) to
    ''' T2.[ContactPosition].
    ''' </summary>
    Private Shared attributeNames As String() = { _
        "TM1.[UserID]", _
        "TM1.[ContactID]", _
        "T2.[ContactFirstName]", _
        "T2.[ContactLastName]", _
        "T2.[ContactEmail]", _
        "T2.[ContactPhone1]", _
        "T2.[ContactFax]", _
        "T2.[ContactPosition]"}

    ''' <summary>
    ''' Seeds Order with UserID ascending and builds the initial order strings.
    ''' </summary>
    Public Sub New()
        Init_order_Acontactuserlnk()
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)
    End Sub
    ''' <summary>
    ''' One ORDER BY entry: the column as an Attribute, its direction, and the column text looked up
    ''' in attributeNames.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = avwContactUserDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
        ''' <summary>
        ''' The single-argument form defaults to ascending.
        ''' </summary>
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = avwContactUserDataAdapter.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    Public Enum Attribute
        UserID
        ContactID
        ContactFirstName
        ContactLastName
        ContactEmail
        ContactPhone1
        ContactFax
        ContactPosition
    End Enum
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' Keeps the caller's text in filterCondition and the form produced by
    ''' QueryHelper.AddFilterString in filterString, which the queries splice in ahead of the
    ''' user-id test.
    ''' </summary>
    Public Property Filter() As String Implements IavwContactUserDataAdapter.Filter
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    Private Sub Init_order_Acontactuserlnk()
        Order = New System.Collections.ArrayList()
        Dim oAttribute As OrderAttribute
        oAttribute = New OrderAttribute(Attribute.UserID, True)
        Order.Add(oAttribute)

    End Sub
    ''' <summary>
    ''' Returns the ORDER BY column text for an Attribute, the same lookup OrderAttribute performs.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
		Return avwContactUserDataAdapter.attributeNames(attribute)
	End Function

    Private AV8lngUser As Long
    Private scmdbuf As String
    Private m_WhereString As String
    Private m_RecordCount As Integer

    Private sWhereSep As String

    ''' <summary>
    ''' Each IsNull flag pairs with the value field below it and is set when that column is read;
    ''' together they hold the current record between reading and row building.
    ''' </summary>
    Private m__ContactIDIsNull As Boolean
    Private m_ContactID As Long

    Private m__ContactFirstNameIsNull As Boolean
    Private m_ContactFirstName As String

    Private m__ContactLastNameIsNull As Boolean
    Private m_ContactLastName As String

    Private m__ContactEmailIsNull As Boolean
    Private m_ContactEmail As String

    Private m__ContactPhone1IsNull As Boolean
    Private m_ContactPhone1 As String

    Private m__ContactFaxIsNull As Boolean
    Private m_ContactFax As String

    Private m__ContactPositionIsNull As Boolean
    Private m_ContactPosition As String

    Private m__UserIDIsNull As Boolean
	Private m_UserID As Long
	#End Region

	#Region "Initialize"

	''' <summary>
	''' Resets the per-call fields, then resolves the transaction.
	''' </summary>
	Private Sub Initialize()
		Me.resourceManager = Deklarit.Utils.ResourceManager.Instance
        Me.resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        AV8lngUser = 0
        scmdbuf = ""
        m_WhereString = ""

        m_RecordCount = 0

        sWhereSep = ""

        m__ContactIDIsNull = False
        m_ContactID = 0

        m__ContactFirstNameIsNull = False
        m_ContactFirstName = ""

        m__ContactLastNameIsNull = False
        m_ContactLastName = ""

        m__ContactEmailIsNull = False
        m_ContactEmail = ""

        m__ContactPhone1IsNull = False
        m_ContactPhone1 = ""

        m__ContactFaxIsNull = False
        m_ContactFax = ""

        m__ContactPositionIsNull = False
        m_ContactPosition = ""

        m__UserIDIsNull = False
        m_UserID = 0

        ' Reads the thread's named data slot when no transaction was assigned or the current one
        ' came from the slot; the Transaction setter clears the flag, so it is set back to True
        ' afterwards. An empty slot leaves Transaction as Nothing.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

	#End Region

	#Region " Cleanup "

    ''' <summary>
    ''' Disposes the shared DataStore; called from executePrivate and from the Finally blocks of
    ''' Fill, FillPage and GetRecordCount.
    ''' </summary>
    Protected Sub Cleanup()

        'dispose DataStores 
        dsDefault.Dispose()

    End Sub

	#End Region

    #Region " Row Adding "
    ''' <summary>
    ''' AcceptChanges leaves each filled row Unchanged rather than Added.
    ''' </summary>
    Private Sub AddRowAcontactuserlnk()
        avwContactUserSet.aContactUserLnk.AddaContactUserLnkRow(rowaContactUserLnk)
        rowaContactUserLnk.AcceptChanges()
    End Sub

    #End Region

End Class

''' <summary>
'''  avwContactUserDataReader Reader
''' </summary>
Public Class avwContactUserDataReader

	Implements System.IDisposable

	' Members of the avwContactUserDataReader class.

	#Region "Simple member declarations."

	#End Region

	#Region "Transaction"

	''' <summary>
	''' Transaction used to open the connection; assigning it through Transaction stops Initialize
	''' from replacing it with the thread-slot value.
	''' </summary>
	Private daCurrentTransaction As System.Data.IDbTransaction
	Private m_TransactionFromSlot As Boolean

	Property Transaction() As System.Data.IDbTransaction

		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set

	End Property

	#End Region

    ''' <summary>
    ''' Prepares for a new Open: it disposes any earlier reader, connection and DataStore, resets
    ''' the fields, rebuilds the order strings from Order and creates a fresh DataStore. m_Disposed
    ''' is cleared so the next Dispose does its work.
    ''' </summary>
    Private Sub init_reader()
        ' dsDefault is Nothing only before the first Open, so later calls close what the earlier
        ' Open left open.
        If Not dsDefault Is Nothing Then Dispose()
        Initialize()
        orderString = GetOrderString(Order, True)
        reverseOrderString = GetOrderString(Order, False)
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        m_Disposed = False
        m_Closed = True

    End Sub

	''' <summary>
	'''  avwContactUserDataReader constructor.
	''' </summary>
	Public Sub New()
		Init_order_Acontactuserlnk()
        Me.orderString = GetOrderString(Order, True)
        Me.reverseOrderString = GetOrderString(Order, False)
	End Sub

	''' <summary>
	'''  Open the reader.
	''' </summary>
	''' <param name="lngUserID">lngUserID method argument.</param>
	''' <returns>Returns the IDataReader to access the contents of the reader. The IDataReader can be cast to IDataReaderXXX for typed access.</returns>
	Public Function Open(ByVal lngUserID As Long) As System.Data.IDataReader
        init_reader()
        m_Closed = False
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        ' Same WHERE text as the adapter: filterString verbatim, then the user-id test.
        m_WhereString = " WHERE " + filterString + "  TM1.[UserID] = @lngUserID"
        scmdbuf = "SELECT TM1.[ContactUserID], TM1.[ContactID], T2.[ContactFirstName], T2.[ContactLastName], T2.[ContactEmail], T2.[ContactPhone1], T2.[ContactFax], T2.[ContactPosition], TM1.[UserID] FROM ([aContactUserLnk] TM1 INNER JOIN [xContacts] T2 ON T2.[ContactID] = TM1.[ContactID])" + m_WhereString + " " + orderString + "  "
        cmaContactUserLnkSelect3 = connDefault.GetCommand(scmdbuf, False)
        If cmaContactUserLnkSelect3.IDbCommand.Parameters.Count = 0 Then
            cmaContactUserLnkSelect3.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngUserID", DbType.Int64))
        End If
        cmaContactUserLnkSelect3.SetParameter(0, lngUserID)
        cmaContactUserLnkSelect3.ErrorMask = cmaContactUserLnkSelect3.ErrorMask Or ErrorMask.NoDataFound
        ' With no transaction, Configuration.ReaderCommandBehavior is used; inside a transaction
        ' the default behavior is used.
        aContactUserLnkSelect3 = cmaContactUserLnkSelect3.ExecuteReader(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default))
        ' The caller reads from this reader; the connection stays open until Close or Dispose.
        Return aContactUserLnkSelect3
    End Function
    ''' <summary>
    ''' Does its work once until init_reader resets m_Disposed; the nested Try/Finally blocks close
    ''' the reader, then the connection, then dispose the DataStore, each even if the step before
    ''' throws.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_Disposed Then
            m_Disposed = True
            Try
                If Not aContactUserLnkSelect3 Is Nothing Then aContactUserLnkSelect3.Close()
            Finally
                Try
                    If Not connDefault Is Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

	#Region "Order implementation"

    Private orderArray As System.Collections.ArrayList

    Public Property [Order]() As System.Collections.ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            orderArray = Value
        End Set
    End Property

    ''' <summary>
    ''' Same ORDER BY construction as the adapter's GetOrderString, using this class's
    ''' OrderAttribute.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As System.Collections.ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim ResultString As String = ""
		Dim sSep As String = ""
		If (ListOrder.Count > 0) Then
			sSep = " ORDER BY "
		End If
        For Each oAttribute As OrderAttribute In ListOrder
            If (oAttribute.OrderAttributeAscending = AscendingOrder) Then
                ResultString += sSep + " " + oAttribute.OrderAttributeString
            Else
                ResultString += sSep + " " + oAttribute.OrderAttributeString + " DESC"
			End If
			sSep = ", "
		Next
		Return ResultString
	End Function

	#End Region

    ''' <summary>
    ''' Mirrors the adapter's OrderAttribute but reads column text from this class's attributeNames.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = orderAttributeAscending
            Me.OrderAttributeString = avwContactUserDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
        Public Sub New(ByVal orderAttributeName As Attribute)
            Me.OrderAttributeName = orderAttributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = avwContactUserDataReader.attributeNames(Me.OrderAttributeName)
        End Sub
    End Class
    Public Enum Attribute
        UserID
        ContactID
        ContactFirstName
        ContactLastName
        ContactEmail
        ContactPhone1
        ContactFax
        ContactPosition
    End Enum
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String
    ''' <summary>
    ''' Takes effect on the next Open, which splices filterString ahead of the user-id test.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return filterCondition
        End Get
        Set(ByVal Value As String)
            filterCondition = Value
            filterString = QueryHelper.AddFilterString(filterCondition)
        End Set
    End Property
    ''' <summary>
    ''' Default order for the reader is UserID ascending.
    ''' </summary>
    Private Sub Init_order_Acontactuserlnk()
        Order = New System.Collections.ArrayList()
        Dim oAttribute As OrderAttribute
        oAttribute = New OrderAttribute(Attribute.UserID, True)
        Order.Add(oAttribute)

    End Sub
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return avwContactUserDataReader.attributeNames(attribute)
    End Function


    Private scmdbuf As String
    Private m_WhereString As String
    ''' <summary>
    ''' m_Disposed guards Dispose; m_Closed is set True by init_reader and False by Open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

    ''' <summary>
    ''' Resets state and resolves the transaction the same way as the adapter's Initialize.
    ''' </summary>
    Private Sub Initialize()
        m_Disposed = False
        m_Closed = False
        scmdbuf = ""
        m_WhereString = ""

        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

	#Region " Cleanup "

    ''' <summary>
    ''' The check is needed because dsDefault stays Nothing until the first Open.
    ''' </summary>
    Protected Sub Cleanup()

        'dispose DataStores 
        If Not dsDefault Is Nothing Then dsDefault.Dispose()

    End Sub

    #End Region

	#Region "Parameters"

	''' <summary>
	''' Created anew by each init_reader rather than at construction.
	''' </summary>
	Private dsDefault As DataStore
	Private connDefault As ReadWriteConnection
	Private cmaContactUserLnkSelect3 As ReadWriteCommand
    Private aContactUserLnkSelect3 As System.Data.IDataReader
    ''' <summary>
    ''' Indexed by Attribute value, in the same order as the enum.
    ''' </summary>
    Private Shared attributeNames As String() = {"TM1.[UserID]", "TM1.[ContactID]", "T2.[ContactFirstName]", "T2.[ContactLastName]", "T2.[ContactEmail]", "T2.[ContactPhone1]", "T2.[ContactFax]", "T2.[ContactPosition]"}


	#End Region

End Class
