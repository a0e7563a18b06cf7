' Opens a forward-only IDataReader over the aQuoteMaterials table that returns QuoteMaterialID,
' PartID and JobSectionID, filtered by job section and part and sorted by the Order list. Each
' Open releases what an earlier Open left, resets working state, creates a new DataStore, builds
' the SQL and executes it. The reader and its connection stay open for the caller. The caller must
' call Close or Dispose when done, which closes the reader, then the connection, then the
' DataStore.
Option Strict On
Imports Deklarit.Data
Imports Deklarit.Utils
Imports System.Data
Imports System.Data.Common

Public Class avwQuoteMaterialCheckDataReader
    Implements IDisposable

    ''' <summary>
    ''' m_Disposed stops Dispose from running its release steps twice, and init_reader clears it for
    ''' each new Open.
    ''' </summary>
    Private m_Disposed As Boolean
    Private m_Closed As Boolean

	Private scmdbuf As String
	Private sWhereString As String

    Private daCurrentTransaction As IDbTransaction
    ''' <summary>
    ''' True when the transaction came from the thread's data slot, which Initialize then re-reads
    ''' on each Open. A transaction set through the property is kept.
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
    ''' Column text for each Attribute value, indexed by the enum's integer value.
    ''' </summary>
    Private Shared attributeNames() As String = {"TM1.[QuoteMaterialID]"}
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

    Public Class OrderAttribute
        Public OrderAttributeName As Attribute
        Public OrderAttributeAscending As Boolean
        Public OrderAttributeString As String
        Public Sub New(ByVal attributeName As Attribute, ByVal ascending As Boolean)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = ascending
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
        Public Sub New(ByVal attributeName As Attribute)
            Me.OrderAttributeName = attributeName
            Me.OrderAttributeAscending = True
            Me.OrderAttributeString = attributeNames(CType(Me.OrderAttributeName, Integer))
        End Sub
    End Class

    ''' <summary>
    ''' Produces ' ORDER BY ...' text from Order and flips every direction when AscendingOrder is
    ''' False. An empty list gives an empty string, so Open then adds no ORDER BY.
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
            coma = ", "
        Next
    End Function


    Public Sub New()
        MyBase.New()


        Init_order_Aquotematerials()
        Me.orderString = avwQuoteMaterialCheckDataReader.GetOrderString(Me.Order, True)
        Me.reverseOrderString = avwQuoteMaterialCheckDataReader.GetOrderString(Me.Order, False)

    End Sub

    ' ' Data Store Definition
    Private dsDefault As DataStore
    ' ' Connection Variables
    Private connDefault As ReadWriteConnection

	Private cmaQuoteMaterialsSelect3 As ReadWriteCommand
	Private aQuoteMaterialsSelect3 As IDataReader

    ' Public Functions Declarations

    Private Sub init_reader()

        ' Release what an earlier Open left open before its fields are replaced.
        If dsDefault IsNot Nothing AndAlso Not m_Disposed Then Dispose()

        Initialize()

        ' ' Recalculate the sort orders just in case a User has changed
        ' ' the Order collection since the last time we instanciated the Data Reader
        Me.orderString = avwQuoteMaterialCheckDataReader.GetOrderString(Me.Order, True)
        Me.reverseOrderString = avwQuoteMaterialCheckDataReader.GetOrderString(Me.Order, False)

        ' Creates a new DataStore for each Open, because Dispose releases the previous one.
        dsDefault = New DataStore(New Deklarit.Data.SqlServer2005Handler, "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)

        m_Disposed = False
        m_Closed = True

    End Sub

    Public Function Open(ByVal lngJobSectionID As Long, ByVal lngPartID As Long) As IDataReader


        init_reader()
        m_Closed = False
        connDefault = dsDefault.GetReadWriteConnection(daCurrentTransaction)

        scmdbuf = "SELECT TM1.[QuoteMaterialID], " &
                    "TM1.[PartID], " &
                    "TM1.[JobSectionID] " &
                    "FROM [aQuoteMaterials] TM1"
        sWhereString = ""

        ' A zero id skips its filter, and the first condition added has no leading ' and '. With
        ' ids 5 and 0, only the JobSectionID condition appears.
        If Not lngJobSectionID = 0 Then
            If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                sWhereString = sWhereString & " (TM1.[JobSectionID] = " & StringUtil.Str(CDec(lngJobSectionID), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[JobSectionID] = " & StringUtil.Str(CDec(lngJobSectionID), 12, 0) & ")"
            End If
        End If
        If Not lngPartID = 0 Then
            If String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
                sWhereString = sWhereString & " (TM1.[PartID] = " & StringUtil.Str(CDec(lngPartID), 12, 0) & ")"
            Else
                sWhereString = sWhereString & " and (TM1.[PartID] = " & StringUtil.Str(CDec(lngPartID), 12, 0) & ")"
            End If
        End If
        If Not String.Compare("".TrimEnd(" "c), sWhereString.TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
            scmdbuf = scmdbuf & " WHERE " & sWhereString
        End If


        If Not String.Compare(orderString.TrimEnd(" "c), "".TrimEnd(" "c), False, System.Globalization.CultureInfo.CurrentCulture) = 0 Then
            scmdbuf = scmdbuf & orderString
        End If
        CmaquotematerialsSelect3 = connDefault.GetCommand(scmdbuf, False)
        cmaQuotematerialsSelect3.ErrorMask = cmaQuotematerialsSelect3.ErrorMask Or Deklarit.Data.ErrorMask.NoRowsUpdated
        ' The behavior comes from Configuration.ReaderCommandBehavior only when no transaction is
        ' active.
        AquotematerialsSelect3 = cmaQuotematerialsSelect3.ExecuteReader(CType(IIf(daCurrentTransaction Is Nothing, Configuration.ReaderCommandBehavior, CommandBehavior.Default), CommandBehavior))
        ' The reader is returned open, and the connection and DataStore stay open until Close or
        ' Dispose.
        Return aQuoteMaterialsSelect3
    End Function

    Private Sub Init_order_Aquotematerials()
        Order = New ArrayList
    End Sub

    Public Shared Function GetAttributeName(ByVal attributeValue As Attribute) As String
        Return attributeNames(attributeValue)
    End Function

    ' ' Metodo para Liberar los Recursos del Data Store
    Protected Sub Cleanup()
        ' The null check covers Dispose being called before any Open.
        If dsDefault IsNot Nothing Then dsDefault.Dispose()
    End Sub
    ''' <summary>
    ''' The nested Finally blocks make each release step run even if an earlier one throws: reader
    ''' first, then connection, then DataStore. Setting m_Disposed first makes repeated calls do
    ''' nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not (m_Disposed) Then
            m_Disposed = True
            Try
                ' ' Cierra el Cursor abierto para el recorrido de filas
                If AquotematerialsSelect3 IsNot Nothing Then AquotematerialsSelect3.Close()
            Finally
                Try
                    '  ' Elimina la conexion abierta
                    If connDefault IsNot Nothing Then connDefault.Close()
                Finally
                    Cleanup()
                End Try
            End Try
        End If
    End Sub

    Public Sub Close()
        Dispose()
    End Sub

    Private Sub Initialize()

        m_Disposed = False
        m_Closed = False
        ' Working Variables
        scmdbuf = ""
        sWhereString = ""
        ' A transaction set by the caller is kept. Otherwise it is read from the thread's named
        ' data slot on every Open.
        If Transaction Is Nothing OrElse m_TransactionFromSlot Then
            Transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(DeklaritTransaction.TransactionSlotName)), IDbTransaction)
            m_TransactionFromSlot = True
        End If

    End Sub

End Class
