' Loads rows of the aJobSections table into an avwJobSectionsDataSet through the DeKlarit data
' store on SQL Server, filtered by job ID and optionally sorted and paged. Every Fill and FillPage
' overload ends in the typed overload that takes a job ID. That overload resets per-call state
' with Initialize, gets a connection bound to the explicit or thread-slot transaction, rebuilds
' the ORDER BY strings from Order, and runs executePrivate. executePrivate composes the SQL and
' appends each row it reads to the dataset. Overloads without a job ID read it back from the
' cached fill parameter that SetFillParameters writes. Update is not supported.
Option Strict Off
Imports Deklarit.Data
Imports Deklarit.Data.Resolver
Imports Deklarit.Utils
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Configuration
Imports System.Reflection


Public Class avwJobSectionsDataAdapter
	Implements IDataAdapter, IavwJobSectionsDataAdapter

	''' <summary>
	''' Target dataset of the current fill; executePrivate and AddRowAjobsections add rows to its
	''' aJobSections table, so it must be assigned before executePrivate runs.
	''' </summary>
	Private avwJobSectionsSet As avwJobSectionsDataSet

	Public Sub New()
		dsDefault = New Deklarit.Data.DataStore(New Deklarit.Data.SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
		' Order starts empty, so both order strings start as empty strings.
		Init_order_Ajobsections()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	
	''' <summary>
	''' Assigning a transaction clears m_TransactionFromSlot, so Initialize keeps it instead of
	''' replacing it with the thread-slot transaction.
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
    ''' Each value is an index into attributeNames, so the two must stay in the same order.
    ''' </summary>
    Public Enum Attribute
JobSectionID = 0
JobSectionDescription = 1
JobSectionSelect = 2
End Enum

	Public Property Order() As ArrayList
        Get
            Return orderArray
        End Get
        Set(ByVal Value As ArrayList)
            orderArray = Value
        End Set
    End Property

	''' <summary>
	''' One sort key; its qualified column text is looked up from attributeNames once, at
	''' construction, and the one-argument constructor sorts ascending.
	''' </summary>
	Public Class OrderAttribute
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

		Public OrderAttributeName As Attribute
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
	End Class


    Private daCurrentTransaction As System.Data.IDbTransaction
    Private m_TransactionFromSlot As Boolean
    Private filterCondition As String
    Private filterString As String
    Private filterStringCond As String
    Private orderString As String
    Private reverseOrderString As String

	''' <summary>
	''' Builds an ORDER BY clause from OrderAttribute items, or an empty string for an empty list.
	''' Example: keys Description ascending and ID descending with AscendingOrder True give " ORDER
	''' BY  TM1.[JobSectionDescription],  TM1.[JobSectionID] DESC"; with False both directions flip.
	''' Items of another type fail the cast in For Each.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim attribute As OrderAttribute
        Dim strOrder As String = ""
		Dim STR_SEP As String = ""

		If ListOrder.Count > 0 Then
			STR_SEP = " ORDER BY "
		End If

		For Each attribute In ListOrder
			' A key is written without DESC when its own direction equals the requested one, so
			' passing False yields the fully reversed ordering.
			If attribute.OrderAttributeAscending = AscendingOrder Then
				strOrder += STR_SEP + " " + attribute.OrderAttributeString
			Else
				strOrder += STR_SEP + " " + attribute.OrderAttributeString + " DESC"
			End If
			STR_SEP = ", "
		Next

		Return strOrder
	End Function

    ''' <summary>
    ''' The TM1 prefix matches the table alias used in executePrivate's SELECT statements.
    ''' </summary>
    Private Shared attributeNames As String() = New String() {"TM1.[JobSectionID]", "TM1.[JobSectionDescription]", "TM1.[JobSectionSelect]"}
    Private orderArray As ArrayList
    Private fillDataParameters As DbParameter()
	''' <summary>
	''' Both mapping properties return fixed values and ignore assignments.
	''' </summary>
	Public Property MissingMappingAction() As MissingMappingAction Implements IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As MissingMappingAction)
		End Set
	End Property

	Public Property MissingSchemaAction() As MissingSchemaAction Implements IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' A new empty collection is returned on every read, so mappings added to it are not kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection Implements IDataAdapter.TableMappings
		Get
			Dim tableMappingCollection As New DataTableMappingCollection()
            Return tableMappingCollection
		End Get
	End Property

	''' <summary>
	''' Reads no database schema: it returns the tables already in the dataset, ignoring schemaType,
	''' and returns an empty array for a dataset with no tables.
	''' </summary>
	Public Overridable Function FillSchema(ByVal dataSet As DataSet, ByVal schemaType As SchemaType) As DataTable() Implements IDataAdapter.FillSchema
        Dim tables As DataTable() = New DataTable(dataSet.Tables.Count - 1) {}
        dataSet.Tables.CopyTo(tables, 0)
        Return tables
    End Function

    ''' <summary>
    ''' The adapter is read-only; Update always throws.
    ''' </summary>
    Public Overridable Function Update(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    ''' <summary>
    ''' Lazily creates one Int64 parameter named lngJobID through the SqlClient factory and caches
    ''' it. The same array is returned afterwards, so a caller can set its Value and then use a Fill
    ''' overload that takes no job ID.
    ''' </summary>
    Public Overridable Function GetFillParameters() As IDataParameter() Implements IDataAdapter.GetFillParameters
        If fillDataParameters Is Nothing Then
            Dim providerFactory As DbProviderFactory = DbProviderFactories.GetFactory("System.Data.SqlClient")
            Dim lngJobIDParam As DbParameter = providerFactory.CreateParameter()

            lngJobIDParam.ParameterName = "lngJobID"
            lngJobIDParam.DbType = DbType.Int64

            fillDataParameters = New DbParameter() {lngJobIDParam}
        End If

        Return fillDataParameters
    End Function


	''' <summary>
	''' Stores the job ID in the cached parameter so the overloads that take no job ID reuse it
	''' later.
	''' </summary>
	Private Sub SetFillParameters(ByVal lngJobID As Long)
		If fillDataParameters Is Nothing Then
			GetFillParameters()
		End If
		fillDataParameters(0).Value = lngJobID
	End Sub

	''' <summary>
	''' Always returns 0, not the number of rows loaded. Initialize must run first, because it
	''' zeroes AV8lngJobI and resolves the transaction that the connection is then bound to.
	''' </summary>
	Public Overridable Function Fill(ByVal dataSet As avwJobSectionsDataSet, ByVal lngJobID As Long) As Integer Implements IavwJobSectionsDataAdapter.Fill
		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		avwJobSectionsSet = dataSet
		SetFillParameters(lngJobID)
		AV8lngJobI = lngJobID
		' Rebuilt here so changes made to Order since construction take effect.
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)


     	Try
         ' maxRows -1 selects the unpaged query, and the read loop's totalRow <> maxRows test
         ' never stops it early.
         executePrivate(0, -1)
		Finally
			Cleanup()
		End Try

		Return 0
	End Function

	''' <summary>
	''' Same sequence as Fill, but passes paging through. For example, startRow 20 and maxRows 10
	''' load rows 21 to 30 of the ordered result.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As avwJobSectionsDataSet, ByVal lngJobID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobSectionsDataAdapter.FillPage

		Initialize()
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

		avwJobSectionsSet = dataSet
		SetFillParameters(lngJobID)
		AV8lngJobI = lngJobID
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
	''' Counts the job's rows without ordering or paging; job ID 0 applies no filter and counts the
	''' whole table.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal lngJobID As Long) As Integer Implements IavwJobSectionsDataAdapter.GetRecordCount

		
		Try
			Initialize()
			SetFillParameters(lngJobID)
			GetRecordCount = GetInternalRecordCount(lngJobID)
	
		Finally
			Cleanup()
		End Try
		
	End Function
	
	
	Private Function GetInternalRecordCount(ByVal lngJobID As Long) As Integer
		connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

			' This query has no table alias, so the filter uses [JobID] without the TM1 prefix.
			scmdbuf = "SELECT COUNT(*) " & "FROM [aJobSections]"
		sWhereString = ""
        ' Job ID 0 means no filter. Otherwise the ID is written into the SQL text by
        ' StringUtil.Str. Because sWhereString was just reset, the branch without " and " is the
        ' one taken.
        If lngJobID <> 0 Then
					If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
						sWhereString = sWhereString & " and ([JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
					Else
						sWhereString = sWhereString & " ([JobID] = " & StringUtil.Str(lngJobID, 12, 0) & ")"
					End If
				End If
		If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
			scmdbuf = scmdbuf & " WHERE " & sWhereString
		End If
			cmaJobSectionsSelect1 = connDefault.GetCommand(scmdbuf, False)
			cmaJobSectionsSelect1.ErrorMask = cmaJobSectionsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.ArgumentNullException
			aJobSectionsSelect1 = cmaJobSectionsSelect1.FetchData
        ' A NULL count is reported as 0.
        If aJobSectionsSelect1.IsDBNull(0) Then
				m_RecordCount = 0
			Else
				m_RecordCount = aJobSectionsSelect1.GetInt32(0)
			End If
			' Only the reader is closed here; the caller's Cleanup disposes the data store.
			aJobSectionsSelect1.Close()
		Return m_RecordCount
	End Function

    ''' <summary>
    ''' A typed dataset is filled directly. Any other DataSet is filled through a temporary typed
    ''' dataset that is then merged into it. Both paths need a job ID already stored in the fill
    ''' parameter, or the typed overload throws ArgumentException.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements IDataAdapter.Fill, IavwJobSectionsDataAdapter.Fill
        avwJobSectionsSet = TryCast(dataSet, avwJobSectionsDataSet)

        If avwJobSectionsSet IsNot Nothing Then
            Return Fill(avwJobSectionsSet)
        Else
            avwJobSectionsSet = New avwJobSectionsDataSet
            Fill(avwJobSectionsSet)
            dataSet.Merge(avwJobSectionsSet)
            Return 0
        End If
    End Function

	''' <summary>
	''' Follows the same typed-or-merge pattern as Fill(DataSet), passing paging through.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobSectionsDataAdapter.FillPage

		avwJobSectionsSet = TryCast(dataSet, avwJobSectionsDataSet)

		If Not avwJobSectionsSet Is Nothing Then
			Return FillPage(avwJobSectionsSet, startRow, maxRows)
		Else
            avwJobSectionsSet = New avwJobSectionsDataSet
			FillPage(avwJobSectionsSet, startRow, maxRows)
			dataSet.Merge(avwJobSectionsSet)
			Return 0
		End If

	End Function


    ''' <summary>
    ''' The stored Value is turned back into a job ID through ToString and Long.Parse, so any value
    ''' whose text parses as a Long works and other text throws.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwJobSectionsDataSet) As Integer Implements IavwJobSectionsDataAdapter.Fill
        If Not (fillDataParameters Is Nothing) AndAlso Not (fillDataParameters(0).Value Is Nothing) Then
                Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString))
            Else
                Throw New ArgumentException
            End If
            Return 0
    End Function

	Public Overridable Function FillPage(ByVal dataSet As avwJobSectionsDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwJobSectionsDataAdapter.FillPage

        If Not (fillDataParameters Is Nothing) AndAlso Not (fillDataParameters(0).Value Is Nothing) Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException
        End If
        Return 0
	End Function

	''' <summary>
	''' Per-row scratch state: for each column, executePrivate keeps the value and an IsNull flag
	''' that decides whether the row gets DBNull.
	''' </summary>
	Dim m_RecordCount As Integer
	Dim AV8lngJobI As Long

	Dim scmdbuf As String
	Dim sWhereString As String
	Dim m_WhereString As String
	Dim sDynOrderString As String
	Dim sDynRevOrderString As String
	Dim sWhereSep As String
	Dim m__JobSectionIDIsNull As Boolean
	Dim m_JobSectionID As Long
	Dim m__JobSectionDescriptionIsNull As Boolean
	Dim m_JobSectionDescription As String
	Dim m__JobSectionSelectIsNull As Boolean
	Dim m_JobSectionSelect As Boolean
	Dim m__JobIDIsNull As Boolean
	Dim m_JobID As Long
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As Deklarit.Data.ReadWriteConnection
	Private cmaJobSectionsSelect1 As Deklarit.Data.ReadWriteCommand
	Private aJobSectionsSelect1 As System.Data.IDataReader
	Private cmaJobSectionsSelect2 As Deklarit.Data.ReadWriteCommand
	Private aJobSectionsSelect2 As System.Data.IDataReader


	''' <summary>
	''' Builds one of three queries. maxRows &gt;= 0 with startRow 0 uses SELECT TOP maxRows.
	''' maxRows &gt;= 0 with a positive startRow uses a ROW_NUMBER subquery. A negative maxRows
	''' reads everything. Both paged forms fall back to ordering by JobSectionID when Order is
	''' empty, because TOP needs an order to give stable pages and ROW_NUMBER requires one. The
	''' unpaged form adds no ORDER BY at all when Order is empty.
	''' </summary>
	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)
		Dim totalRow As Integer
		m_WhereString = ""
		sWhereString = ""
        
        ' Job ID 0 leaves the query unfiltered.
        If AV8lngJobI <> 0 Then
			If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
				sWhereString = sWhereString & " and (TM1.[JobID] = " & StringUtil.Str(AV8lngJobI, 12, 0) & ")"
			Else
				sWhereString = sWhereString & " (TM1.[JobID] = " & StringUtil.Str(AV8lngJobI, 12, 0) & ")"
			End If
		End If
		If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
			m_WhereString = m_WhereString & " WHERE " & sWhereString
		End If
        
        
		
		sDynOrderString = ""
		sDynRevOrderString = ""
		If String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
			
			sDynOrderString = sDynOrderString & (orderString)
			sDynRevOrderString = sDynRevOrderString & (reverseOrderString)
		End If

		sWhereSep = ""
		If String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) <> 0 Then
			sWhereSep = " AND "
		Else
			sWhereSep = " WHERE "
		End If

		If maxRows >= 0 Then
			If startRow = 0 Then
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[JobSectionID], TM1.[JobSectionDescription], TM1.[JobSectionSelect], TM1.[JobID]  " + _
"FROM [aJobSections] TM1" + m_WhereString + CStr(IIf(sDynOrderString.Length=0, " ORDER BY TM1.[JobSectionID] ", sDynOrderString))
			Else
				' Row numbers start at 1, so startRow is the number of rows skipped. For example,
				' startRow 20 and maxRows 10 give BETWEEN 21 AND 30.
				scmdbuf = " SELECT * FROM ( SELECT " + " TM1.[JobSectionID], TM1.[JobSectionDescription], TM1.[JobSectionSelect], TM1.[JobID], " + _
						"ROW_NUMBER() OVER " + _
						" ( " + CStr(IIf(sDynOrderString.Length=0, " ORDER BY TM1.[JobSectionID] ", sDynOrderString)) + " ) AS DK_PAGENUM  " + _
						" FROM [aJobSections] TM1 " + m_WhereString + " ) AS DK_PAGE " + _
						"WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString() + " AND " + (startRow + maxRows).ToString() + " ORDER BY DK_PAGENUM"
			End If
		Else
			scmdbuf = "SELECT " + "TM1.[JobSectionID], TM1.[JobSectionDescription], TM1.[JobSectionSelect], TM1.[JobID]" + " FROM [aJobSections] TM1" + _
					m_WhereString + sDynOrderString
		End If
			cmaJobSectionsSelect2 = connDefault.GetCommand(scmdbuf, False)

			cmaJobSectionsSelect2.ErrorMask = cmaJobSectionsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.ArgumentNullException
			aJobSectionsSelect2 = cmaJobSectionsSelect2.FetchData
			totalRow = 0
			' Stops when the data runs out or after maxRows rows. maxRows 0 stops before any row
			' is read, and -1 never stops the loop because totalRow starts at 0 and only rises.
			Do While cmaJobSectionsSelect2.HasMoreRows AndAlso totalRow <> maxRows
				' Each getter receives the column's IsNull flag, which is read below to choose
				' between the value and DBNull.
				m_JobSectionID = dsDefault.Db.GetInt64(aJobSectionsSelect2, 0, m__JobSectionIDIsNull)
				m_JobSectionDescription = dsDefault.Db.GetString(aJobSectionsSelect2, 1, m__JobSectionDescriptionIsNull)
				m_JobSectionSelect = dsDefault.Db.GetBoolean(aJobSectionsSelect2, 2, m__JobSectionSelectIsNull)
				m_JobID = dsDefault.Db.GetInt64(aJobSectionsSelect2, 3, m__JobIDIsNull)
                
				rowaJobSections = avwJobSectionsSet.aJobSections.NewaJobSectionsRow()
				
				' Columns read as NULL are stored as DBNull rather than as the type's default
				' value.
				rowaJobSections.Item("JobSectionID") = IIf(m__JobSectionIDIsNull, DBNull.Value, m_JobSectionID)
				rowaJobSections.Item("JobSectionDescription") = IIf(m__JobSectionDescriptionIsNull, DBNull.Value, m_JobSectionDescription)
				rowaJobSections.Item("JobSectionSelect") = IIf(m__JobSectionSelectIsNull, DBNull.Value, m_JobSectionSelect)
			
				AddRowAjobsections()
				totalRow += 1
				cmaJobSectionsSelect2.HasMoreRows = aJobSectionsSelect2.Read()
			Loop
			aJobSectionsSelect2.Close()
		
			
		' Disposes the data store on the normal path; the Finally blocks in Fill and FillPage
		' cover the exception path.
		Cleanup()
		
	End Sub

	Private rowaJobSections As avwJobSectionsDataSet.aJobSectionsRow

	Protected Sub Cleanup()
		dsDefault.Dispose()
	End Sub

	''' <summary>
	''' AcceptChanges leaves each loaded row Unchanged rather than Added, so loaded rows do not show
	''' up as pending inserts in the dataset's changes.
	''' </summary>
	Private Sub AddRowAjobsections()
		avwJobSectionsSet.aJobSections.AddaJobSectionsRow(Me.rowaJobSections)
		Me.rowaJobSections.AcceptChanges()
		
	End Sub


	Private Sub Init_order_Ajobsections()
		Order = New ArrayList
	End Sub

	''' <summary>
	''' Returns the qualified column for an Attribute; for example, JobSectionDescription gives
	''' "TM1.[JobSectionDescription]".
	''' </summary>
	Public Shared Function GetAttributeName(ByVal attribute As Attribute) As String
        Return attributeNames(CInt(attribute))
	End Function


	''' <summary>
	''' Resets all per-call fields so nothing from an earlier fill or count carries over. Callers
	''' therefore assign AV8lngJobI only after this runs.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())

		AV8lngJobI = 0
		scmdbuf = ""
		sWhereString = ""
		m_RecordCount = 0
		m_WhereString = ""
		sDynOrderString = ""
		sDynRevOrderString = ""
		sWhereSep = ""
		m__JobSectionIDIsNull = False
		m_JobSectionID = Nothing
		m__JobSectionDescriptionIsNull = False
		m_JobSectionDescription = ""
		m__JobSectionSelectIsNull = False
		m_JobSectionSelect = Nothing
		m__JobIDIsNull = False
		m_JobID = Nothing
		' Without an explicit transaction, the one stored in the DeKlarit named thread slot is
		' used, so calls on the same thread join it. It is read from the slot again on later calls.
		If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), System.Data.IDbTransaction)
            m_TransactionFromSlot = True
        End If

	End Sub
	
	Private dsDefault As Deklarit.Data.DataStore
End Class
