' Fills the aQuoteMaterials table of an avwQuoteMaterialCheckDataSet with QuoteMaterialID values
' read from the aQuoteMaterials database table, optionally filtered by job section and part, and
' counts the matching rows. Every Fill, FillPage and GetRecordCount path calls Initialize, which
' resets working fields and picks up the thread's transaction. It then builds a SQL string and
' runs it on the DataStore connection, and Cleanup disposes the store afterwards. The filter
' values travel two ways: as arguments copied into AV8lngJobS and AV9lngPart for executePrivate,
' and through the fillDataParameters array, which the overloads without ids read back. Sorting
' comes from the Order list, which GetOrderString turns into ORDER BY text before each query.
Option Strict On
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common

Public Class avwQuoteMaterialCheckDataAdapter
	Implements IavwQuoteMaterialCheckDataAdapter, IDataAdapter

	Private resourceManager As System.Resources.ResourceManager
	Private resourceManagerTables As System.Resources.ResourceManager

	' Parameters
	Private AV8lngJobS As Long
	''' <summary>
	''' Together with AV8lngJobS, holds the filters of the current fill. Zero means that filter is
	''' left out of the WHERE clause, and Initialize resets both to zero.
	''' </summary>
	Private AV9lngPart As Long

	' Working Variables
	Private avwQuoteMaterialCheckSet As avwQuoteMaterialCheckDataSet
	''' <summary>
	''' scmdbuf holds the SQL text being built for the next command, and sWhereString collects the
	''' filter conditions joined with ' and '.
	''' </summary>
	Private scmdbuf As String
	Private sWhereString As String

    ' Temporary Variables use to fill the Result Set
    Private m_QuoteMaterialID As Long
    Private m_PartID As Long
    Private m_JobSectionID As Long
    ''' <summary>
    ''' Row built by executePrivate and handed to AddRowAquotematerials through this shared field,
    ''' so for each record the row must be created before the add is called.
    ''' </summary>
    Private rowaQuoteMaterials As avwQuoteMaterialCheckDataSet.aQuoteMaterialsRow

	Private m_RecordCount As Integer
	Private m_WhereString As String
	Private sDynOrderString As String
	Private sDynRevOrderString As String
	Private sWhereSep As String
    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when daCurrentTransaction came from the thread's named data slot in Initialize rather
    ''' than from a caller. A slot transaction is re-read on every call, while one set through
    ''' Transaction is kept until replaced.
    ''' </summary>
    Private m_TransactionFromSlot As Boolean

	Public Property Transaction() As IDbTransaction
		Get
			Return (daCurrentTransaction)
		End Get
		Set(ByVal Value As IDbTransaction)
			daCurrentTransaction = Value
			m_TransactionFromSlot = False
		End Set
	End Property

	Private filterCondition As String
	Private filterString As String
	Private filterStringCond As String
	Private orderString As String
	Private reverseOrderString As String
	Private orderArray As ArrayList
	''' <summary>
	''' Created once by GetFillParameters and then reused: index 0 carries the job section id and
	''' index 1 the part id.
	''' </summary>
	Private fillDataParameters() As DbParameter
 
    ''' <summary>
    ''' SQL column text for each Attribute value, indexed by the enum's integer value, so the
    ''' entries must stay in the same order as the Attribute members.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[QuoteMaterialID]"}
    ''' <summary>
    ''' List of OrderAttribute items that sets the sort. The constructor starts it empty, and each
    ''' fill turns it into SQL again.
    ''' </summary>
    Public Property Order() As ArrayList
        Get
            Return Me.orderArray
        End Get
        Set(ByVal Value As ArrayList)
            Me.orderArray = Value
        End Set
    End Property

    Public Enum Attribute
        QuoteMaterialID
    End Enum

    ''' <summary>
    ''' Builds an ORDER BY clause from the list, and flips every item's direction when
    ''' AscendingOrder is False, which gives the reverse order. Example: one QuoteMaterialID item
    ''' with ascending False yields ' ORDER BY  TM1.[QuoteMaterialID] DESC' for True and ' ORDER BY
    ''' TM1.[QuoteMaterialID]' for False. An empty list yields an empty string.
    ''' </summary>
    Public Shared Function GetOrderString(ByVal ListOrder As ArrayList, ByVal AscendingOrder As Boolean) As String
        Dim OrderAttr As OrderAttribute

        GetOrderString = ""

        Dim coma As String = ""
        If ListOrder.Count > 0 Then
            coma = " ORDER BY "
        End If
        For Each OrderAttr In ListOrder
            If OrderAttr.OrderAttributeAscending = AscendingOrder Then
                GetOrderString = GetOrderString & coma & " " & OrderAttr.OrderAttributeString
            Else
                GetOrderString = GetOrderString & coma & " " & OrderAttr.OrderAttributeString & " DESC"
            End If
            ' After the first item, the keyword is replaced by a comma separator.
            coma = ", "
        Next
    End Function

    ''' <summary>
    ''' One sort key: the attribute, its direction, and the column text looked up in attributeNames
    ''' when the key is constructed.
    ''' </summary>
    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
        ''' <summary>
        ''' The single-argument form sorts ascending.
        ''' </summary>
        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class


    ' ' Data Store Definition
    Private dsDefault As DataStore = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
    ' ' Connection Variables
    Private connDefault As ReadWriteConnection

	Private cmaQuoteMaterialsSelect1 As ReadWriteCommand
	Private aQuoteMaterialsSelect1 As IDataReader
	Private cmaQuoteMaterialsSelect2 As ReadWriteCommand
	Private aQuoteMaterialsSelect2 As IDataReader

#Region " Constructores "
	' ' Constructors
	Public Sub New()
		MyBase.New()

        ' Order must exist before GetOrderString runs, because that method reads ListOrder.Count.
        Init_order_Aquotematerials()
        Me.orderString = avwQuoteMaterialCheckDataAdapter.GetOrderString(Me.Order, True)
        Me.reverseOrderString = avwQuoteMaterialCheckDataAdapter.GetOrderString(Me.Order, False)


	End Sub
#End Region

#Region "Metodos"

#Region "Dataset Interface Implementations"
    ''' <summary>
    ''' Always reports Passthrough, and assignments are ignored.
    ''' </summary>
    Public Property MissingMappingAction() As System.Data.MissingMappingAction Implements System.Data.IDataAdapter.MissingMappingAction
        Get
            Return System.Data.MissingMappingAction.Passthrough
        End Get
        Set(ByVal Value As System.Data.MissingMappingAction)
        End Set
    End Property

    ''' <summary>
    ''' Always reports Ignore, and assignments are ignored.
    ''' </summary>
    Public Property MissingSchemaAction() As System.Data.MissingSchemaAction Implements System.Data.IDataAdapter.MissingSchemaAction
        Get
            Return System.Data.MissingSchemaAction.Ignore
        End Get
        Set(ByVal Value As System.Data.MissingSchemaAction)
        End Set
    End Property

    Public ReadOnly Property TableMappings() As System.Data.ITableMappingCollection Implements System.Data.IDataAdapter.TableMappings
        Get
            ' Returns a new empty collection on each read, so mappings added to it are not kept.
            Dim mappings As New DataTableMappingCollection()
            Return mappings
        End Get
    End Property

    ''' <summary>
    ''' Reports the tables already in the data set without changing their schema. schemaType is not
    ''' consulted.
    ''' </summary>
    Public Overridable Function FillSchema(ByVal dataSet As System.Data.DataSet, ByVal schemaType As System.Data.SchemaType) As System.Data.DataTable() Implements System.Data.IDataAdapter.FillSchema
        Dim dataTables(dataSet.Tables.Count - 1) As DataTable
        dataSet.Tables.CopyTo(dataTables, 0)
        Return dataTables
    End Function

    ' This method is not supported.
    Public Overridable Function Update(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Update
        Throw New InvalidOperationException()
    End Function

    Public Overridable Function GetFillParameters() As System.Data.IDataParameter() Implements System.Data.IDataAdapter.GetFillParameters
        ' ' Para evitar crear mas parametros que los requeridos nos apoyaremos 
        ' ' en una variable de clase que una vez generados los parametros los dejara listos
        If fillDataParameters Is Nothing Then
            ' Both parameters are typed Int64 to match the Long filter arguments.
            With DbProviderFactories.GetFactory("System.Data.SqlClient")
                Dim lngJobSectionID As DbParameter = .CreateParameter
                lngJobSectionID.ParameterName = "lngJobSectionID"
                lngJobSectionID.DbType = DbType.Int64
                Dim lngPartID As DbParameter = .CreateParameter
                lngPartID.ParameterName = "lngPartID"
                lngPartID.DbType = DbType.Int64
                ' The order matters: the Fill and FillPage overloads without ids read index 0 as
                ' the job section and index 1 as the part.
                fillDataParameters = New DbParameter() {lngJobSectionID, lngPartID}
            End With
        End If
        Return fillDataParameters
    End Function
    ' ' Para completar la interface se deberian enviar los parametros, 
    ' ' por ahora estos se envian a nivel de clase
    Private Sub SetFillParameters(ByVal lngJobSectionID As Long, ByVal lngPartID As Long)
        ' Creates the array on first use so the values below have somewhere to go.
        If fillDataParameters Is Nothing Then
            GetFillParameters()
        End If
        fillDataParameters(0).Value = lngJobSectionID
        fillDataParameters(1).Value = lngPartID
    End Sub

#End Region
    ''' <summary>
    ''' Primary fill: stores the filters in both the parameter array and the AV fields, refreshes
    ''' the sort text, then loads every matching row.
    ''' </summary>
    Public Overridable Function Fill(ByVal dataSet As avwQuoteMaterialCheckDataSet, ByVal lngJobSectionID As Long, ByVal lngPartID As Long) As Integer Implements IavwQuoteMaterialCheckDataAdapter.Fill

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwQuoteMaterialCheckSet = dataSet
        SetFillParameters(lngJobSectionID, lngPartID)

        ' These must be set after Initialize, which zeroes them. executePrivate reads them to
        ' build the WHERE clause.
        AV8lngJobS = lngJobSectionID
        AV9lngPart = lngPartID

        ' ' Recalculate the sort orders just in case a User has changed
        ' ' the Order collection since the last time we instanciated the Data Adapter
        Me.orderString = avwQuoteMaterialCheckDataAdapter.GetOrderString(Me.Order, True)
        Me.reverseOrderString = avwQuoteMaterialCheckDataAdapter.GetOrderString(Me.Order, False)

        Try
            ' maxRows -1 takes the unpaged query branch, and the row loop never reaches its limit.
            Call executePrivate(0, -1)
        Finally
            ' Runs even if the query throws, so the DataStore is disposed on every path.
            Cleanup()
        End Try
        ' Returns 0 whatever number of rows was added.
        Return 0

    End Function

    ''' <summary>
    ''' Works like Fill but passes a page window. For example, startRow 20 and maxRows 10 load rows
    ''' 21 to 30 of the ordered result.
    ''' </summary>
    Public Overridable Function FillPage(ByVal dataSet As avwQuoteMaterialCheckDataSet, ByVal lngJobSectionID As Long, ByVal lngPartID As Long, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteMaterialCheckDataAdapter.FillPage

        Initialize()
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)
        avwQuoteMaterialCheckSet = dataSet
        SetFillParameters(lngJobSectionID, lngPartID)

        AV8lngJobS = lngJobSectionID
        AV9lngPart = lngPartID

        ' ' Recalculate the sort orders just in case a User has changed
        ' ' the Order collection since the last time we instanciated the Data Adapter
        Me.orderString = avwQuoteMaterialCheckDataAdapter.GetOrderString(Me.Order, True)
        Me.reverseOrderString = avwQuoteMaterialCheckDataAdapter.GetOrderString(Me.Order, False)

        Try
            Call executePrivate(startRow, maxRows)
        Finally
            Cleanup()
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Counts rows with the same filters as Fill, where 0 means that column is not filtered.
    ''' </summary>
    Public Overridable Function GetRecordCount(ByVal lngJobSectionID As Long, ByVal lngPartID As Long) As Integer Implements IavwQuoteMaterialCheckDataAdapter.GetRecordCount
        Try
            Initialize()
            SetFillParameters(lngJobSectionID, lngPartID)
            ' Initialize above sets the transaction that GetInternalRecordCount uses when it gets
            ' the connection.
            GetRecordCount = Me.GetInternalRecordCount(lngJobSectionID, lngPartID)
        Finally
            Cleanup()
        End Try
    End Function

    ''' <summary>
    ''' Builds SELECT COUNT(*) on the unaliased table with the same rule as executePrivate that a
    ''' zero id skips its filter, then reads the single value.
    ''' </summary>
    Private Function GetInternalRecordCount(ByVal lngJobSectionID As Long, ByVal lngPartID As Long) As Integer
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        scmdbuf = "SELECT COUNT(*) FROM [aQuoteMaterials]"
        sWhereString = ""
        If Not lngJobSectionID = 0 Then
            ' Comparing with the trimmed empty string tests whether any condition has been added
            ' yet, which decides whether ' and ' is needed. With ids 5 and 7 the result is '
            ' ([JobSectionID] = 5) and ([PartID] = 7)', with each number in the text form
            ' StringUtil.Str gives it.
            If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                ' The id goes into the SQL text as a number instead of being bound as a parameter.
                sWhereString = sWhereString & " ([JobSectionID] = " & StringUtil.Str(CDec(lngJobSectionID), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and ([JobSectionID] = " & StringUtil.Str(CDec(lngJobSectionID), 12, 0) & ")"
            End If
        End If
        If Not lngPartID = 0 Then
            If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                sWhereString = sWhereString & " ([PartID] = " & StringUtil.Str(CDec(lngPartID), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and ([PartID] = " & StringUtil.Str(CDec(lngPartID), 12, 0) & ")"
            End If
        End If
        ' WHERE is appended only when at least one id was non-zero. With both ids zero, every row
        ' is counted.
        If Not String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If
        cmaQuoteMaterialsSelect1 = connDefault.GetCommand(scmdbuf, False)
        cmaQuoteMaterialsSelect1.ErrorMask = cmaQuoteMaterialsSelect1.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsUpdated
        aQuoteMaterialsSelect1 = cmaQuoteMaterialsSelect1.FetchData()
        ' Column 0 is read without a Read call, so this depends on FetchData already being on the
        ' result row. A NULL count becomes 0.
        If aQuoteMaterialsSelect1.IsDBNull(0) Then
            m_RecordCount = 0
        Else
            m_RecordCount = aQuoteMaterialsSelect1.GetInt32(0)
        End If
        ' The reader is closed here, and the DataStore is disposed later by the caller's Cleanup.
        aQuoteMaterialsSelect1.Close()
        Return Me.m_RecordCount
    End Function


#Region "IDataAdapter Interface implementations"
    Public Overridable Function Fill(ByVal dataSet As System.Data.DataSet) As Integer Implements System.Data.IDataAdapter.Fill, IavwQuoteMaterialCheckDataAdapter.Fill
        ' A typed data set is filled directly. Any other set gets a temporary typed set that is
        ' filled and then merged in, so the caller's existing tables and rows stay.
        avwQuoteMaterialCheckSet = TryCast(dataSet, avwQuoteMaterialCheckDataSet)
        If Not avwQuoteMaterialCheckSet Is Nothing Then
            Return Fill(avwQuoteMaterialCheckSet)
        End If

        avwQuoteMaterialCheckSet = New avwQuoteMaterialCheckDataSet

        ' Los datos del Dataset contenedor permanecen
        Fill(avwQuoteMaterialCheckSet)
        dataSet.Merge(avwQuoteMaterialCheckSet)

        Return 0
    End Function
    Public Overridable Function FillPage(ByVal dataSet As System.Data.DataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteMaterialCheckDataAdapter.FillPage
        avwQuoteMaterialCheckSet = TryCast(dataSet, avwQuoteMaterialCheckDataSet)
        If Not avwQuoteMaterialCheckSet Is Nothing Then
            Return FillPage(avwQuoteMaterialCheckSet, startRow, maxRows)
        End If

        avwQuoteMaterialCheckSet = New avwQuoteMaterialCheckDataSet

        ' Los datos del Dataset contenedor permanecen
        FillPage(avwQuoteMaterialCheckSet, startRow, maxRows)
        dataSet.Merge(avwQuoteMaterialCheckSet)

        Return 0
    End Function
#End Region


    ' ' Se completa la implementacion para aceptar los parametros que tienen sido establecidos
    ' ' a nivel de clase durante la invocacion a GetFillParameters()
    Public Overridable Function Fill(ByVal dataSet As avwQuoteMaterialCheckDataSet) As Integer Implements IavwQuoteMaterialCheckDataAdapter.Fill
        ' Uses the ids last placed in fillDataParameters, either by a caller through
        ' GetFillParameters or by an earlier Fill with ids. If the array or either value is
        ' missing, it throws ArgumentException. Values go through ToString and Long.Parse, so any
        ' value whose text parses as a Long is accepted.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            Fill(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString))
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function
    ' ' Se completa la implementacion para aceptar los parametros que tienen sido establecidos
    ' ' a nivel de clase durante la invocacion a GetFillParameters()
    Public Overridable Function FillPage(ByVal dataSet As avwQuoteMaterialCheckDataSet, ByVal startRow As Integer, ByVal maxRows As Integer) As Integer Implements IavwQuoteMaterialCheckDataAdapter.FillPage
        ' Same rule as the Fill overload without ids, with the page window passed through.
        If Not fillDataParameters Is Nothing AndAlso Not fillDataParameters(0).Value Is Nothing AndAlso Not fillDataParameters(1).Value Is Nothing Then
            FillPage(dataSet, Long.Parse(fillDataParameters(0).Value.ToString), Long.Parse(fillDataParameters(1).Value.ToString), startRow, maxRows)
        Else
            Throw New ArgumentException()
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Builds the SELECT from AV8lngJobS, AV9lngPart and the sort strings, runs it on connDefault,
    ''' and appends one typed row per record to avwQuoteMaterialCheckSet. Initialize, the
    ''' connection, the data set and the filters must all be in place before this is called.
    ''' </summary>
    Public Sub executePrivate(ByVal startRow As Integer, ByVal maxRows As Integer)

        ' Both where buffers are reset so that an earlier call leaves no conditions behind.
        m_WhereString = ""
	    sWhereString = ""
        If Not AV8lngJobS = 0 Then
            If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                sWhereString = sWhereString & " (TM1.[JobSectionID] = " & StringUtil.Str(CDec(AV8lngJobS), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[JobSectionID] = " & StringUtil.Str(CDec(AV8lngJobS), 12, 0) & ")"
            End If
        End If
        If Not AV9lngPart = 0 Then
            If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                sWhereString = sWhereString & " (TM1.[PartID] = " & StringUtil.Str(CDec(AV9lngPart), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[PartID] = " & StringUtil.Str(CDec(AV9lngPart), 12, 0) & ")"
            End If
        End If
        ' m_WhereString holds the complete ' WHERE ...' clause, or stays empty when both filters
        ' are zero.
        If Not String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
            m_WhereString = m_WhereString & " WHERE " & sWhereString
        End If

        ' Ordenamiento
        sDynOrderString = ""
        sDynRevOrderString = ""
        ' The custom sort is used only when the Order list produced text. Otherwise the paged
        ' forms fall back to QuoteMaterialID.
        If Not String.Compare(Me.orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
            sDynOrderString = sDynOrderString & Me.orderString
            sDynRevOrderString = sDynRevOrderString & Me.reverseOrderString
        End If

        ' Para armar la query en modo paginado  
        ' necestio armas los join por separado porque ni bien tenga el 
        ' TOP el programador podria agregar join propios q no estan
        ' repetidos y lograria el cometido de que la query no fuera paginada,
        ' por eso uso una condicion para agregar el where y el
        ' sWhereString contiene el detalle de lo que se tiene q 
        ' concatenar en el where del TOP
        sWhereSep = ""
        If Not String.Compare(m_WhereString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
            sWhereSep = " AND "
        Else
            sWhereSep = " WHERE "
        End If

        ' maxRows -1, as passed by Fill, selects the unpaged query. Zero or more selects a paged
        ' form.
        If maxRows >= 0 Then

            ' startRow 0 uses TOP maxRows. Later pages number the ordered rows with ROW_NUMBER and
            ' keep DK_PAGENUM between startRow+1 and startRow+maxRows, so startRow 20 with maxRows
            ' 10 keeps 21 to 30. Both forms default to ORDER BY TM1.[QuoteMaterialID] when Order
            ' is empty, because ROW_NUMBER requires an ORDER BY and TOP then has a defined order.
            If startRow = 0 Then
                ' Optimizacion para la primer pagina
                scmdbuf = "SELECT TOP " & maxRows.ToString &
                            "  TM1.[QuoteMaterialID], TM1.[PartID], TM1.[JobSectionID]" &
                            "  FROM [aQuoteMaterials] TM1" &
                            m_WhereString + CType(IIf((sDynOrderString.Length = 0), " ORDER BY TM1.[QuoteMaterialID] ", sDynOrderString), String)
            Else
                ' Optimizacion para el resto de las paginas
                ' en dos pasos para evitar el distinct en la busqueda del total de filas
                scmdbuf = " SELECT * FROM (" &
                            " SELECT " &
                                " TM1.[QuoteMaterialID], TM1.[PartID], TM1.[JobSectionID]," &
                                " ROW_NUMBER() OVER  ( " + CType(IIf((sDynOrderString.Length = 0), " ORDER BY TM1.[QuoteMaterialID] ", sDynOrderString), String) + " ) AS DK_PAGENUM " +
                            "  FROM [aQuoteMaterials] TM1 " +
                            m_WhereString +
                            " ) AS DK_PAGE WHERE DK_PAGENUM BETWEEN " + (startRow + 1).ToString + " AND " + (startRow + maxRows).ToString + " ORDER BY DK_PAGENUM"
            End If
        Else
            ' Unpaged: no default order is added, so with an empty Order list the rows come back
            ' in whatever order the server returns.
            scmdbuf = "SELECT TM1.[QuoteMaterialID], " &
                        "TM1.[PartID], " &
                        "TM1.[JobSectionID] " &
                        "FROM [aQuoteMaterials] TM1" + m_WhereString + sDynOrderString
        End If
        cmaQuoteMaterialsSelect2 = connDefault.GetCommand(scmdbuf, False)
        cmaQuoteMaterialsSelect2.ErrorMask = cmaQuoteMaterialsSelect2.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsUpdated
        aQuoteMaterialsSelect2 = cmaQuoteMaterialsSelect2.FetchData()
        Dim i As Integer = 0
        ' Stops when the reader runs out or i reaches maxRows. With maxRows -1, i counts up from 0
        ' and never equals it, so all rows are read. HasMoreRows is tested before the first Read,
        ' which depends on FetchData having set it for the first row.
        While cmaQuoteMaterialsSelect2.HasMoreRows AndAlso (i <> maxRows)
            m_QuoteMaterialID = dsDefault.Db.GetInt64(aQuoteMaterialsSelect2, 0, m__QuoteMaterialIDIsNull)
            m_PartID = dsDefault.Db.GetInt64(aQuoteMaterialsSelect2, 1, m__PartIDIsNull)
            m_JobSectionID = dsDefault.Db.GetInt64(aQuoteMaterialsSelect2, 2, m__JobSectionIDIsNull)

            ' Se crea una fila en memoria para el DataSet
            rowaQuoteMaterials = avwQuoteMaterialCheckSet.aQuoteMaterials.NewaQuoteMaterialsRow()
            ' Only QuoteMaterialID is copied into the row, as DBNull when its IsNull flag is set.
            ' PartID and JobSectionID are read into fields but not stored.
            rowaQuoteMaterials("QuoteMaterialID") = IIf(m__QuoteMaterialIDIsNull, Convert.DBNull, m_QuoteMaterialID)
            ' Se agrega la fila en memoria al DataSet
            AddRowAquotematerials()
            i += 1
            ' Advancing the reader here also updates the loop condition.
            cmaQuoteMaterialsSelect2.HasMoreRows = aQuoteMaterialsSelect2.Read()
        End While
        aQuoteMaterialsSelect2.Close()
        ' Disposes the DataStore here, and the Finally in Fill and FillPage calls Cleanup again
        ' afterwards.
        Cleanup()

    End Sub

#End Region

#Region "Metodos Privados"
    ' ' Metodo para Liberar los Recursos del Data Store
    Protected Sub Cleanup()
        dsDefault.Dispose()
    End Sub

    Private Sub AddRowAquotematerials()
        avwQuoteMaterialCheckSet.aQuoteMaterials.AddaQuoteMaterialsRow(Me.rowaQuoteMaterials)
        ' Marks the row Unchanged, so the filled table holds no pending inserts.
        Me.rowaQuoteMaterials.AcceptChanges()
    End Sub


    Private Sub Init_order_Aquotematerials()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        ' Indexes attributeNames by the enum value, so QuoteMaterialID (0) gives
        ' 'TM1.[QuoteMaterialID]'.
        Return attributeNames(attributeValue)
    End Function

    ''' <summary>
    ''' Resets all per-call working state before each fill or count, so values from an earlier call
    ''' cannot carry into the next.
    ''' </summary>
    Private Sub Initialize()
        resourceManager = Deklarit.Utils.ResourceManager.Instance
        resourceManagerTables = New System.Resources.ResourceManager("Tables", System.Reflection.Assembly.GetExecutingAssembly())
        ' Parameters
        AV8lngJobS = 0
        AV9lngPart = 0
        ' Working Variables
        scmdbuf = ""
        sWhereString = ""
        m_RecordCount = 0
        m_WhereString = ""
        sDynOrderString = ""
        sDynRevOrderString = ""
        sWhereSep = ""

        ' Temporary Variables use to fill the Result Set
        m__QuoteMaterialIDIsNull = False
        m_QuoteMaterialID = 0
        m__PartIDIsNull = False
        m_PartID = 0
        m__JobSectionIDIsNull = False
        m_JobSectionID = 0
        ' Reads the transaction from the thread's named data slot unless a caller set one through
        ' Transaction, so a slot transaction follows the current slot on each call. The property
        ' setter clears m_TransactionFromSlot, which is why the flag is set back to True after the
        ' assignment.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If
    End Sub

    ''' <summary>
    ''' NULL flags for the three columns read in executePrivate. Initialize resets them.
    ''' </summary>
    Private m__QuoteMaterialIDIsNull As Boolean
    Private m__PartIDIsNull As Boolean
    Private m__JobSectionIDIsNull As Boolean

#End Region

End Class
