' Reads the job detail rows for one job ID, from aJobs joined to xCompanies, into the aJobs table
' of an avwJobDetailsDataSet through a read-only IDataAdapter. Fill, FillPage and GetRecordCount
' each run Initialize first, which clears per-call state and resolves the transaction, and then
' open a connection on that transaction and bind the job ID. The fill paths also rebuild the ORDER
' BY text from Order and call executePrivate, which picks one of three SELECT forms from startRow
' and maxRows and copies each fetched row into the dataset. The count path calls
' GetInternalRecordCount instead. The parameterless Fill and FillPage overloads reuse the job ID
' kept in the fill parameter array by an earlier call.
Option Strict On
Imports Deklarit.Data
Imports System.Data
Imports Deklarit.Data.Configuration
Imports System.Collections
Imports System.Resources
Imports System.Reflection
Imports System.Data.SqlClient

Public Class avwJobDetailsDataAdapter
	Implements IDataAdapter, IavwJobDetailsDataAdapter

	''' <summary>
	''' Target dataset of the fill in progress; every Fill and FillPage overload replaces it, and
	''' executePrivate writes to it through AddRowAjobs.
	''' </summary>
	Private avwJobDetailsSet As avwJobDetailsDataSet
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True while Transaction holds the value Initialize took from the thread data slot; assigning
	''' Transaction from outside sets it back to False so that value is kept on later calls.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Public Property [Transaction]() As System.Data.IDbTransaction
		Get
			Return daCurrentTransaction
		End Get
		Set(ByVal Value As System.Data.IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

#Region " Private types "

	' order by
	Public Class OrderAttribute
		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String

		''' <summary>
		''' Caches the column expression for the attribute from attributeNames, so the attribute's
		''' numeric value must be a valid index into that array.
		''' </summary>
		Public Sub New(ByVal orderAttributeName As Attribute, ByVal orderAttributeAscending As Boolean)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = orderAttributeAscending
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub

		Public Sub New(ByVal orderAttributeName As Attribute)
			Me.OrderAttributeName = orderAttributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = attributeNames(Me.OrderAttributeName)
		End Sub
	End Class

#End Region

	''' <summary>
	''' Builds ORDER BY text from a list of OrderAttribute items, appending DESC to each item whose
	''' direction differs from AscendingOrder, so passing False reverses every direction. For JobID
	''' ascending then CompanyName descending, True gives " ORDER BY  TM1.[JobID],  T2.[CompanyName]
	''' DESC" and False gives " ORDER BY  TM1.[JobID] DESC,  T2.[CompanyName]"; an empty list gives
	''' an empty string.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim AttributeOrder As OrderAttribute
		Dim ReturnedOrderString As String = ""
		Dim Separator1 As String = ""
		Dim Separator2 As String
		If (ListOrder.Count > 0) Then
			Separator1 = " ORDER BY "
		End If

		' For Each converts each element to OrderAttribute, so any other kind of item in the list
		' throws InvalidCastException.
		For Each AttributeOrder In ListOrder
			If AttributeOrder.OrderAttributeAscending = AscendingOrder Then
				ReturnedOrderString &= Separator1 & " " & AttributeOrder.OrderAttributeString
			Else
				ReturnedOrderString &= Separator1 & " " & AttributeOrder.OrderAttributeString & " DESC"
			End If
			Separator1 = ", "
		Next
		Return ReturnedOrderString
	End Function

#Region " Hidden enums "

	' available attributes
	Public Enum Attribute
		''' <summary>
		''' The values double as indexes into attributeNames, so enum members and array entries must
		''' keep the same order and count.
		''' </summary>
		JobID = 0
		JobNumber
		JobDescription
		CompanyName
	End Enum

	''' <summary>
	''' The column expressions use the TM1 and T2 aliases that every query in this class gives to
	''' aJobs and xCompanies, so ORDER BY text built from them only fits those queries.
	''' </summary>
	Private ReadOnly Shared attributeNames() As String = { _
																	 "TM1.[JobID]", _
																 "TM1.[JobNumber]", _
																 "TM1.[JobDescription]", _
																 "T2.[CompanyName]"}

#End Region


    ''' <summary>
    ''' Creates the DataStore this instance uses for SQL Server through SqlClient, then sets the
    ''' default order of JobID ascending and builds the order strings from it.
    ''' </summary>
    Public Sub New()
		dsDefault = New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		Init_order_Ajobs()
		orderString = avwJobDetailsDataAdapter.GetOrderString(Me.Order, True)
		reverseOrderString = avwJobDetailsDataAdapter.GetOrderString(Me.Order, False)
    End Sub

#Region " Missing IDataAdapter members "
	''' <summary>
	''' The getter always reports Passthrough and the setter discards its value; MissingSchemaAction
	''' below behaves the same way with Ignore.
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
	''' Each read returns a new empty collection, so mappings added through this property are not
	''' kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim TableMappingColl As New System.Data.Common.DataTableMappingCollection
			Return TableMappingColl
		End Get
	End Property

#End Region 'Missing IDataAdapter members

#Region " Dummy FillSchema "
    ''' <summary>
    ''' Returns the dataset's existing tables without reading any schema from the database; for a
    ''' dataset with no tables the array bound is -1, which gives an empty array.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema

		' do nothing
		Dim tables(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(tables, 0)
		Return tables
	End Function
#End Region 'Dummy FillSchema

#Region " Dummy Update "
    ''' <summary>
    ''' The adapter only reads, so Update throws on every call.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update

		Throw New InvalidOperationException
	End Function
#End Region

#Region " Fill Parameters "
	' Parameters used in Fill method & paging (methods Fill & Fill page use this members, just like a static)
	Private fillDataParameters() As System.Data.Common.DbParameter
	''' <summary>
	''' Creates the single Int64 parameter lngJobID on first use and returns the same cached array
	''' after that. A Value set on it, by a caller or by SetFillParameters, is therefore what the
	''' parameterless Fill and FillPage overloads parse later.
	''' </summary>
	Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
		If fillDataParameters Is Nothing Then
			Dim factory As System.Data.Common.DbProviderFactory = System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient")

			Dim param1 As System.Data.Common.DbParameter = factory.CreateParameter
			param1.ParameterName = "lngJobID"
			param1.DbType = System.Data.DbType.Int64
			fillDataParameters = New System.Data.Common.DbParameter() {param1}
		End If
		Return fillDataParameters
	End Function
	Private Sub SetFillParameters(ByVal lngJobID As Long)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = lngJobID
	End Sub
#End Region

#Region " Fill method "

    Public Overridable Function Fill(ByVal dataSet As avwJobDetailsDataSet, ByVal lngJobID As Long) As Integer Implements IavwJobDetailsDataAdapter.Fill


		' Initialize must run before the job ID is stored below, because it resets AV8lngJobI to 0
		' and resolves the transaction the connection is opened with.
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
		avwJobDetailsSet = dataSet

		' SetFillParameters keeps the ID for the parameterless overloads; AV8lngJobI is the copy
		' that executePrivate binds to @lngJobID.
		SetFillParameters(lngJobID)

		' set the adapter parameters
		AV8lngJobI = lngJobID

		' set order strings for fills
		orderString = avwJobDetailsDataAdapter.GetOrderString(Me.Order, True)
		' Both order strings are rebuilt on every call, so changes made to the Order list after
		' construction take effect here.
		reverseOrderString = avwJobDetailsDataAdapter.GetOrderString(Me.Order, False)

		Try
			' A maxRows of -1 selects the unpaged query, and executePrivate's loop never stops on
			' the count, because count starts at 0 and only grows.
			executePrivate(0, -1)
		Finally
			Cleanup()
		End Try
		' Returns 0 whatever number of rows was added.
		Return 0
	End Function

#End Region

#Region " FillPage method "

    ''' <summary>
    ''' Runs the same steps as Fill, but passes startRow and maxRows through. A negative maxRows
    ''' reads every row, startRow 0 uses TOP, and any other start uses ROW_NUMBER paging.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwJobDetailsDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobDetailsDataAdapter.FillPage
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)
		avwJobDetailsSet = dataSet


		SetFillParameters(lngJobID)

		' set the adapter parameters
		AV8lngJobI = lngJobID

		' set order strings for fills
		orderString = avwJobDetailsDataAdapter.GetOrderString(Me.Order, True)
		reverseOrderString = avwJobDetailsDataAdapter.GetOrderString(Me.Order, False)

		Try
			executePrivate(startRow, maxRows)
		Finally
			Cleanup()
		End Try

		Return 0
	End Function
#End Region

#Region " GetRecordCount method "
    ''' <summary>
    ''' Counts the rows matching the same job ID and Filter as the fills; unlike them, it leaves the
    ''' order strings and the target dataset untouched.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngJobID As Long) As Integer Implements IavwJobDetailsDataAdapter.GetRecordCount

		Try
			Initialize()
			SetFillParameters(lngJobID)
			'execute private size
			Return (Me.GetInternalRecordCount(lngJobID))
		Finally
			cleanup()
		End Try
	End Function
    ''' <summary>
    ''' Counts only jobs that join to a row in xCompanies. The Filter property applies, as in Fill.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal lngJobID As Long) As Integer
		' Opens the connection on the transaction resolved by Initialize, which GetRecordCount
		' runs before this.
		connDefault = dsDefault.GetReadWriteConnection(Me.Transaction)

		Dim sWhereString As String
		' When Filter was never set, filterString is Nothing, which VB string concatenation treats
		' as empty, leaving only the job ID condition.
		sWhereString = " WHERE " + filterString + "  TM1.[JobID] = @lngJobID"

		scmdbuf = "SELECT COUNT(*) FROM ([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID])" + sWhereString + "  "

		'Create the command
		cmaJobsSelect1 = connDefault.GetCommand(scmdbuf, False)

		' set the SQL statement and add parameters if not yet added
		With cmaJobsSelect1
			If .IDbCommand.Parameters.Count = 0 Then
				.IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
			End If
			' set parameter values
			.SetParameter(0, lngJobID)
			.ErrorMask = .ErrorMask Or ErrorMask.NoRowsAffected
			aJobsSelect1 = cmaJobsSelect1.FetchData()
		End With

		' The first column is read without a Read call in this method, so the reader is taken as
		' already positioned on the COUNT row; a DBNull there is reported as 0.
		If aJobsSelect1.IsDBNull(0) Then
			m_RecordCount = 0
		Else
			m_RecordCount = aJobsSelect1.GetInt32(0)
		End If
		aJobsSelect1.Close()
		Return m_RecordCount

	End Function

#End Region

#Region " old Fill method "


    ''' <summary>
    ''' Fills a plain DataSet by filling a fresh typed dataset and merging it in; a typed dataset is
    ''' passed straight on. The inner call resolves to the avwJobDetailsDataSet overload rather than
    ''' back to this one, and both paths need a job ID stored by an earlier call.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwJobDetailsDataAdapter.Fill
		avwJobDetailsSet = TryCast(dataSet, avwJobDetailsDataSet)
		If avwJobDetailsSet Is Nothing Then
			avwJobDetailsSet = New avwJobDetailsDataSet
			Fill(avwJobDetailsSet)
			dataSet.Merge(avwJobDetailsSet)
			Return 0
		Else
			Return Fill(avwJobDetailsSet)
		End If
	End Function

    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobDetailsDataAdapter.FillPage

		avwJobDetailsSet = TryCast(dataSet, avwJobDetailsDataSet)
		If avwJobDetailsSet Is Nothing Then
			avwJobDetailsSet = New avwJobDetailsDataSet
			FillPage(avwJobDetailsSet, startRow, maxRows)
			dataSet.Merge(avwJobDetailsSet)
			Return 0
		Else
			Return FillPage(avwJobDetailsSet, startRow, maxRows)
		End If
	End Function

    ''' <summary>
    ''' Needs a job ID stored by an earlier call that set the fill parameters. Without one it throws
    ''' ArgumentException, also when the parameters were taken with no value set.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwJobDetailsDataSet) As Integer Implements IavwJobDetailsDataAdapter.Fill
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			' Long.Parse on the Value's text throws FormatException if a caller stored a
			' non-numeric Value in the parameter returned by GetFillParameters.
			Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()))
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function

    Public Overridable Function FillPage(ByVal dataSet As avwJobDetailsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobDetailsDataAdapter.FillPage
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing Then
			FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString()), startRow, maxRows)
		Else
			Throw New System.ArgumentException
		End If
		Return 0
	End Function
#End Region
    ' executePrivate: Performs the query that fills the result set
    Private m_RecordCount As Integer
    Private AV8lngJobI As Long
    ' Variables required only under certain conditions...
    Private scmdbuf As String
    Private m_WhereString As String
    Private sWhereSep As String

    ' Variables for temp storage of rowset
    ' Variables for columns fetched
	Private m__JobIDIsNull As Boolean
    ''' <summary>
    ''' Per-row buffers overwritten for each fetched row; the IsNull flags filled beside them decide
    ''' whether a column gets DBNull.
    ''' </summary>
    Private m_JobID As Long
    Private rowaJobs As avwJobDetailsDataSet.aJobsRow
	Private m__JobNumberIsNull As Boolean
	Private m_JobNumber As String
	Private m__JobDescriptionIsNull As Boolean
	Private m_JobDescription As String
	Private m__CompanyNameIsNull As Boolean
	Private m_CompanyName As String
	Private m__CompanyIDIsNull As Boolean
	Private m_CompanyID As Long

    Private dsDefault As DataStore
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

    Private connDefault As ReadWriteConnection

	' Each of the queries
    Private cmaJobsSelect1 As ReadWriteCommand
    Private aJobsSelect1 As IDataReader
    Private cmaJobsSelect2 As ReadWriteCommand
    Private aJobsSelect2 As IDataReader

    Public Overloads Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
        ' Generate the SELECT statement...
        ' scmdbuf contains SQL SELECT statement string
        ' Determine the WHERE clause...
        m_WhereString = " WHERE " + filterString + "  TM1.[JobID] = @lngJobID"

        ' Chooses one of three query forms: maxRows below 0 reads everything, maxRows with
        ' startRow 0 uses TOP, and any other case numbers the rows and cuts out a window. For
        ' example, startRow 0 with maxRows 10 gives SELECT TOP 10, while startRow 20 with maxRows
        ' 10 keeps row numbers 21 through 30.
        If (Not maxRows < 0) Then
            If (startRow = 0) Then
                Me.scmdbuf = "SELECT TOP " + maxRows.ToString() + "" + _
                      "  TM1.[JobID], " + _
                      "TM1.[JobNumber], " + _
                      "TM1.[JobDescription], " + _
                      "T2.[CompanyName], " + _
                      "TM1.[CompanyID] " + _
                      " FROM ([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID])" + _
                      m_WhereString + _
                      "" + _
                      orderString + _
                      ""
            Else
                If (m_WhereString.TrimEnd(CChar(" ")) = "".TrimEnd(CChar(" "))) Then
                    sWhereSep = " WHERE "
                Else
                    sWhereSep = " AND "
                End If
                ' The OVER clause of ROW_NUMBER takes the ORDER BY text in orderString, so the
                ' page window follows the Order list; numbering starts at 1, hence startRow + 1 as
                ' the first row kept.
                Me.scmdbuf = " SELECT * FROM ( SELECT " + _
                     " TM1.[JobID], " + _
                         "TM1.[JobNumber], " + _
                         "TM1.[JobDescription], " + _
                         "T2.[CompanyName], " + _
                         "TM1.[CompanyID], " + _
                         "ROW_NUMBER() OVER " + _
                         " ( " + _
                         orderString + _
                         " ) AS DK_PAGENUM  " + _
                         " FROM ([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID]) " + _
                         m_WhereString + _
                         " ) AS DK_PAGE " + _
                         "WHERE DK_PAGENUM " + _
                         "BETWEEN " + (startRow + 1).ToString() + " " + _
                         "AND " + (startRow + maxRows).ToString()
            End If
        Else
            Me.scmdbuf = "SELECT " + _
                  "TM1.[JobID], " + _
                  "TM1.[JobNumber], " + _
                  "TM1.[JobDescription], " + _
                  "T2.[CompanyName], " + _
                  "TM1.[CompanyID] " + _
                  "FROM ([aJobs] TM1 INNER JOIN [xCompanies] T2 ON T2.[CompanyID] = TM1.[CompanyID])" + _
                  m_WhereString + _
                  "" + _
                  orderString + _
                  " "

        End If
        'Create the command
        cmaJobsSelect2 = connDefault.GetCommand(scmdbuf, False)

        ' set the SQL statement and add parameters if not yet added
        With cmaJobsSelect2
            If .IDbCommand.Parameters.Count = 0 Then
                .IDbCommand.Parameters.Add(dsDefault.GetDbParameter("@lngJobID", DbType.Int64))
            End If
            ' set parameter values
            .SetParameter(0, AV8lngJobI)
            .ErrorMask = .ErrorMask Or ErrorMask.NoRowsAffected
            aJobsSelect2 = cmaJobsSelect2.FetchData()
        End With
        ' execute aJobsSelect remaining
        Dim count As Integer = 0
        ' Stops when rows run out or when maxRows rows have been added. With maxRows -1 only the
        ' first condition can end the loop, and with maxRows 0 nothing is added. The body reads
        ' columns before calling Read, so the reader is taken as already on the first row when
        ' HasMoreRows is true.
        While ( _
                (cmaJobsSelect2.HasMoreRows) _
        AndAlso _
                (count <> maxRows) _
        )
            ' a recordset already opened on the cursor
            'CmdExecute: "While cmaJobsSelect2.HasMoreRows" in "While cmaJobsSelect2.HasMoreRows"
            'aJobsSelect - Set local variables...
            ' Assign variables from columns in rowset and column variables
            m_JobID = dsDefault.Db.GetInt64(aJobsSelect2, 0, m__JobIDIsNull)
			' The ordinals follow the column order shared by all three SELECT forms; in the paged
			' form DK_PAGENUM comes sixth and is not read.
			m_JobNumber = dsDefault.Db.GetString(aJobsSelect2, 1, m__JobNumberIsNull)
			m_JobDescription = dsDefault.Db.GetString(aJobsSelect2, 2, m__JobDescriptionIsNull)
			m_CompanyName = dsDefault.Db.GetString(aJobsSelect2, 3, m__CompanyNameIsNull)
			m_CompanyID = dsDefault.Db.GetInt64(aJobsSelect2, 4, m__CompanyIDIsNull)

			m_CompanyName = dsDefault.Db.GetString(aJobsSelect2, 3, m__CompanyNameIsNull)
            ' Populate Column Variables
            ' Assign Column Variables into dataset
            rowaJobs = Me.avwJobDetailsSet.aJobs.NewaJobsRow()
			' Assign the columns included in the Select List into the Dataset (this might not include all the columns fetched).
			rowaJobs("JobID") = IIf(Me.m__JobIDIsNull, System.Convert.DBNull, Me.m_JobID)
			' CompanyID is fetched above, but only these four columns are copied into the row.
			rowaJobs("JobNumber") = IIf(Me.m__JobNumberIsNull, System.Convert.DBNull, Me.m_JobNumber)
			rowaJobs("JobDescription") = IIf(Me.m__JobDescriptionIsNull, System.Convert.DBNull, Me.m_JobDescription)
			rowaJobs("CompanyName") = IIf(Me.m__CompanyNameIsNull, System.Convert.DBNull, Me.m_CompanyName)

			Me.AddRowAjobs()
            'CmdExecute: count += 1 and cmaJobsSelect2.HasMoreRows = aJobsSelect2.Read
            count = count + 1
            ' Advancing at the end of the body keeps the first row, which is already positioned,
            ' from being skipped.
            cmaJobsSelect2.HasMoreRows = aJobsSelect2.Read()
        End While
		aJobsSelect2.Close()

		' Disposes the DataStore here, and the calling Fill or FillPage disposes it again in its
		' Finally block.
		cleanup()


	End Sub

    ' AddRowAjobs: a helper method to avoid using With (below) on the dataset
    Private Sub AddRowAjobs()
        Me.avwJobDetailsSet.aJobs.AddaJobsRow(Me.rowaJobs)
        ' AcceptChanges marks the new row Unchanged, so the loaded rows do not appear as pending
        ' inserts in the dataset.
        Me.rowaJobs.AcceptChanges()
    End Sub
	' filter string
	Private filterCondition As String
	Private filterString As String
	''' <summary>
	''' Stores the raw condition and the text QueryHelper.AddFilterString derives from it. That text
	''' is placed as it stands between WHERE and the job ID condition of every query here, so it
	''' must form valid SQL in that position.
	''' </summary>
	Public Property Filter() As String Implements IavwJobDetailsDataAdapter.Filter
		Get
			Return filterCondition
		End Get
		Set(ByVal Value As String)
			filterCondition = Value
			filterString = QueryHelper.AddFilterString(filterCondition)
		End Set
	End Property
	Private filterStringCond As String
	' order string
	Private orderString As String
	Private reverseOrderString As String
    Private orderArray As ArrayList
    ''' <summary>
    ''' The list is used as given and is read by GetOrderString on each fill, so it must hold only
    ''' OrderAttribute items and must not be Nothing.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property
	Private Sub Init_order_Ajobs()
        Me.Order = New ArrayList()
        Me.Order.Add(New OrderAttribute(Attribute.JobID, True))
    End Sub

    ''' <summary>
    ''' An Attribute value outside 0 to 3 throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
    End Function
#Region "class private members : initialize"
    ' Any local Variables (not affected by filter clause)
    Private Sub Initialize()

        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New ResourceManager("Tables", Assembly.GetExecutingAssembly())

        ' PrepareVariables
        ' Create Column variables for fetched columns and assign column variables
        ' Create data access and DB source table variables
        '  Assign values to variables (local private variables, columns, tables, ..)
        ' Variable assignment
		Me.AV8lngJobI = 0
        Me.scmdbuf = ""
        Me.m_WhereString = ""



        Me.m_RecordCount = 0
        Me.sWhereSep = ""

        ' Additional Variable assignment for columns
		Me.m__JobIDIsNull = False
        Me.m_JobID = 0


		Me.m__JobNumberIsNull = False
		Me.m_JobNumber = ""
		Me.m__JobDescriptionIsNull = False
		Me.m_JobDescription = ""

		Me.m__CompanyNameIsNull = False
		Me.m_CompanyName = ""
		Me.m__CompanyIDIsNull = False
		Me.m_CompanyID = 0

		' An explicit Transaction wins. Otherwise the transaction is taken from the thread's named
		' data slot, read again on each later call on this instance.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
			' Set after the assignment above, because the Transaction setter clears this flag.
			m_TransactionFromSlot = True
		End If

	End Sub
#End Region

#Region "class private members : cleanup"

	''' <summary>
	''' Disposes the DataStore; it runs at the end of executePrivate and in the Finally blocks of
	''' Fill, FillPage and GetRecordCount.
	''' </summary>
	Protected Sub Cleanup()
        ' IDbTransaction handle if supplied, otherwise close the object
        ' Close Data Access objects, etc.
        dsDefault.Dispose()
    End Sub
#End Region
End Class
