' Loads variation summary rows, each joined to its charge type, into the aVariationsSummary table
' of a typed dataset, and counts the rows that match. Rows can be filtered by job and variation
' number, sorted, and paged. The filtered Fill and FillPage overloads call Initialize, open a
' connection, store the filter in AV8lngJobI, AV9intVari and fillDataParameters, and rebuild the
' order strings from Order. They then hand off to executePrivate, which builds the SQL, copies
' each reader row into the m_ fields and adds a dataset row. All per-call state lives in instance
' fields, so calls on one instance overwrite each other's state. The overloads that take no filter
' replay whatever filter values a filtered fill or count stored earlier.
Imports Deklarit
Imports Deklarit.Utils
Imports Deklarit.Data
Imports Deklarit.Xsd

Imports System
Imports System.Data
Imports System.Resources
Imports System.Collections


Public Class avwVariationSummaryDGDataAdapter : Implements System.Data.IDataAdapter, IavwVariationSummaryDGDataAdapter
	
	''' <summary>
	''' One sort key for the generated ORDER BY. OrderAttributeString is looked up from
	''' attributeNames only when the object is constructed, so assigning OrderAttributeName later
	''' does not change the SQL that is emitted.
	''' </summary>
	Public Class OrderAttribute

		Public OrderAttributeName As Attribute
		''' <summary>
		''' GetOrderString compares this flag with its AscendingOrder argument rather than writing
		''' ASC or DESC from it directly, which lets one list produce both the forward and the
		''' reversed ordering.
		''' </summary>
		Public OrderAttributeAscending As Boolean
		Public OrderAttributeString As String
		
		Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = ascending
			Me.OrderAttributeString = avwVariationSummaryDGDataAdapter.attributeNames(OrderAttributeName)
		End Sub

		Public Sub New(ByVal attributeName As Attribute)
			Me.OrderAttributeName = attributeName
			Me.OrderAttributeAscending = True
			Me.OrderAttributeString = avwVariationSummaryDGDataAdapter.attributeNames(OrderAttributeName)
		End Sub
	End Class

	''' <summary>
	''' Each value is an index into attributeNames, so the two must stay in the same order. For
	''' example, ChargeTypeGroup = 10 selects "T2.[ChargeTypeGroup]".
	''' </summary>
	Public Enum Attribute
		VariationSummaryID = 0
		VariationSummaryNumber = 1
		ChargeTypeDescription = 2
		ChargeTypeRate = 3
		VariationSummaryQuantity = 4
		VariationSummaryQuoted = 5
		VariationSummaryVariance = 6
		VariationSummaryTotal = 7
		VariationSummaryVarianceTotal = 8
		JobID = 9
		ChargeTypeGroup = 10
		ChargeTypeOrder = 11
	End Enum
	
	''' <summary>
	''' Target dataset for the current fill. Each fill overload replaces it, and executePrivate adds
	''' rows into its aVariationsSummary table.
	''' </summary>
	Private avwVariationSummaryDGSet as avwVariationSummaryDGDataSet
	
	Private daCurrentTransaction As IDbTransaction
	''' <summary>
	''' True when the current transaction was taken from the thread slot. The Transaction setter
	''' clears it, so an explicitly assigned transaction survives later calls to Initialize.
	''' </summary>
	Private m_TransactionFromSlot As Boolean
	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String

	''' <summary>
	''' Rebuilt from Order at every filtered fill. reverseOrderString has the direction of every key
	''' flipped.
	''' </summary>
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	
	Private fillDataParameters as System.Data.Common.DbParameter()
	
	''' <summary>
	''' Assigning any value, Nothing included, clears the slot flag. Assigning Nothing makes the
	''' next Initialize load the transaction from the thread slot again.
	''' </summary>
	Public Property Transaction() As IDbTransaction
	Get
		Return Me.daCurrentTransaction
	End Get
	Set
		Me.daCurrentTransaction = Value
		m_TransactionFromSlot = False
	End Set
	End Property
	
	''' <summary>
	''' List of OrderAttribute objects, read when the next fill rebuilds its order strings. Any
	''' other item type fails the cast in GetOrderString's For Each, and a Nothing list fails at
	''' ListOrder.Count.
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
	''' Joins the keys into one ORDER BY clause, or returns "" for an empty list. With the default
	''' Order and AscendingOrder True, the result is " ORDER BY  TM1.[VariationSummaryNumber] DESC,
	''' T2.[ChargeTypeGroup] DESC,  T2.[ChargeTypeOrder]". With False, the first two keys lose DESC
	''' and the third gains it.
	''' </summary>
	Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
		Dim sOrderString As String = ""
		Dim sSeparator As String = ""
		
		If ListOrder.Count > 0 Then
			sSeparator = " ORDER BY "
		End If
		
		Dim orderItem As OrderAttribute
		For Each orderItem in ListOrder
			If orderItem.OrderAttributeAscending = AscendingOrder Then
				sOrderString = sOrderString & sSeparator & " " & orderItem.OrderAttributeString
			Else
				sOrderString = sOrderString & sSeparator & " " & orderItem.OrderAttributeString & " DESC"
			End If
			sSeparator = ", "
		Next orderItem
		
		Return sOrderString
	End Function
	
	''' <summary>
	''' Always reports Passthrough, and the setter discards whatever is assigned.
	''' </summary>
	Public Property MissingMappingAction() As System.Data.MissingMappingAction _
		Implements System.Data.IDataAdapter.MissingMappingAction
		Get
			Return System.Data.MissingMappingAction.Passthrough
		End Get
		Set(ByVal Value As System.Data.MissingMappingAction)
		End Set
	End Property

	''' <summary>
	''' Always reports Ignore, and the setter discards whatever is assigned.
	''' </summary>
	Public Property MissingSchemaAction() As System.Data.MissingSchemaAction _
		Implements System.Data.IDataAdapter.MissingSchemaAction
		Get
			Return System.Data.MissingSchemaAction.Ignore
		End Get
		Set(ByVal Value As System.Data.MissingSchemaAction)
		End Set
	End Property

	''' <summary>
	''' Each get builds a new, empty collection, so mappings added to a returned collection are not
	''' kept.
	''' </summary>
	Public ReadOnly Property TableMappings() As ITableMappingCollection _
		Implements System.Data.IDataAdapter.TableMappings
		Get
			Dim mappings As System.Data.Common.DataTableMappingCollection
			mappings = New System.Data.Common.DataTableMappingCollection()
			Return mappings
		End Get
	End Property
	
	''' <summary>
	''' Returns the dataset's existing tables as an array and does not read any schema; schemaType
	''' is ignored. A dataset with no tables gives a zero-length array, because the upper bound is
	''' -1.
	''' </summary>
	Public Overridable Function FillSchema(dataSet As DataSet, schemaType As SchemaType) As DataTable() _
		Implements System.Data.IDataAdapter.FillSchema

		Dim dtArray(dataSet.Tables.Count - 1) As DataTable
		dataSet.Tables.CopyTo(dtArray, 0)
		
		Return dtArray
	End Function
	
	''' <summary>
	''' The adapter only reads, so Update always throws.
	''' </summary>
	Public Overridable Function Update(dataSet As DataSet) As Integer _
		Implements System.Data.IDataAdapter.Update

		Throw New InvalidOperationException
	End Function
	
	''' <summary>
	''' Creates two SqlClient parameters on first use and caches them. Every call returns the same
	''' array, so a caller that sets Value on these parameters changes what the filterless Fill and
	''' FillPage overloads reuse.
	''' </summary>
	Public Overridable Function GetFillParameters() As IDataParameter() _
		Implements System.Data.IDataAdapter.GetFillParameters
		
		If fillDataParameters Is Nothing Then
			fillDataParameters = New System.Data.Common.DbParameter(){ _
				System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient").CreateParameter(), _
				System.Data.Common.DbProviderFactories.GetFactory("System.Data.SqlClient").CreateParameter()}
			
			fillDataParameters(0).ParameterName = "lngJobID"
			fillDataParameters(0).DbType = DbType.Int32
			fillDataParameters(1).ParameterName = "intVariationNumber"
			fillDataParameters(1).DbType = DbType.Int32
			
		End If
		Return fillDataParameters
	End Function

	''' <summary>
	''' Keeps the filter values so the overloads without filter arguments can replay them later.
	''' </summary>
	Private Sub SetFillParameters(ByVal lngJobID as Integer, ByVal intVariationNumber as Integer)
		If fillDataParameters Is Nothing Then
			Me.GetFillParameters()
		End If
		fillDataParameters(0).Value = lngJobID
		fillDataParameters(1).Value = intVariationNumber
	End Sub
	
	''' <summary>
	''' Always returns 0, not the number of rows loaded. A filter value of 0 leaves that column
	''' unfiltered.
	''' </summary>
	Public Overridable Function Fill(dataSet as avwVariationSummaryDGDataSet, ByVal lngJobID as Integer, ByVal intVariationNumber as Integer) As Integer _
		Implements IavwVariationSummaryDGDataAdapter.Fill

		Initialize

		' Uses the transaction that Initialize has just resolved, so Initialize must run before
		' this line.
		Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Me.avwVariationSummaryDGSet = dataSet

		Me.SetFillParameters(lngJobID, intVariationNumber)
	
		' Set after Initialize because Initialize resets both fields to 0.
		AV8lngJobI = lngJobID 
		AV9intVari = intVariationNumber 

		' Rebuilt here so that changes to Order made after construction take effect.
		Me.orderString = GetOrderString(Order, true)
		Me.reverseOrderString = GetOrderString(Order, false)
		
		Try
			' Row 0 with maxRows -1 selects the unpaged query, and the loop limit i = -1 is never
			' reached, so every row is read.
			executePrivate(0,-1)
		Finally
			' Disposes the data store even when the query throws.
			Cleanup
		End Try
		Return 0
	End Function


	''' <summary>
	''' startRow is the number of rows to skip, counted from zero, and maxRows is the page size. A
	''' negative maxRows returns every row from the start.
	''' </summary>
	Public Overridable Function FillPage(dataSet as avwVariationSummaryDGDataSet, ByVal lngJobID as Integer, ByVal intVariationNumber as Integer, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
		Implements IavwVariationSummaryDGDataAdapter.FillPage

		Initialize

		Me.connDefault = Me.dsDefault.GetReadWriteConnection(daCurrentTransaction)

		Me.avwVariationSummaryDGSet = dataSet

		Me.SetFillParameters(lngJobID, intVariationNumber)
	
		AV8lngJobI = lngJobID 
		AV9intVari = intVariationNumber 

		Me.orderString = GetOrderString(Order, true)
		Me.reverseOrderString = GetOrderString(Order, false)
		
		Try

			executePrivate(startRow,maxRows)
			
		Finally
			Cleanup
		End Try
		
		Return 0
		
	End Function


	''' <summary>
	''' Filter values read by executePrivate. Zero means the column is not filtered.
	''' </summary>
	Private AV8lngJobI As Integer
	Private AV9intVari As Integer
	Private scmdbuf As String
	Private sWhereString As String
	Private m_RecordCount as Integer
	Private m_WhereString As String
	Private sDynOrderString As String
	Private sDynRevOrderString As String
	Private sWhereSep As String
	''' <summary>
	''' Column expressions that use the aliases of executePrivate's query, TM1 for the summary table
	''' and T2 for the charge type table, indexed by Attribute.
	''' </summary>
	Private Shared attributeNames As String() = new string() _
		{"TM1.[VariationSummaryID]", _
		"TM1.[VariationSummaryNumber]", _
		"T2.[ChargeTypeDescription]", _
		"T2.[ChargeTypeRate]", _
		"TM1.[VariationSummaryQuantity]", _
		"TM1.[VariationSummaryQuoted]", _
		"TM1.[VariationSummaryVariance]", _
		"TM1.[VariationSummaryTotal]", _
		"TM1.[VariationSummaryVarianceTotal]", _
		"TM1.[JobID]", _
		"T2.[ChargeTypeGroup]", _
		"T2.[ChargeTypeOrder]"}

	''' <summary>
	''' Row that executePrivate is filling, handed to AddRowAvariationssummary once its columns are
	''' set.
	''' </summary>
	Private rowaVariationsSummary As avwVariationSummaryDGDataSet.aVariationsSummaryRow

	''' <summary>
	''' When a flag is True, the matching row column is set to DBNull instead of the m_ value.
	''' </summary>
	Private m__VariationSummaryIDIsNull As boolean
	Private m__VariationSummaryNumberIsNull As boolean
	Private m__ChargeTypeDescriptionIsNull As boolean
	Private m__ChargeTypeRateIsNull As boolean
	Private m__VariationSummaryQuantityIsNull As boolean
	Private m__VariationSummaryQuotedIsNull As boolean
	Private m__VariationSummaryVarianceIsNull As boolean
	Private m__VariationSummaryTotalIsNull As boolean
	Private m__VariationSummaryVarianceTotalIsNull As boolean
	Private m__JobIDIsNull As boolean
	Private m__ChargeTypeGroupIsNull As boolean
	Private m__ChargeTypeOrderIsNull As boolean
	Private m__ChargeTypeIDIsNull As boolean
	''' <summary>
	''' Values of the current reader row, overwritten on every pass through executePrivate's loop.
	''' </summary>
	Private m_VariationSummaryID As Int64
	Private m_VariationSummaryNumber As Decimal
	Private m_ChargeTypeDescription As String
	Private m_ChargeTypeRate As Decimal
	Private m_VariationSummaryQuantity As Decimal
	Private m_VariationSummaryQuoted As Decimal
	Private m_VariationSummaryVariance As Decimal
	Private m_VariationSummaryTotal As Decimal
	Private m_VariationSummaryVarianceTotal As Decimal
	Private m_JobID As Int64
	Private m_ChargeTypeGroup As String
	Private m_ChargeTypeOrder As Integer
	Private m_ChargeTypeID As Int64
	
	''' <summary>
	''' Created once per instance and disposed by Cleanup after every fill or count. Later calls
	''' still obtain their connection through this same object.
	''' </summary>
	Private dsDefault As DataStore = New DataStore(new SqlServer2005Handler(),"System.Data.SqlClient",Configuration.ConnectionString,DeklaritTransaction.TransactionSlotName)
	''' <summary>
	''' Select1 runs the COUNT query and Select2 fetches the rows.
	''' </summary>
	Private cmaVariationsSummarySelect1 As Deklarit.Data.ReadWriteCommand
	Private aVariationsSummarySelect1 As IDataReader
	Private cmaVariationsSummarySelect2 As Deklarit.Data.ReadWriteCommand
	Private aVariationsSummarySelect2 As IDataReader
	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager
	Private connDefault As ReadWriteConnection

	''' <summary>
	''' Sets the default order: variation number descending, charge type group descending, then
	''' charge type order ascending.
	''' </summary>
	Public Sub New()
		MyBase.new()
		Init_order_Avariationssummary()
		orderString = GetOrderString(Order, True)
		reverseOrderString = GetOrderString(Order, False)
	End Sub
	''' <summary>
	''' It opens its own connection and cleans up in every case.
	''' </summary>
	Public Overridable Function GetRecordCount(ByVal lngJobID as Integer, ByVal intVariationNumber as Integer) as Integer _
		Implements IavwVariationSummaryDGDataAdapter.GetRecordCount
		' Initialize sits inside the Try so Cleanup runs even if it fails. The stored filter also
		' becomes the one that later filterless fills replay.
		Try
			Initialize
			Me.SetFillParameters(lngJobID, intVariationNumber)
			Return Me.GetInternalRecordCount(lngJobID, intVariationNumber)
		Finally
			Me.Cleanup()
		End Try
	End Function

	''' <summary>
	''' Counts over the same join as executePrivate, but with alias T1. The filter values are
	''' written into the SQL text through StringUtil.Str, not bound as parameters, and a zero value
	''' leaves its condition out.
	''' </summary>
	Private Function GetInternalRecordCount(ByVal lngJobID as Integer, ByVal intVariationNumber as Integer) as Integer
		
		Me.connDefault = Me.dsDefault.GetReadWriteConnection( daCurrentTransaction )

			scmdbuf = "SELECT COUNT(*) FROM ([aVariationsSummary] T1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = T1.[ChargeTypeID])"
			sWhereString = ""
			If (Not (lngJobID = 0)) Then
				' The compare with "" tests whether any condition is already present, so only the
				' second condition is given a leading "and".
				If (Not (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0)) Then
					sWhereString = sWhereString + " and (T1.[JobID] = " + StringUtil.Str(lngJobID, 5, 0) + ")"
				Else
					sWhereString = sWhereString + " (T1.[JobID] = " + StringUtil.Str(lngJobID, 5, 0) + ")"
				End If
			End If
			If (Not (intVariationNumber = 0)) Then
				If (Not (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0)) Then
					sWhereString = sWhereString + " and (T1.[VariationSummaryNumber] = " + StringUtil.Str(intVariationNumber, 5, 0) + ")"
				Else
					sWhereString = sWhereString + " (T1.[VariationSummaryNumber] = " + StringUtil.Str(intVariationNumber, 5, 0) + ")"
				End If
			End If
			' WHERE is added only when at least one filter is nonzero.
			If (Not (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0)) Then
				scmdbuf = scmdbuf & " WHERE " + sWhereString
			End If
			Me.cmaVariationsSummarySelect1 = Me.connDefault.GetCommand(scmdbuf, false)
			Me.cmaVariationsSummarySelect1.ErrorMask = Me.cmaVariationsSummarySelect1.ErrorMask Or Deklarit.Data.ErrorMask.ErrorOnNotFound
			Me.aVariationsSummarySelect1 = Me.cmaVariationsSummarySelect1.FetchData()
			' A NULL count is treated as zero rows.
			If (Me.aVariationsSummarySelect1.IsDBNull(0)) Then
				m_RecordCount=0
			Else
				m_RecordCount = Me.aVariationsSummarySelect1.GetInt32(0)
			End If
			Me.aVariationsSummarySelect1.Close()

		Return m_RecordCount
	End Function

        ''' <summary>
        ''' A typed dataset is passed to the filterless typed Fill, which needs stored filter
        ''' values. Any other dataset is filled through a new typed set and then merged, and the
        ''' method returns 0.
        ''' </summary>
        Public Overridable Function Fill(ByVal dataSet As DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwVariationSummaryDGDataAdapter.Fill
                Me.avwVariationSummaryDGSet = TryCast(dataSet, avwVariationSummaryDGDataSet)

                If Not Me.avwVariationSummaryDGSet Is Nothing Then
                        Return Me.Fill(Me.avwVariationSummaryDGSet)
                Else
                        Me.avwVariationSummaryDGSet = New avwVariationSummaryDGDataSet()
                        Me.Fill(Me.avwVariationSummaryDGSet)
                        dataSet.Merge(Me.avwVariationSummaryDGSet)
                        Return 0
                End If
        End Function

	''' <summary>
	''' Same dispatch as Fill(DataSet), with the page bounds passed through.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet As DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer _
		Implements IavwVariationSummaryDGDataAdapter.FillPage
		Me.avwVariationSummaryDGSet = TryCast(dataSet, avwVariationSummaryDGDataSet)

		If Not Me.avwVariationSummaryDGSet Is Nothing Then
			Return Me.FillPage(Me.avwVariationSummaryDGSet, startRow, maxRows)
		Else
			Me.avwVariationSummaryDGSet = New avwVariationSummaryDGDataSet()
			Me.FillPage(Me.avwVariationSummaryDGSet, startRow, maxRows)
			dataSet.Merge(Me.avwVariationSummaryDGSet)
			Return 0
		End If
	End Function

	
	Public Overridable Function Fill(ByVal dataSet as avwVariationSummaryDGDataSet) as Integer _
		Implements IavwVariationSummaryDGDataAdapter.Fill

		' Reuses the job and variation values stored by the last filtered fill or count. If no
		' such call has stored them, it throws ArgumentException.
		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
			   ' The stored values are parsed back from their string form. The inner Fill's result
			   ' is dropped and 0 is returned.
			   Me.Fill(dataSet, _
			                                   Integer.Parse(fillDataParameters(0).Value.ToString()),Integer.Parse(fillDataParameters(1).Value.ToString()))
		Else
			Throw New ArgumentException()
		End If
		Return 0

	End Function

	''' <summary>
	''' Replays the stored job and variation values with the given page. It throws ArgumentException
	''' when no filtered call has stored them.
	''' </summary>
	Public Overridable Function FillPage(ByVal dataSet as avwVariationSummaryDGDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) as Integer _
		Implements IavwVariationSummaryDGDataAdapter.FillPage

		If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
			   Me.FillPage(dataSet, _
			                                   Integer.Parse(fillDataParameters(0).Value.ToString()),Integer.Parse(fillDataParameters(1).Value.ToString()), startRow, maxRows)
		Else
			Throw New ArgumentException()
		End If
		Return 0
	End Function

	Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

		m_WhereString = ""
		sWhereString = ""
			' Builds the WHERE conditions from the fields the fill set after Initialize. With job
			' 12 and variation 0, only the JobID condition appears.
			If (Not (AV8lngJobI = 0)) Then
				If (Not (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0)) Then
					sWhereString = sWhereString + " and (TM1.[JobID] = " + StringUtil.Str(AV8lngJobI, 5, 0) + ")"
				Else
					sWhereString = sWhereString + " (TM1.[JobID] = " + StringUtil.Str(AV8lngJobI, 5, 0) + ")"
				End If
			End If
			If (Not (AV9intVari = 0)) Then
				If (Not (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0)) Then
					sWhereString = sWhereString + " and (TM1.[VariationSummaryNumber] = " + StringUtil.Str(AV9intVari, 5, 0) + ")"
				Else
					sWhereString = sWhereString + " (TM1.[VariationSummaryNumber] = " + StringUtil.Str(AV9intVari, 5, 0) + ")"
				End If
			End If
		' The leading " WHERE " is added only when a condition exists, so m_WhereString can be
		' appended to the query as it is.
		If (Not (String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0)) Then
			m_WhereString = m_WhereString + " WHERE " + sWhereString
		End If
			sDynOrderString = ""
			sDynRevOrderString = ""
			' A blank orderString leaves both dynamic order strings empty. The paged queries then
			' fall back to ordering by VariationSummaryID.
			If (Not (String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0)) Then
				sDynOrderString = sDynOrderString + orderString
				sDynRevOrderString = sDynRevOrderString + reverseOrderString
			End If
			
		sWhereSep = ""
		If (Not (String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0)) Then
			sWhereSep = " AND "
		Else
			sWhereSep = " WHERE "
		End If
		' There are three query shapes. maxRows >= 0 with startRow 0 uses TOP, so startRow 0 and
		' maxRows 20 give "SELECT TOP 20". maxRows 0 gives TOP 0, and the loop stops at once
		' because i starts equal to maxRows.
		If maxRows >= 0 Then
			If startRow = 0 Then
				
				scmdbuf = "SELECT TOP " + maxRows.ToString() + "  TM1.[VariationSummaryID], TM1.[VariationSummaryNumber], T2.[ChargeTypeDescription], T2.[ChargeTypeRate], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[JobID], T2.[ChargeTypeGroup], T2.[ChargeTypeOrder], TM1.[ChargeTypeID] " & _
					" FROM ([aVariationsSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" + m_WhereString + CStr(IIf(sDynOrderString.Length = 0, " ORDER BY TM1.[VariationSummaryID] ", sDynOrderString))

			Else

		' ROW_NUMBER numbers the rows from 1 in the sort order. startRow 20 and maxRows 10 give
		' BETWEEN 21 AND 30, and the outer ORDER BY DK_PAGENUM keeps the page in that order.
		scmdbuf = " SELECT * FROM ( " & _
				"SELECT  TM1.[VariationSummaryID], TM1.[VariationSummaryNumber], T2.[ChargeTypeDescription], T2.[ChargeTypeRate], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[JobID], T2.[ChargeTypeGroup], T2.[ChargeTypeOrder], TM1.[ChargeTypeID], " & _
						"ROW_NUMBER() OVER  ( " & _
						 CStr(Iif(sDynOrderString.Length = 0, " ORDER BY TM1.[VariationSummaryID] ", sDynOrderString)) & " ) AS DK_PAGENUM  " & _
				 " FROM ([aVariationsSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID]) " & _
				m_WhereString & _
				" ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " & (startRow + 1).ToString() & _
				" AND " & (startRow + maxRows).ToString() & " ORDER BY DK_PAGENUM"
			End If
		Else
			' Negative maxRows returns every row. There is no fallback ordering, so an empty order
			' string leaves the rows unsorted.
			scmdbuf = "SELECT TM1.[VariationSummaryID], TM1.[VariationSummaryNumber], T2.[ChargeTypeDescription], T2.[ChargeTypeRate], TM1.[VariationSummaryQuantity], TM1.[VariationSummaryQuoted], TM1.[VariationSummaryVariance], TM1.[VariationSummaryTotal], TM1.[VariationSummaryVarianceTotal], TM1.[JobID], T2.[ChargeTypeGroup], T2.[ChargeTypeOrder], TM1.[ChargeTypeID] " & _
				"FROM ([aVariationsSummary] TM1 INNER JOIN [aChargeType] T2 ON T2.[ChargeTypeID] = TM1.[ChargeTypeID])" + _
			m_WhereString + sDynOrderString
		End If
		
		cmaVariationsSummarySelect2 = Me.connDefault.GetCommand(scmdbuf, false)
		cmaVariationsSummarySelect2.ErrorMask = cmaVariationsSummarySelect2.ErrorMask Or Deklarit.Data.ErrorMask.ErrorOnNotFound
		' The loop reads columns before its first Read, so it relies on FetchData leaving the
		' first row current and HasMoreRows set.
		aVariationsSummarySelect2 = cmaVariationsSummarySelect2.FetchData

		Dim i As Integer = 0
		' Stops when the rows run out or when maxRows rows have been added. With -1 only the first
		' condition can end the loop.
		While (cmaVariationsSummarySelect2.HasMoreRows AndAlso Not i = maxRows)


			' The column indexes follow the SELECT list: 0 is VariationSummaryID and 12 is
			' ChargeTypeID.
			m_VariationSummaryID = Me.dsDefault.Db.GetInt64(aVariationsSummarySelect2, 0, m__VariationSummaryIDIsNull)
			m_VariationSummaryNumber = Me.dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 1, m__VariationSummaryNumberIsNull)
			m_ChargeTypeDescription = Me.dsDefault.Db.GetString(aVariationsSummarySelect2, 2, m__ChargeTypeDescriptionIsNull)
			m_ChargeTypeRate = Me.dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 3, m__ChargeTypeRateIsNull)
			m_VariationSummaryQuantity = Me.dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 4, m__VariationSummaryQuantityIsNull)
			m_VariationSummaryQuoted = Me.dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 5, m__VariationSummaryQuotedIsNull)
			m_VariationSummaryVariance = Me.dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 6, m__VariationSummaryVarianceIsNull)
			m_VariationSummaryTotal = Me.dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 7, m__VariationSummaryTotalIsNull)
			m_VariationSummaryVarianceTotal = Me.dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 8, m__VariationSummaryVarianceTotalIsNull)
			m_JobID = Me.dsDefault.Db.GetInt64(aVariationsSummarySelect2, 9, m__JobIDIsNull)
			m_ChargeTypeGroup = Me.dsDefault.Db.GetString(aVariationsSummarySelect2, 10, m__ChargeTypeGroupIsNull)
			m_ChargeTypeOrder = Me.dsDefault.Db.GetInt32(aVariationsSummarySelect2, 11, m__ChargeTypeOrderIsNull)
			m_ChargeTypeID = Me.dsDefault.Db.GetInt64(aVariationsSummarySelect2, 12, m__ChargeTypeIDIsNull)

			m_ChargeTypeDescription = Me.dsDefault.Db.GetString(aVariationsSummarySelect2, 2, m__ChargeTypeDescriptionIsNull)
			m_ChargeTypeRate = Me.dsDefault.Db.GetDecimal(aVariationsSummarySelect2, 3, m__ChargeTypeRateIsNull)
			m_ChargeTypeGroup = Me.dsDefault.Db.GetString(aVariationsSummarySelect2, 10, m__ChargeTypeGroupIsNull)
			m_ChargeTypeOrder = Me.dsDefault.Db.GetInt32(aVariationsSummarySelect2, 11, m__ChargeTypeOrderIsNull)
			
				' The row comes from the target table so it gets that table's schema. Columns are
				' set by name, so the names must match the dataset definition.
				rowaVariationsSummary = avwVariationSummaryDGSet.aVariationsSummary.NewaVariationsSummaryRow()
		
					rowaVariationsSummary.Item("VariationSummaryID") = IIf( m__VariationSummaryIDIsNull, System.Convert.DBNull, m_VariationSummaryID)
					rowaVariationsSummary.Item("VariationSummaryNumber") = IIf( m__VariationSummaryNumberIsNull, System.Convert.DBNull, m_VariationSummaryNumber)
					rowaVariationsSummary.Item("ChargeTypeDescription") = IIf( m__ChargeTypeDescriptionIsNull, System.Convert.DBNull, m_ChargeTypeDescription)
					rowaVariationsSummary.Item("ChargeTypeRate") = IIf( m__ChargeTypeRateIsNull, System.Convert.DBNull, m_ChargeTypeRate)
					rowaVariationsSummary.Item("VariationSummaryQuantity") = IIf( m__VariationSummaryQuantityIsNull, System.Convert.DBNull, m_VariationSummaryQuantity)
					rowaVariationsSummary.Item("VariationSummaryQuoted") = IIf( m__VariationSummaryQuotedIsNull, System.Convert.DBNull, m_VariationSummaryQuoted)
					rowaVariationsSummary.Item("VariationSummaryVariance") = IIf( m__VariationSummaryVarianceIsNull, System.Convert.DBNull, m_VariationSummaryVariance)
					rowaVariationsSummary.Item("VariationSummaryTotal") = IIf( m__VariationSummaryTotalIsNull, System.Convert.DBNull, m_VariationSummaryTotal)
					rowaVariationsSummary.Item("VariationSummaryVarianceTotal") = IIf( m__VariationSummaryVarianceTotalIsNull, System.Convert.DBNull, m_VariationSummaryVarianceTotal)
					rowaVariationsSummary.Item("JobID") = IIf( m__JobIDIsNull, System.Convert.DBNull, m_JobID)
					rowaVariationsSummary.Item("ChargeTypeGroup") = IIf( m__ChargeTypeGroupIsNull, System.Convert.DBNull, m_ChargeTypeGroup)
					rowaVariationsSummary.Item("ChargeTypeOrder") = IIf( m__ChargeTypeOrderIsNull, System.Convert.DBNull, m_ChargeTypeOrder)
					
				' Adds the row and marks it unchanged before the next row overwrites the shared
				' field.
				AddRowAvariationssummary()

			i += 1

			' Advances the reader. The result also decides whether the loop runs again.
			cmaVariationsSummarySelect2.HasMoreRows = aVariationsSummarySelect2.Read

		End While

		' The reader is closed before Cleanup disposes the data store.
		aVariationsSummarySelect2.Close

		Cleanup
	End Sub

	''' <summary>
	''' Called from the Finally blocks of every public fill and of the count.
	''' </summary>
	Protected Sub Cleanup()
		dsDefault.Dispose
	End Sub
	
	Private Sub AddRowAvariationssummary()
		avwVariationSummaryDGSet.aVariationsSummary.AddaVariationsSummaryRow(rowaVariationsSummary)
		' AcceptChanges leaves the rows Unchanged, so GetChanges on the dataset does not report
		' them as inserts.
		rowaVariationsSummary.AcceptChanges()
	End Sub

	''' <summary>
	''' Replaces any Order the caller set. Only the constructor calls it.
	''' </summary>
	Private Sub Init_order_Avariationssummary()

		Order = New ArrayList()
		Order.Add(New OrderAttribute(Attribute.VariationSummaryNumber, False))
		Order.Add(New OrderAttribute(Attribute.ChargeTypeGroup, False))
		Order.Add(New OrderAttribute(Attribute.ChargeTypeOrder, True))

	End Sub

	''' <summary>
	''' A value outside 0 to 11 makes the array lookup throw IndexOutOfRangeException.
	''' </summary>
	Public Shared Function GetAttributeName( attributeValue As Attribute ) As String
		Return attributeNames(attributeValue) 
	End Function

	''' <summary>
	''' Resets every per-call field, filter values included, so callers set the filters after
	''' calling this. It then resolves the transaction.
	''' </summary>
	Private Sub Initialize()
		resourceManager = Deklarit.Utils.ResourceManager.Instance
		resourceManagerTables = new System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
		AV8lngJobI = 0
		AV9intVari = 0
		scmdbuf = ""
		sWhereString = ""
		m_RecordCount = 0
		m_WhereString = ""
		sDynOrderString = ""
		sDynRevOrderString = ""
		sWhereSep = ""
		m__VariationSummaryIDIsNull = false
		m_VariationSummaryID = 0
		m__VariationSummaryNumberIsNull = false
		m_VariationSummaryNumber = 0
		m__ChargeTypeDescriptionIsNull = false
		m_ChargeTypeDescription = ""
		m__ChargeTypeRateIsNull = false
		m_ChargeTypeRate = 0
		m__VariationSummaryQuantityIsNull = false
		m_VariationSummaryQuantity = 0
		m__VariationSummaryQuotedIsNull = false
		m_VariationSummaryQuoted = 0
		m__VariationSummaryVarianceIsNull = false
		m_VariationSummaryVariance = 0
		m__VariationSummaryTotalIsNull = false
		m_VariationSummaryTotal = 0
		m__VariationSummaryVarianceTotalIsNull = false
		m_VariationSummaryVarianceTotal = 0
		m__JobIDIsNull = false
		m_JobID = 0
		m__ChargeTypeGroupIsNull = false
		m_ChargeTypeGroup = ""
		m__ChargeTypeOrderIsNull = false
		m_ChargeTypeOrder = 0
		m__ChargeTypeIDIsNull = false
		m_ChargeTypeID = 0

		' When no transaction has been set, the one stored in the thread's named data slot is
		' taken, read again on every call.
		If Me.Transaction Is Nothing OrElse m_TransactionFromSlot Then
			' The property setter clears m_TransactionFromSlot, so the flag must be set to True
			' after this assignment and not before.
			Me.Transaction = CType(System.Threading.Thread.GetData(System.Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
			m_TransactionFromSlot = True
		End If
   End Sub
		
End Class
